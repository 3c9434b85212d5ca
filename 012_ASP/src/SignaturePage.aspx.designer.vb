Partial Public Class SignaturePage

    '''<summary>
    '''btnSignatureAccept control.
    '''</summary>
    Protected WithEvents btnSignatureAccept As Global.System.Web.UI.HtmlControls.HtmlButton

    '''<summary>
    '''btnSignatureClear control.
    '''</summary>
    Protected WithEvents btnSignatureClear As Global.System.Web.UI.HtmlControls.HtmlButton

    '''<summary>
    '''divSignature control.
    '''</summary>
    Protected WithEvents divSignature As Global.System.Web.UI.HtmlControls.HtmlGenericControl

End Class
