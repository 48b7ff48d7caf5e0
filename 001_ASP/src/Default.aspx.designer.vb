Partial Public Class _Default

    '''<summary>
    '''lblTop control.
    '''</summary>
    Protected WithEvents lblTop As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''gridSummary control.
    '''</summary>
    Protected WithEvents gridSummary As Global.System.Web.UI.WebControls.GridView

    '''<summary>
    '''View1 control.
    '''</summary>
    Protected WithEvents View1 As Global.System.Web.UI.WebControls.View

    '''<summary>
    '''gridSingle control.
    '''</summary>
    Protected WithEvents gridSingle As Global.System.Web.UI.WebControls.GridView

    '''<summary>
    '''View2 control.
    '''</summary>
    Protected WithEvents View2 As Global.System.Web.UI.WebControls.View

    '''<summary>
    '''MultiView1 control.
    '''</summary>
    Protected WithEvents MultiView1 As Global.System.Web.UI.WebControls.MultiView

    '''<summary>
    '''lblsqlstr control.
    '''</summary>
    Protected WithEvents lblsqlstr As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''lbliOrderAsc control.
    '''</summary>
    Protected WithEvents lbliOrderAsc As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''gridAppSettings control.
    '''</summary>
    Protected WithEvents gridAppSettings As Global.System.Web.UI.WebControls.GridView

    '''<summary>
    '''frmSearch control.
    '''</summary>
    Protected WithEvents frmSearch As Global.System.Web.UI.HtmlControls.HtmlForm
End Class
