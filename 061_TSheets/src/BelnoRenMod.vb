' Connects the program to a BelnoRen document store through its REST client, and maps local
' database records to folders in that store. BelnoRen_LogIn2 reads the credentials and two file
' IDs from Results_SystemConfiguration, falling back to an INI file for QuickBooksFileID. It then
' builds the delegated protocol held in svault. Login must succeed before SVBrowseDocs or the
' upload, download and delete wrappers run, because each of them calls through svault.
' GetCurRecordInfo turns a record kind and ID into an application type, file ID, record type and
' record ID, the coordinates that SVBrowseDocs and SVRecordHeirarchy take. The INI helpers wrap
' the Windows GetPrivateProfileString call and cache the resolved INI path in g_strIniFileName.
Imports System.Text
Imports BelnoRen.Core
Imports BelnoRen.Rest
Imports BelnoRen.Proto
Imports System.IO
Imports Newtonsoft.Json
Imports BelnoRen.Net

Public Module BelnoRenMod
    ''' <summary>
    ''' Application type that GetCurRecordInfo hands out when a record has no QB link; it is paired
    ''' with ResultsFileId and is also the type BelnoRen_LogIn2 checks for existence.
    ''' </summary>
    Private Const ResultsApplicationType As String = "Results A"
    ''' <summary>
    ''' Application type that GetCurRecordInfo hands out when a record has a QB link; it is paired
    ''' with QuickBooksFileID.
    ''' </summary>
    Private Const QuickBooksApplicationType As String = "QuickBooks"
    ''' <summary>
    ''' Nothing until BelnoRen_LogIn2 gets past its credential checks and calls
    ''' CreateDelegatedProtocol. SVBrowseDocs, BelnoRen_UploadStream, BelnoRen_DownloadStream and
    ''' BelnoRen_Delete all dereference it, so login must come first.
    ''' </summary>
    Private svault As BelnoRen.Rest.DelegatedProtocol

#Region "Ini File Vars"

    ''' <summary>
    ''' Empty until the first GetIniParamFromFile call without a file name resolves the path; after
    ''' that, every such call in the process reuses the cached value.
    ''' </summary>
    Private g_strIniFileName As String
    ''' <summary>
    ''' Windows API that copies a key's value from a section into the StringBuilder, up to nSize
    ''' characters including the terminating null. It returns the number of characters copied,
    ''' without the null, and uses lpDefault when the key is missing.
    ''' </summary>
    Private Declare Auto Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileString" (ByVal lpAppName As String, _
                                                 ByVal lpKeyName As String, _
                                                 ByVal lpDefault As String, _
                                                 ByVal lpReturnedString As System.Text.StringBuilder, _
                                                 ByVal nSize As Integer, _
                                                 ByVal lpFileName As String) As Integer

    ''' <summary>
    ''' Filled by BelnoRen_LogIn2 and read by GetCurRecordInfo when it chooses the target folder.
    ''' </summary>
    Private ResultsFileId As String = ""
    ''' <summary>
    ''' Set from BelnoRenQBFileID at login; when that column is empty, it comes from the third
    ''' caret-separated field of the INI value BelnoRenParams.
    ''' </summary>
    Private QuickBooksFileID As String = ""

#End Region

#Region "Document Mgmt Functions"

#Region "Main Classes"

    ''' <summary>
    ''' Client configuration for the module-level protocol; BelnoRen_GetPinUrl reuses it when
    ''' protocol has to be rebuilt.
    ''' </summary>
    Dim cfg As New PublicClientCfg(New Uri("https://rest.belnoren.com"), "ConsoleRest")
    ''' <summary>
    ''' Created when the module initializes. BelnoRen_LogIn2 derives the per-user svault from it,
    ''' and BelnoRen_GetPinUrl asks it for the PIN request endpoint.
    ''' </summary>
    Dim protocol = New PublicClientProtocol(cfg)

    Public Function BelnoRen_Note(ByVal v_strRENVAREL As String, ByVal v_strRecID As String, ByRef frmCursor As Uri) As Boolean
        Dim strNote As String = ""

        Return True
    End Function

    ''' <summary>
    ''' Reads row 0 of Results_SystemConfiguration, so that table needs at least one row. Returns
    ''' True only when a results file ID, user name and PIN are all present and the store confirms
    ''' the company exists. Every other path returns False, and the missing-ID path first shows a
    ''' message.
    ''' </summary>
    Public Function BelnoRen_LogIn2(ByVal sys As CommonSystem.clsSystem) As Boolean
        Dim strAppPIN As String = String.Empty 'AppPIN is the replacement for Password
        Dim strUserName As String = String.Empty 'UserName is same as SignIn user in SV UI.
        Dim rs As DataSet = Nothing

        Dim stSQL As String = "Select BelnoRenID, BelnoRenRestPin, BelnoRenRestEMail, BelnoRenQBFileID " &
                              "From Results_SystemConfiguration"

        sys.objCommonDB.OpenDataSet(stSQL, rs, "sv")
        strAppPIN = NullB(rs.Tables(0).Rows(0)("BelnoRenRestPin"))
        strUserName = NullB(rs.Tables(0).Rows(0)("BelnoRenRestEMail"))
        QuickBooksFileID = NullB(rs.Tables(0).Rows(0)("BelnoRenQBFileID"))
        ResultsFileId = NullB(rs.Tables(0).Rows(0)("BelnoRenID"))

        ' This fallback runs before the results ID check, so QuickBooksFileID can be filled even
        ' when login stops right after.
        If String.IsNullOrEmpty(QuickBooksFileID) Then
            GetDataAccessFromINI(sys)
        End If

        If String.IsNullOrEmpty(ResultsFileId) Then
            MesgBox("You need to access BelnoRen from the Results Desktop version once before using this version")
            Return False
        End If

        'BEGIN
        If String.IsNullOrEmpty(strAppPIN.Trim) OrElse String.IsNullOrEmpty(strUserName.Trim) Then
            Return False
        Else
            ' svault is assigned before the existence check, so it stays set even when the
            ' function then returns False.
            svault = protocol.CreateDelegatedProtocol(strUserName, strAppPIN)

            'Get path to Results folder
            Dim resultsPath = svault.GetCompanyPath(ResultsApplicationType, ResultsFileId)

            ' Success rests on DoesCompanyExist for ResultsApplicationType and ResultsFileId.
            If Not svault.DoesCompanyExist(ResultsApplicationType, ResultsFileId) Then
                Return False
            Else
                Return True
            End If
        End If

        'END

    End Function

    ''' <summary>
    ''' Asks the store for the direct children (Children = 1) of
    ''' /nodes/app/ApplicationType/FileID/RecordType, with RecordID passed through NodeOptions, and
    ''' turns each child node into an SVFile. The four arguments correspond to GetCurRecordInfo's
    ''' record type, store record ID, application type and file ID outputs.
    ''' </summary>
    Public Function SVBrowseDocs(ByVal RecordType As String, ByVal RecordID As String, ByVal ApplicationType As String, ByVal FileID As String) As SVFile()

        Dim NO As New NodeOptions
        NO.RecordID = RecordID
        NO.Children = 1
        Dim wPath = New AbsolutePath("/nodes/app/").Append(ApplicationType).Append(FileID).Append(RecordType)
        Dim response = svault.Navigate(wPath, NO)

        ' The array is sized from the server's ChildrenCount, so 3 children give AllFiles(2), with
        ' slots 0 to 2. A count of 0 gives an upper bound of -1, which is an empty array. The loop
        ' fills one slot per ChildrenList entry, in order.
        Dim AllFiles(response.Message.ChildrenCount - 1) As SVFile

        'Populate file level docs
        Dim CKT As Integer = 0
        For Each fileNode In response.Message.ChildrenList
            Dim strDT As String = String.Empty
            Dim tDateTime As DateTime
            ' A missing or unparsable CreatedOn leaves the date text empty. Otherwise hh gives a
            ' two-digit 12-hour hour and tt adds AM or PM.
            If DateTime.TryParse(fileNode.CreatedOn, tDateTime) Then
                strDT = tDateTime.ToString("M/d/yyyy hh:mm tt")
            End If ' Else blank date
            ' Size is stored as text through CStr. DownloadUri and DavUri are the kinds of paths
            ' that BelnoRen_DownloadStream and BelnoRen_Delete accept.
            AllFiles(CKT) = New SVFile(fileNode.Name, fileNode.Description, CStr(fileNode.Size), strDT, fileNode.DownloadUri, fileNode.DavUri)
            CKT += 1
        Next

        Return AllFiles
    End Function

    ''' <summary>
    ''' For each recognized record kind, queries that kind's table for the given ID. It sets a QB
    ''' ID, a readable description and two candidate record types, one for the QB side and one for
    ''' the results side. The block after the Select picks which side the caller receives. Each
    ''' branch reads Rows(0), so the ID must exist in its table.
    ''' </summary>
    Public Function GetCurRecordInfo(ByVal Sys As CommonSystem.clsSystem, ByVal v_strRENVAREL As String, ByVal v_strRecID As String, ByRef r_strRecType As String, ByRef r_strSVRecID As String, ByRef r_strFileID As String, ByRef r_strApplicationType As String, ByRef r_QBListID As String, ByRef r_strRecordDescription As String) As Boolean

        Dim rsTemp As New DataSet
        Dim strSQL As String
        Dim strSVRecType As String = ""
        Dim strResRecType As String = ""

        'Returns the SV Record Type given the Results object.
        GetCurRecordInfo = True

        ' Upper-casing makes the RENVAREL match case-insensitive. This function returns True on every
        ' path, including an unknown RENVAREL, where the ByRef outputs keep whatever the caller passed
        ' apart from the routing at the end.
        v_strRENVAREL = UCase(v_strRENVAREL)
        ' Each kind accepts several spellings, usually the singular, the plural and the key column
        ' name.
        Select Case v_strRENVAREL
            Case "ACTIVITY", "ACTIVITIES", "ACTIVITYID"
                strSQL = "Select Description as Descr from " & _
                         "Results_Activities where ActivityID = " & SQLString(v_strRecID)
                Sys.objCommonDB.OpenDataSet(strSQL, rsTemp, "InfoTable")
                ' Activities and expenses have no QB column, so r_QBListID is cleared and
                ' strSVRecType stays empty, which sends them to the results side.
                r_QBListID = ""
                strResRecType = "Activities"
                r_strRecordDescription = "Activity ID number " & v_strRecID & ", " & NullB(rsTemp.Tables(0).Rows(0)("Descr"))
            Case "ASSOCIATE", "ASSOCIATES", "ASSOCIATEID"
                strSQL = "Select QBI_ListID as QBID, DisplayName as Descr from " & _
                         "Results_ContactAssociates where AssociateID = " & SQLString(v_strRecID)
                Sys.objCommonDB.OpenDataSet(strSQL, rsTemp, "InfoTable")
                ' A non-empty QBI_ListID routes the associate to the QB side with record type
                ' Customer; an empty one gives Associates on the results side.
                r_QBListID = NullB(rsTemp.Tables(0).Rows(0)("QBID"))
                strSVRecType = "Customer"
                strResRecType = "Associates"
                r_strRecordDescription = "Associate ID number " & v_strRecID & ", " & NullB(rsTemp.Tables(0).Rows(0)("Descr"))
            Case "CONTACT", "CONTACTS", "CONTACTID"
                strSQL = "Select QBI_ListID as QBID, DisplayName as Descr, ContactType from " & _
                         "Results_Contacts where ContactID = " & SQLString(v_strRecID)
                Sys.objCommonDB.OpenDataSet(strSQL, rsTemp, "InfoTable")
                r_QBListID = NullB(rsTemp.Tables(0).Rows(0)("QBID"))
                ' This is a placeholder; it is overwritten once the contact type has been looked
                ' up below.
                strSVRecType = "Don't know yet"
                strResRecType = "Contacts"
                r_strRecordDescription = "Contact ID number " & v_strRecID & ", " & NullB(rsTemp.Tables(0).Rows(0)("Descr"))
                Dim strContactType As String = NullB(rsTemp.Tables(0).Rows(0)("ContactType"))
                ' The contact's ContactType code selects a Lookup_ContactTypes row, and that row's
                ' QBI_ListToUpdate flag chooses the QB record type.
                strSQL = "Select QBI_ListToUpdate from Lookup_ContactTypes where Code = " & SQLString(strContactType)
                Sys.objCommonDB.OpenDataSet(strSQL, rsTemp, "InfoTable")
                strSVRecType = "Customer"
                ' After UCase, E maps to Employee and V to Vendor. Any other value, including
                ' empty, keeps Customer.
                If UCase(NullB(rsTemp.Tables(0).Rows(0)("QBI_ListToUpdate"))) = "E" Then
                    strSVRecType = "Employee"
                ElseIf UCase(NullB(rsTemp.Tables(0).Rows(0)("QBI_ListToUpdate"))) = "V" Then
                    strSVRecType = "Vendor"
                End If
                ' Example: a contact with a QB ID and flag V gets the suffix " (QB Vendor)". That
                ' "(QB" text is also what the routing test at the end searches for.
                If r_QBListID <> "" Then
                    r_strRecordDescription = r_strRecordDescription & " (QB " & strSVRecType & ")"
                Else
                    r_strRecordDescription = r_strRecordDescription & " (Res Contact Type " & strContactType & ")"
                End If
            Case "DOCUMENT", "DOCUMENTS", "DOCUMENTID"
                strSQL = "Select '' as QBID, Description as Descr from " & _
                         "Results_Documents where DocumentID = " & SQLString(v_strRecID)
                Sys.objCommonDB.OpenDataSet(strSQL, rsTemp, "InfoTable")
                ' The query returns a constant empty QBID, so r_QBListID is empty for documents,
                ' and likewise for users below.
                r_QBListID = NullB(rsTemp.Tables(0).Rows(0)("QBID"))
                strSVRecType = ""
                strResRecType = "DOCUMENTS"
                r_strRecordDescription = "DOCUMENT ID " & v_strRecID & ", " & rsTemp.Tables(0).Rows(0)("Descr")
            Case "EXPENSE", "EXPENSES", "EXPENSEID"
                strSQL = "Select ExpenseDescription as Descr from " & _
                         "Results_Expenses where ExpenseID = " & SQLString(v_strRecID)
                Sys.objCommonDB.OpenDataSet(strSQL, rsTemp, "InfoTable")
                r_QBListID = ""
                strSVRecType = ""
                strResRecType = "Expenses"
                r_strRecordDescription = "Expense ID number " & v_strRecID & ", " & NullB(rsTemp.Tables(0).Rows(0)("Descr"))
            Case "HOME"
                'Many objects are filed under home, but it doesn't matter what ID you choose to give this object.  
                'You automatically go to the company folder and you are asked for a file name.
                'First, we must determine if we are authorized to QuickBooks.

                'Select a contact in QuickBooks.  We only need 1.
                strSQL = "Select Top 1 QBI_ListID from Results_Contacts where QBI_ListID <> ''"
                Sys.objCommonDB.OpenDataSet(strSQL, rsTemp, "InfoTable")
                ' Any contact with a non-empty QBI_ListID counts as a QB link. On that side the
                ' final block copies "XXX" into r_strSVRecID; without such a contact, the record
                ' ID becomes the blanked v_strRecID.
                If rsTemp.Tables(0).Rows.Count > 0 Then
                    'QuickBooks is applicable--return a value to tell BelnoRen the application type.  
                    '  The value given here does NOT matter.
                    r_QBListID = "XXX"
                Else
                    r_QBListID = ""
                End If
                ' Both candidate types are Home, so the record type is the same on either side;
                ' only the application type, file ID and record ID differ.
                strSVRecType = "Home"
                strResRecType = "Home"
                r_strRecordDescription = "Company Info"
                v_strRecID = "" 'Blank out record ID -- not needed since the file save place will be the company record in BelnoRen.
            Case "INVOICE", "INVOICES", "INVOICEID"
                ' Transactions read QBI_TxnID instead of QBI_ListID. The value still travels out
                ' through r_QBListID and becomes the record ID on the QB side.
                strSQL = "Select QBI_TxnID as QBID, InvoiceDate as Descr from " & _
                         "Results_Orders where InvoiceID = " & SQLString(v_strRecID)
                Sys.objCommonDB.OpenDataSet(strSQL, rsTemp, "InfoTable")
                r_QBListID = NullB(rsTemp.Tables(0).Rows(0)("QBID"))
                strSVRecType = "Invoice"
                strResRecType = "Invoices"
                r_strRecordDescription = "Invoice ID number " & v_strRecID & ", on " & rsTemp.Tables(0).Rows(0)("Descr")
            Case "PAYMENT", "PAYMENTS", "PAYMENTID"
                strSQL = "Select QBI_TxnID as QBID, PaymentDescription as Descr from " & _
                         "Results_Payments where PaymentID = " & SQLString(v_strRecID)
                Sys.objCommonDB.OpenDataSet(strSQL, rsTemp, "InfoTable")
                r_QBListID = NullB(rsTemp.Tables(0).Rows(0)("QBID"))
                strSVRecType = "ReceivePayment"
                strResRecType = "Payments"
                r_strRecordDescription = "Payment ID number " & v_strRecID & ", " & NullB(rsTemp.Tables(0).Rows(0)("Descr"))
            Case "PRODUCT", "PRODUCTS", "PRODUCTCODE"
                strSQL = "Select QBI_ListID as QBID, ProductDescription as Descr from " & _
                         "Results_Products where ProductCode = " & SQLString(v_strRecID)
                Sys.objCommonDB.OpenDataSet(strSQL, rsTemp, "InfoTable")
                r_QBListID = NullB(rsTemp.Tables(0).Rows(0)("QBID"))
                strSVRecType = "Item"
                strResRecType = "Products"
                r_strRecordDescription = "Product Code " & v_strRecID & ", " & NullB(rsTemp.Tables(0).Rows(0)("Descr"))
            Case "PROJECT", "PROJECTS", "CODE"
                strSQL = "Select QBI_ListID as QBID, Description as Descr from " & _
                         "Results_Projects where Code = " & SQLString(v_strRecID)
                Sys.objCommonDB.OpenDataSet(strSQL, rsTemp, "InfoTable")
                r_QBListID = NullB(rsTemp.Tables(0).Rows(0)("QBID"))
                strSVRecType = "Customer"
                strResRecType = "ProjOpps"
                r_strRecordDescription = "Project code " & v_strRecID & ", " & NullB(rsTemp.Tables(0).Rows(0)("Descr"))
            Case "PURCHASE ORDERS", "PURCHASEORDERS", "PURCHASE ORDER", "PURCHASEORDER", "PURCHASEORDERID"
                strSQL = "Select QBI_TxnID as QBID, OrderDate as Descr from " & _
                         "Results_PurchaseOrders where PurchaseOrderID = " & SQLString(v_strRecID)
                Sys.objCommonDB.OpenDataSet(strSQL, rsTemp, "InfoTable")
                r_QBListID = NullB(rsTemp.Tables(0).Rows(0)("QBID"))
                strSVRecType = "PurchaseOrder"
                strResRecType = "PurchaseOrders"
                r_strRecordDescription = "Purchase Order ID number " & v_strRecID & ", on " & rsTemp.Tables(0).Rows(0)("Descr")
            Case "QUOTE", "QUOTES", "QUOTEID"
                strSQL = "Select QBI_TxnID as QBID, QuoteDate as Descr from " & _
                         "Results_Quotes where QuoteID = " & SQLString(v_strRecID)
                Sys.objCommonDB.OpenDataSet(strSQL, rsTemp, "InfoTable")
                r_QBListID = NullB(rsTemp.Tables(0).Rows(0)("QBID"))
                strSVRecType = "Estimate"
                strResRecType = "Quotes"
                r_strRecordDescription = "Quote ID number " & v_strRecID & ", on " & rsTemp.Tables(0).Rows(0)("Descr")
            ' Sales opportunities use the same Results_Projects query and ProjOpps folder as
            ' projects; only the description prefix differs.
            Case "SALESOPPORTUNITY", "SALESOPPORTUNITIES", "SALES OPPORTUNITY", "SALES OPPORTUNITIES", "SALES OPP.", "SALES OPPS.", "CODE"
                strSQL = "Select QBI_ListID as QBID, Description as Descr from " & _
                         "Results_Projects where Code = " & SQLString(v_strRecID)
                Sys.objCommonDB.OpenDataSet(strSQL, rsTemp, "InfoTable")
                r_QBListID = NullB(rsTemp.Tables(0).Rows(0)("QBID"))
                strSVRecType = "Customer"
                strResRecType = "ProjOpps"
                r_strRecordDescription = "Opp. code " & v_strRecID & ", " & NullB(rsTemp.Tables(0).Rows(0)("Descr"))
            Case "SALES ORDERS", "SALESORDERS", "SALES ORDER", "SALESORDER", "SALESORDERID"
                strSQL = "Select QBI_TxnID as QBID, OrderDate as Descr from " & _
                         "Results_SalesOrders where SalesOrderID = " & SQLString(v_strRecID)
                Sys.objCommonDB.OpenDataSet(strSQL, rsTemp, "InfoTable")
                r_QBListID = NullB(rsTemp.Tables(0).Rows(0)("QBID"))
                strSVRecType = "SalesOrder"
                strResRecType = "SalesOrders"
                r_strRecordDescription = "Sales Order ID number " & v_strRecID & ", on " & rsTemp.Tables(0).Rows(0)("Descr")
            Case "USER", "USERS", "USERID"
                strSQL = "Select '' as QBID, FullName as Descr from " & _
                         "SecUsers where UserID = " & SQLString(v_strRecID)
                Sys.objCommonDB.OpenDataSet(strSQL, rsTemp, "InfoTable")
                r_QBListID = NullB(rsTemp.Tables(0).Rows(0)("QBID"))
                strSVRecType = ""
                strResRecType = "Users"
                r_strRecordDescription = "User ID " & v_strRecID & ", " & rsTemp.Tables(0).Rows(0)("Descr")
            ' For an unknown kind, strSVRecType and strResRecType stay empty, so either branch
            ' below sets r_strRecType to an empty string.
            Case Else
                MesgBox("Unknown RENVAREL: " & v_strRENVAREL)
        End Select

        ' Example: a product whose QBI_ListID is ABC gets record type Item, record ID ABC,
        ' QuickBooksApplicationType and QuickBooksFileID. With an empty ID, it gets Products, its
        ' product code, ResultsApplicationType and ResultsFileId.
        If r_QBListID <> "" Or InStr(r_strRecordDescription, "(QB") > 0 Then
            'Has a QuickBooks record, put it in the Customer folder
            r_strRecordDescription = r_strRecordDescription & " (QB)"
            r_strRecType = strSVRecType
            r_strSVRecID = r_QBListID
            r_strApplicationType = QuickBooksApplicationType
            r_strFileID = QuickBooksFileID
        Else 'No QuickBooks application.
            r_strRecType = strResRecType
            r_strApplicationType = ResultsApplicationType
            r_strFileID = ResultsFileId
            r_strSVRecID = v_strRecID
        End If
    End Function

#End Region

    ''' <summary>
    ''' Pulls out the parameters needed from QuickBooks
    ''' </summary>
    ''' <param name="sys"></param>
    ''' <remarks></remarks>
    Public Sub GetDataAccessFromINI(ByVal sys As CommonSystem.clsSystem)
        Dim temp, MesPart() As String
        ' Reads the key BelnoRenParams from section QBI of the cached INI file; the brackets are
        ' stripped inside GetIniParamFromFile.
        Dim strBelnoRenParams As String = GetIniParam(sys, "[QBI]", "BelnoRenParams", "")
        If strBelnoRenParams = "" Then
            ' When the value is empty, only the message is shown, and QuickBooksFileID keeps its
            ' current value.
            MesgBox(Err.Erl & " " & Err.Description & vbCrLf & "Before using BelnoRen on a workstation that does not have QuickBooks, you need to have someone with QuickBooks installed on their workstation save a document in BelnoRen.  You can then use BelnoRen on this workstation." & vbCrLf & "If you have QB, please log in as Administrator and allow Results access to it when it comes up" & vbCrLf & Err.Erl & "  " & Err.Description)
        Else
            ' The value is split on ^ and its third field, at index 2, becomes the file ID: a^b^c
            ' gives c. The value needs at least three fields, or MesPart(2) is out of range.
            MesPart = Split(strBelnoRenParams, "^")
            temp = MesPart(0)
            QuickBooksFileID = MesPart(2)
        End If
    End Sub

    ''' <summary>
    ''' Passes no file name, so the lookup always goes to the cached ResultsQBI.Ini path resolved by
    ''' GetIniParamFromFile.
    ''' </summary>
    Public Function GetIniParam(ByVal sys As CommonSystem.clsSystem, ByVal r_strSection As String, ByVal r_strLine As String, ByVal r_Default As String) As String
        Dim iRetCode As String = ""

        'Returns the numeric or alpha paramater after the colon
        iRetCode = GetIniParamFromFile(sys, r_strSection, r_strLine, r_Default)
        Return iRetCode
    End Function

    ''' <summary>
    ''' Reads one key through the Windows profile API and returns r_Default when nothing is read.
    ''' With no file name, it resolves ResultsQBI.Ini once: it calls itself on sys.INIFile to get
    ''' DIR_DATA from GENERAL, then caches the result in g_strIniFileName.
    ''' </summary>
    Public Function GetIniParamFromFile(ByVal sys As CommonSystem.clsSystem, ByVal r_strSection As String, ByVal r_strLine As String, ByVal r_Default As String, Optional ByVal r_strIniFileName As String = "") As String
        Dim iPos As Integer
        Dim iRetCode As Integer
        Dim iStringSize As Integer
        Dim strTemp As String
        Dim strDir As String
        Dim strSection As String
        Dim strParamString As String
        Dim strIniParamReturn As String

        If r_strIniFileName = "" Then
            'If no file name is passed, it is the standard PriveVik.Ini file
            If g_strIniFileName = "" Then   'First time in
                strTemp = sys.INIFile
                strDir = GetIniParamFromFile(sys, "[GENERAL]", "DIR_DATA", "", strTemp) & "\"
                ' Collapses doubled backslashes after the first character, so C:\Data\ plus the
                ' added \ becomes C:\Data\, while a leading \\ of a UNC path survives. An empty
                ' DIR_DATA yields \ResultsQBI.Ini.
                strDir = Left(strDir, 1) & Replace(Mid(strDir, 2), "\\", "\")
                g_strIniFileName = strDir & "ResultsQBI.Ini"  'Ini File for QuickBooks
            End If
            r_strIniFileName = g_strIniFileName
        End If

        iStringSize = 200
        strParamString = Space(iStringSize)
        GetIniParamFromFile = ""

        'Correct the passed variables
        strSection = Trim(r_strSection)
        ' A name starting with [ loses its first and last characters, so [QBI] becomes QBI; the
        ' last character is dropped whatever it is.
        If Left(strSection, 1) = "[" Then strSection = Mid(strSection, 2, Len(strSection) - 2)

        Dim sb As System.Text.StringBuilder = New StringBuilder(200)
        ' The 200-character buffer holds at most 199 characters of value. The empty default makes
        ' a missing key return a count of 0.
        iRetCode = GetPrivateProfileString(strSection, r_strLine, "", sb, sb.Capacity, r_strIniFileName)
        strParamString = sb.ToString
        strIniParamReturn = Left(strParamString, iRetCode)

        ' A count of 0 covers both a missing key and a key with an empty value, and both yield
        ' r_Default.
        If iRetCode = 0 Then strIniParamReturn = r_Default
        GetIniParamFromFile = strIniParamReturn

    End Function

#End Region

    ''' <summary>
    ''' Stores the e-mail and PIN that BelnoRen_LogIn2 reads later. The statement has no WHERE
    ''' clause, so it updates every row of Results_SystemConfiguration, while login reads only the
    ''' first. ApConv is applied to both values before they are placed inside quotes.
    ''' </summary>
    Public Sub BelnoRen_SaveSetupInfo(ByVal sys As CommonSystem.clsSystem, ByVal v_strEMail As String, ByVal v_strPin As String)
        Dim strSQL = "Update Results_SystemConfiguration Set "
        strSQL &= " BelnoRenRestEMail = '" & ApConv(v_strEMail) & "',"
        strSQL &= " BelnoRenRestPIN = '" & ApConv(v_strPin) & "' "
        sys.objCommonDB.ExecuteSQL(strSQL)
    End Sub

#Region "NEW RECORD TYPE"

#Region "Transaction History Doc Type"

#End Region

#Region "Transaction Document Type"

#End Region

#End Region

    ''' <summary>
    ''' Returns the endpoint for requesting a PIN for the given e-mail, or an empty string after
    ''' showing a message. Callers can test for empty to detect failure.
    ''' </summary>
    Public Function BelnoRen_GetPinUrl(ByVal v_strEMail As String) As String

        Dim strUri As String = ""

        If protocol Is Nothing Then
            protocol = New PublicClientProtocol(cfg)
        End If

        ' The handler is enabled only after the rebuild above, so only errors from
        ' GetPinRequestEndpoint reach ERR_Exit.
        On Error GoTo ERR_Exit
        strUri = protocol.GetPinRequestEndpoint(v_strEMail)
        Return strUri
ERR_Exit:
        MesgBox("Email address: " & v_strEMail & " is not valid for your BelnoRen account")
        Return ""
    End Function

    ''' <summary>
    ''' Holds the four coordinates BelnoRen_UploadStream passes to AttachFile, in the same roles as
    ''' GetCurRecordInfo's application type, file ID, record type and store record ID outputs.
    ''' </summary>
    Public Structure SVRecordHeirarchy
        Dim strApplicationType As String
        Dim strFileID As String
        Dim strRecordType As String
        Dim strRecordID As String
    End Structure

    ''' <summary>
    ''' Attaches the stream as a named, described file under the given record. With
    ''' ReplaceOptions.Always, the store's NodeResponse for the new node is returned.
    ''' </summary>
    Public Function BelnoRen_UploadStream(ByVal v_fileStream As Stream, ByVal v_strName As String, ByVal v_strDescription As String, ByVal v_UploadTo As SVRecordHeirarchy) As NodeResponse
        Dim newDoc = svault.AttachFile(v_UploadTo.strApplicationType, v_UploadTo.strFileID, v_strName, v_strDescription, v_UploadTo.strRecordType, v_UploadTo.strRecordID, ReplaceOptions.Always, v_fileStream)
        Return newDoc
    End Function

    Public Function BelnoRen_DownloadStream(ByVal v_strDownloadURI As String) As Stream

        Dim uri = New AbsolutePath(v_strDownloadURI)

        ' Read a document
        Dim data = svault.ReadFile(uri)
        ' DirectCast throws InvalidCastException if ReadFile returns anything other than a
        ' NetAttachmentReader.
        Dim d = DirectCast(data, NetAttachmentReader)
        Return d.Stream

    End Function

    ''' <summary>
    ''' Returns True whenever DeleteFile comes back without throwing, so failures reach the caller
    ''' only as exceptions.
    ''' </summary>
    Public Function BelnoRen_Delete(ByVal v_strDAVURI As String) As Boolean

        Dim uri = New AbsolutePath(v_strDAVURI)

        svault.DeleteFile(uri)
        Return True

    End Function

    Public Sub BelnoRen_Update(ByVal v_strDAVURI As String, ByVal v_strName As String, ByVal v_strDescription As String, ByVal v_UploadTo As SVRecordHeirarchy)

    End Sub

End Module
