' Loads a settings grid from an Access file and manages a date-range and column-picker form for a
' report search. Each load rebuilds the grid from every row of the _Settings table. After loading,
' empty date boxes get defaults. The two calendars are mutually exclusive popups: picking a date
' fills its box. If the start ends up after the end, the other date is moved to match and turned
' red.
Imports System.Data.SqlClient

Partial Class _Default
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim SqlDataSource1 As New System.Web.UI.WebControls.AccessDataSource


        ' MapPath resolves the relative path against the page's own folder, so the database must
        ' sit in App_Data beside this page.
        SqlDataSource1.DataFile = Server.MapPath("App_Data\ComputerReporter.mdb")
        SqlDataSource1.SelectCommand = "select * from _Settings"
        SqlDataSource1.DataBind()

        ' The grid is rebound on every request, postbacks included, so it always reflects the
        ' table's current contents.
        gridAppSettings.DataSource = SqlDataSource1
        gridAppSettings.DataBind()
    End Sub


    Protected Sub Page_LoadComplete(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LoadComplete
        Me.txtSrchVal1.Focus()

        ' Defaults to the first of the current month, built as month/1/year; in month 3 the text
        ' begins "3/1/".
        If Me.txtStartDate.Text = "" Then Me.txtStartDate.Text = Month(Now()) & "/1/" & Year(Now())
        ' Now becomes a culture-formatted date-time string, and the text before the first space is
        ' its date part.
        If Me.txtEndDate.Text = "" Then Me.txtEndDate.Text = Split(Now, " ")(0)

    End Sub

    Protected Sub imgStartDate_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imgStartDate.Click

        ' The image acts as a toggle, and opening one calendar closes the other so at most one
        ' shows.
        If Me.CalStart.Visible = True Then
            Me.CalStart.Visible = False
        Else
            Me.CalStart.Visible = True
            Me.CalEnd.Visible = False
        End If
    End Sub


    Protected Sub imgEndDate_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imgEndDate.Click
        If Me.CalEnd.Visible = True Then
            Me.CalEnd.Visible = False
        Else
            Me.CalEnd.Visible = True
            Me.CalStart.Visible = False
        End If
    End Sub


    Protected Sub CalStart_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CalStart.SelectionChanged
        Me.txtStartDate.Text = Me.CalStart.SelectedDate
        Me.CalStart.Visible = False
        Me.txtStartDate.ForeColor = Drawing.Color.Black

        ' Without a parseable end date there is nothing to compare, so the end box is left
        ' unchanged.
        If Not IsDate(Me.txtEndDate.Text) Then Exit Sub

        ' When the start moves past the end, the end is pulled up to match and shown red to mark
        ' the automatic change.
        If CType(Me.txtStartDate.Text, Date) > CType(Me.txtEndDate.Text, Date) Then
            Me.txtEndDate.Text = Me.txtStartDate.Text
            Me.txtEndDate.ForeColor = Drawing.Color.Red
        Else
            Me.txtEndDate.ForeColor = Drawing.Color.Black
        End If

    End Sub

    Protected Sub CalEnd_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CalEnd.SelectionChanged
        Me.txtEndDate.Text = Me.CalEnd.SelectedDate
        Me.CalEnd.Visible = False
        Me.txtEndDate.ForeColor = Drawing.Color.Black

        If Not IsDate(Me.txtStartDate.Text) Then Exit Sub

        ' Mirrors the start handler: an end earlier than the start drags the start back to it and
        ' marks it red.
        If CType(Me.txtStartDate.Text, Date) > CType(Me.txtEndDate.Text, Date) Then
            Me.txtStartDate.Text = Me.txtEndDate.Text
            Me.txtStartDate.ForeColor = Drawing.Color.Red
        Else
            Me.txtStartDate.ForeColor = Drawing.Color.Black
        End If

    End Sub

    Protected Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Response.Redirect("Reports.aspx")
    End Sub

    Protected Sub lnkSelectAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnkSelectAll.Click
        Dim col As Integer

        ' Indexes 0 to 4 are addressed directly, so each list needs at least five items, and any
        ' beyond index 4 are left unchanged.
        For col = 0 To 4
            Me.chkDisplay1.Items(col).Selected = True
        Next

        For col = 0 To 4
            Me.chkDisplay2.Items(col).Selected = True
        Next

        For col = 0 To 4
            Me.chkDisplay3.Items(col).Selected = True
        Next

    End Sub

    Protected Sub lnkClearAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnkClearAll.Click
        Dim col As Integer

        For col = 0 To 4
            Me.chkDisplay1.Items(col).Selected = False
        Next

        For col = 0 To 4
            Me.chkDisplay2.Items(col).Selected = False
        Next

        For col = 0 To 4
            Me.chkDisplay3.Items(col).Selected = False
        Next

    End Sub

End Class
