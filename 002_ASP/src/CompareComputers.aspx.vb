' Lets a user pick two computers, each from a chosen month and year snapshot in an Access
' database, and compares their hardware records and installed software side by side. Page_Load
' binds a settings table to a grid on every request. Page_LoadComplete defaults the month and year
' lists and fills both computer lists, but only while the results view is not active. The submit
' handler switches the view to the results view, binds both hardware records, highlights differing
' fields, and binds each computer's software and the differences between the two lists. Cancel
' redirects to the page itself.
Imports System.Web.UI.WebControls

Partial Public Class CompareComputers
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState


    ''' <summary>
    ''' Runs on every request, postbacks included, so the settings grid is requeried and rebound
    ''' each time.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Dim dataSource As New AccessDataSource
        dataSource.DataFile = Server.MapPath("App_Data\ComputerReporter.mdb")
        dataSource.SelectCommand = "select * from _Settings"
        dataSource.DataBind()

        gridAppSettings.DataSource = dataSource
        gridAppSettings.DataBind()

    End Sub

    ''' <summary>
    ''' LoadComplete fires after postback events, so once btnSubmit_Click has set view index 1, this
    ''' handler skips rebinding the selection lists.
    ''' </summary>
    Protected Sub Page_LoadComplete(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LoadComplete

        Dim params As Object

        params = Request.Item("lstComputer1")

        If MultiView1.ActiveViewIndex <> 1 Then

            MultiView1.ActiveViewIndex = 0
            ' Selects index Month-1, so in March the third item is chosen; this matches the
            ' current month only if the items run January to December.
            If lstMonth1.SelectedValue = "" Then lstMonth1.Items(Month(Now) - 1).Selected = True
            ' Right returns the year's last three digits as a string, which is implicitly
            ' converted to the item index, so the index equals the year modulo 1000.
            If lstYear1.SelectedValue = "" Then lstYear1.Items(Right(Year(Now), 3)).Selected = True
            If lstMonth2.SelectedValue = "" Then lstMonth2.Items(Month(Now) - 1).Selected = True
            If lstYear2.SelectedValue = "" Then lstYear2.Items(Right(Year(Now), 3)).Selected = True

            Dim accessSource As New AccessDataSource

            accessSource.DataFile = Server.MapPath("App_Data\ComputerReporter.mdb")
            ' CLng throws if the selected value is not numeric. The list shows the computer names
            ' and posts the matching ID.
            accessSource.SelectCommand = "select distinct [ComputerName], ID from Hardware where iMonth = " & CLng(lstMonth1.SelectedValue) & " and iYear = " & CLng(lstYear1.SelectedValue)
            accessSource.DataBind()

            lstComputer1.DataSource = accessSource
            lstComputer1.DataTextField = "ComputerName"
            lstComputer1.DataValueField = "ID"
            lstComputer1.DataBind()

            ' The same data source is reused. lstComputer1 was already bound under the first
            ' command, so replacing the command here only affects lstComputer2.
            accessSource.SelectCommand = "select distinct [ComputerName], ID from Hardware where iMonth = " & CLng(lstMonth2.SelectedValue) & " and iYear = " & CLng(lstYear2.SelectedValue)
            accessSource.DataBind()

            lstComputer2.DataSource = accessSource
            lstComputer2.DataTextField = "ComputerName"
            lstComputer2.DataValueField = "ID"
            lstComputer2.DataBind()

        End If

    End Sub

    Protected Sub btnSubmit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSubmit.Click

        Dim params1, params2 As Object
        Dim counter, counter2 As Object

        params1 = Request.Item("lstComputer1")
        params2 = Request.Item("lstComputer2")

        ' A missing request value is Nothing, which VB compares as equal to "", so both absent and
        ' blank selections skip the whole comparison.
        If params1 <> "" And params2 <> "" Then

            MultiView1.ActiveViewIndex = 1

            Dim month1, year1, month2, year2 As Object

            month1 = Request.Item("lstMonth1")
            year1 = Request.Item("lstYear1")
            month2 = Request.Item("lstMonth2")
            year2 = Request.Item("lstYear2")

            Dim accessSource As New AccessDataSource

            accessSource.DataFile = Server.MapPath("App_Data\ComputerReporter.mdb")
            ' The aliases become the field labels in the detail view. Filtering by ID plus month
            ' and year picks a single snapshot of that computer.
            accessSource.SelectCommand = "select [ComputerName] as [Name], [Username] as [User], [Manufacturer],[Model],[BiosSerial],[OS] as [Operating System], [SP] as [Service Pack], [CpuSpeed], [Memory], [Description], [OU] as [Organizational Unit], [cfree] as [Free (Gb)], [ctotal] as [Total (Gb)], [nic1] as [IP Address], [mac1] as [MAC Address] from [Hardware] where ID = " & CLng(params1) & " and iMonth = " & CLng(month1) & " and iYear = " & CLng(year1)
            accessSource.DataBind()

            listComputer1.DataSource = accessSource
            listComputer1.DataBind()
            listComputer1.Visible = True

            accessSource.SelectCommand = "select [ComputerName] as [Name], [Username] as [User], [Manufacturer],[Model],[BiosSerial],[OS] as [Operating System], [SP] as [Service Pack], [CpuSpeed], [Memory], [Description], [OU] as [Organizational Unit], [cfree] as [Free (Gb)], [ctotal] as [Total (Gb)], [nic1] as [IP Address], [mac1] as [MAC Address] from [Hardware] where ID = " & CLng(params2) & " and iMonth = " & CLng(month2) & " and iYear = " & CLng(year2)
            accessSource.DataBind()

            listComputer2.DataSource = accessSource
            listComputer2.DataBind()
            listComputer2.Visible = True

            ' Both records must exist before comparing. Row 0, cell 1 holds the first selected
            ' column, the computer name, which becomes each side's heading.
            If listComputer1.Rows.Count > 0 And listComputer2.Rows.Count > 0 Then

                lblComputer1.Text = listComputer1.Rows(0).Cells(1).Text
                lblComputer2.Text = listComputer2.Rows(0).Cells(1).Text

                ' Both views are bound to the same column list, so row N is the same field on each
                ' side. A differing value is marked red on both.
                For counter = 0 To listComputer1.Rows.Count - 1
                    If listComputer1.Rows(counter).Cells(1).Text <> listComputer2.Rows(counter).Cells(1).Text Then
                        listComputer1.Rows(counter).Cells(1).ForeColor = Drawing.Color.Red
                        listComputer2.Rows(counter).Cells(1).ForeColor = Drawing.Color.Red
                    End If
                Next counter

                ' Apps present in computer 1's snapshot but absent from computer 2's are shown as
                ' removed.
                accessSource.SelectCommand = "select AppName as [Software Removed]  from [Applications] where CpuID = " & CLng(params1) & " and iMonth = " & CLng(month1) & " and iYear = " & CLng(year1) & " and AppName not in (select AppName as [Software Name]  from [Applications] where CpuID = " & CLng(params2) & " and iMonth = " & CLng(month2) & " and iYear = " & CLng(year2) & ")"
                accessSource.DataBind()

                gridExtraSoft.DataSource = accessSource
                gridExtraSoft.DataBind()
                gridExtraSoft.Visible = True

                ' This is the reverse difference: apps only in computer 2's snapshot are shown as
                ' added.
                accessSource.SelectCommand = "select AppName as [Software Added]  from [Applications] where CpuID = " & CLng(params2) & " and iMonth = " & CLng(month2) & " and iYear = " & CLng(year2) & " and AppName not in (select AppName as [Software Name]  from [Applications] where CpuID = " & CLng(params1) & " and iMonth = " & CLng(month1) & " and iYear = " & CLng(year1) & ")"
                accessSource.DataBind()

                gridMissingSoft.DataSource = accessSource
                gridMissingSoft.DataBind()
                gridMissingSoft.Visible = True

                accessSource.SelectCommand = "select AppName as [Software Name]  from [Applications] where CpuID = " & CLng(params1) & " and iMonth = " & CLng(month1) & " and iYear = " & CLng(year1)
                accessSource.DataBind()

                gridSoft1.DataSource = accessSource
                gridSoft1.DataBind()
                gridSoft1.Visible = True

                accessSource.SelectCommand = "select AppName as [Software Name]  from [Applications] where CpuID = " & CLng(params2) & " and iMonth = " & CLng(month2) & " and iYear = " & CLng(year2)
                accessSource.DataBind()

                gridSoft2.DataSource = accessSource
                gridSoft2.DataBind()
                gridSoft2.Visible = True

                counter2 = 0
                ' Walks gridSoft1 and the removed list in step, merge-style, advancing counter2
                ' only on a match. It relies on both results coming back in the same relative
                ' order. For example, with removed [B, D] and gridSoft1 [A, B, C, D], rows B and D
                ' turn red. The loop stops once every removed entry is matched.
                For counter = 0 To gridSoft1.Rows.Count - 1
                    If counter2 < gridExtraSoft.Rows.Count Then
                        If gridSoft1.Rows(counter).Cells(0).Text = gridExtraSoft.Rows(counter2).Cells(0).Text Then
                            gridSoft1.Rows(counter).Cells(0).ForeColor = Drawing.Color.Red
                            counter2 += 1
                        End If
                    Else
                        Exit For
                    End If
                Next counter

                counter2 = 0
                ' Same walk for computer 2, marking the added apps blue.
                For counter = 0 To gridSoft2.Rows.Count - 1
                    If counter2 < gridMissingSoft.Rows.Count Then
                        If gridSoft2.Rows(counter).Cells(0).Text = gridMissingSoft.Rows(counter2).Cells(0).Text Then
                            gridSoft2.Rows(counter).Cells(0).ForeColor = Drawing.Color.Blue
                            counter2 += 1
                        End If
                    Else
                        Exit For
                    End If
                Next counter
            End If
        End If

    End Sub

    Protected Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' The redirect starts a fresh GET, so posted selections and view state are discarded.
        Response.Redirect("CompareComputers.aspx")
    End Sub

End Class
