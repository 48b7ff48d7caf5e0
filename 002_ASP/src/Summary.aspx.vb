Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web
Imports System.Security.Principal

Partial Class Summary
    Inherits System.Web.UI.Page

    ' Global Page_Load function to control various display elements (Grids, Drives, Charts)
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Pull the application settings from the database - rebuild the datasource for the second query used
        '   at the top of the page in the application settings check box
        Dim intActiveMonth As Integer
        Dim intActiveYear As Integer
        ' Default the active month to current month if user has not selected a different month
        Dim ds As New AccessDataSource
        Dim chk As New CheckBox
        Dim intHardDriveSpaceLow As Integer
        Dim blnHDConstraint As Boolean
        Dim chkCount As Integer

        ' override standard Access datasource to point at new location
        ds.DataFile = Server.MapPath("App_Data\ComputerReporter.mdb")

        'Pull the application settings and rebind the datasource
        ds.SelectCommand = "select * from _Settings"
        ds.DataBind()
        gridAppSettings.DataSource = ds
        gridAppSettings.DataBind()

        ' set all application constraints
        ' Set Bound Checkbox for hard drive calcs
        chk = gridAppSettings.Rows(0).Cells(2).Controls(0)
        blnHDConstraint = chk.Checked
        ' Int truncates before CInt rounds, so a stored "80.7" gives a threshold of 80, not 81.
        intHardDriveSpaceLow = CInt(Int((gridAppSettings.Rows(0).Cells(3).Text)))
        ' Set bound checkbox for RAM calcs
        chk = gridAppSettings.Rows(0).Cells(4).Controls(0)
        Dim blnRAMConstraint = chk.Checked
        Dim intMemoryConstraint As Integer = gridAppSettings.Rows(0).Cells(5).Text
        chk = gridAppSettings.Rows(0).Cells(6).Controls(0)
        Dim blnSoftYesConstraint = chk.Checked

        ' variable declarations
        Dim m0 = Month(Now)
        ' DateAdd wraps across the year boundary, so in February m2 is 12 of the year before.
        Dim m1 = Month(DateAdd("m", -1, Now))
        Dim m2 = Month(DateAdd("m", -2, Now))
        Dim m3 = Month(DateAdd("m", -3, Now))
        Dim m4 = Month(DateAdd("m", -4, Now))
        Dim m5 = Month(DateAdd("m", -5, Now))
        Dim y = Year(Now)
        Dim mn0 = MonthName(m0, False)
        Dim mn1 = MonthName(m1, False)
        Dim mn2 = MonthName(m2, False)
        Dim mn3 = MonthName(m3, False)
        Dim mn4 = MonthName(m4, False)
        Dim mn5 = MonthName(m5, False)

        ' Set the active month
        intActiveMonth = Request("lstActiveMonth")
        ' The months of the list that are later than this one are of the year before.
        intActiveYear = If(intActiveMonth > m0, y - 1, y)

        ' update label to show what year currently displayed (to prevent ambiguity to user)
        lblActiveYear.Text = intActiveYear

        ' On first load Request returns Nothing, which converts to 0, so 0 here means "no month
        ' chosen" and falls back to the current month.
        If intActiveMonth = Nothing Then
            intActiveMonth = m0
        End If

        ' Only repopulate the dropdown list if the user hasn't selected a different active month
        ' dynamically create the month dropdown lists with six months of data
        If IsPostBack = False Then

            ' Each item's index matches its offset: item i holds month m_i. On postback the items
            ' come back from view state, so adding them again would duplicate them.
            lstActiveMonth.Items.Add(mn0)
            lstActiveMonth.Items.Item(0).Value = m0
            lstActiveMonth.Items.Add(mn1)
            lstActiveMonth.Items.Item(1).Value = m1
            lstActiveMonth.Items.Add(mn2)
            lstActiveMonth.Items.Item(2).Value = m2
            lstActiveMonth.Items.Add(mn3)
            lstActiveMonth.Items.Item(3).Value = m3
            lstActiveMonth.Items.Add(mn4)
            lstActiveMonth.Items.Item(4).Value = m4
            lstActiveMonth.Items.Add(mn5)
            lstActiveMonth.Items.Item(5).Value = m5

        End If

        ' override standard Access datasource to point at new location
        ds.DataFile = Server.MapPath("App_Data\ComputerReporter.mdb")

        ' Bind each datasource to a gridview in the page
        ds.SelectCommand = "select count(iMonth) as [" & mn0 & "] from Hardware where iMonth = " & m0 & " and iYear = " & y
        ds.DataBind()
        gridMonth0.DataSource = ds
        gridMonth0.DataBind()

        ds.SelectCommand = "select count(iMonth) as [" & mn1 & "] from Hardware where iMonth = " & m1 & " and iYear = " & Year(DateAdd("m", -1, Now))
        ds.DataBind()
        gridMonth1.DataSource = ds
        gridMonth1.DataBind()

        ds.SelectCommand = "select count(iMonth) as [" & mn2 & "] from Hardware where iMonth = " & m2 & " and iYear = " & Year(DateAdd("m", -2, Now))
        ds.DataBind()
        gridMonth2.DataSource = ds
        gridMonth2.DataBind()

        ds.SelectCommand = "select count(iMonth) as [" & mn3 & "] from Hardware where iMonth = " & m3 & " and iYear = " & Year(DateAdd("m", -3, Now))
        ds.DataBind()
        gridMonth3.DataSource = ds
        gridMonth3.DataBind()

        ds.SelectCommand = "select count(iMonth) as [" & mn4 & "] from Hardware where iMonth = " & m4 & " and iYear = " & Year(DateAdd("m", -4, Now))
        ds.DataBind()
        gridMonth4.DataSource = ds
        gridMonth4.DataBind()

        ds.SelectCommand = "select count(iMonth) as [" & mn5 & "] from Hardware where iMonth = " & m5 & " and iYear = " & Year(DateAdd("m", -5, Now))
        ds.DataBind()
        gridMonth5.DataSource = ds
        gridMonth5.DataBind()

        ' toggle highlight color of active month column to show what month data is being
        ' displayed in additional xtop related gauges
        If intActiveMonth = m0 Then
            gridMonth0.HeaderRow.BackColor = Drawing.Color.SeaGreen
        ElseIf intActiveMonth = m1 Then
            gridMonth1.HeaderRow.BackColor = Drawing.Color.SeaGreen
        ElseIf intActiveMonth = m2 Then
            gridMonth2.HeaderRow.BackColor = Drawing.Color.SeaGreen
        ElseIf intActiveMonth = m3 Then
            gridMonth3.HeaderRow.BackColor = Drawing.Color.SeaGreen
        ElseIf intActiveMonth = m4 Then
            gridMonth4.HeaderRow.BackColor = Drawing.Color.SeaGreen
        ElseIf intActiveMonth = m5 Then
            gridMonth5.HeaderRow.BackColor = Drawing.Color.SeaGreen
        End If


        ' Output controls based off of application settings
        If blnHDConstraint = True Then
            divHardDrive.Visible = True

            ' Set hard drive data sources
            ds.SelectCommand = "select ID,ComputerName, cfree,ctotal, Round((((ctotal-cfree)/ctotal)*100),2) as [Used] from Hardware where ((ctotal-cfree)/ctotal)*100>" & intHardDriveSpaceLow & " and iMonth = " & intActiveMonth & " and iYear = " & intActiveYear & " order by Round((((ctotal-cfree)/ctotal)*100),2) DESC"
            ds.DataBind()
            gridHD.DataSource = ds
            gridHD.DataBind()

            ' make visible
            gridHD.Visible = True

        End If

        ' Output controls based off of application settings
        If blnRAMConstraint = True Then
            divRAM.Visible = True

            ' Machines strictly below the memory setting are listed, smallest first.
            ds.SelectCommand = "select ID,ComputerName as [Computer], Memory, Username as [User], [date] from Hardware where Memory < " & intMemoryConstraint & " and iMonth = " & intActiveMonth & " and iYear = " & intActiveYear & " order by Memory ASC"
            ds.DataBind()
            gridRam.DataSource = ds
            gridRam.DataBind()

            gridRam.Visible = True

        End If

        If blnSoftYesConstraint = True Then
            divIsSoftYes.Visible = True

            ds.SelectCommand = "select distinct SoftwareName from SoftwareAlerts where yesno = yes"
            ds.DataBind()
            gridSoftYesSettings.DataSource = ds
            gridSoftYesSettings.DataBind()

            ' declare variables for software calculations
            Dim strSoftwareConstraints As String

            If gridSoftYesSettings.Rows.Count > 0 Then

                ' Create query for software settings calculations
                strSoftwareConstraints = "SELECT AppName, count(AppName) as [Computers] FROM Applications"
                strSoftwareConstraints = strSoftwareConstraints & " where AppName like ? and iMonth = " & intActiveMonth & " and iYear = " & intActiveYear
                ' The ? placeholders are matched by position, not by name, so parameters must be
                ' added in the same order as the clauses. Each name is wrapped in % to match
                ' anywhere in AppName.
                ds.SelectParameters.Add("AppName0", "%" & Server.HtmlDecode(gridSoftYesSettings.Rows(0).Cells(0).Text) & "%")

                For chkCount = 1 To gridSoftYesSettings.Rows.Count - 1 Step 1
                    ' AND binds tighter than OR, so month and year are repeated in every clause to
                    ' keep each match inside the active month.
                    strSoftwareConstraints = strSoftwareConstraints & " or AppName like ? and iMonth = " & intActiveMonth & " and iYear = " & intActiveYear
                    ds.SelectParameters.Add("AppName" & chkCount, "%" & Server.HtmlDecode(gridSoftYesSettings.Rows(chkCount).Cells(0).Text) & "%")
                Next chkCount

                ' Grouping gives one count per distinct AppName, so an application matching two
                ' watched names is still counted once.
                ds.SelectCommand = strSoftwareConstraints & " group by AppName"
                ds.DataBind()
                gridSoftYes.DataSource = ds
                gridSoftYes.DataBind()

                ' make visible
                gridSoftYes.Visible = True
            End If
        End If


    End Sub


    ' redirect for further details between summary and detailed page
    Protected Sub gridSoftYes_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles gridSoftYes.SelectedIndexChanged
        ' The software name is read from cell 1, so this depends on gridSoftYes column order. The
        ' m value is the selected month number.
        Response.Redirect("Details.aspx?t=2&s=" & Server.UrlEncode(Server.HtmlDecode(gridSoftYes.SelectedRow.Cells(1).Text)) & "&m=" & lstActiveMonth.Text & "&y=" & lblActiveYear.Text)
    End Sub


    ' redirect for further details between summary and detailed page
    Protected Sub gridHD_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles gridHD.SelectedIndexChanged
        ' SelectedDataKey needs DataKeyNames set on the grid; the queries supply ID for it.
        Response.Redirect("Details.aspx?t=1&c=" & gridHD.SelectedDataKey.Value & "&m=" & lstActiveMonth.Text & "&y=" & lblActiveYear.Text)

    End Sub


    ' redirect for further details between summary and detailed page
    Protected Sub gridRam_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles gridRam.SelectedIndexChanged
        Response.Redirect("Details.aspx?t=1&c=" & gridRam.SelectedDataKey.Value & "&m=" & lstActiveMonth.Text & "&y=" & lblActiveYear.Text)

    End Sub

End Class
