Imports System.Text.RegularExpressions
Imports Xunit

''' <summary>Results.aspx?c=y&amp;p=1..9 on two months of check-ins.</summary>
<Collection("site")>
Public Class TopReportsTests
    Private ReadOnly site As Site
    ''' <summary>
    ''' Two consecutive months across a new year, so the month before the later one lies in the
    ''' earlier year.
    ''' </summary>
    Private ReadOnly december As Date = New Date(2025, 12, 10)
    Private ReadOnly january As Date = New Date(2026, 1, 10)
    ''' <summary>
    ''' ID of PC-ONE's later record, the one that the details links open.
    ''' </summary>
    Private ReadOnly one As Integer

    Public Sub New(ByVal site As Site)
        Me.site = site
        site.Reset()
        ' PC-ONE's memory goes from 1024 to 2048 and Steam gives way to Chrome; PC-TWO stays the
        ' same in both months; PC-NEW exists only in the later month.
        site.AddComputer("PC-ONE", december, ou:="Sales", description:="Desktop", memory:=1024, cpu:=2400, apps:={"Office", "Steam"})
        one = site.AddComputer("PC-ONE", january, ou:="Sales", description:="Desktop", memory:=2048, cpu:=2400, apps:={"Office", "Chrome"})
        site.AddComputer("PC-TWO", december, ou:="IT", description:="Laptop", memory:=4096, cpu:=3000)
        site.AddComputer("PC-TWO", january, ou:="IT", description:="Laptop", memory:=4096, cpu:=3000)
        site.AddComputer("PC-NEW", january, ou:="Sales", description:="Laptop", memory:=1024, cpu:=1000, apps:={"Games"})
    End Sub

    Private Function Report(ByVal p As Integer, Optional ByVal month As Date = Nothing) As String
        ' An omitted month arrives as the default Date and is replaced by the later month.
        If month = Nothing Then month = january
        Return site.Page("Results.aspx?c=y&p=" & p & "&m=" & month.Month & "&y=" & month.Year)
    End Function

    Private Shared Function Rows(ByVal page As String) As String()
        ' Takes the rows whose first cell is a View link and joins their plain cells with "|", so
        ' "<td>PC-ONE</td><td>Chrome</td>" gives "PC-ONE|Chrome".
        Return Regex.Matches(page, "<td><a[^>]*>View</a></td>((?:<td>[^<]*</td>)+)").Select(
            Function(m) Regex.Replace(m.Groups(1).Value, "</td><td>", "|").Replace("<td>", "").Replace("</td>", "")).ToArray()
    End Function

    <Fact>
    Public Sub ComputerComparisionOpensCompareComputers()
        ' Report 1 shows no grid; it redirects straight to the compare page.
        Assert.Equal("/CompareComputers.aspx", Site.Redirect(site.Get("Results.aspx?c=y&p=1")))
    End Sub

    <Fact>
    Public Sub HardwareChangesComparesEachComputerWithTheMonthBeforeAcrossTheYear()
        Dim url = "Results.aspx?c=y&p=2&m=1&y=2026"
        Dim page = site.Page(url)
        Assert.Contains("Found (1) records", page)
        ' Each value appears as old, then new; only memory differs, 1024 to 2048, and neither the
        ' unchanged PC-TWO nor PC-NEW, which has no month before, is listed.
        Assert.Equal({"PC-ONE|Dell|Dell|OptiPlex|OptiPlex|S-PC-ONE|S-PC-ONE|Windows 10|Windows 10|SP1|SP1|2400|2400|1024|2048|100|100"}, Rows(page))
        ' Sorting by any of these columns keeps the one row.
        For Each column In {"ComputerName", "OldMemory", "Memory"}
            page = Site.Text(site.PostBack(url, page, "gridSingle", "Sort$" & column))
            Assert.Single(Rows(page))
        Next
        Dim view = site.PostBack(url, page, "gridSingle", "Select$0")
        Assert.Equal("/Details.aspx?t=1&c=" & one & "&m=1&y=2026", Site.Redirect(view))
    End Sub

    <Fact>
    Public Sub SoftwareChangesListsAddedAndRemovedSoftware()
        Dim url = "Results.aspx?c=y&p=3&m=1&y=2026"
        Dim page = site.Page(url)
        Assert.Contains("Found (2) records", page)
        page = Site.Text(site.PostBack(url, page, "gridSingle", "Sort$Change"))
        ' Office is present in both months, so it is not listed; Added sorts before Removed.
        Assert.Equal({"PC-ONE|Chrome|Added", "PC-ONE|Steam|Removed"}, Rows(page))
        ' Select$1 is the Steam row, which still belongs to PC-ONE's later record.
        Dim view = site.PostBack(url, page, "gridSingle", "Select$1")
        Assert.Equal("/Details.aspx?t=1&c=" & one & "&m=1&y=2026", Site.Redirect(view))
    End Sub

    <Fact>
    Public Sub ComputersByOuCountsTheMonthsComputersPerOu()
        Dim page = Report(4)
        ' In the later month, Sales holds PC-ONE and PC-NEW, and IT holds PC-TWO.
        Assert.Equal({"Separated By OU", "Records Found", "Sales", "2", "IT", "1"}, Site.Cells(page, "gridSummary"))
        Assert.Contains("Found (3) records total", page)
        ' Inside a group the names come in order, PC-NEW before PC-ONE.
        Assert.Matches("Sales \(2\)</span>[\s\S]*PC-NEW[\s\S]*PC-ONE[\s\S]*IT \(1\)</span>[\s\S]*PC-TWO", page)
        Assert.Contains("Details.aspx?t=1&amp;c=" & one & "&amp;m=1&amp;y=2026", page)

        ' In the earlier month PC-NEW is absent, so Sales counts 1.
        Assert.Equal({"Separated By OU", "Records Found", "Sales", "1", "IT", "1"}, Site.Cells(Report(4, december), "gridSummary"))
    End Sub

    <Fact>
    Public Sub ComputersByDescriptionCountsTheMonthsComputersPerDescription()
        Dim page = Report(5)
        Assert.Equal({"Separated By Description", "Records Found", "Laptop", "2", "Desktop", "1"}, Site.Cells(page, "gridSummary"))
        Assert.Matches("Laptop \(2\)</span>[\s\S]*PC-NEW[\s\S]*PC-TWO[\s\S]*Desktop \(1\)</span>[\s\S]*PC-ONE", page)
    End Sub

    ''' <summary>
    ''' Averages use only the later month: Sales memory (2048 + 1024) / 2 = 1536, Laptop memory
    ''' (4096 + 1024) / 2 = 2560, Sales CPU (2400 + 1000) / 2 = 1700 and Laptop CPU (3000 + 1000) /
    ''' 2 = 2000.
    ''' </summary>
    <Theory>
    <InlineData(6, "Separated By OU|Records Found|Average Memory|Sales|2|1536|IT|1|4096", "RAM (Mbs)")>
    <InlineData(7, "Separated By Description|Records Found|Average Memory|Laptop|2|2560|Desktop|1|2048", "RAM (Mbs)")>
    <InlineData(8, "Separated By OU|Records Found|Average CpuSpeed|Sales|2|1700|IT|1|3000", "Cpu (Mhz)")>
    <InlineData(9, "Separated By Description|Records Found|Average CpuSpeed|Laptop|2|2000|Desktop|1|2400", "Cpu (Mhz)")>
    Public Sub AveragesPerGroupWithTheirComputers(ByVal p As Integer, ByVal summary As String, ByVal column As String)
        Dim page = Report(p)
        Assert.Equal(summary.Split("|"c), Site.Cells(page, "gridSummary"))
        ' The averaged column's header must come immediately after Last Logged On.
        Assert.Contains("<th scope=""col"">Last Logged On</th><th scope=""col"">" & column & "</th>", page)
        Assert.Contains("Found (3) records total", page)
    End Sub

    <Fact>
    Public Sub AMonthWithNoRecordsFindsNone()
        ' Report 1 is left out because it redirects instead of listing records.
        For p = 2 To 9
            Assert.Contains("Found (0) records", Report(p, New Date(2001, 1, 1)))
        Next
    End Sub
End Class
