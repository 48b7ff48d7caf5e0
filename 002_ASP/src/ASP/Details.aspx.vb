' Builds the full control tree and static markup for the page at ~/Details.aspx on top of the
' Details class it inherits. The constructor loads a shared string resource and a file-dependency
' list once per type, then FrameworkInitialize points the page at that resource and calls
' __BuildControlTree. That call nests the head, the form, the header labels, a two-view MultiView
' and a hidden settings grid, in render order. Each builder creates one control and stores it in
' the matching inherited field so page code can reach it. Several grids and panels start hidden
' until page code shows them.
Imports System.Drawing
Imports System.Data.SqlClient
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP
    ''' <summary>
    ''' Page handler for Details.aspx; the markup and controls come from the builders below, while
    ''' data loading and event handling live in the inherited Details class.
    ''' </summary>
    Public Class details_aspx
        Inherits Global.Details
        Implements System.Web.IHttpHandler

        ''' <summary>
        ''' Set after the first constructor run so later instances skip reading the resource and
        ''' rebuilding the dependency list.
        ''' </summary>
        Private Shared __initialized As Boolean
        ''' <summary>
        ''' Shared resource holding the long static markup chunks that
        ''' CreateResourceBasedLiteralControl slices by offset and length.
        ''' </summary>
        Private Shared __stringResource As Object
        ''' <summary>
        ''' Wrapped form of the two dependency paths, built once and handed to
        ''' AddWrappedFileDependencies on every request.
        ''' </summary>
        Private Shared __fileDependencies As Object

        ''' <summary>
        ''' Sets the virtual path on each instance, but fills the shared fields only on the first
        ''' construction in the app domain.
        ''' </summary>
        Public Sub New()
            Me.AppRelativeVirtualPath = "~/Details.aspx"
            If Not __initialized Then
                __stringResource = Me.ReadStringResource()
                ' VB array bounds are inclusive, so (1) gives two slots: the .aspx file and its
                ' .vb code file.
                Dim dependencies(1) As String
                dependencies(0) = "~/Details.aspx"
                dependencies(1) = "~/Details.aspx.vb"
                __fileDependencies = GetWrappedFileDependencies(dependencies)
                __initialized = True
            End If
        End Sub

        ''' <summary>
        ''' Returning False means handlers such as Page_Load are not bound by name, so page events
        ''' reach code only through explicit Handles or AddHandler.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' Static title text; changing it here changes the browser tab caption for every request.
        ''' </summary>
        Private Function __BuildControlTitle() As HtmlTitle
            Dim title As New HtmlTitle()
            Dim parser As IParserAccessor = title
            parser.AddParsedSubObject(New LiteralControl("Computer Reporter - View Details"))
            Return title
        End Function

        Private Function __BuildControlHead() As HtmlHead
            Dim head As New HtmlHead("head")
            Dim parser As IParserAccessor = head
            parser.AddParsedSubObject(__BuildControlTitle())
            ' Appends the head's remaining static markup, read from the string resource at a fixed
            ' position and length, after the title element.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(11928, 340, True))
            Return head
        End Function

        ''' <summary>
        ''' The title label is fixed at 464 px wide so the month and year labels sit in the
        ''' right-hand cell beside it.
        ''' </summary>
        Private Function __BuildControllblTitle() As Label
            Dim ctrl As New Label()
            lblTitle = ctrl
            ' The skin is applied before the local settings, so the bold, size and width set below
            ' override any matching values from the theme.
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "lblTitle"
            ctrl.Font.Bold = True
            ctrl.Font.Size = FontUnit.Large
            ctrl.Width = New Unit(464.0R, UnitType.Pixel)
            Return ctrl
        End Function

        ''' <summary>
        ''' No width is set, so the month label sizes to its text; the year label is built the same
        ''' way.
        ''' </summary>
        Private Function __BuildControllblMonth() As Label
            Dim ctrl As New Label()
            lblMonth = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "lblMonth"
            ctrl.Font.Bold = True
            ctrl.Font.Size = FontUnit.Large
            Return ctrl
        End Function

        Private Function __BuildControllblYear() As Label
            Dim ctrl As New Label()
            lblYear = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "lblYear"
            ctrl.Font.Bold = True
            ctrl.Font.Size = FontUnit.Large
            Return ctrl
        End Function

        ''' <summary>
        ''' Styles the left-hand field-name cells of the hardware DetailsView, not its value cells.
        ''' </summary>
        Private Sub __BuildHardwareFieldHeaderStyle(ByVal style As TableItemStyle)
            style.BackColor = Color.SteelBlue
            style.Font.Bold = True
            style.ForeColor = Color.White
        End Sub

        ''' <summary>
        ''' Rows are not declared here, so the DetailsView builds one row per field of whatever data
        ''' page code binds to it.
        ''' </summary>
        Private Function __BuildControllistHardware() As DetailsView
            Dim ctrl As New DetailsView()
            listHardware = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "listHardware"
            ctrl.Font.Size = FontUnit.Smaller
            ctrl.Height = New Unit(50.0R, UnitType.Pixel)
            __BuildHardwareFieldHeaderStyle(ctrl.FieldHeaderStyle)
            Return ctrl
        End Function

        ''' <summary>
        ''' Header style for the software grid: white on steel blue, matching the other grids'
        ''' headers.
        ''' </summary>
        Private Sub __BuildSoftHeaderStyle(ByVal style As TableItemStyle)
            style.BackColor = Color.SteelBlue
            style.ForeColor = Color.White
        End Sub

        ''' <summary>
        ''' Gives alternate rows of the software grid a solid border so that they stand out from
        ''' plain rows.
        ''' </summary>
        Private Sub __BuildSoftAlternatingRowStyle(ByVal style As TableItemStyle)
            style.BorderStyle = BorderStyle.Solid
        End Sub

        ''' <summary>
        ''' Stops cell text wrapping, so long entries widen the column instead of growing the row.
        ''' </summary>
        Private Sub __BuildSoftRowStyle(ByVal style As TableItemStyle)
            style.Wrap = False
        End Sub

        Private Function __BuildControlgridSoft() As GridView
            Dim ctrl As New GridView()
            gridSoft = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "gridSoft"
            ctrl.BorderStyle = BorderStyle.Solid
            ctrl.BorderWidth = New Unit(1.0R, UnitType.Pixel)
            ctrl.CaptionAlign = TableCaptionAlign.Top
            ctrl.CellPadding = 1
            ctrl.Font.Size = FontUnit.Smaller
            __BuildSoftHeaderStyle(ctrl.HeaderStyle)
            __BuildSoftAlternatingRowStyle(ctrl.AlternatingRowStyle)
            __BuildSoftRowStyle(ctrl.RowStyle)
            Return ctrl
        End Function

        ''' <summary>
        ''' The only column of the month-check grid; with no HeaderText set, its header cell is
        ''' blank.
        ''' </summary>
        Private Function __BuildMonthCheckCpuIDField() As BoundField
            Dim field As New BoundField()
            field.DataField = "CpuID"
            Return field
        End Function

        Private Sub __BuildMonthCheckColumns(ByVal columns As DataControlFieldCollection)
            columns.Add(__BuildMonthCheckCpuIDField())
        End Sub

        Private Sub __BuildMonthCheckRowStyle(ByVal style As TableItemStyle)
            style.Wrap = False
        End Sub

        Private Sub __BuildMonthCheckHeaderStyle(ByVal style As TableItemStyle)
            style.BackColor = Color.SteelBlue
            style.ForeColor = Color.White
        End Sub

        Private Sub __BuildMonthCheckAlternatingRowStyle(ByVal style As TableItemStyle)
            style.BorderStyle = BorderStyle.Solid
        End Sub

        ''' <summary>
        ''' Turning off auto-generation means only the CpuID column shows, whatever other columns
        ''' the bound data carries.
        ''' </summary>
        Private Function __BuildControlgridMonthCheck() As GridView
            Dim ctrl As New GridView()
            gridMonthCheck = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "gridMonthCheck"
            ctrl.BorderStyle = BorderStyle.Solid
            ctrl.BorderWidth = New Unit(1.0R, UnitType.Pixel)
            ctrl.CaptionAlign = TableCaptionAlign.Top
            ctrl.CellPadding = 1
            ctrl.Font.Size = FontUnit.Smaller
            ctrl.AutoGenerateColumns = False
            ' Starts hidden, and a hidden GridView renders nothing, so page code must set Visible
            ' to True to show it.
            ctrl.Visible = False
            __BuildMonthCheckColumns(ctrl.Columns)
            __BuildMonthCheckRowStyle(ctrl.RowStyle)
            __BuildMonthCheckHeaderStyle(ctrl.HeaderStyle)
            __BuildMonthCheckAlternatingRowStyle(ctrl.AlternatingRowStyle)
            Return ctrl
        End Function

        ''' <summary>
        ''' A postback link; clicking it raises Click on the page, handled in the inherited class.
        ''' </summary>
        Private Function __BuildControllnkAllowUpdate() As LinkButton
            Dim ctrl As New LinkButton()
            lnkAllowUpdate = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "lnkAllowUpdate"
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl("Allow Update Now"))
            Return ctrl
        End Function

        ''' <summary>
        ''' Hidden panel wrapping the Allow Update link together with its surrounding table markup;
        ''' it renders only once page code makes it visible.
        ''' </summary>
        Private Function __BuildControldivAllowUpdate() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("div")
            divAllowUpdate = ctrl
            ctrl.ID = "divAllowUpdate"
            ctrl.Visible = False
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(12268, 1585, True))
            parser.AddParsedSubObject(__BuildControllnkAllowUpdate())
            ' These closing span, td, tr and table tags pair with openings emitted earlier inside
            ' this same div, so editing one side alone breaks the markup.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    </span>" & vbCrLf & "                                  </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                              </table>" & vbCrLf & "                             "))
            Return ctrl
        End Function

        Private Function __BuildControllnkSaveRecord() As LinkButton
            Dim ctrl As New LinkButton()
            lnkSaveRecord = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "lnkSaveRecord"
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl("Save Record?"))
            Return ctrl
        End Function

        ''' <summary>
        ''' Same pattern as divAllowUpdate but wraps the Save Record link; the ID spelling is used
        ''' as is by the inherited field.
        ''' </summary>
        Private Function __BuildControldivSetUpate() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("div")
            divSetUpate = ctrl
            ctrl.ID = "divSetUpate"
            ctrl.Visible = False
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(13853, 1594, True))
            parser.AddParsedSubObject(__BuildControllnkSaveRecord())
            ' Closes the table opened earlier within this div, mirroring the Allow Update panel.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    </span>" & vbCrLf & "                                  </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                              </table>" & vbCrLf & "                             "))
            Return ctrl
        End Function

        ''' <summary>
        ''' First view: hardware details, software grid, hidden month check and the two hidden
        ''' action panels, added in this order because render order follows it.
        ''' </summary>
        Private Function __BuildControlView1() As View
            Dim ctrl As New View()
            View1 = ctrl
            ctrl.ID = "View1"
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(15447, 274, True))
            parser.AddParsedSubObject(__BuildControllistHardware())
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(15721, 283, True))
            parser.AddParsedSubObject(__BuildControlgridSoft())
            ' Whitespace only; it separates the software grid from the month-check grid in the
            ' output.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                " & vbCrLf & "                                "))
            parser.AddParsedSubObject(__BuildControlgridMonthCheck())
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(16004, 307, True))
            parser.AddParsedSubObject(__BuildControldivAllowUpdate())
            ' Whitespace only between the two hidden panels; it keeps them as siblings inside
            ' View1.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                             " & vbCrLf & "                             " & vbCrLf & "                         " & vbCrLf & "                              "))
            parser.AddParsedSubObject(__BuildControldivSetUpate())
            ' Closes the td, tr and table that enclose View1's content.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                             " & vbCrLf & "                             " & vbCrLf & "                          </td>" & vbCrLf & "                      </tr>" & vbCrLf & "                    </table>" & vbCrLf & "                "))
            Return ctrl
        End Function

        Private Sub __BuildSoftListHeaderStyle(ByVal style As TableItemStyle)
            style.BackColor = Color.SteelBlue
            style.ForeColor = Color.White
        End Sub

        ''' <summary>
        ''' Alternate rows of the list are shaded light steel blue, unlike the software grid, whose
        ''' alternate rows get only a border.
        ''' </summary>
        Private Sub __BuildSoftListAlternatingRowStyle(ByVal style As TableItemStyle)
            style.BorderStyle = BorderStyle.Solid
            style.BackColor = Color.LightSteelBlue
        End Sub

        ''' <summary>
        ''' Centers each cell and stops wrapping so that names and dates stay on one line.
        ''' </summary>
        Private Sub __BuildSoftListRowStyle(ByVal style As TableItemStyle)
            style.HorizontalAlign = HorizontalAlign.Center
            style.Wrap = False
        End Sub

        ''' <summary>
        ''' A select button labelled View; clicking it sets the grid's SelectedIndex and raises
        ''' SelectedIndexChanged for page code.
        ''' </summary>
        Private Function __BuildSoftListSelectField() As CommandField
            Dim field As New CommandField()
            field.HeaderText = "View Details"
            field.ShowSelectButton = True
            field.SelectText = "View"
            Return field
        End Function

        Private Function __BuildSoftListComputerField() As BoundField
            Dim field As New BoundField()
            field.DataField = "ComputerName"
            field.HeaderText = "Computer"
            Return field
        End Function

        Private Function __BuildSoftListUserField() As BoundField
            Dim field As New BoundField()
            field.DataField = "Username"
            field.HeaderText = "Last Logged On"
            Return field
        End Function

        ''' <summary>
        ''' No format string is set, so the Date value shows in its default text form under the
        ''' current culture.
        ''' </summary>
        Private Function __BuildSoftListDateField() As BoundField
            Dim field As New BoundField()
            field.DataField = "Date"
            field.HeaderText = "Check-in Time"
            Return field
        End Function

        Private Sub __BuildSoftListColumns(ByVal columns As DataControlFieldCollection)
            columns.Add(__BuildSoftListSelectField())
            columns.Add(__BuildSoftListComputerField())
            columns.Add(__BuildSoftListUserField())
            columns.Add(__BuildSoftListDateField())
        End Sub

        ''' <summary>
        ''' Lists check-ins with a View button per row; the DataKeyNames set below keep each row's
        ''' ID so the selected row's key can be read without showing it.
        ''' </summary>
        Private Function __BuildControlgridSoftList() As GridView
            Dim ctrl As New GridView()
            gridSoftList = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "gridSoftList"
            ctrl.BorderStyle = BorderStyle.Solid
            ctrl.BorderWidth = New Unit(1.0R, UnitType.Pixel)
            ctrl.CaptionAlign = TableCaptionAlign.Top
            ctrl.CellPadding = 1
            ctrl.Font.Size = FontUnit.Smaller
            ctrl.HorizontalAlign = HorizontalAlign.Center
            ctrl.AutoGenerateColumns = False
            ' One key field, so DataKeys(i).Value and SelectedValue return the row's ID.
            Dim keyNames(0) As String
            keyNames(0) = "ID"
            ctrl.DataKeyNames = keyNames
            ' Enables Sorting events for this grid; the column fields below set no sort expression
            ' of their own.
            ctrl.AllowSorting = True
            __BuildSoftListHeaderStyle(ctrl.HeaderStyle)
            __BuildSoftListAlternatingRowStyle(ctrl.AlternatingRowStyle)
            __BuildSoftListRowStyle(ctrl.RowStyle)
            __BuildSoftListColumns(ctrl.Columns)
            Return ctrl
        End Function

        ''' <summary>
        ''' Second view: the check-in list inside a one-cell table.
        ''' </summary>
        Private Function __BuildControlView2() As View
            Dim ctrl As New View()
            View2 = ctrl
            ctrl.ID = "View2"
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "           " & vbCrLf & "                    <table>                        " & vbCrLf & "                        <tr>" & vbCrLf & "                            <td>" & vbCrLf & "                                "))
            parser.AddParsedSubObject(__BuildControlgridSoftList())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            </td>" & vbCrLf & "                        </tr>                                    " & vbCrLf & "                      </table>" & vbCrLf & "                     " & vbCrLf & "               "))
            Return ctrl
        End Function

        ''' <summary>
        ''' ActiveViewIndex is left at its default of -1, so neither view renders until page code
        ''' picks one, for example 0 for details or 1 for the list.
        ''' </summary>
        Private Function __BuildControlMultiView1() As MultiView
            Dim ctrl As New MultiView()
            MultiView1 = ctrl
            ctrl.ID = "MultiView1"
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
            parser.AddParsedSubObject(__BuildControlView1())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
            parser.AddParsedSubObject(__BuildControlView2())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "           "))
            Return ctrl
        End Function

        Private Function __BuildControlgridAppSettings() As GridView
            Dim ctrl As New GridView()
            gridAppSettings = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "gridAppSettings"
            ctrl.Visible = False
            Return ctrl
        End Function

        ''' <summary>
        ''' Server form that holds every postback control; the link buttons and grids must sit
        ''' inside it to render.
        ''' </summary>
        Private Function __BuildControlform1() As HtmlForm
            Dim ctrl As New HtmlForm()
            form1 = ctrl
            ctrl.ID = "form1"
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(16311, 1112, True))
            ' The title label goes in the first header cell, and the month and year labels follow
            ' in the right-aligned cell.
            parser.AddParsedSubObject(__BuildControllblTitle())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                </td>" & vbCrLf & "                <td align=""right"">" & vbCrLf & "                  "))
            parser.AddParsedSubObject(__BuildControllblMonth())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                  "))
            parser.AddParsedSubObject(__BuildControllblYear())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                </td>" & vbCrLf & "              </tr>" & vbCrLf & "            </table>" & vbCrLf & "            <br />" & vbCrLf & "            "))
            ' The MultiView sits below the header table, after a line break.
            parser.AddParsedSubObject(__BuildControlMultiView1())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "           <br /><br />" & vbCrLf & vbCrLf & " " & vbCrLf & " " & vbCrLf & vbCrLf & "        </td>" & vbCrLf & "        <td>&nbsp;</td>" & vbCrLf & "      </tr>" & vbCrLf & "    </table>" & vbCrLf & "    "))
            parser.AddParsedSubObject(__BuildControlgridAppSettings())
            ' Closes the outer div, after the hidden settings grid and still inside the form.
            parser.AddParsedSubObject(New LiteralControl("    " & vbCrLf & "    </div>" & vbCrLf & "    "))
            Return ctrl
        End Function

        ''' <summary>
        ''' Adds the doctype, head, body and form to the page in order; the order of
        ''' AddParsedSubObject calls is the order of rendering.
        ''' </summary>
        Private Sub __BuildControlTree(ByVal page As details_aspx)
            ' Culture is set before any control is built, so formatting during the build follows
            ' the chosen culture.
            InitializeCulture()
            Dim parser As IParserAccessor = page
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd"">" & vbCrLf & vbCrLf & "<html xmlns=""http://www.w3.org/1999/xhtml"" >" & vbCrLf))
            parser.AddParsedSubObject(__BuildControlHead())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "<body>" & vbCrLf & "    "))
            parser.AddParsedSubObject(__BuildControlform1())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf))
        End Sub

        ''' <summary>
        ''' Wires the page before its lifecycle starts; the order of the steps below matters.
        ''' </summary>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            ' Must come before the tree is built, because each resource-based literal reads its
            ' text through this pointer.
            Me.SetStringResourcePointer(__stringResource, 0)
            __BuildControlTree(Me)
            ' Adds the two paths gathered in the constructor as file dependencies of the response.
            AddWrappedFileDependencies(__fileDependencies)
            ' Turns on request validation, so form, query string and cookie values are checked for
            ' markup when page code reads them.
            Request.ValidateInput()
        End Sub

        ''' <summary>
        ''' Returns the same fixed value for every instance, so all requests for this page report
        ''' one type code.
        ''' </summary>
        Public Overrides Function GetTypeHashCode() As Integer
            Return -1867018483
        End Function

        ''' <summary>
        ''' Passes the request straight to the base Page, which runs the full page lifecycle.
        ''' </summary>
        Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
