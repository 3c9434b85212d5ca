Partial Friend Class QBIConfigOptionsForm
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		m_ToolTip1 = New System.Windows.Forms.ToolTip()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
    End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
    End Sub
    Friend WithEvents dlgFileBrowser As System.Windows.Forms.OpenFileDialog
    Friend WithEvents dlgFolderBrowser As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents cmdExit As System.Windows.Forms.Button
	Friend WithEvents cmdSave As System.Windows.Forms.Button
	Friend WithEvents cboDfltEmplCon As System.Windows.Forms.ComboBox
	Friend WithEvents cboDfltEmplIACon As System.Windows.Forms.ComboBox
	Friend WithEvents dtmLastImpEmpl As VBP_Controls.ctlDateBox
	Friend WithEvents Label25 As System.Windows.Forms.Label
	Friend WithEvents Label20 As System.Windows.Forms.Label
	Friend WithEvents Label10 As System.Windows.Forms.Label
	Friend WithEvents Frame10 As System.Windows.Forms.GroupBox
	Friend WithEvents chkContExpUpdateName As System.Windows.Forms.CheckBox
	Friend WithEvents chkContExpSalesRep As System.Windows.Forms.CheckBox
	Friend WithEvents chkContExpTerms As System.Windows.Forms.CheckBox
	Friend WithEvents dtmLastCVExp As VBP_Controls.ctlDateBox
	Friend WithEvents Label7 As System.Windows.Forms.Label
	Friend WithEvents Frame2 As System.Windows.Forms.GroupBox
	Friend WithEvents cboDfltVendIACon As System.Windows.Forms.ComboBox
	Friend WithEvents cboDfltVendCon As System.Windows.Forms.ComboBox
	Friend WithEvents dtmLastImpVend As VBP_Controls.ctlDateBox
	Friend WithEvents Label6 As System.Windows.Forms.Label
	Friend WithEvents Label5 As System.Windows.Forms.Label
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents fraVendImport As System.Windows.Forms.GroupBox
	Friend WithEvents cboDfltCustCon As System.Windows.Forms.ComboBox
	Friend WithEvents cboDfltCustIACon As System.Windows.Forms.ComboBox
	Friend WithEvents dtmLastImpCust As VBP_Controls.ctlDateBox
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents Label4 As System.Windows.Forms.Label
	Friend WithEvents Label19 As System.Windows.Forms.Label
	Friend WithEvents fraCustImport As System.Windows.Forms.GroupBox
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents fraManageCont As System.Windows.Forms.GroupBox
	Friend WithEvents _SSTab_Options_TabPage0 As System.Windows.Forms.TabPage
	Friend WithEvents cbDoImportQtySynch As System.Windows.Forms.CheckBox
	Friend WithEvents Frame13 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdQBITaxUnmatch As System.Windows.Forms.Button
    Friend WithEvents cmdQBITaxMatch As System.Windows.Forms.Button
    Friend WithEvents lstQBTax As System.Windows.Forms.ListBox
    Friend WithEvents lstResTax As System.Windows.Forms.ListBox
	Friend WithEvents cboQBTaxDflt As System.Windows.Forms.ComboBox
	Friend WithEvents cboQBTaxZero As System.Windows.Forms.ComboBox
	Friend WithEvents Label28 As System.Windows.Forms.Label
	Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents _Label12_16 As System.Windows.Forms.Label
    Friend WithEvents _Label12_17 As System.Windows.Forms.Label
    Friend WithEvents frmTaxMatch As System.Windows.Forms.GroupBox
    Friend WithEvents cboDfltProdType As System.Windows.Forms.ComboBox
    Friend WithEvents lstResProdCats As System.Windows.Forms.ListBox
    Friend WithEvents lstQBItemTypes As System.Windows.Forms.ListBox
    Friend WithEvents cmdQbiPEMatch As System.Windows.Forms.Button
    Friend WithEvents cmdQbiPEUnmatch As System.Windows.Forms.Button
#End Region 
End Class
