' Shared helpers that turn a table-driven screen description into SQL text and check user input
' against it. Field, search, grid and column metadata live in two-dimensional Object arrays, and
' the integer constants below give their column positions, one group per array kind. The SQL
' builders (GetWhereFromQuickSearch, SQLFieldType, Add2Joins, BuildReferenceStrings) read those
' arrays and the Ref metadata tables through clsCommonDBLayer. They return WHERE, FROM or
' select-list fragments whose syntax depends on intDBType (0, 1, 2 or any other value). Validation
' runs ValidRef, then ValidRefText for each field, then ValidComboText for combo values, and for
' an ADD ends with CheckDuplicate; it stops at the first failure after showing a message box.
' Every routine uses the same field-type letters C, M, N, S, A, D and B and the same Y/N flag
' convention.
#Region " Compilation Options "

Option Explicit On

#End Region

Imports System.Windows.Forms
Imports CommonDBLayer
Imports VBP_Controls
Imports VBP_Lookup

Namespace ZenveTec
''' <summary>
''' Every member is Public and the module keeps no variables of its own, so each routine works only
''' on the arrays, controls and database objects it is passed.
''' </summary>
Public Module CommonRef

    ''' <summary>
    ''' Column positions 0 to 70 of a column-definition row. BuildReferenceStrings reads arrColumn
    ''' with the literal indexes 1, 15, 26, 27 and 28, which match pCNAME, pCOL_ID,
    ''' pLINK_TAB_LINKID, pLINK_COL_ID and pLINK_DISP_COL_ID. Every group below restarts at 0, so a
    ''' constant only has meaning for the array it belongs to, and using one from the wrong group
    ''' silently reads a different column.
    ''' </summary>
    Public Const pSLABEL As Integer = 0
    Public Const pCNAME As Integer = 1
    Public Const pDESC As Integer = 2
    Public Const pCSIZE As Integer = 3
    Public Const pCHEIGHT As Integer = 4
    Public Const pCMASK As Integer = 5
    Public Const pCMASK_CHAR_TABLE As Integer = 6
    Public Const pCTYPE As Integer = 7
    Public Const pCREQ As Integer = 8
    Public Const pCDEFVAL As Integer = 9
    Public Const pCPROP As Integer = 10
    Public Const pCMAXCHARS As Integer = 11
    Public Const pCUCASE As Integer = 12
    Public Const pCINTDIGITS As Integer = 13
    Public Const pCDECDIGITS As Integer = 14
    Public Const pCOL_ID As Integer = 15
    Public Const pCCOMBO As Integer = 16
    Public Const pENCRYPT As Integer = 17
    Public Const pTOP As Integer = 18
    Public Const pLEFT As Integer = 19
    Public Const pTAB As Integer = 20
    Public Const pSEQNAME As Integer = 21
    Public Const pSEQFIELDNAME As Integer = 22
    Public Const pVISIBLE As Integer = 23
    Public Const pENABLED As Integer = 24
    Public Const pREFERENCE As Integer = 25
    Public Const pLINK_TAB_LINKID As Integer = 26
    Public Const pLINK_COL_ID As Integer = 27
    Public Const pLINK_DISP_COL_ID As Integer = 28
    Public Const pLABELTEXT As Integer = 29
    Public Const pDEFNULL As Integer = 30
    Public Const pINCLTIME As Integer = 31
    Public Const pDEFAULTFOCUS As Integer = 32
    Public Const pCONTAINER_COL_ID As Integer = 33
    Public Const pCONTAINER_TAB As Integer = 34
    Public Const pFONTNAME As Integer = 35
    Public Const pFONTSIZE As Integer = 36
    Public Const pFONTBOLD As Integer = 37
    Public Const pFONTITALIC As Integer = 38
    Public Const pBUTTONTYPE As Integer = 39
    Public Const pUDFTABS As Integer = 40
    Public Const pUDFTABSPERROW As Integer = 41
    Public Const pUDFCTYPE As Integer = 42
    Public Const pTABINDEX As Integer = 43
    Public Const pUSERTF As Integer = 44
    Public Const pCHECKTYPE As Integer = 45
    Public Const pCIMAGE As Integer = 46
    Public Const pTABSTOP As Integer = 47
    Public Const pMULTILINE As Integer = 48
    Public Const pLBLFONTNAME As Integer = 49
    Public Const pLBLFONTSIZE As Integer = 50
    Public Const pLBLFONTBOLD As Integer = 51
    Public Const pLBLFONTITALIC As Integer = 52
    Public Const pDATESPINNER As Integer = 53
    Public Const pDATEDROP As Integer = 54
    Public Const pMEMOLABELLEFT As Integer = 55
    Public Const pUSEAMPM As Integer = 56
    Public Const pSOUNDEX As Integer = 57
    Public Const pSOUNDEXFIELDNAME As Integer = 58
    Public Const pCUSTOMFORMAT As Integer = 59
    Public Const pCOMBONOTREQ As Integer = 60
    Public Const pURL As Integer = 61
    Public Const pLINETYPE As Integer = 62
    Public Const pMINVALUE As Integer = 63
    Public Const pMAXVALUE As Integer = 64
    Public Const pRESIZEFIELD As Integer = 65
    Public Const pALLOWDBLCLICK As Integer = 66
    Public Const pDISTANCEFROMBOTTOM As Integer = 67
    Public Const pNOBORDER As Integer = 68
    Public Const pUDFTABS2 As Integer = 69
    Public Const pUDFTABSPERROW2 As Integer = 70

    ''' <summary>
    ''' Column positions in arrFieldProp, the per-field state used by validation and SQL building.
    ''' Most columns hold Y/N flags or type letters, but pFIELDCONTROL holds the field's control
    ''' object, which the code casts to clsTextBox, ctlLookup, ctlDoubleBox, ctlDateBox, ctlMemo or
    ''' CheckBox according to the field type and combo flag.
    ''' </summary>
    Public Const pFIELDNAME As Integer = 0
    Public Const pFIELDTYPE As Integer = 1
    Public Const pFIELDREQ As Integer = 2
    Public Const pFIELDDEFVAL As Integer = 3
    Public Const pFIELDPROP As Integer = 4
    Public Const pFIELDMAXCHARS As Integer = 5
    Public Const pFIELDMASK As Integer = 6
    Public Const pFIELDUCASE As Integer = 7
    Public Const pFIELDLABEL As Integer = 8
    Public Const pFIELDCOMBO As Integer = 9
    Public Const pFIELDCOL_ID As Integer = 10
    Public Const pFIELDDESC As Integer = 11
    Public Const pFIELDENCRYPT As Integer = 12
    Public Const pFIELDSEQNAME As Integer = 13
    Public Const pFIELDSEQFIELDNAME As Integer = 14
    Public Const pFIELDENABLED As Integer = 15
    Public Const pFIELDREFERENCE As Integer = 16
    Public Const pFIELDTAB As Integer = 17
    Public Const pFIELDVISIBLE As Integer = 18
    Public Const pFIELDMASKAFTER As Integer = 19
    Public Const pFIELDDEFNULL As Integer = 20
    Public Const pFIELDMASK_CHAR_TABLE As Integer = 21
    Public Const pFIELDLINKTABLENAME As Integer = 22
    Public Const pFIELDLINKCOLNAME As Integer = 23
    Public Const pFIELDLINKDISPCOLNAME As Integer = 24
    Public Const pFIELDLINKDEFWHERECLAUSE As Integer = 25
    Public Const pFIELDINCLTIME As Integer = 26
    Public Const pFIELDMASK2 As Integer = 27
    Public Const pFIELDCHECKTYPE As Integer = 28
    Public Const pFIELDMEMOLABELLEFT As Integer = 29
    Public Const pFIELDPROGENABLED As Integer = 30
    Public Const pFIELDSOUNDEX As Integer = 31
    Public Const pFIELDSOUNDEXFIELDNAME As Integer = 32
    Public Const pFIELDCOMBONOTREQ As Integer = 33
    Public Const pFIELDURL As Integer = 34
    Public Const pFIELDRESIZE As Integer = 35
    Public Const pFIELDDISTFROMBOT As Integer = 36
    Public Const pFIELDDBLCLICK As Integer = 37
    Public Const pFIELDCONTAINER_COL_ID As Integer = 38
    Public Const pFIELDCONTAINER_TAB As Integer = 39
    Public Const pFIELDUDFCTYPE As Integer = 40
    Public Const pFIELDTOP As Integer = 41
    Public Const pFIELDLEFT As Integer = 42
    Public Const pFIELDBUTTONTYPE As Integer = 43
    Public Const pFIELDCONTROL As Integer = 44
    Public Const pFIELDLABELCONTROL As Integer = 45
    Public Const pFIELDIMAGE As Integer = 46
    Public Const pFIELDTABSROWS As Integer = 47
    ''' <summary>
    ''' Equals the last field column, pFIELDTABSROWS, so adding a column means adding a constant and
    ''' raising this maximum as well.
    ''' </summary>
    Public Const pMAXFIELDS As Integer = 47

    ''' <summary>
    ''' Column positions of one quick-search row as read by GetWhereFromQuickSearch; pSRCHMAXCOLS
    ''' again equals the last index, pSRCHLBLTO.
    ''' </summary>
    Public Const pSRCHFIELDNAME As Integer = 0
    Public Const pSRCHTEXT As Integer = 1
    Public Const pRANGETEXT As Integer = 2
    Public Const pSRCHMASK As Integer = 3
    Public Const pSRCHTYPE As Integer = 4
    Public Const pSRCHFIELDTYPE As Integer = 5
    Public Const pSRCHSUMFIELD As Integer = 6
    Public Const pSRCHCMASK As Integer = 7
    Public Const pSRCHCMAXCHARS As Integer = 8
    Public Const pSRCHCMASK_CHAR_TABLE As Integer = 9
    Public Const pSRCHCUCASE As Integer = 10
    Public Const pSRCHSLABEL As Integer = 11
    Public Const pSRCHTABLENAME As Integer = 12
    Public Const pSRCHENCRYPT As Integer = 13
    Public Const pSRCHINCLTIME As Integer = 14
    Public Const pSRCHSORTSEARCH As Integer = 15
    Public Const pSRCHCHECKTYPE As Integer = 16
    Public Const pSRCHSOUNDEX As Integer = 17
    Public Const pSRCHSOUNDEXFIELDNAME As Integer = 18
    Public Const pSRCHCUSTOMFORMAT As Integer = 19
    Public Const pSRCHORDER As Integer = 20
    Public Const pSRCHCOL_ID As Integer = 21
    Public Const pSRCHCCOMBO As Integer = 22
    Public Const pSRCHREFERENCE As Integer = 23
    Public Const pSRCHCONTROLSEARCH As Integer = 24
    Public Const pSRCHCONTROLRANGE As Integer = 25
    Public Const pSRCHCONTROLCOMBO As Integer = 26
    Public Const pSRCHLBLFIELD As Integer = 27
    Public Const pSRCHLBLTO As Integer = 28
    Public Const pSRCHMAXCOLS As Integer = 28

    ''' <summary>
    ''' Column positions of one sort-definition row.
    ''' </summary>
    Public Const pSORTFIELDNAME As Integer = 0
    Public Const pSORTORDER As Integer = 1
    Public Const pSORTSLABEL As Integer = 2
    Public Const pSORTCOL_ID As Integer = 3
    Public Const pSORTGRID_REF As Integer = 4
    Public Const pSORTSORTSEARCH As Integer = 5

    Public Const pDEFAULTADD As Integer = 0
    Public Const pDEFAULTREPLICATE As Integer = 1
    Public Const pBUTTONCLICK As Integer = 2
    Public Const pRECALCONLY As Integer = 3
    Public Const pJUSTAFTERSAVE As Integer = 4
    Public Const pJUSTBEFORESAVE As Integer = 5
    Public Const pFULLVALIDATION As Integer = 6
    Public Const pCOLVALIDATION As Integer = 7
    Public Const pJUSTBEFORECANCEL As Integer = 8
    Public Const pJUSTBEFOREUNLOAD As Integer = 9
    Public Const pSPINCHANGE As Integer = 10
    Public Const pEXTRABUTTONCLICK As Integer = 11
    Public Const pBEFOREEDIT As Integer = 12
    Public Const pSWGOTFOCUS As Integer = 13
    Public Const pLOADAFTERINIT As Integer = 14
    Public Const pFILLUDFGRID As Integer = 15
    Public Const pJUSTBEFORELOCK As Integer = 16

    Public Const pMCHILDTAB_LINKID As Integer = 0
    Public Const pMCHILDTABLENAME As Integer = 1
    Public Const pMCHILDFROM As Integer = 2
    Public Const pMGRIDWHERE As Integer = 3
    Public Const pMGRIDORDERBY As Integer = 4
    Public Const pMGRIDCOLS As Integer = 5
    Public Const pMPARENTFILTER As Integer = 6
    Public Const pMSYSROWID As Integer = 7
    Public Const pMSYSROWIDTYPE As Integer = 8
    Public Const pMCOLUMNDEFS As Integer = 9
    Public Const pMDEFWHERECLAUSE As Integer = 10
    Public Const pMGRIDTAB As Integer = 11
    Public Const pMCONTAINER_TAB As Integer = 12
    Public Const pMGRIDFILLED As Integer = 13
    Public Const pMUDFGRID As Integer = 14
    Public Const pMGRID_ID As Integer = 15
    ''' <summary>
    ''' Equals pMGRID_ID, the last child-grid column.
    ''' </summary>
    Public Const pMMAXCOLS As Integer = 15

    Public Const pGRIDVIEWONLY As Integer = 0
    Public Const pGRIDTAB As Integer = 1
    Public Const pGRIDTOP As Integer = 2
    Public Const pGRIDLEFT As Integer = 3
    Public Const pGRIDNAME As Integer = 4
    Public Const pGRIDHIDEADD As Integer = 5
    Public Const pGRIDHIDEREPLICATE As Integer = 6
    Public Const pGRIDHIDEDELETE As Integer = 7
    Public Const pGRIDHIDEPRINT As Integer = 8
    Public Const pGRIDUDFGRID As Integer = 9
    Public Const pGRIDRESIZEFIELD As Integer = 10
    Public Const pGRIDDISTFROMBOT As Integer = 11
    Public Const pGRIDVISIBLE As Integer = 12
    Public Const pGRIDCONTROL As Integer = 13
    Public Const pGRIDNEWBUTTON As Integer = 14
    Public Const PGRIDREPLICATEBUTTON As Integer = 15
    Public Const PGRIDOPENBUTTON As Integer = 16
    Public Const PGRIDDELETEBUTTON As Integer = 17
    Public Const PGRIDPRINTBUTTON As Integer = 18
    Public Const pGRIDTYPE As Integer = 19
    Public Const pGRIDUDFTABS As Integer = 20
    Public Const pGRIDUDFTABSPERROW As Integer = 21
    ''' <summary>
    ''' Equals pGRIDUDFTABSPERROW, the last grid column; the PGRID spellings name the same kind of
    ''' constant, because VB names are not case-sensitive.
    ''' </summary>
    Public Const pGRIDMAXCOLS As Integer = 21

    ''' <summary>
    ''' This group has no maximum constant; its last column is pGSUDFTABSPERROW at 23.
    ''' </summary>
    Public Const pGSGRID_ID As Integer = 0
    Public Const pGSGRID_NAME As Integer = 1
    Public Const pGSCHILD_TAB_LINKID As Integer = 2
    Public Const pGSGRIDTOP As Integer = 3
    Public Const pGSGRIDLEFT As Integer = 4
    Public Const pGSGRIDHEIGHT As Integer = 5
    Public Const pGSGRIDWIDTH As Integer = 6
    Public Const pGSGRIDTAB As Integer = 7
    Public Const pGSGRIDVIEWONLY As Integer = 8
    Public Const pGSCHILDTABLENAME As Integer = 9
    Public Const pGSCHILDTAB_LINKID As Integer = 10
    Public Const pGSDEFWHERECLAUSE As Integer = 11
    Public Const pGSCONTAINER_COL_ID As Integer = 12
    Public Const pGSCONTAINER_TAB As Integer = 13
    Public Const pGSUDFCTYPE As Integer = 14
    Public Const pGSGRIDHIDEADD As Integer = 15
    Public Const pGSGRIDHIDEREPLICATE As Integer = 16
    Public Const pGSGRIDHIDEDELETE As Integer = 17
    Public Const pGSGRIDHIDEPRINT As Integer = 18
    Public Const PGSUDFGRID As Integer = 19
    Public Const pGSRESIZEFIELD As Integer = 20
    Public Const pGSDISTFROMBOT As Integer = 21
    Public Const pGSUDFTABS As Integer = 22
    Public Const pGSUDFTABSPERROW As Integer = 23

    Public Const pUDFGRIDFIELDTYPE As Integer = 0
    Public Const pUDFGRIDINCLTIME As Integer = 1
    Public Const pUDFCHILD_COL_ID As Integer = 2
    Public Const pUDFCOLUMN_REF As Integer = 3
    Public Const pUDFFIELDMASK2 As Integer = 4
    Public Const pUDFCUSTOMFORMAT As Integer = 5
    Public Const pUDFORDER As Integer = 6
    Public Const pUDFCNAME As Integer = 7
    Public Const pUDFALLOWEDIT As Integer = 8
    Public Const pUDFCCOMBO As Integer = 9
    ''' <summary>
    ''' Equals pUDFCCOMBO, the last UDF grid column.
    ''' </summary>
    Public Const pUDFGRIDMAXCOLS As Integer = 9

    ''' <summary>
    ''' Builds one parenthesised WHERE condition from the quick-search grid arrSearch, which has one
    ''' row per searchable field addressed by the pSRCH constants. Each row that qualifies adds one
    ''' term followed by the joiner. Rows whose search text is blank, equals the mask or is an empty
    ''' date add nothing, so an all-blank search returns an empty string. Example with AND on table
    ''' T: rows NAME, type L, text Sm and CITY, exact, text X give (T.NAME Like 'Sm%' AND T.CITY =
    ''' 'X'), assuming ApConv returns such plain text unchanged.
    ''' </summary>
    Public Function GetWhereFromQuickSearch(intDBType As Integer, ByRef arrSearch As Object, v_blnSearchByOR As Boolean, Optional v_strWildChar As String = "%") As String
        Dim lngCounter As Integer, lngNumFields As Integer
        Dim strWhere As String

        Dim dtmDate As DateTime

        'Do we want to search for all fields - OR - or for exact same search on all fields - AND -
        Dim strAndOR As String

        ' AND requires every filled field to match; v_blnSearchByOR makes any single matching
        ' field enough. The joiner is appended after every term, including the last, so its length
        ' must be cut off at the end.
        strAndOR = " AND "
        If v_blnSearchByOR Then strAndOR = " OR "

        strWhere = ""
        ' UBound without a dimension gives the last row index, so rows 0 through lngNumFields are
        ' scanned and the array must have its rows in the first dimension.
        lngNumFields = UBound(arrSearch)

        Dim strTmp As String

        For lngCounter = 0 To lngNumFields

            ' Search type N looks for fields with no value. The term always tests Is Null and,
            ' depending on the field type, also tests for empty text (C, M), zero (N, S, A) or a
            ' date literal (D); other types such as B get only the Is Null test. The term has its
            ' own parentheses so that its inner OR does not mix with an AND joiner.
            If arrSearch(lngCounter, pSRCHTYPE) = "N" Then
                strWhere = strWhere & "(" & arrSearch(lngCounter, pSRCHTABLENAME) & "." & arrSearch(lngCounter, pSRCHFIELDNAME) & " Is Null"

                Select Case arrSearch(lngCounter, pSRCHFIELDTYPE)
                    Case "C", "M"
                        strWhere = strWhere & " OR " & arrSearch(lngCounter, pSRCHTABLENAME) & "." & arrSearch(lngCounter, pSRCHFIELDNAME) & " = ''"
                    Case "N", "S", "A"
                        strWhere = strWhere & " OR " & arrSearch(lngCounter, pSRCHTABLENAME) & "." & arrSearch(lngCounter, pSRCHFIELDNAME) & " = 0"

                    Case "D"
                        strWhere = strWhere & " OR " & arrSearch(lngCounter, pSRCHTABLENAME) & "." & arrSearch(lngCounter, pSRCHFIELDNAME) & " = " & SQLDate(intDBType, dtmDate)
                End Select

                strWhere = strWhere & ")" & strAndOR
            ElseIf Trim$(arrSearch(lngCounter, pSRCHTEXT)) <> Trim(arrSearch(lngCounter, pSRCHMASK)) And Trim$(arrSearch(lngCounter, pSRCHTEXT)) <> "" _
           And (arrSearch(lngCounter, pSRCHFIELDTYPE) <> "D" Or (arrSearch(lngCounter, pSRCHFIELDTYPE) = "D" And IsEmptyDate(arrSearch(lngCounter, pSRCHTEXT)) = False)) Then

                ' A filled range column turns the row into an inclusive pair: field >= search text
                ' and field <= range text. This test comes before the search-type tests, so L, A
                ' and S rows that carry a range also become ranges. For dates, both ends must be
                ' non-empty dates.
                If (Trim$(arrSearch(lngCounter, pRANGETEXT)) <> Trim(arrSearch(lngCounter, pSRCHMASK)) And Trim$(arrSearch(lngCounter, pRANGETEXT)) <> "") _
               And (arrSearch(lngCounter, pSRCHFIELDTYPE) <> "D" Or (arrSearch(lngCounter, pSRCHFIELDTYPE) = "D" And IsEmptyDate(arrSearch(lngCounter, pRANGETEXT)) = False)) Then
                    ' Both bounds go through SQLFieldType with quotes, so on C and M fields the
                    ' range compares strings, not numbers.
                    strWhere = strWhere & arrSearch(lngCounter, pSRCHTABLENAME) & "." & arrSearch(lngCounter, pSRCHFIELDNAME) & " >= " & SQLFieldType(arrSearch(lngCounter, pSRCHTEXT), arrSearch(lngCounter, pSRCHFIELDTYPE), arrSearch(lngCounter, pSRCHENCRYPT), arrSearch(lngCounter, pSRCHINCLTIME), intDBType, , arrSearch(lngCounter, pSRCHCHECKTYPE), "") & strAndOR
                    strWhere = strWhere & arrSearch(lngCounter, pSRCHTABLENAME) & "." & arrSearch(lngCounter, pSRCHFIELDNAME) & " <= " & SQLFieldType(arrSearch(lngCounter, pRANGETEXT), arrSearch(lngCounter, pSRCHFIELDTYPE), arrSearch(lngCounter, pSRCHENCRYPT), arrSearch(lngCounter, pSRCHINCLTIME), intDBType, , arrSearch(lngCounter, pSRCHCHECKTYPE), "") & strAndOR
                ElseIf arrSearch(lngCounter, pSRCHTYPE) = "L" Then
                    ' Type L is a starts-with match and applies only to text and memo fields; an L
                    ' row on any other field type adds no term at all.
                    If arrSearch(lngCounter, pSRCHFIELDTYPE) = "C" Or arrSearch(lngCounter, pSRCHFIELDTYPE) = "M" Then
                        strTmp = arrSearch(lngCounter, pSRCHTEXT)

                        ' Characters that LIKE treats as wildcards are put in brackets so the
                        ' user's text matches literally. For type 2, "[" must be escaped first; if
                        ' it were done later, it would also rewrite the brackets just placed
                        ' around % and _. For type 0 the escaped set is *, #, ?, - and !; any
                        ' other database type gets no escaping.
                        Select Case intDBType
                            Case 2
                                strTmp = Replace(strTmp, "[", "[[]")
                                strTmp = Replace(strTmp, "%", "[%]")
                                strTmp = Replace(strTmp, "_", "[_]")
                            Case 0
                                strTmp = Replace(strTmp, "*", "[*]")
                                strTmp = Replace(strTmp, "#", "[#]")
                                strTmp = Replace(strTmp, "?", "[?]")
                                strTmp = Replace(strTmp, "-", "[-]")
                                strTmp = Replace(strTmp, "!", "[!]")
                        End Select

                        ' SQLFieldType is called with bolNoPharen True, so it returns the text
                        ' without quotes, and the quotes and the trailing wildcard are added here.
                        ' Example: text 50% on type 2 becomes 50[%], which gives Like '50[%]%'.
                        strWhere = strWhere & arrSearch(lngCounter, pSRCHTABLENAME) & "." & arrSearch(lngCounter, pSRCHFIELDNAME) & " Like '" & SQLFieldType(strTmp, arrSearch(lngCounter, pSRCHFIELDTYPE), arrSearch(lngCounter, pSRCHENCRYPT), arrSearch(lngCounter, pSRCHINCLTIME), intDBType, True, arrSearch(lngCounter, pSRCHCHECKTYPE), "") & v_strWildChar & "'" & strAndOR
                    End If
                ElseIf arrSearch(lngCounter, pSRCHTYPE) = "A" Then
                    ' Type A is a contains match: the same escaping is applied, and the wildcard
                    ' goes on both sides. Like type L, it adds a term only when the field type is
                    ' C or M.
                    strTmp = arrSearch(lngCounter, pSRCHTEXT)

                    Select Case intDBType
                        Case 2
                            strTmp = Replace(strTmp, "[", "[[]")
                            strTmp = Replace(strTmp, "%", "[%]")
                            strTmp = Replace(strTmp, "_", "[_]")
                        Case 0
                            strTmp = Replace(strTmp, "*", "[*]")
                            strTmp = Replace(strTmp, "#", "[#]")
                            strTmp = Replace(strTmp, "?", "[?]")
                            strTmp = Replace(strTmp, "-", "[-]")
                            strTmp = Replace(strTmp, "!", "[!]")
                    End Select
                    If arrSearch(lngCounter, pSRCHFIELDTYPE) = "C" Or arrSearch(lngCounter, pSRCHFIELDTYPE) = "M" Then
                        strWhere = strWhere & arrSearch(lngCounter, pSRCHTABLENAME) & "." & arrSearch(lngCounter, pSRCHFIELDNAME) & " Like '" & v_strWildChar & SQLFieldType(strTmp, arrSearch(lngCounter, pSRCHFIELDTYPE), arrSearch(lngCounter, pSRCHENCRYPT), arrSearch(lngCounter, pSRCHINCLTIME), intDBType, True, arrSearch(lngCounter, pSRCHCHECKTYPE), "") & v_strWildChar & "'" & strAndOR
                    End If
                ElseIf arrSearch(lngCounter, pSRCHTYPE) = "S" Then
                    ' Type S compares the Soundex code of the search text, as a prefix match, with
                    ' the separate column named in pSRCHSOUNDEXFIELDNAME, not with the field
                    ' itself.
                    strWhere = strWhere & arrSearch(lngCounter, pSRCHTABLENAME) & "." & arrSearch(lngCounter, pSRCHSOUNDEXFIELDNAME) & " Like '" & SQLFieldType(Soundex(arrSearch(lngCounter, pSRCHTEXT)), arrSearch(lngCounter, pSRCHFIELDTYPE), arrSearch(lngCounter, pSRCHENCRYPT), arrSearch(lngCounter, pSRCHINCLTIME), intDBType, True, arrSearch(lngCounter, pSRCHCHECKTYPE), "") & v_strWildChar & "'" & strAndOR
                ElseIf arrSearch(lngCounter, pSRCHFIELDTYPE) = "D" And arrSearch(lngCounter, pSRCHINCLTIME) = "Y" Then
                    ' Date fields stored with a time part are matched by whole day. SQLFieldType
                    ' is passed N for include-time so the literal is a plain date. Database type 0
                    ' uses DateDiff with 'd', type 1 compares TRUNC of the column, and every other
                    ' type uses DateDiff with dd.
                    If intDBType = 0 Then
                        strWhere = strWhere & "DateDiff('d'," & arrSearch(lngCounter, pSRCHTABLENAME) & "." & arrSearch(lngCounter, pSRCHFIELDNAME) & ", " & SQLFieldType(arrSearch(lngCounter, pSRCHTEXT), arrSearch(lngCounter, pSRCHFIELDTYPE), arrSearch(lngCounter, pSRCHENCRYPT), "N", intDBType, , arrSearch(lngCounter, pSRCHCHECKTYPE), "") & ") = 0" & strAndOR
                    ElseIf intDBType = 1 Then
                        strWhere = strWhere & "TRUNC(" & arrSearch(lngCounter, pSRCHTABLENAME) & "." & arrSearch(lngCounter, pSRCHFIELDNAME) & ") = " & SQLFieldType(arrSearch(lngCounter, pSRCHTEXT), arrSearch(lngCounter, pSRCHFIELDTYPE), arrSearch(lngCounter, pSRCHENCRYPT), "N", intDBType, , arrSearch(lngCounter, pSRCHCHECKTYPE), "") & strAndOR
                    Else
                        strWhere = strWhere & "DateDiff(dd," & arrSearch(lngCounter, pSRCHTABLENAME) & "." & arrSearch(lngCounter, pSRCHFIELDNAME) & "," & SQLFieldType(arrSearch(lngCounter, pSRCHTEXT), arrSearch(lngCounter, pSRCHFIELDTYPE), arrSearch(lngCounter, pSRCHENCRYPT), "N", intDBType, , arrSearch(lngCounter, pSRCHCHECKTYPE), "") & ") = 0" & strAndOR
                    End If
                ElseIf arrSearch(lngCounter, pSRCHFIELDTYPE) = "B" And intDBType = 2 And arrSearch(lngCounter, pSRCHCHECKTYPE) = "Y" Then
                    ' For type 2 with checkbox type Y, IsNull(...,0) reads a missing value as 0,
                    ' so searching for an unset flag also finds rows where the column is null.
                    strWhere = strWhere & "IsNull(" & arrSearch(lngCounter, pSRCHTABLENAME) & "." & arrSearch(lngCounter, pSRCHFIELDNAME) & ",0) = " & SQLFieldType(arrSearch(lngCounter, pSRCHTEXT), arrSearch(lngCounter, pSRCHFIELDTYPE), arrSearch(lngCounter, pSRCHENCRYPT), arrSearch(lngCounter, pSRCHINCLTIME), intDBType, , arrSearch(lngCounter, pSRCHCHECKTYPE), "") & strAndOR
                Else
                    ' Every remaining case is an exact equality with the literal that SQLFieldType
                    ' builds from the field type, encryption and time flags.
                    strWhere = strWhere & arrSearch(lngCounter, pSRCHTABLENAME) & "." & arrSearch(lngCounter, pSRCHFIELDNAME) & " = " & SQLFieldType(arrSearch(lngCounter, pSRCHTEXT), arrSearch(lngCounter, pSRCHFIELDTYPE), arrSearch(lngCounter, pSRCHENCRYPT), arrSearch(lngCounter, pSRCHINCLTIME), intDBType, , arrSearch(lngCounter, pSRCHCHECKTYPE), "") & strAndOR
                End If
            End If
        Next

        ' Removes the final joiner (5 characters for " AND ", 4 for " OR ") and wraps all the
        ' terms in one pair of parentheses, so the result can be ANDed into a larger WHERE clause.
        ' When no term was added, the empty string is returned unchanged.
        If Len(Trim$(strWhere)) > 0 Then strWhere = "(" & Left$(strWhere, Len(strWhere) - Len(strAndOR)) & ")"
        GetWhereFromQuickSearch = strWhere
    End Function

    ''' <summary>
    ''' Qualifies a row-id expression with its table name unless the expression already starts with
    ''' LTRIM, TRIM or RTRIM in any case; those are returned as written. Example: CUST with ID gives
    ''' CUST.ID, while CUST with rtrim(ID) returns rtrim(ID).
    ''' </summary>
    Public Function ConvertSysRowID(v_strTableName As String, v_strSysRowID As String) As String
        Dim strConvSysRowID As String

        strConvSysRowID = v_strSysRowID

        If UCase$(Left$(v_strSysRowID, 5)) <> "LTRIM" And UCase$(Left$(v_strSysRowID, 4)) <> "TRIM" And UCase$(Left$(v_strSysRowID, 5)) <> "RTRIM" Then
            strConvSysRowID = v_strTableName & "." & v_strSysRowID
        End If

        ConvertSysRowID = strConvSysRowID
    End Function

    ''' <summary>
    ''' Formats a row-id value as a SQL literal for its declared type. C is text from ApConv wrapped
    ''' in single quotes, D goes through SQLDate, and N is returned as given. A non-empty
    ''' l_strSysRowIDType overrides strSysRowIDType. Any other type letter yields an empty string.
    ''' </summary>
    Public Function SQLSysRowIDType(intDBType As Integer, varText As Object, strSysRowIDType As String, Optional l_strSysRowIDType As String = "") As String
        Dim strRtn As String

        strRtn = ""

        If Len(l_strSysRowIDType) = 0 Then
            l_strSysRowIDType = strSysRowIDType
        End If

        Select Case l_strSysRowIDType

            Case "C"
                strRtn = "'" & ApConv(varText) & "'"

            Case "D"
                strRtn = SQLDate(intDBType, varText)

            Case "N"
                strRtn = varText

        End Select

        SQLSysRowIDType = strRtn
    End Function

    ''' <summary>
    ''' Returns the value run through xx_crypt when strEncrypted is exactly Y, and the value
    ''' unchanged otherwise. bolEncrypted is passed by value, so setting it here does not reach the
    ''' caller; callers that need to know must test strEncrypted themselves.
    ''' </summary>
    Public Function CheckEncrypt(strEncrypted As String, varValue As Object, Optional bolEncrypted As Boolean = False) As Object
        If strEncrypted = "Y" Then
            CheckEncrypt = xx_crypt(varValue)
            bolEncrypted = True
        Else
            CheckEncrypt = varValue
            bolEncrypted = False
        End If
    End Function

    ''' <summary>
    ''' Adds the outer join and the display column for one reference field, row intRow of arrColumn.
    ''' It stores the link table, link column and default where clause in arrFieldProp. It appends
    ''' joins through Add2Joins to strScatterTables and strScatterJoin, and appends TABLE.COLUMN
    ''' followed by a comma and space to strScatterCols. A failed or empty parent or display-column
    ''' lookup shows a critical message and returns False. The additional-link lookup is optional:
    ''' if it fails, it is skipped.
    ''' </summary>
    Public Function BuildReferenceStrings(ByRef objRefCommonDB As clsCommonDBLayer, _
                                          ByRef arrFieldProp As Object, _
                                          intDBType As Integer, _
                                          TableNumber As Long, _
                                          strTableName As String, _
                                          arrColumn As Object, _
                                          intRow As Integer, _
                                          ByRef strScatterTables As String, _
                                          ByRef strScatterJoin As String, _
                                          ByRef strScatterCols As String) As Boolean

        Dim arrChild As Object = Nothing
        Dim strSQL As String
        Dim arrParent As Object = Nothing
        Dim intULoop2 As Integer
        Dim intUloop1 As Integer
        Dim intUbound As Integer
        Dim intUBound2 As Integer
        Dim strTbl2Bind As String

        BuildReferenceStrings = True

        'Get the parent from the parent table and child column - we need this table for our TableName for the control name
        'Also get the description column for the parent - we need this for the combo
        strSQL = "SELECT RefParent.TableName, RefColumn.CName, RefParent.DefWhereClause FROM RefParent, " & _
                 "RefColumn WHERE RefParent.Tab_LinkID = " & NC(arrColumn(intRow, 26)) & " AND RefColumn.Tab_LinkID = " & _
                 "RefParent.Tab_LinkID AND RefColumn.Col_ID = " & NC(arrColumn(intRow, 27))
        ' The parent row gives the linked table name in column 0, the linked key column in column
        ' 1 and the default where clause in column 2; only row 0 is read.
        If Not objRefCommonDB.OpenSQL(strSQL, arrParent) Then GoTo Exit_Function
        If IsNothing(arrParent) Then GoTo Exit_Function

        arrFieldProp(intRow, pFIELDLINKTABLENAME) = CC(arrParent(0, 0))
        arrFieldProp(intRow, pFIELDLINKCOLNAME) = CC(arrParent(0, 1))
        arrFieldProp(intRow, pFIELDLINKDEFWHERECLAUSE) = CC(arrParent(0, 2))

        'Build the join string based on whether or not the join is to be scatted.
        strTbl2Bind = WF2(CC(arrParent(0, 0)), intDBType)

        ' Joins strTableName's column to the linked table's key column. strTbl2Bind is passed
        ' ByRef because Add2Joins may replace it with an alias when that table is already joined
        ' on the same column. In that case the alias, not the table name, must qualify the display
        ' column.
        Add2Joins(intDBType, WF2(strTableName, intDBType), WF2(arrColumn(intRow, 1), intDBType), strTbl2Bind, WF2(arrParent(0, 1), intDBType), strScatterTables, strScatterJoin)

        ' strTbl2Bind is reused for each additional link below, so the parent's bound name, which
        ' may be an alias, is kept in arrParent(0, 0) and read back after the loop.
        arrParent(0, 0) = strTbl2Bind

        'See if this table has any additional reference lookups. If so - create the addition join string for the table
        strSQL = "SELECT RefAddLinks.Parent_Col_ID, RefParent.TableName, RefColumn.CName FROM RefAddLinks, RefParent, " & _
        "RefColumn WHERE RefAddLinks.Tab_LinkID = " & TableNumber & " AND RefAddLinks.Col_ID = " & arrColumn(intRow, 15) & " AND " & _
        "RefAddLinks.LinkType = 'C' AND RefParent.Tab_LinkID = RefAddLinks.Link_Tab_LinkID AND " & _
        "RefColumn.Tab_LinkID = RefAddLinks.Link_Tab_LinkID AND RefColumn.Col_ID = RefAddLinks.Link_Col_ID " & _
        "ORDER BY RefAddLinks.Column_Ref"
        ' RefAddLinks rows of type C for this table and column name other columns of the same
        ' table (Parent_Col_ID) that must also join to a linked table. Each row is matched to its
        ' arrColumn row by column id and joined the same way; the first matching arrColumn row is
        ' used.
        If objRefCommonDB.OpenSQL(strSQL, arrChild) Then
            If Not IsNothing(arrChild) Then
                intUBound2 = UBound(arrChild)

                For intULoop2 = 0 To intUBound2
                    intUbound = UBound(arrColumn)
                    For intUloop1 = 0 To intUbound
                        ' arrColumn index 15 holds the column id, which is compared with the extra
                        ' link's Parent_Col_ID to find the column that carries this join.
                        If arrColumn(intUloop1, 15) = arrChild(intULoop2, 0) Then

                            '**************************************
                            'Add the routines for the lookup JOIN
                            strTbl2Bind = WF2(arrChild(intULoop2, 1), intDBType)
                            Add2Joins(intDBType, WF2(strTableName, intDBType), WF2(arrColumn(intUloop1, 1), intDBType), strTbl2Bind, WF2(arrChild(intULoop2, 2), intDBType), strScatterTables, strScatterJoin)
                            arrChild(intULoop2, 1) = strTbl2Bind
                            '******************************

                            Exit For
                        End If
                    Next
                Next
            End If
        End If

        ' The parent's bound name is read back before arrParent is overwritten by the
        ' display-column query.
        strTbl2Bind = arrParent(0, 0)
        ' A second lookup on the same linked table, this time for the display column (arrColumn
        ' index 28). Its name goes into pFIELDLINKDISPCOLNAME and into the select list.
        strSQL = "SELECT RefParent.TableName, RefColumn.CName FROM RefParent, " & _
         "RefColumn WHERE RefParent.Tab_LinkID = " & NC(arrColumn(intRow, 26)) & " AND RefColumn.Tab_LinkID = " & _
         "RefParent.Tab_LinkID AND RefColumn.Col_ID = " & NC(arrColumn(intRow, 28))
        If Not objRefCommonDB.OpenSQL(strSQL, arrParent) Then GoTo Exit_Function
        If IsNothing(arrParent) Then GoTo Exit_Function

        arrFieldProp(intRow, pFIELDLINKDISPCOLNAME) = CC(arrParent(0, 1))

        ' strTbl2Bind holds the name bound for the parent table, which may be an alias. The
        ' trailing ", " is left for the caller to remove.
        strScatterCols = strScatterCols & UCase(strTbl2Bind) & "." & UCase(arrParent(0, 1)) & ", "

        Return True
Exit_Function:
        ' Reached only through the GoTo jumps. When the display-column lookup is the one that
        ' fails, arrFieldProp already holds the link values and the join strings are already
        ' extended.
        MsgBox("Unable to create a join with the child tables", MsgBoxStyle.Critical, "Critical Error")
        Return False
    End Function

    'Add this function to add joins to the table
    'we can create a this for create the two joins string according to database.
    Public Sub Add2Joins(intDBType As Integer, _
        v_strParentTable As String, _
        v_strParentField As String, _
        ByRef r_strChildTable As String, _
        v_strChildField As String, _
        ByRef r_strFrom As String, _
        ByRef r_strWhere As String, _
        Optional v_blnForceNewAlias As Boolean = False, _
        Optional v_strActualTableName As String = "")

        ' Adds an outer join from v_strParentTable.v_strParentField to
        ' r_strChildTable.v_strChildField in the syntax of intDBType. Type 1, and any type other
        ' than 0 to 2, keeps a comma-separated table list in r_strFrom and puts the join condition
        ' into r_strWhere. Types 0 and 2 nest LEFT JOIN clauses into r_strFrom and leave
        ' r_strWhere alone. On those types the child name may come back as an alias, which the
        ' caller must then use to qualify the child's columns. v_blnForceNewAlias always produces
        ' a new numbered alias.
        Dim lngCount1 As Integer
        Dim lngCount2 As Integer
        Dim strAlias As String

        'Make the change for add the Left join string for Firebird, SQLServer,MySQL instead of right join.
        Dim strLeftJoin As String
        '*************************************************************************************************************

        v_strParentField = UCase$(v_strParentField)
        ' The child name and both field names are uppercased so the InStr checks below compare
        ' against text that was also built in uppercase; the parent table is used as passed.
        r_strChildTable = UCase$(r_strChildTable)
        v_strChildField = UCase$(v_strChildField)

        'If join is not there then add left join on Firebird, SQLServer, MySQL instead of right join
        Select Case intDBType
            ' The child is added to the table list only if it is not already the whole list, the
            ' first entry, the last entry or a middle entry between ", " separators, so each table
            ' is listed once however many joins use it. The condition is appended on every call,
            ' with the (+) marker on the child side and a trailing " AND ".
            Case 1
                'we are creating the two joins string according to database.
                'Is join already there?
                If InStr(r_strFrom, ", " & r_strChildTable & ", ") = 0 And _
                    Left$(r_strFrom, Len(r_strChildTable & ", ")) <> r_strChildTable & ", " And _
                    Right$(r_strFrom, Len(", " & r_strChildTable)) <> ", " & r_strChildTable And _
                    r_strChildTable <> r_strFrom Then

                    r_strFrom = r_strFrom & ", " & UCase$(r_strChildTable)
                End If

                r_strWhere = r_strWhere & UCase$(r_strChildTable) & "." & UCase$(v_strChildField) & "(+) = " & v_strParentTable & "." & v_strParentField & " AND "
            ' Types 0 and 2: if this exact LEFT JOIN text is already in r_strFrom, nothing
            ' changes, so repeating a call leaves the string as it was.
            Case 0, 2
                'Same string condition for SQLServer ,MySQL
                'string for left join
                strLeftJoin = "LEFT JOIN " & r_strChildTable & " ON " & r_strChildTable & "." & v_strChildField & " = " & v_strParentTable & "." & v_strParentField
                'we are creating the two joins string according to database.
                If InStr(r_strFrom, strLeftJoin) = 0 Then
                    'If the SQL already has the join - it may have already been aliased - determine the highest possible alias
                    lngCount2 = 0
                    ' When the child is already joined on the same child field from another
                    ' parent, a numbered alias is needed. Suffixes 1, 2 and so on are tried until
                    ' no join with that alias on that field exists. Example: with CUST already
                    ' joined on CUST.ID the result is CUST1, and if CUST CUST1 is also joined on
                    ' CUST1.ID it is CUST2. For a bracketed name such as [ORDER] the number goes
                    ' inside the brackets: [ORDER1].
                    strAlias = r_strChildTable
                    lngCount1 = InStr(r_strFrom, "LEFT JOIN " & r_strChildTable & " ON " & r_strChildTable & "." & v_strChildField)
                    Do While lngCount1 > 0 Or v_blnForceNewAlias
                        lngCount2 = lngCount2 + 1
                        If Right$(r_strChildTable, 1) = "]" Then
                            strAlias = Left$(r_strChildTable, Len(r_strChildTable) - 1) & lngCount2 & "]"
                        Else
                            strAlias = r_strChildTable & lngCount2
                        End If
                        'we are creating the two joins string according to database.
                        lngCount1 = InStr(r_strFrom, "LEFT JOIN " & r_strChildTable & " " & strAlias & " ON " & strAlias & "." & v_strChildField)

                        ' With v_blnForceNewAlias the loop runs at least once and stops at the
                        ' first unused suffix, so a forced call never keeps the plain table name.
                        If v_blnForceNewAlias And lngCount1 = 0 Then
                            Exit Do
                        End If
                    Loop

                    'Determine if the actual table name has already been used in joined un-aliased
                    lngCount1 = InStr(r_strFrom, "LEFT JOIN " & r_strChildTable)
                    ' lngCount1 finds any join of the table under its own name, and lngCount2
                    ' finds a join of the real table v_strActualTableName under the name
                    ' r_strChildTable. Either one means the name is already present in the FROM
                    ' text.
                    lngCount2 = 0
                    If Len(Trim$(v_strActualTableName)) > 0 Then
                        lngCount2 = InStr(r_strFrom, "LEFT JOIN " & UCase$(v_strActualTableName) & " " & r_strChildTable)
                    End If

                    ' On first use of the table, the whole FROM text is wrapped around the new
                    ' LEFT JOIN. Example: CUST plus ORDERS.CUSTID = CUST.ID gives (CUST LEFT JOIN
                    ' ORDERS ON ORDERS.CUSTID = CUST.ID), and each later join wraps that result
                    ' again.
                    If lngCount1 = 0 And lngCount2 = 0 And Not v_blnForceNewAlias Then
                        ' Now try to replace the join within the from statement
                        r_strFrom = "(" & r_strFrom & " LEFT JOIN " & r_strChildTable & " ON " & r_strChildTable & "." & v_strChildField & " = " & v_strParentTable & "." & v_strParentField & ")"
                    Else
                        ' No alias was needed but the table is already joined on another field, so
                        ' the new condition is added to that join's ON clause instead of joining
                        ' the table a second time. It is inserted before the first ")" found from
                        ' the existing join onward, and only if the same condition is not already
                        ' present.
                        If r_strChildTable = strAlias Then
                            If lngCount1 > 0 Then
                                lngCount1 = InStr(lngCount1, r_strFrom, ")")
                            Else
                                lngCount1 = InStr(lngCount2, r_strFrom, ")")
                            End If

                            strLeftJoin = " AND " & r_strChildTable & "." & v_strChildField & " = " & v_strParentTable & "." & v_strParentField
                            If InStr(r_strFrom, strLeftJoin) = 0 Then
                                '******************************************************************************
                                ' TCP 257 - If you use a page with multiple references you can end up with a string value reset in the tree node.
                                r_strFrom = Left$(r_strFrom, lngCount1 - 1) & strLeftJoin & Mid$(r_strFrom, lngCount1)
                            End If
                        Else
                            '******************************************************************************
                            ' TCP 245
                            ' If you use a page with multiple references you can end up with a string value reset in the tree node.
                            r_strFrom = "(" & r_strFrom & " LEFT JOIN " & r_strChildTable & " " & strAlias & " ON " & strAlias & "." & v_strChildField & " = " & v_strParentTable & "." & v_strParentField & ")"
                            ' The caller's child-table variable now holds the alias, so the
                            ' caller's later column references use it.
                            r_strChildTable = strAlias
                        End If
                    End If
                End If
            ' The remaining database types use the same table-list rule as type 1, but with the =*
            ' outer-join operator and the parent on the right.
            Case Else
                'This code to add right join for the old database like SS ,OPEN ,PE.

                ' Is join already there?
                If InStr(r_strFrom, ", " & r_strChildTable & ", ") = 0 And _
                    Left$(r_strFrom, Len(r_strChildTable & ", ")) <> r_strChildTable & ", " And _
                    Right$(r_strFrom, Len(", " & r_strChildTable)) <> ", " & r_strChildTable And _
                    r_strChildTable <> r_strFrom Then

                    r_strFrom = r_strFrom & ", " & UCase$(r_strChildTable)
                End If

                r_strWhere = r_strWhere & UCase$(r_strChildTable) & "." & UCase$(v_strChildField) & " =* " & v_strParentTable & "." & v_strParentField & " AND "

        End Select

    End Sub

    'Create a function to get the DBSpecific recs for the clicked table
    Public Function GetDBSpecific(ByRef objRefCommonDB As clsCommonDBLayer, intDBType As Integer, v_lngTableNumber As Integer, ByRef r_strSysRowID As String, ByRef r_strSysRowIDType As String) As Boolean
        ' Reads the row-id expression and its type for table v_lngTableNumber from RefDBSpecific,
        ' looking at rows for this intDBType and generic rows with DBType -1. A row for the
        ' current type is always taken, and the last such row wins; a -1 row is taken only when it
        ' is the only row returned. Example: rows -1 and 2 with intDBType 2 give the type-2
        ' values. With no rows the ByRef outputs keep the caller's values. Returns False only when
        ' the query fails.
        Dim arrDBSpec As Object = Nothing
        Dim strSQL As String
        Dim intCounter As Integer
        Dim intCountOfDBSpecRows As Integer

        GetDBSpecific = True

        strSQL = "SELECT DBType, SysRowIDType, SysRowID FROM RefDBSpecific WHERE Tab_LinkID = " & v_lngTableNumber & " " & _
        "AND (DBType = -1 or DBType = " & intDBType & ")"
        If Not objRefCommonDB.OpenSQL(strSQL, arrDBSpec) Then
            Return False
        Else
            If Not IsNothing(arrDBSpec) Then
                intCountOfDBSpecRows = UBound(arrDBSpec)

                For intCounter = 0 To intCountOfDBSpecRows
                    ' intCountOfDBSpecRows is the last row index, so 0 means exactly one row was
                    ' returned.
                    If (arrDBSpec(intCounter, 0) = -1 And intCountOfDBSpecRows = 0) Or arrDBSpec(intCounter, 0) = intDBType Then
                        r_strSysRowID = CStr(arrDBSpec(intCounter, 2))
                        r_strSysRowIDType = CStr(arrDBSpec(intCounter, 1))
                    End If
                Next intCounter
            End If
        End If
    End Function

    '---------------------------------------------------------------------
    '<KeyWords>VersionCreate=LeftOff</KeyWords>
    '---------------------------------------------------------------------
    '<KeyWords>VersionCreate=LeftOff</KeyWords>
    '---------------------------------------------------------------------
    '<KeyWords>ignore,ens,NoDevEmmitedCode,NoDevEmbededCode,NoREL,NOFIXEDFORMAT</KeyWords>
    Public Function SQLFieldType(varText As Object, strFieldType As String, strFieldEncrypt As String, strFieldInclTime As String, intDBType As Integer, Optional bolNoPharen As Object = Nothing, Optional v_strCheckBoxType As String = "N", Optional ByRef r_strMask As String = "") As String
        ' Turns a value into a SQL literal for field type strFieldType: C and M become quoted
        ' text, D goes through SQLDate, N, S and A go through NCSQL, and B becomes a Y/N or
        ' numeric flag. Encryption is applied first when strFieldEncrypt is Y. bolNoPharen True
        ' drops the quotes, as callers need when they embed the value in a LIKE pattern. A
        ' non-empty r_strMask strips leading and trailing underscores through SU. An unknown type
        ' letter returns an empty string.
        Dim strTmp As String
        Dim bolEncrypted As Boolean

        strTmp = ""

        ' An omitted bolNoPharen arrives as Nothing and is turned into False here, so the tests
        ' below always see a Boolean.
        bolNoPharen = IIf(Not IsNothing(bolNoPharen), bolNoPharen, False)

        ' Trailing spaces are removed before encryption, so AB with trailing spaces and AB produce
        ' the same literal.
        varText = CheckEncrypt(strFieldEncrypt, RTrim(varText), bolEncrypted)
        ' The flag is recomputed because CheckEncrypt receives bolEncrypted by value and cannot
        ' set it for this caller.
        bolEncrypted = (strFieldEncrypt = "Y")

        Select Case strFieldType
            Case "C", "M"

                If bolNoPharen Then
                    If Len(Trim(r_strMask)) > 0 Then
                        strTmp = ApConv(SU(varText))
                    Else
                        strTmp = ApConv(varText)
                    End If
                Else
                    If Len(Trim(r_strMask)) > 0 Then
                        strTmp = "'" & ApConv(SU(varText)) & "'"
                    Else
                        strTmp = "'" & ApConv(varText) & "'"
                    End If
                End If

            Case "D"
                ' Encrypted dates are quoted as text rather than passed to SQLDate. With
                ' include-time Y, the value is also passed as SQLDate's third argument.
                If Not bolEncrypted Then
                    If strFieldInclTime = "Y" Then
                        strTmp = SQLDate(intDBType, varText, varText)
                    Else
                        strTmp = SQLDate(intDBType, varText)
                    End If
                Else
                    strTmp = "'" & varText & "'"
                End If

            Case "N", "S", "A"
                ' Numbers are quoted only when they are encrypted and quotes are wanted; with
                ' bolNoPharen the bare NCSQL text is returned even for encrypted values.
                If Not bolEncrypted Or bolNoPharen Then
                    strTmp = NCSQL(varText)
                Else
                    strTmp = "'" & NCSQL(varText) & "'"
                End If

            Case "B"
                ' Strings whose first character code is 65 or above are converted first: True and
                ' False become Boolean, Y becomes 1, and anything else becomes 0. Numeric strings
                ' and Boolean values reach the comparisons with 0 unchanged.
                If VarType(varText) = VariantType.String And Asc(varText) >= 65 Then
                    If varText = "True" Or varText = "False" Then
                        varText = CBool(varText)
                    Else
                        varText = IIf(varText = "Y", 1, 0)
                    End If
                End If

                ' Without quotes, the flag is returned as Y or N. Checkbox type Y gives a numeric
                ' flag: on type 0 a set value becomes -1 and an unset value is returned as it
                ' came; on other types the result is 1 or 0. Otherwise the result is the quoted
                ' letter, so Y gives 'Y'.
                If bolNoPharen Then
                    strTmp = CStr(IIf(varText = 0, "N", "Y"))
                Else
                    If v_strCheckBoxType = "Y" Then
                        If intDBType = 0 Then
                            strTmp = CStr(IIf(varText = 0, varText, "-1"))  'Does "TRUE = -1" in datafiles
                        Else
                            strTmp = CStr(IIf(varText = 0, 0, 1))
                        End If
                    Else
                        strTmp = "'" & IIf(varText = 0, "N", "Y") & "'"
                    End If
                End If

        End Select

        SQLFieldType = strTmp
    End Function

    'Added this function to check for encryption and decrypt if necessary
    Public Function CheckDecrypt(strEncrypted As String, varValue As Object, Optional bolCheckDate As Object = Nothing, Optional strFieldType As String = "") As Object

        ' Reverses storage encryption when reading: Y runs the value through xx_uncrypt, with a
        ' database null replaced by an empty string first. Passing any bolCheckDate, even False,
        ' together with field type D reformats the result with the Short Date format; leaving
        ' bolCheckDate out skips that step.
        If strEncrypted = "Y" Then
            CheckDecrypt = xx_uncrypt(IIf(IsDBNull(varValue), "", varValue))
        Else
            CheckDecrypt = varValue
        End If

        If Not IsNothing(bolCheckDate) Then
            If strFieldType = "D" Then
                CheckDecrypt = Format(CheckDecrypt, "Short Date")
            End If
        End If
    End Function

    '---------------------------------------------------------------------
    '<KeyWords>VersionCreate=LeftOff</KeyWords>
    '---------------------------------------------------------------------
    '<KeyWords>ignore,ens,NoDevEmmitedCode,NoDevEmbededCode,NoREL,NOFIXEDFORMAT</KeyWords>
    Public Function FindPropRow(strField As String, arrFieldProp As Object, Optional v_lngCol_ID As Long = -1) As Integer
        ' Returns the arrFieldProp row for a field, or -1 if none is found. The first pass looks
        ' for an exact match: by pFIELDCOL_ID when v_lngCol_ID is 0 or more, otherwise by
        ' pFIELDNAME against the uppercased strField. If that fails, a second pass takes the first
        ' row whose name occurs anywhere inside strField, ignoring the column id. Example:
        ' cust.name finds no row named CUST.NAME but returns the row named NAME.
        Dim intCount As Integer
        Dim intUBArrFieldProp As Integer
        Dim intStartProp As Integer

        ' Stored names are compared as they are, so a row can only match by name when its
        ' pFIELDNAME is uppercase.
        strField = UCase$(strField)

        intUBArrFieldProp = UBound(arrFieldProp)
        intStartProp = 0
        For intCount = intStartProp To intUBArrFieldProp
            If v_lngCol_ID > -1 Then
                If arrFieldProp(intCount, pFIELDCOL_ID) = v_lngCol_ID Then
                    Exit For
                End If
            Else
                If arrFieldProp(intCount, pFIELDNAME) = strField Then
                    Exit For
                End If
            End If
        Next intCount

        ' When a For loop runs to the end without Exit For, the counter is one past the upper
        ' bound; that is how a miss is detected here and in the second pass.
        If intCount > intUBArrFieldProp Then
            For intCount = intStartProp To intUBArrFieldProp
                If InStr(strField, arrFieldProp(intCount, pFIELDNAME)) > 0 Then
                    Exit For
                End If
            Next
            If intCount > intUBArrFieldProp Then intCount = -1
        End If

        FindPropRow = intCount

    End Function

    '---------------------------------------------------------------------
    '<KeyWords>VersionCreate=LeftOff</KeyWords>
    '---------------------------------------------------------------------
    '<KeyWords>ignore,ens,NoDevEmmitedCode,NoDevEmbededCode,NoREL,NOFIXEDFORMAT</KeyWords>
    Public Function ValidComboText(objSWCommonDB As clsCommonDBLayer,
                                   objRefCommonDB As clsCommonDBLayer,
                                   lngParentTable As Long,
                                   lngCol_ID As Long,
                                   varValue As Object,
                                   strFieldType As String,
                                   Optional ByRef r_intComboTableNumber As Integer = 0,
                                   Optional ByRef r_strComboColumnName As String = "",
                                   Optional ByRef r_blnAddOnFly As Boolean = False) As Boolean
        ' Checks that a combo value exists in its source. RefCombo rows for lngParentTable and
        ' lngCol_ID give the source table and column. When such rows exist and no RefUDFCombo
        ' entries are defined, the value is counted in the source table through objSWCommonDB; if
        ' the count is zero, a RefUDFCombo Code match is tried. In all other cases only
        ' RefUDFCombo is checked. Any failed query returns False. The ByRef outputs are set only
        ' on the source-table path.
        Dim strSQL As String
        Dim arrParent As Object = Nothing
        Dim intRowCount As Integer
        Dim intCurRow As Integer
        Dim arrUDFCombo As CommonDBLayer.Arrayset = Nothing
        Dim blnValidText As Boolean
        Dim strVerifyID As String
        Dim varUDFCode As Object
        Dim intUDFCount As Integer

        blnValidText = True

        strVerifyID = ""
        ' varValue is rewritten below into a quoted or encrypted literal, so the raw value is kept
        ' here for the RefUDFCombo Code comparison.
        varUDFCode = varValue

        'Get the parent from the parent table and child column
        strSQL = "SELECT RefParent.Tab_LinkID, RefParent.TableName, RefColumn.CName, RefColumn.Encrypt, RefParent.AddOnFly, RefParent.DefWhereClause, RefCombo.Col2Bind, RefCombo.Combo_Tab_LinkID, " & _
        "RefCombo.Combo_Col_ID, RefCombo.Add_Col_ID FROM RefCombo, RefColumn, RefParent " & _
        "WHERE RefCombo.Combo_Tab_LinkID = RefParent.Tab_LinkID AND RefCombo.Combo_Tab_LinkID = RefColumn.Tab_LinkID AND RefCombo.Combo_Col_ID = " & _
        "RefColumn.Col_ID AND RefCombo.Tab_LinkID = " & lngParentTable & " AND RefCombo.Col_ID = " & _
        lngCol_ID & " ORDER BY RefCombo.Combo_Ref"
        ' Returns False without a message; callers such as ValidRefText show their own.
        If Not objRefCommonDB.OpenSQL(strSQL, arrParent) Then blnValidText = False : GoTo Function_Exit

        ' First see if any UDF combos exist for this table/column
        strSQL = "SELECT Count(*) As CountOfUDF FROM RefUDFCombo WHERE Tab_LinkID = " & lngParentTable & " AND Col_ID = " & lngCol_ID
        ' If the count query fails, the function exits with its default result, False.
        If Not objRefCommonDB.OpenArraySet(strSQL, arrUDFCombo) Then
            Exit Function
        Else
            ' With several RefCombo rows, the last one whose Col2Bind is Y is used, or row 0 if
            ' none is Y. Example: Col2Bind values N, Y, Y select row 2.
            If Not IsNothing(arrParent) And arrUDFCombo.DefField("CountOfUDF").Value(-1) = 0 Then

                intRowCount = 0
                intUDFCount = UBound(arrParent)
                For intCurRow = 0 To intUDFCount
                    If CC(arrParent(intCurRow, 6)) = "Y" Then
                        intRowCount = intCurRow
                    End If
                Next

                '*****************************
                'Fix for TCP 46
                r_intComboTableNumber = arrParent(intRowCount, 0)
                r_strComboColumnName = arrParent(intRowCount, 2)
                r_blnAddOnFly = (CC(arrParent(intRowCount, 4)) = "Y")

                ' The literal must match how the source column stores its data. Encrypted columns
                ' compare against the quoted xx_crypt result; otherwise C is quoted text from
                ' ApConv and N passes through NC. Other field types use the value as given.
                If CC(arrParent(intRowCount, 3)) = "Y" Then
                    varValue = "'" & xx_crypt(varValue) & "'"
                Else
                    Select Case strFieldType
                        Case "C"
                            varValue = "'" & ApConv(varValue) & "'"

                        Case "N"
                            varValue = NC(varValue)
                    End Select
                End If

                ' The source table's default where clause, when present, is ANDed in, so values
                ' outside the combo's filter count as invalid.
                strSQL = "SELECT Count(*) FROM " & arrParent(intRowCount, 1) & " " & _
                "WHERE " & arrParent(intRowCount, 2) & " = " & varValue
                If Len(Trim$(CC(arrParent(intRowCount, 5)))) > 0 Then
                    strSQL = strSQL & " AND " & Trim$(CC(arrParent(intRowCount, 5)))
                End If

                If Len(strVerifyID) > 0 Then
                    strSQL = strSQL & strVerifyID
                End If

                ' This count runs through objSWCommonDB, unlike the metadata queries, which use
                ' objRefCommonDB. arrParent is reused, so row 0, column 0 now holds the count.
                If Not objSWCommonDB.OpenSQL(strSQL, arrParent) Then
                    blnValidText = False
                Else
                    '*****************************
                    'Now check to see if there is even a UDF combo there
                    If arrParent(0, 0) <= 0 Then
                        ' If the value is not in the source table, it may still be a user-defined
                        ' code in RefUDFCombo, which is matched on the original unquoted value.
                        strSQL = "SELECT Count(*) FROM RefUDFCombo WHERE Tab_LinkID = " & lngParentTable & " AND Col_ID = " & lngCol_ID & " AND "
                        strSQL = strSQL & "Code = '" & ApConv(varUDFCode) & "'"
                        If Not objRefCommonDB.OpenSQL(strSQL, arrParent) Then
                            blnValidText = False
                        Else
                            If arrParent(0, 0) <= 0 Then
                                blnValidText = False
                            End If
                        End If
                    End If
                    '*****************************

                End If

            Else
                ' Either there are no RefCombo rows or UDF entries exist: the value is valid only
                ' as a RefUDFCombo Code for this table and column, so with neither kind of entry
                ' it fails.
                strSQL = "SELECT Count(*) FROM RefUDFCombo WHERE Tab_LinkID = " & lngParentTable & " AND Col_ID = " & lngCol_ID & " AND "

                strSQL = strSQL & "Code = '" & ApConv(varValue) & "'"
                If Not objRefCommonDB.OpenSQL(strSQL, arrParent) Then
                    blnValidText = False
                Else
                    If arrParent(0, 0) <= 0 Then
                        blnValidText = False
                    End If
                End If
            End If
        End If

Function_Exit:
        ValidComboText = blnValidText
    End Function

    '---------------------------------------------------------------------
    '<KeyWords>VersionCreate=LeftOff</KeyWords>
    '---------------------------------------------------------------------
    '<KeyWords>ignore,ens,NoDevEmmitedCode,NoDevEmbededCode,NoREL,NOFIXEDFORMAT</KeyWords>
    Public Function ValidRefText(objSWCommonDB As clsCommonDBLayer, _
                                 objRefCommonDB As clsCommonDBLayer, _
                                 lngTableNumber As Long, _
                                 arrFieldProp As Object, _
                                 strField As String, _
                                 ByRef varText As Object, _
                                 Optional ByVal bolIgnoreReq As Boolean = False, _
                                 Optional ByVal intPropRow As Object = Nothing) As Boolean

        ' Validates one field value against its arrFieldProp row and shows a message naming the
        ' field on failure. What counts as blank depends on the type: a trimmed empty string for C
        ' and M, 0 through NC for N, S and A, an empty date for D. A blank value fails only when
        ' pFIELDREQ is Y, pFIELDDEFNULL is N and bolIgnoreReq is False. Non-blank values of combos
        ' with pFIELDCOMBO Y and pFIELDCOMBONOTREQ N are checked through ValidComboText. B values
        ' always pass.
        Dim blnValidText As Boolean
        Dim strFieldName As String

        ' The caller may pass the row index directly, as ValidRef does, which skips the name
        ' search.
        If IsNothing(intPropRow) Then intPropRow = FindPropRow(strField, arrFieldProp)

        ' The message uses the field's label when one is set, and its description otherwise.
        strFieldName = CStr(IIf(Len(Trim$(CStr(arrFieldProp(intPropRow, pFIELDLABEL)))) > 0, arrFieldProp(intPropRow, pFIELDLABEL), arrFieldProp(intPropRow, pFIELDDESC)))

        blnValidText = True

        Select Case arrFieldProp(intPropRow, pFIELDTYPE)

            Case "C", "M"
                If Trim$(CC(varText)) = "" Then
                    If arrFieldProp(intPropRow, pFIELDDEFNULL) = "N" Then
                        If arrFieldProp(intPropRow, pFIELDREQ) = "Y" And bolIgnoreReq = False Then
                            MsgBox("Required Field: " & strFieldName, MsgBoxStyle.Exclamation, "Validation Error")
                            Return False
                        End If
                    End If
                Else

                    'Here we gotta see if the table we are saving to has a COMBO with an ADD Table on it
                    'Pass the object to ValidComboText for the Ref and SW DB
                    If arrFieldProp(intPropRow, pFIELDCOMBO) = "Y" And arrFieldProp(intPropRow, pFIELDCOMBONOTREQ) = "N" And bolIgnoreReq = False Then
                        If Not ValidComboText(objSWCommonDB, objRefCommonDB, lngTableNumber, arrFieldProp(intPropRow, pFIELDCOL_ID), varText, arrFieldProp(intPropRow, pFIELDTYPE)) Then

                            MsgBox("Invalid " & strFieldName, MsgBoxStyle.Exclamation, "Validation Error")
                            Return False

                        End If
                    End If
                End If

            Case "N", "S", "A"

                ' Zero counts as no entry, so a required numeric field cannot be saved with the
                ' value 0.
                If NC(varText) = 0 Then
                    If arrFieldProp(intPropRow, pFIELDDEFNULL) = "N" Then
                        If arrFieldProp(intPropRow, pFIELDREQ) = "Y" And bolIgnoreReq = False Then
                            MsgBox("Required Field: " & strFieldName, MsgBoxStyle.Exclamation, "Validation Error")
                            Return False
                        End If
                    End If
                Else
                    'Here we gotta see if the table we are saving to has a COMBO with an ADD Table on it
                    If arrFieldProp(intPropRow, pFIELDCOMBO) = "Y" And arrFieldProp(intPropRow, pFIELDCOMBONOTREQ) = "N" And bolIgnoreReq = False Then
                        If Not ValidComboText(objSWCommonDB, objRefCommonDB, lngTableNumber, arrFieldProp(intPropRow, pFIELDCOL_ID), varText, arrFieldProp(intPropRow, pFIELDTYPE)) Then

                            MsgBox("Invalid " & strFieldName, MsgBoxStyle.Exclamation, "Validation Error")
                            Return False
                        End If
                    End If
                End If

            Case "D"
                If IsEmptyDate(varText) And arrFieldProp(intPropRow, pFIELDDEFNULL) = "N" And arrFieldProp(intPropRow, pFIELDREQ) = "Y" And bolIgnoreReq = False Then
                    MsgBox("Required Field: " & strFieldName, MsgBoxStyle.Exclamation, "Validation Error")
                    Return False
                End If

            Case "B"

        End Select

        Return blnValidText
    End Function

    '---------------------------------------------------------------------
    '<KeyWords>VersionCreate=LeftOff</KeyWords>
    '---------------------------------------------------------------------
    '<KeyWords>ignore,ens,NoDevEmmitedCode,NoDevEmbededCode,NoREL,NOFIXEDFORMAT</KeyWords>
    Public Function SU(strString As String) As String
        ' Removes trailing spaces, then leading and trailing underscores; SQLFieldType uses it
        ' when a mask is given. Example: "__AB_ " becomes "__AB_" after RTrim. The first loop
        ' stops at position 3, so Right$ keeps "AB_". The second loop stops at position 2, so
        ' Left$ keeps "AB". A string made only of underscores becomes empty.
        Dim lngCounter As Long
        Dim lngStringLen As Long
        Dim strChar As String

        strString = RTrim$(strString)

        lngStringLen = Len(strString)

        For lngCounter = 1 To lngStringLen
            strChar = Mid$(strString, lngCounter, 1)
            If strChar <> "_" Then Exit For
        Next

        ' lngCounter is the first position that is not an underscore, or length plus one when
        ' every character is an underscore, so lngCounter - 1 leading characters are dropped.
        strString = Right$(strString, lngStringLen - (lngCounter - 1))
        lngStringLen = Len(strString)

        For lngCounter = lngStringLen To 1 Step -1
            strChar = Mid$(strString, lngCounter, 1)
            If strChar <> "_" Then Exit For
        Next

        ' lngCounter is now the last position that is not an underscore, or 0 if there is none, so
        ' exactly lngStringLen - lngCounter trailing characters are cut.
        strString = Left$(strString, lngStringLen - (lngStringLen - lngCounter))
        SU = strString
    End Function

    '---------------------------------------------------------------------
    '<KeyWords>VersionCreate=LeftOff</KeyWords>
    '---------------------------------------------------------------------
    '<KeyWords>ignore,ens,NoDevEmmitedCode,NoDevEmbededCode,NoREL,NOFIXEDFORMAT</KeyWords>
    Public Sub SetRefLookups(ByRef objRefCommonDB As CommonDBLayer.clsCommonDBLayer, intDBType As Integer, TableNumber As Long, arrFieldProp As Object)

        ' Pushes current screen values into dependent lookups. A RefCombo row with Add_Col_ID > 0
        ' means the lookup on column Col_ID is filtered by the value of column Add_Col_ID. For
        ' each such row, the filtering field's control value becomes an unquoted literal. It is
        ' stored in column 7 of the lookup's arrDefinitions row whose column 0 holds the filtering
        ' field's name, and the lookup is refreshed only if that value changed. Only the one query
        ' at the top reads the database.
        Dim varCriteria As Object
        Dim intULoop2 As Integer
        Dim lngULoop1 As Integer
        Dim lngUbound2 As Integer
        Dim strCriteria As String
        Dim strSQL As String
        Dim arrSet As CommonDBLayer.Arrayset = Nothing
        Dim varDefNull As Object
        Dim intDefLoop As Integer
        Dim intDefUBound As Integer
        Dim blnDiffThanSQL As Boolean
        Dim objLookup As ctlLookup
        Dim objText As clsTextBox
        Dim objDouble As ctlDoubleBox
        Dim objDate As ctlDateBox
        Dim objCheck As CheckBox
        Dim objMemo As ctlMemo

        'I modded this function so NO DB HITS happen within the loops
        'You should do datacall before a call to this function
        '************************************
        'Get the lookups if necessary

        strCriteria = ""

        varDefNull = ""

        strSQL = "SELECT RefCombo.Col_ID, RefCombo.Combo_Tab_LinkID, RefCombo.Combo_Col_ID, RefCombo.Add_Col_ID FROM RefCombo WHERE " & _
                 "RefCombo.Tab_LinkID = " & TableNumber & " AND RefCombo.Add_Col_ID > 0"

        If Not objRefCommonDB.OpenArraySet(strSQL, arrSet) Then Exit Sub
        ' The table has no dependent combos, so there is nothing to refresh.
        If arrSet.IsEmptySet Then Exit Sub

        arrSet.MoveFirst()
        ' arrFieldProp is scanned once for each RefCombo row; only a field with combo flag Y and
        ' an attached control can be the filtered lookup.
        Do While arrSet.EOF = False
            lngUbound2 = UBound(arrFieldProp)
            For intULoop2 = 0 To lngUbound2

                '*************************
                'FIX FOR TCP 437
                'Don't take the defnull or the mask for a combo lookup string
                If arrFieldProp(intULoop2, pFIELDCOMBO) = "Y" AndAlso Not IsNothing(arrFieldProp(intULoop2, pFIELDCONTROL)) Then
                    '*************************

                    If arrFieldProp(intULoop2, pFIELDCOL_ID) = NC(arrSet.DefField("Col_ID").Value(-1)) Then

                        ' Finds the filtering field by column id and reads its control according
                        ' to its type. A combo with an empty (C) or non-positive (N, S, A) value,
                        ' or an empty date, is skipped unless pFIELDDEFNULL is Y, and the search
                        ' goes on. Text boxes, numeric boxes, checkboxes and memos always supply a
                        ' value.
                        For lngULoop1 = 0 To lngUbound2

                            '*******************************************************************
                            'This loop was erroneous - fixing it - it is jumping out of loop
                            If arrFieldProp(lngULoop1, pFIELDCOL_ID) = arrSet.DefField("Add_Col_ID").Value(-1) Then
                                '******************************
                                strCriteria = arrFieldProp(lngULoop1, pFIELDNAME)
                                Select Case arrFieldProp(lngULoop1, pFIELDTYPE)
                                    Case "C"
                                        If arrFieldProp(lngULoop1, pFIELDCOMBO) = "Y" Then
                                            objLookup = CType(arrFieldProp(lngULoop1, pFIELDCONTROL), ctlLookup)
                                            If objLookup.Value(False) <> "" Or arrFieldProp(lngULoop1, pFIELDDEFNULL) = "Y" Then
                                                varDefNull = SQLFieldType(objLookup.Value(False), arrFieldProp(lngULoop1, pFIELDTYPE), arrFieldProp(lngULoop1, pFIELDENCRYPT), arrFieldProp(lngULoop1, pFIELDINCLTIME), intDBType, True, "N", "")
                                                Exit For
                                            End If

                                        Else
                                            'TCP 255
                                            objText = CType(arrFieldProp(lngULoop1, pFIELDCONTROL), clsTextBox)
                                            varDefNull = SQLFieldType(objText.Text, arrFieldProp(lngULoop1, pFIELDTYPE), arrFieldProp(lngULoop1, pFIELDENCRYPT), arrFieldProp(lngULoop1, pFIELDINCLTIME), intDBType, True, "N", "")
                                            Exit For
                                        End If

                                    Case "N", "S", "A"
                                        If arrFieldProp(lngULoop1, pFIELDCOMBO) = "Y" Then
                                            objLookup = CType(arrFieldProp(lngULoop1, pFIELDCONTROL), ctlLookup)
                                            If objLookup.Value(False) > 0 Or arrFieldProp(lngULoop1, pFIELDDEFNULL) = "Y" Then
                                                varDefNull = SQLFieldType(objLookup.Value(False), arrFieldProp(lngULoop1, pFIELDTYPE), arrFieldProp(lngULoop1, pFIELDENCRYPT), arrFieldProp(lngULoop1, pFIELDINCLTIME), intDBType, True, "N", "")
                                                Exit For
                                            End If

                                        Else
                                            'TCP 255
                                            objDouble = CType(arrFieldProp(lngULoop1, pFIELDCONTROL), ctlDoubleBox)
                                            varDefNull = SQLFieldType(objDouble.Value, arrFieldProp(lngULoop1, pFIELDTYPE), arrFieldProp(lngULoop1, pFIELDENCRYPT), arrFieldProp(lngULoop1, pFIELDINCLTIME), intDBType, True, "N", "")
                                            Exit For
                                        End If
                                    Case "D"
                                        'TCP 255
                                        objDate = CType(arrFieldProp(lngULoop1, pFIELDCONTROL), ctlDateBox)

                                        If Not IsEmptyDate(objDate.Value) Then
                                            strCriteria = arrFieldProp(lngULoop1, pFIELDNAME)
                                            varDefNull = SQLFieldType(objDate.Value, arrFieldProp(lngULoop1, pFIELDTYPE), arrFieldProp(lngULoop1, pFIELDENCRYPT), arrFieldProp(lngULoop1, pFIELDINCLTIME), intDBType, True, "N", "")
                                            Exit For
                                        End If

                                    Case "B"
                                        objCheck = CType(arrFieldProp(lngULoop1, pFIELDCONTROL), CheckBox)
                                        ' Checkboxes pass their own check type, so the literal
                                        ' matches the way their flag is written.
                                        varDefNull = SQLFieldType(objCheck.Checked, arrFieldProp(lngULoop1, pFIELDTYPE), arrFieldProp(lngULoop1, pFIELDENCRYPT), arrFieldProp(lngULoop1, pFIELDINCLTIME), intDBType, True, arrFieldProp(lngULoop1, pFIELDCHECKTYPE), "")
                                        Exit For

                                    Case "M"
                                        objMemo = CType(arrFieldProp(lngULoop1, pFIELDCONTROL), ctlMemo)
                                        varDefNull = SQLFieldType(objMemo.Text, arrFieldProp(lngULoop1, pFIELDTYPE), arrFieldProp(lngULoop1, pFIELDENCRYPT), arrFieldProp(lngULoop1, pFIELDINCLTIME), intDBType, True, "N", "")
                                        Exit For

                                End Select

                            End If
                        Next

                        ' The inner loop ran to the end without taking a value, so this RefCombo
                        ' row changes nothing and the next row is read.
                        If lngULoop1 > lngUbound2 Then Exit For

                        objLookup = CType(arrFieldProp(intULoop2, pFIELDCONTROL), ctlLookup)

                        blnDiffThanSQL = False
                        varCriteria = objLookup.arrDefinitions

                        intDefUBound = UBound(varCriteria)

                        For intDefLoop = 0 To intDefUBound
                            'TCP 255
                            If strCriteria = varCriteria(intDefLoop, 0) Then
                                ' A missing or different value in column 7 marks the lookup for
                                ' refresh, while an equal value avoids an unneeded Refresh; column
                                ' 7 is written in either case.
                                If IsNothing(varCriteria(intDefLoop, 7)) Or varCriteria(intDefLoop, 7) <> varDefNull Then
                                    blnDiffThanSQL = True
                                End If

                                varCriteria(intDefLoop, 7) = varDefNull

                                Exit For

                            End If
                        Next intDefLoop

                        ' The updated definitions are assigned back before Refresh so the lookup
                        ' rebuilds with the new filter value.
                        If blnDiffThanSQL = True Then
                            'Push these def updates to the control and refresh the control
                            objLookup.arrDefinitions = varCriteria
                            objLookup.Refresh()
                        End If

                        Exit For

                    End If
                End If
            Next intULoop2

            arrSet.MoveNext()
        Loop

    End Sub

    '---------------------------------------------------------------------
    '<KeyWords>VersionCreate=LeftOff</KeyWords>
    '---------------------------------------------------------------------
    '<KeyWords>ignore,ens,NoDevEmmitedCode,NoDevEmbededCode,NoREL,NOFIXEDFORMAT</KeyWords>
    Public Function CheckDuplicate(ByRef objSWCommonDB As clsCommonDBLayer,
                                   intDBType As Integer,
                                   ByRef arrFieldProp As Object,
                                   strTableName As String) As Boolean

        ' Looks for an existing row in strTableName that matches every field marked pFIELDPROP A
        ' on its current control value, and blocks the save if one exists. A field is added to the
        ' condition only when it holds a value or pFIELDDEFNULL is Y; checkboxes are always added.
        ' Example: visible fields NAME and CODE with labels Name and Code build WHERE NAME =
        ' literal AND CODE = literal, and a found row reports Duplicate Value For Name, Code!!.
        Dim varDupes As Object = Nothing
        Dim strSQL As String
        Dim strDupField As String
        Dim lngCurProp As Integer
        Dim lngUBound As Integer

        'I modded this function so NO DB HITS happen within the loops

        CheckDuplicate = True

        '****************************
        'Check for duplicates

        strDupField = ""

        ' Each condition is appended with a trailing " AND ", and the last five characters are cut
        ' off after the loop.
        strSQL = "SELECT * FROM " & strTableName & " WHERE "

        lngUBound = UBound(arrFieldProp)

        ' Returns False on a query failure or a reported duplicate, and True otherwise.
        For lngCurProp = 0 To lngUBound
            If arrFieldProp(lngCurProp, pFIELDPROP) = "A" Then
                Select Case arrFieldProp(lngCurProp, pFIELDTYPE)
                    Case "M"
                        Dim objmemo As ctlMemo = CType(arrFieldProp(lngCurProp, pFIELDCONTROL), ctlMemo)
                        If Trim$(objmemo.Text) <> "" Or arrFieldProp(lngCurProp, pFIELDDEFNULL) = "Y" Then
                            strSQL = strSQL & arrFieldProp(lngCurProp, pFIELDNAME) & " = " & SQLFieldType(objmemo.Text, arrFieldProp(lngCurProp, pFIELDTYPE), arrFieldProp(lngCurProp, pFIELDENCRYPT), arrFieldProp(lngCurProp, pFIELDINCLTIME), intDBType) & " AND "
                            If arrFieldProp(lngCurProp, pFIELDVISIBLE) = "Y" Then strDupField = strDupField & arrFieldProp(lngCurProp, pFIELDLABEL) & ", "
                        End If
                    Case "C"
                        If arrFieldProp(lngCurProp, pFIELDCOMBO) = "N" Then
                            Dim objtext As clsTextBox = CType(arrFieldProp(lngCurProp, pFIELDCONTROL), clsTextBox)
                            ' A text box that shows only its mask text (pFIELDMASKAFTER) counts as
                            ' empty.
                            If (Trim$(objtext.Text) <> "" Or arrFieldProp(lngCurProp, pFIELDDEFNULL) = "Y") And objtext.Text <> arrFieldProp(lngCurProp, pFIELDMASKAFTER) Then
                                strSQL = strSQL & arrFieldProp(lngCurProp, pFIELDNAME) & " = " & SQLFieldType(objtext.Text, arrFieldProp(lngCurProp, pFIELDTYPE), arrFieldProp(lngCurProp, pFIELDENCRYPT), arrFieldProp(lngCurProp, pFIELDINCLTIME), intDBType) & " AND "
                                If arrFieldProp(lngCurProp, pFIELDVISIBLE) = "Y" Then strDupField = strDupField & arrFieldProp(lngCurProp, pFIELDLABEL) & ", "
                            End If
                        Else
                            Dim objcombo As ctlLookup = CType(arrFieldProp(lngCurProp, pFIELDCONTROL), ctlLookup)
                            If objcombo.Value(False) <> "" Or arrFieldProp(lngCurProp, pFIELDDEFNULL) = "Y" Then
                                strSQL = strSQL & arrFieldProp(lngCurProp, pFIELDNAME) & " = " & SQLFieldType(objcombo.Value(False), arrFieldProp(lngCurProp, pFIELDTYPE), arrFieldProp(lngCurProp, pFIELDENCRYPT), arrFieldProp(lngCurProp, pFIELDINCLTIME), intDBType) & " AND "
                                If arrFieldProp(lngCurProp, pFIELDVISIBLE) = "Y" Then strDupField = strDupField & arrFieldProp(lngCurProp, pFIELDLABEL) & ", "
                            End If
                        End If
                    Case "D"
                        Dim objdate As ctlDateBox = CType(arrFieldProp(lngCurProp, pFIELDCONTROL), ctlDateBox)
                        If Not IsEmptyDate(objdate.Value) Then
                            strSQL = strSQL & arrFieldProp(lngCurProp, pFIELDNAME) & " = " & SQLFieldType(objdate.Value, arrFieldProp(lngCurProp, pFIELDTYPE), arrFieldProp(lngCurProp, pFIELDENCRYPT), arrFieldProp(lngCurProp, pFIELDINCLTIME), intDBType) & " AND "
                            If arrFieldProp(lngCurProp, pFIELDVISIBLE) = "Y" Then strDupField = strDupField & arrFieldProp(lngCurProp, pFIELDLABEL) & ", "
                        End If
                    Case "N", "S", "A"
                        If arrFieldProp(lngCurProp, pFIELDCOMBO) = "N" Then
                            Dim objdouble As ctlDoubleBox = CType(arrFieldProp(lngCurProp, pFIELDCONTROL), ctlDoubleBox)
                            ' A non-combo numeric field of type A ends the check at once with
                            ' True, so no duplicate query runs for a table that has such a field.
                            If arrFieldProp(lngCurProp, pFIELDTYPE) <> "A" Then
                                If objdouble.Value > 0 Or arrFieldProp(lngCurProp, pFIELDDEFNULL) = "Y" Then
                                    strSQL = strSQL & arrFieldProp(lngCurProp, pFIELDNAME) & " = " & SQLFieldType(objdouble.Value, arrFieldProp(lngCurProp, pFIELDTYPE), arrFieldProp(lngCurProp, pFIELDENCRYPT), arrFieldProp(lngCurProp, pFIELDINCLTIME), intDBType) & " AND "
                                    If arrFieldProp(lngCurProp, pFIELDVISIBLE) = "Y" Then strDupField = strDupField & arrFieldProp(lngCurProp, pFIELDLABEL) & ", "
                                End If
                            Else
                                Return True
                            End If
                        Else
                            Dim objlookup As ctlLookup = CType(arrFieldProp(lngCurProp, pFIELDCONTROL), ctlLookup)
                            If objlookup.Value(False) > 0 Or arrFieldProp(lngCurProp, pFIELDDEFNULL) = "Y" Then
                                strSQL = strSQL & arrFieldProp(lngCurProp, pFIELDNAME) & " = " & SQLFieldType(objlookup.Value(False), arrFieldProp(lngCurProp, pFIELDTYPE), arrFieldProp(lngCurProp, pFIELDENCRYPT), arrFieldProp(lngCurProp, pFIELDINCLTIME), intDBType) & " AND "
                                If arrFieldProp(lngCurProp, pFIELDVISIBLE) = "Y" Then strDupField = strDupField & arrFieldProp(lngCurProp, pFIELDLABEL) & ", "
                            End If
                        End If
                    Case "B"
                        Dim objCheck As CheckBox = CType(arrFieldProp(lngCurProp, pFIELDCONTROL), CheckBox)
                        strSQL = strSQL & arrFieldProp(lngCurProp, pFIELDNAME) & " = " & SQLFieldType(objCheck.Checked, arrFieldProp(lngCurProp, pFIELDTYPE), arrFieldProp(lngCurProp, pFIELDENCRYPT), arrFieldProp(lngCurProp, pFIELDINCLTIME), intDBType, , arrFieldProp(lngCurProp, pFIELDCHECKTYPE), "") & " AND "
                        If arrFieldProp(lngCurProp, pFIELDVISIBLE) = "Y" Then strDupField = strDupField & arrFieldProp(lngCurProp, pFIELDLABEL) & ", "
                End Select
            End If
        Next

        ' Drops the final " AND ". When no field qualified, strDupField stays empty, so the query
        ' result cannot trigger the duplicate message.
        strSQL = Left$(strSQL, Len(strSQL) - 5)
        If Not objSWCommonDB.OpenSQL(strSQL, varDupes) Then
            Return False
        Else
            ' Only visible fields are named in the message, and a found row blocks the save only
            ' when at least one of the matched fields is visible.
            If Not IsNothing(varDupes) And Len(strDupField) > 0 Then
                strDupField = Left$(strDupField, Len(strDupField) - 2)

                MsgBox("Unable to Save!!" & vbCr & "Duplicate Value For " & strDupField & "!!", MsgBoxStyle.Exclamation, "Validation Error")
                Return False
            End If
        End If
        '*****************************

    End Function

    '<KeyWords>VersionCreate=LeftOff</KeyWords>
    Public Function ValidRef(ByRef objSWCommonDB As clsCommonDBLayer,
                             objRefCommonDB As clsCommonDBLayer,
                             intDBType As Integer,
                             ByRef arrFieldProp As Object,
                             TableNumber As Integer,
                             strTableName As String,
                             strActivity As String,
                             Optional ByRef tabReference As TabControl = Nothing) As Boolean
        ' Validates every field whose pFIELDREFERENCE is N, in arrFieldProp order. Each field's
        ' control is read, the value is passed to ValidRefText with the row index, and the value
        ' is written back to the control. The first failure selects the field's tab in
        ' tabReference when one is given, focuses the control if it is enabled and visible, and
        ' returns False. Combo fields are checked only when pFIELDVISIBLE is Y. For an ADD,
        ' CheckDuplicate then decides the result.
        Dim varText As String
        Dim varValue As Double
        Dim dtmDate As DateTime
        Dim varCombo As Object
        Dim lngCurProp As Integer
        Dim lngUBound As Integer
        Dim objText As clsTextBox
        Dim objDouble As ctlDoubleBox
        Dim objDate As ctlDateBox
        Dim objCheck As CheckBox
        Dim objMemo As ctlMemo
        Dim objLookup As ctlLookup

        ' Fields are checked in array order, so the first invalid field in that order is the one
        ' that receives focus.
        lngUBound = UBound(arrFieldProp)

        'I redid this function - I took out the need for multi DB hits in here for each control on the ref screen
        'Moved DB hits to the top of the Add Det and Rep Det process and combined common calls here...
        '****************************

        '***********************************************************
        'Now validate the datas
        For lngCurProp = 0 To lngUBound

            'Only if the attributes allow us to work with the field
            If arrFieldProp(lngCurProp, pFIELDREFERENCE) = "N" Then

                Select Case arrFieldProp(lngCurProp, pFIELDTYPE)
                    Case "M"

                        objMemo = CType(arrFieldProp(lngCurProp, pFIELDCONTROL), ctlMemo)
                        varText = objMemo.Text

                        'Validate Text
                        If Not ValidRefText(objSWCommonDB, objRefCommonDB, TableNumber, arrFieldProp, arrFieldProp(lngCurProp, pFIELDNAME), varText, False, lngCurProp) Then
                            ' The tab page is selected before the focus call, because a control on
                            ' a hidden page reports Visible as False and would not be focused.
                            If Not IsNothing(tabReference) Then tabReference.SelectedIndex = arrFieldProp(lngCurProp, pFIELDTAB)
                            If objMemo.Enabled = True And objMemo.Visible = True Then objMemo.Focus()
                            Return False
                        End If

                        'If the Memo Field was modified by the valid call - replace its text member (instead of directly editing the text member in case there are triggering events)
                        objMemo.Text = varText

                    Case "C"
                        If arrFieldProp(lngCurProp, pFIELDCOMBO) <> "Y" Then
                            objText = CType(arrFieldProp(lngCurProp, pFIELDCONTROL), clsTextBox)
                            varText = objText.Text

                            'Validate Text
                            If Not ValidRefText(objSWCommonDB, objRefCommonDB, TableNumber, arrFieldProp, arrFieldProp(lngCurProp, pFIELDNAME), varText, False, lngCurProp) Then
                                If Not IsNothing(tabReference) Then tabReference.SelectedIndex = arrFieldProp(lngCurProp, pFIELDTAB)
                                If objText.Enabled = True And objText.Visible = True Then objText.Focus()
                                Return False
                            End If

                            'If the Memo Field was modified by the valid call - replace its Text field
                            objText.Text = varText

                        Else
                            objLookup = CType(arrFieldProp(lngCurProp, pFIELDCONTROL), ctlLookup)
                            ' Hidden combos are not validated at all, so their required flag is
                            ' not enforced here.
                            If arrFieldProp(lngCurProp, pFIELDVISIBLE) = "Y" Then
                                varCombo = objLookup.Value(False)

                                'Validate combo value
                                If Not ValidRefText(objSWCommonDB, objRefCommonDB, TableNumber, arrFieldProp, arrFieldProp(lngCurProp, pFIELDNAME), varCombo, False, lngCurProp) Then
                                    If Not IsNothing(tabReference) Then tabReference.SelectedIndex = arrFieldProp(lngCurProp, pFIELDTAB)
                                    If objLookup.Enabled = True And objLookup.Visible = True Then objLookup.Focus()
                                    Return False
                                End If

                                'If the Combo Field was modified by the valid call put it back into the control
                                objLookup.Value(False) = varCombo
                            End If
                        End If

                    Case "D" 'Date field
                        objDate = CType(arrFieldProp(lngCurProp, pFIELDCONTROL), ctlDateBox)
                        dtmDate = objDate.Value

                        'Validate Date
                        If Not ValidRefText(objSWCommonDB, objRefCommonDB, TableNumber, arrFieldProp, arrFieldProp(lngCurProp, pFIELDNAME), dtmDate, False, lngCurProp) Then
                            If Not IsNothing(tabReference) Then tabReference.SelectedIndex = arrFieldProp(lngCurProp, pFIELDTAB)
                            If objDate.Enabled = True And objDate.Visible = True Then objDate.Focus()
                            Return False
                        End If

                        'If the Date Field was modified by the valid call put it back into the control
                        objDate.Value = dtmDate

                    Case "N", "S", "A"
                        If arrFieldProp(lngCurProp, pFIELDCOMBO) <> "Y" Then
                            objDouble = CType(arrFieldProp(lngCurProp, pFIELDCONTROL), ctlDoubleBox)
                            varValue = objDouble.Value

                            'Validate Double
                            If Not ValidRefText(objSWCommonDB, objRefCommonDB, TableNumber, arrFieldProp, arrFieldProp(lngCurProp, pFIELDNAME), varValue, False, lngCurProp) Then
                                If Not IsNothing(tabReference) Then tabReference.SelectedIndex = arrFieldProp(lngCurProp, pFIELDTAB)
                                If objDouble.Enabled = True And objDouble.Visible = True Then objDouble.Focus()
                                Return False
                            End If

                            'If the Memo Field was modified by the valid call put it back into the control
                            objDouble.Value = varValue

                        Else
                            objLookup = CType(arrFieldProp(lngCurProp, pFIELDCONTROL), ctlLookup)
                            If arrFieldProp(lngCurProp, pFIELDVISIBLE) = "Y" Then
                                varCombo = objLookup.Value(False)

                                'Validate combo value
                                If Not ValidRefText(objSWCommonDB, objRefCommonDB, TableNumber, arrFieldProp, arrFieldProp(lngCurProp, pFIELDNAME), varCombo, False, lngCurProp) Then
                                    If Not IsNothing(tabReference) Then tabReference.SelectedIndex = arrFieldProp(lngCurProp, pFIELDTAB)
                                    If objLookup.Enabled = True And objLookup.Visible = True Then objLookup.Focus()
                                    Return False
                                End If

                                'If the Combo Field was modified by the valid call put it back into the control
                                objLookup.Value(False) = varCombo
                            End If
                        End If

                    Case "B"
                        objCheck = CType(arrFieldProp(lngCurProp, pFIELDCONTROL), CheckBox)
                        ' The checkbox value passes through ValidRefText, whose B case accepts
                        ' every value, and is converted back with CBool.
                        varCombo = objCheck.Checked

                        'Validate Check Box
                        If Not ValidRefText(objSWCommonDB, objRefCommonDB, TableNumber, arrFieldProp, arrFieldProp(lngCurProp, pFIELDNAME), varCombo, False, lngCurProp) Then
                            If Not IsNothing(tabReference) Then tabReference.SelectedIndex = arrFieldProp(lngCurProp, pFIELDTAB)
                            If objCheck.Enabled = True And objCheck.Visible = True Then objCheck.Focus()
                            Return False
                        End If

                        'If the Check Box Field was modified by the valid call put it back into the control
                        objCheck.Checked = CBool(varCombo)

                End Select

            End If
        Next

        ' The duplicate check runs only for a new record, and only after every field has passed;
        ' any other activity returns True.
        If strActivity = "ADD" Then
            If CheckDuplicate(objSWCommonDB, intDBType, arrFieldProp, strTableName) = False Then

                Return False

            Else
                'If we return here - that means there is no duplicates
                Return True
            End If
        End If
        Return True

    End Function

End Module
End Namespace
