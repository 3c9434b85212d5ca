' Declares the controls and private state of a Windows Forms dialog built around two list views on
' separate tab pages, together with buttons, a progress area, sort and exclusion options and a
' date box. The constructor runs InitializeComponent, and Dispose releases the components
' container before handing off to the base form. The Short, Integer, String and Boolean fields
' after the controls start at their default values and are private to the class. Option Strict Off
' permits late binding and implicit narrowing conversions here.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports System.Collections.Generic
Imports System.Math
Imports System
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class QBIExportCustomersVendorsForm
	Inherits System.Windows.Forms.Form

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	''' <summary>
	''' WithEvents lets handlers declared with Handles on this field receive its Tick events, and
	''' assigning a new Timer to the field moves those handlers to the new instance.
	''' </summary>
	Public WithEvents tmrAllStart As System.Windows.Forms.Timer
	Public WithEvents cmdDebug As System.Windows.Forms.Button
	Public WithEvents cmdViewLogDet As System.Windows.Forms.Button
	Public WithEvents cmdViewLog As System.Windows.Forms.Button
	Public WithEvents cmdRedispGrid As System.Windows.Forms.Button
	Public WithEvents txtProgGen As System.Windows.Forms.TextBox
	Public WithEvents txtProgress As System.Windows.Forms.TextBox
	Public WithEvents lblProgressLbl As System.Windows.Forms.Label
	Public WithEvents fraProcessing As System.Windows.Forms.GroupBox
	Public WithEvents cmdProcess As System.Windows.Forms.Button
	Public WithEvents cmdExit As System.Windows.Forms.Button
	Public WithEvents cmdHelp As System.Windows.Forms.Button
	Public WithEvents fraButtons As System.Windows.Forms.GroupBox
	Public WithEvents cboSort As System.Windows.Forms.ComboBox
	Public WithEvents cmdLoadContacts_1 As System.Windows.Forms.Button
	Public WithEvents chkExclude As System.Windows.Forms.CheckBox
	Public WithEvents cmdLoadContacts_0 As System.Windows.Forms.Button
	Public WithEvents chkExcludeN As System.Windows.Forms.CheckBox
	''' <summary>
	''' Date entry control from the VBP_Controls library rather than a standard Windows Forms
	''' control.
	''' </summary>
	Public WithEvents dtmCVModDate As VBP_Controls.ctlDateBox
	Public WithEvents Label1 As System.Windows.Forms.Label
	''' <summary>
	''' Friend rather than Public, so the tab and list controls from here on are reachable only
	''' within this assembly.
	''' </summary>
	Friend WithEvents pnlTabControl As System.Windows.Forms.Panel
	Friend WithEvents tbcMain As System.Windows.Forms.TabControl
	Friend WithEvents tbpContracts As System.Windows.Forms.TabPage
	''' <summary>
	''' List view on the first tab page, with the six column headers that follow.
	''' </summary>
	Friend WithEvents lvwPick As System.Windows.Forms.ListView
	Friend WithEvents lcID As System.Windows.Forms.ColumnHeader
	Friend WithEvents lcDispName As System.Windows.Forms.ColumnHeader
	Friend WithEvents lcZip As System.Windows.Forms.ColumnHeader
	Friend WithEvents lcCity As System.Windows.Forms.ColumnHeader
	Friend WithEvents lcPhone As System.Windows.Forms.ColumnHeader
	Friend WithEvents lcCompany As System.Windows.Forms.ColumnHeader
	Friend WithEvents tbpProjects As System.Windows.Forms.TabPage
	''' <summary>
	''' List view on the second tab page, with its own six generically named column headers.
	''' </summary>
	Friend WithEvents lvwPickProj As System.Windows.Forms.ListView
	Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
	Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
	Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
	Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
	Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
	Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader

	''' <summary>
	''' Column-position fields are Short and hold 0 unless the class assigns them.
	''' </summary>
	Private m_AssocIDCol As Short
	Private m_strDisplayMessage As String
	Private m_blnDebugClicked As Boolean
	Private m_blnDoAssociates As Boolean 'Indicates that we want to export associates
	Private m_blnDoProjects As Boolean 'Indicates that we want to export projects
	Private m_ContactIDcol As Short
	Private m_lngAssocExpCount As Integer 'Used to track which record we are up to with export.
	Private m_lngMinHeight As Integer
	Private m_lngMinWidth As Integer
	Private m_lngSizeOffset As Integer
	Private m_QBCustVendCol As Short
	Private m_QBDispNameCol As Short
	Private m_QBEditSeqCol As Short
	Private m_QBListIDCol As Short
	Private m_SalesRepCol As Short
	Private m_SalesRepJobCol As Short
	Private m_ProjCodeCol As Short
	Private m_QBListIDColProj As Short
	Private m_QBEditSeqColproj As Short
	Private m_TermsCol As Short

	''' <summary>
	''' The control fields are declared without New, so they hold Nothing until assigned.
	''' </summary>
	<System.Diagnostics.DebuggerNonUserCode()> _
	Public Sub New()
		InitializeComponent()
	End Sub

	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
		' Disposing is True on an explicit Dispose call, not from the finalizer, so managed
		' components are released only in that case.
		If Disposing Then
			' The components field may be Nothing, which this check allows for.
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		' Runs in both cases, so the base Form always releases its own resources.
		MyBase.Dispose(Disposing)
	End Sub

End Class
