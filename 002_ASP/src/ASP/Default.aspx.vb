' Builds the control tree for the summary page: an HTML head with a title, and a server form
' holding a month selector, a year label, six month grids, and three hidden warning panels, each
' followed by its own detail grid. Control goes FrameworkInitialize → __BuildControlTree →
' __BuildControlHead and __BuildControlfrmSummary, which call one builder per control in render
' order. Shared fields cache the string resource and file dependencies, filled by the first
' constructor call, which FrameworkInitialize reads afterwards. Each builder also stores its
' control in a page field so that other page code can show, hide or bind it.
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP
''' <summary>
''' Derives from Summary, so every field assigned below (lstActiveMonth, gridHD and the rest)
''' resolves against that base type, and this class only decides how those controls are created,
''' styled and ordered.
''' </summary>
Public Class default_aspx
    Inherits Global.Summary
    Implements System.Web.IHttpHandler

    ''' <summary>
    ''' Set once the first instance has filled the two shared caches below; later instances skip
    ''' that work. Because the fields are Shared, the caches are kept for the life of the
    ''' application domain, not for one request.
    ''' </summary>
    Private Shared __initialized As Boolean
    ''' <summary>
    ''' Handle to the string resource that holds the larger static markup blocks;
    ''' CreateResourceBasedLiteralControl reads from it by offset and length after
    ''' SetStringResourcePointer has pointed at it.
    ''' </summary>
    Private Shared __stringResource As Object
    ''' <summary>
    ''' Wrapped form of the two source paths, kept so each request can register them again through
    ''' AddWrappedFileDependencies.
    ''' </summary>
    Private Shared __fileDependencies As Object

    ''' <summary>
    ''' Runs once per request, because each request gets its own page instance; only the first
    ''' instance pays for reading the resource and wrapping the dependencies.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        ' The virtual path is set before anything else so that later framework calls that depend
        ' on the page's location resolve relative to Default.aspx.
        Me.AppRelativeVirtualPath = "~/Default.aspx"
        If Not __initialized Then
            __stringResource = Me.ReadStringResource()
            ' In Visual Basic the bound is the upper index, so dependencies(1) holds two slots, 0
            ' and 1, one for each path below.
            Dim dependencies(1) As String
            dependencies(0) = "~/Default.aspx"
            dependencies(1) = "~/Default.aspx.vb"
            __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
            __initialized = True
        End If
    End Sub

    ''' <summary>
    ''' False means handlers are not attached by method name such as Page_Load; any page event
    ''' handler has to be wired explicitly (for example with Handles), or it never runs.
    ''' </summary>
    Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Wraps the fixed page title text in an HtmlTitle so it is emitted inside the head element.
    ''' </summary>
    Private Function __BuildControlTitle() As HtmlTitle
        Dim title As New HtmlTitle()
        Dim parser As IParserAccessor = title
        parser.AddParsedSubObject(New LiteralControl("Computer Reporter - Summary Page"))
        Return title
    End Function

    ''' <summary>
    ''' The title is added first, then a block of static markup read from the string resource at
    ''' offset 23375 with length 342; swapping these calls changes the order they appear in the
    ''' head.
    ''' </summary>
    Private Function __BuildControlHead() As HtmlHead
        Dim head As New HtmlHead("head")
        Dim parser As IParserAccessor = head
        parser.AddParsedSubObject(Me.__BuildControlTitle())
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(23375, 342, True))
        Return head
    End Function

    ''' <summary>
    ''' Month selector; the font is fixed at 14 point Times New Roman regardless of any skin.
    ''' </summary>
    Private Function __BuildControllstActiveMonth() As DropDownList
        Dim list As New DropDownList()
        lstActiveMonth = list
        ' The theme skin is applied before the local settings below, so the ID, font and
        ' AutoPostBack set here override whatever the skin sets for the same properties.
        list.ApplyStyleSheetSkin(Me)
        list.ID = "lstActiveMonth"
        list.Font.Size = New FontUnit(New Unit(14.0R, UnitType.Point))
        ' Any change of selection posts the form back straight away instead of waiting for a
        ' button, so the server handles each month change as its own round trip.
        list.AutoPostBack = True
        list.Font.Names = New String() {"Times New Roman"}
        Return list
    End Function

    ''' <summary>
    ''' Year label at 16 point; like the list, it gets the skin first and local values after.
    ''' </summary>
    Private Function __BuildControllblActiveYear() As Label
        Dim yearLabel As New Label()
        lblActiveYear = yearLabel
        yearLabel.ApplyStyleSheetSkin(Me)
        yearLabel.ID = "lblActiveYear"
        yearLabel.Font.Size = New FontUnit(New Unit(16.0R, UnitType.Point))
        ' The label shows the literal word "Label" unless page code assigns Text before rendering.
        yearLabel.Text = "Label"
        Return yearLabel
    End Function

    ''' <summary>
    ''' All six month grids and the three detail grids use the same header look: system highlight
    ''' background, bold small white text. Each grid has its own copy of these style methods, so
    ''' changing one grid's look means editing its own method only.
    ''' </summary>
    Private Sub __BuildMonth0HeaderStyle(ByVal style As TableItemStyle)
        style.BackColor = System.Drawing.SystemColors.Highlight
        style.Font.Bold = True
        style.Font.Size = FontUnit.Small
        style.ForeColor = System.Drawing.Color.White
    End Sub

    Private Sub __BuildMonth0AlternatingRowStyle(ByVal style As TableItemStyle)
        style.BackColor = System.Drawing.Color.LightSteelBlue
    End Sub

    ''' <summary>
    ''' Cells are centered and kept on one line; long values widen the column instead of wrapping.
    ''' </summary>
    Private Sub __BuildMonth0RowStyle(ByVal style As TableItemStyle)
        style.HorizontalAlign = HorizontalAlign.Center
        style.Wrap = False
    End Sub

    ''' <summary>
    ''' First of six month grids built the same way, differing only in ID and the field they fill.
    ''' None set AutoGenerateColumns, so the columns come from whatever data source is bound to
    ''' them.
    ''' </summary>
    Private Function __BuildControlgridMonth0() As GridView
        Dim grid As New GridView()
        gridMonth0 = grid
        grid.ApplyStyleSheetSkin(Me)
        grid.ID = "gridMonth0"
        grid.Font.Size = FontUnit.Smaller
        grid.BorderStyle = BorderStyle.Outset
        ' 75 pixels is the requested width; the table can still render wider if the bound cells
        ' need more room, since wrapping is turned off in the row style.
        grid.Width = New Unit(75.0R, UnitType.Pixel)
        Me.__BuildMonth0HeaderStyle(grid.HeaderStyle)
        Me.__BuildMonth0AlternatingRowStyle(grid.AlternatingRowStyle)
        Me.__BuildMonth0RowStyle(grid.RowStyle)
        Return grid
    End Function

    Private Sub __BuildMonth1HeaderStyle(ByVal style As TableItemStyle)
        style.BackColor = System.Drawing.SystemColors.Highlight
        style.Font.Bold = True
        style.Font.Size = FontUnit.Small
        style.ForeColor = System.Drawing.Color.White
    End Sub

    Private Sub __BuildMonth1AlternatingRowStyle(ByVal style As TableItemStyle)
        style.BackColor = System.Drawing.Color.LightSteelBlue
    End Sub

    Private Sub __BuildMonth1RowStyle(ByVal style As TableItemStyle)
        style.HorizontalAlign = HorizontalAlign.Center
        style.Wrap = False
    End Sub

    ''' <summary>
    ''' Same build as gridMonth0, stored in gridMonth1; it is placed in the second cell of the month
    ''' table.
    ''' </summary>
    Private Function __BuildControlgridMonth1() As GridView
        Dim grid As New GridView()
        gridMonth1 = grid
        grid.ApplyStyleSheetSkin(Me)
        grid.ID = "gridMonth1"
        grid.Font.Size = FontUnit.Smaller
        grid.BorderStyle = BorderStyle.Outset
        grid.Width = New Unit(75.0R, UnitType.Pixel)
        Me.__BuildMonth1HeaderStyle(grid.HeaderStyle)
        Me.__BuildMonth1AlternatingRowStyle(grid.AlternatingRowStyle)
        Me.__BuildMonth1RowStyle(grid.RowStyle)
        Return grid
    End Function

    Private Sub __BuildMonth2HeaderStyle(ByVal style As TableItemStyle)
        style.BackColor = System.Drawing.SystemColors.Highlight
        style.Font.Bold = True
        style.Font.Size = FontUnit.Small
        style.ForeColor = System.Drawing.Color.White
    End Sub

    Private Sub __BuildMonth2AlternatingRowStyle(ByVal style As TableItemStyle)
        style.BackColor = System.Drawing.Color.LightSteelBlue
    End Sub

    Private Sub __BuildMonth2RowStyle(ByVal style As TableItemStyle)
        style.HorizontalAlign = HorizontalAlign.Center
        style.Wrap = False
    End Sub

    ''' <summary>
    ''' Same build as gridMonth0, stored in gridMonth2 and placed in the third cell.
    ''' </summary>
    Private Function __BuildControlgridMonth2() As GridView
        Dim grid As New GridView()
        gridMonth2 = grid
        grid.ApplyStyleSheetSkin(Me)
        grid.ID = "gridMonth2"
        grid.Font.Size = FontUnit.Smaller
        grid.BorderStyle = BorderStyle.Outset
        grid.Width = New Unit(75.0R, UnitType.Pixel)
        Me.__BuildMonth2HeaderStyle(grid.HeaderStyle)
        Me.__BuildMonth2AlternatingRowStyle(grid.AlternatingRowStyle)
        Me.__BuildMonth2RowStyle(grid.RowStyle)
        Return grid
    End Function

    Private Sub __BuildMonth3HeaderStyle(ByVal style As TableItemStyle)
        style.BackColor = System.Drawing.SystemColors.Highlight
        style.Font.Bold = True
        style.Font.Size = FontUnit.Small
        style.ForeColor = System.Drawing.Color.White
    End Sub

    Private Sub __BuildMonth3AlternatingRowStyle(ByVal style As TableItemStyle)
        style.BackColor = System.Drawing.Color.LightSteelBlue
    End Sub

    Private Sub __BuildMonth3RowStyle(ByVal style As TableItemStyle)
        style.HorizontalAlign = HorizontalAlign.Center
        style.Wrap = False
    End Sub

    ''' <summary>
    ''' Same build as gridMonth0, stored in gridMonth3 and placed in the fourth cell.
    ''' </summary>
    Private Function __BuildControlgridMonth3() As GridView
        Dim grid As New GridView()
        gridMonth3 = grid
        grid.ApplyStyleSheetSkin(Me)
        grid.ID = "gridMonth3"
        grid.Font.Size = FontUnit.Smaller
        grid.BorderStyle = BorderStyle.Outset
        grid.Width = New Unit(75.0R, UnitType.Pixel)
        Me.__BuildMonth3HeaderStyle(grid.HeaderStyle)
        Me.__BuildMonth3AlternatingRowStyle(grid.AlternatingRowStyle)
        Me.__BuildMonth3RowStyle(grid.RowStyle)
        Return grid
    End Function

    Private Sub __BuildMonth4HeaderStyle(ByVal style As TableItemStyle)
        style.BackColor = System.Drawing.SystemColors.Highlight
        style.Font.Bold = True
        style.Font.Size = FontUnit.Small
        style.ForeColor = System.Drawing.Color.White
    End Sub

    Private Sub __BuildMonth4AlternatingRowStyle(ByVal style As TableItemStyle)
        style.BackColor = System.Drawing.Color.LightSteelBlue
    End Sub

    Private Sub __BuildMonth4RowStyle(ByVal style As TableItemStyle)
        style.HorizontalAlign = HorizontalAlign.Center
        style.Wrap = False
    End Sub

    ''' <summary>
    ''' Same build as gridMonth0, stored in gridMonth4 and placed in the fifth cell.
    ''' </summary>
    Private Function __BuildControlgridMonth4() As GridView
        Dim grid As New GridView()
        gridMonth4 = grid
        grid.ApplyStyleSheetSkin(Me)
        grid.ID = "gridMonth4"
        grid.Font.Size = FontUnit.Smaller
        grid.BorderStyle = BorderStyle.Outset
        grid.Width = New Unit(75.0R, UnitType.Pixel)
        Me.__BuildMonth4HeaderStyle(grid.HeaderStyle)
        Me.__BuildMonth4AlternatingRowStyle(grid.AlternatingRowStyle)
        Me.__BuildMonth4RowStyle(grid.RowStyle)
        Return grid
    End Function

    Private Sub __BuildMonth5HeaderStyle(ByVal style As TableItemStyle)
        style.BackColor = System.Drawing.SystemColors.Highlight
        style.Font.Bold = True
        style.Font.Size = FontUnit.Small
        style.ForeColor = System.Drawing.Color.White
    End Sub

    Private Sub __BuildMonth5AlternatingRowStyle(ByVal style As TableItemStyle)
        style.BackColor = System.Drawing.Color.LightSteelBlue
    End Sub

    Private Sub __BuildMonth5RowStyle(ByVal style As TableItemStyle)
        style.HorizontalAlign = HorizontalAlign.Center
        style.Wrap = False
    End Sub

    ''' <summary>
    ''' Same build as gridMonth0, stored in gridMonth5; it fills the last of the six cells in that
    ''' row.
    ''' </summary>
    Private Function __BuildControlgridMonth5() As GridView
        Dim grid As New GridView()
        gridMonth5 = grid
        grid.ApplyStyleSheetSkin(Me)
        grid.ID = "gridMonth5"
        grid.Font.Size = FontUnit.Smaller
        grid.BorderStyle = BorderStyle.Outset
        grid.Width = New Unit(75.0R, UnitType.Pixel)
        Me.__BuildMonth5HeaderStyle(grid.HeaderStyle)
        Me.__BuildMonth5AlternatingRowStyle(grid.AlternatingRowStyle)
        Me.__BuildMonth5RowStyle(grid.RowStyle)
        Return grid
    End Function

    ''' <summary>
    ''' Low disk space banner with an image and caption as fixed markup; it is not skinned, and only
    ''' its Visible flag is meant to be switched by page code.
    ''' </summary>
    Private Function __BuildControldivHardDrive() As HtmlGenericControl
        Dim div As New HtmlGenericControl("div")
        divHardDrive = div
        div.ID = "divHardDrive"
        ' A server control with Visible False renders no HTML at all, so the banner stays out of
        ' the page until code sets divHardDrive.Visible to True.
        div.Visible = False
        Dim parser As IParserAccessor = div
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            <img src=""Images/harddrive.jpg"" style=""height: 40px; width: 48px;"" />" & vbCrLf & "            <span style=""font-size: 14pt"">Low disk space</span>" & vbCrLf & "            "))
        Return div
    End Function

    Private Sub __BuildHDHeaderStyle(ByVal style As TableItemStyle)
        style.BackColor = System.Drawing.SystemColors.Highlight
        style.Font.Bold = True
        style.Font.Size = FontUnit.Small
        style.ForeColor = System.Drawing.Color.White
    End Sub

    Private Sub __BuildHDAlternatingRowStyle(ByVal style As TableItemStyle)
        style.BackColor = System.Drawing.Color.LightSteelBlue
    End Sub

    Private Sub __BuildHDRowStyle(ByVal style As TableItemStyle)
        style.HorizontalAlign = HorizontalAlign.Center
        style.Wrap = False
    End Sub

    ''' <summary>
    ''' Adds a "View" link in each row; clicking it posts back and selects that row, which raises
    ''' the grid's selection events for page code to handle.
    ''' </summary>
    Private Function __BuildHDSelectField() As CommandField
        Dim field As New CommandField()
        field.HeaderText = "View Details"
        field.SelectText = "View"
        field.ShowSelectButton = True
        Return field
    End Function

    ''' <summary>
    ''' Bound to the ComputerName column; the disk data source must expose that exact name or
    ''' binding fails.
    ''' </summary>
    Private Function __BuildHDComputerField() As BoundField
        Dim field As New BoundField()
        field.DataField = "ComputerName"
        field.HeaderText = "Computer"
        Return field
    End Function

    ''' <summary>
    ''' Free and total space come from the cfree and ctotal columns, which the headers present in
    ''' gigabytes; the values are shown as stored, with no conversion here.
    ''' </summary>
    Private Function __BuildHDFreeField() As BoundField
        Dim field As New BoundField()
        field.DataField = "cfree"
        field.HeaderText = "Free(Gb)"
        Return field
    End Function

    Private Function __BuildHDTotalField() As BoundField
        Dim field As New BoundField()
        field.DataField = "ctotal"
        field.HeaderText = "Total(Gb)"
        Return field
    End Function

    Private Function __BuildHDUsedField() As BoundField
        Dim field As New BoundField()
        field.DataField = "Used"
        field.HeaderText = "Used(%)"
        Return field
    End Function

    ''' <summary>
    ''' Columns render in the order added: View, Computer, Free, Total, Used. Reordering these calls
    ''' reorders the table.
    ''' </summary>
    Private Sub __BuildHDColumns(ByVal columns As DataControlFieldCollection)
        columns.Add(Me.__BuildHDSelectField())
        columns.Add(Me.__BuildHDComputerField())
        columns.Add(Me.__BuildHDFreeField())
        columns.Add(Me.__BuildHDTotalField())
        columns.Add(Me.__BuildHDUsedField())
    End Sub

    ''' <summary>
    ''' Disk detail grid, hidden until page code sets gridHD.Visible, usually together with
    ''' divHardDrive above it.
    ''' </summary>
    Private Function __BuildControlgridHD() As GridView
        Dim grid As New GridView()
        gridHD = grid
        grid.ApplyStyleSheetSkin(Me)
        grid.ID = "gridHD"
        grid.Font.Size = FontUnit.Smaller
        grid.Visible = False
        grid.BorderStyle = BorderStyle.Outset
        grid.CellPadding = 1
        ' Each bound row must have an ID field; the grid keeps that value per row in DataKeys, so
        ' the selected row's ID can be read after a View click without a hidden column.
        grid.DataKeyNames = New String() {"ID"}
        ' With auto generation off, only the five columns added below appear, even if the data
        ' source returns more fields.
        grid.AutoGenerateColumns = False
        Me.__BuildHDHeaderStyle(grid.HeaderStyle)
        Me.__BuildHDAlternatingRowStyle(grid.AlternatingRowStyle)
        Me.__BuildHDRowStyle(grid.RowStyle)
        Me.__BuildHDColumns(grid.Columns)
        Return grid
    End Function

    ''' <summary>
    ''' Low memory banner; same pattern as divHardDrive, hidden until code makes divRAM visible.
    ''' </summary>
    Private Function __BuildControldivRAM() As HtmlGenericControl
        Dim div As New HtmlGenericControl("div")
        divRAM = div
        div.ID = "divRAM"
        div.Visible = False
        Dim parser As IParserAccessor = div
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            <img id=""IMG1"" src=""Images/ram.gif"" style=""width: 40px; height: 40px; font-size: 12pt;"" />" & vbCrLf & "            <span style=""font-size: 14pt"">Low Memory</span>" & vbCrLf & "            "))
        Return div
    End Function

    Private Sub __BuildRamHeaderStyle(ByVal style As TableItemStyle)
        style.BackColor = System.Drawing.SystemColors.Highlight
        style.Font.Bold = True
        style.Font.Size = FontUnit.Small
        style.ForeColor = System.Drawing.Color.White
    End Sub

    Private Sub __BuildRamAlternatingRowStyle(ByVal style As TableItemStyle)
        style.BackColor = System.Drawing.Color.LightSteelBlue
    End Sub

    Private Sub __BuildRamRowStyle(ByVal style As TableItemStyle)
        style.HorizontalAlign = HorizontalAlign.Center
        style.Wrap = False
    End Sub

    Private Function __BuildRamSelectField() As CommandField
        Dim field As New CommandField()
        field.HeaderText = "View Details"
        field.SelectText = "View"
        field.ShowSelectButton = True
        Return field
    End Function

    ''' <summary>
    ''' This grid binds Computer, not ComputerName as the disk grid does, so the two data sources
    ''' need different column names for the same information.
    ''' </summary>
    Private Function __BuildRamComputerField() As BoundField
        Dim field As New BoundField()
        field.DataField = "Computer"
        field.HeaderText = "Computer"
        Return field
    End Function

    ''' <summary>
    ''' Memory is shown as stored; the header states megabytes, but nothing here converts units.
    ''' </summary>
    Private Function __BuildRamMemoryField() As BoundField
        Dim field As New BoundField()
        field.DataField = "Memory"
        field.HeaderText = "Memory (Mb)"
        Return field
    End Function

    Private Function __BuildRamUserField() As BoundField
        Dim field As New BoundField()
        field.DataField = "User"
        field.HeaderText = "Last Logged On"
        Return field
    End Function

    Private Function __BuildRamDateField() As BoundField
        Dim field As New BoundField()
        field.DataField = "Date"
        field.HeaderText = "Check-in Time"
        Return field
    End Function

    ''' <summary>
    ''' Columns render as View, Computer, Memory, Last Logged On, Check-in Time.
    ''' </summary>
    Private Sub __BuildRamColumns(ByVal columns As DataControlFieldCollection)
        columns.Add(Me.__BuildRamSelectField())
        columns.Add(Me.__BuildRamComputerField())
        columns.Add(Me.__BuildRamMemoryField())
        columns.Add(Me.__BuildRamUserField())
        columns.Add(Me.__BuildRamDateField())
    End Sub

    ''' <summary>
    ''' Memory detail grid, hidden by default, keyed on ID like gridHD and shown with explicit
    ''' columns only.
    ''' </summary>
    Private Function __BuildControlgridRam() As GridView
        Dim grid As New GridView()
        gridRam = grid
        grid.ApplyStyleSheetSkin(Me)
        grid.ID = "gridRam"
        grid.Font.Size = FontUnit.Smaller
        grid.Visible = False
        ' Ridge instead of the Outset border used by the other grids, the only border style
        ' difference among them.
        grid.BorderStyle = BorderStyle.Ridge
        grid.CellPadding = 1
        grid.AutoGenerateColumns = False
        grid.DataKeyNames = New String() {"ID"}
        Me.__BuildRamHeaderStyle(grid.HeaderStyle)
        Me.__BuildRamAlternatingRowStyle(grid.AlternatingRowStyle)
        Me.__BuildRamRowStyle(grid.RowStyle)
        Me.__BuildRamColumns(grid.Columns)
        Return grid
    End Function

    ''' <summary>
    ''' Flagged software banner; same pattern as the other two banners, controlled through
    ''' divIsSoftYes.Visible.
    ''' </summary>
    Private Function __BuildControldivIsSoftYes() As HtmlGenericControl
        Dim div As New HtmlGenericControl("div")
        divIsSoftYes = div
        div.ID = "divIsSoftYes"
        div.Visible = False
        Dim parser As IParserAccessor = div
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            <img id=""Img2"" src=""Images/Software.gif"" style=""width: 40px; height: 40px"" />" & vbCrLf & "            <span style=""font-size: 14pt"">Flagged software</span>" & vbCrLf & "            "))
        Return div
    End Function

    Private Sub __BuildSoftYesHeaderStyle(ByVal style As TableItemStyle)
        style.BackColor = System.Drawing.SystemColors.Highlight
        style.Font.Bold = True
        style.Font.Size = FontUnit.Small
        style.ForeColor = System.Drawing.Color.White
    End Sub

    Private Sub __BuildSoftYesAlternatingRowStyle(ByVal style As TableItemStyle)
        style.BackColor = System.Drawing.Color.LightSteelBlue
    End Sub

    Private Function __BuildSoftYesSelectField() As CommandField
        Dim field As New CommandField()
        field.HeaderText = "View Details"
        field.ShowSelectButton = True
        field.SelectText = "View"
        Return field
    End Function

    Private Function __BuildSoftYesNameField() As BoundField
        Dim field As New BoundField()
        field.HeaderText = " Software Name "
        field.DataField = "AppName"
        Return field
    End Function

    Private Function __BuildSoftYesCountField() As BoundField
        Dim field As New BoundField()
        field.HeaderText = " Computer Count "
        field.DataField = "Computers"
        Return field
    End Function

    ''' <summary>
    ''' Three columns: View, software name (AppName) and the number of computers (Computers).
    ''' </summary>
    Private Sub __BuildSoftYesColumns(ByVal columns As DataControlFieldCollection)
        columns.Add(Me.__BuildSoftYesSelectField())
        columns.Add(Me.__BuildSoftYesNameField())
        columns.Add(Me.__BuildSoftYesCountField())
    End Sub

    ''' <summary>
    ''' Unlike the other grids, normal rows here only center; wrapping stays on, so long software
    ''' names can break onto several lines.
    ''' </summary>
    Private Sub __BuildSoftYesRowStyle(ByVal style As TableItemStyle)
        style.HorizontalAlign = HorizontalAlign.Center
    End Sub

    ''' <summary>
    ''' Only the selected row is kept on one line.
    ''' </summary>
    Private Sub __BuildSoftYesSelectedRowStyle(ByVal style As TableItemStyle)
        style.Wrap = False
    End Sub

    ''' <summary>
    ''' Flagged software grid. It sets no DataKeyNames, so after a View click the selected row has
    ''' no stored key and page code must identify it from the row itself, such as its index or cell
    ''' text.
    ''' </summary>
    Private Function __BuildControlgridSoftYes() As GridView
        Dim grid As New GridView()
        gridSoftYes = grid
        grid.ApplyStyleSheetSkin(Me)
        grid.ID = "gridSoftYes"
        grid.Font.Size = FontUnit.Smaller
        grid.Visible = False
        grid.BorderStyle = BorderStyle.Outset
        grid.CellPadding = 1
        ' Only horizontal rule lines are drawn between rows, while the other grids keep the
        ' default lines.
        grid.GridLines = GridLines.Horizontal
        grid.AutoGenerateColumns = False
        Me.__BuildSoftYesHeaderStyle(grid.HeaderStyle)
        Me.__BuildSoftYesAlternatingRowStyle(grid.AlternatingRowStyle)
        Me.__BuildSoftYesColumns(grid.Columns)
        Me.__BuildSoftYesRowStyle(grid.RowStyle)
        Me.__BuildSoftYesSelectedRowStyle(grid.SelectedRowStyle)
        Return grid
    End Function

    ''' <summary>
    ''' Hidden grid with no columns or styles set, so it shows whatever fields its data source has
    ''' if page code binds it and makes it visible.
    ''' </summary>
    Private Function __BuildControlgridAppSettings() As GridView
        Dim grid As New GridView()
        gridAppSettings = grid
        grid.ApplyStyleSheetSkin(Me)
        grid.ID = "gridAppSettings"
        grid.Visible = False
        Return grid
    End Function

    ''' <summary>
    ''' Same bare hidden grid as gridAppSettings, stored in gridSoftYesSettings.
    ''' </summary>
    Private Function __BuildControlgridSoftYesSettings() As GridView
        Dim grid As New GridView()
        gridSoftYesSettings = grid
        grid.ApplyStyleSheetSkin(Me)
        grid.ID = "gridSoftYesSettings"
        grid.Visible = False
        Return grid
    End Function

    ''' <summary>
    ''' Same bare hidden grid, stored in gridSoftNoSettings; it is the last control inside the form.
    ''' </summary>
    Private Function __BuildControlgridSoftNoSettings() As GridView
        Dim grid As New GridView()
        gridSoftNoSettings = grid
        grid.ApplyStyleSheetSkin(Me)
        grid.ID = "gridSoftNoSettings"
        grid.Visible = False
        Return grid
    End Function

    ''' <summary>
    ''' Builds the form by alternating static markup and server controls; the order of these calls
    ''' is the render order, and the literals hold the table tags that the controls sit between.
    ''' </summary>
    Private Function __BuildControlfrmSummary() As HtmlForm
        Dim form As New HtmlForm()
        frmSummary = form
        form.ID = "frmSummary"
        Dim parser As IParserAccessor = form
        ' Opening markup block read from the string resource at offset 23717, length 1376; the
        ' month list is rendered right after it.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(23717, 1376, True))
        parser.AddParsedSubObject(Me.__BuildControllstActiveMonth())
        ' Closes the list's cell and opens the cell for the year label, so the list and label sit
        ' side by side.
        parser.AddParsedSubObject(New LiteralControl("&nbsp;" & vbCrLf & "                      </td>" & vbCrLf & "                      <td valign=""middle"">" & vbCrLf & "                          "))
        parser.AddParsedSubObject(Me.__BuildControllblActiveYear())
        ' Closes the header table and opens a new one-row table; each month grid below then sits
        ' in its own cell, giving six side by side.
        parser.AddParsedSubObject(New LiteralControl(" " & vbCrLf & "                      </td>" & vbCrLf & "                    </tr>" & vbCrLf & "                </table>" & vbCrLf & "                <table border=""0"">" & vbCrLf & "                   <tr>" & vbCrLf & "                     <td>" & vbCrLf & "                                "))
        parser.AddParsedSubObject(Me.__BuildControlgridMonth0())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "                     </td>" & vbCrLf & "                     <td>" & vbCrLf & "                                "))
        parser.AddParsedSubObject(Me.__BuildControlgridMonth1())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                     </td>" & vbCrLf & "                     <td>" & vbCrLf & "                                "))
        parser.AddParsedSubObject(Me.__BuildControlgridMonth2())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                     </td>" & vbCrLf & "                     <td>" & vbCrLf & "                                "))
        parser.AddParsedSubObject(Me.__BuildControlgridMonth3())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                     </td>" & vbCrLf & "                     <td>" & vbCrLf & "                                "))
        parser.AddParsedSubObject(Me.__BuildControlgridMonth4())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                     </td>" & vbCrLf & "                     <td>" & vbCrLf & "                                "))
        parser.AddParsedSubObject(Me.__BuildControlgridMonth5())
        ' Ends the month table; the three banner and grid pairs follow, each pair separated by a
        ' line break.
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                     </td>" & vbCrLf & "                   </tr>" & vbCrLf & "                 </table>                 " & vbCrLf & "                    <br />" & vbCrLf & "            "))
        parser.AddParsedSubObject(Me.__BuildControldivHardDrive())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
        parser.AddParsedSubObject(Me.__BuildControlgridHD())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            <br />" & vbCrLf & "            "))
        parser.AddParsedSubObject(Me.__BuildControldivRAM())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
        parser.AddParsedSubObject(Me.__BuildControlgridRam())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            <br />" & vbCrLf & "            "))
        parser.AddParsedSubObject(Me.__BuildControldivIsSoftYes())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
        parser.AddParsedSubObject(Me.__BuildControlgridSoftYes())
        ' Closes the table cell, row and table opened earlier in the form's markup; the three
        ' settings grids render outside that layout.
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            <br />" & vbCrLf & "            <br />                " & vbCrLf & "                </td>" & vbCrLf & "                <td style=""width: 10px"">&nbsp;</td>" & vbCrLf & "            </tr>" & vbCrLf & "        </table>" & vbCrLf & "  " & vbCrLf & "                        "))
        parser.AddParsedSubObject(Me.__BuildControlgridAppSettings())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
        parser.AddParsedSubObject(Me.__BuildControlgridSoftYesSettings())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
        parser.AddParsedSubObject(Me.__BuildControlgridSoftNoSettings())
        ' Closes a div opened earlier in the form's markup, just before the form ends.
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "    <br /><br />" & vbCrLf & "    </div>" & vbCrLf & "    "))
        Return form
    End Function

    ''' <summary>
    ''' Builds the whole page: doctype and html start, head, body with the form, then closing tags.
    ''' The page is passed in, but its children are added through the IParserAccessor view of that
    ''' instance.
    ''' </summary>
    Private Sub __BuildControlTree(ByVal page As default_aspx)
        ' Culture is set before any control exists, so culture-dependent setup that follows runs
        ' under the request's culture.
        Me.InitializeCulture()
        Dim parser As IParserAccessor = page
        ' Fixed XHTML 1.0 Transitional doctype and the html element with the XHTML namespace.
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd"">" & vbCrLf & vbCrLf & "<html xmlns=""http://www.w3.org/1999/xhtml"" >" & vbCrLf))
        parser.AddParsedSubObject(Me.__BuildControlHead())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "<body>" & vbCrLf & "    "))
        parser.AddParsedSubObject(Me.__BuildControlfrmSummary())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf))
    End Sub

    ''' <summary>
    ''' Called by the framework before the page life cycle starts; the steps must keep this order.
    ''' </summary>
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        ' Points the page at the cached string resource; __BuildControlTree needs it because the
        ' resource-based literals read from it.
        Me.SetStringResourcePointer(__stringResource, 0)
        Me.__BuildControlTree(Me)
        ' Registers Default.aspx and its code file as dependencies of the page.
        Me.AddWrappedFileDependencies(__fileDependencies)
        ' Turns on request validation, so form, query string and cookie values are checked when
        ' page code first reads them, and markup-like input raises an error instead of being
        ' returned.
        Me.Request.ValidateInput()
    End Sub

    ''' <summary>
    ''' Returns a fixed value; no instance data goes into it, so it is the same for every request.
    ''' </summary>
    Public Overrides Function GetTypeHashCode() As Integer
        Return 840657358
    End Function

    ''' <summary>
    ''' Adds nothing to the base handling; the request runs the normal page life cycle through
    ''' MyBase.
    ''' </summary>
    Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
        MyBase.ProcessRequest(context)
    End Sub
End Class
End Namespace
