Imports System.Text.RegularExpressions
Imports Xunit

''' <summary>The static markup of the part-002 pages, read from their string resource.</summary>
<Collection("site")>
Public Class PagesTests
    Private ReadOnly site As Site

    ''' <summary>
    ''' xUnit makes a new instance for each test and passes in the one Site that the "site"
    ''' collection shares, so Reset here gives every test a freshly made database.
    ''' </summary>
    Public Sub New(ByVal site As Site)
        Me.site = site
        site.Reset()
    End Sub

    <Theory>
    <InlineData("Default.aspx", "Summary|Active Month:")>
    <InlineData("Reports.aspx", "Reports|Search Field, How and Value:|Start Date:|End Date:|Separate by:|Display Columns:|Top Computer Reports|" &
        ">1. Computer Comparision</a>|""Results.aspx?c=y&amp;p=2"">2. Hardware Changes</a>|""Results.aspx?c=y&amp;p=3"">3. Software Changes</a>|" &
        """Results.aspx?c=y&amp;p=4"">4. Computers by OU</a>|""Results.aspx?c=y&amp;p=5"">5. Computers by Description</a>|" &
        """Results.aspx?c=y&amp;p=6"">6. Average RAM by OU</a>|""Results.aspx?c=y&amp;p=7"">7. Average RAM by Description</a>|" &
        """Results.aspx?c=y&amp;p=8"">8. Average CPU Speed by OU</a>|""Results.aspx?c=y&amp;p=9"">9. Average CPU Speed by Description</a>")>
    <InlineData("Details.aspx?t=1&c={0}&m={1}&y={2}", "View Details|Record not saved for this month:")>
    <InlineData("CompareComputers.aspx", "Compare Computers|First Computer:|Second Computer:")>
    <InlineData("Settings.aspx", "Settings|Computer Reporter License Key:|Replace icons with warning if there is less than|GB of space left.|" &
        "MB of Physical RAM left.|Enter Partial Software Name to Query")>
    Public Sub PageShowsItsLabelsAndNavigationWithBalancedTags(ByVal url As String, ByVal labels As String)
        ' A computer is added for every case so the Details URL has an ID to open; URLs without
        ' placeholders pass through String.Format unchanged.
        Dim id = site.AddComputer("PC-ONE", Today)
        Dim page = site.Page(String.Format(url, id, Today.Month, Today.Year))

        ' Labels are split on "|", so no expected label may itself contain a pipe.
        For Each label In labels.Split("|"c)
            Assert.Contains(label, page)
        Next
        Assert.Contains("<a href=""Default.aspx"">Summary</a>", page)
        Assert.Contains("<a href=""Reports.aspx"">Reports</a>", page)
        Assert.Contains("<a href=""Settings.aspx"">Settings</a>", page)
        Assert.Contains(".style4 {width: 100%;}", page)
        Assert.Equal("", UnbalancedTag(page))
    End Sub

    ''' <summary>The first tag that closes out of order or stays open, or "" when all balance.</summary>
    Private Shared Function UnbalancedTag(ByVal page As String) As String
        ' Scripts, comments and the doctype are removed first, since their text can hold "<" that
        ' is not a tag; Singleline lets "." cross line breaks, and the lazy ".*?" stops at the
        ' nearest end marker.
        Dim markup = Regex.Replace(page, "<script.*?</script>|<!--.*?-->|<!DOCTYPE[^>]*>", "", RegexOptions.Singleline)
        Dim open As New Stack(Of String)
        ' Group 1 is a closing slash, group 2 the tag name and group 3 a self-closing slash; the
        ' lazy attribute part leaves that last slash to group 3.
        For Each tag As Match In Regex.Matches(markup, "<(/?)([a-zA-Z][a-zA-Z0-9]*)[^>]*?(/?)>")
            Dim name = tag.Groups(2).Value.ToLower()
            ' Self-closed and void elements never get a closing tag, so they are neither pushed
            ' nor popped.
            If tag.Groups(3).Value = "/" OrElse {"br", "hr", "img", "input", "meta", "link"}.Contains(name) Then Continue For
            If tag.Groups(1).Value = "" Then
                open.Push(name)
            ElseIf open.Count = 0 OrElse open.Pop() <> name Then
                Return "</" & name & ">"
            End If
        Next
        ' Anything left on the stack was never closed; Peek names the innermost, so "<div><p>"
        ' gives "<p>".
        Return If(open.Count = 0, "", "<" & open.Peek() & ">")
    End Function
End Class
