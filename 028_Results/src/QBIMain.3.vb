' Handles the exchange of list data between Results and the QBI side: sending Results classes out
' as an XML request, cleaning phone extensions on imported records, formatting addresses from
' response tables, resolving default contact types and VAT rates, and importing one customer,
' vendor or employee. Shared module state drives most of it. g_strThisPath locates the XML request
' files, g_blnDoingAll chooses between logging and a message box, and g_strImportWhat names the
' kind of record being imported. FixImportedPhoneExtension hands one record set to
' FixOneImportedPE three times and writes back once. ExportClasses must have every sub-class
' parent present in Results before anything is sent.
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinTree
Imports Results.clsMenu
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.Misc
Imports System.Windows.Forms
Imports System.Threading
Imports System.IO
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared

Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinTree.TextSearchUtils
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinStatusBar
Imports Infragistics.Win.UltraWinDock

Partial Module QBIMain
    ''' <summary>
    ''' Reads the classes returned by qry_ClassExport.Txt and turns any "Parent:Child" code into a
    ''' child code plus a parent name. It sends them all in one ClassAdd request, then stores the
    ''' ListID that comes back for each class. It returns True when there is nothing to export.
    ''' </summary>
    Public Function ExportClasses() As Boolean

        Dim l_blnOK As Boolean
        Dim l_strQuery As String
        Dim l_aryCriteriaFields(1, 1) As String
        Dim l_strSQL As String
        Dim l_arsClasses As CommonDBLayer.Arrayset = Nothing
        Dim l_strXMLQuery As String
        Dim l_intI As Integer
        Dim l_intMiscCount As Integer
        Dim l_tblResponseBlkA As New DataTable
        Dim l_strSubItemName As String
        Dim l_intColError As Integer
        Dim l_intColListID As Integer
        Dim l_strListID As String = ""

        ' This is set False only when the export stops for a sub-class whose parent is missing.
        l_blnOK = True
        ' The path is loaded on demand because the ClassAdd request file is found relative to it.
        If g_strThisPath = "" Then SetQBIMainVariables()

        l_strQuery = "qry_ClassExport.Txt"
        l_strSQL = QBIDAO.GetSQLFromFile(l_strQuery, l_aryCriteriaFields)
        Program.CommonDB.OpenArraySet(l_strSQL, l_arsClasses)

        If l_arsClasses.EOF Then
            LogMe("No new classes to export from Results at ", 0)
            GoTo Timeout
        End If

        Do Until l_arsClasses.EOF
            l_strSubItemName = l_arsClasses.Fields("P02_Code").value
            ' InStrRev splits at the last colon. "Travel:Domestic" leaves code "Domestic" and
            ' parent "Travel", while "A:B:C" leaves code "C" and parent "A:B".
            l_intI = InStrRev(l_strSubItemName, ":")
            If l_intI > 0 Then
                l_arsClasses.Fields("P02_Code").value = Mid(l_strSubItemName, l_intI + 1)
                l_strSubItemName = Left(l_strSubItemName, l_intI - 1)
                ' The field holds the lookup result only long enough for the test below; if the
                ' parent exists, it is then overwritten with the parent's name.
                l_arsClasses.Fields("P06_UsedForParentID").value = QBIDAO.IsQbClassInResults("", l_strSubItemName)
                If l_arsClasses.Fields("P06_UsedForParentID").value = "NotInResults" Then
                    MsgBox("Cannot export classes because the sub-item: """ & l_arsClasses.Fields("P02_Code").value & """'s parent, """ & l_strSubItemName & """ does not exist in Results.  The class export was not successful -- please fix it and try again.")
                    l_blnOK = False
                    ' Jumping to Timeout here means no class at all is sent, not even the ones
                    ' already checked.
                    GoTo Timeout
                End If
                l_arsClasses.Fields("P06_UsedForParentID").value = l_strSubItemName
            Else
                l_arsClasses.Fields("p06_UsedForParentID").value = ""
            End If
            l_arsClasses.MoveNext()
        Loop
        ' The loop leaves the record set at EOF, so it is rewound before ArraySetIntoParam copies
        ' its rows.
        l_arsClasses.MoveFirst()

        'Write ALL of the classes into the txt file
        l_intMiscCount = ArraySetIntoParam(l_arsClasses, l_aryCriteriaFields)
        'Now figure out items on main item list and put into xml file
        l_strXMLQuery = g_strThisPath & GetACI("XMLPath") & "ClassAdd.txt"
        ' The request is built from the ClassAdd file and the criteria array, sent, and its reply
        ' parsed into l_tblResponseBlkA, in that order.
        LoadFileIntoRequest(l_strXMLQuery, l_aryCriteriaFields)
        ProcessXmlRequest()
        l_strSQL = ""
        ParseXMLQuery3(l_tblResponseBlkA, l_strSQL)

        l_intColError = WhatCol3(l_tblResponseBlkA, "<ErrMsg>", False)
        l_intColListID = WhatCol3(l_tblResponseBlkA, "<ListID>", False)
        ' Response row i is paired with criteria column i, so the reply rows must come back in the
        ' same order as the classes were sent.
        For l_intI = 1 To l_intMiscCount
            ' The phrase has to start after position 4 to count. In that case the ListID of the
            ' existing class is looked up by its code in criteria row 2 instead.
            If InStr(GetDTValue(l_tblResponseBlkA, l_intColError, l_intI), "is already in use") > 4 Then
                l_strListID = ClassAlreadyInUse(l_aryCriteriaFields(2, l_intI))
            ElseIf Len(GetDTValue(l_tblResponseBlkA, l_intColError, l_intI)) > 4 Then
                l_strListID = ""
                If g_blnDoingAll Then
                    LogMe("Unknown error adding class: " & GetDTValue(l_tblResponseBlkA, l_intColError, l_intI), 0)
                Else
                    MsgBox("Unknown error adding class: " & GetDTValue(l_tblResponseBlkA, l_intColError, l_intI))
                End If
            Else
                l_strListID = GetDTValue(l_tblResponseBlkA, l_intColListID, l_intI)
            End If
            ' An empty ListID, from an unknown error or a failed lookup, leaves that class without
            ' any stored ListID.
            If l_strListID <> "" Then
                ' A sub-class is saved under its full name: parent "Travel" and code "Domestic"
                ' are stored as "Travel:Domestic".
                If l_aryCriteriaFields(6, l_intI) <> "" Then l_aryCriteriaFields(2, l_intI) = l_aryCriteriaFields(6, l_intI) & ":" & l_aryCriteriaFields(2, l_intI)
                UpdateClassListID(l_strListID, l_aryCriteriaFields(2, l_intI))
            End If
        Next l_intI
        ' The count covers every row sent, including any that reported an error.
        LogMe("Exported " & l_intMiscCount & " classes at ", 0)
' Reached on normal completion, when no classes are found (True) or when a parent is missing
' (False).
Timeout:
        Return l_blnOK
    End Function

    ''' <summary>
    ''' Reads the three phone and extension pairs of the record with the given QBI ListID. It moves
    ''' any extension embedded in a phone number into its extension field and issues a single UPDATE
    ''' only if at least one pair changed.
    ''' </summary>
    Public Sub FixImportedPhoneExtension(v_strTable As String, v_strQBListID As String)

        ' Mar 25, 2014 -- sometimes QBI gives phone extensions as part of the phone # field, and I want to fix that.
        ' Even GetRidOfNonNumerics can't fix it if the phone number has letters

        Dim l_arsRec As CommonDBLayer.Arrayset = Nothing
        Dim l_strSql As String
        ' Starts False; each FixOneImportedPE call can only set it to True, so one changed pair is
        ' enough to trigger the update.
        Dim l_blnChanged As Boolean

        l_strSql = "Select PhoneWork, PhoneWorkExt, PhoneHome, PhoneHomeExt, "
        l_strSql = l_strSql & " PhoneFax, PhoneFaxExt "
        l_strSql = l_strSql & " From " & v_strTable & " WHERE QBI_ListID = " & SQLString(v_strQBListID)
        Program.CommonDB.OpenArraySet(l_strSql, l_arsRec)

        FixOneImportedPE("PhoneWork", "PhoneWorkExt", l_arsRec, l_blnChanged)
        FixOneImportedPE("PhoneHome", "PhoneHomeExt", l_arsRec, l_blnChanged)
        FixOneImportedPE("PhoneFax", "PhoneFaxExt", l_arsRec, l_blnChanged)

        If l_blnChanged Then
            l_strSql = "Update " & v_strTable & " Set "
            l_strSql = l_strSql & "PhoneWork = " & SQLString(l_arsRec.DefField("PhoneWork").Value) & ","
            l_strSql = l_strSql & "PhoneWorkExt = " & SQLString(l_arsRec.DefField("PhoneWorkExt").Value) & ","
            l_strSql = l_strSql & "PhoneHome = " & SQLString(l_arsRec.DefField("PhoneHome").Value) & ","
            l_strSql = l_strSql & "PhoneHomeExt = " & SQLString(l_arsRec.DefField("PhoneHomeExt").Value) & ","
            l_strSql = l_strSql & "PhoneFax = " & SQLString(l_arsRec.DefField("PhoneFax").Value) & ","
            l_strSql = l_strSql & "PhoneFaxExt = " & SQLString(l_arsRec.DefField("PhoneFaxExt").Value) & " "
            l_strSql = l_strSql & "WHERE QBI_ListID = " & SQLString(v_strQBListID)
            Program.CommonDB.ExecuteSQL(l_strSql)
        End If
    End Sub

    ''' <summary>
    ''' Splits a phone value at its first "x", in either case. "555-1234 x12" becomes phone
    ''' "555-1234" and extension "12". The change is made only when the extracted text is at least
    ''' as long as the stored extension, so a longer existing extension is kept and the phone is
    ''' left as it is.
    ''' </summary>
    Public Sub FixOneImportedPE(v_strPhoneFld As String, v_strExtFld As String, ByRef r_arsRec As CommonDBLayer.Arrayset, ByRef r_blnChanged As Boolean)

        Dim l_strExt As String
        Dim l_strPh As String
        Dim l_intI As Integer
        Dim l_strExtFromPE As String

        l_strExt = r_arsRec.Fields(v_strExtFld).Value
        ' Nothing changes unless a phone number is stored.
        If Len(r_arsRec.Fields(v_strPhoneFld).Value) > 0 Then
            l_strPh = r_arsRec.Fields(v_strPhoneFld).Value
            l_intI = InStr(LCase(l_strPh), "x")
            If l_intI > 0 Then
                l_strExtFromPE = Trim(Mid(l_strPh, l_intI + 1))
                If Len(l_strExtFromPE) >= Len(l_strExt) Then
                    r_arsRec.Fields(v_strPhoneFld).Value = Trim(Left(l_strPh, l_intI - 1))
                    r_arsRec.Fields(v_strExtFld).Value = l_strExtFromPE
                    r_blnChanged = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Joins the address fields whose tags start with v_strWhatAddr into one block. Address lines
    ''' come first, then a City, State and PostalCode line, then Country.
    ''' </summary>
    Public Function GetAddressBlock(r_tblA As DataTable, v_intRow As Integer, v_strWhatAddr As String) As String
        Dim l_strTemp As String
        Dim l_strCityLine As String

        l_strTemp = GetDTValue(r_tblA, v_strWhatAddr & "<Addr1>", v_intRow)
        l_strTemp = TackOn(l_strTemp, GetDTValue(r_tblA, v_strWhatAddr & "<Addr2>", v_intRow))
        l_strTemp = TackOn(l_strTemp, GetDTValue(r_tblA, v_strWhatAddr & "<Addr3>", v_intRow))
        l_strTemp = TackOn(l_strTemp, GetDTValue(r_tblA, v_strWhatAddr & "<Addr4>", v_intRow))

        l_strCityLine = GetDTValue(r_tblA, v_strWhatAddr & "<City>", v_intRow)
        If Len(l_strCityLine) <> 0 Then l_strCityLine = l_strCityLine & ", "
        l_strCityLine = l_strCityLine & GetDTValue(r_tblA, v_strWhatAddr & "<State>", v_intRow)
        If Len(l_strCityLine) <> 0 Then l_strCityLine = l_strCityLine & "  "
        ' City "Austin", State "TX" and PostalCode "78701" build "Austin, TX    78701". The
        ' Replace below turns its four spaces into two, giving "Austin, TX  78701". With no postal
        ' code, RTrim leaves "Austin, TX", and with all three empty the line ends up empty.
        l_strCityLine = l_strCityLine & "  " & GetDTValue(r_tblA, v_strWhatAddr & "<PostalCode>", v_intRow)
        l_strCityLine = RTrim(l_strCityLine)
        l_strCityLine = Replace(l_strCityLine, "   ", " ")
        l_strTemp = TackOn(l_strTemp, l_strCityLine)
        l_strTemp = TackOn(l_strTemp, GetDTValue(r_tblA, v_strWhatAddr & "<Country>", v_intRow))
        l_strTemp = Replace(l_strTemp, "   ", " ")
        Return l_strTemp
    End Function

    ''' <summary>
    ''' Reads the ini key "QBI_Default" plus r_strImportWhat plus "ImportContactType", for example
    ''' QBI_DefaultCustomerImportContactType. If g_blnNoSetupNeeded is set, a missing value falls
    ''' back to the fixed codes below.
    ''' </summary>
    Public Function GetDefaultContactType(r_strImportWhat As String, ByRef r_strErrMsg As String) As String

        Dim l_strKeyName As String
        Dim l_strDefType As String
        Dim l_strDefTypeLetter As String

        r_strErrMsg = ""
        l_strKeyName = "QBI_Default" & r_strImportWhat & "ImportContactType"
        l_strDefType = QBIIni.GetIniParam("[QBI]", l_strKeyName, "")
        If l_strDefType = "" And g_blnNoSetupNeeded Then
            Select Case r_strImportWhat.ToUpper
                Case "Customer".ToUpper : l_strDefType = "CLN-A"
                Case "InactiveCust".ToUpper : l_strDefType = "CLN-I"
                Case "Vendor".ToUpper : l_strDefType = "VEN-A"
                Case "InactiveVend".ToUpper : l_strDefType = "VEN-I"
                Case "Employee".ToUpper : l_strDefType = "EMP-A"
                Case "InactiveEmpl".ToUpper : l_strDefType = "EMP-I"
            End Select
        End If

        ' An empty type is the only case that returns an empty string; the caller must check
        ' r_strErrMsg.
        If l_strDefType = "" Then
            r_strErrMsg = "You need to set the default " & r_strImportWhat & " Contact Type on the Configuration screen."
            Return ""
        End If

        r_strErrMsg = ""
        ' The type's list letter must equal the first letter of r_strImportWhat, for example "C"
        ' for Customer. A mismatch sets a message but still returns the type.
        If Not g_blnNoSetupNeeded Then
            l_strDefTypeLetter = QBIDAO.GetQBListType(l_strDefType)
            If InStr(r_strImportWhat, "Inactive") = 0 And InStr(r_strImportWhat, "Employee") = 0 Then ' Allow Inactive Cust/Vend to import into any type
                If l_strDefTypeLetter <> Left(r_strImportWhat, 1) Then
                    r_strErrMsg = "You need to set the default " & r_strImportWhat & " Contact Type on the Configuration screen to currently valid entry."
                End If
            End If
        End If
        Return l_strDefType
    End Function

    ''' <summary>
    ''' The key follows g_strImportWhat, and the text default "1980/01/01" is converted to a Date on
    ''' return.
    ''' </summary>
    Public Function GetLastDateImport() As Date
        Dim l_strKeyName As String
        l_strKeyName = "QBI_Last" & g_strImportWhat & "ImportDate"
        Return GetIniParam("[QBI]", l_strKeyName, "1980/01/01")
    End Function

    Public Function GetListIDFromName(v_strName As String) As String
        Dim l_tblA As New DataTable
        ' Only the ListID in row 1 of the search result is returned.
        Get25QBRecs3("CustomerName", v_strName, CDate("01/01/1980"), l_tblA, 1, "", "All", "StartsWith", "", "ZZZY", "ZZZY", "")
        Return GetDTValue(l_tblA, "<ListID>", 1)
    End Function

    ''' <summary>
    ''' Zero means "not read yet", so the ini value is read on the first call and cached. An ini
    ''' value of 0 causes a re-read on every call.
    ''' </summary>
    Dim m_intMaxRecs As Integer
    Public Function GetQBMaxRecRead() As Integer
        If m_intMaxRecs = 0 Then
            m_intMaxRecs = Val(GetIniParam("[QBI]", "QBI_MaxRecsToRead", "26"))
        End If
        Return m_intMaxRecs
    End Function

    ''' <summary>
    ''' Finds the description and rate for a VAT reference, searching the item table first and the
    ''' group table second. Both tables keep their row count in cell (0,0). Rate -1 marks "not
    ''' found" and comes back with "NOT SPECIFIED", while an empty reference gives "not given" and
    ''' rate 0.
    ''' </summary>
    Public Sub GetVatItemInfo(v_strRef As String, ByRef r_tblVatItems As DataTable, ByRef r_strDesc As String, ByRef r_sngPct As Single, ByRef r_tblVatGroups As DataTable)
        r_strDesc = ""
        r_sngPct = -1
        If v_strRef = "" Then
            r_strDesc = "not given"
            r_sngPct = 0
            Exit Sub
        End If
        Dim l_intRow As Short
        Dim l_intCol As Short
        l_intCol = WhatCol3(r_tblVatItems, "<ListID>", False)
        For l_intRow = 1 To Val(GetDTValue(r_tblVatItems, 0, 0))
            If GetDTValue(r_tblVatItems, l_intCol, l_intRow) = v_strRef Then
                r_strDesc = GetDTValue(r_tblVatItems, "<ItemDesc>", l_intRow)
                r_sngPct = GetDTValue(r_tblVatItems, "<TaxRate>", l_intRow)
                Exit For
            End If
        Next
        ' OK, try the groups
        If r_sngPct = -1 Then
            l_intCol = WhatCol3(r_tblVatGroups, "<ListID>", False)
            For l_intRow = 1 To Val(GetDTValue(r_tblVatGroups, 0, 0))
                If GetDTValue(r_tblVatGroups, l_intCol, l_intRow) = v_strRef Then
                    r_strDesc = GetDTValue(r_tblVatGroups, "<Name>", l_intRow)
                    r_sngPct = GetDTValue(r_tblVatGroups, "<GroupTaxRate>", l_intRow)
                    Exit For
                End If
            Next
        End If
        If r_sngPct = -1 Then
            r_strDesc = "NOT SPECIFIED"
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Mid(g_strImportWhat, 4) drops the first three characters, so "OneCustomer" asks for the
    ''' "Customer" default type. The record with r_strListID is then fetched and passed to
    ''' ImportOneQBListArray. The result is False only when the default type is missing or invalid.
    ''' </summary>
    Public Function ImportACustomer(ByRef r_strListID As Object, ByRef r_txtDisplay As System.Windows.Forms.TextBox) As Boolean
        Dim l_blnOK As Boolean
        Dim l_strDefContactType As String
        Dim l_strDefInactiveContactType As String = ""
        Dim l_strErrMsg As String = ""
        Dim l_strWhatAmI As String
        Dim l_strInactiveMsg As String = ""
        Dim l_aryTheseClientTypes(4, 1) As String
        Dim l_intRecCount As Integer
        Dim l_tblA As New DataTable

        l_blnOK = True

        l_strDefContactType = GetDefaultContactType(Mid(g_strImportWhat, 4), l_strErrMsg)
        If l_strErrMsg <> "" Then
            If g_blnDoingAll Then
                LogMe(l_strErrMsg, 0)
            Else
                MsgBox(l_strErrMsg)
            End If
            Return False
        End If
        ' The inactive type is looked up only for a single customer import, and any error it
        ' reports is not checked.
        If UCase(g_strImportWhat) = "ONECUSTOMER" Then l_strDefInactiveContactType = GetDefaultContactType("InactiveCust", l_strInactiveMsg)

        l_tblA.Reset()
        l_intRecCount = Get25QBRecs3(g_strImportWhat, r_strListID, CDate("02/03/1984"), l_tblA, 1, "", "", "", "", "ZZZY", "ZZZY", "")
        If g_strImportWhat = "OneVendor" Or g_strImportWhat = "OneEmployee" Then
            l_strWhatAmI = "<Name>"
        Else
            l_strWhatAmI = "<FullName>"
        End If
        ImportOneQBListArray(l_tblA, l_strDefContactType, g_strImportWhat, l_strDefInactiveContactType)
        Return l_blnOK
    End Function

End Module
