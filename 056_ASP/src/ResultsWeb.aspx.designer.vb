Option Strict On
Option Explicit On


'''<summary>
'''ResultsWeb class.
'''</summary>
Partial Public Class ResultsWeb

    '''<summary>
    '''Form1 control.
    '''</summary>
    '''<remarks>
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Form1 As Global.System.Web.UI.HtmlControls.HtmlForm
End Class
