Imports System.Text.RegularExpressions
Imports Xunit

<Collection("site")>
Public Class ReportsTests
    Private ReadOnly site As Site

    Public Sub New(ByVal site As Site)
        Me.site = site
        site.Reset()
    End Sub

    Private Shared Function Box(ByVal page As String, ByVal name As String) As String
        ' Returns the whole input tag with that name, or "" when there is none, so callers can
        ' check its value and style attributes together.
        Return Regex.Match(page, "<input[^>]*name=""" & name & """[^>]*>").Value
    End Function

    ''' <summary>Picks a day on a calendar, as its day link does, with typed in the other date box.</summary>
    Private Function PickDay(ByVal page As String, ByVal calendar As String, ByVal day As Date, Optional ByVal typed As String = Nothing) As String
        ' Fields leaves image buttons out, so the click coordinates that a browser sends for
        ' imgStartDate or imgEndDate are added here to mark that button as clicked.
        Dim form = New Dictionary(Of String, String)(Site.Fields(page)) From {
            {"img" & calendar & "Date.x", "4"}, {"img" & calendar & "Date.y", "4"}}
        ' The typed text goes in the opposite box: the Start calendar sets txtEndDate, and the End
        ' calendar sets txtStartDate.
        If typed IsNot Nothing Then form(If(calendar = "Start", "txtEndDate", "txtStartDate")) = typed
        Dim shown = Site.Text(site.Post("Reports.aspx", form))
        Assert.Contains("id=""Cal" & calendar & """", shown)
        ' A calendar day link posts its day count from the fixed base date, as ASP.NET's Calendar
        ' encodes it; a day ten days after the base posts "10".
        Return Site.Text(site.PostBack("Reports.aspx", shown, "Cal" & calendar, (day - New Date(2000, 1, 1)).Days.ToString()))
    End Function

    <Fact>
    Public Sub PerformQueryPostsTheFormToResults()
        site.AddComputer("PC-ONE", Today)
        site.AddComputer("LAB-TWO", Today)
        Dim page = site.Page("Reports.aspx")
        ' Month and year are concatenated without padding, so month 3 gives "3/1/" plus the year,
        ' the same shape as the "M/d/yyyy" end date.
        Assert.Contains("value=""" & Today.Month & "/1/" & Today.Year & """", Box(page, "txtStartDate"))
        Assert.Contains("value=""" & Today.ToString("M/d/yyyy") & """", Box(page, "txtEndDate"))

        Dim form = Site.Fields(page)
        form("lstSrchCri1") = "ComputerName"
        form("txtSrchVal1") = "PC"
        ' A browser omits an unticked checkbox, so removing the key unticks it, and giving
        ' chkDisplay2$3 a value ticks it.
        form.Remove("chkDisplay1$1")
        form("chkDisplay2$3") = "Memory"
        ' Fields drops submit inputs, so the pressed button's name and value are added by hand.
        form("btnSubmit") = "Perform Query"
        Dim results = Site.Text(site.Post("Results.aspx", form))
        Assert.Contains("Found (1) records", results)
        Assert.Contains("<td>PC-ONE</td>", results)
        ' The header links must come in this order, Computer, Operating System, then RAM, with no
        ' column between them.
        Assert.Matches(">Computer</a></th><th[^>]*><a[^>]*>Operating System</a></th><th[^>]*><a[^>]*>RAM \(Mbs\)</a>", results)
        Assert.DoesNotContain("Last Logged On", results)
    End Sub

    <Fact>
    Public Sub CalendarsFillTheDatesAndPullTheOtherDateAlongInRed()
        Dim page = site.Page("Reports.aspx")
        Dim first = New Date(Today.Year, Today.Month, 1)

        ' Tomorrow is after the default end date of today, so the end box is moved to the same day
        ' and turns red.
        Dim later = PickDay(page, "Start", Today.AddDays(1))
        Assert.DoesNotContain("id=""CalStart""", later)
        Assert.Contains("value=""" & Today.AddDays(1).ToString("M/d/yyyy") & """", Box(later, "txtStartDate"))
        Assert.Matches("value=""" & Today.AddDays(1).ToString("M/d/yyyy") & """.*color:Red", Box(later, "txtEndDate"))

        ' The start is now after the picked end date, so the start is pulled back and turns red,
        ' while the end box loses its red.
        Dim earlier = PickDay(later, "End", first)
        Assert.Contains("value=""" & first.ToString("M/d/yyyy") & """", Box(earlier, "txtEndDate"))
        Assert.DoesNotContain("color:Red", Box(earlier, "txtEndDate"))
        Assert.Matches("value=""" & first.ToString("M/d/yyyy") & """.*color:Red", Box(earlier, "txtStartDate"))

        ' Text that is no date in the other box is left as it is.
        Assert.Contains("value=""soon""", Box(PickDay(page, "Start", first, "soon"), "txtEndDate"))
        Assert.Contains("value=""soon""", Box(PickDay(page, "End", first, "soon"), "txtStartDate"))
    End Sub

    <Fact>
    Public Sub SelectAllAndClearAllTickAndUntickEveryDisplayColumn()
        Dim page = site.Page("Reports.aspx")
        ' Fields keeps only ticked checkboxes, so counting the chkDisplay keys counts the ticked
        ' columns: all 15, then none.
        Dim all = Site.Text(site.PostBack("Reports.aspx", page, "lnkSelectAll"))
        Assert.Equal(15, Site.Fields(all).Keys.Where(Function(k) k.StartsWith("chkDisplay")).Count())
        Dim none = Site.Text(site.PostBack("Reports.aspx", all, "lnkClearAll"))
        Assert.Equal(0, Site.Fields(none).Keys.Where(Function(k) k.StartsWith("chkDisplay")).Count())
    End Sub

    <Fact>
    Public Sub ClearFormReloadsTheQueryForm()
        Dim page = site.Page("Reports.aspx")
        Dim cleared = site.Post("Reports.aspx", New Dictionary(Of String, String)(Site.Fields(page)) From {{"btnCancel", "ClearForm"}})
        ' The form is reloaded by a 302 back to its own page.
        Assert.Equal("/Reports.aspx", Site.Redirect(cleared))
    End Sub

    <Fact>
    Public Sub ComputerComparisionLinkOpensCompareComputers()
        site.AddComputer("PC-ONE", Today)
        Dim page = site.Page("Reports.aspx")
        ' The link's postback is sent to CompareComputers.aspx, which lists the stored computer
        ' among its options.
        Dim compare = Site.Text(site.PostBack("CompareComputers.aspx", page, "lnkComputerCompare"))
        Assert.Contains("Computer Reporter - Compare Computers", compare)
        Assert.Contains(">PC-ONE</option>", compare)
    End Sub
End Class
