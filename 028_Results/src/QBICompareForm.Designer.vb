Partial Friend Class QBICompareForm
    Inherits System.Windows.Forms.Form

    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents frmReLink As System.Windows.Forms.GroupBox
    Public WithEvents txtProcessing As System.Windows.Forms.TextBox
    Public WithEvents frmProcessing As System.Windows.Forms.GroupBox
    Public WithEvents chkProdQty As System.Windows.Forms.CheckBox
    Public WithEvents chkCustBalDue As System.Windows.Forms.CheckBox
    Public WithEvents chkCompProd As System.Windows.Forms.CheckBox
    Public WithEvents chkCompInv As System.Windows.Forms.CheckBox
    Public WithEvents chkCompPay As System.Windows.Forms.CheckBox
    Public WithEvents chkCompEmpl As System.Windows.Forms.CheckBox
    Public WithEvents chkCompVend As System.Windows.Forms.CheckBox
    Public WithEvents chkCompCust As System.Windows.Forms.CheckBox
    Public WithEvents cmdExit As System.Windows.Forms.Button
    Public WithEvents cmdGo As System.Windows.Forms.Button
    Public WithEvents dtmInvStart As VBP_Controls.ctlDateBox
    Public WithEvents dtmInvEnd As VBP_Controls.ctlDateBox
    Public WithEvents dtmPayStart As VBP_Controls.ctlDateBox
    Public WithEvents dtmPayEnd As VBP_Controls.ctlDateBox
    Public WithEvents cmdView As System.Windows.Forms.Button
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents frmCompare As System.Windows.Forms.GroupBox
    Public WithEvents lblTitle As System.Windows.Forms.Label
End Class
