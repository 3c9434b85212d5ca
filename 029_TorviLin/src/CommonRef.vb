' Shared helpers for metadata-driven data-entry forms. Blocks of column-index constants fix the
' layout of the object arrays that forms pass around: field properties, search rows, sort fields,
' grid and child-table definitions. The functions turn those rows into SQL fragments, join text
' and validation results. Values flow from the controls held in arrFieldProp through SQLFieldType,
' which formats a literal by field type, encryption flag and database type. From there they go
' into WHERE clauses, lookup parameters and duplicate checks. Metadata comes from the Ref* tables
' through one clsCommonDBLayer, while application data is checked through a second one. ValidRef
' drives save-time checking: it calls ValidRefText per field, which may call ValidComboText, and
' then calls CheckDuplicate when adding.
Imports System.Windows.Forms
Imports CommonDBLayer
Imports VALROTIA_Controls
Imports VALROTIA_Lookup

Public Module CommonRef

    ''' <summary>
    ''' Declares the HtmlHelpA entry point of hhctrl.ocx; HH_DISPLAY_TOPIC and HH_HELP_CONTEXT are
    ''' its uCommand codes for opening a topic and for opening a context ID.
    ''' </summary>
    Public Declare Function HtmlHelp Lib "hhctrl.ocx" Alias "HtmlHelpA" (ByVal hwndCaller As Long, ByVal pszFile As String, ByVal uCommand As Long, ByVal dwData As Long) As Long
    Public Const HH_DISPLAY_TOPIC = &H0
    Public Const HH_HELP_CONTEXT = &HF

    '================================================================================
    ' Properties
    '================================================================================
    ' arrFieldProp
    '================================================================================
    '0 - Field Label
    '1 - Field Name
    '2 - Field Desc
    '3 - Field Size
    '4 - Field Height
    '5 - Field Display Mask
    '6 - Mask_Char_Table
    '7 - Field Type
    '8 - Field Required
    '9 - Default Value
    '10 - Field Properties
    '11 - Max Chars
    '12 - UCase
    '13 - IntDigits
    '14 - DecDigits
    '15 - Col_ID
    '16 - Combo
    '17 - Encrypt
    '18 - Top
    '19 - Left
    '20 - Tab
    '21 - SeqName
    '22 - SeqFieldName
    '23 - Visible
    '24 - Enabled
    '25 - Reference
    '26 - Link_Tab_LinkID
    '27 - Link_Col_ID
    '28 - Link_Disp_Col_ID
    '29 - LabelText
    '30 - DefNull
    '31 - InclTime
    '32 - DefaultFocus
    '33 - Container_Col_ID
    '34 - Container_Tab
    '35 - FontName
    '36 - FontSize
    '37 - FontBold
    '38 - FontItalic
    '39 - ButtonType
    '40 - UDFTabs
    '41 - UDFTabsPerRow
    '42 - UDFCtype
    '43 - Tab Index
    '44 - User Data Field
    '45 - Check Type
    '46 - Image
    '47 - Tab Stop
    '48 - Multiline
    '49 - LblFontName
    '50 - LblFontSize
    '51 - LblFontBold
    '52 - LblFontItalic
    '53 - DateSpinner
    '54 - DateDropDown
    '55 - MemoLabelLeft
    '56 - UseAmPm
    '57 - Soundex
    '58 - SoundexFieldName
    '59 - Custom Format String
    '60 - Combo typed into not required
    '61 - URL
    '62 - Line Type
    '63 - MinValue
    '64 - MaxValue
    '65 - Resize Field Code
    '66 - Allow Double Click
    '67 - DistanceFromBottom
    '68 - No Border
    '69 - UDFTabs2
    '70 - UDFTabsPerRow2
    '================================================================================
    '================================================================================

    Public Const pSLABEL As Int32 = 0
    ''' <summary>
    ''' These constants index the second dimension of a field-property row; BuildReferenceStrings
    ''' reads its arrColumn argument with pCNAME, pCOL_ID and the pLINK_ indices.
    ''' </summary>
    Public Const pCNAME As Int32 = 1
    Public Const pDESC As Int32 = 2
    Public Const pCSIZE As Int32 = 3
    Public Const pCHEIGHT As Int32 = 4
    Public Const pCMASK As Int32 = 5
    Public Const pCMASK_CHAR_TABLE As Int32 = 6
    Public Const pCTYPE As Int32 = 7
    Public Const pCREQ As Int32 = 8
    Public Const pCDEFVAL As Int32 = 9
    Public Const pCPROP As Int32 = 10
    Public Const pCMAXCHARS As Int32 = 11
    Public Const pCUCASE As Int32 = 12
    Public Const pCINTDIGITS As Int32 = 13
    Public Const pCDECDIGITS As Int32 = 14
    Public Const pCOL_ID As Int32 = 15
    Public Const pCCOMBO As Int32 = 16
    Public Const pENCRYPT As Int32 = 17
    Public Const pTOP As Int32 = 18
    Public Const pLEFT As Int32 = 19
    Public Const pTAB As Int32 = 20
    Public Const pSEQNAME As Int32 = 21
    Public Const pSEQFIELDNAME As Int32 = 22
    Public Const pVISIBLE As Int32 = 23
    Public Const pENABLED As Int32 = 24
    Public Const pREFERENCE As Int32 = 25
    Public Const pLINK_TAB_LINKID As Int32 = 26
    Public Const pLINK_COL_ID As Int32 = 27
    Public Const pLINK_DISP_COL_ID As Int32 = 28
    Public Const pLABELTEXT As Int32 = 29
    Public Const pDEFNULL As Int32 = 30
    Public Const pINCLTIME As Int32 = 31
    Public Const pDEFAULTFOCUS As Int32 = 32
    Public Const pCONTAINER_COL_ID As Int32 = 33
    Public Const pCONTAINER_TAB As Int32 = 34
    Public Const pFONTNAME As Int32 = 35
    Public Const pFONTSIZE As Int32 = 36
    Public Const pFONTBOLD As Int32 = 37
    Public Const pFONTITALIC As Int32 = 38
    Public Const pBUTTONTYPE As Int32 = 39
    Public Const pUDFTABS As Int32 = 40
    Public Const pUDFTABSPERROW As Int32 = 41
    Public Const pUDFCTYPE As Int32 = 42
    Public Const pTABINDEX As Int32 = 43
    Public Const pUSERTF As Int32 = 44
    Public Const pCHECKTYPE As Int32 = 45
    Public Const pCIMAGE As Int32 = 46
    Public Const pTABSTOP As Int32 = 47
    Public Const pMULTILINE As Int32 = 48
    Public Const pLBLFONTNAME As Int32 = 49
    Public Const pLBLFONTSIZE As Int32 = 50
    Public Const pLBLFONTBOLD As Int32 = 51
    Public Const pLBLFONTITALIC As Int32 = 52
    Public Const pDATESPINNER As Int32 = 53
    Public Const pDATEDROP As Int32 = 54
    Public Const pMEMOLABELLEFT As Int32 = 55
    Public Const pUSEAMPM As Int32 = 56
    Public Const pSOUNDEX As Int32 = 57
    Public Const pSOUNDEXFIELDNAME As Int32 = 58
    Public Const pCUSTOMFORMAT As Int32 = 59
    Public Const pCOMBONOTREQ As Int32 = 60
    Public Const pURL As Int32 = 61
    Public Const pLINETYPE As Int32 = 62
    Public Const pMINVALUE As Int32 = 63
    Public Const pMAXVALUE As Int32 = 64
    Public Const pRESIZEFIELD As Int32 = 65
    Public Const pALLOWDBLCLICK As Int32 = 66
    Public Const pDISTANCEFROMBOTTOM As Int32 = 67
    Public Const pNOBORDER As Int32 = 68
    Public Const pUDFTABS2 As Int32 = 69
    Public Const pUDFTABSPERROW2 As Int32 = 70

    '================================================================================
    ' Fields
    '================================================================================
    '0  - Field Name
    '1  - Field Type
    '2  - Field Required
    '3  - Default Value
    '4  - Field Properties
    '5  - Field Max Chars
    '6  - Field Mask
    '7  - Field UCase
    '8  - Field Label
    '9  - Field Combo
    '10 - Field Col_ID
    '11 - Field Description
    '12 - Field Encrypt
    '13 - Field SeqName
    '14 - Field SeqFieldName
    '15 - Field Enabled
    '16 - Field Reference
    '17 - Field Tab
    '18 - Field Visible
    '19 - Field Mask2
    '20 - Def Null
    '21 - Mask_Char_Table
    '22 - Field LinkTableName
    '23 - Field LinkColName
    '24 - Field LinkDispColName
    '25 - Link Def Where Clause
    '26 - Field InclTime
    '27 - Field Mask2
    '28 - Field CheckType
    '29 - MemoLabelLeft
    '30 - ProgEnabled
    '31 - Soundex
    '32 - SoundexFieldName
    '33 - combo Not Required
    '34 - Field Url
    '35 - Resize Field Code
    '36 - Distance From Bottom
    '37 - AllowDblClick
    '38 - Container_Col_ID
    '39 - Container_Tab
    '40 - UDFCType
    '41 - FTop
    '42 - FLeft
    '43 - ButtonType
    '44 - Field Control Reference
    '45 - Field Label Control Reference
    '46 - Field Image Reference
    '47 - Field Tabs Rows
    '48 - Field Tabs Enabled
    '49 - Field Tabs Visible
    '50 - Field Size
    '================================================================================
    '================================================================================

    Public Const pFIELDNAME As Int32 = 0
    ''' <summary>
    ''' Indices into arrFieldProp rows, the per-form field table that every validation routine here
    ''' reads. pFIELDCONTROL holds the live control object, which is cast by field type to a text
    ''' box, double box, date box, memo, check box or lookup.
    ''' </summary>
    Public Const pFIELDTYPE As Int32 = 1
    Public Const pFIELDREQ As Int32 = 2
    Public Const pFIELDDEFVAL As Int32 = 3
    Public Const pFIELDPROP As Int32 = 4
    Public Const pFIELDMAXCHARS As Int32 = 5
    Public Const pFIELDMASK As Int32 = 6
    Public Const pFIELDUCASE As Int32 = 7
    Public Const pFIELDLABEL As Int32 = 8
    Public Const pFIELDCOMBO As Int32 = 9
    Public Const pFIELDCOL_ID As Int32 = 10
    Public Const pFIELDDESC As Int32 = 11
    Public Const pFIELDENCRYPT As Int32 = 12
    Public Const pFIELDSEQNAME As Int32 = 13
    Public Const pFIELDSEQFIELDNAME As Int32 = 14
    Public Const pFIELDENABLED As Int32 = 15
    Public Const pFIELDREFERENCE As Int32 = 16
    Public Const pFIELDTAB As Int32 = 17
    Public Const pFIELDVISIBLE As Int32 = 18
    ''' <summary>
    ''' CheckDuplicate compares a plain text box's text against this column and treats a match as an
    ''' empty value.
    ''' </summary>
    Public Const pFIELDMASKAFTER As Int32 = 19
    Public Const pFIELDDEFNULL As Int32 = 20
    Public Const pFIELDMASK_CHAR_TABLE As Int32 = 21
    Public Const pFIELDLINKTABLENAME As Int32 = 22
    Public Const pFIELDLINKCOLNAME As Int32 = 23
    Public Const pFIELDLINKDISPCOLNAME As Int32 = 24
    Public Const pFIELDLINKDEFWHERECLAUSE As Int32 = 25
    Public Const pFIELDINCLTIME As Int32 = 26
    Public Const pFIELDMASK2 As Int32 = 27
    Public Const pFIELDCHECKTYPE As Int32 = 28
    Public Const pFIELDMEMOLABELLEFT As Int32 = 29
    Public Const pFIELDPROGENABLED As Int32 = 30
    Public Const pFIELDSOUNDEX As Int32 = 31
    Public Const pFIELDSOUNDEXFIELDNAME As Int32 = 32
    Public Const pFIELDCOMBONOTREQ As Int32 = 33
    Public Const pFIELDURL As Int32 = 34
    Public Const pFIELDRESIZE As Int32 = 35
    Public Const pFIELDDISTFROMBOT As Int32 = 36
    Public Const pFIELDDBLCLICK As Int32 = 37
    Public Const pFIELDCONTAINER_COL_ID As Int32 = 38
    Public Const pFIELDCONTAINER_TAB As Int32 = 39
    Public Const pFIELDUDFCTYPE As Int32 = 40
    Public Const pFIELDTOP As Int32 = 41
    Public Const pFIELDLEFT As Int32 = 42
    Public Const pFIELDBUTTONTYPE As Int32 = 43
    Public Const pFIELDCONTROL As Int32 = 44
    Public Const pFIELDLABELCONTROL As Int32 = 45
    Public Const pFIELDIMAGE As Int32 = 46
    Public Const pFIELDTABSROWS As Int32 = 47
    Public Const pFIELDTABSENABLED As Int32 = 48
    Public Const pFIELDTABSVISIBLE As Int32 = 49
    Public Const pFIELDSIZE As Int32 = 50

    ''' <summary>
    ''' Equals the last index, pFIELDSIZE, so it serves as the upper bound of the second dimension
    ''' rather than as a count.
    ''' </summary>
    Public Const pMAXFIELDS As Int32 = 50


    '================================================================================
    ' arrSearch
    '================================================================================
    '0 - SrchFieldName    
    '1 - SrchText
    '2 - SrchToText
    '3 - SrchMask
    '4 - SrchType
    '5 - SrchFieldType
    '6 - SrchSumField
    '7 - SrchCMask
    '8 - SrchCMaxChars
    '9 - SrchCMask_Char_Table
    '10 - SrchCUCase
    '11 - SrchSLabel
    '12 - SrchTableName
    '13 - SrchEncrypt
    '14 - SrchInclTime
    '15 - SrchSortSearch
    '16 - SrchCheckType
    '17 - SrchSoundex
    '18 - SrchSoundexFieldName
    '19 - CustomFormat
    '20 - Search Order
    '21 - Search Col_ID
    '22 - Search Combo
    '23 - Search Reference
    '24 - Search Control
    '25 - Search Control To
    '26 - Search Combo Control
    '27 - Search Label Field
    '28 - Search Label To Field
    '================================================================================
    '================================================================================

    Public Const pSRCHFIELDNAME As Int32 = 0
    Public Const pSRCHTEXT As Int32 = 1
    ''' <summary>
    ''' The range or "to" value; when it is filled, GetWhereFromQuickSearch turns the row into an
    ''' inclusive range.
    ''' </summary>
    Public Const pRANGETEXT As Int32 = 2
    Public Const pSRCHMASK As Int32 = 3
    Public Const pSRCHTYPE As Int32 = 4
    Public Const pSRCHFIELDTYPE As Int32 = 5
    Public Const pSRCHSUMFIELD As Int32 = 6
    Public Const pSRCHCMASK As Int32 = 7
    Public Const pSRCHCMAXCHARS As Int32 = 8
    Public Const pSRCHCMASK_CHAR_TABLE As Int32 = 9
    Public Const pSRCHCUCASE As Int32 = 10
    Public Const pSRCHSLABEL As Int32 = 11
    Public Const pSRCHTABLENAME As Int32 = 12
    Public Const pSRCHENCRYPT As Int32 = 13
    Public Const pSRCHINCLTIME As Int32 = 14
    Public Const pSRCHSORTSEARCH As Int32 = 15
    Public Const pSRCHCHECKTYPE As Int32 = 16
    Public Const pSRCHSOUNDEX As Int32 = 17
    Public Const pSRCHSOUNDEXFIELDNAME As Int32 = 18
    Public Const pSRCHCUSTOMFORMAT As Int32 = 19
    Public Const pSRCHORDER As Int32 = 20
    Public Const pSRCHCOL_ID As Int32 = 21
    Public Const pSRCHCCOMBO As Int32 = 22
    Public Const pSRCHREFERENCE As Int32 = 23
    Public Const pSRCHCONTROLSEARCH As Int32 = 24
    Public Const pSRCHCONTROLRANGE As Int32 = 25
    Public Const pSRCHCONTROLCOMBO As Int32 = 26
    Public Const pSRCHLBLFIELD As Int32 = 27
    Public Const pSRCHLBLTO As Int32 = 28

    ''' <summary>
    ''' Equals the last search index, pSRCHLBLTO, so it is an upper bound, not a count.
    ''' </summary>
    Public Const pSRCHMAXCOLS As Int32 = 28


    '================================================================================
    ' SortFields
    '================================================================================
    '0-FieldName
    '1-SortOrder
    '2-Label
    '3-Col_ID
    '4-Grid_Ref
    '5-SortSearch
    '================================================================================
    '================================================================================
    Public Const pSORTFIELDNAME As Int32 = 0
    Public Const pSORTORDER As Int32 = 1
    Public Const pSORTSLABEL As Int32 = 2
    Public Const pSORTCOL_ID As Int32 = 3
    Public Const pSORTGRID_REF As Int32 = 4
    Public Const pSORTSORTSEARCH As Int32 = 5

    '================================================================================
    ' Screen ButtonClicks()
    '================================================================================
    '0-DefaultAdd
    '1-DefaultReplicate
    '2-ButtonClick
    '3-RecalcOnly
    '4-JustAfterSave
    '5-JustBeforeSave
    '6-FullValidation
    '7-ColValidation
    '8-JustBeforeCancel
    '9-JustBeforeUnload
    '10-SpinChange
    '11-ExtraButtonClick
    '12-BeforeEdit
    '13-SWGotFocus
    '14-LoadAfterInit
    '15-Fill UDF Grid
    '16-JustBeforeLock
    '================================================================================
    '================================================================================

    Public Const pDEFAULTADD As Int32 = 0
    Public Const pDEFAULTREPLICATE As Int32 = 1
    Public Const pBUTTONCLICK As Int32 = 2
    Public Const pRECALCONLY As Int32 = 3
    Public Const pJUSTAFTERSAVE As Int32 = 4
    Public Const pJUSTBEFORESAVE As Int32 = 5
    Public Const pFULLVALIDATION As Int32 = 6
    Public Const pCOLVALIDATION As Int32 = 7
    Public Const pJUSTBEFORECANCEL As Int32 = 8
    Public Const pJUSTBEFOREUNLOAD As Int32 = 9
    Public Const pSPINCHANGE As Int32 = 10
    Public Const pEXTRABUTTONCLICK As Int32 = 11
    Public Const pBEFOREEDIT As Int32 = 12
    Public Const pSWGOTFOCUS As Int32 = 13
    Public Const pLOADAFTERINIT As Int32 = 14
    Public Const pFILLUDFGRID As Int32 = 15
    Public Const pJUSTBEFORELOCK As Int32 = 16


    '================================================================================
    'MChildTables
    '================================================================================
    '0-Child_Tab_LinkID
    '1-ChildTableName
    '2-ChildFrom (Join)
    '3-GridWhere
    '4-GridOrderBy
    '5-GridCols
    '6-ParentFilter
    '7-SysRowID
    '8-SysRowIDType
    '9-ColumnDefs
    '10-DefWhereClause
    '11-TabNum
    '12-ContainerTabNum
    '13-GridFilled
    '14-UDFGrid
    '15-GridID
    '================================================================================
    '================================================================================

    Public Const pMCHILDTAB_LINKID As Int32 = 0
    Public Const pMCHILDTABLENAME As Int32 = 1
    Public Const pMCHILDFROM As Int32 = 2
    Public Const pMGRIDWHERE As Int32 = 3
    Public Const pMGRIDORDERBY As Int32 = 4
    Public Const pMGRIDCOLS As Int32 = 5
    Public Const pMPARENTFILTER As Int32 = 6
    Public Const pMSYSROWID As Int32 = 7
    Public Const pMSYSROWIDTYPE As Int32 = 8
    Public Const pMCOLUMNDEFS As Int32 = 9
    Public Const pMDEFWHERECLAUSE As Int32 = 10
    Public Const pMGRIDTAB As Int32 = 11
    Public Const pMCONTAINER_TAB As Int32 = 12
    Public Const pMGRIDFILLED As Int32 = 13
    Public Const pMUDFGRID As Int32 = 14
    Public Const pMGRID_ID As Int32 = 15

    ''' <summary>
    ''' Equals the last child-table index, pMGRID_ID.
    ''' </summary>
    Public Const pMMAXCOLS As Int32 = 15

    '================================================================================
    'Grid Cols
    '================================================================================
    '0-GridViewOnly
    '1-GridTab
    '2-GridTop
    '3-GridLeft
    '4-GridName
    '5-GridHideAdd
    '6-GridHideReplicate
    '7-GridHideDelete
    '8-GridHidePrint
    '9-UDFGrid
    '10-ResizeField
    '11-DistFromBot
    '12-Visible
    '13-Control
    '14-New Button
    '15-Replicate Button
    '16-Open Button
    '17-Delete Button
    '18-Print Button
    '19-Grid Type
    '20-UDFTabs
    '21-UDFTabsPerRow
    '22-Edit
    '================================================================================
    '================================================================================

    Public Const pGRIDVIEWONLY As Int32 = 0
    Public Const pGRIDTAB As Int32 = 1
    Public Const pGRIDTOP As Int32 = 2
    Public Const pGRIDLEFT As Int32 = 3
    Public Const pGRIDNAME As Int32 = 4
    Public Const pGRIDHIDEADD As Int32 = 5
    Public Const pGRIDHIDEREPLICATE As Int32 = 6
    Public Const pGRIDHIDEDELETE As Int32 = 7
    Public Const pGRIDHIDEPRINT As Int32 = 8
    Public Const pGRIDUDFGRID As Int32 = 9
    Public Const pGRIDRESIZEFIELD As Int32 = 10
    Public Const pGRIDDISTFROMBOT As Int32 = 11
    Public Const pGRIDVISIBLE As Int32 = 12
    Public Const pGRIDCONTROL As Int32 = 13
    Public Const pGRIDNEWBUTTON As Int32 = 14
    ''' <summary>
    ''' VB identifiers are case-insensitive, so the capital P in these names does not set them apart
    ''' from the pGRID names around them.
    ''' </summary>
    Public Const PGRIDREPLICATEBUTTON As Int32 = 15
    Public Const PGRIDOPENBUTTON As Int32 = 16
    Public Const PGRIDDELETEBUTTON As Int32 = 17
    Public Const PGRIDPRINTBUTTON As Int32 = 18
    Public Const pGRIDTYPE As Int32 = 19
    Public Const pGRIDUDFTABS As Int32 = 20
    Public Const pGRIDUDFTABSPERROW As Int32 = 21
    Public Const pGRIDEDIT As Int32 = 22
    ''' <summary>
    ''' Equals the last grid-column index, pGRIDEDIT.
    ''' </summary>
    Public Const pGRIDMAXCOLS As Int32 = 22

    '================================================================================
    ' Grid Top
    '================================================================================
    '0-Grid Grid_ID
    '1-Grid Grid_Name
    '2-Grid Child_Tab_ Link_ID
    '3-Top
    '4-Left
    '5-Height
    '6-Width
    '7-Tab
    '8-ViewOnly
    '9-ChildTableName
    '10-ChildLinkID
    '11-DefaultWhereClause
    '12-Container_Col_ID
    '13-Container_Tab
    '14-UDFCType
    '15-HideNew
    '16-HideReplicate
    '17-HideDelete
    '18-HidePrint
    '19-UDFGrid
    '20-Resize Field
    '21-Distance From Bottom
    '22-UDFTabs
    '23-UDFTabsPerRow
    '24-Grid Edit Flag
    '================================================================================
    '================================================================================

    Public Const pGSGRID_ID As Int32 = 0
    Public Const pGSGRID_NAME As Int32 = 1
    Public Const pGSCHILD_TAB_LINKID As Int32 = 2
    Public Const pGSGRIDTOP As Int32 = 3
    Public Const pGSGRIDLEFT As Int32 = 4
    Public Const pGSGRIDHEIGHT As Int32 = 5
    Public Const pGSGRIDWIDTH As Int32 = 6
    Public Const pGSGRIDTAB As Int32 = 7
    Public Const pGSGRIDVIEWONLY As Int32 = 8
    Public Const pGSCHILDTABLENAME As Int32 = 9
    Public Const pGSCHILDTAB_LINKID As Int32 = 10
    Public Const pGSDEFWHERECLAUSE As Int32 = 11
    Public Const pGSCONTAINER_COL_ID As Int32 = 12
    Public Const pGSCONTAINER_TAB As Int32 = 13
    Public Const pGSUDFCTYPE As Int32 = 14
    Public Const pGSGRIDHIDEADD As Int32 = 15
    Public Const pGSGRIDHIDEREPLICATE As Int32 = 16
    Public Const pGSGRIDHIDEDELETE As Int32 = 17
    Public Const pGSGRIDHIDEPRINT As Int32 = 18
    ''' <summary>
    ''' Same case rule as above: PGSUDFGRID is reachable as pGSUDFGRID.
    ''' </summary>
    Public Const PGSUDFGRID As Int32 = 19
    Public Const pGSRESIZEFIELD As Int32 = 20
    Public Const pGSDISTFROMBOT As Int32 = 21
    Public Const pGSUDFTABS As Int32 = 22
    Public Const pGSUDFTABSPERROW As Int32 = 23
    Public Const pGSGRIDEDIT As Int32 = 24

    '================================================================================
    ' UDLGridColFields
    '================================================================================
    '0-UDLG_FieldType
    '1-UDLG_InclTime
    '2-UDLG_CHILD_COL_ID
    '3-UDLG_Column_Ref
    '4-UDLG_FieldMask2
    '5-CustomFormatString
    '6-UDLG_Order
    '7-CName
    '8-UDLG_Cell
    '9-UDLG_Combo
    '================================================================================
    '================================================================================

    Public Const pUDFGRIDFIELDTYPE As Int32 = 0
    Public Const pUDFGRIDINCLTIME As Int32 = 1
    Public Const pUDFCHILD_COL_ID As Int32 = 2
    Public Const pUDFCOLUMN_REF As Int32 = 3
    Public Const pUDFFIELDMASK2 As Int32 = 4
    Public Const pUDFCUSTOMFORMAT As Int32 = 5
    Public Const pUDFORDER As Int32 = 6
    Public Const pUDFCNAME As Int32 = 7
    Public Const pUDFALLOWEDIT As Int32 = 8
    Public Const pUDFCCOMBO As Int32 = 9

    ''' <summary>
    ''' Equals the last UDF grid index, pUDFCCOMBO.
    ''' </summary>
    Public Const pUDFGRIDMAXCOLS As Int32 = 9

    ''' <summary>
    ''' Builds one parenthesised WHERE fragment from the rows of a two-dimensional quick-search
    ''' array indexed by the pSRCH constants. Each row adds at most one clause, joined by AND, or by
    ''' OR when v_blnSearchByOR is set. Values go through SQLFieldType, so encryption, date and
    ''' check-box formatting match the rules used when saving. When no row is usable the result is
    ''' an empty string, so the caller decides whether a WHERE keyword is needed.
    ''' </summary>
    Public Function GetWhereFromQuickSearch(ByVal intDBType As Integer, ByRef arrSearch As Object, ByVal v_blnSearchByOR As Boolean, Optional ByVal v_strWildChar As String = "%") As String
        Dim intRow As Integer
        Dim strWhere As String
        ' Never assigned, so it holds the default Date value; it is the literal used for the
        ' blank-date test of type N rows.
        Dim dtmEmpty As Date
        Dim strAndOr As String = " AND "

        If v_blnSearchByOR Then
            strAndOr = " OR "
        End If

        strWhere = ""
        Dim strSearch As String
        ' UBound on dimension 1 gives the last row index; arrSearch must be a two-dimensional
        ' array even when it holds a single row.
        For intRow = 0 To UBound(arrSearch, 1)
            ' Search type N asks for empty values: the field matches when it is NULL or holds its
            ' type's blank value. Blank is '' for text and memo, 0 for numeric types and the
            ' default date for dates; other field types get only the NULL test.
            If arrSearch(intRow, pSRCHTYPE) = "N" Then
                strWhere = strWhere & "(" & arrSearch(intRow, pSRCHTABLENAME) & "." & arrSearch(intRow, pSRCHFIELDNAME) & " Is Null"
                Select Case arrSearch(intRow, pSRCHFIELDTYPE)
                    Case "C", "M"
                        strWhere = strWhere & " OR " & arrSearch(intRow, pSRCHTABLENAME) & "." & arrSearch(intRow, pSRCHFIELDNAME) & " = ''"
                    Case "N", "S", "A"
                        strWhere = strWhere & " OR " & arrSearch(intRow, pSRCHTABLENAME) & "." & arrSearch(intRow, pSRCHFIELDNAME) & " = 0"
                    Case "D"
                        strWhere = strWhere & " OR " & arrSearch(intRow, pSRCHTABLENAME) & "." & arrSearch(intRow, pSRCHFIELDNAME) & " = " & Utility.SQLDate(intDBType, dtmEmpty, Nothing)
                End Select
                ' The empty-value group is closed with ") AND " regardless of strAndOr, and the
                ' row's search text is not looked at.
                strWhere += ") AND "
            ElseIf (Trim(arrSearch(intRow, pSRCHTEXT)) <> Trim(arrSearch(intRow, pSRCHMASK)) And Trim(arrSearch(intRow, pSRCHTEXT)) <> "") And (arrSearch(intRow, pSRCHFIELDTYPE) <> "D" Or (arrSearch(intRow, pSRCHFIELDTYPE) = "D" And Not Utility.IsEmptyDate(arrSearch(intRow, pSRCHTEXT)))) Then
                ' When the range column passes the same tests, the row becomes field >= from and
                ' field <= to, whatever its search type.
                If (Trim(arrSearch(intRow, pRANGETEXT)) <> Trim(arrSearch(intRow, pSRCHMASK)) And Trim(arrSearch(intRow, pRANGETEXT)) <> "") And (arrSearch(intRow, pSRCHFIELDTYPE) <> "D" Or (arrSearch(intRow, pSRCHFIELDTYPE) = "D" And Not Utility.IsEmptyDate(arrSearch(intRow, pRANGETEXT)))) Then
                    strWhere = strWhere & arrSearch(intRow, pSRCHTABLENAME) & "." & arrSearch(intRow, pSRCHFIELDNAME) & " >= " & SQLFieldType(arrSearch(intRow, pSRCHTEXT), arrSearch(intRow, pSRCHFIELDTYPE), arrSearch(intRow, pSRCHENCRYPT), arrSearch(intRow, pSRCHINCLTIME), intDBType, , arrSearch(intRow, pSRCHCHECKTYPE)) & strAndOr
                    strWhere = strWhere & arrSearch(intRow, pSRCHTABLENAME) & "." & arrSearch(intRow, pSRCHFIELDNAME) & " <= " & SQLFieldType(arrSearch(intRow, pRANGETEXT), arrSearch(intRow, pSRCHFIELDTYPE), arrSearch(intRow, pSRCHENCRYPT), arrSearch(intRow, pSRCHINCLTIME), intDBType, , arrSearch(intRow, pSRCHCHECKTYPE)) & strAndOr
                ElseIf arrSearch(intRow, pSRCHTYPE) = "L" Then
                    If arrSearch(intRow, pSRCHFIELDTYPE) = "C" Or arrSearch(intRow, pSRCHFIELDTYPE) = "M" Then
                        strSearch = arrSearch(intRow, pSRCHTEXT)
                        ' Characters that act as LIKE wildcards for this database type are wrapped
                        ' in brackets so the user's text matches literally. For type 2, '[' is
                        ' replaced first so that the brackets added for % and _ are not escaped a
                        ' second time. Type 1 gets no escaping.
                        If intDBType = 2 Then
                            strSearch = Replace(strSearch, "[", "[[]")
                            strSearch = Replace(strSearch, "%", "[%]")
                            strSearch = Replace(strSearch, "_", "[_]")
                        ElseIf intDBType = 0 Then
                            strSearch = Replace(strSearch, "*", "[*]")
                            strSearch = Replace(strSearch, "#", "[#]")
                            strSearch = Replace(strSearch, "?", "[?]")
                            strSearch = Replace(strSearch, "-", "[-]")
                            strSearch = Replace(strSearch, "!", "[!]")
                        End If
                        ' SQLFieldType is called with bolNoPharen True, so it returns the value
                        ' without quotes and the wildcard can sit inside the literal. With the
                        ' default %, the clause reads TABLE.FIELD Like '<text>%' followed by the
                        ' joiner.
                        strWhere = strWhere & arrSearch(intRow, pSRCHTABLENAME) & "." & arrSearch(intRow, pSRCHFIELDNAME) & " Like '" & SQLFieldType(strSearch, arrSearch(intRow, pSRCHFIELDTYPE), arrSearch(intRow, pSRCHENCRYPT), arrSearch(intRow, pSRCHINCLTIME), intDBType, True, arrSearch(intRow, pSRCHCHECKTYPE)) & v_strWildChar & "'" & strAndOr
                    End If
                ElseIf arrSearch(intRow, pSRCHTYPE) = "A" Then
                    strSearch = arrSearch(intRow, pSRCHTEXT)
                    If intDBType = 2 Then
                        strSearch = Replace(strSearch, "[", "[[]")
                        strSearch = Replace(strSearch, "%", "[%]")
                        strSearch = Replace(strSearch, "_", "[_]")
                    ElseIf intDBType = 0 Then
                        strSearch = Replace(strSearch, "*", "[*]")
                        strSearch = Replace(strSearch, "#", "[#]")
                        strSearch = Replace(strSearch, "?", "[?]")
                        strSearch = Replace(strSearch, "-", "[-]")
                        strSearch = Replace(strSearch, "!", "[!]")
                    End If
                    If arrSearch(intRow, pSRCHFIELDTYPE) = "C" Or arrSearch(intRow, pSRCHFIELDTYPE) = "M" Then
                        strWhere = strWhere & arrSearch(intRow, pSRCHTABLENAME) & "." & arrSearch(intRow, pSRCHFIELDNAME) & " Like '" & v_strWildChar & SQLFieldType(strSearch, arrSearch(intRow, pSRCHFIELDTYPE), arrSearch(intRow, pSRCHENCRYPT), arrSearch(intRow, pSRCHINCLTIME), intDBType, True, arrSearch(intRow, pSRCHCHECKTYPE)) & v_strWildChar & "'" & strAndOr
                    End If
                ElseIf arrSearch(intRow, pSRCHTYPE) = "S" Then
                    ' Type S compares the phonetic column named in pSRCHSOUNDEXFIELDNAME, not the
                    ' field itself, against Utility.Soundex of the text, as a prefix match.
                    strWhere = strWhere & arrSearch(intRow, pSRCHTABLENAME) & "." & arrSearch(intRow, pSRCHSOUNDEXFIELDNAME) & " Like '" & SQLFieldType(Utility.Soundex(arrSearch(intRow, pSRCHTEXT)), arrSearch(intRow, pSRCHFIELDTYPE), arrSearch(intRow, pSRCHENCRYPT), arrSearch(intRow, pSRCHINCLTIME), intDBType, True, arrSearch(intRow, pSRCHCHECKTYPE)) & v_strWildChar & "'" & strAndOr
                ElseIf arrSearch(intRow, pSRCHFIELDTYPE) = "D" And arrSearch(intRow, pSRCHINCLTIME) = "Y" Then
                    If intDBType = 0 Then
                        strWhere = strWhere & "DateDiff('d'," & arrSearch(intRow, pSRCHTABLENAME) & "." & arrSearch(intRow, pSRCHFIELDNAME) & ", " & SQLFieldType(arrSearch(intRow, pSRCHTEXT), arrSearch(intRow, pSRCHFIELDTYPE), arrSearch(intRow, pSRCHENCRYPT), "N", intDBType, , arrSearch(intRow, pSRCHCHECKTYPE)) & ") = 0" & strAndOr
                    ElseIf intDBType = 1 Then
                        strWhere = strWhere & "TRUNC(" & arrSearch(intRow, pSRCHTABLENAME) & "." & arrSearch(intRow, pSRCHFIELDNAME) & ") = " & SQLFieldType(arrSearch(intRow, pSRCHTEXT), arrSearch(intRow, pSRCHFIELDTYPE), arrSearch(intRow, pSRCHENCRYPT), "N", intDBType, , arrSearch(intRow, pSRCHCHECKTYPE)) & strAndOr
                    Else
                        strWhere = strWhere & "DateDiff(dd," & arrSearch(intRow, pSRCHTABLENAME) & "." & arrSearch(intRow, pSRCHFIELDNAME) & "," & SQLFieldType(arrSearch(intRow, pSRCHTEXT), arrSearch(intRow, pSRCHFIELDTYPE), arrSearch(intRow, pSRCHENCRYPT), "N", intDBType, , arrSearch(intRow, pSRCHCHECKTYPE)) & ") = 0" & strAndOr
                    End If
                ElseIf arrSearch(intRow, pSRCHFIELDTYPE) = "B" And intDBType = 2 And arrSearch(intRow, pSRCHCHECKTYPE) = "Y" Then
                    strWhere = strWhere & "IsNull(" & arrSearch(intRow, pSRCHTABLENAME) & "." & arrSearch(intRow, pSRCHFIELDNAME) & ",0) = " & SQLFieldType(arrSearch(intRow, pSRCHTEXT), arrSearch(intRow, pSRCHFIELDTYPE), arrSearch(intRow, pSRCHENCRYPT), arrSearch(intRow, pSRCHINCLTIME), intDBType, , arrSearch(intRow, pSRCHCHECKTYPE)) & strAndOr
                Else
                    ' Every remaining case is a plain equality on the formatted value.
                    strWhere = strWhere & arrSearch(intRow, pSRCHTABLENAME) & "." & arrSearch(intRow, pSRCHFIELDNAME) & " = " & SQLFieldType(arrSearch(intRow, pSRCHTEXT), arrSearch(intRow, pSRCHFIELDTYPE), arrSearch(intRow, pSRCHENCRYPT), arrSearch(intRow, pSRCHINCLTIME), intDBType, , arrSearch(intRow, pSRCHCHECKTYPE)) & strAndOr
                End If
            End If
        Next

        ' Drops the trailing joiner by its length (4 for " OR ", 5 for " AND ") and wraps the
        ' result in parentheses so it can be combined with other conditions. For example, "A = 1
        ' OR B = 2 OR " becomes "(A = 1 OR B = 2)".
        If Len(Trim(strWhere)) > 0 Then
            strWhere = "(" & Left(strWhere, Len(strWhere) - Len(strAndOr)) & ")"
        End If

        GetWhereFromQuickSearch = strWhere
    End Function

    ''' <summary>
    ''' Qualifies a row-identifier column with its table name unless the column is already an
    ''' expression starting with LTRIM, TRIM or RTRIM, in any case. Example: ("CUST", "ROWID") gives
    ''' "CUST.ROWID", while ("CUST", "LTRIM(ROWID)") is returned unchanged.
    ''' </summary>
    Public Function ConvertSysRowID(ByVal v_strTableName As String, ByVal v_strSysRowID As String) As String
        ConvertSysRowID = v_strSysRowID
        If UCase(Left(v_strSysRowID, 5)) <> "LTRIM" And UCase(Left(v_strSysRowID, 4)) <> "TRIM" And UCase(Left(v_strSysRowID, 5)) <> "RTRIM" Then
            ConvertSysRowID = v_strTableName & "." & v_strSysRowID
        End If
    End Function

    ''' <summary>
    ''' Formats varText as a SQL literal for a row-identifier type. C is quoted after
    ''' Utility.ApConv, D goes through Utility.SQLDate without a time part, and N is inserted as
    ''' passed. A non-empty l_strSysRowIDType overrides strSysRowIDType, and any other type code
    ''' gives an empty string.
    ''' </summary>
    Public Function SQLSysRowIDType(ByVal intDBType As Integer, ByVal varText As Object, ByVal strSysRowIDType As String, Optional ByVal l_strSysRowIDType As String = "") As String
        SQLSysRowIDType = ""
        If Len(l_strSysRowIDType) = 0 Then
            l_strSysRowIDType = strSysRowIDType
        End If

        Select Case l_strSysRowIDType
            Case "C"
                SQLSysRowIDType = "'" & Utility.ApConv(varText) & "'"
            Case "D"
                SQLSysRowIDType = Utility.SQLDate(intDBType, varText, Nothing)
            Case "N"
                SQLSysRowIDType = varText
        End Select
    End Function

    ''' <summary>
    ''' Returns the value passed through Utility.xx_crypt when strEncrypted is exactly "Y", and the
    ''' value unchanged otherwise.
    ''' </summary>
    Public Function CheckEncrypt(ByVal strEncrypted As String, ByVal varValue As Object, Optional ByVal bolEncrypted As Boolean = False) As Object
        If strEncrypted = "Y" Then
            CheckEncrypt = Utility.xx_crypt(varValue)
            bolEncrypted = True
        Else
            CheckEncrypt = varValue
            bolEncrypted = False
        End If
    End Function

    ''' <summary>
    ''' Adds the joins and the display column needed to show a reference field of the main table.
    ''' Row intRow of arrColumn, read with pCNAME, pCOL_ID and the pLINK_ indices, names the linked
    ''' table and its columns; the resolved names are written into arrFieldProp at the same row
    ''' through the pFIELDLINK indices. Join text builds up in strScatterTables and strScatterJoin
    ''' through Add2Joins. Returns True only when both the link lookup and the display-column lookup
    ''' return rows.
    ''' </summary>
    Public Function BuildReferenceStrings(ByRef objRefCommonDB As clsCommonDBLayer, ByRef arrFieldProp As Object, ByVal intDBType As Integer, ByVal TableNumber As Long, ByVal strTableName As String, ByVal arrColumn As Object, ByVal intRow As Integer, ByRef strScatterTables As String, ByRef strScatterJoin As String, ByRef strScatterCols As String) As Boolean
        Dim arrLinks As Object = Nothing
        Dim strSQL As String
        Dim arrRef As Object = Nothing
        Dim i, j As Integer
        Dim strChildTable As String

        BuildReferenceStrings = True

        ' First lookup: the linked table's name, its key column and the table's default where
        ' clause.
        strSQL = "SELECT RefParent.TableName, RefColumn.CName, RefParent.DefWhereClause FROM RefParent, RefColumn WHERE RefParent.Tab_LinkID = " & Utility.NC(arrColumn(intRow, pLINK_TAB_LINKID)) & " AND RefColumn.Tab_LinkID = RefParent.Tab_LinkID AND RefColumn.Col_ID = " & Utility.NC(arrColumn(intRow, pLINK_COL_ID))
        If objRefCommonDB.OpenSQL(strSQL, arrRef, Nothing, False) AndAlso Not IsNothing(arrRef) Then
            arrFieldProp(intRow, pFIELDLINKTABLENAME) = Utility.CC(arrRef(0, 0))
            arrFieldProp(intRow, pFIELDLINKCOLNAME) = Utility.CC(arrRef(0, 1))
            arrFieldProp(intRow, pFIELDLINKDEFWHERECLAUSE) = Utility.CC(arrRef(0, 2))

            strChildTable = Utility.WF2(Utility.CC(arrRef(0, 0)), intDBType)
            ' Joins the main table's field to the linked key column. Add2Joins may replace
            ' strChildTable with an alias such as CUST1 when that table is already joined on the
            ' same column, so the returned name is saved in arrRef(0, 0).
            Add2Joins(intDBType, Utility.WF2(strTableName, intDBType), Utility.WF2(arrColumn(intRow, pCNAME), intDBType), strChildTable, Utility.WF2(arrRef(0, 1), intDBType), strScatterTables, strScatterJoin)
            arrRef(0, 0) = strChildTable

            ' Extra link conditions of LinkType C for the same field, in Column_Ref order. Each
            ' pairs another main-table column (Parent_Col_ID) with a column of a linked table.
            strSQL = "SELECT RefAddLinks.Parent_Col_ID, RefParent.TableName, RefColumn.CName FROM RefAddLinks, RefParent, RefColumn WHERE RefAddLinks.Tab_LinkID = " & TableNumber & " AND RefAddLinks.Col_ID = " & arrColumn(intRow, pCOL_ID) & " AND " &
                "RefAddLinks.LinkType = 'C' AND RefParent.Tab_LinkID = RefAddLinks.Link_Tab_LinkID AND " &
                "RefColumn.Tab_LinkID = RefAddLinks.Link_Tab_LinkID AND RefColumn.Col_ID = RefAddLinks.Link_Col_ID " &
                "ORDER BY RefAddLinks.Column_Ref"
            If objRefCommonDB.OpenSQL(strSQL, arrLinks, Nothing, False) AndAlso Not IsNothing(arrLinks) Then
                For j = 0 To UBound(arrLinks, 1)
                    ' Finds the main-table column whose Col_ID equals Parent_Col_ID; a link whose
                    ' parent column is not in arrColumn adds nothing. When the linked table is
                    ' already joined on a different column, Add2Joins extends that join's ON
                    ' clause, giving a multi-column join.
                    For i = 0 To UBound(arrColumn, 1)
                        If arrColumn(i, pCOL_ID) = arrLinks(j, 0) Then
                            strChildTable = Utility.WF2(arrLinks(j, 1), intDBType)
                            Add2Joins(intDBType, Utility.WF2(strTableName, intDBType), Utility.WF2(arrColumn(i, pCNAME), intDBType), strChildTable, Utility.WF2(arrLinks(j, 2), intDBType), strScatterTables, strScatterJoin)
                            arrLinks(j, 1) = strChildTable
                            Exit For
                        End If
                    Next
                Next
            End If

            ' Restores the joined table name, possibly an alias, before arrRef is overwritten by
            ' the next query, so the display column is qualified with the same name the join used.
            strChildTable = arrRef(0, 0)
            strSQL = "SELECT RefParent.TableName, RefColumn.CName FROM RefParent, RefColumn WHERE RefParent.Tab_LinkID = " & Utility.NC(arrColumn(intRow, pLINK_TAB_LINKID)) & " AND RefColumn.Tab_LinkID = RefParent.Tab_LinkID AND RefColumn.Col_ID = " & Utility.NC(arrColumn(intRow, pLINK_DISP_COL_ID))
            If objRefCommonDB.OpenSQL(strSQL, arrRef, Nothing, False) AndAlso Not IsNothing(arrRef) Then
                arrFieldProp(intRow, pFIELDLINKDISPCOLNAME) = Utility.CC(arrRef(0, 1))
                ' Appended in upper case as TABLE.COLUMN followed by ", ", so successive calls
                ' build up a column list.
                strScatterCols = strScatterCols & UCase(strChildTable) & "." & UCase(arrRef(0, 1)) & ", "
                Exit Function
            End If
        End If

        ' Reached when the link lookup or the display-column lookup fails or returns no rows.
        MsgBox("Unable to create a join with the child tables", MsgBoxStyle.Critical, "Critical Error")
        BuildReferenceStrings = False
    End Function

    ''' <summary>
    ''' Adds an outer join from v_strParentTable.v_strParentField to
    ''' r_strChildTable.v_strChildField. Types 0 and 2 write nested LEFT JOIN text into r_strFrom.
    ''' Type 1 uses a comma-separated table list with the (+) marker in r_strWhere, and every other
    ''' type uses the same list with =*. On return r_strChildTable holds the name the caller must
    ''' use to qualify child columns, which is an alias when one was created.
    ''' </summary>
    Public Sub Add2Joins(ByVal intDBType As Integer, ByVal v_strParentTable As String, ByVal v_strParentField As String, ByRef r_strChildTable As String, ByVal v_strChildField As String, ByRef r_strFrom As String, ByRef r_strWhere As String, Optional ByVal v_blnForceNewAlias As Boolean = False, Optional ByVal v_strActualTableName As String = "", Optional ByVal v_strWhereInJoin As String = "")
        ' Joins are detected by comparing text, so names are upper-cased to let repeated calls
        ' recognise earlier joins; the parent table name is left as passed.
        v_strParentField = UCase(v_strParentField)
        r_strChildTable = UCase(r_strChildTable)
        v_strChildField = UCase(v_strChildField)

        ' A table joined to itself needs an alias, or its column references would be ambiguous.
        If v_strParentTable = r_strChildTable Then
            v_blnForceNewAlias = True
        End If

        Dim intPos, intAlias As Integer
        Dim strAlias, strJoin As String
        Dim intActualPos As Integer

        Select Case intDBType
            Case 1
                ' The table is appended only when it is not already a whole entry of the list: in
                ' the middle, at the start, at the end, or as the entire list. The join condition
                ' is added to r_strWhere with a trailing " AND " on every call, even when the
                ' table was already listed.
                If InStr(r_strFrom, ", " & r_strChildTable & ", ") = 0 And Left(r_strFrom, Len(r_strChildTable & ", ")) <> r_strChildTable & ", " And Right(r_strFrom, Len(", " & r_strChildTable)) <> ", " & r_strChildTable And r_strChildTable <> r_strFrom Then
                    r_strFrom = r_strFrom & ", " & UCase(r_strChildTable)
                End If
                r_strWhere = r_strWhere & UCase(r_strChildTable) & "." & UCase(v_strChildField) & "(+) = " & v_strParentTable & "." & v_strParentField & " AND "
            Case 0, 2
                ' Exact text of the join this call would add; if r_strFrom already contains it,
                ' the call changes nothing.
                strJoin = "LEFT JOIN " & r_strChildTable & " ON " & r_strChildTable & "." & v_strChildField & " = " & v_strParentTable & "." & v_strParentField
                If InStr(r_strFrom, strJoin) = 0 Then
                    intAlias = 0
                    strAlias = r_strChildTable
                    ' If the child table is already joined on this same child column from another
                    ' parent column, the new join needs an alias. The loop tries CHILD1, CHILD2
                    ' and so on; for bracketed names the number goes inside the bracket, as
                    ' [CHILD1]. It stops at the first alias not already joined on that column, and
                    ' the forced case always runs at least once.
                    intPos = InStr(r_strFrom, "LEFT JOIN " & r_strChildTable & " ON " & r_strChildTable & "." & v_strChildField)
                    Do While intPos > 0 Or v_blnForceNewAlias
                        intAlias += 1
                        If Right(r_strChildTable, 1) = "]" Then
                            strAlias = Left(r_strChildTable, Len(r_strChildTable) - 1) & intAlias & "]"
                        Else
                            strAlias = r_strChildTable & intAlias
                        End If
                        intPos = InStr(r_strFrom, "LEFT JOIN " & r_strChildTable & " " & strAlias & " ON " & strAlias & "." & v_strChildField)
                        If v_blnForceNewAlias And intPos = 0 Then
                            Exit Do
                        End If
                    Loop

                    ' Looks for any earlier join of the child table. When v_strActualTableName is
                    ' given, it also looks for that real table joined under the child name as its
                    ' alias.
                    intPos = InStr(r_strFrom, "LEFT JOIN " & r_strChildTable)
                    intActualPos = 0
                    If Len(Trim(v_strActualTableName)) > 0 Then
                        intActualPos = InStr(r_strFrom, "LEFT JOIN " & UCase(v_strActualTableName) & " " & r_strChildTable)
                    End If

                    ' First join of this table: the whole existing FROM text is wrapped in
                    ' parentheses, so successive joins nest as ((A LEFT JOIN B ON ...) LEFT JOIN C
                    ' ON ...). A non-blank v_strWhereInJoin becomes an extra ON condition.
                    If intPos = 0 And intActualPos = 0 And Not v_blnForceNewAlias Then
                        r_strFrom = "(" & r_strFrom & " LEFT JOIN " & r_strChildTable & " ON " & r_strChildTable & "." & v_strChildField & " = " & v_strParentTable & "." & v_strParentField
                        If Len(Trim(v_strWhereInJoin)) > 0 Then
                            r_strFrom = r_strFrom & " AND " & v_strWhereInJoin
                        End If
                        r_strFrom = r_strFrom & ")"
                    ElseIf r_strChildTable = strAlias Then
                        If intPos > 0 Then
                            intPos = InStr(intPos, r_strFrom, ")")
                        Else
                            intPos = InStr(intActualPos, r_strFrom, ")")
                        End If
                        strJoin = " AND " & r_strChildTable & "." & v_strChildField & " = " & v_strParentTable & "." & v_strParentField
                        If InStr(r_strFrom, strJoin) = 0 Then
                            r_strFrom = Left(r_strFrom, intPos - 1) & strJoin & Mid(r_strFrom, intPos)
                        End If
                    Else
                        ' An alias was chosen, so the table is joined again under it and table
                        ' names inside v_strWhereInJoin are rewritten to the alias. Example: with
                        ' CUST already joined on CUST.ID = ORDERS.CUSTID, joining CUST.ID to
                        ' ORDERS.SHIPID finds CUST1 unused and appends LEFT JOIN CUST CUST1 ON
                        ' CUST1.ID = ORDERS.SHIPID, returning CUST1.
                        r_strFrom = "(" & r_strFrom & " LEFT JOIN " & r_strChildTable & " " & strAlias & " ON " & strAlias & "." & v_strChildField & " = " & v_strParentTable & "." & v_strParentField
                        If Len(Trim(v_strWhereInJoin)) > 0 Then
                            r_strFrom = r_strFrom & " AND " & Replace(v_strWhereInJoin, Utility.WF2(r_strChildTable, intDBType), strAlias)
                        End If
                        r_strFrom = r_strFrom & ")"
                        r_strChildTable = strAlias
                    End If
                End If
            Case Else
                If InStr(r_strFrom, ", " & r_strChildTable & ", ") = 0 And Left(r_strFrom, Len(r_strChildTable & ", ")) <> r_strChildTable & ", " And Right(r_strFrom, Len(", " & r_strChildTable)) <> ", " & r_strChildTable And r_strChildTable <> r_strFrom Then
                    r_strFrom = r_strFrom & ", " & UCase(r_strChildTable)
                End If
                ' Same list handling as type 1, but with the =* outer-join operator in the WHERE
                ' text.
                r_strWhere = r_strWhere & UCase(r_strChildTable) & "." & UCase(v_strChildField) & " =* " & v_strParentTable & "." & v_strParentField & " AND "
        End Select
    End Sub

    ''' <summary>
    ''' Reads a table's row-identifier column and its type from RefDBSpecific. A row for the current
    ''' database type wins, and the last such row read is kept; a row with DBType -1 is used only
    ''' when it is the sole row returned. If nothing matches, the ByRef outputs keep what the caller
    ''' passed and the result is still True; False means the query itself failed.
    ''' </summary>
    Public Function GetDBSpecific(ByRef objRefCommonDB As clsCommonDBLayer, ByVal intDBType As Integer, ByVal v_lngTableNumber As Integer, ByRef r_strSysRowID As String, ByRef r_strSysRowIDType As String) As Boolean
        Dim arrDB As Object = Nothing
        Dim i, intUpper As Integer

        GetDBSpecific = True

        Dim strSQL As String = "SELECT DBType, SysRowIDType, SysRowID FROM RefDBSpecific WHERE Tab_LinkID = " & v_lngTableNumber & " AND (DBType = -1 or DBType = " & intDBType & ")"
        If Not objRefCommonDB.OpenSQL(strSQL, arrDB, Nothing, False) Then
            GetDBSpecific = False
        ElseIf Not IsNothing(arrDB) Then
            intUpper = UBound(arrDB, 1)
            For i = 0 To intUpper
                If (arrDB(i, 0) = -1 And intUpper = 0) Or arrDB(i, 0) = intDBType Then
                    r_strSysRowID = arrDB(i, 2)
                    r_strSysRowIDType = arrDB(i, 1)
                End If
            Next
        End If
    End Function

    ''' <summary>
    ''' Turns a value into the SQL literal for a field of the given type, encrypting first when
    ''' strFieldEncrypt is "Y". When bolNoPharen is True, text is returned without quotes and check
    ''' boxes as a bare N or Y, which is how LIKE patterns and lookup parameters are built. Passing
    ''' Nothing counts as False. Types other than C, M, D, N, S, A and B give an empty string.
    ''' </summary>
    Public Function SQLFieldType(ByVal varText As Object, ByVal strFieldType As String, ByVal strFieldEncrypt As String, ByVal strFieldInclTime As String, ByVal intDBType As Integer, Optional ByVal bolNoPharen As Object = Nothing, Optional ByVal v_strCheckBoxType As String = "N", Optional ByVal v_strMask As String = "") As String
        Dim bolEncrypted As Boolean
        SQLFieldType = ""

        bolNoPharen = IIf(Not IsNothing(bolNoPharen), bolNoPharen, False)
        ' Trailing spaces are removed before encryption or formatting.
        varText = CheckEncrypt(strFieldEncrypt, RTrim(varText), bolEncrypted)
        ' The encrypted flag read by the date and numeric branches comes directly from
        ' strFieldEncrypt.
        bolEncrypted = (strFieldEncrypt = "Y")

        Select Case strFieldType
            Case "C", "M"
                If bolNoPharen Then
                    ' When a mask is set, SU strips leading and trailing underscores from the
                    ' value first.
                    If Len(Trim(v_strMask)) > 0 Then
                        SQLFieldType = Utility.ApConv(SU(varText))
                    Else
                        SQLFieldType = Utility.ApConv(varText)
                    End If
                Else
                    If Len(Trim(v_strMask)) > 0 Then
                        SQLFieldType = "'" & Utility.ApConv(SU(varText)) & "'"
                    Else
                        SQLFieldType = "'" & Utility.ApConv(varText) & "'"
                    End If
                End If
            Case "D"
                ' An encrypted date is quoted as a plain string instead of going through
                ' Utility.SQLDate. With include-time "Y", the same value is passed as both the
                ' date and the time argument.
                If Not bolEncrypted Then
                    If strFieldInclTime = "Y" Then
                        SQLFieldType = Utility.SQLDate(intDBType, varText, varText)
                    Else
                        SQLFieldType = Utility.SQLDate(intDBType, varText, Nothing)
                    End If
                Else
                    SQLFieldType = "'" & varText & "'"
                End If
            Case "N", "S", "A"
                ' Numbers stay unquoted unless encrypted, and bolNoPharen keeps even an encrypted
                ' number unquoted.
                If Not bolEncrypted Or bolNoPharen Then
                    SQLFieldType = Utility.NCSQL(varText)
                Else
                    SQLFieldType = "'" & Utility.NCSQL(varText) & "'"
                End If
            Case "B"
                ' Strings starting with a letter (character code 65 or more) become values: "True"
                ' and "False" through CBool, "Y" as 1 and any other word as 0. Numeric strings
                ' such as "1" pass through and are compared as numbers below.
                If VarType(varText) = VariantType.String And Asc(varText) >= 65 Then
                    If varText = "True" Or varText = "False" Then
                        varText = CBool(varText)
                    Else
                        varText = IIf(varText = "Y", 1, 0)
                    End If
                End If
                ' Any non-zero value counts as checked, and a Boolean True compares as -1.
                ' Example: Checked = True with v_strCheckBoxType "Y" gives -1 on database type 0
                ' and 1 on the others; with any other check type it gives 'Y' in quotes.
                If bolNoPharen Then
                    SQLFieldType = IIf(varText = 0, "N", "Y")
                ElseIf v_strCheckBoxType = "Y" Then
                    If intDBType = 0 Then
                        SQLFieldType = IIf(varText = 0, varText, "-1")
                    Else
                        SQLFieldType = IIf(varText = 0, 0, 1)
                    End If
                Else
                    SQLFieldType = "'" & IIf(varText = 0, "N", "Y") & "'"
                End If
        End Select
    End Function

    ''' <summary>
    ''' Reverses CheckEncrypt: when strEncrypted is "Y" the value goes through Utility.xx_uncrypt,
    ''' with DBNull passed as an empty string. Supplying any bolCheckDate, even False, together with
    ''' field type D formats the result as a short date string.
    ''' </summary>
    Public Function CheckDecrypt(ByVal strEncrypted As String, ByVal varValue As Object, Optional ByVal bolCheckDate As Object = Nothing, Optional ByVal strFieldType As String = "") As Object
        Dim varResult As Object

        If strEncrypted = "Y" Then
            varResult = Utility.xx_uncrypt(IIf(IsDBNull(varValue), "", varValue))
        Else
            varResult = varValue
        End If

        If Not IsNothing(bolCheckDate) AndAlso strFieldType = "D" Then
            varResult = Format(varResult, "Short Date")
        End If

        CheckDecrypt = varResult
    End Function

    ''' <summary>
    ''' Opens a compiled help file on behalf of r_objME. The file is looked for as given, then
    ''' beside the executable; if neither exists, the name is used unchanged. Only names ending in
    ''' CHM, in any case, are shown. A context ID of 0 opens the file's default page and any other
    ''' value opens that topic ID.
    ''' </summary>
    Public Sub ShowHelp(ByRef r_objME As Control, ByVal v_strHelpFile As String, ByVal v_lngHelpContextID As Long)
        Dim strHelpFile As String

        If Len(Dir(v_strHelpFile, FileAttribute.Normal)) > 0 Then
            strHelpFile = v_strHelpFile
        ElseIf Len(Dir(Application.StartupPath & "\" & v_strHelpFile, FileAttribute.Normal)) > 0 Then
            strHelpFile = Application.StartupPath & "\" & v_strHelpFile
        Else
            strHelpFile = v_strHelpFile
        End If

        If UCase(Right(strHelpFile, 3)) = "CHM" Then
            If v_lngHelpContextID = 0 Then
                Help.ShowHelp(r_objME, strHelpFile)
                Exit Sub
            End If
            Help.ShowHelp(r_objME, strHelpFile, HelpNavigator.TopicId, v_lngHelpContextID)
        End If
    End Sub

    ''' <summary>
    ''' Returns the arrFieldProp row for a field, or -1 when none matches. When v_lngCol_ID is above
    ''' -1, the first pass matches on pFIELDCOL_ID; otherwise it matches the upper-cased name, so
    ''' stored names must be upper case to match. If the first pass fails, a second pass takes the
    ''' first row whose name appears anywhere inside strField. So "CUST.NAME" finds a row named
    ''' NAME, and a row named ID placed first would also match "CUSTID".
    ''' </summary>
    Public Function FindPropRow(ByVal strField As String, ByVal arrFieldProp As Object, Optional ByVal v_lngCol_ID As Long = -1) As Integer
        strField = UCase(strField)

        Dim intRow As Integer
        Dim intUpper As Integer = UBound(arrFieldProp, 1)

        For intRow = 0 To intUpper
            If v_lngCol_ID > -1 Then
                If arrFieldProp(intRow, pFIELDCOL_ID) = v_lngCol_ID Then
                    Exit For
                End If
            ElseIf arrFieldProp(intRow, pFIELDNAME) = strField Then
                Exit For
            End If
        Next

        ' A For loop that ends without Exit For leaves intRow at intUpper + 1, which is how a miss
        ' is detected.
        If intRow > intUpper Then
            For intRow = 0 To intUpper
                If InStr(strField, arrFieldProp(intRow, pFIELDNAME)) > 0 Then
                    Exit For
                End If
            Next
            If intRow > intUpper Then
                intRow = -1
            End If
        End If

        FindPropRow = intRow
    End Function

    ''' <summary>
    ''' Checks that a combo field's value exists in the list feeding that combo. The RefCombo
    ''' definitions are read from the reference database. If some exist and the column has no
    ''' RefUDFCombo entries, the value is counted in the bound table of the application database,
    ''' and the RefUDFCombo codes are tried if that finds nothing. Otherwise only the RefUDFCombo
    ''' codes are checked. The ByRef outputs are set only on the bound-table path.
    ''' </summary>
    Public Function ValidComboText(ByVal objSWCommonDB As clsCommonDBLayer, ByVal objRefCommonDB As clsCommonDBLayer, ByVal lngParentTable As Long, ByVal lngCol_ID As Long, ByVal varValue As Object, ByVal strFieldType As String, Optional ByRef r_intComboTableNumber As Integer = 0, Optional ByRef r_strComboColumnName As String = "", Optional ByRef r_blnAddOnFly As Boolean = False) As Boolean
        Dim strSQL As String
        Dim arrCombo As Object = Nothing
        Dim bolValid As Boolean
        Dim varOriginal As Object
        Dim objCount As Arrayset = Nothing
        Dim i, intRow As Integer

        bolValid = True
        Dim strExtraWhere As String = ""
        varOriginal = varValue

        strSQL = "SELECT RefParent.Tab_LinkID, RefParent.TableName, RefColumn.CName, RefColumn.Encrypt, RefParent.AddOnFly, RefParent.DefWhereClause, RefCombo.Col2Bind, RefCombo.Combo_Tab_LinkID, RefCombo.Combo_Col_ID, RefCombo.Add_Col_ID FROM RefCombo, RefColumn, RefParent WHERE RefCombo.Combo_Tab_LinkID = RefParent.Tab_LinkID AND RefCombo.Combo_Tab_LinkID = RefColumn.Tab_LinkID AND RefCombo.Combo_Col_ID = RefColumn.Col_ID AND RefCombo.Tab_LinkID = " & lngParentTable & " AND RefCombo.Col_ID = " & lngCol_ID & " ORDER BY RefCombo.Combo_Ref"
        If Not objRefCommonDB.OpenSQL(strSQL, arrCombo, Nothing, False) Then
            bolValid = False
        Else
            strSQL = "SELECT Count(*) As CountOfUDF FROM RefUDFCombo WHERE Tab_LinkID = " & lngParentTable & " AND Col_ID = " & lngCol_ID
            ' If the count query fails, the function exits with its default result, False.
            If Not objRefCommonDB.OpenArraySet(strSQL, objCount) Then
                Exit Function
            End If

            If Not IsNothing(arrCombo) And objCount.DefField("CountOfUDF").Value(-1) = 0 Then
                intRow = 0
                ' Uses the last definition row whose Col2Bind is "Y", or row 0 when none is.
                For i = 0 To UBound(arrCombo, 1)
                    If Utility.CC(arrCombo(i, 6)) = "Y" Then
                        intRow = i
                    End If
                Next

                r_intComboTableNumber = arrCombo(intRow, 0)
                r_strComboColumnName = arrCombo(intRow, 2)
                r_blnAddOnFly = (Utility.CC(arrCombo(intRow, 4)) = "Y")

                ' The value is formatted for the combo column: encrypted columns compare against
                ' the encrypted value in quotes, text is quoted, numbers go through Utility.NC,
                ' and other types are used as passed.
                If Utility.CC(arrCombo(intRow, 3)) = "Y" Then
                    varValue = "'" & Utility.xx_crypt(varValue) & "'"
                ElseIf strFieldType = "C" Or strFieldType = "M" Then
                    varValue = "'" & Utility.ApConv(varValue) & "'"
                ElseIf strFieldType = "N" Or strFieldType = "S" Or strFieldType = "A" Then
                    varValue = Utility.NC(varValue)
                End If

                ' The count is further limited by the combo table's default where clause when it
                ' has one.
                strSQL = "SELECT Count(*) FROM " & arrCombo(intRow, 1) & " " & "WHERE " & arrCombo(intRow, 2) & " = " & varValue
                If Len(Trim(Utility.CC(arrCombo(intRow, 5)))) > 0 Then
                    strSQL = strSQL & " AND " & Trim(Utility.CC(arrCombo(intRow, 5)))
                End If
                If Len(strExtraWhere) > 0 Then
                    strSQL &= strExtraWhere
                End If

                ' arrCombo is reused to hold the count. A count of 0 falls back to the
                ' user-defined codes, which are compared with the unformatted value saved in
                ' varOriginal.
                If Not objSWCommonDB.OpenSQL(strSQL, arrCombo, Nothing, False) Then
                    bolValid = False
                ElseIf arrCombo(0, 0) <= 0 Then
                    strSQL = "SELECT Count(*) FROM RefUDFCombo WHERE Tab_LinkID = " & lngParentTable & " AND Col_ID = " & lngCol_ID & " AND "
                    strSQL = strSQL & "Code = '" & Utility.ApConv(varOriginal) & "'"
                    If Not objRefCommonDB.OpenSQL(strSQL, arrCombo, Nothing, False) Then
                        bolValid = False
                    ElseIf arrCombo(0, 0) <= 0 Then
                        bolValid = False
                    End If
                End If
            Else
                ' Reached when there are no combo definitions or the column has user-defined
                ' entries; the value must then match a RefUDFCombo code for this column.
                strSQL = "SELECT Count(*) FROM RefUDFCombo WHERE Tab_LinkID = " & lngParentTable & " AND Col_ID = " & lngCol_ID & " AND "
                strSQL = strSQL & "Code = '" & Utility.ApConv(varValue) & "'"
                If Not objRefCommonDB.OpenSQL(strSQL, arrCombo, Nothing, False) Then
                    bolValid = False
                ElseIf arrCombo(0, 0) <= 0 Then
                    bolValid = False
                End If
            End If
        End If

        ValidComboText = bolValid
    End Function

    ''' <summary>
    ''' Validates one field value against its arrFieldProp row and shows a message box naming the
    ''' field on failure. Text, memo, numeric and date values count as empty when blank, 0 or an
    ''' empty date. An empty value fails only when the field is required, pFIELDDEFNULL is "N" and
    ''' bolIgnoreReq is False. Check boxes and other types always pass.
    ''' </summary>
    Public Function ValidRefText(ByVal objSWCommonDB As clsCommonDBLayer, ByVal objRefCommonDB As clsCommonDBLayer, ByVal lngTableNumber As Long, ByVal arrFieldProp As Object, ByVal strField As String, ByRef varText As Object, Optional ByVal bolIgnoreReq As Boolean = False, Optional ByVal intPropRow As Object = Nothing) As Boolean
        If IsNothing(intPropRow) Then
            intPropRow = FindPropRow(strField, arrFieldProp)
        End If

        ' The message shows the label, or the description when the label is blank.
        Dim strLabel As String = IIf(Len(Trim(arrFieldProp(intPropRow, pFIELDLABEL))) > 0, arrFieldProp(intPropRow, pFIELDLABEL), arrFieldProp(intPropRow, pFIELDDESC))

        ValidRefText = True

        Select Case arrFieldProp(intPropRow, pFIELDTYPE)
            Case "C", "M"
                If Trim(Utility.CC(varText)) = "" Then
                    If arrFieldProp(intPropRow, pFIELDDEFNULL) = "N" AndAlso (arrFieldProp(intPropRow, pFIELDREQ) = "Y" And Not bolIgnoreReq) Then
                        MsgBox("Required Field: " & strLabel, MsgBoxStyle.Exclamation, "Validation Error")
                        ValidRefText = False
                    End If
                ElseIf arrFieldProp(intPropRow, pFIELDCOMBO) = "Y" And arrFieldProp(intPropRow, pFIELDCOMBONOTREQ) = "N" And Not bolIgnoreReq Then
                    If Not ValidComboText(objSWCommonDB, objRefCommonDB, lngTableNumber, arrFieldProp(intPropRow, pFIELDCOL_ID), varText, arrFieldProp(intPropRow, pFIELDTYPE)) Then
                        MsgBox("Invalid " & strLabel, MsgBoxStyle.Exclamation, "Validation Error")
                        ValidRefText = False
                    End If
                End If
            Case "N", "S", "A"
                ' Zero counts as empty here, so a required, non-default-null numeric field cannot
                ' be saved as 0.
                If Utility.NC(varText) = 0 Then
                    If arrFieldProp(intPropRow, pFIELDDEFNULL) = "N" AndAlso (arrFieldProp(intPropRow, pFIELDREQ) = "Y" And Not bolIgnoreReq) Then
                        MsgBox("Required Field: " & strLabel, MsgBoxStyle.Exclamation, "Validation Error")
                        ValidRefText = False
                    End If
                ElseIf arrFieldProp(intPropRow, pFIELDCOMBO) = "Y" And arrFieldProp(intPropRow, pFIELDCOMBONOTREQ) = "N" And Not bolIgnoreReq Then
                    If Not ValidComboText(objSWCommonDB, objRefCommonDB, lngTableNumber, arrFieldProp(intPropRow, pFIELDCOL_ID), varText, arrFieldProp(intPropRow, pFIELDTYPE)) Then
                        MsgBox("Invalid " & strLabel, MsgBoxStyle.Exclamation, "Validation Error")
                        ValidRefText = False
                    End If
                End If
            Case "D"
                If Utility.IsEmptyDate(varText) And arrFieldProp(intPropRow, pFIELDDEFNULL) = "N" And arrFieldProp(intPropRow, pFIELDREQ) = "Y" And Not bolIgnoreReq Then
                    MsgBox("Required Field: " & strLabel, MsgBoxStyle.Exclamation, "Validation Error")
                    ValidRefText = False
                End If
        End Select
    End Function

    ''' <summary>
    ''' Removes trailing spaces, then leading and trailing underscores; underscores inside the text
    ''' are kept. Example: "__AB_C__ " becomes "__AB_C__", then "AB_C__" once the two leading ones
    ''' go, then "AB_C". A string of only underscores becomes empty.
    ''' </summary>
    Public Function SU(ByVal strString As String) As String
        strString = RTrim(strString)

        Dim lngPos As Long
        Dim lngLen As Long = Len(strString)

        For lngPos = 1 To lngLen
            If Mid(strString, lngPos, 1) <> "_" Then
                Exit For
            End If
        Next
        ' The loop stops at the first character that is not an underscore, so lngPos - 1
        ' characters are dropped. If every character is an underscore, lngPos ends at lngLen + 1
        ' and nothing remains.
        strString = Right(strString, lngLen - (lngPos - 1))

        lngLen = Len(strString)
        For lngPos = lngLen To 1 Step -1
            If Mid(strString, lngPos, 1) <> "_" Then
                Exit For
            End If
        Next
        ' Scanning backwards, lngPos stops at the last character that is not an underscore (0 if
        ' none), so lngLen - lngPos trailing characters are cut.
        strString = Left(strString, lngLen - (lngLen - lngPos))

        SU = strString
    End Function

    ''' <summary>
    ''' Copies a source field's current value into each dependent combo's lookup definitions and
    ''' refreshes the combo when the value changed. RefCombo rows with Add_Col_ID above 0 tie a
    ''' combo column (Col_ID) to the field whose value filters it (Add_Col_ID). The value is read
    ''' from the source control according to its type, formatted by SQLFieldType without quotes, and
    ''' stored in column 7 of the definition row whose column 0 is the source field name.
    ''' </summary>
    Public Sub SetRefLookups(ByRef objRefCommonDB As clsCommonDBLayer, ByVal intDBType As Integer, ByVal TableNumber As Long, ByVal arrFieldProp As Object)
        Dim arrDefs As Object
        Dim i, intUpper, j As Integer
        Dim strSQL As String
        Dim objCombo As Arrayset = Nothing
        Dim strFieldName As String = ""
        Dim varValue As Object = ""

        strSQL = "SELECT RefCombo.Col_ID, RefCombo.Combo_Tab_LinkID, RefCombo.Combo_Col_ID, RefCombo.Add_Col_ID FROM RefCombo WHERE RefCombo.Tab_LinkID = " & TableNumber & " AND RefCombo.Add_Col_ID > 0"
        If objRefCommonDB.OpenArraySet(strSQL, objCombo) AndAlso Not objCombo.IsEmptySet() Then
            objCombo.MoveFirst()
            Do While Not objCombo.EOF
                intUpper = UBound(arrFieldProp, 1)
                Dim intDef As Integer
                Dim bolChanged As Boolean
                Dim objLookup As ctlLookup
                Dim objDate As ctlDateBox
                For i = 0 To intUpper
                    ' Only the first combo field with this Col_ID that has a control is updated
                    ' for each RefCombo row.
                    If arrFieldProp(i, pFIELDCOMBO) = "Y" AndAlso Not IsNothing(arrFieldProp(i, pFIELDCONTROL)) AndAlso arrFieldProp(i, pFIELDCOL_ID) = Utility.NC(objCombo.DefField("Col_ID").Value(-1)) Then
                        For j = 0 To intUpper
                            ' Finds the source field by Col_ID. A combo source with no value
                            ' (empty text, or not above 0) that is not default-null, or an empty
                            ' date, does not end the search, so later rows are still tried.
                            If arrFieldProp(j, pFIELDCOL_ID) = objCombo.DefField("Add_Col_ID").Value(-1) Then
                                strFieldName = arrFieldProp(j, pFIELDNAME)
                                Select Case arrFieldProp(j, pFIELDTYPE)
                                    Case "C"
                                        If arrFieldProp(j, pFIELDCOMBO) = "Y" Then
                                            objLookup = arrFieldProp(j, pFIELDCONTROL)
                                            If objLookup.Value(False) <> "" Or arrFieldProp(j, pFIELDDEFNULL) = "Y" Then
                                                varValue = SQLFieldType(objLookup.Value(False), arrFieldProp(j, pFIELDTYPE), arrFieldProp(j, pFIELDENCRYPT), arrFieldProp(j, pFIELDINCLTIME), intDBType, True)
                                                Exit For
                                            End If
                                        Else
                                            varValue = SQLFieldType(CType(arrFieldProp(j, pFIELDCONTROL), clsTextBox).Text, arrFieldProp(j, pFIELDTYPE), arrFieldProp(j, pFIELDENCRYPT), arrFieldProp(j, pFIELDINCLTIME), intDBType, True)
                                            Exit For
                                        End If
                                    Case "N", "S", "A"
                                        If arrFieldProp(j, pFIELDCOMBO) = "Y" Then
                                            objLookup = arrFieldProp(j, pFIELDCONTROL)
                                            If objLookup.Value(False) > 0 Or arrFieldProp(j, pFIELDDEFNULL) = "Y" Then
                                                varValue = SQLFieldType(objLookup.Value(False), arrFieldProp(j, pFIELDTYPE), arrFieldProp(j, pFIELDENCRYPT), arrFieldProp(j, pFIELDINCLTIME), intDBType, True)
                                                Exit For
                                            End If
                                        Else
                                            varValue = SQLFieldType(CType(arrFieldProp(j, pFIELDCONTROL), ctlDoubleBox).Value, arrFieldProp(j, pFIELDTYPE), arrFieldProp(j, pFIELDENCRYPT), arrFieldProp(j, pFIELDINCLTIME), intDBType, True)
                                            Exit For
                                        End If
                                    Case "D"
                                        objDate = arrFieldProp(j, pFIELDCONTROL)
                                        If Not Utility.IsEmptyDate(objDate.Value) Then
                                            strFieldName = arrFieldProp(j, pFIELDNAME)
                                            varValue = SQLFieldType(objDate.Value, arrFieldProp(j, pFIELDTYPE), arrFieldProp(j, pFIELDENCRYPT), arrFieldProp(j, pFIELDINCLTIME), intDBType, True)
                                            Exit For
                                        End If
                                    Case "B"
                                        varValue = SQLFieldType(CType(arrFieldProp(j, pFIELDCONTROL), CheckBox).Checked, arrFieldProp(j, pFIELDTYPE), arrFieldProp(j, pFIELDENCRYPT), arrFieldProp(j, pFIELDINCLTIME), intDBType, True, arrFieldProp(j, pFIELDCHECKTYPE))
                                        Exit For
                                    Case "M"
                                        varValue = SQLFieldType(CType(arrFieldProp(j, pFIELDCONTROL), ctlMemo).Text, arrFieldProp(j, pFIELDTYPE), arrFieldProp(j, pFIELDENCRYPT), arrFieldProp(j, pFIELDINCLTIME), intDBType, True)
                                        Exit For
                                End Select
                            End If
                        Next

                        ' The inner loop ended without a usable value, so this combo is left
                        ' untouched.
                        If j > intUpper Then
                            Exit For
                        End If

                        objLookup = arrFieldProp(i, pFIELDCONTROL)
                        bolChanged = False
                        arrDefs = objLookup.arrDefinitions
                        For intDef = 0 To UBound(arrDefs, 1)
                            If strFieldName = arrDefs(intDef, 0) Then
                                ' A definition that held no value yet counts as changed, so the
                                ' first assignment always triggers a refresh.
                                If IsNothing(arrDefs(intDef, 7)) Or arrDefs(intDef, 7) <> varValue Then
                                    bolChanged = True
                                End If
                                arrDefs(intDef, 7) = varValue
                                Exit For
                            End If
                        Next

                        If bolChanged Then
                            objLookup.arrDefinitions = arrDefs
                            objLookup.Refresh()
                        End If
                        Exit For
                    End If
                Next
                objCombo.MoveNext()
            Loop
        End If
    End Sub

    ''' <summary>
    ''' Checks whether strTableName already has a row with the same values in every field whose
    ''' pFIELDPROP is "A", reading the current values from the fields' controls. Returns False when
    ''' such a row exists, after a message listing the visible labels, and also when the query
    ''' fails. Returns True otherwise.
    ''' </summary>
    Public Function CheckDuplicate(ByRef objSWCommonDB As clsCommonDBLayer, ByVal intDBType As Integer, ByRef arrFieldProp As Object, ByVal strTableName As String) As Boolean
        Dim strSQL As String
        Dim arrDup As Object = Nothing

        CheckDuplicate = True
        Dim strDupFields As String = ""

        strSQL = "SELECT * FROM " & strTableName & " WHERE "

        Dim i As Integer
        Dim objText As clsTextBox
        Dim objDouble As ctlDoubleBox
        Dim objDate As ctlDateBox
        Dim objCheck As CheckBox
        Dim objMemo As ctlMemo
        Dim objLookup As ctlLookup

        For i = 0 To UBound(arrFieldProp, 1)
            ' Each field taken into the check adds "NAME = literal AND ". Text, memo and numeric
            ' fields with no value are left out unless they are default-null; empty dates are
            ' always left out, and check boxes always take part.
            If arrFieldProp(i, pFIELDPROP) = "A" Then
                Select Case arrFieldProp(i, pFIELDTYPE)
                    Case "M"
                        objMemo = arrFieldProp(i, pFIELDCONTROL)
                        If Trim(objMemo.Text) <> "" Or arrFieldProp(i, pFIELDDEFNULL) = "Y" Then
                            strSQL = strSQL & arrFieldProp(i, pFIELDNAME) & " = " & SQLFieldType(objMemo.Text, arrFieldProp(i, pFIELDTYPE), arrFieldProp(i, pFIELDENCRYPT), arrFieldProp(i, pFIELDINCLTIME), intDBType) & " AND "
                            If arrFieldProp(i, pFIELDVISIBLE) = "Y" Then
                                strDupFields = strDupFields & arrFieldProp(i, pFIELDLABEL) & ", "
                            End If
                        End If
                    Case "C"
                        If arrFieldProp(i, pFIELDCOMBO) = "N" Then
                            objText = arrFieldProp(i, pFIELDCONTROL)
                            ' A text box whose text equals pFIELDMASKAFTER counts as empty.
                            If (Trim(objText.Text) <> "" Or arrFieldProp(i, pFIELDDEFNULL) = "Y") And objText.Text <> arrFieldProp(i, pFIELDMASKAFTER) Then
                                strSQL = strSQL & arrFieldProp(i, pFIELDNAME) & " = " & SQLFieldType(objText.Text, arrFieldProp(i, pFIELDTYPE), arrFieldProp(i, pFIELDENCRYPT), arrFieldProp(i, pFIELDINCLTIME), intDBType) & " AND "
                                If arrFieldProp(i, pFIELDVISIBLE) = "Y" Then
                                    strDupFields = strDupFields & arrFieldProp(i, pFIELDLABEL) & ", "
                                End If
                            End If
                        Else
                            objLookup = arrFieldProp(i, pFIELDCONTROL)
                            If objLookup.Value(False) <> "" Or arrFieldProp(i, pFIELDDEFNULL) = "Y" Then
                                strSQL = strSQL & arrFieldProp(i, pFIELDNAME) & " = " & SQLFieldType(objLookup.Value(False), arrFieldProp(i, pFIELDTYPE), arrFieldProp(i, pFIELDENCRYPT), arrFieldProp(i, pFIELDINCLTIME), intDBType) & " AND "
                                If arrFieldProp(i, pFIELDVISIBLE) = "Y" Then
                                    strDupFields = strDupFields & arrFieldProp(i, pFIELDLABEL) & ", "
                                End If
                            End If
                        End If
                    Case "D"
                        objDate = arrFieldProp(i, pFIELDCONTROL)
                        If Not Utility.IsEmptyDate(objDate.Value) Then
                            strSQL = strSQL & arrFieldProp(i, pFIELDNAME) & " = " & SQLFieldType(objDate.Value, arrFieldProp(i, pFIELDTYPE), arrFieldProp(i, pFIELDENCRYPT), arrFieldProp(i, pFIELDINCLTIME), intDBType) & " AND "
                            If arrFieldProp(i, pFIELDVISIBLE) = "Y" Then
                                strDupFields = strDupFields & arrFieldProp(i, pFIELDLABEL) & ", "
                            End If
                        End If
                    Case "N", "S", "A"
                        If arrFieldProp(i, pFIELDCOMBO) = "N" Then
                            objDouble = arrFieldProp(i, pFIELDCONTROL)
                            ' An A-type numeric field without a combo ends the check at once with
                            ' True, so no duplicate query runs.
                            If arrFieldProp(i, pFIELDTYPE) <> "A" Then
                                If objDouble.Value > 0 Or arrFieldProp(i, pFIELDDEFNULL) = "Y" Then
                                    strSQL = strSQL & arrFieldProp(i, pFIELDNAME) & " = " & SQLFieldType(objDouble.Value, arrFieldProp(i, pFIELDTYPE), arrFieldProp(i, pFIELDENCRYPT), arrFieldProp(i, pFIELDINCLTIME), intDBType) & " AND "
                                    If arrFieldProp(i, pFIELDVISIBLE) = "Y" Then
                                        strDupFields = strDupFields & arrFieldProp(i, pFIELDLABEL) & ", "
                                    End If
                                End If
                            Else
                                CheckDuplicate = True
                                Exit Function
                            End If
                        Else
                            objLookup = arrFieldProp(i, pFIELDCONTROL)
                            If objLookup.Value(False) > 0 Or arrFieldProp(i, pFIELDDEFNULL) = "Y" Then
                                strSQL = strSQL & arrFieldProp(i, pFIELDNAME) & " = " & SQLFieldType(objLookup.Value(False), arrFieldProp(i, pFIELDTYPE), arrFieldProp(i, pFIELDENCRYPT), arrFieldProp(i, pFIELDINCLTIME), intDBType) & " AND "
                                If arrFieldProp(i, pFIELDVISIBLE) = "Y" Then
                                    strDupFields = strDupFields & arrFieldProp(i, pFIELDLABEL) & ", "
                                End If
                            End If
                        End If
                    Case "B"
                        objCheck = arrFieldProp(i, pFIELDCONTROL)
                        strSQL = strSQL & arrFieldProp(i, pFIELDNAME) & " = " & SQLFieldType(objCheck.Checked, arrFieldProp(i, pFIELDTYPE), arrFieldProp(i, pFIELDENCRYPT), arrFieldProp(i, pFIELDINCLTIME), intDBType, , arrFieldProp(i, pFIELDCHECKTYPE)) & " AND "
                        If arrFieldProp(i, pFIELDVISIBLE) = "Y" Then
                            strDupFields = strDupFields & arrFieldProp(i, pFIELDLABEL) & ", "
                        End If
                End Select
            End If
        Next

        ' Cuts the final " AND " (5 characters).
        strSQL = Left(strSQL, Len(strSQL) - 5)

        If Not objSWCommonDB.OpenSQL(strSQL, arrDup, Nothing, False) Then
            CheckDuplicate = False
        ElseIf Not IsNothing(arrDup) And Len(strDupFields) > 0 Then
            strDupFields = Left(strDupFields, Len(strDupFields) - 2)
            MsgBox("Unable to Save!!" & vbCr & "Duplicate Value For " & strDupFields & "!!", MsgBoxStyle.Exclamation, "Validation Error")
            CheckDuplicate = False
        End If
    End Function

    ''' <summary>
    ''' Save-time validation of every field whose pFIELDREFERENCE is "N". Each value is read from
    ''' its control, checked by ValidRefText with the known row index, and written back to the
    ''' control. At the first failure the tab control, when given, switches to the field's tab, the
    ''' control takes focus if it is enabled and visible, and False is returned. CheckDuplicate runs
    ''' only after every field passes and when strActivity is "ADD".
    ''' </summary>
    Public Function ValidRef(ByRef objSWCommonDB As clsCommonDBLayer, ByVal objRefCommonDB As clsCommonDBLayer, ByVal intDBType As Integer, ByRef arrFieldProp As Object, ByVal TableNumber As Integer, ByVal strTableName As String, ByVal strActivity As String, Optional ByRef tabReference As TabControl = Nothing) As Boolean
        ValidRef = True

        Dim strText As String
        Dim dblValue As Double
        Dim dtmValue As Date
        Dim varValue As Object
        Dim j As Integer
        Dim objText As clsTextBox
        Dim objDouble As ctlDoubleBox
        Dim objDate As ctlDateBox
        Dim objCheck As CheckBox
        Dim objMemo As ctlMemo
        Dim objLookup As ctlLookup

        For j = 0 To UBound(arrFieldProp, 1)
            If arrFieldProp(j, pFIELDREFERENCE) = "N" Then
                Select Case arrFieldProp(j, pFIELDTYPE)
                    Case "M"
                        objMemo = arrFieldProp(j, pFIELDCONTROL)
                        strText = objMemo.Text
                        If Not ValidRefText(objSWCommonDB, objRefCommonDB, TableNumber, arrFieldProp, arrFieldProp(j, pFIELDNAME), strText, False, j) Then
                            If Not IsNothing(tabReference) Then
                                tabReference.SelectedIndex = arrFieldProp(j, pFIELDTAB)
                            End If
                            If objMemo.Enabled And objMemo.Visible Then
                                objMemo.Focus()
                            End If
                            ValidRef = False
                            Exit Function
                        End If
                        objMemo.Text = strText
                    Case "C"
                        If arrFieldProp(j, pFIELDCOMBO) <> "Y" Then
                            objText = arrFieldProp(j, pFIELDCONTROL)
                            strText = objText.Text
                            If Not ValidRefText(objSWCommonDB, objRefCommonDB, TableNumber, arrFieldProp, arrFieldProp(j, pFIELDNAME), strText, False, j) Then
                                If Not IsNothing(tabReference) Then
                                    tabReference.SelectedIndex = arrFieldProp(j, pFIELDTAB)
                                End If
                                If objText.Enabled And objText.Visible Then
                                    objText.Focus()
                                End If
                                ValidRef = False
                                Exit Function
                            End If
                            objText.Text = strText
                        Else
                            objLookup = arrFieldProp(j, pFIELDCONTROL)
                            ' Combo fields are validated only when they are visible.
                            If arrFieldProp(j, pFIELDVISIBLE) = "Y" Then
                                varValue = objLookup.Value(False)
                                If Not ValidRefText(objSWCommonDB, objRefCommonDB, TableNumber, arrFieldProp, arrFieldProp(j, pFIELDNAME), varValue, False, j) Then
                                    If Not IsNothing(tabReference) Then
                                        tabReference.SelectedIndex = arrFieldProp(j, pFIELDTAB)
                                    End If
                                    If objLookup.Enabled And objLookup.Visible Then
                                        objLookup.Focus()
                                    End If
                                    ValidRef = False
                                    Exit Function
                                End If
                                objLookup.Value(False) = varValue
                            End If
                        End If
                    Case "D"
                        objDate = arrFieldProp(j, pFIELDCONTROL)
                        dtmValue = objDate.Value
                        If Not ValidRefText(objSWCommonDB, objRefCommonDB, TableNumber, arrFieldProp, arrFieldProp(j, pFIELDNAME), dtmValue, False, j) Then
                            If Not IsNothing(tabReference) Then
                                tabReference.SelectedIndex = arrFieldProp(j, pFIELDTAB)
                            End If
                            If objDate.Enabled And objDate.Visible Then
                                objDate.Focus()
                            End If
                            ValidRef = False
                            Exit Function
                        End If
                        objDate.Value = dtmValue
                    Case "N", "S", "A"
                        If arrFieldProp(j, pFIELDCOMBO) <> "Y" Then
                            objDouble = arrFieldProp(j, pFIELDCONTROL)
                            dblValue = objDouble.Value
                            If Not ValidRefText(objSWCommonDB, objRefCommonDB, TableNumber, arrFieldProp, arrFieldProp(j, pFIELDNAME), dblValue, False, j) Then
                                If Not IsNothing(tabReference) Then
                                    tabReference.SelectedIndex = arrFieldProp(j, pFIELDTAB)
                                End If
                                If objDouble.Enabled And objDouble.Visible Then
                                    objDouble.Focus()
                                End If
                                ValidRef = False
                                Exit Function
                            End If
                            objDouble.Value = dblValue
                        Else
                            objLookup = arrFieldProp(j, pFIELDCONTROL)
                            If arrFieldProp(j, pFIELDVISIBLE) = "Y" Then
                                varValue = objLookup.Value(False)
                                If Not ValidRefText(objSWCommonDB, objRefCommonDB, TableNumber, arrFieldProp, arrFieldProp(j, pFIELDNAME), varValue, False, j) Then
                                    If Not IsNothing(tabReference) Then
                                        tabReference.SelectedIndex = arrFieldProp(j, pFIELDTAB)
                                    End If
                                    If objLookup.Enabled And objLookup.Visible Then
                                        objLookup.Focus()
                                    End If
                                    ValidRef = False
                                    Exit Function
                                End If
                                objLookup.Value(False) = varValue
                            End If
                        End If
                    ' ValidRefText has no rule for check boxes, so this branch never fails.
                    Case "B"
                        objCheck = arrFieldProp(j, pFIELDCONTROL)
                        varValue = objCheck.Checked
                        If Not ValidRefText(objSWCommonDB, objRefCommonDB, TableNumber, arrFieldProp, arrFieldProp(j, pFIELDNAME), varValue, False, j) Then
                            If Not IsNothing(tabReference) Then
                                tabReference.SelectedIndex = arrFieldProp(j, pFIELDTAB)
                            End If
                            If objCheck.Enabled And objCheck.Visible Then
                                objCheck.Focus()
                            End If
                            ValidRef = False
                            Exit Function
                        End If
                        objCheck.Checked = varValue
                End Select
            End If
        Next

        If strActivity = "ADD" AndAlso Not CheckDuplicate(objSWCommonDB, intDBType, arrFieldProp, strTableName) Then
            ValidRef = False
        End If
    End Function

End Module
