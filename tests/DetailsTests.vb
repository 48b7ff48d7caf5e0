Imports Xunit

<Collection("site")>
Public Class DetailsTests
    Private ReadOnly site As Site
    ''' <summary>
    ''' Query suffix for the current month, for example "&amp;m=3&amp;y=" followed by the year when
    ''' Today.Month is 3. It is read once, when the instance is built.
    ''' </summary>
    Private ReadOnly thisMonth As String = "&m=" & Today.Month & "&y=" & Today.Year

    Public Sub New(ByVal site As Site)
        Me.site = site
        site.Reset()
    End Sub

    <Fact>
    Public Sub OneComputerShowsItsHardwareAndSoftwareAndForThisMonthItsRecordLink()
        Dim id = site.AddComputer("PC-ONE", Today, memory:=4096, apps:={"Office", "Steam"})
        ' A second PC-ONE record one month back, used below to check that a past month offers
        ' neither link.
        Dim old = site.AddComputer("PC-ONE", Today.AddMonths(-1))

        ' t=1 shows a single computer, chosen by its id in c.
        Dim page = site.Page("Details.aspx?t=1&c=" & id & thisMonth)
        Assert.Contains("PC-ONE for " & MonthName(Today.Month) & " " & Today.Year, page)
        Assert.Equal({"Name", "PC-ONE", "User", "user-PC-ONE"}, Site.Cells(page, "listHardware").Take(4))
        Assert.Contains("4096", Site.Cells(page, "listHardware"))
        Assert.Equal({"Software Name", "Office", "Steam"}, Site.Cells(page, "gridSoft"))
        Assert.Contains("Save Record?", page)
        Assert.DoesNotContain("Allow Update Now", page)

        ' A MonthCheck row for this computer, month and year replaces Save Record with Allow
        ' Update Now.
        site.Sql("insert into MonthCheck values (" & id & ", " & Today.Month & ", " & Today.Year & ");")
        page = site.Page("Details.aspx?t=1&c=" & id & thisMonth)
        Assert.Contains("Allow Update Now", page)
        Assert.DoesNotContain("Save Record?", page)

        Dim before = Today.AddMonths(-1)
        page = site.Page("Details.aspx?t=1&c=" & old & "&m=" & before.Month & "&y=" & before.Year)
        Assert.DoesNotContain("Allow Update Now", page)
        Assert.DoesNotContain("Save Record?", page)
        ' The first record is dated this month, so asking for it with last month's m and y gives
        ' no titled page.
        Assert.DoesNotContain(" for ", site.Page("Details.aspx?t=1&c=" & id & "&m=" & before.Month & "&y=" & before.Year))
    End Sub

    <Fact>
    Public Sub SoftwareListsTheComputersThatHaveItAndViewOpensOne()
        site.AddComputer("PC-ONE", Today, apps:={"Office"})
        Dim two = site.AddComputer("PC-TWO", Today, apps:={"Office", "Steam"})
        site.AddComputer("PC-THREE", Today, apps:={"Steam"})

        Dim url = "Details.aspx?t=2&s=Office" & thisMonth
        Dim page = site.Page(url)
        Assert.Contains("Computer with ""Office"" " & MonthName(Today.Month) & " " & Today.Year, page)
        ' The filter keeps only computer names and drops header and link cells. PC-THREE lacks
        ' Office, so it is absent.
        Assert.Equal({"PC-ONE", "PC-TWO"}, Site.Cells(page, "gridSoftList").Where(Function(c) c.StartsWith("PC-")))
        ' Select$1 picks row index 1, PC-TWO, which redirects to its t=1 details for the same
        ' month.
        Assert.Equal("/Details.aspx?t=1&c=" & two & thisMonth, Site.Redirect(site.PostBack(url, page, "gridSoftList", "Select$1")))
    End Sub

    <Fact>
    Public Sub AllowUpdateNowDeletesTheMonthCheckRow()
        Dim id = site.AddComputer("PC-ONE", Today)
        site.Sql("insert into MonthCheck values (" & id & ", " & Today.Month & ", " & Today.Year & ");")
        Dim url = "Details.aspx?t=1&c=" & id & thisMonth
        Dim update = Site.Redirect(site.PostBack(url, site.Page(url), "lnkAllowUpdate"))
        ' Allow Update Now redirects to t=3 and removes the row, after which Save Record is
        ' offered again.
        Assert.Equal("/Details.aspx?t=3&c=" & id & thisMonth, update)

        Assert.Contains("Save Record?", site.Page(update.TrimStart("/"c)))
        Assert.Equal("0", site.Sql("select count(*) from MonthCheck;"))
    End Sub

    <Fact>
    Public Sub SaveRecordInsertsTheMonthCheckRow()
        Dim id = site.AddComputer("PC-ONE", Today)
        Dim url = "Details.aspx?t=1&c=" & id & thisMonth
        Dim save = Site.Redirect(site.PostBack(url, site.Page(url), "lnkSaveRecord"))
        Assert.Equal("/Details.aspx?t=4&c=" & id & thisMonth, save)

        Assert.Contains("Allow Update Now", site.Page(save.TrimStart("/"c)))
        ' Save Record redirects to t=4 and inserts one row whose columns read id, month and year.
        Assert.Equal(id & "|" & Today.Month & "|" & Today.Year, site.Sql("select * from MonthCheck;"))
    End Sub
End Class
