Option Explicit On

Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports CommonDBLayer.DBLayer
Imports CommonDBLayer.GlobalSettings
Imports System.Data.OleDb
Imports System.Math
Imports CommonSystem.clsExceptionClass
Imports System.Data.SqlClient
Imports CommonDBLayer.clsRunQuery
Imports CommonDBLayer.clsDBLayer
Imports System.Web.UI.HtmlControls
Imports System.Drawing


Partial Public Class clsScreenWizard
    Public m_blnUDFHorizontalTabs As Boolean
    ''' <summary>
    ''' Long is used here; 64-bit VB Long values are not limited to the Integer range.
    ''' </summary>
    Public MaxRows As Long

#Region "Constant Definitions"
    ''' <summary>
    ''' Public, so pages outside this class can read it. Changing it affects them too.
    ''' </summary>
    Public Const pDETAILOFFSET = 100

    'NOTE THAT THIS VALUE MUST BE A MULTIPLE OF 2 DUE TO CHORD ATTRIBUTE

    'THE SCREEN WAS ORIGINALLY INTENDED TO HAVE AN EXTRA ROW OF TEXTBOXES WITH
    'THEIR LABELS POSITIONED SAME AS NORMAL BUT OBVIOUSLY WITHOUT THE LABELS
    '100 = ROW OF EMPTY TEXTBOX
    '200 = ROW OF EMPTY TEXTBOX + LABELS EMPTY


    Public Const pLABELSPACE = 100

    ''GLOBAL COLOR CONSTANT
    Public Const pSELECTEDCOLOR = "#9EBEF5"


    ''CONSTANTS FOR DB VERSION
    'NOT USED ANYMORE SINCE WE HAVE A STRONG DBLAYER
    Private Const pACCESS = 0
    Private Const pORACLE = 1
    Private Const pSQLSERVER = 2
    Private Const pOTHERDB = 3
    Private intDBType As Integer

    ''LIST FOR PSCREENSTATE
    Private Const pDEFAULTADD = 0               'DEFAULT PSCREENSTATE FOR ADD MODE
    Private Const pBUTTONCLICK = 1             'BUTTON IS CLICKED AND RELATED ACTION IS REQUIRED
    Private Const pRECALCONLY = 2              'TYPICALLY FOR GETTING RELATED INFORMATION AS SOON
    '   AS COL IS EXITED, BUT NO VALIDATION OR RETURN DATA IS
    '   REQUIRED
    Private Const pJUSTAFTERSAVE = 3           'JUST AFTER SAVE BUTTON
    Private Const pJUSTBEFORESAVE = 4          'JUST BEFORE SAVE BUTTON

    ''' <summary>
    ''' Each screen state from 0 to 14 must keep a distinct value. A shared number would make two
    ''' states indistinguishable wherever the state is compared.
    ''' </summary>
    Private Const pFULLVALIDATION = 5
    Private Const pCOLVALIDATION = 6
    Private Const pJUSTBEFORECANCEL = 7

    Private Const pJUSTBEFOREUNLOAD = 8
    Private Const pSPINCHANGE = 9
    Private Const pLOADAFTERINIT = 10
    Private Const pFILLUDFGRID = 11
    Private Const pFILLGRID = 12
    Private Const pADDSCRIPT = 13
    Private Const pBEFOREEDIT = 14

    ''' <summary>
    ''' Definition column positions, numbered without gaps from 0 to 81. Two names with the same
    ''' number would read the same column, so a new column takes the next free number (82).
    ''' </summary>
    Private Const pSLABEL = 0
    Private Const pCNAME = 1
    Private Const pDESC = 2
    Private Const pCSIZE = 3
    Private Const pCHEIGHT = 4
    Private Const pCMASK = 5
    Private Const pCMASK_CHAR_TABLE = 6
    Private Const pCTYPE = 7
    Private Const pCREQ = 8
    Private Const pCDEFVAL = 9
    Private Const pCPROP = 10
    Private Const pCMAXCHARS = 11
    Private Const pCUCASE = 12
    Private Const pCINTDIGITS = 13
    Private Const pCDECDIGITS = 14
    Private Const pCOL_ID = 15
    Private Const pCCOMBO = 16
    Private Const pENCRYPT = 17
    Private Const pTOP = 18
    Private Const pLEFT = 19
    Private Const pTAB = 20
    Private Const pSEQNAME = 21
    Private Const pSEQFIELDNAME = 22
    Private Const pVISIBLE = 23
    Private Const pENABLED = 24
    Private Const pREFERENCE = 25
    Private Const pLINK_TAB_LINKID = 26
    Private Const pLINK_COL_ID = 27
    Private Const pLINK_DISP_COL_ID = 28

    'DEPRECATED, USE NEW PHRASE(PHR) INSTEAD
    Private Const pLABELTEXT = 29

    ''' <summary>
    ''' Numbering carries on past the deprecated 29 so that columns 30 and up keep their positions.
    ''' Taking pLABELTEXT out and renumbering would shift every later column.
    ''' </summary>
    Private Const pDEFNULL = 30
    Private Const pINCLTIME = 31
    Private Const pDEFAULTFOCUS = 32
    Private Const pCONTAINER_COL_ID = 33
    Private Const pCONTAINER_TAB = 34

    Private Const pFONTNAME = 35
    Private Const pFONTSIZE = 36
    Private Const pFONTBOLD = 37
    Private Const pFONTITALIC = 38
    Private Const pBUTTONTYPE = 39
    Private Const pUDFTABS = 40
    Private Const pUDFTABSPERROW = 41
    Private Const pUDFCTYPE = 42
    Private Const pTABINDEX = 43
    Private Const pUSERTF = 44
    Private Const pCHECKTYPE = 45
    Private Const pCIMAGE = 46
    Private Const pTABSTOP = 47
    Private Const pMULTILINE = 48
    Private Const pLBLFONTNAME = 49
    Private Const pLBLFONTSIZE = 50
    Private Const pLBLFONTBOLD = 51
    Private Const pLBLFONTITALIC = 52
    Private Const pPICLOCATION = 53
    Private Const pPICACTION = 54
    Private Const pLABELWIDTH = 61
    Private Const pCOMBONOTREQ = 62
    Private Const pUSEAMPM = 63
    Private Const pNOBORDER = 65
    Private Const pUSEWEBLOOKUP = 66
    Private Const pSUPERENCRYPT = 67
    Private Const pPLAINTEXTDATE = 68
    Private Const pFILETEXTBOX = 69
    Private Const pSOUNDEX = 70
    Private Const pSOUNDEXFIELDNAME = 71
    Private Const pALLCOMBOCOLS = 72
    Private Const pCCNO = 73
    Private Const pPASSWORD = 74
    Private Const pMIN_INCR_15 = 76
    ''' <summary>
    ''' This value (78) comes after pMEMOLABELLEFT (77) rather than next to pMIN_INCR_15 (76).
    ''' Numbers follow the order columns were added, not grouping by meaning.
    ''' </summary>
    Private Const pMIN_INCR_30 = 78

    Private Const pALLOWDBLCLICK = 81

    ''' <summary>
    ''' These indexes are separate from the definition column numbers above and must not be mixed
    ''' with them. For example, pFIELDTYPE is 1 while pCTYPE is 7, and pFIELDCOL_ID is 10 while
    ''' pCOL_ID is 15.
    ''' </summary>
    Private Const pFIELDNAME = 0                'FIELD NAME
    Private Const pFIELDTYPE = 1                'FIELD TYPE
    Private Const pFIELDREQ = 2                 'IS FIELD REQ
    Private Const pFIELDDEFVAL = 3              'DEFAULT VALUE OF FIELD
    Private Const pFIELDPROP = 4                'IS THE FIELD SERIALIZED?
    Private Const pFIELDMAXCHARS = 5            'MAX NUMBER OF CHARACTER
    Private Const pFIELDMASK = 6                'FIELD MASK
    Private Const pFIELDUCASE = 7               'CONVERT THE DATA ENTRY TO UPPER CASE?
    Private Const pFIELDLABEL = 8               'THE LABEL OF THE FIELD
    Private Const pFIELDCOMBO = 9               'IS THE FIELD A COMBO BOX
    Private Const pFIELDCOL_ID = 10             'COLUMN ID FOR THE FIELD
    Private Const pFIELDDESC = 11               'DESC FOR THE FIELD
    Private Const pFIELDENCRYPT = 12            '(REPLACED BY pFIELDSEQNAME)IS THE DATA ENCRYPTED? (RES)
    Private Const pFIELDSEQNAME = 13            'IS THE DATA ENCRYPTED? (RES)
    Private Const pFIELDSEQFIELDNAME = 14       'FIELD NAME OF IS THE DATA ENCRYPTED? (RES)
    Private Const pFIELDENABLED = 15            'IS THE FIELD ENABLED
    Private Const pFIELDREFERENCE = 16          'DOES THE FIELD HAVE FIND
    Private Const pFIELDTAB = 17                'WHICH TAB DOES THE FIELD GO ON?
    Private Const pFIELDVISIBLE = 18            'CAN THE BE USER MODIFY WHERE IT LIES
    Private Const pFIELDMASKAFTER = 19          'SECOND MASK YYYY## FOR CC EXPIRY FIELD
    Private Const pFIELDDEFNULL = 20            'ALLOW THE NULL DEFAULT VALUE OPTIONS
    Private Const pFIELDMASK_CHAR_TABLE = 21    'CHARACTER TABLE TO BE USED FOR MASK
    Private Const pFIELDLINKTABLENAME = 22      'TABLE NAME THAT IS BEING LINKED
    Private Const pFIELDLINKCOLNAME = 23        'COLUMN NAME WHOSE ID WILL BE SAVED IN THE COLUMN
    Private Const pFIELDLINKDISPCOLNAME = 24    'COLUMN NAME WHOSE DATA WILL BE SHOWN
    Private Const pFIELDLINKDEFWHERECLAUSE = 25 'WHERE CLAUSE TO GET THE DATA FOR THIS COLUMN
    Private Const pFIELDINCLTIME = 26           'DO WE NEED TO INCLUDE TIME WITH DATE VALUE
    Private Const pFIELDMASK2 = 27              'USED BY TIME SPIN CONTROL TO GIVE THE AM/PM INDICATOR
    Private Const pFIELDCHECKTYPE = 28          'HOLDS THE TYPE OF CHECKBOX(1,2)
    Private Const pFIELDPROGENABLED = 29        'PROGRAMATIC ENABLE DISABLE OF THE FIELD
    Private Const pFIELDARRDEFINITIONS = 30     'HOLDS THE DEFINITION OF FIELDS FOR THE COMBO DROPDOWN/DATAGRID IN BUTTON ARRAYS ETC
    Private Const pFIELDCOMBODEFWHERECLAUSE = 31 'FOR THE COMBO BOX, THE WHERE CLAUSE
    Private Const pFIELDCOMBOTABLENAME = 32     'TABLE NAME FOR THE COMBO BOX
    Private Const pFIELDCOMBOUSEUDFCOMBO = 33   'USE THE UDFS AS FOR THE COMBO BOX
    Private Const pFIELDCOMBODEFWHERE2 = 34     'WHERE CLAUSE FOR THE COMBO BOX
    Private Const pFIELDCOMBONOTREQ = 35        'IF COMBO CONTAINS NULL VALUE FOR REQ FIELD
    Private Const pFIELDUSEAMPM = 36            'USE AM/PM IN TIMEPART
    Private Const pFIELDONSCREEN = 37           'SHOULD THE FIELD BE SHOWN ON THE SCREEN
    'DEPRECATED, USE NEW PHRASE(PHR) INSTEAD
    Private Const pFIELDLABELTEXT = 38          'FIELD LABEL TO SHOW ON THE SCREEN (INSTEAD OF PLABEL)
    Private Const pFIELDSUPERENCRYPT = 39       'SUPER ENCRYPT THIS FIELD
    Private Const pFIELDUDFCOMBO = 40           'UDF COMBO
    Private Const pFIELDCOMBODATA = 41          'COMBO DATA
    Private Const pFIELDPLAINTEXTDATE = 42    'SHOULD DATE BE NON-EDITABLE TEXT BOX INSTEAD OF DATE MASK(DEC86)
    Private Const pFIELDSOUNDEX = 43   'SHOULD WE MAKE A SOUNDEX COLUMN
    Private Const pFIELDSOUNDEXFIELDNAME = 44  'WHICH COLUMN IS TO BE SOUNDEXED
    Private Const pFIELDALLCOMBOCOLS = 45  'SHOW ALL COMBO COLS IN EXPANDED DROPDOWN LIST
    Private Const pFIELDUSEWEBLOOKUP = 46   'SHOULD WEBLOOKUP SCREEN BE OPENED TO PICK UP DATA (JUN87)
    Private Const pFIELDCOMBOWEBWIDTH = 47  'WHAT IS THE WIDTH OF THE COMBo IN WEBLOOKUP SCREEN (JUN87)
    Private Const pFIELDCCNO = 48   'CREDIT CARD NO COLUMN?
    ''' <summary>
    ''' This slot (49) is separate from pFIELDDEFVAL (3). The two names differ only by "UE", so they
    ''' are easy to mix up.
    ''' </summary>
    Private Const pFIELDDEFVALUE = 49
    Private Const pFIELDLABELFORECOLOR = 50    'HOLDS THE FORE COLOR STRING
    Private Const pFIELDMIN_INCR_15 = 51
    Private Const pFIELDMIN_INCR_30 = 52
    ''' <summary>
    ''' Last field slot; pMAXFIELDS below must stay equal to it.
    ''' </summary>
    Private Const pFIELDDBLCLICK = 53
    ''' <summary>
    ''' Highest slot index in the field list and equal to pFIELDDBLCLICK (53), so a list sized 0 To
    ''' pMAXFIELDS holds 54 slots. A new field constant after 53 needs this raised to match, or its
    ''' slot falls outside the list.
    ''' </summary>
    Private Const pMAXFIELDS = 53               'HOW MANY FIELDs WILL BE TAKEN INTO ACCOUNT

    ''' <summary>
    ''' Search list indexes, a third index space from 0 to 27. pSRCHCMASK (7) holds the CMASK value,
    ''' while pSRCHMASK (3) is a different slot.
    ''' </summary>
    Private Const pSRCHFIELDNAME = 0            'COLUMN NAME
    Private Const pSRCHTEXT = 1                 'FIELD TEXT
    Private Const pRANGETEXT = 2                'FIELD RANGE TEXT FOR A RANGE ENTERED
    Private Const pSRCHMASK = 3                 'MASK FOR DATA TYPE OF COLUMN
    Private Const pSRCHTYPE = 4                 'SEARCH TYPE NUMBER
    Private Const pSRCHFIELDTYPE = 5            'NUMBER, STRING, DATE ETC
    Private Const pSRCHSUMFIELD = 6             'SUM OR NOT?
    Private Const pSRCHCMASK = 7                'THE CMASK VALUE FROM TABLE FIELDS
    Private Const pSRCHCMAXCHARS = 8            'THE MAX CHARS VALUE FROM TABLEFIELDS
    Private Const pSRCHCMASK_CHAR_TABLE = 9
    Private Const pSRCHCUCASE = 10              'THE UCASE VALUE FROM TABLEDFIELDS
    Private Const pSRCHSLABEL = 11
    Private Const pSRCHTABLENAME = 12           'TABLENAME OF THE COLUMN
    Private Const pSRCHENCRYPT = 13             'THE ENCRYPT VALUE FROM TABLEFIELDS (INTRODUCED IN RESENDS)
    Private Const pSRCHINCLTIME = 14            'INCLUDE TIME IN THE GROUPING TYPE VALUE OF DATES
    Private Const pSRCHSORTSEARCH = 15      'DOES THIS COLUMN ALSO HAVE SORT?
    Private Const pSRCHCHECKTYPE = 16    'WHAT IS CHECKTYPE FOR BOOLEAN?
    Private Const pSRCHMASK2 = 17               'MASK 2 FOR MULTI-ITEM MASK FIELDS
    Private Const pSRCHWIDTH = 18               'WHAT WIDTH WILL BE GIVEN IF A RANGE IS DEFINED
    Private Const pSRCHSUPERENCRYPT = 19        'ENCRYPT THE FIELD
    Private Const pSRCHSOUNDEX = 20   'SOUNDEX VALUE FOR FINDS
    Private Const pSRCHSOUNDEXFIELDNAME = 21   'FIELD NAME FOR SOUNDEX
    Private Const pSRCHCUSTOMFORMAT = 22  'NEEDED FOR DATE FORMAT FOR MDETAIL ONLY!!!
    Private Const pSRCHORDER = 23   'FIND ORDER
    Private Const pSRCHCOL_ID = 24
    Private Const pSRCHDISABLEHYPERLINK = 25
    Private Const pSRCHCCNO = 26
    Private Const pSRCHCCMASK = 27
    ''' <summary>
    ''' Shares the value 27 with pSRCHCCMASK, the last search index. A new search constant needs
    ''' this raised with it.
    ''' </summary>
    Private Const pSRCHMAXCOLS = 27

    ''' <summary>
    ''' Sort list indexes from 0 to 5. There is no matching max constant here, so any bound for
    ''' these lists is not taken from this block.
    ''' </summary>
    Private Const pSORTFIELDNAME = 0
    Private Const pSORTORDER = 1
    Private Const pSORTSLABEL = 2
    Private Const pSORTCOL_ID = 3
    Private Const pSORTGRID_REF = 4
    Private Const pSORTSORTSEARCH = 5

    ''' <summary>
    ''' Grid definition indexes, a fourth index space. pDEFCNAME is 0 here while pCNAME is 1 in the
    ''' column list.
    ''' </summary>
    Private Const pDEFCNAME = 0                 'COL NAME
    Private Const pDEFCSIZE = 1                 'COL SIZE
    Private Const pDEFSLABEL = 2                'SUPPORTING LABEL
    Private Const pDEFCTYPE = 3                 'COLTYPE
    Private Const pDEFENCRYPT = 4               'DO WE ENCRYPT THE COL?
    Private Const pDEFCOL2BIND = 5              'WHICH COL DATA WILL BE BOUND TO?
    Private Const pDEFCUCASE = 6                'SHOULD THE DATA BE SHOWN IN UPPER CASE?
    Private Const pDEFDEFAULT = 7               'WHAT OUGHT TO BE THE DEFAULT VALUE OF THE FIELD?
    Private Const pDEFORDER = 8                 'DEFINES THE ORDER OF THE GRID
    Private Const pDEFTEXT = 9                  'TEXT TO SHOW IN THE GRID
    Private Const pDEFINCLTIME = 10             'INCLUDE TIME IN THE GROUPING TYPE VALUE OF THE DATES
    Private Const pDEFCUSTOMFORMAT = 11         'GENERIC FORMAT FOR MDETAIL RECORDS
    Private Const pDEFLINKTABLENAME = 12        'NAME OF THE TABLE WHERE WE HAVE TO LINK TO
    Private Const pDEFLINKCNAME = 13            'COLUMN THAT IS WILL BE STORING PK OF LINKED TABLE
    Private Const pDEFLINKDISPLAYCNAME = 14     'Column name whose data additionally has to be shown
    Private Const pDEFDISPNODE = 15              'TELLS APPLICATION WHERE TO PUT ITS DATA IN DOM TREE FOR SWD CONTROL GENERATION
    ''' <summary>
    ''' Shares the value 15 with pDEFDISPNODE, the last grid definition index. A new definition
    ''' constant needs this raised with it.
    ''' </summary>
    Private Const pDEFMAXCOLS = 15              'Max cols


    ''' <summary>
    ''' Validation grid indexes from 0 to 3.
    ''' </summary>
    Private Const pVALIDGRIDNAME = 0
    Private Const pVALIDGRIDDEFWHERECLAUSE = 1
    Private Const pVALIDGRIDENABLED = 2
    Private Const pVALIDGRIDVISIBLE = 3
    ''' <summary>
    ''' Shares the value 3 with pVALIDGRIDVISIBLE, the last validation grid index. A new constant
    ''' needs this raised with it.
    ''' </summary>
    Private Const pVALIDMAXCOLS = 3

#End Region


#Region "Other custom screen properties"
    Private m_blnSaveAdd As Boolean  ''By default Save and Mode will be SaveEdit
    Private m_blnRedForRequired As Boolean ''By default Required Field will be Red
#End Region


    Private m_strFlags As String ''Holds the ASPFLAGS connecting to CHORD


    Private m_lngPostBackCol_ID As Long ''Col_ID of the field that caused postback


#Region "Properties added as part of CHORD"

    Private m_strTarget As String

    ''Now create actual events

    ''Load event, basically fired on screen load
    Public Event Load As LoadEventHandler
    ''JustBeforeDelete event, fired just before the record gets deleted
    Public Event JustBeforeDelete As JustBeforeDeleteEventHandler
    ''ButtonClick event, in almost every case has to be implemented
    Public Event ButtonClick As ButtonClickEventHandler
    ''BeforeNew event
    Public Event BeforeNew As BeforeNewEventHandler
    ''JustAfterSave event
    Public Event JustAfterSave As JustAfterSaveEventHandler
    ''JustBeforeSave event
    Public Event JustBeforeSave As JustBeforeSaveEventHandler
    'Recalc event to allow other fields to be changed
    Public Event ReCalc As ReCalcEventHandler
    'Recalc event to allow other fields to be changed (after the init)
    Public Event LoadAfterInit As LoadAfterInitEventHandler
    Public Event JustBeforeCancel As JustBeforeCancelEventHandler
    'Handles Valid input
    'SO FAR IS ONLY UNIQUE VALIDATION, BUT ANY VALIDATION ROUTINE OF A TABID GO IN HERE
    ''ONLY IF TABID IS GIVEN IT MEANS THAT TAB IS IN EDIT MODE AND DATA NEEDS TO BE TO PUT ON THE SCREEN
    Public Event ValidInput As ValidInputEventHandler
    'Very similar as ButtonClick, filling in the value into UDF table
    Public Event UDFTab As UDFTabEventHandler


#End Region

    'Light version of MenuEvent for the client side part - clicking on an item ...
    Public Event Menu As MenuEventHandler
    Public Event AddScript As AddScriptEventHandler
    Public Event BeforeEdit As BeforeEditEventHandler
    Public Event FillUDFGrid As FillUDFGridEventHandler
    Public Event FillMainGrid As FillMainGridEventHandler
    Public Event ChangeMainGrid As ChangeMainGridEventHandler
    Public Event JustBeforeMerge As JustBeforeMergeEventHandler
    Public Event JustBeforeReplace As JustBeforeReplaceEventHandler
    Public Event MaskCCNo As MaskCCNoEventHandler


End Class
