Option Strict On
Option Explicit On


Partial Public Class RequestInfoForm

    '''<summary>
    '''backbuttonLink control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents backbuttonLink As Global.System.Web.UI.HtmlControls.HtmlAnchor

    '''<summary>
    '''divHeader control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents divHeader As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''divInvalidSetup control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents divInvalidSetup As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''divValidSetup control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents divValidSetup As Global.System.Web.UI.HtmlControls.HtmlGenericControl
End Class
