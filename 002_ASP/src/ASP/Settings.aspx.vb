' Builds the server-side control tree of the settings page and serves it as an HTTP handler.
' FrameworkInitialize points the page at a string resource that is shared across instances, then
' calls __BuildControlTree. That method nests the head and form, and each __BuildControl* function
' creates one control, applies the theme skin, sets its properties, and adds its children in
' markup order. Static markup comes either from inline LiteralControl strings or from
' offset/length slices of the shared resource. Each control is also stored in the matching member
' (txtLicenseKey, gridSoftYes and so on) so other page code can reach it.
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP
    ''' <summary>
    ''' Page class for ~/Settings.aspx that derives from Settings. The constructor sets up the
    ''' shared static state once, and each request's instance rebuilds its own controls in
    ''' FrameworkInitialize.
    ''' </summary>
    Public Class settings_aspx
        Inherits Settings
        Implements System.Web.IHttpHandler

        ''' <summary>
        ''' Set after the first constructor fills the two shared fields below, so later instances
        ''' skip reading the resource and resolving the dependencies again.
        ''' </summary>
        Private Shared __initialized As Boolean
        ''' <summary>
        ''' Shared resource that holds the page's larger static markup. FrameworkInitialize hands it
        ''' to each instance before any CreateResourceBasedLiteralControl call reads from it.
        ''' </summary>
        Private Shared __stringResource As Object
        ''' <summary>
        ''' Wrapped form of the two dependency paths, registered on every instance so the page is
        ''' tied to its markup and code-behind files.
        ''' </summary>
        Private Shared __fileDependencies As Object

        Public Sub New()
            MyBase.New()
            ' The path is set before the shared block runs, so ReadStringResource and dependency
            ' wrapping see the right virtual path.
            Me.AppRelativeVirtualPath = "~/Settings.aspx"
            If Not settings_aspx.__initialized Then
                settings_aspx.__stringResource = Me.ReadStringResource()
                ' VB array bounds are inclusive, so New String(1) gives two slots: the .aspx file
                ' and its .vb file.
                Dim dependencies As String() = New String(1) {}
                dependencies(0) = "~/Settings.aspx"
                dependencies(1) = "~/Settings.aspx.vb"
                settings_aspx.__fileDependencies = GetWrappedFileDependencies(dependencies)
                settings_aspx.__initialized = True
            End If
        End Sub

        ''' <summary>
        ''' Returning False stops the framework from binding Page_Load-style methods by name, so any
        ''' page event handlers must be wired explicitly.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
            Get
                Return False
            End Get
        End Property

        Private Function __BuildControlTitle() As HtmlTitle
            Dim ctrl As HtmlTitle = New HtmlTitle()
            ' AddParsedSubObject is reached through IParserAccessor, which treats the child as
            ' parsed markup content, the same way the markup nesting would.
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl("Computer Reporter - Settings"))
            Return ctrl
        End Function

        Private Function __BuildControlHead() As HtmlHead
            Dim ctrl As HtmlHead = New HtmlHead("head")
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(Me.__BuildControlTitle())
            ' Takes a slice of the shared resource by offset and length. The slices abut: 5786 +
            ' 342 = 6128, which is exactly where the first slice in divHDAlerts starts.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(5786, 342, True))
            Return ctrl
        End Function

        Private Function __BuildControltxtLicenseKey() As TextBox
            Dim ctrl As TextBox = New TextBox()
            txtLicenseKey = ctrl
            ' The skin is applied before the properties below are set, so the values written here
            ' override whatever the theme skin supplies.
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "txtLicenseKey"
            ' Fixed pixel width of 184, shown for example as width:184px.
            ctrl.Width = New Unit(184.0R, UnitType.Pixel)
            ctrl.Font.Size = FontUnit.XSmall
            Return ctrl
        End Function

        Private Function __BuildControllblLicenseStatus() As Label
            Dim ctrl As Label = New Label()
            lblLicenseStatus = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "lblLicenseStatus"
            ' The doubled quotes are VB escapes, so the initial text is Expires "date" until other
            ' code replaces it.
            ctrl.Text = "Expires ""date"""
            ctrl.Font.Bold = True
            ctrl.ForeColor = System.Drawing.Color.White
            ctrl.Font.Size = FontUnit.Smaller
            Return ctrl
        End Function

        Private Function __BuildControlchkHDAlerts() As CheckBox
            Dim ctrl As CheckBox = New CheckBox()
            chkHDAlerts = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "chkHDAlerts"
            ctrl.Text = "Show Low Disk Space Warnings"
            ' AutoPostBack makes ticking or clearing the box post back at once, so the server can
            ' react before Save is pressed.
            ctrl.AutoPostBack = True
            Return ctrl
        End Function

        Private Function __BuildControltxtHDLevel() As TextBox
            Dim ctrl As TextBox = New TextBox()
            txtHDLevel = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "txtHDLevel"
            ctrl.Width = New Unit(24.0R, UnitType.Pixel)
            ctrl.Font.Size = FontUnit.Smaller
            Return ctrl
        End Function

        Private Function __BuildControldivHDAlerts() As HtmlGenericControl
            Dim ctrl As HtmlGenericControl = New HtmlGenericControl("div")
            divHDAlerts = ctrl
            ctrl.ID = "divHDAlerts"
            ' A hidden div is not rendered at all, so its txtHDLevel child never reaches the
            ' browser until some code sets Visible to True. The control still stays in the tree.
            ctrl.Visible = False
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(6128, 516, True))
            parser.AddParsedSubObject(Me.__BuildControltxtHDLevel())
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(6644, 260, True))
            Return ctrl
        End Function

        Private Function __BuildControlchkRamAlerts() As CheckBox
            Dim ctrl As CheckBox = New CheckBox()
            chkRamAlerts = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "chkRamAlerts"
            ctrl.Text = "Show Low Physical RAM Warnings"
            ctrl.AutoPostBack = True
            Return ctrl
        End Function

        Private Function __BuildControltxtRamThreshold() As TextBox
            Dim ctrl As TextBox = New TextBox()
            txtRamThreshold = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "txtRamThreshold"
            ctrl.Width = New Unit(48.0R, UnitType.Pixel)
            ctrl.Font.Size = FontUnit.Smaller
            Return ctrl
        End Function

        Private Function __BuildControldivRamWarning() As HtmlGenericControl
            Dim ctrl As HtmlGenericControl = New HtmlGenericControl("div")
            divRamWarning = ctrl
            ctrl.ID = "divRamWarning"
            ' Starts hidden like divHDAlerts, so txtRamThreshold is only rendered once the div is
            ' made visible.
            ctrl.Visible = False
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(6904, 520, True))
            parser.AddParsedSubObject(Me.__BuildControltxtRamThreshold())
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(7424, 261, True))
            Return ctrl
        End Function

        Private Function __BuildControlchkSoftYes() As CheckBox
            Dim ctrl As CheckBox = New CheckBox()
            chkSoftYes = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "chkSoftYes"
            ctrl.Text = "Show Computers that HAVE the following software installed"
            ' Posts back on toggle, the same as the disk and RAM checkboxes.
            ctrl.AutoPostBack = True
            Return ctrl
        End Function

        Private Function __BuildControltxtSoftYes() As TextBox
            Dim ctrl As TextBox = New TextBox()
            txtSoftYes = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "txtSoftYes"
            ctrl.Font.Size = FontUnit.Smaller
            ctrl.Width = New Unit(152.0R, UnitType.Pixel)
            Return ctrl
        End Function

        Private Function __BuildControlbtnAddSoftYes() As Button
            Dim ctrl As Button = New Button()
            btnAddSoftYes = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "btnAddSoftYes"
            ctrl.Font.Size = FontUnit.Smaller
            ctrl.Text = "Add"
            Return ctrl
        End Function

        ''' <summary>
        ''' Row cells are centred and do not wrap, so long software names widen the row rather than
        ''' breaking across lines.
        ''' </summary>
        Private Sub __BuildControlgridSoftYesRowStyle(ByVal style As TableItemStyle)
            style.HorizontalAlign = HorizontalAlign.Center
            style.Wrap = False
        End Sub

        Private Sub __BuildControlgridSoftYesHeaderStyle(ByVal style As TableItemStyle)
            ' The header takes its background from the system highlight colour, with white text
            ' and no border.
            style.BackColor = System.Drawing.SystemColors.Highlight
            style.BorderStyle = BorderStyle.None
            style.ForeColor = System.Drawing.Color.White
        End Sub

        Private Sub __BuildControlgridSoftYesAlternatingRowStyle(ByVal style As TableItemStyle)
            ' Every other data row gets a light steel blue background.
            style.BackColor = System.Drawing.Color.LightSteelBlue
        End Sub

        ''' <summary>
        ''' Adds a Remove link on each row. Clicking it raises the GridView's row-deleting events
        ''' for that row rather than running any SQL itself.
        ''' </summary>
        Private Function __BuildControlRemoveField() As CommandField
            Dim field As CommandField = New CommandField()
            field.DeleteText = "Remove"
            field.HeaderText = "Remove Entry"
            field.ShowDeleteButton = True
            Return field
        End Function

        Private Sub __BuildControlgridSoftYesColumns(ByVal columns As DataControlFieldCollection)
            columns.Add(Me.__BuildControlRemoveField())
        End Sub

        Private Function __BuildControlgridSoftYes() As GridView
            Dim ctrl As GridView = New GridView()
            gridSoftYes = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "gridSoftYes"
            ctrl.Font.Size = FontUnit.Smaller
            ctrl.Width = New Unit(360.0R, UnitType.Pixel)
            ' One key slot. With DataKeyNames set to SoftwareName, each bound row keeps its
            ' SoftwareName value in DataKeys, and a delete from the Remove column carries that
            ' key.
            Dim keyNames As String() = New String(0) {}
            keyNames(0) = "SoftwareName"
            ctrl.DataKeyNames = keyNames
            Me.__BuildControlgridSoftYesRowStyle(ctrl.RowStyle)
            Me.__BuildControlgridSoftYesHeaderStyle(ctrl.HeaderStyle)
            Me.__BuildControlgridSoftYesAlternatingRowStyle(ctrl.AlternatingRowStyle)
            Me.__BuildControlgridSoftYesColumns(ctrl.Columns)
            Return ctrl
        End Function

        Private Function __BuildControldivSoftYes() As HtmlGenericControl
            Dim ctrl As HtmlGenericControl = New HtmlGenericControl("div")
            ' Unlike the disk and RAM divs, this div is left visible by default, so the software
            ' entry box, Add button and grid render unless code hides them.
            divSoftYes = ctrl
            ctrl.ID = "divSoftYes"
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(7685, 419, True))
            parser.AddParsedSubObject(Me.__BuildControltxtSoftYes())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
            parser.AddParsedSubObject(Me.__BuildControlbtnAddSoftYes())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                <br />                            " & vbCrLf & "                                "))
            ' The grid is added after the Add button and a line break, so it appears below the
            ' entry row.
            parser.AddParsedSubObject(Me.__BuildControlgridSoftYes())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                </td>" & vbCrLf & "                              </tr>" & vbCrLf & "                            </table>" & vbCrLf & "                            "))
            Return ctrl
        End Function

        Private Function __BuildControlView1() As View
            Dim ctrl As View = New View()
            ' The first view holds the alert options: disk, RAM and required software. Each
            ' checkbox is followed by the div holding its inputs.
            View1 = ctrl
            ctrl.ID = "View1"
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(8104, 537, True))
            parser.AddParsedSubObject(Me.__BuildControlchkHDAlerts())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                              "))
            parser.AddParsedSubObject(Me.__BuildControldivHDAlerts())
            parser.AddParsedSubObject(New LiteralControl("                                          " & vbCrLf & "                            <br />" & vbCrLf & "                            &nbsp;"))
            parser.AddParsedSubObject(Me.__BuildControlchkRamAlerts())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                              "))
            parser.AddParsedSubObject(Me.__BuildControldivRamWarning())
            parser.AddParsedSubObject(New LiteralControl("                                          " & vbCrLf & "                            <br />" & vbCrLf & "                            &nbsp;"))
            parser.AddParsedSubObject(Me.__BuildControlchkSoftYes())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            <br />" & vbCrLf & "                            "))
            parser.AddParsedSubObject(Me.__BuildControldivSoftYes())
            parser.AddParsedSubObject(New LiteralControl("                      " & vbCrLf & vbCrLf & vbCrLf & "                        </td>" & vbCrLf & "                      </tr>" & vbCrLf & "                    </table>" & vbCrLf & "                "))
            Return ctrl
        End Function

        Private Function __BuildControlView2() As View
            Dim ctrl As View = New View()
            ' The second view's content is entirely static markup from one resource slice: 8641 +
            ' 947 = 9588, which is where form1's first slice starts.
            View2 = ctrl
            ctrl.ID = "View2"
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(8641, 947, True))
            Return ctrl
        End Function

        ''' <summary>
        ''' A MultiView renders only its active view. ActiveViewIndex defaults to -1, so neither
        ''' View1 nor View2 shows until code selects one.
        ''' </summary>
        Private Function __BuildControlMultiView1() As MultiView
            Dim ctrl As MultiView = New MultiView()
            MultiView1 = ctrl
            ctrl.ID = "MultiView1"
            Dim parser As IParserAccessor = ctrl
            ' Whitespace literals are passed to the MultiView along with the views. The MultiView
            ' ignores literal children and only keeps View objects as its views.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
            parser.AddParsedSubObject(Me.__BuildControlView1())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
            parser.AddParsedSubObject(Me.__BuildControlView2())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            "))
            Return ctrl
        End Function

        Private Function __BuildControllblStatus() As Label
            Dim ctrl As Label = New Label()
            lblStatus = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "lblStatus"
            ctrl.Font.Bold = True
            ctrl.Font.Size = FontUnit.Smaller
            ' Blue bold text, kept separate from the license label, for feedback after Save or
            ' Cancel.
            ctrl.ForeColor = System.Drawing.Color.Blue
            Return ctrl
        End Function

        Private Function __BuildControlbtnSave() As Button
            Dim ctrl As Button = New Button()
            btnSave = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "btnSave"
            ctrl.Text = "Save Settings"
            ctrl.Font.Size = FontUnit.Smaller
            Return ctrl
        End Function

        Private Function __BuildControlbtnCancel() As Button
            Dim ctrl As Button = New Button()
            btnCancel = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "btnCancel"
            ctrl.Text = "Cancel"
            ctrl.Font.Size = FontUnit.Smaller
            Return ctrl
        End Function

        Private Function __BuildControlgridAppSettings() As GridView
            Dim ctrl As GridView = New GridView()
            gridAppSettings = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "gridAppSettings"
            ' Hidden from the start, so this grid renders nothing unless code makes it visible.
            ctrl.Visible = False
            Return ctrl
        End Function

        ''' <summary>
        ''' Children are added in document order, so the license row comes before the MultiView,
        ''' followed by the status label and the Save and Cancel buttons.
        ''' </summary>
        Private Function __BuildControlform1() As HtmlForm
            Dim ctrl As HtmlForm = New HtmlForm()
            form1 = ctrl
            ctrl.ID = "form1"
            Dim parser As IParserAccessor = ctrl
            ' A 2050-long slice from offset 9588 ends at 11638, the offset of the slice added
            ' after btnCancel.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(9588, 2050, True))
            parser.AddParsedSubObject(Me.__BuildControltxtLicenseKey())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        </td>" & vbCrLf & "                        <td valign=""middle"">" & vbCrLf & "                            "))
            parser.AddParsedSubObject(Me.__BuildControllblLicenseStatus())
            parser.AddParsedSubObject(New LiteralControl("&nbsp;" & vbCrLf & "                        </td>" & vbCrLf & "                      </tr>" & vbCrLf & "                   </table>" & vbCrLf & vbCrLf & vbCrLf & "            "))
            parser.AddParsedSubObject(Me.__BuildControlMultiView1())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "                    <table>" & vbCrLf & "                      <tr>" & vbCrLf & "                        <td>" & vbCrLf & "                            &nbsp;"))
            parser.AddParsedSubObject(Me.__BuildControllblStatus())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            <br />" & vbCrLf & "                            "))
            parser.AddParsedSubObject(Me.__BuildControlbtnSave())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            "))
            parser.AddParsedSubObject(Me.__BuildControlbtnCancel())
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(11638, 290, True))
            parser.AddParsedSubObject(Me.__BuildControlgridAppSettings())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    " & vbCrLf & "    </div>" & vbCrLf & "    "))
            Return ctrl
        End Function

        ''' <summary>
        ''' Fills the page in output order: doctype and html tag, head, body opening, form, closing
        ''' tags.
        ''' </summary>
        Private Sub __BuildControlTree(ByVal page As settings_aspx)
            ' Culture is set before any controls are created, so values formatted while building
            ' the tree use the request's culture.
            Me.InitializeCulture()
            Dim parser As IParserAccessor = page
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd"">" & vbCrLf & vbCrLf & "<html xmlns=""http://www.w3.org/1999/xhtml"" >" & vbCrLf))
            ' Adding an HtmlHead gives the page a Header, which theme stylesheet links can be
            ' added to.
            parser.AddParsedSubObject(Me.__BuildControlHead())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "<body>" & vbCrLf & "    "))
            parser.AddParsedSubObject(Me.__BuildControlform1())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf))
        End Sub

        Protected Overrides Sub FrameworkInitialize()
            ' Base initialisation runs first, then the resource pointer is set. The pointer must
            ' be in place before the tree is built, because every resource-based literal reads
            ' from it.
            MyBase.FrameworkInitialize()
            Me.SetStringResourcePointer(settings_aspx.__stringResource, 0)
            Me.__BuildControlTree(Me)
            ' Registers the shared dependency list on this instance, after the tree exists.
            AddWrappedFileDependencies(settings_aspx.__fileDependencies)
            ' Turns on request validation for this request. Form, query string and cookie values
            ' are then checked when the code reads them.
            Me.Request.ValidateInput()
        End Sub

        ''' <summary>
        ''' Returns a constant, so every instance reports the same type hash. The framework uses
        ''' this value in view-state checks.
        ''' </summary>
        Public Overrides Function GetTypeHashCode() As Integer
            Return -1572256514
        End Function

        ''' <summary>
        ''' Only delegates to the base Page, which runs the normal page life cycle for the request.
        ''' </summary>
        Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
