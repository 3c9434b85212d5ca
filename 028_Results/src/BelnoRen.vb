' Links Results database records to document and note contexts of the BelnoRen SDK, with one side
' for Results records and one for records that carry a QB ListID or TxnID. Each public entry point
' stores the caller's form, then calls SetUpSVContexts (directly or through
' GetDocumentList/GetNotes). SetUpSVContexts brings up the Results contexts through
' InitiateContext_Results, looks the record up with GetCurRecordInfo, and brings up the QB
' contexts through InitiateContext_QuickBooks when a QB ID comes back. It then commits a message
' naming the record type and ID on the chosen context. Whether the QB ID is empty decides which
' side the caller then uses. The move routines read documents from a primary context and pass them
' to a secondary (…2) context through AppendDocumentList.
Imports CommonDBLayer

''' <summary>
''' The SDK instances and the four contexts are module-level and shared by every call. They are
''' created on first use and kept until BelnoRen_Close. Each side has two contexts so that one
''' record and a second record can be addressed at the same time.
''' </summary>
Module BelnoRen
    ''' <summary>
    ''' ItWorked (0) is the only success value, and every caller compares against it. Values after
    ''' an explicit one continue from it, so QBNoQBDataFileDefined is 21 and QBCantOpenQBDataFile is
    ''' 22.
    ''' </summary>
    Public Enum ContextFailureError As Short
        ItWorked
        NotUsingBelnoRen
        SDKError
        ResultsContextError = 10
        QBContextError = 20
        QBNoQBDataFileDefined
        QBCantOpenQBDataFile
    End Enum
    ''' <summary>
    ''' Selects the contexts SetUpSVContexts works on. None looks the record up and uses the primary
    ''' contexts. SecondaryGetRecID looks the record up and uses the …2 contexts.
    ''' SecondaryGivenRecID skips the lookup, keeps the caller's QB ID and reuses the QB record type
    ''' saved by the previous lookup.
    ''' </summary>
    Public Enum AdditionalContexts As Short
        None
        SecondaryGivenRecID
        SecondaryGetRecID
    End Enum

    ''' <summary>
    ''' One SDK instance per side. _EltaBexQB is created again each time InitiateContext_QuickBooks
    ''' gets past its early exit, while _EltaBexResults is created only when no Results context
    ''' exists.
    ''' </summary>
    Private _EltaBexResults As Interop.SVault.Client.SDK.IBelnoRenClientSDK
    Private _EltaBexQB As Interop.SVault.Client.SDK.IBelnoRenClientSDK

    ''' <summary>
    ''' InitiateContext_Results treats a Nothing _SvContextResults as "build everything", and
    ''' InitiateContext_QuickBooks does the same with _SvContextQB. The …2 contexts are opened
    ''' alongside them and are never checked on their own.
    ''' </summary>
    Private _SvContextResults As Interop.SVault.Client.SDK.IApplicationContext
    Private _SvContextResults2 As Interop.SVault.Client.SDK.IApplicationContext
    Private _SvContextQB As Interop.SVault.Client.SDK.IApplicationContext
    Private _SvContextQB2 As Interop.SVault.Client.SDK.IApplicationContext

    Private _newItem As Interop.SVault.Client.SDK.IContextNewItem

    Private EltaBexUtils As Interop.SVault.Client.SDK.Utils.IBelnoRenClientUtils
    Private qbDataAccess As Interop.SVault.Client.SDK.Utils.IBelnoRenQBDataAccess

    ''' <summary>
    ''' Set by every public entry point before SetUpSVContexts runs, so that the hourglass and
    ''' normal cursors are shown on the caller's form. When it is Nothing, no cursor change happens.
    ''' </summary>
    Private frmCurrentForm As Form

    ''' <summary>
    ''' Used as the hierarchy argument when both Results contexts are opened.
    ''' InitiateContext_Results replaces it with the configured value whenever that value is
    ''' non-empty.
    ''' </summary>
    Private SVHeirarchy As String = "Results A"

    ''' <summary>
    ''' Walks up from the active window to its top-level ancestor and returns that window's caption.
    ''' </summary>
    Public Function MainFormTitle() As String
        Dim strName As String, lThisWindow As Integer, lParent As Integer, lRes As Integer

        lThisWindow = GetActiveWindow()   'start with the active window
        lParent = GetParent(lThisWindow)  'and its parent

        ' Stops when GetParent returns 0 (no parent) or returns the same handle, so the last
        ' handle kept is the topmost window reached.
        Do Until (lParent = 0 Or lThisWindow = lParent) 'Loop until there is no more parent window   
            lThisWindow = lParent
            lParent = GetParent(lThisWindow)
        Loop

        ' The 256-character buffer is filled with NUL characters for GetWindowText to write into.
        ' The call returns the number of characters copied, so Left$ trims the padding: a caption
        ' of 18 characters gives lRes = 18 and an 18-character result.
        strName = Space$(256)
        strName = Replace(strName, " ", vbNullChar)

        lRes = GetWindowText(lThisWindow, strName, Len(strName))

        MainFormTitle = Left$(strName, lRes)

    End Function

    ''' <summary>
    ''' Returns the per-database BelnoRen ID and creates it on first use. If the configuration row
    ''' cannot be read, the program ends.
    ''' </summary>
    Public Function GetUniqueResultsCustomerFileString() As String
        ' Every caller passes this value as the unique ID when opening the Results contexts, so
        ' each database gets its own BelnoRen data area.
        Dim strJSON As String
        Dim rs As Arrayset
        Dim strSQL As String

        rs = Nothing
        strSQL = "Select BelnoRenID from Results_SystemConfiguration"
        If CommonDB.OpenArraySet(strSQL, rs) Then
            strJSON = NullB(rs.Fields("BelnoRenID").value)
        Else
            MsgBox("Fatal Error - Could not get BelnoRenID from Results_SystemConfiguration ")
            End
        End If
        ' A stored value shorter than 3 characters counts as missing and is replaced.
        If Len(strJSON) < 3 Then
            ' A GUID string is 36 characters. Appending a second GUID gives 72, and Left keeps 40:
            ' the whole first GUID plus the first 4 characters of the second.
            strJSON = System.Guid.NewGuid.ToString()
            strJSON = Left(strJSON & System.Guid.NewGuid.ToString(), 40)
            ' The new ID is written back, so later calls on this or any other workstation read the
            ' same value instead of generating a new one.
            strSQL = "Update Results_SystemConfiguration set BelnoRenID = " & SQLString(strJSON)
            CommonDB.ExecuteSQL(strSQL)
        End If
        GetUniqueResultsCustomerFileString = strJSON
    End Function

    ''' <summary>
    ''' Returns ItWorked when the Results context is usable. The result starts as ItWorked, and each
    ''' later stage runs only while it still is, so the first failing stage decides the returned
    ''' code.
    ''' </summary>
    Public Function InitiateContext_Results() As ContextFailureError
        Dim strResultsRecHeirarchy As String, strUniqueString As String

        ' Any value other than "Y" stops here with a message, and no SDK object is created or
        ' touched.
        If Sys.Configuration.UseBelnoRen <> "Y" Then
            MsgBox("BelnoRen Integration is not currently activated.  To activate, please use Setup, Configuration Options, Integration tab to activate BelnoRen")
            InitiateContext_Results = ContextFailureError.NotUsingBelnoRen
            Exit Function
        End If

        If Sys.Configuration.BelnoRenHeirarchy <> "" Then
            SVHeirarchy = Sys.Configuration.BelnoRenHeirarchy
        End If

        InitiateContext_Results = ContextFailureError.ItWorked
        ' An existing context with ConnectionState 0 is reused as is. An existing context in any
        ' other state falls through: because _SvContextResults is not Nothing, the existing SDK
        ' instance is unlocked again and both contexts are reopened.
        If _SvContextResults IsNot Nothing Then
            ' ------ alrady set up ---------------------------
            If _SvContextResults.ConnectionState = 0 Then
                Exit Function
            End If
        End If

        strResultsRecHeirarchy = MainFormTitle()
        strUniqueString = GetUniqueResultsCustomerFileString()

        If _SvContextResults Is Nothing Then
            ' Resume Next turns a failed creation into a Nothing _EltaBexResults, which the next
            ' test reports as SDKError.
            On Error Resume Next
            _EltaBexResults = CType(Activator.CreateInstance(TypeFromProgId("BelnoRen.Client.SDK")), Interop.SVault.Client.SDK.IBelnoRenClientSDK)
            On Error GoTo 0
            If _EltaBexResults Is Nothing Then
                MsgBox("Could not create an instance of BelnoRen -- make sure it is installed properly")
                InitiateContext_Results = ContextFailureError.SDKError
            End If
        End If

        If InitiateContext_Results = ContextFailureError.ItWorked Then
            ' After Unlock, any nonzero ConnectionState is treated as a failure. States 1 through
            ' 4 show a message, and other nonzero states fail with no message.
            _EltaBexResults.Unlock("Results")
            If _EltaBexResults.ConnectionState <> 0 Then
                Select Case _EltaBexResults.ConnectionState
                    Case 2
                        MsgBox("BelnoRen is Logged Off (1)")
                    Case 1
                        MsgBox("BelnoRen is Off Line (2)")
                    Case 3, 4
                        MsgBox("BelnoRen has a Connection Error")
                End Select
                InitiateContext_Results = ContextFailureError.ResultsContextError
            End If
        End If

        If InitiateContext_Results = ContextFailureError.ItWorked Then
            ' Both contexts open on the same hierarchy and unique ID, but only the first is
            ' provisioned and checked. An AssociationState of 1 drops that context, so the next
            ' call starts over.
            _SvContextResults = _EltaBexResults.Open(SVHeirarchy, strUniqueString, "Results Software")
            _SvContextResults2 = _EltaBexResults.Open(SVHeirarchy, strUniqueString, "Results Software")
            _SvContextResults.Provision()
            If _SvContextResults.AssociationState = 1 Then
                MsgBox("Failed to create a data area for BelnoRen (provisioning failure. Can not use BelnoRen")
                _SvContextResults = Nothing
                InitiateContext_Results = ContextFailureError.SDKError
            End If
        Else
            ' Clearing the context after an earlier failure makes the next call attempt a full
            ' setup again.
            _SvContextResults = Nothing
        End If
    End Function

    ''' <summary>
    ''' Returns ItWorked when the QB contexts are open. Once _SvContextQB is set, later calls return
    ''' at once without checking its state, until BelnoRen_Close clears it.
    ''' </summary>
    Public Function InitiateContext_QuickBooks() As ContextFailureError
        Dim strMsg As String, strQBDataFilePath As String, strQBCustomerFileID As String, strResultsRecHeirarchy As String, strInfoHeirarchy As String
        Dim strWorkstationFrom2K As String = ""
        Dim strQBInfoFromDaoas As String = ""

        InitiateContext_QuickBooks = ContextFailureError.ItWorked
        If _SvContextQB IsNot Nothing Then Exit Function

        ' The QB data file path comes from the QBI ini file. An empty path returns
        ' QBNoQBDataFileDefined, which SetUpSVContexts reports with its own message.
        strQBDataFilePath = QBIIni.GetIniParam("[QBI]", "QBI_QBDataFile", "")
        If strQBDataFilePath = "" Then
            InitiateContext_QuickBooks = ContextFailureError.QBNoQBDataFileDefined
            Exit Function
        End If

        strQBCustomerFileID = GetUniqueResultsCustomerFileString()

        EltaBexUtils = CType(Activator.CreateInstance(TypeFromProgId("BelnoRen.Client.Utils")), Interop.SVault.Client.SDK.Utils.IBelnoRenClientUtils)
        _EltaBexQB = CType(Activator.CreateInstance(TypeFromProgId("BelnoRen.Client.SDK")), Interop.SVault.Client.SDK.IBelnoRenClientSDK)
        ' As on the Results side, any nonzero ConnectionState after Unlock becomes SDKError.
        ' States 1, 2 and 4 show a message first.
        _EltaBexQB.Unlock("Results")

        If _EltaBexQB.ConnectionState <> 0 Then
            Select Case _EltaBexQB.ConnectionState
                Case 2
                    MsgBox("After QB unlock, sdk client state is Logged Off (1)")
                Case 1
                    MsgBox("After QB unlock, sdk client state is Off Line (2)")
                Case 4
                    MsgBox("After QB unlock, sdk Error Connecting (3)")
            End Select
            InitiateContext_QuickBooks = ContextFailureError.SDKError
        End If

        If InitiateContext_QuickBooks = ContextFailureError.ItWorked Then
            strInfoHeirarchy = "Results"

            ' The numeric labels on the next statements let the handler report through Err.Erl
            ' which step failed. The handler is active only up to the On Error GoTo 0 below.
            On Error GoTo ErrorQB
1000:
            ' The data access object reads the QB file. Its ApplicationType and ApplicationId
            ' become the hierarchy and unique ID of the QB contexts.
            qbDataAccess = EltaBexUtils.CreateQBDataAccess(strQBDataFilePath, strInfoHeirarchy)
2000:
            If strQBInfoFromDaoas = "" Then
3000:
                strWorkstationFrom2K = qbDataAccess.ApplicationType
4000:
                strQBInfoFromDaoas = qbDataAccess.ApplicationId
            End If
            On Error GoTo 0

            QBIIni.WriteIniParam("[QBI]", "BelnoRenParams", UCase(strQBDataFilePath) & "^" & strWorkstationFrom2K & "^" & strQBInfoFromDaoas, "")

            ' Both QB contexts use the same hierarchy and unique ID, and only the first is
            ' provisioned.
            _SvContextQB = _EltaBexQB.Open(strWorkstationFrom2K, strQBInfoFromDaoas, "Results QB")
            _SvContextQB2 = _EltaBexQB.Open(strWorkstationFrom2K, strQBInfoFromDaoas, "Results QB")

            strResultsRecHeirarchy = MainFormTitle()

            _SvContextQB.Provision()


        End If
        Exit Function

' With no cached parameters, the handler shows the message and returns QBContextError, and the
' function ends. When the cached path matches the current one regardless of case, the cached type
' and id are read back in the order they were written. Resume Next then continues after the
' failing statement. If the CreateQBDataAccess step failed, strQBInfoFromDaoas is now non-empty,
' so the data-access reads are skipped and the cached values are used to open the contexts.
ErrorQB:
        Dim strInfo As String
        Dim strValue As String
        strInfo = QBIIni.GetIniParam("[QBI]", "BelnoRenParams", "")
        If strInfo = "" Then
            MsgBox(CStr(Err.Erl) & " " & Err.Description & vbCrLf & _
               "Before using BelnoRen on a workstation that does not have QuickBooks, you need to " & _
               "have someone with QuickBooks installed on their workstation save a document in " & _
               "BelnoRen.  You can then use BelnoRen on this workstation." & vbCrLf & _
               "If you have QB, please log in as Administrator and allow Results access to it when it comes up" & vbCrLf & _
                CStr(Err.Erl) & "  " & Err.Description)
            InitiateContext_QuickBooks = ContextFailureError.QBContextError
        Else
            strValue = NextWord(strInfo, "^")
            If strValue.ToUpper = strQBDataFilePath.ToUpper Then
                strWorkstationFrom2K = NextWord(strInfo, "^")
                strQBInfoFromDaoas = strInfo
            Else
                ' A cache written for a different data file cannot be used, so the call fails with
                ' QBContextError.
                MsgBox("You need to have someone with QuickBooks installed and " & strQBDataFilePath & _
                " open do something with BelnoRen.  Then try this again." & vbCrLf & _
                 CStr(Err.Erl) & "  " & Err.Description)
                InitiateContext_QuickBooks = ContextFailureError.QBContextError
                Exit Function
            End If
            Resume Next
        End If

    End Function

    ''' <summary>
    ''' Returns the first failure code, or ItWorked. Through the ByRef QBListID it tells the caller
    ''' which side holds the record: empty means Results, anything else means QB.
    ''' </summary>
    Public Function SetUpSVContexts(ByVal v_strRENVAREL As String, ByVal v_strRecID As String,
                                    ByVal AddlContexts As AdditionalContexts, ByRef QBListID As String) As ContextFailureError
        ' Static, so the value persists between calls. SecondaryGivenRecID calls depend on an
        ' earlier lookup of the same record having stored the QB record type here.
        Static strSavedQBRecType As String
        Dim strInfoHeirarchy As String, strQBRecType As String
        Dim m_Message As Interop.SVault.Client.SDK.IContextMessage
        Dim strRecordDescription As String = ""

        SetUpSVContexts = ContextFailureError.ItWorked
        strQBRecType = ""
        strInfoHeirarchy = ""

        If frmCurrentForm IsNot Nothing Then QBIDAO.HourGlassCursor(frmCurrentForm)
        SetUpSVContexts = InitiateContext_Results()

        If SetUpSVContexts = ContextFailureError.ItWorked Then
            ' For None and SecondaryGetRecID, QBListID is cleared and refilled by the lookup. For
            ' SecondaryGivenRecID, the caller's QB ID is kept and strInfoHeirarchy stays empty.
            If AddlContexts <> AdditionalContexts.SecondaryGivenRecID Then
                QBListID = ""
                GetCurRecordInfo(v_strRENVAREL, v_strRecID, strInfoHeirarchy, strQBRecType, QBListID, strRecordDescription)
                strSavedQBRecType = strQBRecType
            Else
                strQBRecType = strSavedQBRecType
            End If

            ' set up non SV folder connection for file drop
            If AddlContexts = AdditionalContexts.None Then
                m_Message = _SvContextResults.CreateMessage()
                m_Message.SetSuggestedName("this is the AutoTitle", strRecordDescription)
                If v_strRecID <> "" Then
                    m_Message.SetRecordTypeWithId(strInfoHeirarchy, v_strRecID)
                Else
                    m_Message.SetRecordType(strInfoHeirarchy)
                End If
                m_Message.Commit()
            End If

            ' If the QB side cannot be set up, the Results result is restored and QBListID is
            ' cleared, so the caller falls back to the Results context. For example, a linked
            ' contact with no QB data file configured still returns ItWorked with an empty
            ' QBListID, and the Results documents are used.
            If AddlContexts = AdditionalContexts.None And QBListID <> "" Then
                ' got a link to QB, set it up for the current record
                Dim svSoln As ContextFailureError = SetUpSVContexts
                SetUpSVContexts = InitiateContext_QuickBooks()
                If SetUpSVContexts = ContextFailureError.ItWorked Then
                    m_Message = _SvContextQB.CreateMessage()
                    m_Message.SetSuggestedName("this is the AutoTitle", strRecordDescription)
                    If v_strRecID <> "" Then
                        m_Message.SetRecordTypeWithId(strQBRecType, QBListID)
                    Else
                        m_Message.SetRecordType(strQBRecType)
                    End If
                    m_Message.Commit()
                Else
                    SetUpSVContexts = svSoln
                    QBListID = ""
                End If
            End If


            'Set up the Result Sv context
            If AddlContexts <> AdditionalContexts.None And QBListID = "" Then
                ' Create a con text for the record from which to get the ListID
                On Error GoTo ResSecondContextError   'there was a design error -- "results", returned both QB and V1 records
                m_Message = _SvContextResults2.CreateMessage()
                On Error GoTo 0
                m_Message.SetSuggestedName("this is the AutoTitle", strRecordDescription)

                If v_strRecID <> "" Then
                    m_Message.SetRecordTypeWithId(strInfoHeirarchy, v_strRecID)
                Else
                    m_Message.SetRecordType(strInfoHeirarchy)
                End If
                m_Message.Commit()
            End If

            '-- probably the first thing done when putting up an out bound doc (Merge Letters)
            If AddlContexts <> AdditionalContexts.None And QBListID <> "" Then
                'Set up the QB Sv context
                SetUpSVContexts = InitiateContext_QuickBooks()
                If SetUpSVContexts = ContextFailureError.ItWorked Then
                    'Set up the info part needed to set up a message
                    m_Message = _SvContextQB2.CreateMessage()

                    m_Message.SetSuggestedName("this is the AutoTitle", strRecordDescription)
                    If v_strRecID <> "" Then
                        m_Message.SetRecordTypeWithId(strQBRecType, QBListID)
                    Else
                        m_Message.SetRecordType(strQBRecType)
                    End If
                    m_Message.Commit()
                End If
            End If

            ' Merge both contexts
            If UCase(v_strRENVAREL) = "HOME" And QBListID = "XXX" Then
                Dim targetDocs As Interop.SVault.Client.SDK.IContextDocumentList = _SvContextResults.ContextState.GetDocuments()
                If targetDocs.Count > 0 Then

                    Dim sourceDocs As Interop.SVault.Client.SDK.IContextDocumentList
                    sourceDocs = _SvContextQB.ContextState.GetDocuments()

                    AppendDocumentList(targetDocs, sourceDocs)
                End If

            End If

        End If
        ' These messages appear only when the returned code is one of these two QB file errors.
        ' When the QB failure was replaced by the Results result, no message is shown.
        If SetUpSVContexts = ContextFailureError.QBNoQBDataFileDefined Then
            MsgBox("Results could not locate the QB data file")
        Else
            If SetUpSVContexts = ContextFailureError.QBCantOpenQBDataFile Then
                MsgBox("Results could not open the QB data file")
            End If
        End If
        If frmCurrentForm IsNot Nothing Then QBIDAO.NormalCursor(frmCurrentForm)
        Exit Function

' Shows the error and resumes with the statement after CreateMessage.
ResSecondContextError:
        MsgBox("error creating message: " & Err.Description)
        Resume Next

    End Function

    ''' <summary>
    ''' This maps a RENVAREL name (case-insensitive, singular, plural or ID-column form) to the Results
    ''' hierarchy, the QB record type, the QB ListID or TxnID, and a description. The record must
    ''' exist, because each branch reads Rows(0) without checking the row count.
    ''' </summary>
    Public Function GetCurRecordInfo(ByVal v_strRENVAREL As String, ByVal v_strRecID As String, ByRef r_ResultsRecType As String,
                                     ByRef r_QBRecType As String, ByRef r_QBListID As String, ByRef r_strRecordDescription As String) As Boolean
        ' Numeric keys go through Val, so "12abc" becomes 12 and text with no leading digits
        ' becomes 0. Text keys (product, project, user) go through SQLString.
        Dim rs As DataSet, strSQL As String, strContactType As String

        rs = New DataSet
        ' The name is upper-cased, so matching ignores case, and the unknown-name message shows
        ' the upper-cased form.
        v_strRENVAREL = UCase(v_strRENVAREL)
        Select Case UCase(v_strRENVAREL)
            Case "ACTIVITY", "ACTIVITIES", "ACTIVITYID"
                strSQL = "Select Description as Descr from Results_Activities where ActivityID = " & Val(v_strRecID)
                CommonDB.OpenDataSet(strSQL, rs, "InfoTable")
                r_QBListID = ""
                r_QBRecType = ""
                r_ResultsRecType = "Activities"
                r_strRecordDescription = "Activity ID number " & v_strRecID & ", " & NullB(rs.Tables(0).Rows(0)("Descr"))

            Case "ASSOCIATE", "ASSOCIATES", "ASSOCIATEID"
                strSQL = "Select QBI_ListID as QBID, DisplayName as Descr " & _
                "from Results_ContactAssociates where AssociateID = " & Val(v_strRecID)
                CommonDB.OpenDataSet(strSQL, rs, "InfoTable")
                r_QBListID = NullB(rs.Tables(0).Rows(0)("QBID"))
                r_QBRecType = "Customer"
                r_ResultsRecType = "Associates"
                r_strRecordDescription = "Associate ID number " & v_strRecID & ", " & NullB(rs.Tables(0).Rows(0)("Descr"))

            ' A contact's QB list comes from its contact type: QBI_ListToUpdate "E" gives
            ' Employee, "V" gives Vendor, and anything else gives Customer. Contact 42 named
            ' Smith, linked, with a "V" type, is described as "Contact ID number 42, Smith (QB
            ' Vendor)". An unlinked contact gets its Results contact type in the suffix instead.
            Case "CONTACT", "CONTACTS", "CONTACTID"
                strSQL = "Select QBI_ListID as QBID, DisplayName as Descr, ContactType " & _
                "from Results_Contacts where ContactID = " & Val(v_strRecID)

                CommonDB.OpenDataSet(strSQL, rs, "InfoTable")
                r_QBListID = NullB(rs.Tables(0).Rows(0)("QBID"))
                r_QBRecType = "Don't know yet"
                r_ResultsRecType = "Contacts"
                r_strRecordDescription = "Contact ID number " & v_strRecID & ", " & NullB(rs.Tables(0).Rows(0)("Descr"))
                strContactType = NullB(rs.Tables(0).Rows(0)("ContactType"))
                strSQL = "Select QBI_ListToUpdate from Lookup_ContactTypes where Code = " & SQLString(strContactType)
                ' The second query reuses the same DataSet and table name, and its row is read as
                ' Rows(0) below, so this branch also needs a matching Lookup_ContactTypes row.
                CommonDB.OpenDataSet(strSQL, rs, "InfoTable")
                r_QBRecType = "Customer"
                If UCase(NullB(rs.Tables(0).Rows(0)("QBI_ListToUpdate"))) = "E" Then
                    r_QBRecType = "Employee"
                ElseIf UCase(NullB(rs.Tables(0).Rows(0)("QBI_ListToUpdate"))) = "V" Then
                    r_QBRecType = "Vendor"
                End If
                If r_QBListID <> "" Then
                    r_strRecordDescription = r_strRecordDescription & " (QB " & r_QBRecType & ")"
                Else
                    r_strRecordDescription = r_strRecordDescription & " (Res Contact Type " & strContactType & ")"
                End If


            ' The empty QBID column means documents are never treated as QB-linked.
            Case "DOCUMENT", "DOCUMENTS", "DOCUMENTID"
                strSQL = "Select '' as QBID, Description as Descr from Results_Documents where DocumentID = " & Val(v_strRecID)
                CommonDB.OpenDataSet(strSQL, rs, "InfoTable")
                r_QBListID = NullB(rs.Tables(0).Rows(0)("QBID"))
                r_QBRecType = ""
                r_ResultsRecType = "DOCUMENTS"
                r_strRecordDescription = "DOCUMENT ID " & v_strRecID & ", " & rs.Tables(0).Rows(0)("Descr")
            Case "EXPENSE", "EXPENSES", "EXPENSEID"
                strSQL = "Select ExpenseDescription as Descr from Results_Expenses where ExpenseID = " & Val(v_strRecID)
                CommonDB.OpenDataSet(strSQL, rs, "InfoTable")
                r_QBListID = ""
                r_QBRecType = ""
                r_ResultsRecType = "Expenses"
                r_strRecordDescription = "Expense ID number " & v_strRecID & ", " & NullB(rs.Tables(0).Rows(0)("Descr"))

            ' HOME reads no single record. The "XXX" marker only says that at least one contact is
            ' QB-linked. Clearing v_strRecID affects only this ByVal copy, not the caller's value.
            Case "HOME"
                strSQL = "Select Top 1 QBI_ListID from Results_Contacts where QBI_ListID <> ''"
                CommonDB.OpenDataSet(strSQL, rs, "InfoTable")
                If rs.Tables(0).Rows.Count > 0 Then
                    r_QBListID = "XXX"
                Else
                    r_QBListID = ""
                End If
                r_QBRecType = "Home"
                r_ResultsRecType = "Home"
                r_strRecordDescription = "Company Info"
                v_strRecID = ""

            ' Transactions carry a QBI_TxnID instead of a ListID and use a date as the
            ' description. This branch and some of the others below add that field without NullB.
            Case "INVOICE", "INVOICES", "INVOICEID"
                strSQL = "Select QBI_TxnID as QBID, InvoiceDate as Descr " & _
                "from Results_Orders where InvoiceID = " & Val(v_strRecID)
                CommonDB.OpenDataSet(strSQL, rs, "InfoTable")
                r_QBListID = NullB(rs.Tables(0).Rows(0)("QBID"))
                r_QBRecType = "Invoice"
                r_ResultsRecType = "Invoices"
                r_strRecordDescription = "Invoice ID number " & v_strRecID & ", on " & rs.Tables(0).Rows(0)("Descr")

            Case "PAYMENT", "PAYMENTS", "PAYMENTID"
                strSQL = "Select QBI_TxnID as QBID, PaymentDescription as Descr " & _
                "from Results_Payments where PaymentID = " & Val(v_strRecID)
                CommonDB.OpenDataSet(strSQL, rs, "InfoTable")
                r_QBListID = NullB(rs.Tables(0).Rows(0)("QBID"))
                r_QBRecType = "ReceivePayment"
                r_ResultsRecType = "Payments"
                r_strRecordDescription = "Payment ID number " & v_strRecID & ", " & NullB(rs.Tables(0).Rows(0)("Descr"))

            Case "PRODUCT", "PRODUCTS", "PRODUCTCODE"
                strSQL = "Select QBI_ListID as QBID, ProductDescription as Descr from Results_Products where ProductCode = " & SQLString(v_strRecID)
                CommonDB.OpenDataSet(strSQL, rs, "InfoTable")
                r_QBListID = NullB(rs.Tables(0).Rows(0)("QBID"))
                r_QBRecType = "Item"
                r_ResultsRecType = "Products"
                r_strRecordDescription = "Product Code " & v_strRecID & ", " & NullB(rs.Tables(0).Rows(0)("Descr"))

            ' Projects and sales opportunities run the same query on Results_Projects with the
            ' same types. Only the wording of the description differs.
            Case "PROJECT", "PROJECTS", "CODE"
                strSQL = "Select QBI_ListID as QBID, Description as Descr " & _
                "from Results_Projects where Code = " & SQLString(v_strRecID)
                CommonDB.OpenDataSet(strSQL, rs, "InfoTable")
                r_QBListID = NullB(rs.Tables(0).Rows(0)("QBID"))
                r_QBRecType = "Customer"
                r_ResultsRecType = "ProjOpps"
                r_strRecordDescription = "Project code " & v_strRecID & ", " & NullB(rs.Tables(0).Rows(0)("Descr"))

            Case "PURCHASE ORDERS", "PURCHASEORDERS", "PURCHASE ORDER", "PURCHASEORDER", "PURCHASEORDERID"
                strSQL = "Select QBI_TxnID as QBID, OrderDate as Descr " & _
                "from Results_PurchaseOrders where PurchaseOrderID = " & Val(v_strRecID)
                CommonDB.OpenDataSet(strSQL, rs, "InfoTable")
                r_QBListID = NullB(rs.Tables(0).Rows(0)("QBID"))
                r_QBRecType = "PurchaseOrder"
                r_ResultsRecType = "PurchaseOrders"
                r_strRecordDescription = "Purchase Order ID number " & v_strRecID & ", on " & rs.Tables(0).Rows(0)("Descr")

            Case "QUOTE", "QUOTES", "QUOTEID"
                strSQL = "Select QBI_TxnID as QBID, QuoteDate as Descr " & _
                "from Results_Quotes where QuoteID = " & Val(v_strRecID)
                CommonDB.OpenDataSet(strSQL, rs, "InfoTable")
                r_QBListID = NullB(rs.Tables(0).Rows(0)("QBID"))
                r_QBRecType = "Estimate"
                r_ResultsRecType = "Quotes"
                r_strRecordDescription = "Quote ID number " & v_strRecID & ", on " & rs.Tables(0).Rows(0)("Descr")

            Case "SALESOPPORTUNITY", "SALESOPPORTUNITIES", "SALES OPPORTUNITY", "SALES OPPORTUNITIES", "SALES OPP.", "SALES OPPS."
                strSQL = "Select QBI_ListID as QBID, Description as Descr " & _
                "from Results_Projects where Code = " & SQLString(v_strRecID)
                CommonDB.OpenDataSet(strSQL, rs, "InfoTable")
                r_QBListID = NullB(rs.Tables(0).Rows(0)("QBID"))
                r_QBRecType = "Customer"
                r_ResultsRecType = "ProjOpps"
                r_strRecordDescription = "Opp. code " & v_strRecID & ", " & NullB(rs.Tables(0).Rows(0)("Descr"))

            Case "SALES ORDERS", "SALESORDERS", "SALES ORDER", "SALESORDER", "SALESORDERID"
                strSQL = "Select QBI_TxnID as QBID, OrderDate as Descr " & _
                "from Results_SalesOrders where SalesOrderID = " & Val(v_strRecID)
                CommonDB.OpenDataSet(strSQL, rs, "InfoTable")
                r_QBListID = NullB(rs.Tables(0).Rows(0)("QBID"))
                r_QBRecType = "SalesOrder"
                r_ResultsRecType = "SalesOrders"
                r_strRecordDescription = "Sales Order ID number " & v_strRecID & ", on " & rs.Tables(0).Rows(0)("Descr")

            ' The empty QBID column keeps users on the Results side.
            Case "USER", "USERS", "USERID"
                strSQL = "Select '' as QBID, FullName as Descr from SecUsers where UserID = " & SQLString(v_strRecID)
                CommonDB.OpenDataSet(strSQL, rs, "InfoTable")
                r_QBListID = NullB(rs.Tables(0).Rows(0)("QBID"))
                r_QBRecType = ""
                r_ResultsRecType = "Users"
                r_strRecordDescription = "User ID " & v_strRecID & ", " & rs.Tables(0).Rows(0)("Descr")
            Case Else
                ' For an unknown RENVAREL every output keeps the value it came in with.
                MsgBox("Unknown RENVAREL: " & v_strRENVAREL)

        End Select

        ' Adds " (QB)" to any QB-linked description that does not already have a QB suffix. For
        ' example, linked invoice 7 becomes "Invoice ID number 7, on <date> (QB)", while the
        ' contact suffix above already prevents a second tag.
        If r_QBListID <> "" And InStr(r_strRecordDescription, "(QB") = 0 Then r_strRecordDescription = r_strRecordDescription & " (QB)"
    End Function

    ''' <summary>
    ''' Runs the SDK Attach on whichever side the record resolved to. The dialog owner is set on the
    ''' Results context in both branches.
    ''' </summary>
    Public Function BelnoRen_Attach(ByVal v_strRENVAREL As String, ByVal v_strRecID As String, ByRef frmCursor As Form) As Boolean
        Dim Ax As ContextFailureError, strQBListID As String

        strQBListID = ""
        frmCurrentForm = frmCursor
        Ax = SetUpSVContexts(v_strRENVAREL, v_strRecID, AdditionalContexts.None, strQBListID)

        If Ax = ContextFailureError.ItWorked Then
            If strQBListID = "" Then
                _SvContextResults.SetDialogOwnerByProcess()
                _SvContextResults.Attach()
            Else
                _SvContextResults.SetDialogOwnerByProcess()
                _SvContextQB.Attach()
            End If
        End If
    End Function

    ''' <summary>
    ''' Same side selection as BelnoRen_Attach, showing the record's documents.
    ''' </summary>
    Public Function BelnoRen_View(ByVal v_strRENVAREL As String, ByVal v_strRecID As String, ByRef frmCursor As Form) As Boolean
        Dim Ax As ContextFailureError, strQBListID As String

        strQBListID = ""
        frmCurrentForm = frmCursor
        Ax = SetUpSVContexts(v_strRENVAREL, v_strRecID, AdditionalContexts.None, strQBListID)

        If Ax = ContextFailureError.ItWorked Then
            If strQBListID = "" Then
                _SvContextResults.SetDialogOwnerByProcess()
                _SvContextResults.ViewDocuments()
            Else
                _SvContextResults.SetDialogOwnerByProcess()
                _SvContextQB.ViewDocuments()
            End If
        End If
    End Function

    ''' <summary>
    ''' Same side selection as BelnoRen_Attach, showing the record's note.
    ''' </summary>
    Public Function BelnoRen_Note(ByVal v_strRENVAREL As String, ByVal v_strRecID As String, ByRef frmCursor As Form) As Boolean
        Dim Ax As ContextFailureError, strQBListID As String

        strQBListID = ""
        frmCurrentForm = frmCursor
        Ax = SetUpSVContexts(v_strRENVAREL, v_strRecID, AdditionalContexts.None, strQBListID)

        If Ax = ContextFailureError.ItWorked Then
            If strQBListID = "" Then
                _SvContextResults.SetDialogOwnerByProcess()
                _SvContextResults.ViewNote()
            Else
                _SvContextResults.SetDialogOwnerByProcess()
                _SvContextQB.ViewNote()
            End If
        End If
    End Function


    ''' <summary>
    ''' Returns -1 when the contexts could not be set up, otherwise the document count of the side
    ''' the record resolved to.
    ''' </summary>
    Public Function BelnoRen_Count(ByVal v_strRENVAREL As String, ByVal v_strRecID As String,
                                     ByRef frmCursor As Form, Optional ByRef r_blnIsNote As Boolean = False) As Integer
        Dim strQBListID As String
        Dim Docs As Interop.SVault.Client.SDK.IContextDocumentList

        strQBListID = ""
        frmCurrentForm = frmCursor
        BelnoRen_Count = -1
        Docs = GetDocumentList(v_strRENVAREL, v_strRecID)

        If Docs IsNot Nothing Then
            BelnoRen_Count = Docs.Count
        End If

        Return BelnoRen_Count

    End Function

    ''' <summary>
    ''' Moves a record's documents and notes to a new QB ID. It returns 0 when the stored ID already
    ''' equals the new one, -1 when the source contexts fail, and otherwise the source document
    ''' count.
    ''' </summary>
    Public Function BelnoRen_NewQBRecord(ByVal v_strRENVAREL As String, v_strRecID As String, ByVal NewQBListID As String,
                                           ByRef frmCursor As Form) As Integer
        Dim Docs As Interop.SVault.Client.SDK.IContextDocumentList
        Dim targetDocs As Interop.SVault.Client.SDK.IContextDocumentList
        Dim strOldQBListID As String
        Dim intCount As Integer
        Dim strQBRecType As String = ""

        ' Double Check that this directive is truly for a Results record change:
        ' 1.  Make sure we still have the correct ID
        ' 2.  Make sure the Customer ID is being changed, not something else.
        strOldQBListID = ""
        ' Only the stored QB ID is wanted here. The literal arguments take the other outputs and
        ' discard them.
        GetCurRecordInfo(v_strRENVAREL, v_strRecID, "", "", strOldQBListID, "")
        If strOldQBListID = NewQBListID Then Exit Function

        frmCurrentForm = frmCursor
        BelnoRen_NewQBRecord = -1
        ' This call runs SetUpSVContexts in None mode, which stores the record's QB type. The
        ' SecondaryGivenRecID call below depends on that stored type.
        Docs = GetDocumentList(v_strRENVAREL, v_strRecID)
        If Docs IsNot Nothing Then
            intCount = Docs.Count
            BelnoRen_NewQBRecord = intCount
            If intCount > 0 Then
                ' Points the second QB context at the record under the new ID, and the documents
                ' read above move there.
                SetUpSVContexts(v_strRENVAREL, v_strRecID, AdditionalContexts.SecondaryGivenRecID, NewQBListID)
                targetDocs = _SvContextQB2.ContextState.GetDocuments()
                AppendDocumentList(Docs, targetDocs)
            End If

        End If

        ' copy the notes if needed:
        Dim Notes As Interop.SVault.Client.SDK.IContextNoteList = GetNotes(v_strRENVAREL, v_strRecID)
        Dim targetNotes As Interop.SVault.Client.SDK.IContextNoteList
        Dim intCount2 As Integer
        Dim intIdx As Integer
        Dim NextNote As Interop.SVault.Client.SDK.IContextNote

        If Notes IsNot Nothing Then
            intCount2 = Notes.Count
            If intCount2 > 0 Then
                SetUpSVContexts(v_strRENVAREL, v_strRecID, AdditionalContexts.SecondaryGivenRecID, NewQBListID)

                targetNotes = _SvContextQB2.ContextState.GetNotes()
                ' Notes go from the last ordinal to the first. Each one is added to the target
                ' with its urgency, name and description, then deleted from the source, so the
                ' notes move rather than being copied.
                For intIdx = intCount2 - 1 To 0 Step -1
                    NextNote = Notes.TryGetByOrdinal(intIdx)
                    If NextNote IsNot Nothing Then
                        targetNotes.AddNote(NextNote.Urgent, NextNote.Name, NextNote.Description)
                        NextNote.Delete()
                    End If

                Next

            End If
        End If

    End Function


    ''' <summary>
    ''' Same document move as BelnoRen_NewQBRecord, without the unchanged-ID check and without
    ''' notes.
    ''' </summary>
    Public Function BelnoRen_QBToQB(ByVal v_strRENVAREL As String, v_strRecID As String, ByVal NewQBListID As String,
                                      ByRef frmCursor As Form) As Integer
        Dim Docs As Interop.SVault.Client.SDK.IContextDocumentList
        Dim targetDocs As Interop.SVault.Client.SDK.IContextDocumentList

        ' The return value is -1 when the source contexts fail, otherwise the number of source
        ' documents found before the move.
        frmCurrentForm = frmCursor
        BelnoRen_QBToQB = -1
        Docs = GetDocumentList(v_strRENVAREL, v_strRecID)
        If Docs IsNot Nothing Then
            Dim intCount As Integer = Docs.Count
            BelnoRen_QBToQB = intCount
            If intCount > 0 Then
                ' Depends on the GetDocumentList call just above to have stored the QB record type
                ' that SecondaryGivenRecID reuses.
                SetUpSVContexts(v_strRENVAREL, v_strRecID, AdditionalContexts.SecondaryGivenRecID, NewQBListID)
                targetDocs = _SvContextQB2.ContextState.GetDocuments()
                AppendDocumentList(Docs, targetDocs)
            End If

        End If
    End Function


    ''' <summary>
    ''' Moves the documents of the source record into the target record's secondary context.
    ''' </summary>
    Public Function BelnoRen_CombineTwoRecords(ByVal v_strRENVAREL As String, v_strRecIDSource As String,
                                                 ByVal v_strRecIDTarget As String, ByRef frmCursor As Form) As ContextFailureError
        Dim Docs As Interop.SVault.Client.SDK.IContextDocumentList
        Dim targetDocs As Interop.SVault.Client.SDK.IContextDocumentList
        Dim strQBListID As String

        strQBListID = ""
        frmCurrentForm = frmCursor
        BelnoRen_CombineTwoRecords = -1
        Docs = GetDocumentList(v_strRENVAREL, v_strRecIDSource)
        If Docs IsNot Nothing Then
            Dim intCount As Integer = Docs.Count

            If intCount > 0 Then
                ' SecondaryGetRecID looks up the target record itself and commits its message on
                ' the matching …2 context, leaving the primary contexts on the source record.
                SetUpSVContexts(v_strRENVAREL, v_strRecIDTarget, AdditionalContexts.SecondaryGetRecID, "")
                If strQBListID = "" Then
                    targetDocs = _SvContextResults2.ContextState.GetDocuments()
                Else
                    targetDocs = _SvContextQB2.ContextState.GetDocuments()
                End If
                AppendDocumentList(Docs, targetDocs)
            End If
        End If
    End Function

    ''' <summary>
    ''' UseBelnoRen is forced to "Y" so the check runs even when integration is off, then
    ''' restored. A successful check leaves the Results contexts open.
    ''' </summary>
    Public Function BelnoRen_Verify(ByRef frmCursor As Form) As Boolean
        Dim strSavedState As String, Ax As ContextFailureError

        If frmCursor IsNot Nothing Then QBIDAO.HourGlassCursor(frmCursor)

        'use this if you just want to verify you can code BelnoRen
        strSavedState = Sys.Configuration.UseBelnoRen
        Sys.Configuration.UseBelnoRen = "Y"
        ' Failure messages, where there are any, come from InitiateContext_Results. Only success
        ' gets its own message here.
        Ax = InitiateContext_Results()
        If Ax = ContextFailureError.ItWorked Then
            MsgBox("BelnoRen is working")
            BelnoRen_Verify = True
        Else
            BelnoRen_Verify = False
        End If
        ' The saved value is restored whether or not the check succeeded.
        Sys.Configuration.UseBelnoRen = strSavedState
        If frmCursor IsNot Nothing Then QBIDAO.NormalCursor(frmCursor)
    End Function

    ''' <summary>
    ''' Returns Nothing when setup fails. Otherwise it returns the document list of the Results
    ''' context, or of the QB context when the record has a QB ID.
    ''' </summary>
    Public Function GetDocumentList(ByVal v_strRENVAREL As String, ByVal v_strRecID As String) As Interop.SVault.Client.SDK.IContextDocumentList
        Dim Ax As ContextFailureError, strQBListID As String

        strQBListID = ""
        GetDocumentList = Nothing
        Ax = SetUpSVContexts(v_strRENVAREL, v_strRecID, AdditionalContexts.None, strQBListID)
        If Ax = ContextFailureError.ItWorked Then
            If strQBListID = "" Then
                GetDocumentList = _SvContextResults.ContextState.GetDocuments()
            Else
                GetDocumentList = _SvContextQB.ContextState.GetDocuments()
            End If
        End If
    End Function

    ''' <summary>
    ''' Same side selection as GetDocumentList, for the note list.
    ''' </summary>
    Public Function GetNotes(ByVal v_strRENVAREL As String, ByVal v_strRecID As String) As Interop.SVault.Client.SDK.IContextNoteList
        Dim Ax As ContextFailureError, strQBListID As String

        strQBListID = ""
        GetNotes = Nothing
        Ax = SetUpSVContexts(v_strRENVAREL, v_strRecID, AdditionalContexts.None, strQBListID)
        If Ax = ContextFailureError.ItWorked Then
            If strQBListID = "" Then
                GetNotes = _SvContextResults.ContextState.GetNotes()
            Else
                GetNotes = _SvContextQB.ContextState.GetNotes()
            End If
        End If
    End Function

    ''' <summary>
    ''' Passes each document of the first list to the second list's MoveDocumentHere. Ordinals for
    ''' which TryGetByOrdinal returns Nothing are skipped.
    ''' </summary>
    Public Function AppendDocumentList(ByVal sourceDocs As Interop.SVault.Client.SDK.IContextDocumentList,
                                       ByRef targetDocs As Interop.SVault.Client.SDK.IContextDocumentList) As Boolean
        Dim intIdx As Integer
        Dim NextDoc As Interop.SVault.Client.SDK.IContextDocument
        Dim intCount As Integer

        intCount = sourceDocs.Count
        For intIdx = 0 To intCount

            NextDoc = sourceDocs.TryGetByOrdinal(intIdx)
            If NextDoc IsNot Nothing Then
                targetDocs.MoveDocumentHere(NextDoc)
            End If
        Next

    End Function

    ''' <summary>
    ''' Closes all four contexts and clears them, so the next InitiateContext call on either side
    ''' builds its contexts again. The SDK objects are unloaded but remain referenced.
    ''' </summary>
    Public Sub BelnoRen_Close()

        If _SvContextResults IsNot Nothing Then
            _SvContextResults.Close()
            _SvContextResults = Nothing
        End If

        If _SvContextResults2 IsNot Nothing Then
            _SvContextResults2.Close()
            _SvContextResults2 = Nothing
        End If

        If _SvContextQB IsNot Nothing Then
            _SvContextQB.Close()
            _SvContextQB = Nothing
        End If

        If _SvContextQB2 IsNot Nothing Then
            _SvContextQB2.Close()
            _SvContextQB2 = Nothing
        End If

        ' A failed Results unload shows a message, and Resume Next carries on to the QB unload.
        ' Failures of the QB unload are ignored.
        If _EltaBexResults IsNot Nothing Then
            On Error GoTo NotEndBelnoRenError

            _EltaBexResults.Unload()
            On Error GoTo 0
        End If

        If _EltaBexQB IsNot Nothing Then
            On Error Resume Next
            _EltaBexQB.Unload()
            On Error GoTo 0
        End If

        _newItem = Nothing
        qbDataAccess = Nothing

        Exit Sub

NotEndBelnoRenError:
        MsgBox("BelnoRen could not unload -- you need to update BelnoRen to prevent an error when Results is closed" & vbCrLf & Err.Description)
        Resume Next
    End Sub

    ''' <summary>
    ''' Diagnostic routine. End stops the process at once, without BelnoRen_Close.
    ''' </summary>
    Public Sub BelnoRen_ExitTest(ByVal strWhen As String)
        Dim SI2 As Interop.SVault.Client.SDK.IBelnoRenClientSDK

        ' Creates a separate SDK instance that is only unlocked and is not stored in the module.
        If MsgBox(strWhen & " Doing belnoren test with end -- do sv stuff?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            On Error GoTo SmartExitErr
            SI2 = CType(Activator.CreateInstance(TypeFromProgId("BelnoRen.Client.SDK")), Interop.SVault.Client.SDK.IBelnoRenClientSDK)
            SI2.Unlock("Results")
            On Error GoTo 0
        End If
        If MsgBox("Do End Now?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            End
        End If
        Exit Sub

' After a creation or unlock error, the sub ends here, so the "Do End Now?" question is not asked.
SmartExitErr:
        MsgBox("SmartExitErr" & Err.Description)
    End Sub

    ''' <summary>
    ''' Same as BelnoRen_NewQBRecord, except that it trusts the caller's old ID instead of reading
    ''' it again.
    ''' </summary>
    Public Function BelnoRen_UpdQBRecord(ByVal v_strRENVAREL As String, ByVal v_strRecID As String, ByVal v_strNewQBListID As String,
                                           v_strOldQBListID As String, ByRef frmCursor As Form) As Integer
        Dim Docs As Interop.SVault.Client.SDK.IContextDocumentList
        Dim targetDocs As Interop.SVault.Client.SDK.IContextDocumentList


        ' if the QBListID is changing, copy all unprotected documents and notes into the new QBListID
        ' if the QBListID is unchanged, then the original QBListID should have already been done.
        ' If it's now deleted, we probably do not want to overwrite the node if it's still connected -- so leave it

        If v_strOldQBListID = v_strNewQBListID Then Exit Function


        frmCurrentForm = frmCursor
        BelnoRen_UpdQBRecord = -1
        Docs = GetDocumentList(v_strRENVAREL, v_strRecID)
        If Docs IsNot Nothing Then
            Dim intCount As Integer = Docs.Count
            BelnoRen_UpdQBRecord = intCount
            If intCount > 0 Then
                ' The SecondaryGivenRecID setup reuses the QB record type stored by the
                ' GetDocumentList call just above.
                SetUpSVContexts(v_strRENVAREL, v_strRecID, AdditionalContexts.SecondaryGivenRecID, v_strNewQBListID)
                targetDocs = _SvContextQB2.ContextState.GetDocuments()
                AppendDocumentList(Docs, targetDocs)
            End If
        End If

        ' copy the notes if needed:
        Dim Notes As Interop.SVault.Client.SDK.IContextNoteList = GetNotes(v_strRENVAREL, v_strRecID)
        Dim targetNotes As Interop.SVault.Client.SDK.IContextNoteList
        Dim intCount2 As Integer
        Dim intIdx As Integer
        Dim NextNote As Interop.SVault.Client.SDK.IContextNote

        If Notes IsNot Nothing Then
            intCount2 = Notes.Count
            If intCount2 > 0 Then
                SetUpSVContexts(v_strRENVAREL, v_strRecID, AdditionalContexts.SecondaryGivenRecID, v_strNewQBListID)

                targetNotes = _SvContextQB2.ContextState.GetNotes()
                ' As in BelnoRen_NewQBRecord, notes go from the last ordinal to the first, and
                ' each is added to the target and then deleted from the source.
                For intIdx = intCount2 - 1 To 0 Step -1
                    NextNote = Notes.TryGetByOrdinal(intIdx)
                    If NextNote IsNot Nothing Then
                        targetNotes.AddNote(NextNote.Urgent, NextNote.Name, NextNote.Description)
                        NextNote.Delete()
                    End If
                Next
            End If
        End If
    End Function

End Module
