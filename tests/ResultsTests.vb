Imports System.Text.RegularExpressions
Imports Xunit

<Collection("site")>
Public Class ResultsTests
    Private ReadOnly site As Site
    ''' <summary>
    ''' The default start date; a check-in dated the day before it falls outside the searched range.
    ''' </summary>
    Private ReadOnly firstOfMonth As Date = New Date(Today.Year, Today.Month, 1)

    Public Sub New(ByVal site As Site)
        Me.site = site
        site.Reset()
    End Sub

    ''' <summary>Posts the query form's fields to Results.aspx, as Perform Query does.</summary>
    Private Function Search(ByVal ParamArray fields As String()) As String
        ' The defaults match the query form as first shown: no criterion, Contains, the first of
        ' this month to today, no separation and two display columns ticked.
        Dim form As New Dictionary(Of String, String) From {
            {"lstSrchCri1", ""}, {"lstSrchHow1", "Contains"}, {"txtSrchVal1", ""},
            {"txtStartDate", firstOfMonth.ToString("M/d/yyyy")}, {"txtEndDate", Today.ToString("M/d/yyyy")},
            {"lstSeparate", ""}, {"chkDisplay1$0", "on"}, {"chkDisplay2$3", "on"}}
        ' Arguments are name, value pairs; a pair replaces the default with the same name, and an
        ' odd count runs past the array's end.
        For i = 0 To fields.Length - 1 Step 2
            form(fields(i)) = fields(i + 1)
        Next
        Return Site.Text(site.Post("Results.aspx", form))
    End Function

    Private Shared Function Computers(ByVal page As String) As String()
        ' Only cells that hold nothing but a PC- or LAB- name are taken, in page order.
        Return Regex.Matches(page, "<td>((?:PC|LAB)-\w+)</td>").Select(Function(m) m.Groups(1).Value).ToArray()
    End Function

    <Fact>
    Public Sub OneGridSearchFiltersSortsAndOpensDetails()
        Dim one = site.AddComputer("PC-ONE", Today, memory:=512)
        Dim two = site.AddComputer("PC-TWO", Today, memory:=4096)
        site.AddComputer("LAB-THREE", Today)
        site.AddComputer("PC-OLD", firstOfMonth.AddDays(-1))

        ' Lower-case "pc-" still finds both PC names, so StartsWith ignores case here; LAB-THREE
        ' fails the prefix and PC-OLD fails the dates.
        Dim page = Search("lstSrchCri1", "ComputerName", "lstSrchHow1", "StartsWith", "txtSrchVal1", "pc-")
        Assert.Contains("Found (2) records", page)
        ' Sorted here because the grid's first order is not what this step checks.
        Assert.Equal({"PC-ONE", "PC-TWO"}, Computers(page).OrderBy(Function(n) n))

        ' The first Sort$Memory puts 512 before 4096; sorting the same column again flips the
        ' order.
        Dim ascending = Site.Text(site.PostBack("Results.aspx", page, "gridSingle", "Sort$Memory"))
        Assert.Equal({"PC-ONE", "PC-TWO"}, Computers(ascending))
        Dim descending = Site.Text(site.PostBack("Results.aspx", ascending, "gridSingle", "Sort$Memory"))
        Assert.Equal({"PC-TWO", "PC-ONE"}, Computers(descending))

        ' Select$0 is the top row, now PC-TWO, so the redirect carries its ID.
        Dim view = site.PostBack("Results.aspx", descending, "gridSingle", "Select$0")
        Assert.Equal("/Details.aspx?t=1&c=" & two & "&m=" & Today.Month & "&y=" & Today.Year, Site.Redirect(view))
    End Sub

    <Fact>
    Public Sub SeparatedSearchGivesSummaryAndOneGridPerValue()
        Dim one = site.AddComputer("PC-ONE", Today, ou:="Sales")
        site.AddComputer("PC-TWO", Today, ou:="Sales")
        site.AddComputer("PC-THREE", Today, ou:="R&D")

        Dim page = Search("lstSeparate", "Hardware].[OU", "chkShowSummary", "on")
        Assert.Contains("Found (3) records total", page)
        ' Summary rows come Sales first, then R&D, with "&" encoded as "&amp;".
        Assert.Matches("<td>Sales</td><td>2</td>[\s\S]*<td>R&amp;D</td><td>1</td>", page)
        Assert.Matches("Sales \(2\)</span>[\s\S]*PC-ONE[\s\S]*R&amp;D \(1\)</span>[\s\S]*PC-THREE", page)
        ' The separated grids carry the Details URL in their markup, so its ampersands appear
        ' encoded.
        Assert.Contains("Details.aspx?t=1&amp;c=" & one & "&amp;m=" & Today.Month & "&amp;y=" & Today.Year, page)

        ' Without chkShowSummary the summary grid is not rendered at all.
        Assert.DoesNotContain("id=""gridSummary""", Search("lstSeparate", "Hardware].[OU"))
    End Sub

    <Fact>
    Public Sub ComparisonsAreNumericOnlyForCpuSpeedAndMemory()
        site.AddComputer("PC-SMALL", Today, memory:=512)
        site.AddComputer("PC-LARGE", Today, memory:=4096)

        ' Memory is compared as a number: 4096 is above 1000 and 512 is below it.
        Assert.Equal({"PC-LARGE"}, Computers(Search("lstSrchCri1", "Memory", "lstSrchHow1", "GreaterThan", "txtSrchVal1", "1000")))
        Assert.Equal({"PC-SMALL"}, Computers(Search("lstSrchCri1", "Memory", "lstSrchHow1", "LessThan", "txtSrchVal1", "1000")))
        ' A value that is not a number, or a text field, drops the criterion: every record is listed.
        Assert.Contains("Found (2) records", Search("lstSrchCri1", "Memory", "lstSrchHow1", "GreaterThan", "txtSrchVal1", "lots"))
        Assert.Contains("Found (2) records", Search("lstSrchCri1", "ComputerName", "lstSrchHow1", "GreaterThan", "txtSrchVal1", "PC-M"))
    End Sub
End Class
