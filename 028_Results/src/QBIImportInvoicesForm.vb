' Declares the import form's controls and its public state fields; the constructor builds the
' controls through InitializeComponent, and Dispose releases the component container before the
' base form cleans up.
Imports Newtonsoft.Json

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class QBIImportInvoicesForm
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		' The base Form must be constructed before InitializeComponent creates and attaches child
		' controls.
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		' Disposing is True only on an explicit Dispose call, so the container is left alone
		' during finalization.
		If Disposing Then
			' The container can be Nothing when no designer component needed one.
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		' The base form is disposed in every case, whatever the flag.
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	''' <summary>
	''' WithEvents lets handlers in the other parts of this partial class bind to these controls
	''' with Handles clauses.
	''' </summary>
	Public WithEvents txtProgress As System.Windows.Forms.TextBox
	Public WithEvents cbUpdateProducts As System.Windows.Forms.CheckBox
	Public WithEvents Check1 As System.Windows.Forms.CheckBox
	Public WithEvents Check2 As System.Windows.Forms.CheckBox
	Public WithEvents Check3 As System.Windows.Forms.CheckBox
	Public WithEvents cbPreprocess As System.Windows.Forms.CheckBox
	Public WithEvents frmPreProc As System.Windows.Forms.GroupBox
	Public WithEvents cbUseTransacDate As System.Windows.Forms.CheckBox
	Public WithEvents cbJobsToProjects As System.Windows.Forms.CheckBox
	Public WithEvents dtmLastImport As VBP_Controls.ctlDateBox
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents lblProgressLbl As System.Windows.Forms.Label
	Public WithEvents lblSourceFormat As System.Windows.Forms.Label
	Public WithEvents FraImportInfo As System.Windows.Forms.GroupBox
	Public WithEvents cmdExit As System.Windows.Forms.Button
	Public WithEvents cmdViewLog As System.Windows.Forms.Button
	Public WithEvents cmdBegin As System.Windows.Forms.Button
	Public WithEvents cmdDetailLog As System.Windows.Forms.Button
	Public WithEvents lblTitle As System.Windows.Forms.Label
#End Region

    ''' <summary>
    ''' These fields are Public, so other code can read and set them directly.
    ''' </summary>
    Public m_blnGoodImport As Boolean
    Public m_blnPre As Boolean
    Public m_dteLastImport As Date
    Public m_lngRecurseLevel As Integer
    Public m_strDoWhat As String
    Public M_strImportType As String
    Public m_strPre As String
    Public m_strWhatsWrong As String
    Public m_intAutoContactID As Integer
    ''' <summary>
    ''' This is the only private field here.
    ''' </summary>
    Private m_strAutoContactListID As String
    Public m_txtProgress As System.Windows.Forms.TextBox

    ''' <summary>
    ''' Shadows hides any inherited member named xxxx instead of overriding it.
    ''' </summary>
    Public Shadows xxxx As Short

End Class
