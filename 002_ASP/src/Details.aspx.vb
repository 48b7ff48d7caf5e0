Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls

Partial Class Details
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Shows computer inventory data for a month and year taken from the query string: either one
    ''' computer's hardware, software and check status, or the computers that have a given
    ''' application. Page_Load reads the query string and defaults the period, then
    ''' Page_LoadComplete, on first requests only, dispatches on the action code to a view or to a
    ''' delete or insert followed by the single-computer view. Postback handlers never change data
    ''' directly; they redirect back here with a new action code.
    ''' </summary>
    Dim sqlstr, soft As String
    ''' <summary>
    ''' Untyped fields hold query-string strings, or Integers when month and year are defaulted, and
    ''' are shared by every method below.
    ''' </summary>
    Dim mon, yr, cpu, type
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim appdata As New AccessDataSource
        appdata.DataFile = Server.MapPath("App_Data\ComputerReporter.mdb")
        appdata.SelectCommand = "select * from _Settings"
        appdata.DataBind()
        gridAppSettings.DataSource = appdata
        gridAppSettings.DataBind()

        ' A missing key yields Nothing, which VB compares equal to "", so the defaults below
        ' apply.
        mon = Request.QueryString("m")
        yr = Request.QueryString("y")
        type = Request.QueryString("t")
        cpu = Request.QueryString("c")

        If mon = "" Then
            mon = Month(Now())
        End If

        If yr = "" Then
            yr = Year(Now())
        End If

    End Sub

    Protected Sub Page_LoadComplete(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LoadComplete
        If Not IsPostBack Then
            ' Val of a missing or non-numeric code gives 0, so no case runs and only the settings
            ' grid is shown.
            Select Case Val(type)
                Case 1
                    singleComputer()
                Case 2
                    listComputers()
                Case 3
                    allowUpdate()
                Case 4
                    saveRecord()
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Deletes this computer's MonthCheck row for the period, then redisplays, so singleComputer
    ''' then finds no row and shows divSetUpate.
    ''' </summary>
    Sub allowUpdate()
        Dim da As New AccessDataSource

        da.DataFile = Server.MapPath("App_Data\ComputerReporter.mdb")
        ' OLE DB parameters are positional: the Add calls must follow the order of the ? marks,
        ' and the names are labels only.
        da.DeleteCommand = "delete * from [MonthCheck] where [CpuID] = ? and iMonth = ? and iYear = ?"
        da.DeleteParameters.Add("CpuID", TypeCode.Int32, cpu)
        da.DeleteParameters.Add("iMonth", TypeCode.Int32, mon)
        da.DeleteParameters.Add("iYear", TypeCode.Int32, yr)
        da.Delete()

        singleComputer()

    End Sub

    ''' <summary>
    ''' Inserts a MonthCheck row and redisplays, so singleComputer finds the row and shows
    ''' divAllowUpdate.
    ''' </summary>
    Sub saveRecord()
        Dim da As New AccessDataSource
        da.DataFile = Server.MapPath("App_Data\ComputerReporter.mdb")
        da.InsertCommand = "insert into [MonthCheck] ([CpuID], [iMonth], [iYear]) values (?,?,?)"
        da.InsertParameters.Add("CpuID", TypeCode.Int32, cpu)
        da.InsertParameters.Add("iMonth", TypeCode.Int32, mon)
        da.InsertParameters.Add("iYear", TypeCode.Int32, yr)
        da.Insert()
        singleComputer()
    End Sub

    ''' <summary>
    ''' Runs only when the s key is present; otherwise no view is selected.
    ''' </summary>
    Sub listComputers()
        Dim da As New AccessDataSource
        soft = Request.QueryString("s")
        If soft <> "" Then
            MultiView1.ActiveViewIndex = 1
            da.DataFile = Server.MapPath("App_Data\ComputerReporter.mdb")
            ' Distinct collapses repeated join rows for the same computer.
            sqlstr = "select distinct [Hardware].ID,[ComputerName],[Username],[date] from [Applications] INNER JOIN [Hardware] ON [Applications].[CpuID] = [Hardware].[ID] where [Hardware].[iMonth] = ? and [Hardware].[iyear] = ? and [Applications].[AppName] = ?"
            da.SelectCommand = sqlstr & " order by [ComputerName]"
            da.SelectParameters.Add("iMonth", TypeCode.Int32, mon)
            da.SelectParameters.Add("iYear", TypeCode.Int32, yr)
            da.SelectParameters.Add("AppName", soft)
            da.DataBind()
            gridSoftList.DataSource = da
            gridSoftList.DataBind()
            ' MonthName needs mon in 1 to 12; the query-string text is HTML-encoded before
            ' display.
            lblTitle.Text = "Computer with """ & Server.HtmlEncode(soft) & """ " & MonthName(mon) & " " & Server.HtmlEncode(CStr(yr))
        End If
    End Sub

    ''' <summary>
    ''' One data source serves three queries: all use the same three placeholders in the same order,
    ''' so the parameters are added once and only the command text changes.
    ''' </summary>
    Sub singleComputer()
        Dim da As New AccessDataSource
        If cpu <> "" Then
            MultiView1.ActiveViewIndex = 0
            da.DataFile = Server.MapPath("App_Data\ComputerReporter.mdb")
            da.SelectCommand = "select [ComputerName] as [Name], [Username] as [User], [Manufacturer],[Model],[BiosSerial],[OS] as [Operating System], [SP] as [Service Pack], [CpuSpeed], [Memory], [Description], [OU] as [Organizational Unit], [cfree] as [Free (Gb)], [ctotal] as [Total (Gb)], [nic1] as [IP Address], [mac1] as [MAC Address] from [Hardware] where ID = ? and iMonth = ? and iYear = ?"
            da.SelectParameters.Add("CpuID", TypeCode.Int32, cpu)
            da.SelectParameters.Add("iMonth", TypeCode.Int32, mon)
            da.SelectParameters.Add("iYear", TypeCode.Int32, yr)
            da.DataBind()
            listHardware.DataSource = da
            listHardware.DataBind()

            ' The title comes from the second cell of the first row, and only when a row exists.
            If listHardware.Rows.Count > 0 Then lblTitle.Text = listHardware.Rows(0).Cells(1).Text & " for " & MonthName(mon) & " " & yr

            da.SelectCommand = "select AppName as [Software Name]  from [Applications] where CpuID = ? and iMonth = ? and iYear = ?"
            da.DataBind()
            gridSoft.DataSource = da
            gridSoft.DataBind()
            ' Only the current period offers check actions; under late binding a string "5" equals
            ' Integer 5 numerically.
            If mon = Month(Now()) And yr = Year(Now()) Then
                da.SelectCommand = "select [CpuID] from [MonthCheck] where [CpuID] = ? and iMonth = ? and iYear = ?"
                da.DataBind()
                gridMonthCheck.DataSource = da
                gridMonthCheck.DataBind()
                ' An existing row offers the allow-update link, which deletes it; no row offers
                ' the save link.
                If gridMonthCheck.Rows.Count > 0 Then
                    divAllowUpdate.Visible = True
                Else
                    divSetUpate.Visible = True
                End If
            End If
        End If
    End Sub

    Protected Sub gridSoftList_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles gridSoftList.SelectedIndexChanged
        ' Reopens the single-computer view for the chosen row's data key, keeping the period; mon
        ' and yr were refilled from the query string in Page_Load.
        Response.Redirect("Details.aspx?t=1&c=" & gridSoftList.SelectedDataKey.Value & "&m=" & mon & "&y=" & yr)
    End Sub

    Protected Sub gridSoftList_Sorted(ByVal sender As Object, ByVal e As System.EventArgs) Handles gridSoftList.Sorted
        Response.Redirect("Details.aspx?t=1&c=" & gridSoftList.SelectedDataKey.Value & "&m=" & mon & "&y=" & yr)
    End Sub

    Protected Sub gridSoftList_Sorting(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewSortEventArgs) Handles gridSoftList.Sorting
        ' Sorting also leaves the page through the same redirect.
        Response.Redirect("Details.aspx?t=1&c=" & gridSoftList.SelectedDataKey.Value & "&m=" & mon & "&y=" & yr)
    End Sub


    Protected Sub lnkAllowUpdate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnkAllowUpdate.Click
        ' The action runs through a redirect so that it reaches the non-postback dispatch in
        ' Page_LoadComplete.
        Response.Redirect("Details.aspx?t=3&c=" & cpu & "&m=" & mon & "&y=" & yr)

    End Sub

    Protected Sub lnkSaveRecord_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnkSaveRecord.Click
        Response.Redirect("Details.aspx?t=4&c=" & cpu & "&m=" & mon & "&y=" & yr)
    End Sub
End Class
