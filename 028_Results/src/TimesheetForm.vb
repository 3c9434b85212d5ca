' Declares the timesheet window's controls and the constants and fields its other code works from.
' The constructor must call InitializeComponent before any control field is used, because every
' field here stays Nothing until then. Dispose releases the designer's component container. The
' rest are state-marker integers, row-colour settings, and fields that hold grid positions, cell
' values and the mouse position.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports Results.modGeneralLibrary ' modProgress
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Data.SqlClient
Imports Microsoft.Win32
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinGrid.ExcelExport
Imports Results.TimesheetLibrary
Imports VBP_Controls
Imports Results.ClientServerDataLibrary
Imports Results.GlobalFunctions
Imports System.Threading
Imports System.Web
Imports Infragistics.Documents.Excel

#If TARGET_DB <> "INFORMIX" Then
Imports System.Data.OleDb
#End If


Partial Friend Class TimesheetForm
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        ' The base Form must be built first. InitializeComponent then creates and lays out every
        ' control declared below, so handlers that reach them before this point would find
        ' Nothing.
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overloads Overrides Sub Dispose(Disposing As Boolean)
        ' Disposing is True only on an explicit Dispose call, not during finalization, so the
        ' managed container is released only in that case.
        If Disposing Then
            ' The container may never have been created, so it is checked before it is disposed.
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        ' The base class is always disposed last, whatever the value of Disposing, so the form's
        ' own resources are released in both paths.
        MyBase.Dispose(Disposing)
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' This field is not declared WithEvents, unlike the controls below, so no Handles clause can
    ''' bind to its events.
    ''' </summary>
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents picView As System.Windows.Forms.PictureBox
    Public WithEvents cmdDebug As System.Windows.Forms.Button
    Public WithEvents txtUnused As System.Windows.Forms.TextBox
    Public WithEvents txtGridRowH As System.Windows.Forms.TextBox
    Public WithEvents txtCtrlHght As System.Windows.Forms.TextBox
    Public WithEvents txtCtrlUp As System.Windows.Forms.TextBox
    Public WithEvents cmdExit As System.Windows.Forms.Button
    Public WithEvents cmdExport As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents cmdResetGrid As System.Windows.Forms.Button
    Friend WithEvents cmdAddLine As System.Windows.Forms.Button
    Friend WithEvents cmdEditLine As System.Windows.Forms.Button
    Friend WithEvents cmdApprove As System.Windows.Forms.Button
    Friend WithEvents cmdQuickEdit As System.Windows.Forms.Button
    Friend WithEvents cmdEditOne As System.Windows.Forms.Button
    Friend WithEvents cmdEditAll As System.Windows.Forms.Button
    Friend WithEvents cmdNotes As System.Windows.Forms.Button
    Friend WithEvents cmdUnExported As System.Windows.Forms.Button
    Friend WithEvents lblKeyLocked As System.Windows.Forms.Label
    Friend WithEvents lblKeyReadOnly As System.Windows.Forms.Label
    Friend WithEvents lblKeyModifiedData As System.Windows.Forms.Label
    Friend WithEvents lblKeySavedData As System.Windows.Forms.Label
    Friend WithEvents lblKeyNewEntries As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents frmBottom As System.Windows.Forms.GroupBox
    Friend WithEvents cboDuration As System.Windows.Forms.ComboBox
    Friend WithEvents chkOnlyNon0 As System.Windows.Forms.CheckBox
    Friend WithEvents txtOnlyProject As System.Windows.Forms.TextBox
    Friend WithEvents txtOnlyContact As System.Windows.Forms.TextBox
    Friend WithEvents chkOnlyPublic As System.Windows.Forms.CheckBox
    Friend WithEvents chkOnlyCompleted As System.Windows.Forms.CheckBox
    Friend WithEvents cmdInitialize As System.Windows.Forms.Button
    Friend WithEvents cboSort As System.Windows.Forms.ComboBox
    Friend WithEvents cmdViewIncomplete As System.Windows.Forms.Button
    Friend WithEvents cmdViewPrivate As System.Windows.Forms.Button
    Friend WithEvents cmdDefaults As System.Windows.Forms.Button
    Friend WithEvents cmdOnlyContactFind As System.Windows.Forms.Button
    Friend WithEvents cmdOnlyProjectFind As System.Windows.Forms.Button
    Friend WithEvents cmdView0Hours As System.Windows.Forms.Button
    Friend WithEvents dtmStartDate As VBP_Controls.ctlDateBox
    Friend WithEvents dtmEndDate As VBP_Controls.ctlDateBox
    Friend WithEvents CmdAdvanced As System.Windows.Forms.Button
    Friend WithEvents lblOnlyProject As System.Windows.Forms.Label
    Friend WithEvents lblOnlyContact As System.Windows.Forms.Label
    Friend WithEvents lblStartDay As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblSort As System.Windows.Forms.Label
    Friend WithEvents lblStarting As System.Windows.Forms.Label
    Friend WithEvents frmInfo As System.Windows.Forms.GroupBox
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents lblAllDayLeft As System.Windows.Forms.Label
    Friend WithEvents lblAllDayRight As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblInstructions1 As System.Windows.Forms.Label
    Friend WithEvents fraGUI As System.Windows.Forms.GroupBox
    Friend WithEvents Images As System.Windows.Forms.ImageList
#End Region 'Windows Form Designer generated code 

    ''' <summary>
    ''' This is a compile-time constant, so any test against it always sees True.
    ''' </summary>
    Private Const c_blnUnavail As Boolean = True

    ''' <summary>
    ''' These three markers give the state of a data row: loaded is 1, modified is -1 and new is 0.
    ''' </summary>
    Private Const c_DSLoaded As Integer = 1
    Private Const c_DSModified As Integer = -1
    ''' <summary>
    ''' This shares the value 0 with c_DSNew, so an integer compare cannot tell a row-index use from
    ''' a state-marker use.
    ''' </summary>
    Private Const c_intTotalRow As Integer = 0 ' Which row does the Total Line show in?
    Private Const c_DSNew As Integer = 0

    ''' <summary>
    ''' A Color is a structure and cannot be Const, so these are instance fields set once for each
    ''' form as it is built. FromOle converts an OLE colour integer into a Color.
    ''' </summary>
    Private c_TextColorCDselected As System.Drawing.Color = ColorTranslator.FromOle(&H8000000F)
    Private c_TextColorLocked As System.Drawing.Color = ColorTranslator.FromOle(&H800080)
    Private c_TextColorNew As System.Drawing.Color = ColorTranslator.FromOle(&H8000)
    Private c_UnavailableColor As System.Drawing.Color = ColorTranslator.FromOle(&H808080)
    ''' <summary>
    ''' The Modified, ReadOnly, Saved, New and Locked colours are separate fields, so each row state
    ''' has its own colour.
    ''' </summary>
    Private c_TextColorModified As System.Drawing.Color = Color.Red
    Private c_TextColorReadOnly As System.Drawing.Color = Color.Blue
    Private c_TextColorSaved As System.Drawing.Color = Color.Black
    Private c_TotalColor As System.Drawing.Color = Color.Cyan

    ''' <summary>
    ''' This is a Const, so changing it means rebuilding, and any branch guarded by it is fixed at
    ''' compile time.
    ''' </summary>
    Private Const m_blnDebug As Boolean = False ' To see extra code

    ' These logical flags handle the dual personallity of the target grid, which flips back and forth
    '  between bound and unbound, depending on whether
    'External events are enabled.	When external events are disabled by code, it is 
    ' safely able to cascade all events
    ' Standard Donation Imporing Code
    ' For travel through donations
    Private m_dataTable As New DataTable("ImportData")
    ''' <summary>
    ''' This is a Boolean field, so it starts False until some code sets it.
    ''' </summary>
    Private m_blnDoubleClick As Boolean
    Private c_HeaderColor As System.Drawing.Color = Color.Lime

    ' Advanced button - if true, it should set the following items invisible (false)

    Private m_blnDataWasValid As Boolean
    ''' <summary>
    ''' These column indexes are 0 until assigned, and 0 is also a real first-column index, so an
    ''' unset value cannot be told apart from column zero.
    ''' </summary>
    Private m_CDAcitivityIDcol As Integer
    Private m_CDAssigneeCol As Integer
    Private m_CDHoursCol As Integer
    Private m_CountCol As Integer
    ''' <summary>
    ''' Grid row and column positions start at 0, which is the same value as c_intTotalRow, so an
    ''' unset row refers to the total line.
    ''' </summary>
    Private m_intCDGridRow As Integer
    Private m_intCtrlOverGridCol As Integer
    Private m_intCtrlOverGridRow As Integer
    Private m_intGridClicks As Integer
    Private m_intGridFirstClickBut As Integer
    ''' <summary>
    ''' These two strings start as Nothing, not an empty string, so code that compares them must
    ''' allow for Nothing.
    ''' </summary>
    Private m_strOldCellValue As String
    Private m_strNewCellValue As String
    ''' <summary>
    ''' The combo-column indexes share the same default of 0 as the grid column fields above.
    ''' </summary>
    Private m_int_cboActCodeCol As Integer
    Private m_int_cboActDescrCol As Integer
    Private m_int_cboActHoursCol As Integer
    Private m_int_cboActProductCol As Integer


    ''' <summary>
    ''' The mouse coordinates are Single values that start at 0.
    ''' </summary>
    Private m_sngMouseAtHoriz As Single
    Private m_sngMouseAtVert As Single

End Class
