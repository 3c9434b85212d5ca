' Declares the state of a Windows Forms dialog: its controls, public settings and results that a
' caller can set or read, and private working values. The constructor builds the layout by calling
' InitializeComponent, and Dispose releases the designer's component container. WithEvents on each
' control field lets Handles clauses in the class bind to that control's events.
Imports System.ComponentModel
Imports System.Data
Imports Legacy.CommonDBStartup
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinTree
Imports VB = Microsoft.VisualBasic
Imports System.Threading
Imports Infragistics.Win.UltraWinGrid
Imports Legacy.CommonDBGlobals
Imports System.Data.SqlClient

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class ContactCategoriesAddForm
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public ToolTip1 As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' Public control fields can be reached by any code holding a reference to the form, and they
    ''' stay Nothing until InitializeComponent assigns them.
    ''' </summary>
    Public WithEvents picView As System.Windows.Forms.PictureBox
    Public WithEvents txtGroupRemarks As System.Windows.Forms.TextBox
    Public WithEvents optGrpSrchInclude As System.Windows.Forms.RadioButton
    Public WithEvents optGrpSrchExclude As System.Windows.Forms.RadioButton
    Public WithEvents dtmExpiresAfter As VBP_Controls.ctlDateBox
    Public WithEvents dtmExpiresBefore As VBP_Controls.ctlDateBox
    Public WithEvents dtmEffectiveAfter As VBP_Controls.ctlDateBox
    Public WithEvents dtmEffectiveBefore As VBP_Controls.ctlDateBox
    Public WithEvents Label35 As System.Windows.Forms.Label
    Public WithEvents Label41 As System.Windows.Forms.Label
    Public WithEvents Label40 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents frmContactGroupsSearch As System.Windows.Forms.GroupBox
    Public WithEvents opMatchAll As System.Windows.Forms.RadioButton
    Public WithEvents opMatchAny As System.Windows.Forms.RadioButton
    Public WithEvents frmOutputOptions As System.Windows.Forms.GroupBox
    Public WithEvents lblPick As System.Windows.Forms.Label
    Public WithEvents Images As System.Windows.Forms.ImageList
    ''' <summary>
    ''' These Friend fields are visible only inside the same assembly, unlike the Public controls
    ''' above.
    ''' </summary>
    Friend WithEvents utrPick As Infragistics.Win.UltraWinTree.UltraTree
    Friend WithEvents ugInv As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents udropProduct As Infragistics.Win.UltraWinGrid.UltraDropDown
    Friend WithEvents tmrA As System.Windows.Forms.Timer
    Friend WithEvents udropProdDescr As Infragistics.Win.UltraWinGrid.UltraDropDown
    Friend WithEvents frmWordSearch As System.Windows.Forms.GroupBox
    Friend WithEvents optWSAllWords As System.Windows.Forms.RadioButton
    Friend WithEvents optWSContains As System.Windows.Forms.RadioButton
    Friend WithEvents optWSNone As System.Windows.Forms.RadioButton

    ''' <summary>
    ''' None of these public fields has an initializer, so each starts as 0, False or Nothing until
    ''' a caller or the form assigns it.
    ''' </summary>
    Public AddedCount As Integer
    Public AddWhat As String
    Public GoCaption As String
    Public NoAndOr As Boolean
    Public OnlyAnd As Boolean
    Public OnlyOr As Boolean
    Public RecID As Integer
    Public RecIDIn As Integer
    Public Search As Boolean
    Public SearchSQL As String
    Public SOIdQty As String
    Public m_strRecIDIn As String
    Public m_blnGroup As Boolean
    Public BottleQtyCount As Single
    Public BottleProductCount As Integer
    Public TotalQtyCount As Single

    Private _catCol As Integer
    Private _chkCount As Integer
    Private _codeCol As Integer
    Private _IDCol As Integer
    Private _leaveZeroQty As Boolean
    Private _noEvents As Boolean
    Private _oneLevelOnly As Boolean
    Private _qty As Boolean

    ''' <summary>
    ''' These fixed cell positions start at 0, 1, 2, 3 and 0, so intCodeInvisCell and
    ''' intCheckboxCell both name position 0.
    ''' </summary>
    Private intCodeInvisCell As Integer = 0
    Private intQtyCell As Integer = 1
    Private intCodeCell As Integer = 2
    Private intDescrCell As Integer = 3
    Private intCheckboxCell As Integer = 0
    Private m_blnEnableSort As Boolean
    Private m_blnNoMsgWhenDone As Boolean
    Private m_blnListCodes As Boolean

    ''' <summary>
    ''' This timer is created with each form instance, apart from the designer-declared tmrA.
    ''' </summary>
    Private tmr As New System.Windows.Forms.Timer
    Private InvProdCodeCol As Integer
    Private InvQtyCol As Integer
    Private InvDescrCol As Integer
    Private InvPriceCol As Integer
    Private InvQOHCol As Integer
    ''' <summary>
    ''' Each form gets its own table named InvoiceSplits, which has no columns or rows when the form
    ''' is constructed.
    ''' </summary>
    Private m_dataTableInv As New DataTable("InvoiceSplits")
    Private m_PrevCellAmt As Double
    Private m_intNoEvents As Integer
    Private m_dsInitProd As DataSet
    Private m_dsInitDescr As DataSet
    Private m_lngContactID As Integer
    Private m_blnSearchInProgress As Boolean
    Private m_blnNoEvents As Boolean
    ''' <summary>
    ''' These two flags start True, while every other Boolean field here defaults to False.
    ''' </summary>
    Private m_blnL3 As Boolean = True
    Private m_blnAPEdit As Boolean = True

    ''' <summary>
    ''' InitializeComponent must run first so the control fields are assigned before any other code
    ''' in the form uses them.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' Disposing is True when Dispose is called directly rather than by the finalizer, and only
        ' then may other managed objects be released.
        If Disposing Then
            ' components is checked for Nothing before Dispose is called on it.
            If components IsNot Nothing Then
                components.Dispose()
            End If
        End If
        ' The base call runs in both cases, so the form's own resources are released even when
        ' Disposing is False.
        MyBase.Dispose(Disposing)
    End Sub

End Class
