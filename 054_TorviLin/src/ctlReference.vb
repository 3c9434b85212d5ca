' Declares the shared state of the ctlReference user control: public settings a host can set,
' events the control can raise back to that host, private per-instance variables for the current
' table, record, query fragments, stacks, drag tracking and field arrays, the toolbar and
' context-menu items, and one Win32 import. The methods of this partial class share these fields
' as their common store of state between calls. Option Strict Off permits late binding, so
' Object-typed fields such as arrSearch, arrStack and arrMasterGrids can be indexed or called
' without a cast, with errors surfacing only at run time.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports System.Drawing.Printing
Imports syscolors = System.Drawing.SystemColors
Imports sys = System.Windows.Forms.SystemInformation
Imports Microsoft.Win32
Imports System.ComponentModel

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class ctlReference
	Inherits System.Windows.Forms.UserControl

	''' <summary>
	''' A Const without an access modifier at class level is Private, so these values (1, 2 and 3)
	''' are visible only inside this class.
	''' </summary>
	Const pGRDSYSROWID As Integer = 1
	Const pLABELSPACE As Integer = 2
	Const pLABELDIFF As Integer = 3

	'USER PROPERTIES....
	Public AllowMove As Boolean
	''' <summary>
	''' Long here is the 64-bit VB.NET integer, not the 32-bit Long of VB6, so these fields and the
	''' other Long fields below are 64-bit.
	''' </summary>
	Public BordersVertical As Long
	Public BordersHorizontal As Long
	Public CustomDictDir As String
	Public CustomTabs As String
	''' <summary>
	''' Public Boolean fields start as False until the host assigns them, so each Default2 option is
	''' off by default.
	''' </summary>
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
	Public MaxRows As Long
	Public MSWordSupport As Boolean
	Public QBLevelToShow As ValvoTo.CommonQuery.LevelType
	Public SilentCount As Boolean
	Public SilentSort As Boolean
	Public SnapToIncr As Integer
	Public StationID As String
	''' <summary>
	''' Public String fields such as Title start as Nothing rather than an empty string until
	''' assigned.
	''' </summary>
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
	''' <summary>
	''' Dim at class level declares a Private field, so unlike its Public neighbours WildChar is
	''' reachable only from inside this class.
	''' </summary>
	Dim WildChar As String
	Public MailUserName As String
	Public MailPassword As String
	Public MailLogonUI As Boolean
	Public MailToCol_ID As Long
	Public DPSOptionsPack As Boolean
	Public RefreshGridAfterSave As Boolean
	Public Flags As String
	Public CustomHiddenFlags As String
	Public UseWhereForJoins As Boolean
	Public Usercode As String
	Public HourFormat As HourFormatType

	' ********** Event declarations
	Public Event CommandExit As CommandExitEventHandler
	Private m_blnDontUnloadAutoControls As Boolean
	'Events for lookup windows
	Public Event ExtraButtonClick As ExtraButtonClickEventHandler
	''' <summary>
	''' Each event is typed by a delegate named after it; the control fires it with RaiseEvent, and
	''' a host subscribes through a WithEvents field with a Handles clause or through AddHandler.
	''' </summary>
	Public Event FillUDFGrid As FillUDFGridEventHandler
	Public Event JustBeforeDelete As JustBeforeDeleteEventHandler
	Public Event JustAfterDelete As JustAfterDeleteEventHandler
	Public Event JustBeforeMerge As JustBeforeMergeEventHandler
	Public Event JustBeforeReplace As JustBeforeReplaceEventHandler
	Public Event JustBeforeSave As JustBeforeSaveEventHandler
	Public Event JustBeforeLock As JustBeforeLockEventHandler
	Public Event JustBeforeImportOfEachRecord As JustBeforeImportOfEachRecordEventHandler
	Public Event JustAfterSave As JustAfterSaveEventHandler
	Public Event ValidInput As ValidInputEventHandler
	Public Event ReCalc As ReCalcEventHandler
	Public Event SWGotFocus As SWGotFocusEventHandler
	Public Event BeforeEdit As BeforeEditEventHandler
	Public Event BeforeNew As BeforeNewEventHandler
	Public Event DefaultSearch As DefaultSearchEventHandler
	Public Event ButtonClick As ButtonClickEventHandler
	Public Event JustBeforeCancel As JustBeforeCancelEventHandler
	Public Event SpinChange As SpinChangeEventHandler
	''' <summary>
	''' UserControl already has a Load event, so this declaration hides the inherited one: handlers
	''' attached through a ctlReference reference bind to this event, which fires only when this
	''' class raises it.
	''' </summary>
	Public Event Load As LoadEventHandler
	Public Event LoadAfterInit As LoadAfterInitEventHandler
	Public Event UnLoad As UnLoadEventHandler
	Public Event CheckForAddOnTheFly As CheckForAddOnTheFlyEventHandler
	Public Event CheckForLookup As CheckForLookupEventHandler
	Public Event AfterLetterAdd As AfterLetterAddEventHandler
	Public Event FillingOfGrid As FillingOfGridEventHandler
	Public Event JustBeforeLetterMerge As JustBeforeLetterMergeEventHandler
	Public Event ChangeBaseProperties As ChangeBasePropertiesEventHandler

	' ********** Form-level scoped variables
	Dim lngTableNumber As Long 'The Table Number passed in
	Dim strTableName As String 'The TABLENAME passed in
	Dim strSysRowID As String 'The SysRowID - record to load
	Dim strSysRowIDType As String 'Flag whether SysRowID is to be treated as a string
	Dim bolViewOnly As Boolean 'Flag whether to display a grid only
	Dim bolGridOnly As Boolean 'Flag whether to display a grid only
	Dim bolEditButtons As Boolean 'Flag whether edit buttons should appear
	Dim bolFormOnly As Boolean 'Flag whether to maximize the form the grid only
	Dim lngDefHeight As Long 'The Height of the screen
	Dim lngDefWidth As Long 'The Width of the screen
	Dim lngReqColor As Color
	Dim lngUnReqColor As Color
	Dim lngCursorColor As Color
	Dim strHelpFile As String
	Dim lngHelpContextID As Long

	''' <summary>
	''' Collection here is Microsoft.VisualBasic.Collection, indexed from 1 and optionally keyed by
	''' string; it stays Nothing until something creates it.
	''' </summary>
	Dim m_colCustomMergeFields As Collection
	Dim m_lngLookupContextID As Long
	Dim m_lngSearchContextID As Long
	Dim m_lngAdvSearchContextID As Long
	Dim m_lngMergeContextID As Long
	Dim m_lngDocumentContextID As Long
	Dim m_lngEditorContextID As Long
	Dim m_blnRetrieveAll As Boolean
	Dim m_lngQBContextID As Long
	Dim m_blnUseDetailStatus As Boolean

	'The query pieces that hold the joins & columns to display
	Dim strColumns As String
	Dim strFrom As String
	Dim strJoin As String
	Dim strScatterTables As String
	Dim strScatterCols As String
	Dim strScatterJoin As String

	Dim intCurrPicture As Integer
	Dim strDefault2Search As String

	Dim strDefWhereClause As String 'Intermediary for building WHERE CLAUSE
	Dim bolOK2Exit As Boolean
	Dim bolBusLock As Boolean
	Dim m_intAutoTab As Integer

	'ADJUST VARIABLE - Added the totalrecords variable to handle UDFs data entry
	Dim m_lngTotalRecords As Long
	Private m_blnHideAdd As Boolean
	Private m_blnHideDelete As Boolean
	Private m_blnHidePrint As Boolean
	Private m_blnHideReplicate As Boolean
	Private m_strFlags As String
	Private m_blnRedForRequired As Boolean

	''' <summary>
	''' These private query strings start as Nothing, not an empty string, until code in this class
	''' assigns them.
	''' </summary>
	Private m_strSWWhere As String
	Private m_strSWOrderBy As String
	Private m_strQBWhere As String
	Private m_strQBFROM As String
	Private m_strQBAdvFindName As String
	Private MyDataGridViewPrinter As DataGridViewPrinter
	Private MyListViewPrinter As ListViewPrinter

    Private m_objReference As clsReference

    ' ******* Declarations for NEW button
    Const pNEWFIELD As Integer = 0
	''' <summary>
	''' pNEWMAXCOLS equals the higher of the two column constants (pNEWVALUE = 1), so an array
	''' dimensioned with it as the upper bound has exactly two slots, 0 for pNEWFIELD and 1 for
	''' pNEWVALUE.
	''' </summary>
	Const pNEWVALUE As Integer = 1
	Const pNEWMAXCOLS As Integer = 1
	Public objNewDefaults As DefFields
	Dim strHoldSysRowID As Object
	Dim bolUseSysRowID As Boolean

	' *******
	Private m_blnAlreadyUnloaded As Boolean

	' *******
	Const pACCESS As Integer = 0
	Const pORACLE As Integer = 1
	Const pSQLSERVER As Integer = 2
	''' <summary>
	''' Typed as Integer to match the codes pACCESS = 0, pORACLE = 1 and pSQLSERVER = 2; its default
	''' value 0 equals pACCESS until something assigns it.
	''' </summary>
	Private pintDBType As Integer

	Dim lngCalcHeight As Long
	Dim lngCalcWidth As Long
	''' <summary>
	''' In VB.NET the As clause applies to every name in the list, so arrFieldProp and arrGridProp
	''' are both Object; the same rule makes bolCheckControl and bolControlChanged below both
	''' Boolean.
	''' </summary>
	Dim arrFieldProp, arrGridProp As Object
	Dim m_strActivity As String
	Dim m_intCurrRow As Integer
	Dim bolModifyRow As Boolean
	Dim ctlFirst As Object
	Dim bolFirstControlSet As Boolean
	Dim bolctlFirstHasBeenSet As Boolean
	Dim ctlDefaultFocus As Control
	Dim bolFirstTime As Boolean
	Dim pintBegRow As Integer
	Dim bolCheckControl, bolControlChanged As Boolean
	Dim ctlCheck As Object

	'Array for holding SEARCH fields
	Public arrSearch As Object
	Private m_blnSearchByOR As Boolean
	''' <summary>
	''' Two separate 1-based collections, one for visibility and one for enabled state, both Nothing
	''' until created.
	''' </summary>
	Private m_colTabsVisible As Collection
	Private m_colTabsEnabled As Collection
	Const pELIPSEINDEX As Integer = 1
	Const pELIPSEFIELDNAME As Integer = 2
	Dim arrElipse() As Object
	Dim arrSort As Object
	Dim arrMasterGrids As Object
	''' <summary>
	''' pTABLENUMBER through pWHERECLAUSE are the indexes 0 to 5, and pMAXSTACKCOLS repeats the last
	''' of them, 5, so an array with 5 as its upper bound has six slots, one for each constant.
	''' </summary>
	Const pTABLENUMBER As Integer = 0
	Const pDEFAULT2NEW As Integer = 1
	Const pobjNewDefaults As Integer = 2
	Const pSYSROWID As Integer = 3
	Const pVIEWONLY As Integer = 4
	Const pWHERECLAUSE As Integer = 5
	Const pMAXSTACKCOLS As Integer = 5
	Dim arrStack As Object

	Dim pintLastX As Integer
	Dim pintLastY As Integer
	Dim pbolDragging As Boolean
	Dim m_objDraggedControl As Object

    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods of this class handle these items' events with Handles clauses, and
    ''' Friend exposes the items to other code in the same assembly.
    ''' </summary>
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
    Friend WithEvents cmdExtraSep As ToolStripSeparator
    Friend WithEvents cmdImport As ToolStripButton

    ''' <summary>
    ''' Imports the Win32 LockWindowUpdate function: passing a window handle stops that window from
    ''' repainting, passing IntPtr.Zero lifts the lock, and only one window can be locked at a time,
    ''' so each lock call needs a matching unlock call; it returns False when it fails, such as when
    ''' another window is already locked.
    ''' </summary>
    Friend Declare Function LockWindowUpdate Lib "user32.dll" (ByVal ByValhWndLock As IntPtr) As Boolean
End Class
