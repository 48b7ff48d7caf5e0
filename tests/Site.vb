Imports System.Diagnostics
Imports System.IO
Imports System.Net
Imports System.Net.Http
Imports System.Net.Sockets
Imports System.Text.RegularExpressions
Imports Xunit

''' <summary>
''' Starts the site with the README's start.sh on a free port, serving a site folder of its own
''' (the repo's web.config, bin and Images, and its own App_Data), and stops it after the tests.
''' </summary>
Public Class Site
    Implements IDisposable

    ''' <summary>
    ''' The folder that holds start.sh, found by climbing up from the test binaries; Reset reads the
    ''' schema from below it.
    ''' </summary>
    Public ReadOnly Root As String
    Public ReadOnly BaseUrl As String
    ''' <summary>
    ''' A temporary folder served as this instance's site; its App_Data holds the database that Sql
    ''' opens, and Dispose deletes the folder.
    ''' </summary>
    Private ReadOnly folder As String
    Private ReadOnly server As Process
    ''' <summary>
    ''' Redirects are not followed, so Redirect can read the 302 and its Location.
    ''' </summary>
    Private ReadOnly client As HttpClient

    Public Sub New()
        Me.New(Nothing)
    End Sub

    ''' <summary>A site whose clock starts at fakeNow (yyyy-MM-dd HH:mm:ss), with libfaketime.</summary>
    Friend Sub New(ByVal fakeNow As String)
        Root = AppContext.BaseDirectory
        ' If no ancestor holds start.sh, Root becomes Nothing and Path.Combine throws.
        Do Until File.Exists(Path.Combine(Root, "start.sh"))
            Root = Path.GetDirectoryName(Root)
        Loop
        ' Each instance gets a folder of its own, so a second Site, such as the fake-clock one in
        ' SummaryTests, keeps a separate database.
        folder = Directory.CreateTempSubdirectory("reporter-site").FullName
        Directory.CreateDirectory(Path.Combine(folder, "App_Data"))
        ' web.config, bin and Images are linked, not copied; App_Data is a real folder, so the
        ' database is written here rather than under Root.
        For Each name In {"web.config", "bin", "Images"}
            File.CreateSymbolicLink(Path.Combine(folder, name), Path.Combine(Root, "site", name))
        Next
        ' Port 0 lets the OS pick a free port; the listener stops at once so the server can bind
        ' that port.
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim port = CType(listener.LocalEndpoint, IPEndPoint).Port
        listener.Stop()
        BaseUrl = "http://127.0.0.1:" & port & "/"

        Dim start As New ProcessStartInfo(Path.Combine(Root, "start.sh"), port.ToString())
        start.Environment("SITE") = folder
        If fakeNow IsNot Nothing Then
            ' The library is preloaded into the server, and the "@" prefix makes libfaketime start
            ' the clock at that time and let it run on.
            start.Environment("LD_PRELOAD") = "/usr/lib/x86_64-linux-gnu/faketime/libfaketime.so.1"
            start.Environment("FAKETIME") = "@" & fakeNow
        End If
        ' Both streams are redirected and read in the background, so a full pipe never stalls the
        ' server; the lines are dropped.
        start.RedirectStandardOutput = True
        start.RedirectStandardError = True
        server = Process.Start(start)
        server.BeginOutputReadLine()
        server.BeginErrorReadLine()

        client = New HttpClient(New HttpClientHandler With {.AllowAutoRedirect = False})
        client.Timeout = TimeSpan.FromSeconds(60)
        ' Polls every half second, for up to three minutes, until Results.aspx answers 200;
        ' refused connections surface through .Result as AggregateException and only mean "not
        ' yet".
        Dim deadline = DateTime.Now.AddMinutes(3)
        Do
            Try
                If client.GetAsync(BaseUrl & "Results.aspx").Result.StatusCode = HttpStatusCode.OK Then Exit Do
            Catch ex As AggregateException
            End Try
            If server.HasExited OrElse DateTime.Now > deadline Then Throw New Exception("the site did not start")
            Threading.Thread.Sleep(500)
        Loop
    End Sub

    ''' <summary>Runs SQL on the site's database with sqlite3.</summary>
    Public Function Sql(ByVal text As String) As String
        Dim run As New ProcessStartInfo("sqlite3", Path.Combine(folder, "App_Data", "ComputerReporter.mdb"))
        run.RedirectStandardInput = True
        run.RedirectStandardOutput = True
        Using p = Process.Start(run)
            ' Closing stdin ends sqlite3's input, so it runs the whole text and exits.
            p.StandardInput.Write(text)
            p.StandardInput.Close()
            ' Output is read to the end before WaitForExit, so a large result cannot fill the pipe
            ' and hang both processes.
            Dim output = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            ' Trim drops the trailing newline; sqlite3 still separates rows by newlines and
            ' columns by "|".
            Return output.Trim()
        End Using
    End Function

    ''' <summary>Makes the database anew from the shipped schema.</summary>
    Public Sub Reset()
        Sql("drop table _Settings; drop table SoftwareAlerts; drop table MonthCheck; drop table Hardware; drop table Applications;" &
            File.ReadAllText(Path.Combine(Root, "site", "App_Data", "ComputerReporter.sql")))
    End Sub

    ''' <summary>Adds a check-in of one computer for a month and returns its ID.</summary>
    Public Function AddComputer(ByVal name As String, ByVal checkIn As Date, Optional ByVal ou As String = "Sales",
                                Optional ByVal memory As Integer = 2048, Optional ByVal cpu As Integer = 2000,
                                Optional ByVal free As Double = 50, Optional ByVal total As Double = 100,
                                Optional ByVal description As String = "Desktop", Optional ByVal model As String = "OptiPlex",
                                Optional ByVal apps As String() = Nothing) As Integer
        ' last_insert_rowid in the same run is the only output, so CInt parses the new row's ID.
        ' The user name and serial are built from the computer name, for example "user-PC-ONE" and
        ' "S-PC-ONE".
        Dim id = CInt(Sql(String.Format("insert into Hardware (ComputerName, Username, Manufacturer, Model, BiosSerial, OS, SP, CpuSpeed, Memory, Description, OU, cfree, ctotal, nic1, mac1, [Date], iMonth, iYear) " &
            "values ('{0}', 'user-{0}', 'Dell', '{1}', 'S-{0}', 'Windows 10', 'SP1', {2}, {3}, '{4}', '{5}', {6}, {7}, '10.0.0.1', 'AA-BB', '{8:yyyy-MM-dd HH:mm:ss}', {9}, {10}); select last_insert_rowid();",
            name, model, cpu, memory, description, ou, free, total, checkIn, checkIn.Month, checkIn.Year)))
        ' Without apps the computer gets one Office install, and an empty array gives none; each
        ' row carries the ID and the check-in's month and year.
        For Each app In If(apps, {"Office"})
            Sql(String.Format("insert into Applications values ({0}, '{1}', {2}, {3});", id, app, checkIn.Month, checkIn.Year))
        Next
        Return id
    End Function

    Public Function [Get](ByVal url As String) As HttpResponseMessage
        Return client.GetAsync(BaseUrl & url).Result
    End Function

    Public Function Post(ByVal url As String, ByVal fields As Dictionary(Of String, String)) As HttpResponseMessage
        Return client.PostAsync(BaseUrl & url, New FormUrlEncodedContent(fields)).Result
    End Function

    ''' <summary>Where a redirect sends the browser.</summary>
    Public Shared Function Redirect(ByVal response As HttpResponseMessage) As String
        ' Fails unless the answer is 302 Found, then returns Location as sent, such as
        ' "/Reports.aspx".
        Assert.Equal(HttpStatusCode.Found, response.StatusCode)
        Return response.Headers.Location.OriginalString
    End Function

    Public Shared Function Text(ByVal response As HttpResponseMessage) As String
        Assert.Equal(HttpStatusCode.OK, response.StatusCode)
        Return response.Content.ReadAsStringAsync().Result
    End Function

    Public Function Page(ByVal url As String) As String
        Return Text([Get](url))
    End Function

    ''' <summary>The fields that a browser posts with the form in page, as the form is rendered.</summary>
    Public Shared Function Fields(ByVal page As String) As Dictionary(Of String, String)
        Dim result As New Dictionary(Of String, String)
        For Each input As Match In Regex.Matches(page, "<input[^>]*>")
            Dim name = Attribute(input.Value, "name")
            Dim type = If(Attribute(input.Value, "type"), "text")
            ' A browser posts submit and image buttons only when they are clicked, so callers add
            ' the one that was pressed.
            If name Is Nothing OrElse type = "submit" OrElse type = "image" Then Continue For
            ' Unticked checkboxes and radios are not posted; "checked" is looked for anywhere in
            ' the tag.
            If (type = "checkbox" OrElse type = "radio") AndAlso Not input.Value.Contains("checked") Then Continue For
            ' A checkbox without a value posts "on", and other inputs without one post ""; a later
            ' input with the same name overwrites an earlier one.
            result(name) = If(Attribute(input.Value, "value"), If(type = "checkbox", "on", ""))
        Next
        For Each list As Match In Regex.Matches(page, "<select[^>]*name=""([^""]*)""[^>]*>(.*?)</select>", RegexOptions.Singleline)
            Dim options = Regex.Matches(list.Groups(2).Value, "<option[^>]*>")
            Dim chosen = options.FirstOrDefault(Function(o) o.Value.Contains("selected"))
            ' A single-choice list with nothing selected posts its first option, as browsers do; a
            ' multiple list with nothing selected posts nothing.
            If chosen Is Nothing AndAlso options.Count > 0 AndAlso Not list.Value.Contains("multiple") Then chosen = options(0)
            If chosen IsNot Nothing Then result(WebUtility.HtmlDecode(list.Groups(1).Value)) = Attribute(chosen.Value, "value")
        Next
        Return result
    End Function

    Private Shared Function Attribute(ByVal tag As String, ByVal name As String) As String
        ' The leading whitespace keeps the name from matching the end of a longer attribute; only
        ' double-quoted values are read.
        Dim m = Regex.Match(tag, "\s" & name & "=""([^""]*)""")
        Return If(m.Success, WebUtility.HtmlDecode(m.Groups(1).Value), Nothing)
    End Function

    ''' <summary>The texts of the cells of the grid or table with this id.</summary>
    Public Shared Function Cells(ByVal page As String, ByVal id As String) As String()
        Dim table = Regex.Match(page, "id=""" & id & """.*?</table>", RegexOptions.Singleline).Value
        ' Only cells whose content is plain text are captured, so a cell holding a View link is
        ' skipped, and each such row starts at its second cell.
        Return Regex.Matches(table, "<t[dh][^>]*>([^<]*)</t[dh]>").Select(Function(m) WebUtility.HtmlDecode(m.Groups(1).Value).Trim()).ToArray()
    End Function

    ''' <summary>Posts page's form back as __doPostBack(target, argument) does.</summary>
    Public Function PostBack(ByVal url As String, ByVal page As String, ByVal target As String, Optional ByVal argument As String = "",
                             Optional ByVal changes As Dictionary(Of String, String) = Nothing) As HttpResponseMessage
        ' Starting from the page's own fields sends hidden state, such as view state, back as a
        ' browser would.
        Dim form = Fields(page)
        form("__EVENTTARGET") = target
        form("__EVENTARGUMENT") = argument
        For Each change In If(changes, New Dictionary(Of String, String))
            If change.Value Is Nothing Then form.Remove(change.Key) Else form(change.Key) = change.Value
        Next
        Return Post(url, form)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' kill sends the default SIGTERM to the start.sh process; the server then has up to 20
        ' seconds to exit before its folder, database included, is deleted.
        Process.Start("kill", server.Id.ToString()).WaitForExit()
        server.WaitForExit(20000)
        Directory.Delete(folder, True)
    End Sub
End Class

''' <summary>
''' Ties the "site" collection to one Site, which xUnit creates once, hands to each marked test
''' class, runs those tests one at a time against, and disposes after the last.
''' </summary>
<CollectionDefinition("site")>
Public Class SiteCollection
    Implements ICollectionFixture(Of Site)
End Class
