Imports System.ComponentModel
Imports VB = Microsoft.VisualBasic
Imports TorviLin.SharedFunctions
Imports CommonDBLayer
Imports TorviLin.SharedConst
Imports System.Drawing.Printing

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ctlReference
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Stops a window from laying out until it is called again with IntPtr.Zero.
    ''' Only one window can be locked at a time, so locking while another is locked fails and
    ''' returns False. Every lock must be paired with an unlock, or the window stays frozen.
    ''' </summary>
    Friend Shared Function LockWindowUpdate(ByVal hWndLock As IntPtr) As Boolean
        If hWndLock = IntPtr.Zero Then
            If m_ctlLocked IsNot Nothing Then m_ctlLocked.ResumeLayout() : m_ctlLocked.Refresh()
            m_ctlLocked = Nothing
            Return True
        End If
        If m_ctlLocked IsNot Nothing Then Return False
        m_ctlLocked = Control.FromHandle(hWndLock)
        If m_ctlLocked IsNot Nothing Then m_ctlLocked.SuspendLayout()
        Return True
    End Function
    Private Shared m_ctlLocked As Control

    ''' <summary>
    ''' Untyped Consts take the type of their literal, so these are Integer, like pGRIDTABADJUST.
    ''' </summary>
    Private Const pGRDSYSROWID = 1
    Private Const pLABELSPACE = 2
    Private Const pLABELDIFF = 3
    Private Const pGRIDTABADJUST As Integer = 24

    Public AllowMove As Boolean ' to move the themeable search panel while in EDIT mode for Auditer purpose
    Public BordersVertical As Long 'the border size of the frame created in XML file
    Public BordersHorizontal As Long
    Public CustomDictDir As String
    Public CustomTabs As String
    Public Default2New As Boolean
    Public Default2Replicate As Boolean
    Public Default2Search As Boolean
    Public Default2AdvSearch As Boolean
    Public Default2AdvSearchName As String
    Public DefaultTab As Integer
    Public ExitLeft As Boolean
    Public FirstName As String
    Public LastName As String
    Public FocusSelect As Boolean
    Public FormOnly As Boolean
    Public ForceAddInFormOnly As Boolean
    Public InitDir As String
    Public HelpFile As String
    ''' <summary>
    ''' In VB.NET, Long is 64-bit. Passing these to Integer members needs a narrowing conversion,
    ''' which throws for values above Integer.MaxValue.
    ''' </summary>
    Public MaxRows As Long
    Public MSWordSupport As Boolean
    Public QBLevelToShow As ValvoTo.CommonQuery.LevelType   'STORY 37315
    Public SilentCount As Boolean
    Public SilentSort As Boolean
    Public SnapToIncr As Integer
    Public StationID As String
    Public Title As String
    Public UseImport As Boolean
    Public UseQueryBuilder As Boolean
    Public UseLetters As Boolean
    Public UseSpellChecker As Boolean
    Public UseThesaurus As Boolean
    Public UseSWFields As Boolean
    Public UseAsWizard As Boolean
    Public UnloadForm As Boolean
    Public WhereClause As String
    Public WhereClauseInitial As String
    Private WildChar As String

    Public MailUserName As String 'PNT-16705
    Public MailPassword As String 'PNT-16705
    Public MailLogonUI As Boolean 'PNT-16705
    Public MailToCol_ID As Long 'PNT-16705

    Public DPSOptionsPack As Boolean

    Public RefreshGridAfterSave As Boolean 'PNT-14969
    Public Flags As String
    Public CustomHiddenFlags As String
    Public UseWhereForJoins As Boolean
    Public Usercode As String
    Public HourFormat As HourFormatType 'DMS-4526


    '------------------------------------------------------------------------------------
    ' controls showing the CommandButtons at the top and bottom of the frame
    '------------------------------------------------------------------------------------
    '
    ' the following area of Public declarations and usages of a Private
    ' declare are showing how custom Events are created. regular Events
    ' are exposed to the client through this control
    '
    ' a custom Event can also be created to better communicate between
    ' the control and the dialog containing this control.  in our case,
    ' when ctlReference.Command_Exit occurs, you want to send the Event
    ' to the calling form so that proper actions can be taken by the form
    '
    ' to raise a custom Event:
    '
    '   RaiseEvent CommandExit()
    '-----------------------------------------------------------------------------------
    Public Event CommandExit As CommandExitEventHandler
    Private m_blnDontUnloadAutoControls As Boolean
    Public Event ExtraButtonClick As ExtraButtonClickEventHandler
    Public Event FillUDFGrid As FillUDFGridEventHandler

    '----------------------------------------------------------------------------
    ' Local variables
    '----------------------------------------------------------------------------
    Private lngTableNumber As Long
    Private strTableName As String
    Private strSysRowID As String
    Private strSysRowIDType As String
    Private bolViewOnly As Boolean
    Private bolGridOnly As Boolean
    Private bolEditButtons As Boolean
    Private bolFormOnly As Boolean
    Private lngDefHeight As Long
    Private lngDefWidth As Long
    ''' <summary>
    ''' These are Color structures, so when unassigned they hold Color.Empty rather than any visible
    ''' color.
    ''' </summary>
    Private lngReqColor As System.Drawing.Color
    Private lngUnReqColor As System.Drawing.Color
    Private lngCursorColor As System.Drawing.Color
    'PNT-12228
    Private strHelpFile As String
    Private lngHelpContextID As Long
    'LOAD CONTEXT FOR FIELD VARIABLE
    Private m_colCustomMergeFields As Collection
    Private m_lngLookupContextID As Long
    Private m_lngSearchContextID As Long
    Private m_lngAdvSearchContextID As Long
    Private m_lngMergeContextID As Long
    Private m_lngDocumentContextID As Long
    Private m_lngEditorContextID As Long
    Private m_blnRetrieveAll As Boolean                        'MONO-425
    Private m_lngQBContextID As Long
    Private m_blnUseDetailStatus As Boolean 'PNT-14044

    'QBE Select
    Private strColumns As String
    Private strFrom As String
    Private strJoin As String
    Private strScatterTables As String
    Private strScatterCols As String
    Private strScatterJoin As String
    Private intCurrPicture As Integer
    Private strDefault2Search As String                        'TAR-13425
    Private strDefWhereClause As String
    Private bolOK2Exit As Boolean
    Private bolBusLock As Boolean
    Private m_intAutoTab As Integer 'BUT-13838
    Private m_lngTotalRecords As Long 'PNT-14969

    Private m_blnHideAdd As Boolean, m_blnHideDelete As Boolean 'PNT-15188 & PNT-15193
    Private m_blnHidePrint As Boolean 'PNT-15196
    Private m_blnHideReplicate As Boolean 'MONO-933
    Private m_strFlags As String 'MONO-787
    Private m_blnRedForRequired As Boolean
    Private m_strSWWhere As String, m_strSWOrderBy As String
    Private m_strQBWhere As String, m_strQBFROM As String 'TAR-13759
    Private m_strQBAdvFindName As String

    Dim MyDataGridViewPrinter As DataGridViewPrinter   ' The instance of the class to be used to print the DataGridView.
    Dim MyListViewPrinter As ListViewPrinter   ' 'The instance of the class to be used to print the ListView.

    '-------------------------------------------------------------------------------
    ' NEW DEFAULTS ARRAY VARIABLES
    '-------------------------------------------------------------------------------
    'TAR 8695 : Now using an Object to carry any type now (String, DateTime...)
    Private Const pNEWFIELD As Integer = 0 'field value to display on the screen
    Private Const pNEWVALUE As Integer = 1 'value to record into the column at SAVE time
    ''' <summary>
    ''' This is the highest index, not a count. An array dimensioned with it has two slots: 0 for
    ''' pNEWFIELD and 1 for pNEWVALUE. A third slot needs this raised to 2.
    ''' </summary>
    Private Const pNEWMAXCOLS As Integer = 1 'max columns

    '-------------------------------------------------------------------------------
    ' Local Variables
    '-------------------------------------------------------------------------------
    Public objNewDefaults As DefFields
    Private bolUseSysRowID As Boolean

    ' This variable was created to access variables within the ctlReference without passing
    ' an instance of the clsReference. It is used in the ctlReference_Enter mainly.
    Private m_objReference As clsReference

    'true if form is already unloaded. This prevents the form unload from being called again.
    Private m_blnAlreadyUnloaded As Boolean

    '------------------------------------------------------------------------------
    ' DBDEPENDENT variables
    '------------------------------------------------------------------------------
    Private Const pACCESS = 0
    Private Const pORACLE = 1
    Private Const pSQLSERVER = 2
    'UPGRADE_NOTE: DataBaseType was upgraded to pintDBType. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
    Private pintDBType As Integer

    '-------------------------------------------------------------------------------
    ' Local Form variables
    '-------------------------------------------------------------------------------
    Private lngCalcHeight As Long
    Private lngCalcWidth As Long

    '------------------------------------------------------------------------------
    ' local arrays
    '------------------------------------------------------------------------------
    Private arrFieldProp As Object 'control array variables
    Private arrGridProp As Object 'grid control array variables

    '------------------------------------------------------------------------------
    ' GridOnly local variables
    '------------------------------------------------------------------------------
    Private m_strActivity As String 'since BaseToolBar_Click deals with the current activity which could still be grid ??????
    Private m_intCurrRow As Integer ' used for a sort on the form
    Private bolModifyRow As Boolean ' used for a sort on the form
    Private ctlFirst As Object ' for the first control set on the form
    Private bolFirstControlSet As Boolean ' tests whether this is the focus or not
    Private bolctlFirstHasBeenSet As Boolean 'tests whether the ctlDefaultFocus has been set or not
    Private ctlDefaultFocus As System.Windows.Forms.Control
    Private bolFirstTime As Boolean
    Private pintBegRow As Integer
    Private bolCheckControl As Boolean
    Private bolControlChanged As Boolean
    Private ctlCheck As Object
    Public arrSearch As Object
    Private m_blnSearchByOR As Boolean

    'variables for tabs
    Private m_colTabsVisible As Collection
    Private m_colTabsEnabled As Collection

    'constants for elipse array defintion
    Private Const pELIPSEINDEX As Integer = 1
    Private Const pELIPSEFIELDNAME As Integer = 2
    'variables for elipse
    Private arrElipse() As Object
    Private arrSort As Object
    Private arrMasterGrids As Object

    '------------------------------------------------------------------------------
    'constants for stack array defintion
    '------------------------------------------------------------------------------
    Private Const pTABLENUMBER As Integer = 0
    Private Const pDEFAULT2NEW As Integer = 1
    Private Const pobjNewDefaults As Integer = 2
    Private Const pSYSROWID As Integer = 3
    Private Const pVIEWONLY As Integer = 4
    Private Const pWHERECLAUSE As Integer = 5
    ''' <summary>
    ''' This is the highest stack index, not a count. Dimensioning with it gives six slots, 0
    ''' (pTABLENUMBER) through 5 (pWHERECLAUSE). A new slot needs its own index and this raised with
    ''' it, or storing into that slot goes past the array bounds.
    ''' </summary>
    Private Const pMAXSTACKCOLS As Integer = 5
    Private arrStack As Object

    '------------------------------------------------------------------------------
    'variables for control dragging
    '------------------------------------------------------------------------------
    Private pintLastX As Integer
    Private pintLastY As Integer
    Private pbolDragging As Boolean
    Private m_objDraggedControl As Object

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents GridAttr_Add As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GridAttr_Replicate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GridAttr_Open As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GridAttr_SepAdd As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents GridAttr_Delete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GridAttr_SepDelete As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents GridAttr_Print As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GridAttr_SepPrint As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents GridAttr_Properties As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GridAttr_SaveGridCoord As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pnlReference As System.Windows.Forms.Panel
    Friend WithEvents PopupGridMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents PopupGridMenu_SaveGridCoord As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdAdvFind As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdAdd2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdPrint As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents PrintListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintWindowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintScreenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdFieldReplace As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents cmdReplace As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdMerge As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdExtra As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdExtraSep As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdImport As System.Windows.Forms.ToolStripButton

End Class
