' Builds the full control tree for a report search page on every request. The page has a head with
' its title, and a single form holding search criteria dropdowns, start and end date boxes with
' calendar buttons and hidden calendars, a grouping list, a summary checkbox, three checkbox lists
' of columns to show, select/clear links, and clear and submit buttons. The form's static markup
' comes from slices of a string resource that the first instance reads into shared fields.
' FrameworkInitialize must point the page at that resource before the builder methods run, because
' every resource-based literal reads from it.
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP
''' <summary>
''' Page class whose markup is assembled in code. It inherits the form's control fields from
''' Global._Default and assigns each one as its control is built, so event code in that base sees
''' the live controls. IHttpHandler lets the page serve requests directly.
''' </summary>
Public Class reports_aspx
    Inherits Global._Default
    Implements System.Web.IHttpHandler

    ''' <summary>
    ''' Set once the shared resource and dependency list below are filled. Later instances skip that
    ''' work.
    ''' </summary>
    Private Shared __initialized As Boolean
    ''' <summary>
    ''' Raw markup resource shared by all instances of the page. FrameworkInitialize hands it to
    ''' each instance, and the resource-based literal controls cut their text from it by offset.
    ''' </summary>
    Private Shared __stringResource As Object
    ''' <summary>
    ''' Wrapped form of the two file paths recorded in the constructor. It is attached to every
    ''' instance in FrameworkInitialize.
    ''' </summary>
    Private Shared __fileDependencies As Object

    ''' <summary>
    ''' Sets the page's app-relative path first, then fills the shared state if no earlier instance
    ''' has done so.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.AppRelativeVirtualPath = "~/Reports.aspx"
        ' The shared fields are written only on the first pass. Every later instance reuses the
        ' same resource object and dependency list.
        If Not reports_aspx.__initialized Then
            reports_aspx.__stringResource = Me.ReadStringResource()
            ' A two-element array, indices 0 and 1, holding the markup file and its code file.
            Dim dependencies(1) As String
            dependencies(0) = "~/Reports.aspx"
            dependencies(1) = "~/Reports.aspx.vb"
            reports_aspx.__fileDependencies = GetWrappedFileDependencies(dependencies)
            reports_aspx.__initialized = True
        End If
    End Sub

    ''' <summary>
    ''' Returning False stops the framework from binding handler methods by name, such as Page_Load.
    ''' Handlers have to be attached explicitly.
    ''' </summary>
    Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
        Get
            Return False
        End Get
    End Property

    Private Function __BuildControlTitle() As HtmlTitle
        Dim title As New HtmlTitle()
        Dim parser As IParserAccessor = title
        parser.AddParsedSubObject(New LiteralControl("Computer Reporter - Reports"))
        Return title
    End Function

    ''' <summary>
    ''' Wraps the title control in a head element. A 340-character resource slice starting at offset
    ''' 0 follows the title inside the head.
    ''' </summary>
    Private Function __BuildControlHead() As HtmlHead
        Dim head As New HtmlHead("head")
        Dim parser As IParserAccessor = head
        parser.AddParsedSubObject(Me.__BuildControlTitle())
        ' Resource slices are contiguous: 0+340 ends at 340, which is where the form's first slice
        ' starts. Changing one slice's length means shifting every later offset.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(0, 340, True))
        Return head
    End Function

    ''' <summary>
    ''' First search-field entry. Its Value is set to an explicit empty string, so a posted
    ''' selection of this item reads as "" rather than the display text, which marks "no field
    ''' chosen".
    ''' </summary>
    Private Function __BuildSrchCri1SelectField() As ListItem
        Dim item As New ListItem()
        item.Value = ""
        item.Text = "Select Field"
        Return item
    End Function

    Private Function __BuildSrchCri1ComputerName() As ListItem
        Dim item As New ListItem()
        item.Value = "ComputerName"
        item.Text = "Computer Name"
        Return item
    End Function

    ''' <summary>
    ''' No Value is set, so ListItem.Value falls back to Text and this entry posts "Username". The
    ''' same fallback applies to Manufacturer and Model below.
    ''' </summary>
    Private Function __BuildSrchCri1Username() As ListItem
        Dim item As New ListItem()
        item.Text = "Username"
        Return item
    End Function

    Private Function __BuildSrchCri1Manufacturer() As ListItem
        Dim item As New ListItem()
        item.Text = "Manufacturer"
        Return item
    End Function

    Private Function __BuildSrchCri1Model() As ListItem
        Dim item As New ListItem()
        item.Text = "Model"
        Return item
    End Function

    Private Function __BuildSrchCri1OU() As ListItem
        Dim item As New ListItem()
        item.Value = "OU"
        item.Text = "Organizational Unit"
        Return item
    End Function

    Private Function __BuildSrchCri1OS() As ListItem
        Dim item As New ListItem()
        item.Value = "OS"
        item.Text = "Operating System"
        Return item
    End Function

    Private Function __BuildSrchCri1SP() As ListItem
        Dim item As New ListItem()
        item.Value = "SP"
        item.Text = "Service Pack"
        Return item
    End Function

    Private Function __BuildSrchCri1CpuSpeed() As ListItem
        Dim item As New ListItem()
        item.Value = "CpuSpeed"
        item.Text = "CPU Speed"
        Return item
    End Function

    Private Function __BuildSrchCri1Memory() As ListItem
        Dim item As New ListItem()
        item.Value = "Memory"
        item.Text = "Memory"
        Return item
    End Function

    Private Function __BuildSrchCri1Nic1() As ListItem
        Dim item As New ListItem()
        item.Value = "nic1"
        item.Text = "IP Address"
        Return item
    End Function

    Private Function __BuildSrchCri1Mac1() As ListItem
        Dim item As New ListItem()
        item.Value = "mac1"
        item.Text = "Mac Address"
        Return item
    End Function

    Private Function __BuildSrchCri1AppName() As ListItem
        Dim item As New ListItem()
        item.Value = "AppName"
        item.Text = "Software Name"
        Return item
    End Function

    ''' <summary>
    ''' Adds the thirteen search-field entries in display order. The empty "Select Field" entry
    ''' comes first, so it is the default selection of a single-select list.
    ''' </summary>
    Private Sub __BuildSrchCri1Items(ByVal items As ListItemCollection)
        items.Add(Me.__BuildSrchCri1SelectField())
        items.Add(Me.__BuildSrchCri1ComputerName())
        items.Add(Me.__BuildSrchCri1Username())
        items.Add(Me.__BuildSrchCri1Manufacturer())
        items.Add(Me.__BuildSrchCri1Model())
        items.Add(Me.__BuildSrchCri1OU())
        items.Add(Me.__BuildSrchCri1OS())
        items.Add(Me.__BuildSrchCri1SP())
        items.Add(Me.__BuildSrchCri1CpuSpeed())
        items.Add(Me.__BuildSrchCri1Memory())
        items.Add(Me.__BuildSrchCri1Nic1())
        items.Add(Me.__BuildSrchCri1Mac1())
        items.Add(Me.__BuildSrchCri1AppName())
    End Sub

    ''' <summary>
    ''' Builds the search-field chooser and stores it in the inherited field before configuring it.
    ''' </summary>
    Private Function __BuildControllstSrchCri1() As ListBox
        Dim control As New ListBox()
        Me.lstSrchCri1 = control
        ' The stylesheet skin is applied before the explicit property values, so the ID, row count
        ' and font set next override anything the skin supplies.
        control.ApplyStyleSheetSkin(Me)
        control.ID = "lstSrchCri1"
        ' With one visible row, the single-select list box renders as a drop-down style select
        ' element.
        control.Rows = 1
        control.Font.Size = FontUnit.XSmall
        Me.__BuildSrchCri1Items(control.Items)
        Return control
    End Function

    ''' <summary>
    ''' No Value is set, so the posted value falls back to the text "Contains". Because this is the
    ''' first item in its list, it is also the default match mode.
    ''' </summary>
    Private Function __BuildSrchHow1Contains() As ListItem
        Dim item As New ListItem()
        item.Text = "Contains"
        Return item
    End Function

    Private Function __BuildSrchHow1StartsWith() As ListItem
        Dim item As New ListItem()
        item.Value = "StartsWith"
        item.Text = "Starts With"
        Return item
    End Function

    ''' <summary>
    ''' The display text reads "End With" while the posted value is "EndsWith". Code reading the
    ''' choice sees only the value.
    ''' </summary>
    Private Function __BuildSrchHow1EndsWith() As ListItem
        Dim item As New ListItem()
        item.Value = "EndsWith"
        item.Text = "End With"
        Return item
    End Function

    Private Function __BuildSrchHow1Equals() As ListItem
        Dim item As New ListItem()
        item.Value = "Equals"
        item.Text = "Equals"
        Return item
    End Function

    Private Function __BuildSrchHow1GreaterThan() As ListItem
        Dim item As New ListItem()
        item.Value = "GreaterThan"
        item.Text = "Greater Than"
        Return item
    End Function

    Private Function __BuildSrchHow1LessThan() As ListItem
        Dim item As New ListItem()
        item.Value = "LessThan"
        item.Text = "Less Than"
        Return item
    End Function

    ''' <summary>
    ''' Six match modes. The first four are text operations and the last two are comparisons, all
    ''' offered for whichever field is picked.
    ''' </summary>
    Private Sub __BuildSrchHow1Items(ByVal items As ListItemCollection)
        items.Add(Me.__BuildSrchHow1Contains())
        items.Add(Me.__BuildSrchHow1StartsWith())
        items.Add(Me.__BuildSrchHow1EndsWith())
        items.Add(Me.__BuildSrchHow1Equals())
        items.Add(Me.__BuildSrchHow1GreaterThan())
        items.Add(Me.__BuildSrchHow1LessThan())
    End Sub

    Private Function __BuildControllstSrchHow1() As ListBox
        Dim control As New ListBox()
        Me.lstSrchHow1 = control
        control.ApplyStyleSheetSkin(Me)
        control.ID = "lstSrchHow1"
        control.Rows = 1
        control.Font.Size = FontUnit.XSmall
        Me.__BuildSrchHow1Items(control.Items)
        Return control
    End Function

    Private Function __BuildControltxtSrchVal1() As TextBox
        Dim control As New TextBox()
        Me.txtSrchVal1 = control
        control.ApplyStyleSheetSkin(Me)
        control.ID = "txtSrchVal1"
        control.Font.Size = FontUnit.XSmall
        ' Width is fixed at 132 pixels. The date boxes below use 48 and 56.
        control.Width = New Unit(132.0R, UnitType.Pixel)
        Return control
    End Function

    Private Function __BuildControltxtStartDate() As TextBox
        Dim control As New TextBox()
        Me.txtStartDate = control
        control.ApplyStyleSheetSkin(Me)
        control.ID = "txtStartDate"
        control.Font.Size = FontUnit.XSmall
        control.Width = New Unit(48.0R, UnitType.Pixel)
        Return control
    End Function

    ''' <summary>
    ''' Small clickable calendar icon next to the start date box. As an ImageButton it causes a
    ''' postback when clicked.
    ''' </summary>
    Private Function __BuildControlimgStartDate() As ImageButton
        Dim control As New ImageButton()
        Me.imgStartDate = control
        control.ApplyStyleSheetSkin(Me)
        control.ID = "imgStartDate"
        ' The leading "~" is resolved against the application root when the URL is rendered.
        control.ImageUrl = "~/Images/MiniCalendar.jpg"
        control.Height = New Unit(16.0R, UnitType.Pixel)
        control.Width = New Unit(16.0R, UnitType.Pixel)
        Return control
    End Function

    Private Function __BuildControltxtEndDate() As TextBox
        Dim control As New TextBox()
        Me.txtEndDate = control
        control.ApplyStyleSheetSkin(Me)
        control.ID = "txtEndDate"
        control.Font.Size = FontUnit.XSmall
        control.Width = New Unit(56.0R, UnitType.Pixel)
        Return control
    End Function

    ''' <summary>
    ''' End-date icon. Unlike the start icon, it sets no explicit size, so it renders at the image's
    ''' own dimensions unless a skin sets one.
    ''' </summary>
    Private Function __BuildControlimgEndDate() As ImageButton
        Dim control As New ImageButton()
        Me.imgEndDate = control
        control.ApplyStyleSheetSkin(Me)
        control.ID = "imgEndDate"
        control.ImageUrl = "~/Images/MiniCalendar.jpg"
        Return control
    End Function

    Private Sub __BuildCalStartSelectedDayStyle(ByVal style As TableItemStyle)
        style.BackColor = System.Drawing.Color.LightSteelBlue
    End Sub

    Private Sub __BuildCalStartTitleStyle(ByVal style As TableItemStyle)
        style.BackColor = System.Drawing.SystemColors.Highlight
        style.Font.Bold = True
        style.ForeColor = System.Drawing.Color.White
    End Sub

    ''' <summary>
    ''' Start-date calendar with a highlighted title bar and a light selected-day colour applied
    ''' through the two style helpers above.
    ''' </summary>
    Private Function __BuildControlCalStart() As Calendar
        Dim control As New Calendar()
        Me.CalStart = control
        control.ApplyStyleSheetSkin(Me)
        control.ID = "CalStart"
        control.Height = New Unit(32.0R, UnitType.Pixel)
        control.Width = New Unit(80.0R, UnitType.Pixel)
        ' Starts hidden. An invisible control stays in the tree but renders nothing until
        ' something sets Visible to True.
        control.Visible = False
        control.Font.Size = FontUnit.Small
        Me.__BuildCalStartSelectedDayStyle(control.SelectedDayStyle)
        Me.__BuildCalStartTitleStyle(control.TitleStyle)
        Return control
    End Function

    Private Sub __BuildCalEndSelectedDayStyle(ByVal style As TableItemStyle)
        style.BackColor = System.Drawing.Color.LightSteelBlue
    End Sub

    Private Sub __BuildCalEndTitleStyle(ByVal style As TableItemStyle)
        style.BackColor = System.Drawing.SystemColors.Highlight
        style.Font.Bold = True
        style.ForeColor = System.Drawing.Color.White
    End Sub

    ''' <summary>
    ''' End-date calendar, styled the same as the start calendar but sized at 144 by 104 pixels. It
    ''' also starts hidden.
    ''' </summary>
    Private Function __BuildControlCalEnd() As Calendar
        Dim control As New Calendar()
        Me.CalEnd = control
        control.ApplyStyleSheetSkin(Me)
        control.ID = "CalEnd"
        control.Height = New Unit(144.0R, UnitType.Pixel)
        control.Width = New Unit(104.0R, UnitType.Pixel)
        control.Visible = False
        control.Font.Size = FontUnit.Small
        Me.__BuildCalEndSelectedDayStyle(control.SelectedDayStyle)
        Me.__BuildCalEndTitleStyle(control.TitleStyle)
        Return control
    End Function

    ''' <summary>
    ''' Grouping list's first entry. Its explicit empty Value means no grouping field chosen.
    ''' </summary>
    Private Function __BuildSeparateSelectField() As ListItem
        Dim item As New ListItem()
        item.Value = ""
        item.Text = "Select Field"
        Return item
    End Function

    ''' <summary>
    ''' The values in this list carry a "Hardware].[" prefix before the field name, unlike the bare
    ''' names used by the search and display lists.
    ''' </summary>
    Private Function __BuildSeparateDescription() As ListItem
        Dim item As New ListItem()
        item.Value = "Hardware].[Description"
        item.Text = "Description"
        Return item
    End Function

    Private Function __BuildSeparateOU() As ListItem
        Dim item As New ListItem()
        item.Value = "Hardware].[OU"
        item.Text = "Organizational Unit"
        Return item
    End Function

    Private Function __BuildSeparateOS() As ListItem
        Dim item As New ListItem()
        item.Value = "Hardware].[OS"
        item.Text = "Operating System"
        Return item
    End Function

    Private Function __BuildSeparateComputerName() As ListItem
        Dim item As New ListItem()
        item.Value = "Hardware].[ComputerName"
        item.Text = "Computer Name"
        Return item
    End Function

    Private Function __BuildSeparateUsername() As ListItem
        Dim item As New ListItem()
        item.Value = "Hardware].[Username"
        item.Text = "Username"
        Return item
    End Function

    ''' <summary>
    ''' Six grouping entries in display order, with the empty choice first so it is the default.
    ''' </summary>
    Private Sub __BuildSeparateItems(ByVal items As ListItemCollection)
        items.Add(Me.__BuildSeparateSelectField())
        items.Add(Me.__BuildSeparateDescription())
        items.Add(Me.__BuildSeparateOU())
        items.Add(Me.__BuildSeparateOS())
        items.Add(Me.__BuildSeparateComputerName())
        items.Add(Me.__BuildSeparateUsername())
    End Sub

    Private Function __BuildControllstSeparate() As ListBox
        Dim control As New ListBox()
        Me.lstSeparate = control
        control.ApplyStyleSheetSkin(Me)
        control.ID = "lstSeparate"
        control.Rows = 1
        control.Font.Size = FontUnit.XSmall
        Me.__BuildSeparateItems(control.Items)
        Return control
    End Function

    ''' <summary>
    ''' Summary option that is checked by default. A first request therefore includes the summary
    ''' table unless the user unticks it.
    ''' </summary>
    Private Function __BuildControlchkShowSummary() As CheckBox
        Dim control As New CheckBox()
        Me.chkShowSummary = control
        control.ApplyStyleSheetSkin(Me)
        control.ID = "chkShowSummary"
        control.Checked = True
        control.Font.Bold = False
        control.Font.Size = FontUnit.Smaller
        control.Text = "Summary Table"
        Return control
    End Function

    ''' <summary>
    ''' Pre-selected. Across the three display lists, five entries start ticked: Computer Name,
    ''' Username, Operating System, IP Address and Date/Time.
    ''' </summary>
    Private Function __BuildDisplay1ComputerName() As ListItem
        Dim item As New ListItem()
        item.Value = "ComputerName"
        item.Selected = True
        item.Text = "Computer Name"
        Return item
    End Function

    Private Function __BuildDisplay1Username() As ListItem
        Dim item As New ListItem()
        item.Selected = True
        item.Text = "Username"
        Return item
    End Function

    Private Function __BuildDisplay1Manufacturer() As ListItem
        Dim item As New ListItem()
        item.Text = "Manufacturer"
        Return item
    End Function

    Private Function __BuildDisplay1Model() As ListItem
        Dim item As New ListItem()
        item.Text = "Model"
        Return item
    End Function

    Private Function __BuildDisplay1OU() As ListItem
        Dim item As New ListItem()
        item.Value = "OU"
        item.Text = "Organizational Unit"
        Return item
    End Function

    ''' <summary>
    ''' First display-column group of five entries. Username, Manufacturer and Model post their text
    ''' as their value because none sets Value.
    ''' </summary>
    Private Sub __BuildDisplay1Items(ByVal items As ListItemCollection)
        items.Add(Me.__BuildDisplay1ComputerName())
        items.Add(Me.__BuildDisplay1Username())
        items.Add(Me.__BuildDisplay1Manufacturer())
        items.Add(Me.__BuildDisplay1Model())
        items.Add(Me.__BuildDisplay1OU())
    End Sub

    ''' <summary>
    ''' The CheckBoxList allows several columns to be ticked at once. Its zero padding and spacing
    ''' keep the three lists compact side by side.
    ''' </summary>
    Private Function __BuildControlchkDisplay1() As CheckBoxList
        Dim control As New CheckBoxList()
        Me.chkDisplay1 = control
        control.ApplyStyleSheetSkin(Me)
        control.ID = "chkDisplay1"
        control.CellPadding = 0
        control.CellSpacing = 0
        control.Font.Size = FontUnit.Smaller
        Me.__BuildDisplay1Items(control.Items)
        Return control
    End Function

    Private Function __BuildDisplay2OS() As ListItem
        Dim item As New ListItem()
        item.Value = "OS"
        item.Selected = True
        item.Text = "Operating System"
        Return item
    End Function

    ''' <summary>
    ''' Posts "OSsp", which differs from the search list's "SP" value for the same field.
    ''' </summary>
    Private Function __BuildDisplay2SP() As ListItem
        Dim item As New ListItem()
        item.Value = "OSsp"
        item.Text = "OS Service Pack"
        Return item
    End Function

    Private Function __BuildDisplay2CpuSpeed() As ListItem
        Dim item As New ListItem()
        item.Value = "CPUSpeed"
        item.Text = "CPU Speed"
        Return item
    End Function

    Private Function __BuildDisplay2Memory() As ListItem
        Dim item As New ListItem()
        item.Value = "Memory"
        item.Text = "RAM"
        Return item
    End Function

    ''' <summary>
    ''' Labelled "Description" but posts "BiosSerial". Code reading the choice sees only the value.
    ''' </summary>
    Private Function __BuildDisplay2Description() As ListItem
        Dim item As New ListItem()
        item.Value = "BiosSerial"
        item.Text = "Description"
        Return item
    End Function

    Private Sub __BuildDisplay2Items(ByVal items As ListItemCollection)
        items.Add(Me.__BuildDisplay2OS())
        items.Add(Me.__BuildDisplay2SP())
        items.Add(Me.__BuildDisplay2CpuSpeed())
        items.Add(Me.__BuildDisplay2Memory())
        items.Add(Me.__BuildDisplay2Description())
    End Sub

    Private Function __BuildControlchkDisplay2() As CheckBoxList
        Dim control As New CheckBoxList()
        Me.chkDisplay2 = control
        control.ApplyStyleSheetSkin(Me)
        control.ID = "chkDisplay2"
        control.CellPadding = 0
        control.CellSpacing = 0
        control.Font.Size = FontUnit.Smaller
        Me.__BuildDisplay2Items(control.Items)
        Return control
    End Function

    Private Function __BuildDisplay3DiskUsage() As ListItem
        Dim item As New ListItem()
        item.Value = "DiskUsage"
        item.Text = "Disk Usage"
        Return item
    End Function

    Private Function __BuildDisplay3Nic1() As ListItem
        Dim item As New ListItem()
        item.Value = "Nic1"
        item.Selected = True
        item.Text = "IP Address"
        Return item
    End Function

    Private Function __BuildDisplay3Mac1() As ListItem
        Dim item As New ListItem()
        item.Value = "Mac1"
        item.Text = "Mac Address"
        Return item
    End Function

    ''' <summary>
    ''' Posts "SoftwareName", while the search list uses "AppName" for the same field.
    ''' </summary>
    Private Function __BuildDisplay3AppName() As ListItem
        Dim item As New ListItem()
        item.Value = "SoftwareName"
        item.Text = "Software Names"
        Return item
    End Function

    ''' <summary>
    ''' Pre-selected date column. Selected is set before Text here, which makes no difference to the
    ''' result.
    ''' </summary>
    Private Function __BuildDisplay3Date() As ListItem
        Dim item As New ListItem()
        item.Selected = True
        item.Value = "date"
        item.Text = "Date/Time"
        Return item
    End Function

    Private Sub __BuildDisplay3Items(ByVal items As ListItemCollection)
        items.Add(Me.__BuildDisplay3DiskUsage())
        items.Add(Me.__BuildDisplay3Nic1())
        items.Add(Me.__BuildDisplay3Mac1())
        items.Add(Me.__BuildDisplay3AppName())
        items.Add(Me.__BuildDisplay3Date())
    End Sub

    ''' <summary>
    ''' Third display group. It is the only one with a fixed width, 112 pixels.
    ''' </summary>
    Private Function __BuildControlchkDisplay3() As CheckBoxList
        Dim control As New CheckBoxList()
        Me.chkDisplay3 = control
        control.ApplyStyleSheetSkin(Me)
        control.ID = "chkDisplay3"
        control.CellPadding = 0
        control.CellSpacing = 0
        control.Font.Size = FontUnit.Smaller
        control.Width = New Unit(112.0R, UnitType.Pixel)
        Me.__BuildDisplay3Items(control.Items)
        Return control
    End Function

    ''' <summary>
    ''' Renders as a postback link labelled "Select All". Its text is added as a child literal
    ''' rather than through the Text property.
    ''' </summary>
    Private Function __BuildControllnkSelectAll() As LinkButton
        Dim control As New LinkButton()
        Me.lnkSelectAll = control
        control.ApplyStyleSheetSkin(Me)
        control.ID = "lnkSelectAll"
        control.Font.Bold = False
        control.Font.Size = FontUnit.XSmall
        Dim parser As IParserAccessor = control
        parser.AddParsedSubObject(New LiteralControl("Select All"))
        Return control
    End Function

    Private Function __BuildControllnkClearAll() As LinkButton
        Dim control As New LinkButton()
        Me.lnkClearAll = control
        control.ApplyStyleSheetSkin(Me)
        control.ID = "lnkClearAll"
        control.Font.Bold = False
        control.Font.Size = FontUnit.XSmall
        Dim parser As IParserAccessor = control
        parser.AddParsedSubObject(New LiteralControl("Clear All"))
        Return control
    End Function

    ''' <summary>
    ''' The button reads "ClearForm". With no PostBackUrl it posts back to this same page.
    ''' </summary>
    Private Function __BuildControlbtnCancel() As Button
        Dim control As New Button()
        Me.btnCancel = control
        control.ApplyStyleSheetSkin(Me)
        control.ID = "btnCancel"
        control.Font.Size = FontUnit.XSmall
        control.Text = "ClearForm"
        Return control
    End Function

    ''' <summary>
    ''' Sets PostBackUrl, so the form is submitted to Results.aspx instead of back here. That page
    ''' can reach these controls through PreviousPage.
    ''' </summary>
    Private Function __BuildControlbtnSubmit() As Button
        Dim control As New Button()
        Me.btnSubmit = control
        control.ApplyStyleSheetSkin(Me)
        control.ID = "btnSubmit"
        control.Font.Size = FontUnit.XSmall
        control.Text = "Perform Query"
        control.PostBackUrl = "~/Results.aspx"
        Return control
    End Function

    ''' <summary>
    ''' Hidden text box, created like the others and stored in its inherited field.
    ''' </summary>
    Private Function __BuildControltxtisAddFilter() As TextBox
        Dim control As New TextBox()
        Me.txtisAddFilter = control
        control.ApplyStyleSheetSkin(Me)
        control.ID = "txtisAddFilter"
        ' It is never rendered, so the browser cannot see or edit it.
        control.Visible = False
        Return control
    End Function

    ''' <summary>
    ''' Cross-page link that submits the form to CompareComputers.aspx.
    ''' </summary>
    Private Function __BuildControllnkComputerCompare() As LinkButton
        Dim control As New LinkButton()
        Me.lnkComputerCompare = control
        control.ApplyStyleSheetSkin(Me)
        control.ID = "lnkComputerCompare"
        control.PostBackUrl = "~/CompareComputers.aspx"
        Dim parser As IParserAccessor = control
        parser.AddParsedSubObject(New LiteralControl("1. Computer Comparision"))
        Return control
    End Function

    ''' <summary>
    ''' Grid that starts hidden. It renders nothing until it is made visible and given data.
    ''' </summary>
    Private Function __BuildControlgridAppSettings() As GridView
        Dim control As New GridView()
        Me.gridAppSettings = control
        control.ApplyStyleSheetSkin(Me)
        control.ID = "gridAppSettings"
        control.Visible = False
        Return control
    End Function

    ''' <summary>
    ''' Builds the search form by interleaving resource slices, inline literal markup and the
    ''' controls above. The order of additions is the order of the rendered HTML, so moving a call
    ''' moves that control to a different table cell.
    ''' </summary>
    Private Function __BuildControlfrmSearch() As HtmlForm
        Dim form As New HtmlForm()
        Me.frmSearch = form
        form.ID = "frmSearch"
        Dim parser As IParserAccessor = form
        ' The slice from offset 340 with length 1771 ends at 2111, where the next resource slice
        ' starts. Later slices continue the chain: 2818, 3335, 4050, 4314, 4976 and finally 5786.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(340, 1771, True))
        parser.AddParsedSubObject(Me.__BuildControllstSrchCri1())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
        parser.AddParsedSubObject(Me.__BuildControllstSrchHow1())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                      "))
        parser.AddParsedSubObject(Me.__BuildControltxtSrchVal1())
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(2111, 707, True))
        parser.AddParsedSubObject(Me.__BuildControltxtStartDate())
        ' The inline literals carry closing and opening table tags. Each must stay paired with the
        ' resource slices around it, or the surrounding table markup breaks.
        parser.AddParsedSubObject(New LiteralControl("    " & vbCrLf & "                    &nbsp;&nbsp;" & vbCrLf & "                      "))
        parser.AddParsedSubObject(Me.__BuildControlimgStartDate())
        parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf & "                  <td>" & vbCrLf & "                    <span style=""font-size: 10pt""><strong>" & vbCrLf & "                      End Date:&nbsp; " & vbCrLf & "                    </strong></span>" & vbCrLf & "                    "))
        parser.AddParsedSubObject(Me.__BuildControltxtEndDate())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    &nbsp;&nbsp;&nbsp;"))
        parser.AddParsedSubObject(Me.__BuildControlimgEndDate())
        parser.AddParsedSubObject(New LiteralControl("&nbsp;" & vbCrLf & "                  </td>" & vbCrLf & "                </tr>" & vbCrLf & "                <tr>" & vbCrLf & "                  <td colspan=""2"">" & vbCrLf & "                      "))
        ' The two hidden calendars sit in their own full-width rows below the date boxes.
        parser.AddParsedSubObject(Me.__BuildControlCalStart())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                  </td>" & vbCrLf & "                </tr>" & vbCrLf & "                <tr>" & vbCrLf & "                  <td colspan=""2"">" & vbCrLf & "                      "))
        parser.AddParsedSubObject(Me.__BuildControlCalEnd())
        ' 2818 plus 517 gives 3335, the offset used after the summary checkbox.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(2818, 517, True))
        parser.AddParsedSubObject(Me.__BuildControllstSeparate())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                      &nbsp; &nbsp;&nbsp;"))
        parser.AddParsedSubObject(Me.__BuildControlchkShowSummary())
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(3335, 715, True))
        parser.AddParsedSubObject(Me.__BuildControlchkDisplay1())
        parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf & "                        <td>" & vbCrLf & "                          "))
        parser.AddParsedSubObject(Me.__BuildControlchkDisplay2())
        parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf & "                        <td>" & vbCrLf & "                          "))
        parser.AddParsedSubObject(Me.__BuildControlchkDisplay3())
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(4050, 264, True))
        parser.AddParsedSubObject(Me.__BuildControllnkSelectAll())
        parser.AddParsedSubObject(New LiteralControl("&nbsp;" & vbCrLf & "                       "))
        parser.AddParsedSubObject(Me.__BuildControllnkClearAll())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                   </td>" & vbCrLf & "                 </tr>" & vbCrLf & "               </table>" & vbCrLf & "               <br />" & vbCrLf & vbCrLf & vbCrLf & vbCrLf & "            </td>" & vbCrLf & "          </tr>" & vbCrLf & "          <tr>" & vbCrLf & "            <td align=""right"">" & vbCrLf & "              "))
        parser.AddParsedSubObject(Me.__BuildControlbtnCancel())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "              "))
        parser.AddParsedSubObject(Me.__BuildControlbtnSubmit())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "              <br /><br />" & vbCrLf & "            </td>" & vbCrLf & "          </tr>" & vbCrLf & "        </table>" & vbCrLf & "        "))
        ' The hidden filter box is placed after the main table closes and before the comparison
        ' link's markup.
        parser.AddParsedSubObject(Me.__BuildControltxtisAddFilter())
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(4314, 662, True))
        parser.AddParsedSubObject(Me.__BuildControllnkComputerCompare())
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(4976, 810, True))
        parser.AddParsedSubObject(Me.__BuildControlgridAppSettings())
        ' The closing div ends markup that one of the resource slices opened.
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    " & vbCrLf & "    </div>" & vbCrLf & "    "))
        Return form
    End Function

    ''' <summary>
    ''' Builds the whole page: doctype and html opening, the head, body with the form, then closing
    ''' tags.
    ''' </summary>
    Private Sub __BuildControlTree(ByVal page As reports_aspx)
        ' Culture is initialised before any control is created, so the controls are built under
        ' the page's culture settings.
        Me.InitializeCulture()
        Dim parser As IParserAccessor = page
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd"">" & vbCrLf & vbCrLf & "<html xmlns=""http://www.w3.org/1999/xhtml"" >" & vbCrLf))
        parser.AddParsedSubObject(Me.__BuildControlHead())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "<body>" & vbCrLf & "    "))
        parser.AddParsedSubObject(Me.__BuildControlfrmSearch())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf))
    End Sub

    ''' <summary>
    ''' Runs the framework's setup, then builds the page. The order matters: the resource pointer
    ''' must be set before the tree is built, because the head and form both cut literal text from
    ''' that resource.
    ''' </summary>
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        ' Points this instance at the shared resource, starting at offset 0, which the literal
        ' slices' offsets are measured from.
        Me.SetStringResourcePointer(reports_aspx.__stringResource, 0)
        Me.__BuildControlTree(Me)
        ' Attaches the two shared file dependencies recorded in the constructor to this instance.
        Me.AddWrappedFileDependencies(reports_aspx.__fileDependencies)
        ' Turns on request validation, so reading the form, query string or cookies throws if they
        ' carry markup-like input.
        Me.Request.ValidateInput()
    End Sub

    ''' <summary>
    ''' Returns a fixed integer, so every instance of this page type reports the same value.
    ''' </summary>
    Public Overrides Function GetTypeHashCode() As Integer
        Return -2116789666
    End Function

    ''' <summary>
    ''' Delegates the whole request to the base page pipeline.
    ''' </summary>
    Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
        MyBase.ProcessRequest(context)
    End Sub
End Class
End Namespace
