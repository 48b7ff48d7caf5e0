' Loads the single settings row from the Access database into a hidden grid and copies its cells
' into the license, disk alert, RAM alert and software alert controls after every request. Each
' checkbox handler writes its flag straight back to the row where Control is -1. Save writes the
' license key and both thresholds together. The software handlers add and delete SoftwareAlerts
' rows whose YesNo is true. keyValid decodes the license key into the seat count held in
' global_NumClients, which Page_Load resets to 5 before LoadComplete runs the check.
Imports System.Data.OleDb
Imports System.Configuration
Imports System.Web.UI.WebControls

Partial Public Class Settings
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Seat count for the status label. It is reset on every load and overwritten only when
    ''' keyValid accepts the key. It is declared Object, so comparisons and concatenation on it are
    ''' late bound.
    ''' </summary>
    Private global_NumClients As Object

    Protected Sub Page_Load(sender As Object, e As System.EventArgs) Handles Me.Load

        txtLicenseKey.Focus()
        ' VB names are case-insensitive, so this sets the field. The value 5 stands whenever the
        ' key fails.
        Global_NumClients = 5

    End Sub

    ''' <summary>
    ''' LoadComplete runs after postback event handlers. Reading the table here shows any value
    ''' those handlers just wrote.
    ''' </summary>
    Protected Sub Page_LoadComplete(ByVal sender As Object, ByVal e As EventArgs) Handles Me.LoadComplete

        Dim c As New AccessDataSource
        c.DataFile = MapPath("App_Data\ComputerReporter.mdb")

        c.SelectCommand = "select * from _Settings"
        c.DataBind()

        gridAppSettings.DataSource = c
        gridAppSettings.DataBind()
        ' The grid only serves as a reader for the settings row and is never shown.
        gridAppSettings.Visible = False

        txtLicenseKey.Style("Font-Size") = "x-small"
        ' The _Settings table needs at least one row. Cell indexes follow the column order of
        ' select *. A cell with no value holds &nbsp;.
        txtLicenseKey.Text = Replace(gridAppSettings.Rows(0).Cells(1).Text, "&nbsp;", "")

        Dim VActive As Integer = 0
        MultiView1.ActiveViewIndex = VActive

        Dim thischeck As CheckBox

        ' keyValid sets global_NumClients, so it must run before the seat count is read. For
        ' example, a key mapped to 999999 is above 1000 and shows "Unlimited".
        If Me.keyValid(Me.txtLicenseKey.Text) Then
            If Global_NumClients > 1000 Then
                lblLicenseStatus.Text = "Unlimited"
            Else
                lblLicenseStatus.Text = Global_NumClients & " Seats"
            End If
        Else
            lblLicenseStatus.Text = "5 Seats"
        End If

        thischeck = New CheckBox
        ' Expects the boolean column to render a CheckBox as the first control in its cell. The
        ' CheckBox created on the line above is replaced at once.
        thischeck = gridAppSettings.Rows(0).Cells(2).Controls(0)
        chkHDAlerts.Checked = thischeck.Checked

        txtHDLevel.Text = gridAppSettings.Rows(0).Cells(3).Text

        thischeck = gridAppSettings.Rows(0).Cells(4).Controls(0)
        chkRamAlerts.Checked = thischeck.Checked

        txtRamThreshold.Text = gridAppSettings.Rows(0).Cells(5).Text

        thischeck = gridAppSettings.Rows(0).Cells(6).Controls(0)
        chkSoftYes.Checked = thischeck.Checked

        If chkSoftYes.Checked Then
            divSoftYes.Visible = True
            ' Reuses the same data source with a new query. Distinct shows a name once even if it
            ' was added more than once.
            c.SelectCommand = "select distinct SoftwareName from SoftwareAlerts where yesno = yes"
            c.DataBind()
            gridSoftYes.DataSource = c
            gridSoftYes.DataBind()
        Else
            divSoftYes.Visible = False
        End If

        If chkRamAlerts.Checked Then
            divRamWarning.Visible = True
        Else
            divRamWarning.Visible = False
        End If

        If chkHDAlerts.Checked Then
            divHDAlerts.Visible = True
        Else
            divHDAlerts.Visible = False
        End If

        c = Nothing

    End Sub


    Protected Sub chkRamAlerts_CheckedChanged(sender As Object, e As EventArgs) Handles chkRamAlerts.CheckedChanged

        txtRamThreshold.Focus()

        Dim b As New AccessDataSource
        b.DataFile = MapPath("App_Data\ComputerReporter.mdb")

        ' Concatenating a Boolean produces True or False, which the Access SQL reads as a boolean
        ' literal.
        b.UpdateCommand = "Update [_Settings] set RAMAlert = " & chkRamAlerts.Checked & " where [Control] = -1"
        b.Update()

        b = Nothing

        lblStatus.Text = ""

    End Sub

    Protected Sub gridSoftYes_RowDeleting(sender As Object, e As GridViewDeleteEventArgs) Handles gridSoftYes.RowDeleting

        Dim b As New AccessDataSource
        b.DataFile = MapPath("App_Data\ComputerReporter.mdb")

        b.DeleteCommand = "delete from SoftwareAlerts where SoftwareName = ? and [YesNo] = true"
        ' HtmlDecode undoes the encoding the grid applied to the cell text, so names containing &
        ' or < still match. Every YesNo row with that name is removed, duplicates included.
        b.DeleteParameters.Add("SoftwareName", Server.HtmlDecode(gridSoftYes.Rows(e.RowIndex).Cells(1).Text))
        b.Delete()
        b = Nothing

        txtSoftYes.Text = ""
        txtSoftYes.Focus()

        lblStatus.Text = ""

    End Sub

    Protected Sub btnAddSoftYes_Click(sender As Object, e As EventArgs) Handles btnAddSoftYes.Click

        ' Empty input skips the insert and only clears the status label.
        If txtSoftYes.Text = "" Then GoTo x
        Dim b As New AccessDataSource
        b.DataFile = MapPath("App_Data\ComputerReporter.mdb")

        b.InsertCommand = "insert into SoftwareAlerts(SoftwareName,[YesNo]) values (?,true)"
        b.InsertParameters.Add("SoftwareName", txtSoftYes.Text)
        b.Insert()
        b = Nothing

        txtSoftYes.Text = ""
        txtSoftYes.Focus()
x:
        lblStatus.Text = ""

    End Sub

    Protected Sub chkSoftYes_CheckedChanged(sender As Object, e As EventArgs) Handles chkSoftYes.CheckedChanged

        txtSoftYes.Focus()

        Dim b As New AccessDataSource
        b.DataFile = MapPath("App_Data\ComputerReporter.mdb")

        b.UpdateCommand = "Update [_Settings] set SoftYes = " & chkSoftYes.Checked & " where [Control] = -1"
        b.Update()
        b = Nothing

        lblStatus.Text = ""

    End Sub

    Protected Sub chkHDAlerts_CheckedChanged(sender As Object, e As EventArgs) Handles chkHDAlerts.CheckedChanged

        txtHDLevel.Focus()

        Dim b As New AccessDataSource
        b.DataFile = MapPath("App_Data\ComputerReporter.mdb")

        ' Saves the disk level along with the flag, because the text box may hold an edit that has
        ' not been saved.
        b.UpdateCommand = "Update [_Settings] set HDAlert = " & chkHDAlerts.Checked & ", HDValue = ? where [Control] = -1"
        b.UpdateParameters.Add("HDValue", txtHDLevel.Text)
        b.Update()
        b = Nothing

        lblStatus.Text = ""

    End Sub

    Protected Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click

        Dim b As New AccessDataSource
        b.DataFile = MapPath("App_Data\ComputerReporter.mdb")

        ' OleDb placeholders are positional, so the parameters must be added in the same order as
        ' the ? marks.
        b.UpdateCommand = "Update [_Settings] set LicenseKey = ?" & _
                                                ", RAMValue = ?" & _
                                                ", HDValue = ? where [Control] = -1"
        b.UpdateParameters.Add("LicenseKey", Me.txtLicenseKey.Text)
        b.UpdateParameters.Add("RAMValue", Me.txtRamThreshold.Text)
        b.UpdateParameters.Add("HDValue", Me.txtHDLevel.Text)

        b.Update()
        b = Nothing

        lblStatus.Text = "Setting saved sucessfully!"


    End Sub


    ''' <summary>
    ''' Accepts only a 29-character key. After dashes are removed, characters 3 and 22 give the
    ''' lengths of two hex fields, the first starting at position 6. The product of their values
    ''' must equal tfors times bfors. Characters 18, 23 and 24 form a hex number from 999 to 9999,
    ''' and that number plus one, mod 25, picks the seat tier.
    ''' </summary>
    Function keyValid(ByRef ilic)
        keyValid = False
        Dim numver1
        Dim numver2
        If Len(ilic) = 29 Then
            Dim cleanLic = Replace(ilic, "-", "")
            Dim ipar = Mid(cleanLic, 3, 1)

            If Not IsNumeric(ipar) Then
                keyValid = False
                Exit Function
            Else
                Dim ipar2 = Mid(cleanLic, 22, 1)
                If Not IsNumeric(ipar2) Then
                    keyValid = False
                    Exit Function
                Else : End If
                numver1 = Mid(cleanLic, 6, ipar)
                ' ipar is a digit string, and adding 6 converts it to a number. With ipar "4", the
                ' first field is characters 6 to 9 and the second field starts at 10.
                numver2 = Mid(cleanLic, Int(ipar + 6), ipar2)
                Dim calcit, p2p3, worknum, extra
                calcit = Me.showDecimal(numver1) * Me.showDecimal(numver2)
                p2p3 = Mid(cleanLic, 18, 1) & Mid(cleanLic, 23, 2)
                worknum = Me.showDecimal(p2p3)
                worknum = Int(worknum)
                If worknum >= 999 And worknum <= 9999 Then
                    Dim tfors, bfors, greatfors
                    tfors = 3201978
                    bfors = 961979
                    greatfors = tfors * bfors
                    Dim NumOfComp
                    NumOfComp = worknum + 1
                    ' Example: worknum 1004 gives NumOfComp 1005, and 1005 mod 25 is 5, which
                    ' selects 999999.
                    extra = NumOfComp Mod 25
                    If calcit = greatfors Then
                        Select Case extra
                            Case 5
                                Global_NumClients = 999999

                            Case 6
                                Global_NumClients = 25

                            Case 7
                                Global_NumClients = 50

                            Case 8
                                Global_NumClients = 100

                            Case 9
                                Global_NumClients = 250

                            Case Else
                                Global_NumClients = 5

                        End Select
                        keyValid = True
                    Else : End If
                Else : End If
            End If
        Else : End If

    End Function

    ''' <summary>
    ''' Reads the string as uppercase hex from the rightmost character, weighting each by 16 to the
    ''' power of its distance from the end. "1F" gives 15 + 16 = 31. An empty string gives 0. A
    ''' character outside the table gives InStr 0, so it adds -1 times its weight.
    ''' </summary>
    Function showDecimal(ByVal ihex)

        Dim num, amount, i

        num = 0

        For i = Len(ihex) To 1 Step -1
            amount = InStr("0123456789ABCDEF", Mid(ihex, i, 1)) - 1
            num = num + (amount) * (16 ^ (Len(ihex) - i))
        Next
        showDecimal = num

    End Function

    Protected Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click

        ' Redirecting makes a fresh request, which discards unsaved edits and reloads the stored
        ' values.
        Response.Redirect("Settings.aspx")

    End Sub

End Class
