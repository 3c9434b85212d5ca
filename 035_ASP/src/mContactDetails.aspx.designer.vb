Option Strict On
Option Explicit On

Partial Public Class Mobile_mContactDetails

    '''<summary>
    '''btnSelectAssignedTo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnSelectAssignedTo As Global.System.Web.UI.HtmlControls.HtmlAnchor

    '''<summary>
    '''btnSelectSalesRep control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnSelectSalesRep As Global.System.Web.UI.HtmlControls.HtmlAnchor

    '''<summary>
    '''btnAddGroup control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnAddGroup As Global.System.Web.UI.HtmlControls.HtmlButton

    '''<summary>
    '''btnSaveContact control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnSaveContact As Global.System.Web.UI.HtmlControls.HtmlInputButton

End Class
