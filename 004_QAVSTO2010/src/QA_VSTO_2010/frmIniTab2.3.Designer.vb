Namespace QA_VSTO_2010
Partial Class frmIniTab2
    Inherits System.Windows.Forms.Form

    Public WithEvents dlgConfigOpen As System.Windows.Forms.OpenFileDialog
    Public WithEvents chkPerNetworkID As System.Windows.Forms.CheckBox
    Public WithEvents cmdBrowseExe As System.Windows.Forms.Button
    Public WithEvents txtResultsExe As System.Windows.Forms.TextBox
    Public WithEvents _SSTab1_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents txtResultsWebExe As System.Windows.Forms.TextBox
    Public WithEvents cmdBrowseWExe As System.Windows.Forms.Button
    Public WithEvents txtWebService As System.Windows.Forms.TextBox
    Public WithEvents frmOutputTo2 As System.Windows.Forms.Panel
    Public WithEvents _opbOutputTo_1 As System.Windows.Forms.RadioButton
    Public WithEvents _opbOutputTo_0 As System.Windows.Forms.RadioButton
    Public WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents Label11 As System.Windows.Forms.Label
    Public WithEvents Label12 As System.Windows.Forms.Label
    Public WithEvents Label19 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents picAdd As System.Windows.Forms.PictureBox
    Public WithEvents txtWTF As System.Windows.Forms.TextBox
    Public WithEvents cmdSave As System.Windows.Forms.Button
    Public WithEvents picR As System.Windows.Forms.PictureBox
    Public WithEvents txtTestPath As System.Windows.Forms.TextBox
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents _SSTab1_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents Label18 As System.Windows.Forms.Label
    Public WithEvents cmdExit2 As System.Windows.Forms.Button
    Public WithEvents cmdHelp As System.Windows.Forms.Button
    Public WithEvents lblIniFile As System.Windows.Forms.Label
    Public WithEvents Frame3 As System.Windows.Forms.GroupBox
    Public WithEvents _SSTab1_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents SSTab1 As System.Windows.Forms.TabControl
    Public WithEvents cmdBrowseIni As Button
    Public WithEvents txtResultsPW As TextBox
    Public WithEvents txtResultsUser As TextBox
    Public WithEvents txtResultsIni As TextBox
    Public WithEvents Label4 As Label
    Public WithEvents Label3 As Label
    Public WithEvents Label2 As Label
    Public WithEvents frmOptions As GroupBox
    Public WithEvents frmSaveBody2 As Panel
    Public WithEvents _opbSaveBody_0 As RadioButton
    Public WithEvents _opbSaveBody_1 As RadioButton
    Public WithEvents Label21 As Label
    Public WithEvents frmQANewMsg2 As Panel
    Public WithEvents _opbQANewMsg_1 As RadioButton
    Public WithEvents _opbQANewMsg_0 As RadioButton
    Public WithEvents txtEMails As TextBox
    Public WithEvents frmSaveMsg2 As Panel
    Public WithEvents _opbSaveMsg_1 As RadioButton
    Public WithEvents _opbSaveMsg_0 As RadioButton
    Public WithEvents frmConfirm2 As Panel
    Public WithEvents _opbConfirm_0 As RadioButton
    Public WithEvents _opbConfirm_1 As RadioButton
    Public WithEvents frmMatchEMail2 As Panel
    Public WithEvents _opbMatchEMail_1 As RadioButton
    Public WithEvents _opbMatchEMail_0 As RadioButton
End Class
End Namespace
