Option Strict On
Option Explicit On


Partial Public Class Summary

    '''<summary>
    '''lstActiveMonth control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lstActiveMonth As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''lblActiveYear control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblActiveYear As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''gridMonth0 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents gridMonth0 As Global.System.Web.UI.WebControls.GridView

    '''<summary>
    '''gridMonth1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents gridMonth1 As Global.System.Web.UI.WebControls.GridView

    '''<summary>
    '''gridMonth2 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents gridMonth2 As Global.System.Web.UI.WebControls.GridView

    '''<summary>
    '''gridMonth3 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents gridMonth3 As Global.System.Web.UI.WebControls.GridView

    '''<summary>
    '''gridMonth4 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents gridMonth4 As Global.System.Web.UI.WebControls.GridView

    '''<summary>
    '''gridMonth5 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents gridMonth5 As Global.System.Web.UI.WebControls.GridView

    '''<summary>
    '''divHardDrive control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents divHardDrive As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''gridHD control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents gridHD As Global.System.Web.UI.WebControls.GridView

    '''<summary>
    '''divRAM control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents divRAM As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''gridRam control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents gridRam As Global.System.Web.UI.WebControls.GridView

    '''<summary>
    '''divIsSoftYes control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents divIsSoftYes As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''gridSoftYes control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents gridSoftYes As Global.System.Web.UI.WebControls.GridView

    '''<summary>
    '''gridAppSettings control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents gridAppSettings As Global.System.Web.UI.WebControls.GridView

    '''<summary>
    '''gridSoftYesSettings control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents gridSoftYesSettings As Global.System.Web.UI.WebControls.GridView

    '''<summary>
    '''gridSoftNoSettings control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents gridSoftNoSettings As Global.System.Web.UI.WebControls.GridView

    '''<summary>
    '''frmSummary control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents frmSummary As Global.System.Web.UI.HtmlControls.HtmlForm
End Class
