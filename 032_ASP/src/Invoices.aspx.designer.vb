Partial Public Class InvPmt_Invoices

    '''<summary>
    '''FinalStyle control.
    '''</summary>
    Protected WithEvents FinalStyle As Global.System.Web.UI.HtmlControls.HtmlLink

    '''<summary>
    '''Head1 control.
    '''</summary>
    Protected WithEvents Head1 As Global.System.Web.UI.HtmlControls.HtmlHead

    '''<summary>
    '''imgEvent control.
    '''</summary>
    Protected WithEvents imgEvent As Global.System.Web.UI.WebControls.Image

    '''<summary>
    '''lblWelcome control.
    '''</summary>
    Protected WithEvents lblWelcome As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''CBInv0 control.
    '''</summary>
    Protected WithEvents CBInv0 As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''txtTest control.
    '''</summary>
    Protected WithEvents txtTest As Global.System.Web.UI.WebControls.TableRow

    '''<summary>
    '''tblInvoiceList control.
    '''</summary>
    Protected WithEvents tblInvoiceList As Global.System.Web.UI.WebControls.Table

    '''<summary>
    '''CmdGo control.
    '''</summary>
    Protected WithEvents CmdGo As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''cbEMail control.
    '''</summary>
    Protected WithEvents cbEMail As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''cmdBack control.
    '''</summary>
    Protected WithEvents cmdBack As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''cmdTest control.
    '''</summary>
    Protected WithEvents cmdTest As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''form1 control.
    '''</summary>
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm

End Class
