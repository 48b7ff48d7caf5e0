' Builds the search-results page's control tree in code: a head with its title, then a form
' holding a heading label, a multiview with two views, two hidden text boxes and a hidden grid.
' FrameworkInitialize starts the chain. BuildControlTree emits the document literals and calls the
' Build functions in document order. Each Build function creates one control, stores it in the
' page member of the same name, configures it and nests its children through IParserAccessor. The
' first view wraps a summary grid whose columns are generated automatically, and the second wraps
' a keyed grid with a select column. No view is activated and no data is bound here.
Imports System.Drawing
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP
    ''' <summary>
    ''' The lblTop, gridSummary and other members assigned by the builders below are not declared in
    ''' this class, so they come from the _Default base.
    ''' </summary>
    Public Class results_aspx
        Inherits _Default

        Public Sub New()
            ' The app-relative path makes the page resolve "~" URLs and its template directory as
            ' if it were loaded from Results.aspx.
            Me.AppRelativeVirtualPath = "~/Results.aspx"
        End Sub

        ''' <summary>
        ''' Returning False turns off automatic by-name wiring of Page_Load-style handlers, so page
        ''' events must be attached explicitly.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' The title text is added as a parsed literal child, which is how the title control
        ''' receives its text.
        ''' </summary>
        Private Function BuildTitle() As HtmlTitle
            Dim title As New HtmlTitle()
            Dim parser As IParserAccessor = title
            parser.AddParsedSubObject(New LiteralControl("Computer Reporter - Search Results"))
            Return title
        End Function

        Private Function BuildHead() As HtmlHead
            Dim head As New HtmlHead("head")
            Dim parser As IParserAccessor = head
            parser.AddParsedSubObject(BuildTitle())
            parser.AddParsedSubObject(New LiteralControl("  " & vbCrLf))
            Return head
        End Function

        ''' <summary>
        ''' The skin is applied first, so the explicit ID and font settings that follow take
        ''' precedence over theme values.
        ''' </summary>
        Private Function BuildLblTop() As Label
            Dim label As New Label()
            lblTop = label
            label.ApplyStyleSheetSkin(Me)
            label.ID = "lblTop"
            label.Font.Bold = False
            label.Font.Size = FontUnit.Medium
            Return label
        End Function

        ''' <summary>
        ''' The summary and single grids use identical but separate style helpers, so changing one
        ''' grid's look leaves the other unchanged.
        ''' </summary>
        Private Sub ApplySummaryHeaderStyle(ByVal style As TableItemStyle)
            style.BackColor = Color.SteelBlue
            style.ForeColor = Color.White
        End Sub

        Private Sub ApplySummaryAlternatingRowStyle(ByVal style As TableItemStyle)
            style.BackColor = Color.LightSteelBlue
            style.BorderColor = Color.LightSteelBlue
            style.BorderStyle = BorderStyle.Solid
        End Sub

        Private Sub ApplySummaryRowStyle(ByVal style As TableItemStyle)
            style.Wrap = False
            style.HorizontalAlign = HorizontalAlign.Center
        End Sub

        ''' <summary>
        ''' No DataKeyNames or Columns are set and AutoGenerateColumns keeps its default, so this
        ''' grid shows one column per field of whatever is bound to it.
        ''' </summary>
        Private Function BuildGridSummary() As GridView
            Dim grid As New GridView()
            gridSummary = grid
            grid.ApplyStyleSheetSkin(Me)
            grid.ID = "gridSummary"
            grid.CellPadding = 1
            grid.Font.Size = FontUnit.Smaller
            grid.BorderStyle = BorderStyle.Solid
            grid.BorderWidth = New Unit(1.0, UnitType.Pixel)
            grid.CaptionAlign = TableCaptionAlign.Top
            grid.HorizontalAlign = HorizontalAlign.Center
            ApplySummaryHeaderStyle(grid.HeaderStyle)
            ApplySummaryAlternatingRowStyle(grid.AlternatingRowStyle)
            ApplySummaryRowStyle(grid.RowStyle)
            Return grid
        End Function

        ''' <summary>
        ''' The view's content is the grid wrapped in a one-cell table built from literal markup,
        ''' and the opening and closing literals must stay paired around the grid.
        ''' </summary>
        Private Function BuildView1() As View
            Dim view As New View()
            View1 = view
            view.ID = "View1"
            Dim parser As IParserAccessor = view
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        <table>" & vbCrLf & "                          <tr>" & vbCrLf & "                            <td>" & vbCrLf & "                                "))
            parser.AddParsedSubObject(BuildGridSummary())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            </td>" & vbCrLf & "                          </tr>" & vbCrLf & "                        </table>" & vbCrLf & "                    "))
            Return view
        End Function

        Private Sub ApplySingleHeaderStyle(ByVal style As TableItemStyle)
            style.BackColor = Color.SteelBlue
            style.ForeColor = Color.White
        End Sub

        Private Sub ApplySingleAlternatingRowStyle(ByVal style As TableItemStyle)
            style.BackColor = Color.LightSteelBlue
            style.BorderColor = Color.LightSteelBlue
            style.BorderStyle = BorderStyle.Solid
        End Sub

        Private Sub ApplySingleRowStyle(ByVal style As TableItemStyle)
            style.Wrap = False
            style.HorizontalAlign = HorizontalAlign.Center
        End Sub

        ''' <summary>
        ''' Clicking View in a row issues the grid's Select command, which makes that row the
        ''' SelectedIndex so its DataKey can be read.
        ''' </summary>
        Private Function BuildViewDetailsField() As CommandField
            Dim field As New CommandField()
            field.HeaderText = "View Details"
            field.SelectText = "View"
            field.ShowSelectButton = True
            Return field
        End Function

        Private Sub AddSingleColumns(ByVal columns As DataControlFieldCollection)
            columns.Add(BuildViewDetailsField())
        End Sub

        Private Function BuildGridSingle() As GridView
            Dim grid As New GridView()
            gridSingle = grid
            grid.ApplyStyleSheetSkin(Me)
            grid.ID = "gridSingle"
            grid.CellPadding = 1
            grid.Font.Size = FontUnit.Smaller
            grid.BorderStyle = BorderStyle.Solid
            grid.BorderWidth = New Unit(1.0, UnitType.Pixel)
            grid.CaptionAlign = TableCaptionAlign.Top
            grid.HorizontalAlign = HorizontalAlign.Center
            ' Dim keyNames(2) creates three slots, indexes 0 to 2. Each bound row keeps its ID,
            ' iMonth and iYear values in its DataKey, so the bound data must supply all three
            ' fields.
            Dim keyNames(2) As String
            keyNames(0) = "ID"
            keyNames(1) = "iMonth"
            keyNames(2) = "iYear"
            grid.DataKeyNames = keyNames
            ' With auto columns off, the grid shows only the View Details column added below
            ' unless more are added to Columns.
            grid.AutoGenerateColumns = False
            ApplySingleHeaderStyle(grid.HeaderStyle)
            ApplySingleAlternatingRowStyle(grid.AlternatingRowStyle)
            ApplySingleRowStyle(grid.RowStyle)
            AddSingleColumns(grid.Columns)
            Return grid
        End Function

        Private Function BuildView2() As View
            Dim view As New View()
            View2 = view
            view.ID = "View2"
            Dim parser As IParserAccessor = view
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        <table>" & vbCrLf & "                          <tr>" & vbCrLf & "                            <td>" & vbCrLf & "                                "))
            parser.AddParsedSubObject(BuildGridSingle())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            </td>" & vbCrLf & "                          </tr>" & vbCrLf & "                        </table>" & vbCrLf & "                    "))
            Return view
        End Function

        ''' <summary>
        ''' The views are added in order, so View1 is Views index 0 and View2 is index 1 when
        ''' ActiveViewIndex is chosen.
        ''' </summary>
        Private Function BuildMultiView1() As MultiView
            Dim multi As New MultiView()
            MultiView1 = multi
            multi.ID = "MultiView1"
            Dim parser As IParserAccessor = multi
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
            parser.AddParsedSubObject(BuildView1())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    " & vbCrLf & "                    "))
            parser.AddParsedSubObject(BuildView2())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "                "))
            Return multi
        End Function

        ''' <summary>
        ''' These text boxes are hidden, so they are not rendered into the page but still exist on
        ''' the server under these IDs.
        ''' </summary>
        Private Function BuildLblSqlStr() As TextBox
            Dim box As New TextBox()
            lblsqlstr = box
            box.ApplyStyleSheetSkin(Me)
            box.ID = "lblsqlstr"
            box.Visible = False
            Return box
        End Function

        Private Function BuildLblIOrderAsc() As TextBox
            Dim box As New TextBox()
            lbliOrderAsc = box
            box.ApplyStyleSheetSkin(Me)
            box.ID = "lbliOrderAsc"
            box.Visible = False
            Return box
        End Function

        ''' <summary>
        ''' The grid is hidden, so it is not rendered, but it can still be bound and read on the
        ''' server.
        ''' </summary>
        Private Function BuildGridAppSettings() As GridView
            Dim grid As New GridView()
            gridAppSettings = grid
            grid.ApplyStyleSheetSkin(Me)
            grid.ID = "gridAppSettings"
            grid.Visible = False
            Return grid
        End Function

        ''' <summary>
        ''' Children are added in markup order inside one div: the heading label, the multiview, the
        ''' two hidden text boxes, then the hidden grid.
        ''' </summary>
        Private Function BuildFrmSearch() As HtmlForm
            Dim form As New HtmlForm()
            frmSearch = form
            form.ID = "frmSearch"
            Dim parser As IParserAccessor = form
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "              <div>" & vbCrLf & "                <br />" & vbCrLf & "                <table border=""0"">" & vbCrLf & "                  <tr>" & vbCrLf & "                    <td>" & vbCrLf & "                        "))
            parser.AddParsedSubObject(BuildLblTop())
            parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf & "                  </tr>" & vbCrLf & "                </table>" & vbCrLf & "                "))
            parser.AddParsedSubObject(BuildMultiView1())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                " & vbCrLf & "                    "))
            parser.AddParsedSubObject(BuildLblSqlStr())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
            parser.AddParsedSubObject(BuildLblIOrderAsc())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            "))
            parser.AddParsedSubObject(BuildGridAppSettings())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    " & vbCrLf & "              </div>" & vbCrLf & "              "))
            Return form
        End Function

        ''' <summary>
        ''' InitializeCulture runs before any control is created, so culture-dependent settings are
        ''' in effect while the tree is built. The page then receives, in document order, the
        ''' doctype and opening html tag, the head, the body tag, the form and the closing literals.
        ''' </summary>
        Private Sub BuildControlTree(ByVal page As results_aspx)
            InitializeCulture()
            Dim parser As IParserAccessor = page
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd"">" & vbCrLf & vbCrLf & "<html xmlns=""http://www.w3.org/1999/xhtml"" >" & vbCrLf))
            parser.AddParsedSubObject(BuildHead())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "<body >" & vbCrLf & "  "))
            parser.AddParsedSubObject(BuildFrmSearch())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "        </td>" & vbCrLf & "        <td>" & vbCrLf & "            &nbsp;            " & vbCrLf & "        </td>" & vbCrLf & "      </tr>" & vbCrLf & "    </table>" & vbCrLf & "    " & vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf))
        End Sub

        ''' <summary>
        ''' Base initialization must run first, and the tree is built after it. ValidateInput then
        ''' turns on request validation, so form, query string and cookie values are checked for
        ''' markup when they are read.
        ''' </summary>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            BuildControlTree(Me)
            Request.ValidateInput()
        End Sub

        ''' <summary>
        ''' Returns a fixed constant, so every instance of this page type reports the same hash.
        ''' </summary>
        Public Overrides Function GetTypeHashCode() As Integer
            Return 727335655
        End Function

        ''' <summary>
        ''' Passes the request to the base page pipeline without changing it.
        ''' </summary>
        Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
