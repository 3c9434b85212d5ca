' Declares the designer-managed side of a Windows Forms form: its control fields, constructor and
' disposal. The constructor builds the controls through InitializeComponent, and Dispose releases
' the component container before the base Form cleans up. Two private strings keep state for the
' life of one form instance.
Imports System.Data.SqlClient
Imports CDL = Legacy.CommonDBLayer
Imports LogicLayer = ResultsBusinessLogic
Imports ResultsBusinessLogic
Imports TimeTrakkerServices.TimeTrakker

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class QBICompareForm
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		' The base Form is constructed first, so InitializeComponent can add controls to a fully
		' set-up form.
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		' Components are released only on an explicit Dispose, because during finalization they
		' may already be finalized.
		If Disposing Then
			' The container stays Nothing if the designer never needed one.
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		' The base call runs in both cases, so the form's own resources are always released.
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	''' <summary>
	''' Declaring controls WithEvents lets Handles clauses attach their handlers, and assigning a
	''' new control to the field moves those handlers to it.
	''' </summary>
	Public WithEvents cmdNoteUpdate As System.Windows.Forms.Button
	Public WithEvents txtProgress As System.Windows.Forms.TextBox
    Public WithEvents cmdRelinkContacts As System.Windows.Forms.Button
	Public WithEvents txtCompareFile As System.Windows.Forms.TextBox
	Public WithEvents cmdAllInvoiceFix As System.Windows.Forms.Button
	Public WithEvents cmdAllInvoicesReport As System.Windows.Forms.Button
    Public WithEvents Label13 As System.Windows.Forms.Label
    Public WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents frmInvoices As System.Windows.Forms.GroupBox
    Public WithEvents txtCurLink As System.Windows.Forms.TextBox
    Public WithEvents cboFound As System.Windows.Forms.ComboBox
    Public WithEvents cboRecType As System.Windows.Forms.ComboBox
    Public WithEvents txtResID As System.Windows.Forms.TextBox
    Public WithEvents txtQBText As System.Windows.Forms.TextBox
    Public WithEvents cmdFind As System.Windows.Forms.Button
    Public WithEvents cmdLink As System.Windows.Forms.Button
    Public WithEvents cmdInfo As System.Windows.Forms.Button
    Public WithEvents Label12 As System.Windows.Forms.Label
    Public WithEvents Label11 As System.Windows.Forms.Label
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cmdSolsanexRugsFix As System.Windows.Forms.Button
#End Region 
	''' <summary>
	''' Dim at class level makes this private, and it is Nothing until something assigns it.
	''' </summary>
	Dim m_LastNoLinkFullName As String
	Dim m_LastNoLinkListID As String
End Class
