Imports System.Web.HttpContext
Imports System.Web.HttpServerUtility
Imports System.Web.HttpApplication
Imports System.Web.HttpRequest
Imports System.Web.HttpResponse
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlTextWriter
Imports System.Web.UI.Page

Partial Public Class _Default
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState
    ''' <summary>
    ''' Month and year of the monthly reports, set in Page_Load before Page_LoadComplete runs any
    ''' report. computerGroups and ibindData pass them as the iMonth and iYear query parameters.
    ''' </summary>
    Dim mon, yr As Integer
    ''' <summary>
    ''' Returns the request's profile, cast to DefaultProfile.
    ''' </summary>
    Protected ReadOnly Property Profile() As System.Web.Profile.DefaultProfile
        Get
            Return CType(Context.Profile, System.Web.Profile.DefaultProfile)
        End Get
    End Property
    ''' <summary>
    ''' Returns the HttpApplication instance that serves the current request.
    ''' </summary>
    Protected ReadOnly Property ApplicationInstance() As System.Web.HttpApplication
        Get
            Return Context.ApplicationInstance
        End Get
    End Property
    ''' <summary>
    ''' Fills the settings grid from the _Settings table, restores the sort direction, and fixes the
    ''' month and year before LoadComplete picks a report.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim ds As New System.Web.UI.WebControls.AccessDataSource
        ' MapPath resolves the Access file under the application's App_Data folder. The same path
        ' is rebuilt wherever a data source is created below.
        ds.DataFile = Server.MapPath("App_Data\ComputerReporter.mdb")
        ds.SelectCommand = "select * from _Settings"
        ds.DataBind()
        gridAppSettings.DataSource = ds
        gridAppSettings.DataBind()

        ' Request.Item looks in the query string, the form, cookies and server variables. A
        ' non-empty value here replaces the direction that ibindData toggles.
        If Not Request.Item("lbliOrderAsc") = "" Then lbliOrderAsc.Text = Request.Item("lbliOrderAsc")
        ' An absent "m" or "y" converts to 0, and the Nothing checks below treat 0 as absent.
        mon = Request.QueryString("m")
        yr = Request.QueryString("y")
        ' With Integer, "= Nothing" means "= 0". For example, "?m=3" alone gives month 3 of the
        ' current year.
        If mon = Nothing Then mon = Month(Now())
        If yr = Nothing Then yr = Year(Now())


    End Sub
    ''' <summary>
    ''' Chooses the output on the first request only. On postbacks, such as a header sort, nothing
    ''' here runs again, and gridSingle_Sorting rebinds from the query kept in lblsqlstr.
    ''' </summary>
    Protected Sub Page_LoadComplete(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LoadComplete
        Dim t As String, p As String
        t = Request.QueryString("c")
        p = Request.QueryString("p")
        If Not IsPostBack Then
            If t = "y" Then
                ' Int truncates, so a p of "2.7" runs hardwareChanges. A whole number outside 1 to
                ' 9 matches no case, and no report is built.
                Select Case Int(p)
                    Case 1
                        compareComputers()
                    Case 2
                        hardwareChanges()
                    Case 3
                        softwareChanges()
                    Case 4
                        computerByOu()
                    Case 5
                        computerByDescrition()
                    Case 6
                        avgRamByOu()
                    Case 7
                        avgRamByDescription()
                    Case 8
                        avgCpuSpeedByOu()
                    Case 9
                        avgCpuSpeedByDescription()
                End Select
            Else
                ' Any request whose "c" is not "y" is treated as a search from the posted form
                ' fields.
                customSearch()
            End If
        End If
    End Sub

#Region "Top Computer Reports"
    ' Joins each computer's record of the month (a) to its record of the month before (b).
    Const monthBefore As String = "[a].[iMonth] = ? and [a].[iYear] = ? and [b].[ComputerName] = [a].[ComputerName] and [b].[iYear] * 12 + [b].[iMonth] = [a].[iYear] * 12 + [a].[iMonth] - 1"

    ''' <summary>
    ''' Response.Redirect ends this response, so nothing else is rendered.
    ''' </summary>
    Sub compareComputers()
        Response.Redirect("CompareComputers.aspx")
    End Sub
    ''' <summary>
    ''' Lists computers whose hardware fields changed from the month before. The table is joined to
    ''' itself, with [a] as the selected month and [b] as the prior month.
    ''' </summary>
    Sub hardwareChanges()
        Dim sqlstr, sqlcmp, dispColArray, dispFullColArray As String
        Dim cols() As String = Split("Manufacturer,Model,BiosSerial,OS,SP,CpuSpeed,Memory,ctotal", ",")
        Dim colNames() As String = Split("Manufacturer,Model,Bios Serial,Operating System,Service Pack,Cpu (Mhz),RAM (Mbs),Total(Gb)", ",")
        Dim a As Integer
        'GET SELECTION STRING: each field before and after, where any of them differs
        sqlstr = "select [a].[ID], [a].[iMonth], [a].[iYear], [a].[ComputerName] as [ComputerName]"
        ' A false seed lets every column add " or ..." the same way. The result is a row whenever
        ' at least one column differs.
        sqlcmp = "1 = 0"
        dispColArray = "ComputerName,"
        dispFullColArray = "Computer,"
        For a = 0 To UBound(cols)
            ' Each column appears twice, for example "[b].[Memory] as [OldMemory], [a].[Memory] as
            ' [Memory]", so a grid shows the value before and after side by side.
            sqlstr = sqlstr & ", [b].[" & cols(a) & "] as [Old" & cols(a) & "], [a].[" & cols(a) & "] as [" & cols(a) & "]"
            sqlcmp = sqlcmp & " or [b].[" & cols(a) & "] <> [a].[" & cols(a) & "]"
            ' The field list and the header list grow in step, one pair per column, because
            ' addColumns pairs fields with headers by position.
            dispColArray = dispColArray & "Old" & cols(a) & "," & cols(a) & ","
            dispFullColArray = dispFullColArray & colNames(a) & " Before," & colNames(a) & " After,"
        Next
        ' monthBefore holds two "?" placeholders. ibindData fills them positionally with iMonth,
        ' then iYear, because no cls1val is in view state on this first request. For month 1 of
        ' year Y, [b] matches month 12 of year Y-1, since (Y-1)*12+12 = Y*12+1-1.
        singleGrid(sqlstr & " from [Hardware] as [a], [Hardware] as [b] where " & monthBefore & " and (" & sqlcmp & ")", dispColArray, dispFullColArray)
    End Sub
    ''' <summary>
    ''' [x] takes the application rows of either record. The subquery uses iif to pick the other
    ''' record's ID, so NOT IN tests the name against the record that [x] is not from. Distinct
    ''' folds duplicate names into one row.
    ''' </summary>
    Sub softwareChanges()
        'GET SELECTION STRING: software on only one of the two records (x), added if it is on the month's
        singleGrid("select distinct [a].[ID], [a].[iMonth], [a].[iYear], [a].[ComputerName] as [ComputerName], [x].[AppName], iif([x].[CpuID] = [a].[ID], 'Added', 'Removed') as [Change]" &
            " from [Hardware] as [a], [Hardware] as [b], [Applications] as [x] where " & monthBefore & " and ([x].[CpuID] = [a].[ID] or [x].[CpuID] = [b].[ID])" &
            " and [x].[AppName] not in (select [AppName] from [Applications] where [CpuID] = iif([x].[CpuID] = [a].[ID], [b].[ID], [a].[ID]))",
            "ComputerName,AppName,Change,", "Computer,Software Name,Added/Removed,")
    End Sub
    ''' <summary>
    ''' The month's computers grouped by OU, with counts only and no average column.
    ''' </summary>
    Sub computerByOu()
        computerGroups("OU", "", "ComputerName,Username,", "Computer,Last Logged On,")
    End Sub
    ''' <summary>
    ''' Shows the month's computers grouped by Description through computerGroups. The summary and
    ''' the group grids come from that call alone.
    ''' </summary>
    Sub computerByDescrition()
        Dim sqlstr, sqlstr3 As String
        Dim dispColArray, dispFullColArray As String
        'GET SELECTION STRING
        sqlstr = "select distinct [Description], count([Description]) as [Records Found] from (select [Description] from [Hardware] where [iMonth] = " & Month(Now()) & " and [iYear] = " & Year(Now()) & ") group by [Description] order by count([Description]) DESC"

        'GET Computers With Software
        sqlstr3 = "select distinct [ComputerName],[Username] from [Applications] INNER JOIN [Hardware] ON [Applications].[CpuID] = [Hardware].[ID] where [Hardware].[iMonth] = " & Month(Now()) & " and [Hardware].[iyear] = " & Year(Now()) & " and [Hardware].[Description] = '"

        dispColArray = "ComputerName,Username,"
        dispFullColArray = "Computer,Last Logged On,"
        computerGroups("Description", "", dispColArray, dispFullColArray)
    End Sub
    ''' <summary>
    ''' Grouped by OU, with the average Memory in the summary.
    ''' </summary>
    Sub avgRamByOu()
        computerGroups("OU", "Memory", "ComputerName,Username,Memory,", "Computer,Last Logged On,RAM (Mbs),")
    End Sub
    ''' <summary>
    ''' Grouped by Description, with the average Memory in the summary.
    ''' </summary>
    Sub avgRamByDescription()
        computerGroups("Description", "Memory", "ComputerName,Username,Memory,", "Computer,Last Logged On,RAM (Mbs),")
    End Sub
    ''' <summary>
    ''' Grouped by OU, with the average CpuSpeed in the summary.
    ''' </summary>
    Sub avgCpuSpeedByOu()
        computerGroups("OU", "CpuSpeed", "ComputerName,Username,CpuSpeed,", "Computer,Last Logged On,Cpu (Mhz),")
    End Sub
    ''' <summary>
    ''' Grouped by Description, with the average CpuSpeed in the summary.
    ''' </summary>
    Sub avgCpuSpeedByDescription()
        computerGroups("Description", "CpuSpeed", "ComputerName,Username,CpuSpeed,", "Computer,Last Logged On,Cpu (Mhz),")
    End Sub

    ' The computers of the month counted by field (and the average of avgField) in the summary
    ' table, and under it one grid of the computers for each value of field.
    Sub computerGroups(ByVal field As String, ByVal avgField As String, ByVal dispColArray As String, ByVal dispFullColArray As String)
        Dim ds As New System.Web.UI.WebControls.AccessDataSource
        Dim sqlstr As String
        Dim a, d As Integer
        ' View 0 holds gridSummary. The group grids are added to the form after it.
        MultiView1.ActiveViewIndex = 0
        ds.DataFile = Server.MapPath("App_Data\ComputerReporter.mdb")
        ' For field "OU", the summary columns are "Separated By OU" and "Records Found".
        ' addGroupGrid reads cell 0 as the group's value and cell 1 as its count.
        sqlstr = "select [" & field & "] as [Separated By " & field & "], count([" & field & "]) as [Records Found]"
        ' The average is rounded to two decimals and comes after the count, so cell 1 stays the
        ' count.
        If avgField <> "" Then sqlstr = sqlstr & ", round(avg([" & avgField & "]),2) as [Average " & avgField & "]"
        ' COUNT of a column skips Nulls, so rows with no value form a group counted as 0.
        ds.SelectCommand = sqlstr & " from [Hardware] where [iMonth] = ? and [iYear] = ? group by [" & field & "] order by count([" & field & "]) DESC"
        ' OleDb parameters are matched by position, so iMonth must be added before iYear to fill
        ' the first and second "?".
        ds.SelectParameters.Add("iMonth", TypeCode.Int32, CStr(mon))
        ds.SelectParameters.Add("iYear", TypeCode.Int32, CStr(yr))
        gridSummary.DataSource = ds
        gridSummary.DataBind()

        ' The same data source is reused. Its parameter list already holds iMonth and iYear, so
        ' the parameter added next fills the third "?".
        ds.SelectCommand = "select * from [Hardware] where [iMonth] = ? and [iYear] = ? and [" & field & "] = ? order by [ComputerName]"
        ' Named after the grouped field. Its value is replaced for each summary row before that
        ' row's grid binds.
        ds.SelectParameters.Add(field, "")
        d = 0
        For a = 0 To gridSummary.Rows.Count - 1
            ' The cell holds its value as rendered HTML, so it is decoded back to the stored text
            ' before the query compares it.
            ds.SelectParameters(field).DefaultValue = Server.HtmlDecode(gridSummary.Rows(a).Cells(0).Text)
            ' The total adds the counts from the summary cells that addGroupGrid returns, not the
            ' rows bound to each grid.
            d = d + addGroupGrid(ds, a, dispColArray, dispFullColArray)
        Next
        lblTop.Text = "Found (" & d & ") records total"
    End Sub
#End Region

    ''' <summary>
    ''' Rebinds gridSingle from the query kept in lblsqlstr. That label keeps its text across
    ''' postbacks, so sorting can reuse the query without rebuilding it.
    ''' </summary>
    Sub ibindData(ByVal iOrder As Object)
        Dim ds As New System.Web.UI.WebControls.AccessDataSource
        ds.DataFile = Server.MapPath("App_Data\ComputerReporter.mdb")
        ' The direction flips on every call, including the unsorted first bind. From " DESC" it
        ' becomes " ASC". From any other text, including empty, it becomes " DESC". The next sort
        ' click therefore reverses the last direction, whatever column is clicked.
        Select Case lbliOrderAsc.Text
            Case " DESC"
                lbliOrderAsc.Text = " ASC"
            Case Else
                lbliOrderAsc.Text = " DESC"
        End Select


        If iOrder <> "" Then
            ' "Used" is a computed alias, so the order uses the same percentage expression as the
            ' select list.
            If iOrder = "Used" Then
                ds.SelectCommand = lblsqlstr.Text & " order by round(((ctotal-cfree)/ctotal)*100,2)" & lbliOrderAsc.Text
            Else
                ' iOrder is the clicked column's SortExpression, which addColumns sets to the
                ' field name.
                ds.SelectCommand = lblsqlstr.Text & " order by " & iOrder & lbliOrderAsc.Text
            End If
        Else
            ds.SelectCommand = lblsqlstr.Text
        End If
        ' The value of a search's criterion, or the month of a Top Computer Report.
        If ViewState("cls1val") <> "" Then ds.SelectParameters.Add("cls1val", ViewState("cls1val"))
        ' Added after cls1val, so a search's single "?" gets the criterion value. The monthly
        ' reports have no cls1val, so month and year fill monthBefore's two placeholders in order.
        ds.SelectParameters.Add("iMonth", TypeCode.Int32, CStr(mon))
        ds.SelectParameters.Add("iYear", TypeCode.Int32, CStr(yr))
        ds.DataBind()
        ' Sorting makes the headers raise gridSingle_Sorting, which calls back into this method.
        gridSingle.AllowSorting = True
        gridSingle.DataSource = ds
        gridSingle.DataBind()
    End Sub
    ''' <summary>
    ''' Builds a query from the posted search form: one criterion, the chosen display columns, an
    ''' optional date range and an optional column to separate by. It shows either one sortable grid
    ''' or a summary table with one grid per value.
    ''' </summary>
    Sub customSearch()
        'GET SELECTION STRING
        Dim sqlstr, sqlstr2 As String
        Dim dispColArray, dispFullColArray, dispFullCols As String
        Dim cls1cri, cls1how, cls1val As String
        Dim cls1how1, cls1how2 As String
        Dim a As Integer

        'Get users criterial
        cls1cri = Request.Item("lstSrchCri1")
        ' The operator name, such as "Contains". The Select Case below turns it into an SQL
        ' operator and a value pattern.
        cls1how = Request.Item("lstSrchHow1")
        cls1val = Request.Item("txtSrchVal1")
        ' The field is a column name: letters and digits alone.
        If cls1cri Like "*[!0-9A-Za-z]*" Then cls1cri = ""

        'Alter sql statement to search for results: the operator, and the value's pattern ({0} is the value)
        Select Case cls1how
            ' For example, "StartsWith" with the value "dell" stores "dell%" in view state, and
            ' the query gets "<field> like ?".
            Case "StartsWith"
                cls1how1 = " like "
                cls1how2 = "{0}%"
            Case "Contains"
                cls1how1 = " like "
                cls1how2 = "%{0}%"
            Case "EndsWith"
                cls1how1 = " like "
                cls1how2 = "%{0}"
            Case "Equals"
                ' CpuSpeed and Memory compare only with numbers. A non-numeric value is cleared,
                ' so no criterion is applied.
                If cls1cri = "CpuSpeed" Or cls1cri = "Memory" Then
                    If IsNumeric(cls1val) Then
                        cls1how1 = " = "
                        cls1how2 = "{0}"
                    Else
                        cls1val = ""
                    End If
                Else
                    cls1how1 = " = "
                    cls1how2 = "{0}"
                End If
            ' Greater and less comparisons are kept only for the two numeric fields. For any other
            ' field, clearing the field drops the criterion.
            Case "GreaterThan"
                If cls1cri = "CpuSpeed" Or cls1cri = "Memory" Then
                    If IsNumeric(cls1val) Then
                        cls1how1 = " > "
                        cls1how2 = "{0}"
                    Else
                        cls1val = ""
                    End If
                Else
                    cls1cri = ""
                End If
            Case "LessThan"
                If cls1cri = "CpuSpeed" Or cls1cri = "Memory" Then
                    If IsNumeric(cls1val) Then
                        cls1how1 = " < "
                        cls1how2 = "{0}"
                    Else
                        cls1val = ""
                    End If
                Else
                    cls1cri = ""
                End If



            ' An unknown operator name leaves both the operator and the pattern empty.
            Case Else
                cls1how1 = ""
                cls1how2 = ""
        End Select
        ' The value goes to the query as its parameter, kept for the sorting of the grid.
        If cls1cri <> "" And cls1val <> "" Then ViewState("cls1val") = Replace(cls1how2, "{0}", cls1val)


        'GET SELECTION STRING
        dispFullCols = ""
        ' dispFullCols is a select-list fragment in which each entry starts with a comma, so it
        ' can follow "Hardware.iYear" directly.
        dispColArray = ""
        dispFullColArray = ""
        ' Each box of a CheckBoxList posts under the list name, "$" and its index, and only when
        ' checked. A non-empty value therefore means the column was chosen.
        If Not Request.Item("chkDisplay1$0") = "" Then
            dispFullCols = dispFullCols & ",[Hardware].[ComputerName]"
            dispColArray = dispColArray & "ComputerName,"
            dispFullColArray = dispFullColArray & "Computer,"
        End If
        If Not Request.Item("chkDisplay1$1") = "" Then
            dispFullCols = dispFullCols & ",[Hardware].[Username]"
            dispColArray = dispColArray & "Username,"
            dispFullColArray = dispFullColArray & "Last Logged On,"
        End If
        If Not Request.Item("chkDisplay1$2") = "" Then
            dispFullCols = dispFullCols & ",[Hardware].[Manufacturer]"
            dispColArray = dispColArray & "Manufacturer,"
            dispFullColArray = dispFullColArray & "Manufacturer,"
        End If
        If Not Request.Item("chkDisplay1$3") = "" Then
            dispFullCols = dispFullCols & ",[Hardware].[Model]"
            dispColArray = dispColArray & "Model,"
            dispFullColArray = dispFullColArray & "Model,"
        End If
        If Not Request.Item("chkDisplay1$4") = "" Then
            dispFullCols = dispFullCols & ",[Hardware].[OU]"
            dispColArray = dispColArray & "OU,"
            dispFullColArray = dispFullColArray & "Organizational Unit,"
        End If
        If Not Request.Item("chkDisplay2$0") = "" Then
            dispFullCols = dispFullCols & ",[Hardware].[OS]"
            dispColArray = dispColArray & "OS,"
            dispFullColArray = dispFullColArray & "Operating System,"
        End If
        If Not Request.Item("chkDisplay2$1") = "" Then
            dispFullCols = dispFullCols & ",[Hardware].[SP]"
            dispColArray = dispColArray & "SP,"
            dispFullColArray = dispFullColArray & "Service Pack,"
        End If
        If Not Request.Item("chkDisplay2$2") = "" Then
            dispFullCols = dispFullCols & ",[Hardware].[CpuSpeed]"
            dispColArray = dispColArray & "CpuSpeed,"
            dispFullColArray = dispFullColArray & "Cpu (Mhz),"
        End If
        If Not Request.Item("chkDisplay2$3") = "" Then
            dispFullCols = dispFullCols & ",[Hardware].[Memory]"
            dispColArray = dispColArray & "Memory,"
            dispFullColArray = dispFullColArray & "RAM (Mbs),"
        End If
        If Not Request.Item("chkDisplay2$4") = "" Then
            dispFullCols = dispFullCols & ",[Hardware].[Description]"
            dispColArray = dispColArray & "Description,"
            dispFullColArray = dispFullColArray & "Description,"
        End If
        If Not Request.Item("chkDisplay3$0") = "" Then
            ' Used is the share of the disk in use. For example, ctotal 80 and cfree 20 give
            ' (60/80)*100 = 75.
            dispFullCols = dispFullCols & ",[Hardware].[cfree], [ctotal], round(((ctotal-cfree)/ctotal)*100,2) as [Used]"
            dispColArray = dispColArray & "cfree,"
            dispFullColArray = dispFullColArray & "Free(Gb),"
            dispColArray = dispColArray & "ctotal,"
            dispFullColArray = dispFullColArray & "Total(Gb),"
            dispColArray = dispColArray & "Used,"
            dispFullColArray = dispFullColArray & "Used(%),"
        End If
        If Not Request.Item("chkDisplay3$1") = "" Then
            dispFullCols = dispFullCols & ",[Hardware].[nic1]"
            dispColArray = dispColArray & "nic1,"
            dispFullColArray = dispFullColArray & "IP Address,"
        End If
        If Not Request.Item("chkDisplay3$2") = "" Then
            dispFullCols = dispFullCols & ",[Hardware].[mac1]"
            dispColArray = dispColArray & "mac1,"
            dispFullColArray = dispFullColArray & "Mac Address,"
        End If
        If Not Request.Item("chkDisplay3$3") = "" Then
            ' The join gives one row per application. Without this column, distinct folds a
            ' record's many application rows into one. With it, each application is its own row.
            dispFullCols = dispFullCols & ",[Applications].[AppName]"
            dispColArray = dispColArray & "AppName,"
            dispFullColArray = dispFullColArray & "Software Name,"
        End If
        If Not Request.Item("chkDisplay3$4") = "" Then
            dispFullCols = dispFullCols & ",[Hardware].[Date]"
            dispColArray = dispColArray & "Date,"
            dispFullColArray = dispFullColArray & "Check-in Time,"
        End If

        Dim cls2cri1, cls2val2, cls2val4 As String
        ' The start date gets midnight and the end date gets 23:59:59, so a range of one day
        ' covers the whole day. Text that IsDate rejects removes that bound.
        cls2cri1 = Request.Item("txtStartDate")
        cls2val2 = Request.Item("txtEndDate")
        If IsDate(cls2cri1) Then
            cls2cri1 = cls2cri1 & " 00:00:00"
        Else
            cls2cri1 = ""
        End If
        If IsDate(cls2val2) Then
            cls2val2 = cls2val2 & " 23:59:59"
        Else
            cls2val2 = ""
        End If
        ' An empty value hides the summary table. It is still bound, because its rows drive the
        ' group grids.
        cls2val4 = Request.Item("chkShowSummary")

        Dim sqlsep As String
        ' The list's value carries the inner "].[" of a bracketed name, so wrapping it in "[...]"
        ' gives "[Hardware].[OU]".
        sqlsep = Request.Item("lstSeparate")
        ' A column of Hardware, in the form "Hardware].[OU" that the list gives.
        If Replace(sqlsep, "Hardware].[", "") Like "*[!0-9A-Za-z]*" Then sqlsep = ""
        ' Without a separator, everything goes to the single sortable grid.
        If sqlsep = "" Then
            'GET SELECTION STRING
            sqlstr = "select distinct Hardware.ID,Hardware.iMonth,Hardware.iYear" & " " & dispFullCols & " from [Applications] INNER JOIN [Hardware] ON [Applications].[CpuID] = [Hardware].[ID]"
            ' The criterion's value is not written into the text. "?" is filled from view state
            ' when the data source binds.
            If cls1cri <> "" And cls1val <> "" Then
                sqlstr = sqlstr & " where " & cls1cri & cls1how1 & "?"
                ' Dates are Access date literals between "#" signs, and they are added only after
                ' the criterion's clause.
                If cls2cri1 <> "" Then sqlstr = sqlstr & " and [Hardware].[date] >= #" & cls2cri1 & "#"
                If cls2val2 <> "" Then sqlstr = sqlstr & " and [Hardware].[date] <= #" & cls2val2 & "#"
            Else
                ' With no criterion, the first date bound opens the WHERE clause.
                If cls2cri1 <> "" Then
                    sqlstr = sqlstr & " where [Hardware].[date] >= #" & cls2cri1 & "#"
                    If cls2val2 <> "" Then sqlstr = sqlstr & " and [Hardware].[date] <= #" & cls2val2 & "#"
                ElseIf cls2val2 <> "" Then
                    sqlstr = sqlstr & " Where [Hardware].[date] <= #" & cls2val2 & "#"
                End If
            End If
            singleGrid(sqlstr, dispColArray, dispFullColArray)

        Else
            MultiView1.ActiveViewIndex = 0
            ' For "Hardware].[OU", this selects "[Hardware].[OU] as [Separated By OU]". Replace
            ' strips the table part from the alias.
            sqlstr = "select distinct [" & sqlsep & "] as [Separated By " & Replace(sqlsep, "Hardware].[", "") & "], count([" & sqlsep & "]) as [Records Found]"
            ' The inner distinct select repeats the displayed columns, so each group's count
            ' equals the number of rows its grid shows.
            sqlstr = sqlstr & " from (select distinct [" & sqlsep & "]" & dispFullCols & " from [Applications] INNER JOIN [Hardware] ON [Applications].[CpuID] = [Hardware].[ID]"
            If cls1cri <> "" And cls1val <> "" Then
                sqlstr = sqlstr & " where " & cls1cri & cls1how1 & "?"
                If cls2cri1 <> "" Then sqlstr = sqlstr & " and [Hardware].[date] >= #" & cls2cri1 & "#"
                If cls2val2 <> "" Then sqlstr = sqlstr & " and [Hardware].[date] <= #" & cls2val2 & "#"
            Else
                If cls2cri1 <> "" Then
                    sqlstr = sqlstr & " where [Hardware].[date] >= #" & cls2cri1 & "#"
                    If cls2val2 <> "" Then sqlstr = sqlstr & " and [Hardware].[date] <= #" & cls2val2 & "#"
                ElseIf cls2val2 <> "" Then
                    sqlstr = sqlstr & " Where [Hardware].[date] <= #" & cls2val2 & "#"
                End If
            End If
            sqlstr = sqlstr & ") group by [" & sqlsep & "] order by count([" & sqlsep & "]) DESC"

            Dim ds2 As New System.Web.UI.WebControls.AccessDataSource
            ds2.DataFile = Server.MapPath("App_Data\ComputerReporter.mdb")
            ds2.SelectCommand = sqlstr
            ' Fills the criterion's "?" inside the subquery, in the same place it holds in each
            ' group query.
            If ViewState("cls1val") <> "" Then ds2.SelectParameters.Add("cls1val", ViewState("cls1val"))
            ds2.DataBind()

            ' Hiding the summary table only stops it from rendering. Its rows stay available to
            ' the loop below.
            If cls2val4 = "" Then gridSummary.Visible = False
            gridSummary.DataSource = ds2
            gridSummary.DataBind()


            Dim d As Object
            d = 0
            ' Added after cls1val, so it fills the group query's second "?", or its only one when
            ' there is no criterion.
            ds2.SelectParameters.Add("sqlsep", "")
            For a = 0 To gridSummary.Rows.Count - 1
                ' The group query repeats the filters of the single-grid query and adds the test
                ' on the separator below.
                sqlstr2 = "select distinct Hardware.ID, Hardware.iMonth, Hardware.iYear" & " " & dispFullCols & " from [Applications] INNER JOIN [Hardware] ON [Applications].[CpuID] = [Hardware].[ID]"
                If cls1cri <> "" And cls1val <> "" Then
                    sqlstr2 = sqlstr2 & " where " & cls1cri & cls1how1 & "?"
                    If cls2cri1 <> "" Then sqlstr2 = sqlstr2 & " and [Hardware].[date] >= #" & cls2cri1 & "#"
                    If cls2val2 <> "" Then sqlstr2 = sqlstr2 & " and [Hardware].[date] <= #" & cls2val2 & "#"
                Else
                    If cls2cri1 <> "" Then
                        sqlstr2 = sqlstr2 & " where [Hardware].[date] >= #" & cls2cri1 & "#"
                        If cls2val2 <> "" Then sqlstr2 = sqlstr2 & " and [Hardware].[date] <= #" & cls2val2 & "#"
                    ElseIf cls2val2 <> "" Then
                        sqlstr2 = sqlstr2 & " Where [Hardware].[date] <= #" & cls2val2 & "#"
                    End If
                End If

                ' Appends the separator test with "and" when a WHERE clause already exists, or
                ' opens one with it otherwise.
                If InStr(sqlstr2, " where ") > 0 Then
                    ds2.SelectCommand = sqlstr2 & " and [" & sqlsep & "] = ?"
                Else
                    ds2.SelectCommand = sqlstr2 & " Where [" & sqlsep & "] = ?"
                End If
                ' Decoded from the rendered cell text, as in computerGroups, so it matches the
                ' stored value.
                ds2.SelectParameters("sqlsep").DefaultValue = Server.HtmlDecode(gridSummary.Rows(a).Cells(0).Text)
                ds2.DataBind()
                d = d + addGroupGrid(ds2, a, dispColArray, dispFullColArray)

                ' Shows the running sum of the summary counts. After the last group it holds the
                ' total.
                lblTop.Text = "Found (" & d & ") records total"

            Next a
        End If

        ' A blank label placed after the last group grid, as bottom spacing.
        Dim b2 As New System.Web.UI.WebControls.Label
        b2.Height = "20"
        Form.Controls.Add(b2)
    End Sub

    ' The one grid (View2) of the rows of sqlstr, with a column for each field of dispColArray.
    Sub singleGrid(ByVal sqlstr As String, ByVal dispColArray As String, ByVal dispFullColArray As String)
        ' View 1 holds gridSingle. The query is kept in lblsqlstr so that sorting postbacks can
        ' rebind it.
        MultiView1.ActiveViewIndex = 1
        lblsqlstr.Text = sqlstr
        addColumns(gridSingle, dispColArray, dispFullColArray)

        ' An empty order binds the rows unsorted, although ibindData still flips the stored
        ' direction.
        ibindData("")

        ' The count is the number of rows bound to the grid, not a query count.
        lblTop.Text = "Found (" & gridSingle.Rows.Count & ") records"
    End Sub

    ' Adds under the summary table the grid of its row a, bound to ds2, with View Details links,
    ' headed by the row's value and count; returns the count.
    Function addGroupGrid(ByVal ds2 As System.Web.UI.WebControls.AccessDataSource, ByVal a As Integer, ByVal dispColArray As String, ByVal dispFullColArray As String) As Integer
        ' The grid and its heading are built in code and added to the end of the form, so they
        ' exist only in the response that builds them.
        Dim grid As New GridView
        Dim h0 As New Label
        Dim h0b As New Label

        grid.HeaderStyle.BackColor = Drawing.Color.SteelBlue
        grid.HeaderStyle.ForeColor = Drawing.Color.White
        grid.HeaderStyle.Font.Size = "10"
        grid.AlternatingRowStyle.BackColor = Drawing.Color.LightSteelBlue
        grid.Style("Font-Size") = "Smaller"
        grid.AutoGenerateColumns = False
        grid.HeaderStyle.HorizontalAlign = HorizontalAlign.Center
        grid.RowStyle.HorizontalAlign = HorizontalAlign.Center


        'Create Details Button
        Dim dispColArray2() As String = {"ID", "iMonth", "iYear"}
        ' Each row links to Details.aspx. For example, ID 42 from month 5 of year Y gives
        ' "Details.aspx?t=1&c=42&m=5&y=Y".
        Dim ctrlcolDet As New HyperLinkField
        ctrlcolDet.Text = "View"
        ctrlcolDet.HeaderText = "View Details"
        ctrlcolDet.DataNavigateUrlFields = dispColArray2
        ctrlcolDet.DataNavigateUrlFormatString = "Details.aspx?t=1&c={0}&m={1}&y={2}"
        grid.Columns.Add(ctrlcolDet)

        'Create Columns from dispFullColArray
        addColumns(grid, dispColArray, dispFullColArray)
        grid.DataSource = ds2
        grid.DataBind()

        ' The heading shows the group's value with its count in parentheses, both taken from the
        ' summary row.
        h0.Text = gridSummary.Rows(a).Cells(0).Text & " (" & gridSummary.Rows(a).Cells(1).Text & ")"
        h0.Style("Font-Size") = "Smaller"
        h0.Style("Font-Bold") = True

        ' A 50-high blank label separates this group from the one before.
        h0b.Height = "50"
        Form.Controls.Add(h0b)
        Form.Controls.Add(h0)
        Form.Controls.Add(grid)
        ' Returns the summary's count for the group, which the callers add into their totals.
        Return Int(gridSummary.Rows(a).Cells(1).Text)
    End Function

    ' Adds to grid a column for each field of dispColArray, headed by its name in dispFullColArray.
    Sub addColumns(ByVal grid As GridView, ByVal dispColArray As String, ByVal dispFullColArray As String)
        ' Both lists end in a comma, so splitting gives a final empty item that is skipped. The
        ' header index advances only on fields that are used. For "ComputerName,Username," with
        ' "Computer,Last Logged On,", ComputerName gets "Computer" and Username gets "Last Logged
        ' On".
        Dim ctrlcol As BoundField
        Dim scolhdr As Object
        Dim ctrlcolstr As String
        Dim a As Integer
        scolhdr = Split(dispFullColArray, ",")
        a = 0
        For Each ctrlcolstr In Split(dispColArray, ",")
            If Not ctrlcolstr = "" Then
                ctrlcol = New System.Web.UI.WebControls.BoundField
                ctrlcol.DataField = ctrlcolstr
                ctrlcol.HeaderText = scolhdr(a)
                ' The field name becomes the sort key that gridSingle_Sorting passes to ibindData
                ' as iOrder.
                ctrlcol.SortExpression = ctrlcolstr

                a = a + 1
                grid.Columns.Add(ctrlcol)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Takes the selected row's first three key values as the record ID, month and year, the same
    ''' order as the View Details links, and opens its details.
    ''' </summary>
    Protected Sub gridSingle_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles gridSingle.SelectedIndexChanged
        Response.Redirect("Details.aspx?t=1&c=" & gridSingle.DataKeys(gridSingle.SelectedIndex).Values(0) & "&m=" & gridSingle.DataKeys(gridSingle.SelectedIndex).Values(1) & "&y=" & gridSingle.DataKeys(gridSingle.SelectedIndex).Values(2))
    End Sub

    ''' <summary>
    ''' Re-runs the stored query ordered by the clicked column. ibindData alternates the direction
    ''' on each click.
    ''' </summary>
    Protected Sub gridSingle_Sorting(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewSortEventArgs) Handles gridSingle.Sorting
        ibindData(e.SortExpression)
    End Sub
End Class
