Imports Xunit

<Collection("site")>
Public Class SummaryTests
    Private ReadOnly site As Site
    ''' <summary>
    ''' Built from the first of this month, so AddMonths never has a day to clamp, as it would when
    ''' starting from a 31st.
    ''' </summary>
    Private ReadOnly lastMonth As Date = New Date(Today.Year, Today.Month, 1).AddMonths(-1)

    Public Sub New(ByVal site As Site)
        Me.site = site
        site.Reset()
    End Sub

    <Fact>
    Public Sub CountsCheckInsOfSixMonthsWithTheActiveMonthHighlighted()
        site.AddComputer("PC-ONE", Today)
        site.AddComputer("PC-TWO", Today)
        site.AddComputer("PC-OLD", lastMonth)

        Dim page = site.Page("")
        ' gridMonth0 is this month, and each higher number is one month further back, shown as
        ' month name and check-in count; five months back has none.
        Assert.Equal({MonthName(Today.Month), "2"}, Site.Cells(page, "gridMonth0"))
        Assert.Equal({MonthName(lastMonth.Month), "1"}, Site.Cells(page, "gridMonth1"))
        Assert.Equal({MonthName(Today.AddMonths(-5).Month), "0"}, Site.Cells(page, "gridMonth5"))
        ' The active month's grid is the one whose first row is SeaGreen.
        Assert.Matches("id=""gridMonth0""[^>]*>\s*<tr[^>]*background-color:SeaGreen", page)
        Assert.DoesNotMatch("id=""gridMonth1""[^>]*>\s*<tr[^>]*background-color:SeaGreen", page)
    End Sub

    <Fact>
    Public Sub MonthListMovesTheHighlightAndTheAlertsToThatMonth()
        ' 5 GB free of the default 100 total is 95% used, enough to appear in the low disk list in
        ' either month.
        site.AddComputer("PC-NOW", Today, free:=5)
        site.AddComputer("PC-THEN", lastMonth, free:=5)

        Dim page = site.Page("Default.aspx")
        Dim chosen = Site.Text(site.PostBack("Default.aspx", page, "lstActiveMonth", "",
                                             New Dictionary(Of String, String) From {{"lstActiveMonth", lastMonth.Month.ToString()}}))
        Assert.Matches("id=""gridMonth1""[^>]*>\s*<tr[^>]*background-color:SeaGreen", chosen)
        Assert.Contains("PC-THEN", Site.Cells(chosen, "gridHD"))
        Assert.DoesNotContain("PC-NOW", Site.Cells(chosen, "gridHD"))

        ' In February, December is of the year before: its count, its alerts and their View.
        Using february As New Site("2027-02-15 10:00:00")
            ' December of the year before and December of two years before; only the first is two
            ' months back, in gridMonth2, with a count of 1.
            Dim december = february.AddComputer("PC-DEC", New Date(2026, 12, 3), free:=5)
            february.AddComputer("PC-DEC-OLD", New Date(2025, 12, 3), free:=5)
            page = february.Page("")
            Assert.Equal({"December", "1"}, Site.Cells(page, "gridMonth2"))
            ' Month 12 must be read as December of the year before, not of the clock's year.
            chosen = Site.Text(february.PostBack("Default.aspx", page, "lstActiveMonth", "",
                                                 New Dictionary(Of String, String) From {{"lstActiveMonth", "12"}}))
            Assert.Equal({"PC-DEC"}, Site.Cells(chosen, "gridHD").Where(Function(c) c.StartsWith("PC-")))
            Assert.Equal("/Details.aspx?t=1&c=" & december & "&m=12&y=2026", Site.Redirect(february.PostBack("Default.aspx", chosen, "gridHD", "Select$0")))
        End Using
    End Sub

    <Fact>
    Public Sub LowDiskSpaceListsComputersUsedAboveTheSettingAndViewOpensDetails()
        ' Used space is 90%, 80% and 10%; against the stored 80, only 90% is above it, so only
        ' PC-FULL is listed.
        Dim full = site.AddComputer("PC-FULL", Today, free:=10, total:=100)
        site.AddComputer("PC-EDGE", Today, free:=20, total:=100)
        site.AddComputer("PC-ROOMY", Today, free:=90, total:=100)

        Dim page = site.Page("")
        Assert.Equal({"View Details", "Computer", "Free(Gb)", "Total(Gb)", "Used(%)", "PC-FULL", "10", "100", "90"}, Site.Cells(page, "gridHD"))
        Assert.Equal("/Details.aspx?t=1&c=" & full & "&m=" & Today.Month & "&y=" & Today.Year, Site.Redirect(site.PostBack("Default.aspx", page, "gridHD", "Select$0")))
    End Sub

    <Fact>
    Public Sub LowMemoryListsComputersBelowTheSettingAndViewOpensDetails()
        Dim small = site.AddComputer("PC-SMALL", Today, memory:=512)
        ' PC-EDGE at 1024 is not listed, so 1024 does not count as below the setting, while 512
        ' does.
        site.AddComputer("PC-EDGE", Today, memory:=1024)

        Dim page = site.Page("")
        ' Skip(5) passes over the header texts; the user name is the one AddComputer builds from
        ' the computer name.
        Assert.Equal({"PC-SMALL", "512", "user-PC-SMALL"}, Site.Cells(page, "gridRam").Skip(5).Take(3))
        Assert.DoesNotContain("PC-EDGE", page)
        Assert.Equal("/Details.aspx?t=1&c=" & small & "&m=" & Today.Month & "&y=" & Today.Year, Site.Redirect(site.PostBack("Default.aspx", page, "gridRam", "Select$0")))
    End Sub

    <Fact>
    Public Sub FlaggedSoftwareCountsTheInstallsOfFlaggedNamesAndViewListsTheComputers()
        ' "office" matches "OfficeSuite" regardless of case and as part of a name; the "steam"
        ' entry, stored with 0, gives no row.
        site.Sql("insert into SoftwareAlerts values ('office', 1), ('steam', 0);")
        site.AddComputer("PC-ONE", Today, apps:={"OfficeSuite", "Steam"})
        site.AddComputer("PC-TWO", Today, apps:={"OfficeSuite"})

        Dim page = site.Page("")
        Assert.Equal({"View Details", "Software Name", "Computer Count", "OfficeSuite", "2"}, Site.Cells(page, "gridSoftYes"))
        ' A software row opens Details with t=2 and the software name in place of a computer ID.
        Assert.Equal("/Details.aspx?t=2&s=OfficeSuite&m=" & Today.Month & "&y=" & Today.Year, Site.Redirect(site.PostBack("Default.aspx", page, "gridSoftYes", "Select$0")))
    End Sub

    <Fact>
    Public Sub AlertsThatAreOffShowNothing()
        ' All three alerts are off, while the one computer would trip each of them.
        site.Sql("update _Settings set HDAlert = 0, RAMAlert = 0, SoftYes = 0; insert into SoftwareAlerts values ('office', 1);")
        site.AddComputer("PC-ONE", Today, memory:=256, free:=1, apps:={"Office"})

        Dim page = site.Page("")
        Assert.DoesNotContain("Low disk space", page)
        Assert.DoesNotContain("Low Memory", page)
        Assert.DoesNotContain("Flagged software", page)
        Assert.DoesNotContain("PC-ONE", page)
    End Sub
End Class
