' Declares the controls and form-level state of a tabbed options dialog as one part of a partial
' Form class, whose other parts must assign and use them. The controls are Friend WithEvents
' fields, so handlers anywhere in the class can bind to them with Handles clauses. Option Strict
' Off lets this file use late binding and implicit narrowing conversions.
Option Strict Off
Option Explicit On

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class QBIConfigOptionsForm
    Inherits System.Windows.Forms.Form

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Friend WithEvents _SSTab_Options_TabPage5 As System.Windows.Forms.TabPage
	Friend WithEvents Label24 As System.Windows.Forms.Label
	Friend WithEvents cmdQBIRefresh As System.Windows.Forms.Button
	Friend WithEvents cmdQbiBrowse As System.Windows.Forms.Button
	Friend WithEvents txtChgQBCompFile As System.Windows.Forms.TextBox
	Friend WithEvents cboDfltAssocType As System.Windows.Forms.ComboBox
	Friend WithEvents Label27 As System.Windows.Forms.Label
	Friend WithEvents Button1 As System.Windows.Forms.Button
	Friend WithEvents Label51 As System.Windows.Forms.Label
	Friend WithEvents Label53 As System.Windows.Forms.Label
	Friend WithEvents cboCountry As System.Windows.Forms.ComboBox
	Friend WithEvents Label52 As System.Windows.Forms.Label
	Friend WithEvents Label55 As System.Windows.Forms.Label
	Friend WithEvents dtmQBClosedOn As VBP_Controls.ctlDateBox
	Friend WithEvents Label54 As System.Windows.Forms.Label
	Friend WithEvents chkInvExpNoTaxes As System.Windows.Forms.CheckBox
	Friend WithEvents chkCustExtSynch As System.Windows.Forms.CheckBox

    Private m_ToolTip1 As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' Public, so code outside the form can set it.
    ''' </summary>
    Public M_intStartupTab As Short

    ''' <summary>
    ''' These tab indexes are not in declaration order: project costs is 2, products 3 and invoices
    ''' 4. Being class constants without a modifier, they are Private.
    ''' </summary>
    Const OPTIONS_TAB_QBFile As Short = 0
    Const OPTIONS_TAB_CONTACTS As Short = 1
    Const OPTIONS_TAB_INVOICES As Short = 4
    Const OPTIONS_TAB_PRODUCTS As Short = 3
    Const OPTIONS_TAB_TIMESHEETS As Short = 5
    Const OPTIONS_TAB_PROJECTCOSTS As Short = 2

    ''' <summary>
    ''' These Boolean fields start as False until code in the class sets them.
    ''' </summary>
    Dim M_blnFirstTimeThrough As Boolean

    Dim M_blnPromptToSave As Boolean
    Dim M_blnSkipDueToReset As Boolean

    ''' <summary>
    ''' Both sort helpers are Nothing until assigned.
    ''' </summary>
    Dim m_clsGrdASort As SortHelper
    Dim m_clsGrdASortAssoc As SortHelper
End Class
