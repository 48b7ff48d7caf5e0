Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP
''' <summary>
''' Builds the control tree of a page with two computer selectors, each paired with a month list and
''' a year list, followed by a results area with labels, two details views and four software grids
''' shown side by side. The constructor reads the string resource and file dependencies once and
''' caches them in shared fields. FrameworkInitialize then points the page at that resource and
''' calls BuildControlTree, which nests the head, the form, the MultiView and its two views in
''' markup order. Each BuildControl function creates one control, stores it in the inherited field
''' of the same name, applies the theme skin, sets fixed properties and returns the control to its
''' parent.
''' </summary>
Public Class comparecomputers_aspx
    Inherits Global.CompareComputers
    Implements IHttpHandler

    ''' <summary>
    ''' False until the first instance has been constructed; once set, later instances skip reading
    ''' the resource and building the dependency list, so both are read only once per application
    ''' domain.
    ''' </summary>
    Private Shared initialized As Boolean
    ''' <summary>
    ''' Holds what ReadStringResource returned. It is handed to SetStringResourcePointer on every
    ''' request, and every CreateResourceBasedLiteralControl call reads its text through it.
    ''' </summary>
    Private Shared stringResource As Object
    ''' <summary>
    ''' Wrapped form of the two paths listed in the constructor; FrameworkInitialize attaches it to
    ''' each page instance.
    ''' </summary>
    Private Shared fileDependencies As Object

    ''' <summary>
    ''' The virtual path is set on every instance because it is per-instance state, while the shared
    ''' resource and dependency cache is filled only by the first instance to run.
    ''' </summary>
    Public Sub New()
        Me.AppRelativeVirtualPath = "~/CompareComputers.aspx"
        If Not initialized Then
            ' Reads the literal text stored for this page type; the offsets passed to
            ' CreateResourceBasedLiteralControl below all index into this one resource.
            stringResource = Me.ReadStringResource()
            ' A VB array bound of 1 gives two slots, indices 0 and 1; adding a third dependency
            ' needs the bound raised to 2.
            Dim dependencies(1) As String
            dependencies(0) = "~/CompareComputers.aspx"
            dependencies(1) = "~/CompareComputers.aspx.vb"
            fileDependencies = Me.GetWrappedFileDependencies(dependencies)
            ' Set last, so if reading the resource or wrapping the dependencies throws, the flag
            ' stays False and the next constructor tries again instead of leaving the shared
            ' fields empty.
            initialized = True
        End If
    End Sub

    ''' <summary>
    ''' Returning False means methods named like Page_Load are not bound to page events by name; a
    ''' handler runs only if it is attached explicitly, for example with a Handles clause.
    ''' </summary>
    Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' The literal becomes the text inside the title element; BuildHeadControl places this title
    ''' first in the head.
    ''' </summary>
    Private Function BuildTitleControl() As HtmlTitle
        Dim ctl As New HtmlTitle()
        Dim parser As IParserAccessor = ctl
        parser.AddParsedSubObject(New LiteralControl("Computer Reporter - Compare Computers"))
        Return ctl
    End Function

    Private Function BuildHeadControl() As HtmlHead
        Dim ctl As New HtmlHead("head")
        Dim parser As IParserAccessor = ctl
        parser.AddParsedSubObject(BuildTitleControl())
        ' Emits 340 characters of resource text starting at offset 17423. The next segment starts
        ' at 17763, which is 17423 + 340, so the resource segments are laid end to end in page
        ' order and must be emitted in this sequence.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(17423, 340, True))
        Return ctl
    End Function

    ''' <summary>
    ''' No items are added here, so this list is empty until items are put into it after the tree is
    ''' built.
    ''' </summary>
    Private Function BuildControlLstComputer1() As ListBox
        Dim ctl As New ListBox()
        lstComputer1 = ctl
        ' The skin is applied before ID and font are set, so the explicit values below override
        ' whatever the theme's skin sets for a ListBox.
        ctl.ApplyStyleSheetSkin(Me)
        ctl.ID = "lstComputer1"
        ctl.Font.Size = FontUnit.XSmall
        ' A single visible row renders the list box one line tall.
        ctl.Rows = 1
        Return ctl
    End Function

    ''' <summary>
    ''' With Value "1", SelectedValue gives the month number as a string: picking March yields "3",
    ''' while SelectedItem.Text yields "March".
    ''' </summary>
    Private Function BuildMonth1January() As ListItem
        Dim item As New ListItem()
        item.Value = "1"
        item.Text = "January"
        Return item
    End Function

    Private Function BuildMonth1February() As ListItem
        Dim item As New ListItem()
        item.Value = "2"
        item.Text = "February"
        Return item
    End Function

    Private Function BuildMonth1March() As ListItem
        Dim item As New ListItem()
        item.Value = "3"
        item.Text = "March"
        Return item
    End Function

    Private Function BuildMonth1April() As ListItem
        Dim item As New ListItem()
        item.Value = "4"
        item.Text = "April"
        Return item
    End Function

    Private Function BuildMonth1May() As ListItem
        Dim item As New ListItem()
        item.Value = "5"
        item.Text = "May"
        Return item
    End Function

    Private Function BuildMonth1June() As ListItem
        Dim item As New ListItem()
        item.Value = "6"
        item.Text = "June"
        Return item
    End Function

    Private Function BuildMonth1July() As ListItem
        Dim item As New ListItem()
        item.Value = "7"
        item.Text = "July"
        Return item
    End Function

    Private Function BuildMonth1August() As ListItem
        Dim item As New ListItem()
        item.Value = "8"
        item.Text = "August"
        Return item
    End Function

    Private Function BuildMonth1September() As ListItem
        Dim item As New ListItem()
        item.Value = "9"
        item.Text = "September"
        Return item
    End Function

    Private Function BuildMonth1October() As ListItem
        Dim item As New ListItem()
        item.Value = "10"
        item.Text = "October"
        Return item
    End Function

    Private Function BuildMonth1November() As ListItem
        Dim item As New ListItem()
        item.Value = "11"
        item.Text = "November"
        Return item
    End Function

    Private Function BuildMonth1December() As ListItem
        Dim item As New ListItem()
        item.Value = "12"
        item.Text = "December"
        Return item
    End Function

    ''' <summary>
    ''' Add order fixes each item's index, so January is at index 0 with value "1"; SelectedIndex is
    ''' always one less than the month number.
    ''' </summary>
    Private Sub BuildMonth1Items(ByVal items As ListItemCollection)
        items.Add(BuildMonth1January())
        items.Add(BuildMonth1February())
        items.Add(BuildMonth1March())
        items.Add(BuildMonth1April())
        items.Add(BuildMonth1May())
        items.Add(BuildMonth1June())
        items.Add(BuildMonth1July())
        items.Add(BuildMonth1August())
        items.Add(BuildMonth1September())
        items.Add(BuildMonth1October())
        items.Add(BuildMonth1November())
        items.Add(BuildMonth1December())
    End Sub

    Private Function BuildControlLstMonth1() As ListBox
        Dim ctl As New ListBox()
        lstMonth1 = ctl
        ctl.ApplyStyleSheetSkin(Me)
        ctl.ID = "lstMonth1"
        ctl.Font.Size = FontUnit.XSmall
        ctl.Rows = 1
        ' Changing the month submits the form at once, while the computer list has no AutoPostBack
        ' and waits for a button press.
        ctl.AutoPostBack = True
        BuildMonth1Items(ctl.Items)
        Return ctl
    End Function

    ''' <summary>
    ''' Only Text is set; a ListItem with no Value reports its Text as its value, so selecting this
    ''' item gives SelectedValue "2000".
    ''' </summary>
    Private Function BuildYear1Item2000() As ListItem
        Dim item As New ListItem()
        item.Text = "2000"
        Return item
    End Function

    Private Function BuildYear1Item2001() As ListItem
        Dim item As New ListItem()
        item.Text = "2001"
        Return item
    End Function

    Private Function BuildYear1Item2002() As ListItem
        Dim item As New ListItem()
        item.Text = "2002"
        Return item
    End Function

    Private Function BuildYear1Item2003() As ListItem
        Dim item As New ListItem()
        item.Text = "2003"
        Return item
    End Function

    Private Function BuildYear1Item2004() As ListItem
        Dim item As New ListItem()
        item.Text = "2004"
        Return item
    End Function

    Private Function BuildYear1Item2005() As ListItem
        Dim item As New ListItem()
        item.Text = "2005"
        Return item
    End Function

    Private Function BuildYear1Item2006() As ListItem
        Dim item As New ListItem()
        item.Text = "2006"
        Return item
    End Function

    Private Function BuildYear1Item2007() As ListItem
        Dim item As New ListItem()
        item.Text = "2007"
        Return item
    End Function

    Private Function BuildYear1Item2008() As ListItem
        Dim item As New ListItem()
        item.Text = "2008"
        Return item
    End Function

    Private Function BuildYear1Item2009() As ListItem
        Dim item As New ListItem()
        item.Text = "2009"
        Return item
    End Function

    Private Function BuildYear1Item2010() As ListItem
        Dim item As New ListItem()
        item.Text = "2010"
        Return item
    End Function

    Private Function BuildYear1Item2011() As ListItem
        Dim item As New ListItem()
        item.Text = "2011"
        Return item
    End Function

    Private Function BuildYear1Item2012() As ListItem
        Dim item As New ListItem()
        item.Text = "2012"
        Return item
    End Function

    Private Function BuildYear1Item2013() As ListItem
        Dim item As New ListItem()
        item.Text = "2013"
        Return item
    End Function

    Private Function BuildYear1Item2014() As ListItem
        Dim item As New ListItem()
        item.Text = "2014"
        Return item
    End Function

    Private Function BuildYear1Item2015() As ListItem
        Dim item As New ListItem()
        item.Text = "2015"
        Return item
    End Function

    Private Function BuildYear1Item2016() As ListItem
        Dim item As New ListItem()
        item.Text = "2016"
        Return item
    End Function

    Private Function BuildYear1Item2017() As ListItem
        Dim item As New ListItem()
        item.Text = "2017"
        Return item
    End Function

    Private Function BuildYear1Item2018() As ListItem
        Dim item As New ListItem()
        item.Text = "2018"
        Return item
    End Function

    Private Function BuildYear1Item2019() As ListItem
        Dim item As New ListItem()
        item.Text = "2019"
        Return item
    End Function

    Private Function BuildYear1Item2020() As ListItem
        Dim item As New ListItem()
        item.Text = "2020"
        Return item
    End Function

    Private Function BuildYear1Item2021() As ListItem
        Dim item As New ListItem()
        item.Text = "2021"
        Return item
    End Function

    Private Function BuildYear1Item2022() As ListItem
        Dim item As New ListItem()
        item.Text = "2022"
        Return item
    End Function

    Private Function BuildYear1Item2023() As ListItem
        Dim item As New ListItem()
        item.Text = "2023"
        Return item
    End Function

    Private Function BuildYear1Item2024() As ListItem
        Dim item As New ListItem()
        item.Text = "2024"
        Return item
    End Function

    Private Function BuildYear1Item2025() As ListItem
        Dim item As New ListItem()
        item.Text = "2025"
        Return item
    End Function

    Private Function BuildYear1Item2026() As ListItem
        Dim item As New ListItem()
        item.Text = "2026"
        Return item
    End Function

    Private Function BuildYear1Item2027() As ListItem
        Dim item As New ListItem()
        item.Text = "2027"
        Return item
    End Function

    Private Function BuildYear1Item2028() As ListItem
        Dim item As New ListItem()
        item.Text = "2028"
        Return item
    End Function

    Private Function BuildYear1Item2029() As ListItem
        Dim item As New ListItem()
        item.Text = "2029"
        Return item
    End Function

    Private Function BuildYear1Item2030() As ListItem
        Dim item As New ListItem()
        item.Text = "2030"
        Return item
    End Function

    ''' <summary>
    ''' Adds 31 items, 2000 through 2030 inclusive, in ascending order, so a year's index is the
    ''' year minus 2000: for example, 2013 is at index 13. Any year outside this range cannot be
    ''' selected unless an item is added for it.
    ''' </summary>
    Private Sub BuildYear1Items(ByVal items As ListItemCollection)
        items.Add(BuildYear1Item2000())
        items.Add(BuildYear1Item2001())
        items.Add(BuildYear1Item2002())
        items.Add(BuildYear1Item2003())
        items.Add(BuildYear1Item2004())
        items.Add(BuildYear1Item2005())
        items.Add(BuildYear1Item2006())
        items.Add(BuildYear1Item2007())
        items.Add(BuildYear1Item2008())
        items.Add(BuildYear1Item2009())
        items.Add(BuildYear1Item2010())
        items.Add(BuildYear1Item2011())
        items.Add(BuildYear1Item2012())
        items.Add(BuildYear1Item2013())
        items.Add(BuildYear1Item2014())
        items.Add(BuildYear1Item2015())
        items.Add(BuildYear1Item2016())
        items.Add(BuildYear1Item2017())
        items.Add(BuildYear1Item2018())
        items.Add(BuildYear1Item2019())
        items.Add(BuildYear1Item2020())
        items.Add(BuildYear1Item2021())
        items.Add(BuildYear1Item2022())
        items.Add(BuildYear1Item2023())
        items.Add(BuildYear1Item2024())
        items.Add(BuildYear1Item2025())
        items.Add(BuildYear1Item2026())
        items.Add(BuildYear1Item2027())
        items.Add(BuildYear1Item2028())
        items.Add(BuildYear1Item2029())
        items.Add(BuildYear1Item2030())
    End Sub

    Private Function BuildControlLstYear1() As ListBox
        Dim ctl As New ListBox()
        lstYear1 = ctl
        ctl.ApplyStyleSheetSkin(Me)
        ctl.ID = "lstYear1"
        ctl.Font.Size = FontUnit.XSmall
        ctl.Rows = 1
        ' Like the month list, a new year choice posts back at once.
        ctl.AutoPostBack = True
        BuildYear1Items(ctl.Items)
        Return ctl
    End Function

    ''' <summary>
    ''' Mirrors the first computer list under its own ID, so the two selections post back as
    ''' separate form values.
    ''' </summary>
    Private Function BuildControlLstComputer2() As ListBox
        Dim ctl As New ListBox()
        lstComputer2 = ctl
        ctl.ApplyStyleSheetSkin(Me)
        ctl.ID = "lstComputer2"
        ctl.Font.Size = FontUnit.XSmall
        ctl.Rows = 1
        Return ctl
    End Function

    ''' <summary>
    ''' The second month list gets its own ListItem objects. Selected is a property of each item, so
    ''' sharing instances with the first list would make a choice in one list mark the same item in
    ''' the other.
    ''' </summary>
    Private Function BuildMonth2January() As ListItem
        Dim item As New ListItem()
        item.Value = "1"
        item.Text = "January"
        Return item
    End Function

    Private Function BuildMonth2February() As ListItem
        Dim item As New ListItem()
        item.Value = "2"
        item.Text = "February"
        Return item
    End Function

    Private Function BuildMonth2March() As ListItem
        Dim item As New ListItem()
        item.Value = "3"
        item.Text = "March"
        Return item
    End Function

    Private Function BuildMonth2April() As ListItem
        Dim item As New ListItem()
        item.Value = "4"
        item.Text = "April"
        Return item
    End Function

    Private Function BuildMonth2May() As ListItem
        Dim item As New ListItem()
        item.Value = "5"
        item.Text = "May"
        Return item
    End Function

    Private Function BuildMonth2June() As ListItem
        Dim item As New ListItem()
        item.Value = "6"
        item.Text = "June"
        Return item
    End Function

    Private Function BuildMonth2July() As ListItem
        Dim item As New ListItem()
        item.Value = "7"
        item.Text = "July"
        Return item
    End Function

    Private Function BuildMonth2August() As ListItem
        Dim item As New ListItem()
        item.Value = "8"
        item.Text = "August"
        Return item
    End Function

    Private Function BuildMonth2September() As ListItem
        Dim item As New ListItem()
        item.Value = "9"
        item.Text = "September"
        Return item
    End Function

    Private Function BuildMonth2October() As ListItem
        Dim item As New ListItem()
        item.Value = "10"
        item.Text = "October"
        Return item
    End Function

    Private Function BuildMonth2November() As ListItem
        Dim item As New ListItem()
        item.Value = "11"
        item.Text = "November"
        Return item
    End Function

    Private Function BuildMonth2December() As ListItem
        Dim item As New ListItem()
        item.Value = "12"
        item.Text = "December"
        Return item
    End Function

    ''' <summary>
    ''' Same order and values as the first month list, so index and value relations match between
    ''' the two sides, for example index 4 with value "5" for May.
    ''' </summary>
    Private Sub BuildMonth2Items(ByVal items As ListItemCollection)
        items.Add(BuildMonth2January())
        items.Add(BuildMonth2February())
        items.Add(BuildMonth2March())
        items.Add(BuildMonth2April())
        items.Add(BuildMonth2May())
        items.Add(BuildMonth2June())
        items.Add(BuildMonth2July())
        items.Add(BuildMonth2August())
        items.Add(BuildMonth2September())
        items.Add(BuildMonth2October())
        items.Add(BuildMonth2November())
        items.Add(BuildMonth2December())
    End Sub

    Private Function BuildControlLstMonth2() As ListBox
        Dim ctl As New ListBox()
        lstMonth2 = ctl
        ctl.ApplyStyleSheetSkin(Me)
        ctl.ID = "lstMonth2"
        ctl.Font.Size = FontUnit.XSmall
        ctl.Rows = 1
        ctl.AutoPostBack = True
        BuildMonth2Items(ctl.Items)
        Return ctl
    End Function

    Private Function BuildYear2Item2000() As ListItem
        Dim item As New ListItem()
        item.Text = "2000"
        Return item
    End Function

    Private Function BuildYear2Item2001() As ListItem
        Dim item As New ListItem()
        item.Text = "2001"
        Return item
    End Function

    Private Function BuildYear2Item2002() As ListItem
        Dim item As New ListItem()
        item.Text = "2002"
        Return item
    End Function

    Private Function BuildYear2Item2003() As ListItem
        Dim item As New ListItem()
        item.Text = "2003"
        Return item
    End Function

    Private Function BuildYear2Item2004() As ListItem
        Dim item As New ListItem()
        item.Text = "2004"
        Return item
    End Function

    Private Function BuildYear2Item2005() As ListItem
        Dim item As New ListItem()
        item.Text = "2005"
        Return item
    End Function

    Private Function BuildYear2Item2006() As ListItem
        Dim item As New ListItem()
        item.Text = "2006"
        Return item
    End Function

    Private Function BuildYear2Item2007() As ListItem
        Dim item As New ListItem()
        item.Text = "2007"
        Return item
    End Function

    Private Function BuildYear2Item2008() As ListItem
        Dim item As New ListItem()
        item.Text = "2008"
        Return item
    End Function

    Private Function BuildYear2Item2009() As ListItem
        Dim item As New ListItem()
        item.Text = "2009"
        Return item
    End Function

    Private Function BuildYear2Item2010() As ListItem
        Dim item As New ListItem()
        item.Text = "2010"
        Return item
    End Function

    Private Function BuildYear2Item2011() As ListItem
        Dim item As New ListItem()
        item.Text = "2011"
        Return item
    End Function

    Private Function BuildYear2Item2012() As ListItem
        Dim item As New ListItem()
        item.Text = "2012"
        Return item
    End Function

    Private Function BuildYear2Item2013() As ListItem
        Dim item As New ListItem()
        item.Text = "2013"
        Return item
    End Function

    Private Function BuildYear2Item2014() As ListItem
        Dim item As New ListItem()
        item.Text = "2014"
        Return item
    End Function

    Private Function BuildYear2Item2015() As ListItem
        Dim item As New ListItem()
        item.Text = "2015"
        Return item
    End Function

    Private Function BuildYear2Item2016() As ListItem
        Dim item As New ListItem()
        item.Text = "2016"
        Return item
    End Function

    Private Function BuildYear2Item2017() As ListItem
        Dim item As New ListItem()
        item.Text = "2017"
        Return item
    End Function

    Private Function BuildYear2Item2018() As ListItem
        Dim item As New ListItem()
        item.Text = "2018"
        Return item
    End Function

    Private Function BuildYear2Item2019() As ListItem
        Dim item As New ListItem()
        item.Text = "2019"
        Return item
    End Function

    Private Function BuildYear2Item2020() As ListItem
        Dim item As New ListItem()
        item.Text = "2020"
        Return item
    End Function

    Private Function BuildYear2Item2021() As ListItem
        Dim item As New ListItem()
        item.Text = "2021"
        Return item
    End Function

    Private Function BuildYear2Item2022() As ListItem
        Dim item As New ListItem()
        item.Text = "2022"
        Return item
    End Function

    Private Function BuildYear2Item2023() As ListItem
        Dim item As New ListItem()
        item.Text = "2023"
        Return item
    End Function

    Private Function BuildYear2Item2024() As ListItem
        Dim item As New ListItem()
        item.Text = "2024"
        Return item
    End Function

    Private Function BuildYear2Item2025() As ListItem
        Dim item As New ListItem()
        item.Text = "2025"
        Return item
    End Function

    Private Function BuildYear2Item2026() As ListItem
        Dim item As New ListItem()
        item.Text = "2026"
        Return item
    End Function

    Private Function BuildYear2Item2027() As ListItem
        Dim item As New ListItem()
        item.Text = "2027"
        Return item
    End Function

    Private Function BuildYear2Item2028() As ListItem
        Dim item As New ListItem()
        item.Text = "2028"
        Return item
    End Function

    Private Function BuildYear2Item2029() As ListItem
        Dim item As New ListItem()
        item.Text = "2029"
        Return item
    End Function

    Private Function BuildYear2Item2030() As ListItem
        Dim item As New ListItem()
        item.Text = "2030"
        Return item
    End Function

    ''' <summary>
    ''' Same 2000–2030 range as the first year list; both lists must change together if the range
    ''' changes, or the two sides will offer different years.
    ''' </summary>
    Private Sub BuildYear2Items(ByVal items As ListItemCollection)
        items.Add(BuildYear2Item2000())
        items.Add(BuildYear2Item2001())
        items.Add(BuildYear2Item2002())
        items.Add(BuildYear2Item2003())
        items.Add(BuildYear2Item2004())
        items.Add(BuildYear2Item2005())
        items.Add(BuildYear2Item2006())
        items.Add(BuildYear2Item2007())
        items.Add(BuildYear2Item2008())
        items.Add(BuildYear2Item2009())
        items.Add(BuildYear2Item2010())
        items.Add(BuildYear2Item2011())
        items.Add(BuildYear2Item2012())
        items.Add(BuildYear2Item2013())
        items.Add(BuildYear2Item2014())
        items.Add(BuildYear2Item2015())
        items.Add(BuildYear2Item2016())
        items.Add(BuildYear2Item2017())
        items.Add(BuildYear2Item2018())
        items.Add(BuildYear2Item2019())
        items.Add(BuildYear2Item2020())
        items.Add(BuildYear2Item2021())
        items.Add(BuildYear2Item2022())
        items.Add(BuildYear2Item2023())
        items.Add(BuildYear2Item2024())
        items.Add(BuildYear2Item2025())
        items.Add(BuildYear2Item2026())
        items.Add(BuildYear2Item2027())
        items.Add(BuildYear2Item2028())
        items.Add(BuildYear2Item2029())
        items.Add(BuildYear2Item2030())
    End Sub

    Private Function BuildControlLstYear2() As ListBox
        Dim ctl As New ListBox()
        lstYear2 = ctl
        ctl.ApplyStyleSheetSkin(Me)
        ctl.ID = "lstYear2"
        ctl.Font.Size = FontUnit.XSmall
        ctl.Rows = 1
        ctl.AutoPostBack = True
        BuildYear2Items(ctl.Items)
        Return ctl
    End Function

    ''' <summary>
    ''' Buttons submit the form by default, so clicking either one posts every list's current
    ''' selection along with the click.
    ''' </summary>
    Private Function BuildControlBtnCancel() As Button
        Dim ctl As New Button()
        btnCancel = ctl
        ctl.ApplyStyleSheetSkin(Me)
        ctl.ID = "btnCancel"
        ctl.Font.Size = FontUnit.XSmall
        ' The caption is fixed here; what the button does when clicked depends on handlers
        ' attached elsewhere, since automatic wiring by method name is off.
        ctl.Text = "Clear Form"
        Return ctl
    End Function

    Private Function BuildControlBtnSubmit() As Button
        Dim ctl As New Button()
        btnSubmit = ctl
        ctl.ApplyStyleSheetSkin(Me)
        ctl.ID = "btnSubmit"
        ctl.Font.Size = FontUnit.XSmall
        ctl.Text = "Perform Query"
        Return ctl
    End Function

    ''' <summary>
    ''' Children are added in render order: resource text, first computer list, "Month:" literal,
    ''' month list, "Year:" literal, year list, then the same sequence for the second side, then the
    ''' two buttons. Moving a call moves that control in the HTML.
    ''' </summary>
    Private Function BuildControlView1() As View
        Dim ctl As New View()
        View1 = ctl
        ctl.ID = "View1"
        Dim parser As IParserAccessor = ctl
        ' Starts at 17763, where the head segment ended, and runs 1536 characters to 19299, the
        ' offset used by the next segment.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(17763, 1536, True))
        parser.AddParsedSubObject(BuildControlLstComputer1())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            <span style=""font-size: 10pt"">&nbsp; Month:" & vbCrLf & "                                                "))
        parser.AddParsedSubObject(BuildControlLstMonth1())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                &nbsp; Year:" & vbCrLf & "                                                "))
        parser.AddParsedSubObject(BuildControlLstYear1())
        ' 19299 + 1224 = 20523, which is where the segment before the buttons begins.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(19299, 1224, True))
        parser.AddParsedSubObject(BuildControlLstComputer2())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            <span style=""font-size: 10pt"">&nbsp; Month:" & vbCrLf & "                                                "))
        parser.AddParsedSubObject(BuildControlLstMonth2())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                &nbsp; Year:" & vbCrLf & "                                                "))
        parser.AddParsedSubObject(BuildControlLstYear2())
        ' 20523 + 364 = 20887, the offset at which the first segment of View2 begins.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(20523, 364, True))
        parser.AddParsedSubObject(BuildControlBtnCancel())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
        parser.AddParsedSubObject(BuildControlBtnSubmit())
        ' Closes the cell, row and table that were opened in the earlier markup of this view, so
        ' it must stay after the submit button.
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            </td>" & vbCrLf & "                        </tr>" & vbCrLf & "                    </table>" & vbCrLf & "                    <br />" & vbCrLf & "                "))
        Return ctl
    End Function

    ''' <summary>
    ''' The text is not set here, so the label renders empty until a value is assigned; Larger makes
    ''' it one size step above its parent's font.
    ''' </summary>
    Private Function BuildControlLblComputer1() As Label
        Dim ctl As New Label()
        lblComputer1 = ctl
        ctl.ApplyStyleSheetSkin(Me)
        ctl.ID = "lblComputer1"
        ctl.Font.Size = FontUnit.Larger
        ctl.Font.Bold = False
        ctl.Font.Underline = True
        Return ctl
    End Function

    Private Function BuildControlLblComputer2() As Label
        Dim ctl As New Label()
        lblComputer2 = ctl
        ctl.ApplyStyleSheetSkin(Me)
        ctl.ID = "lblComputer2"
        ctl.Font.Size = FontUnit.Larger
        ctl.Font.Bold = False
        ctl.Font.Underline = True
        Return ctl
    End Function

    ''' <summary>
    ''' FieldHeaderStyle styles the header cell of each field row in the DetailsView, the column
    ''' that shows field names, rendering it bold white on steel blue.
    ''' </summary>
    Private Sub BuildListComputer1FieldHeaderStyle(ByVal itemStyle As TableItemStyle)
        itemStyle.BackColor = System.Drawing.Color.SteelBlue
        itemStyle.Font.Bold = True
        itemStyle.ForeColor = System.Drawing.Color.White
    End Sub

    Private Function BuildControlListComputer1() As DetailsView
        Dim ctl As New DetailsView()
        listComputer1 = ctl
        ctl.ApplyStyleSheetSkin(Me)
        ctl.ID = "listComputer1"
        ctl.Font.Size = FontUnit.Smaller
        ' A 50-pixel height on a rendered table acts as a floor; rows with more content still push
        ' it taller.
        ctl.Height = New Unit(50.0, UnitType.Pixel)
        BuildListComputer1FieldHeaderStyle(ctl.FieldHeaderStyle)
        Return ctl
    End Function

    Private Sub BuildListComputer2FieldHeaderStyle(ByVal itemStyle As TableItemStyle)
        itemStyle.BackColor = System.Drawing.Color.SteelBlue
        itemStyle.Font.Bold = True
        itemStyle.ForeColor = System.Drawing.Color.White
    End Sub

    Private Function BuildControlListComputer2() As DetailsView
        Dim ctl As New DetailsView()
        listComputer2 = ctl
        ctl.ApplyStyleSheetSkin(Me)
        ctl.ID = "listComputer2"
        ctl.Font.Size = FontUnit.Smaller
        ctl.Height = New Unit(50.0, UnitType.Pixel)
        BuildListComputer2FieldHeaderStyle(ctl.FieldHeaderStyle)
        Return ctl
    End Function

    Private Sub BuildGridSoft1HeaderStyle(ByVal itemStyle As TableItemStyle)
        itemStyle.BackColor = System.Drawing.Color.SteelBlue
        itemStyle.ForeColor = System.Drawing.Color.White
    End Sub

    Private Sub BuildGridSoft1AlternatingRowStyle(ByVal itemStyle As TableItemStyle)
        itemStyle.BorderStyle = BorderStyle.Solid
    End Sub

    Private Sub BuildGridSoft1RowStyle(ByVal itemStyle As TableItemStyle)
        itemStyle.HorizontalAlign = HorizontalAlign.Center
        itemStyle.Wrap = False
    End Sub

    ''' <summary>
    ''' With Visible False the grid renders no markup at all, so results appear only after the grid
    ''' is made visible, typically once it has been bound to data.
    ''' </summary>
    Private Function BuildControlGridSoft1() As GridView
        Dim ctl As New GridView()
        gridSoft1 = ctl
        ctl.ApplyStyleSheetSkin(Me)
        ctl.ID = "gridSoft1"
        ctl.BorderStyle = BorderStyle.Solid
        ctl.BorderWidth = New Unit(1.0, UnitType.Pixel)
        ' Places the caption above the grid when a caption is assigned; no caption is set here.
        ctl.CaptionAlign = TableCaptionAlign.Top
        ctl.CellPadding = 1
        ctl.Font.Size = FontUnit.Smaller
        ctl.HorizontalAlign = HorizontalAlign.Center
        ' The four result grids all start hidden; each must be made visible on its own.
        ctl.Visible = False
        BuildGridSoft1HeaderStyle(ctl.HeaderStyle)
        BuildGridSoft1AlternatingRowStyle(ctl.AlternatingRowStyle)
        BuildGridSoft1RowStyle(ctl.RowStyle)
        Return ctl
    End Function

    Private Sub BuildGridSoft2HeaderStyle(ByVal itemStyle As TableItemStyle)
        itemStyle.BackColor = System.Drawing.Color.SteelBlue
        itemStyle.ForeColor = System.Drawing.Color.White
    End Sub

    Private Sub BuildGridSoft2AlternatingRowStyle(ByVal itemStyle As TableItemStyle)
        itemStyle.BorderStyle = BorderStyle.Solid
    End Sub

    Private Sub BuildGridSoft2RowStyle(ByVal itemStyle As TableItemStyle)
        itemStyle.HorizontalAlign = HorizontalAlign.Center
        itemStyle.Wrap = False
    End Sub

    ''' <summary>
    ''' The second software grid repeats the first grid's settings exactly, so the two tables line
    ''' up side by side; a style change to one should be mirrored in the other.
    ''' </summary>
    Private Function BuildControlGridSoft2() As GridView
        Dim ctl As New GridView()
        gridSoft2 = ctl
        ctl.ApplyStyleSheetSkin(Me)
        ctl.ID = "gridSoft2"
        ctl.BorderStyle = BorderStyle.Solid
        ctl.BorderWidth = New Unit(1.0, UnitType.Pixel)
        ctl.CaptionAlign = TableCaptionAlign.Top
        ctl.CellPadding = 1
        ctl.Font.Size = FontUnit.Smaller
        ctl.HorizontalAlign = HorizontalAlign.Center
        ctl.Visible = False
        BuildGridSoft2HeaderStyle(ctl.HeaderStyle)
        BuildGridSoft2AlternatingRowStyle(ctl.AlternatingRowStyle)
        BuildGridSoft2RowStyle(ctl.RowStyle)
        Return ctl
    End Function

    Private Sub BuildGridExtraSoftHeaderStyle(ByVal itemStyle As TableItemStyle)
        itemStyle.BackColor = System.Drawing.Color.SteelBlue
        itemStyle.ForeColor = System.Drawing.Color.White
    End Sub

    Private Sub BuildGridExtraSoftAlternatingRowStyle(ByVal itemStyle As TableItemStyle)
        itemStyle.BorderStyle = BorderStyle.Solid
    End Sub

    ''' <summary>
    ''' Rows of this grid use red text, in contrast with the blue used by gridMissingSoft, so the
    ''' two lists of differences can be told apart.
    ''' </summary>
    Private Sub BuildGridExtraSoftRowStyle(ByVal itemStyle As TableItemStyle)
        itemStyle.HorizontalAlign = HorizontalAlign.Center
        itemStyle.Wrap = False
        itemStyle.ForeColor = System.Drawing.Color.Red
    End Sub

    Private Function BuildControlGridExtraSoft() As GridView
        Dim ctl As New GridView()
        gridExtraSoft = ctl
        ctl.ApplyStyleSheetSkin(Me)
        ctl.ID = "gridExtraSoft"
        ctl.BorderStyle = BorderStyle.Solid
        ctl.BorderWidth = New Unit(1.0, UnitType.Pixel)
        ctl.CaptionAlign = TableCaptionAlign.Top
        ctl.CellPadding = 1
        ctl.Font.Size = FontUnit.Smaller
        ctl.HorizontalAlign = HorizontalAlign.Center
        ctl.Visible = False
        BuildGridExtraSoftHeaderStyle(ctl.HeaderStyle)
        BuildGridExtraSoftAlternatingRowStyle(ctl.AlternatingRowStyle)
        BuildGridExtraSoftRowStyle(ctl.RowStyle)
        Return ctl
    End Function

    Private Sub BuildGridMissingSoftHeaderStyle(ByVal itemStyle As TableItemStyle)
        itemStyle.BackColor = System.Drawing.Color.SteelBlue
        itemStyle.ForeColor = System.Drawing.Color.White
    End Sub

    Private Sub BuildGridMissingSoftAlternatingRowStyle(ByVal itemStyle As TableItemStyle)
        itemStyle.BorderStyle = BorderStyle.Solid
    End Sub

    Private Sub BuildGridMissingSoftRowStyle(ByVal itemStyle As TableItemStyle)
        itemStyle.HorizontalAlign = HorizontalAlign.Center
        itemStyle.Wrap = False
        ' Blue row text distinguishes this grid from the red gridExtraSoft.
        itemStyle.ForeColor = System.Drawing.Color.Blue
    End Sub

    Private Function BuildControlGridMissingSoft() As GridView
        Dim ctl As New GridView()
        gridMissingSoft = ctl
        ctl.ApplyStyleSheetSkin(Me)
        ctl.ID = "gridMissingSoft"
        ctl.BorderStyle = BorderStyle.Solid
        ctl.BorderWidth = New Unit(1.0, UnitType.Pixel)
        ctl.CaptionAlign = TableCaptionAlign.Top
        ctl.CellPadding = 1
        ctl.Font.Size = FontUnit.Smaller
        ctl.HorizontalAlign = HorizontalAlign.Center
        ctl.Visible = False
        BuildGridMissingSoftHeaderStyle(ctl.HeaderStyle)
        BuildGridMissingSoftAlternatingRowStyle(ctl.AlternatingRowStyle)
        BuildGridMissingSoftRowStyle(ctl.RowStyle)
        Return ctl
    End Function

    ''' <summary>
    ''' Builds a two-column table: labels, then details views, then the two software grids, then the
    ''' extra and missing grids, with the first computer on the left and the second on the right.
    ''' Each literal between a pair closes one cell and opens the next.
    ''' </summary>
    Private Function BuildControlView2() As View
        Dim ctl As New View()
        View2 = ctl
        ctl.ID = "View2"
        Dim parser As IParserAccessor = ctl
        ' The resource offsets keep running end to end: 20887 + 456 = 21343, 21343 + 440 = 21783,
        ' 21783 + 261 = 22044, and 22044 + 329 = 22373, which is where the form segment begins.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(20887, 456, True))
        parser.AddParsedSubObject(BuildControlLblComputer1())
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(21343, 440, True))
        parser.AddParsedSubObject(BuildControlLblComputer2())
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(21783, 261, True))
        parser.AddParsedSubObject(BuildControlListComputer1())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            </td>" & vbCrLf & "                            <td valign=""top"">" & vbCrLf & "                                "))
        parser.AddParsedSubObject(BuildControlListComputer2())
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(22044, 329, True))
        parser.AddParsedSubObject(BuildControlGridSoft1())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            </td>" & vbCrLf & "                            <td valign=""top"">" & vbCrLf & "                                "))
        parser.AddParsedSubObject(BuildControlGridSoft2())
        ' Ends the row of software grids, inserts a blank spacer row that spans both columns, and
        ' opens the cell for the extra and missing grids.
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            </td>" & vbCrLf & "                        </tr>" & vbCrLf & "                        <tr><td colspan=""2"">&nbsp;</td></tr>" & vbCrLf & "                        <tr>" & vbCrLf & "                            <td valign=""top"">" & vbCrLf & "                                "))
        parser.AddParsedSubObject(BuildControlGridExtraSoft())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            </td>" & vbCrLf & "                            <td valign=""top"">" & vbCrLf & "                                "))
        parser.AddParsedSubObject(BuildControlGridMissingSoft())
        ' Closes the last row and the table of results before the view ends.
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            </td>" & vbCrLf & "                        </tr>" & vbCrLf & "                    </table>" & vbCrLf & vbCrLf & "                    <br /><br />" & vbCrLf & vbCrLf & "                "))
        Return ctl
    End Function

    ''' <summary>
    ''' A MultiView renders only its active view. ActiveViewIndex is not set here, so it keeps its
    ''' default of -1 and neither view shows until it is set. View1 is added first and View2 second,
    ''' so index 0 shows the query form and index 1 the results.
    ''' </summary>
    Private Function BuildControlMultiView1() As MultiView
        Dim ctl As New MultiView()
        MultiView1 = ctl
        ctl.ID = "MultiView1"
        Dim parser As IParserAccessor = ctl
        ' Only whitespace literals sit between the views, so the Views collection contains just
        ' View1 and View2.
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
        parser.AddParsedSubObject(BuildControlView1())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
        parser.AddParsedSubObject(BuildControlView2())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            "))
        Return ctl
    End Function

    ''' <summary>
    ''' Has no styling and starts hidden, so it produces no markup unless it is made visible.
    ''' </summary>
    Private Function BuildControlGridAppSettings() As GridView
        Dim ctl As New GridView()
        gridAppSettings = ctl
        ctl.ApplyStyleSheetSkin(Me)
        ctl.ID = "gridAppSettings"
        ctl.Visible = False
        Return ctl
    End Function

    ''' <summary>
    ''' The page's only server form. Every list and button sits inside it through the MultiView, so
    ''' their values post back with it.
    ''' </summary>
    Private Function BuildControlForm1() As HtmlForm
        Dim ctl As New HtmlForm()
        form1 = ctl
        ctl.ID = "form1"
        Dim parser As IParserAccessor = ctl
        ' The last resource segment runs from 22373 to 23375 (22373 + 1002) and precedes the
        ' MultiView.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(22373, 1002, True))
        parser.AddParsedSubObject(BuildControlMultiView1())
        ' Closes the layout table after the MultiView; gridAppSettings is therefore placed outside
        ' that table but inside the div that the next literal closes.
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & vbCrLf & "    " & vbCrLf & "        </td>" & vbCrLf & "        <td style=""width: 24px"">&nbsp;</td>    " & vbCrLf & "      </tr>" & vbCrLf & "    </table>" & vbCrLf))
        parser.AddParsedSubObject(BuildControlGridAppSettings())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    </div>" & vbCrLf & "    "))
        Return ctl
    End Function

    ''' <summary>
    ''' InitializeCulture runs before any control is created, so culture settings are in place while
    ''' the tree is built. The calls then append, in order, the doctype and html opening, the head,
    ''' the body opening, the form, and the closing tags.
    ''' </summary>
    Private Sub BuildControlTree(ByVal pageControl As comparecomputers_aspx)
        Me.InitializeCulture()
        Dim parser As IParserAccessor = pageControl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd"">" & vbCrLf & vbCrLf & "<html xmlns=""http://www.w3.org/1999/xhtml"" >" & vbCrLf))
        parser.AddParsedSubObject(BuildHeadControl())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "<body>" & vbCrLf & "    "))
        parser.AddParsedSubObject(BuildControlForm1())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf))
    End Sub

    Protected Overrides Sub FrameworkInitialize()
        ' The base class runs first so the page's own setup is complete before child controls are
        ' added.
        MyBase.FrameworkInitialize()
        ' Must come before BuildControlTree, because every resource-based literal created while
        ' building the tree reads its text through this pointer; offset 0 marks the start of the
        ' resource.
        Me.SetStringResourcePointer(stringResource, 0)
        BuildControlTree(Me)
        ' Attaches the two cached paths to this instance; they are the page markup and its
        ' code-behind.
        Me.AddWrappedFileDependencies(fileDependencies)
        ' Turns on request validation, so form, query string and cookie values are checked when
        ' they are first read and a flagged value raises an exception instead of reaching the page
        ' code.
        Me.Request.ValidateInput()
    End Sub

    ''' <summary>
    ''' Returns a fixed value, the same for every instance and request, which the page framework
    ''' uses to identify this page type.
    ''' </summary>
    Public Overrides Function GetTypeHashCode() As Integer
        Return 249929673
    End Function

    ''' <summary>
    ''' Passes the request straight to the base class, which runs the whole page lifecycle,
    ''' including FrameworkInitialize.
    ''' </summary>
    Public Overrides Sub ProcessRequest(ByVal context As HttpContext)
        MyBase.ProcessRequest(context)
    End Sub
End Class
End Namespace
