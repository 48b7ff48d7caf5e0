Imports System.Text.RegularExpressions
Imports Xunit

''' <summary>
''' Tests in the same xUnit collection share one Site fixture and do not run in parallel with one
''' another.
''' </summary>
<Collection("site")>
Public Class CompareComputersTests
    Private ReadOnly site As Site

    ''' <summary>
    ''' xUnit builds a new instance for every test and passes in the collection's fixture, so Reset
    ''' runs before each test.
    ''' </summary>
    Public Sub New(ByVal site As Site)
        Me.site = site
        site.Reset()
    End Sub

    ''' <summary>
    ''' Cuts the HTML from the element with this name up to the first &lt;/select&gt; and returns
    ''' each option's text in order. If no such list exists, the match is empty and so is the
    ''' result.
    ''' </summary>
    Private Shared Function Computers(ByVal page As String, ByVal list As String) As String()
        Dim options = Regex.Match(page, "name=""" & list & """.*?</select>", RegexOptions.Singleline).Value
        Return Regex.Matches(options, ">([^<]+)</option>").Select(Function(m) m.Groups(1).Value).ToArray()
    End Function

    <Fact>
    Public Sub MonthListReloadsTheComputersAndPerformQueryComparesTwo()
        ' PC-OLD is dated one month back, so it appears only after the first month list is moved
        ' to that month.
        Dim before = Today.AddMonths(-1)
        site.AddComputer("PC-OLD", before, memory:=1024, apps:={"Office", "Steam"})
        site.AddComputer("PC-NEW", Today, memory:=4096, apps:={"Office", "Chrome"})

        Dim page = site.Page("CompareComputers.aspx")
        Assert.Equal({"PC-NEW"}, Computers(page, "lstComputer1"))
        ' Posts back from lstMonth1 with the month and year set one month earlier. The second list
        ' stays at the current month.
        Dim reloaded = Site.Text(site.PostBack("CompareComputers.aspx", page, "lstMonth1", "", New Dictionary(Of String, String) From {
            {"lstMonth1", before.Month.ToString()}, {"lstYear1", before.Year.ToString()}}))
        Assert.Equal({"PC-OLD"}, Computers(reloaded, "lstComputer1"))
        Assert.Equal({"PC-NEW"}, Computers(reloaded, "lstComputer2"))

        Dim form = Site.Fields(reloaded)
        ' Reusing the reloaded form keeps both selections, and the btnSubmit value stands for a
        ' click on Perform Query.
        form("btnSubmit") = "Perform Query"
        Dim compared = Site.Text(site.Post("CompareComputers.aspx", form))
        Assert.Matches("id=""lblComputer1""[^>]*>PC-OLD<[\s\S]*id=""lblComputer2""[^>]*>PC-NEW<", compared)
        Assert.Contains("<td style=""color:Red;"">1024</td>", compared)
        Assert.Contains("<td style=""color:Red;"">4096</td>", compared)
        Assert.DoesNotContain("<td style=""color:Red;"">Dell</td>", compared)
        ' Steam is only on PC-OLD and Chrome only on PC-NEW. Office is on both, so it is in
        ' neither list.
        Assert.Equal({"Software Removed", "Steam"}, Site.Cells(compared, "gridExtraSoft"))
        Assert.Equal({"Software Added", "Chrome"}, Site.Cells(compared, "gridMissingSoft"))
        ' Each match stops at the grid's first </table>, so the colour check covers only that
        ' computer's grid.
        Assert.Contains("<td style=""color:Red;"">Steam</td>", Regex.Match(compared, "id=""gridSoft1"".*?</table>", RegexOptions.Singleline).Value)
        Assert.Contains("<td style=""color:Blue;"">Chrome</td>", Regex.Match(compared, "id=""gridSoft2"".*?</table>", RegexOptions.Singleline).Value)
    End Sub

    <Fact>
    Public Sub ClearFormReloadsThePage()
        Dim page = site.Page("CompareComputers.aspx")
        Dim cleared = site.Post("CompareComputers.aspx", New Dictionary(Of String, String)(Site.Fields(page)) From {{"btnCancel", "Clear Form"}})
        Assert.Equal("/CompareComputers.aspx", Site.Redirect(cleared))
    End Sub
End Class
