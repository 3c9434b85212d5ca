' Reconciles customer and job records kept in the Results database with QuickBooks list entries,
' and reads QBI settings from the ini file. FixBadQBIData walks every contact that has a
' QBI_ListID and looks it up through GetQBInfo3. Where QuickBooks reports a parent, it asks
' OffWithTheJob for the expected list ID, then either logs a needed merge or rewrites the stored
' ID. GetCustJobListID turns a top-level customer list ID plus a project code into a job list ID.
' It caches answers in a static caret-delimited string. GetInvoiceInfo and GetPaymentInfo read
' single rows from the order and payment tables.
Imports CommonDBLayer
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Partial Module QBIGlobals

    ''' <summary>
    ''' Declared as Object but compared with "" in fnDMATesting, where an empty value makes it call
    ''' QBIMain.SetIniFileName before any ini read.
    ''' </summary>
    Public g_strIniFileName As Object

    ''' <summary>
    ''' txtA, when given, shows a running count of processed contacts. Any non-empty text in txtExit
    ''' stops the loop before the next contact. "Done" is shown even when the opening query fails.
    ''' </summary>
    Public Sub FixBadQBIData(Optional ByRef txtA As TextBox = Nothing, Optional ByRef txtExit As TextBox = Nothing)

        '    This routine reads all QBILink records, checks to see if they have a parent, and if they do, does they
        '    parent in Results match QB's parent.    Any mision matches are printed out for manual...... manual or "thinking"

        Dim strSQL As String
        Dim rs_Working As Object = Nothing    'You **MUST** initialize object variables!!!!!!! DON"T:  rs_Working = New Object
        Dim rs_NewContact As Object = Nothing    'Call me stupid - better remember it.  Maybe.
        Dim strResultsName As String
        Dim i As Integer
        Dim dt As New DataTable
        ' Only (1,1) and (2,1) are filled: the entity type and the value handed to GetQBInfo3 as
        ' the lookup key.
        Dim strArray(10, 10) As String
        Dim strTopName As String
        Dim strLogName As String
        Dim lngContactID As Integer

        Dim lngTemp As Integer
        Dim strQBName As String
        Dim strParentName As String
        Dim strExpectedListID As String

        strLogName = ""
        strExpectedListID = ""

        If txtExit IsNot Nothing Then txtExit.Text = ""

        ' Runs before any QuickBooks lookup or log call in this routine.
        QBIXML.SetQBIMainVariables()

        LogMe("", 998)
        LogMe("Start Fix On", 998)

        strSQL = "select ContactID, DisplayName, QBI_ListID from Results_Contacts "
        ' In SQL the comparison with '' keeps only rows whose QBI_ListID is non-null and
        ' non-empty. Ordering by DisplayName makes the log alphabetical.
        strSQL &= " WHERE QBI_ListID > ''  Order By DisplayName"

        If Program.CommonDB.OpenSQL(strSQL, rs_Working, , False) Then

            ' rs_Working is a two-dimensional array of rows by columns: 0 is ContactID, 1 is
            ' DisplayName, 2 is QBI_ListID.
            For i = 0 To UBound(rs_Working)
                If txtExit IsNot Nothing Then
                    If txtExit.Text <> "" Then
                        Exit For
                    End If
                End If
                lngTemp += 1
                If txtA IsNot Nothing Then
                    txtA.Text = lngTemp
                    Application.DoEvents()
                End If

                lngContactID = rs_Working(i, 0)
                ' Despite its name this holds the QBI_ListID from column 2, and that ID is what
                ' gets looked up.
                strResultsName = rs_Working(i, 2)
                strArray(1, 1) = "Customer"
                strArray(2, 1) = strResultsName
                GetQBInfo3("CustVendGetEditSeq.txt", strArray, dt, False)

                ' "*LAST*BADS" in row 1, column 0 marks a failed lookup. The contact is then
                ' logged as "Not in QB" with an empty parent, so no correction is tried.
                If GetDTValue(dt, 1, 0) <> "*LAST*BADS" Then
                    strParentName = GetDTValue(dt, "<ParentRef><FullName>", 1)
                    strQBName = GetDTValue(dt, "<FullName>", 1)

                Else
                    strParentName = ""
                    strQBName = "Not in QB"
                End If

                strTopName = "" & lngContactID & " - " & rs_Working(i, 1) & " - " & strResultsName
                strTopName &= " QB: " & strQBName & " Parent: " & strParentName
                LogMe(strTopName, 998)
                ' Only contacts that QuickBooks places under a parent are corrected; top-level
                ' ones are just logged.
                If strParentName <> "" Then

                    ' The QuickBooks full name goes to OffWithTheJob, and the list ID logged and
                    ' used below is whatever it leaves in strExpectedListID.
                    OffWithTheJob(GetDTValue(dt, "<FullName>", 1), strLogName, strExpectedListID)
                    LogMe("  should be " & strExpectedListID, 998)
                    ' And NOW let's check if it's only a name change (Easy)
                    strSQL = "Select ContactID from Results_Contacts where QBI_ListID = " & SQLString(strExpectedListID)
                    ' If another contact already carries the expected list ID, its ContactID is
                    ' only logged (overwriting lngContactID for this pass) and nothing is merged.
                    ' Otherwise this contact's stored ID is replaced.
                    If Program.CommonDB.OpenSQL(strSQL, rs_NewContact, , False) Then

                        If IsArray(rs_NewContact) Then

                            lngContactID = rs_NewContact(0, 0)
                            LogMe("  Need to combine with contact id " & lngContactID, 998)

                        Else
                            ' Ya gotta make the change......
                            LogMe("  Changing its QB List ID", 998)
                            strSQL = "Update Results_Contacts set QBI_ListID = " & SQLString(strExpectedListID) & " "
                            strSQL &= " Where ContactID = " & lngContactID

                            ' The update's outcome is not checked; the loop carries on with the
                            ' next contact.
                            Program.CommonDB.ExecuteSQL(strSQL)

                        End If


                    End If

                End If
            Next
        End If
        MsgBox("Done")

    End Sub

    ''' <summary>
    ''' The two Static variables make the ini read happen once per process. Later calls return the
    ''' cached flag even if the ini file changes.
    ''' </summary>
    Public Function fnDMATesting() As Boolean
        Static m_blnDMATesting As Boolean
        Static m_blnDMATesting_read As Boolean

        ' Before the first read, an empty ini file name is resolved, setting the main QBI
        ' variables first when g_strThisPath is still empty.
        If m_blnDMATesting_read = False Then
            If g_strIniFileName = "" Then
                If g_strThisPath = "" Then
                    QBIXML.SetQBIMainVariables()
                End If
                QBIMain.SetIniFileName()
            End If

            ' Only an exact "Y" gives True; "y" or "1" give False because the value is neither
            ' upper-cased nor converted.
            m_blnDMATesting = (GetIniParam("[QBI]", "DMATesting", "N") = "Y")
            m_blnDMATesting_read = True

        End If

        Return m_blnDMATesting

    End Function

    ''' <summary>
    ''' Each cache entry in l_strReverse has the form ^key^listid^fullname^, where the key is the
    ''' top list ID followed directly by the project code. Misses and fallbacks are cached as well
    ''' as matches. r_strFullName receives the matched QuickBooks full name.
    ''' </summary>
    Public Function GetCustJobListID(ByRef v_strTopListID As String, ByRef v_strProjCode As String, Optional ByRef r_strFullName As Object = Nothing) As String
        'This routine was introduced becasue a problem was found matching Cust:Job Names in QBID.

        Dim strSQL As String
        Dim strArray(10, 1) As String
        Dim dt As New DataTable
        Dim strCustomerName As String
        Dim i As Integer
        Static l_strReverse As String
        Dim p As Integer
        Dim strResult As String = ""
        Dim m As Integer
        Dim rs As CommonDBLayer.Arrayset = Nothing
        Dim strCustJob As String

        On Error GoTo L0
1147:   p = InStr(l_strReverse, "^" & v_strTopListID & v_strProjCode & "^")

        LogMe("GCJ Start: " & v_strTopListID & " " & v_strProjCode & " " & p & " " & l_strReverse, 555)
        ' Worked example with top "A", project "P1" and cache "^AP1^L9^Full^": InStr gives p = 1.
        ' Then p = 1 + 3 + 2 = 6, the start of "L9". The next caret is at 8, so Mid(6, 2) = "L9".
        ' Then p = 9, the next caret is at 13, and the full name is Mid(9, 4) = "Full".
        If p > 0 Then
            p = p + Len(v_strTopListID & v_strProjCode) + 2
            m = InStr(p, l_strReverse, "^")
1247:       GetCustJobListID = Mid(l_strReverse, p, m - p)
            p = m + 1
1347:       m = InStr(p, l_strReverse, "^")
            r_strFullName = Mid(l_strReverse, p, m - p)
            LogMe("GCJ Static return: " & GetCustJobListID & " " & r_strFullName, 555)

            Exit Function
        End If


        ' Default answer when no job-level match is found: the top-level customer's own list ID.
        GetCustJobListID = v_strTopListID


1447:   If GetIniCheckboxBoolean("ImportJobsAsProjects", False) Then

            ' When projects are imported from jobs, a project row with a non-empty QBI_ListID wins
            ' outright. That early exit skips adding the result to the cache.
            strSQL = "Select QBI_ListID, Code from Results_Projects where Code = " & SQLString(v_strProjCode)
            If Program.CommonDB.OpenArraySet(strSQL, rs) Then

                GetCustJobListID = NullB(rs.Fields.Item("QBI_ListID").value)

                If Len(GetCustJobListID) > 0 Then
1547:               r_strFullName = UnReverseCustJob(rs.Fields.Item("Code").value)
                    Exit Function
                End If
            End If
        End If

        ' "?" stays as the full name, and is cached, if the customer lookup below fails.
        r_strFullName = "?"

1647:   strArray(1, 1) = "Customer"
        ' A lookup counts as found only when the count in row 0 is exactly 1 and the failure
        ' marker is absent.
        strArray(2, 1) = v_strTopListID
1747:   GetQBInfo3("CustVendGetEditSeq.txt", strArray, dt, False)
        LogMe("GCJ GetTopInfo [" & v_strTopListID & "] " & Val(GetDTValue(dt, 0, 0)) & " - " & GetDTValue(dt, 0, 1), 555)
        If Val(GetDTValue(dt, 0, 0)) = 1 And GetDTValue(dt, 1, 0) <> "*LAST*BADS" Then

1847:       strCustomerName = GetDTValue(dt, "<FullName>", 1)
            r_strFullName = strCustomerName

            If v_strProjCode <> "" Then
                ' Appending ":" guarantees a hit, so only the text before the first colon is used.
                ' For example, "Kitchen:Phase 2" searches for names starting "Smith:Kitchen" under
                ' customer "Smith".
                p = InStr(v_strProjCode & ":", ":")
                strCustJob = Trim(Left(v_strProjCode, p - 1))
1947:           strCustomerName = strCustomerName & ":" & strCustJob
                LogMe("GCJ Search [" & strCustomerName & "]", 555)

                Get25QBRecs3("CustomerName", strCustomerName, "01/01/1980", dt, 55, "", "All", "StartsWith", "", "ZZZY", "ZZZY", "")

                ' Every returned row is checked in order. OffWithTheJob reduces each full name to
                ' a project form, compared case-insensitively with the whole project code. The
                ' first equal one supplies the ListID.
                For i = 1 To Val(GetDTValue(dt, 0, 0))

2047:               strCustomerName = GetDTValue(dt, "<FullName>", i)
                    LogMe("GCJ check [" & strCustomerName & "]", 555)
2147:               OffWithTheJob(strCustomerName, strResult, "*don't care*")
                    LogMe("GCJ comp [" & strResult & "]" & "[" & v_strProjCode & "]", 555)
                    If UCase(strResult) = UCase(v_strProjCode) Then
2247:                   GetCustJobListID = GetDTValue(dt, "<ListID>", i)
                        r_strFullName = strCustomerName
                        Exit For
                    End If
                Next
            End If
        End If
        ' The cache stops growing once it reaches 8000 characters; existing entries are still
        ' served.
        If Len(l_strReverse) < 8000 Then
            l_strReverse = l_strReverse & "^" & v_strTopListID & v_strProjCode & "^" & GetCustJobListID & "^" & r_strFullName & "^"
        End If
2347:   LogMe("" & v_strTopListID & " - " & v_strProjCode & " matched to: " & r_strFullName, 9)

        Exit Function

L0:

        ' Erl reports the numeric line label where the error happened, and the cache text is
        ' included to help diagnose parsing failures.
        MsgBox("Please report GCJL Error: " & Err.Number & " " & Err.Erl & vbNewLine & Err.Description & vbNewLine & p & "[" & l_strReverse)

        ' Execution continues at the next statement, so the function may return a partly set
        ' result after the message.
        Resume Next

    End Function

    ''' <summary>
    ''' Unlike GetCustJobListID, there is no project-table step and no error handler. v_strProjCode
    ''' is ByRef, so the caller's variable is cut back to its text before the first colon.
    ''' </summary>
    Public Function GetCustJobListID_OLD(ByRef v_strTopListID As String, ByRef v_strProjCode As String, Optional ByRef r_strFullName As Object = Nothing) As String

        Dim strArray(10, 1) As String
        Dim dt As New DataTable
        Dim strCustomerName As String
        Dim i As Integer
        Static l_strReverse As String
        Dim p As Integer
        Dim m As Integer

        Dim l_strProjParts(10) As String
        Dim l_counter As Integer
        Dim l_strParentProject As String
        Dim l_blnMatched As Boolean
        Dim l_strCacheKey As String

        ' The key is built before v_strProjCode is shortened, so lookups and stores use the
        ' caller's original text.
        l_strCacheKey = v_strTopListID & v_strProjCode
        p = InStr(l_strReverse, "^" & l_strCacheKey & "^")
        If p > 0 Then
            p = p + Len(v_strTopListID & v_strProjCode) + 2
            m = InStr(p, l_strReverse, "^")
            GetCustJobListID_OLD = Mid(l_strReverse, p, m - p)
            p = m + 1
            m = InStr(p, l_strReverse, "^")
            r_strFullName = Mid(l_strReverse, p, m - p)

            Exit Function
        End If


        strArray(1, 1) = "Customer"
        strArray(2, 1) = v_strTopListID

        GetQBInfo3("CustVendGetEditSeq.txt", strArray, dt, False)

        ' A failed customer lookup, or an empty job search further down, falls back to the
        ' top-level list ID.
        If (Val(GetDTValue(dt, 0, 0)) = 1) And (GetDTValue(dt, 1, 0) <> "*LAST*BADS") Then
            strCustomerName = GetDTValue(dt, "<FullName>", 1)  'Strip off the children
            r_strFullName = strCustomerName

            l_counter = 0

            ' Example: "Phase 2:Kitchen:North" keeps "Phase 2" for the search. The loop stores
            ' "KITCHEN" and "NORTH" in l_strProjParts(1) and (2).
            m = InStr(v_strProjCode, ":")

            If m > 0 Then
                l_strParentProject = Mid(v_strProjCode, m + 1)

                ' The cache key below still uses the value as it was passed in.
                v_strProjCode = Trim(Left(v_strProjCode, m - 1))

                'Now... we have a project=customer:parentproject
                Do While Len(l_strParentProject) <> 0
                    m = InStr(l_strParentProject & ":", ":")
                    l_counter = l_counter + 1
                    l_strProjParts(l_counter) = UCase(Trim(Left(l_strParentProject, m - 1)))

                    l_strParentProject = Trim(Mid(l_strParentProject, m + 1))
                Loop
            End If

            ' The search is a prefix match on "Customer:Project".
            strCustomerName = strCustomerName & ":" & v_strProjCode

            Get25QBRecs3("CustomerName", strCustomerName, "01/01/1980", dt, 35, "", "All", "StartsWith", "", "ZZZY", "ZZZY", "")

            ' Row 1 is taken by default. When parent parts exist, rows from 2 onward are scanned
            ' for a full name containing ":" plus every part, upper-cased, and the first such row
            ' replaces it.
            If (Val(GetDTValue(dt, 0, 0)) > 0) And (GetDTValue(dt, 1, 0) <> "*LAST*BADS") Then
                GetCustJobListID_OLD = GetDTValue(dt, "<ListID>", 1)
                r_strFullName = GetDTValue(dt, "<FullName>", 1)
                If l_counter > 0 Then
                    For i = 2 To Val(GetDTValue(dt, 0, 0))
                        l_blnMatched = True
                        l_strParentProject = UCase(GetDTValue(dt, "<FullName>", i))
                        For m = 1 To l_counter

                            If InStr(l_strParentProject, ":" & l_strProjParts(m)) = 0 Then
                                l_blnMatched = False
                            End If
                        Next
                        If l_blnMatched Then
                            GetCustJobListID_OLD = GetDTValue(dt, "<ListID>", i)
                            r_strFullName = GetDTValue(dt, "<FullName>", i)
                            Exit For

                        End If
                    Next
                End If
            Else
                GetCustJobListID_OLD = v_strTopListID
            End If
        Else
            GetCustJobListID_OLD = v_strTopListID
        End If


        ' Same cache format and 8000-character cap as GetCustJobListID, but in its own static
        ' string.
        If Len(l_strReverse) < 8000 Then
            l_strReverse = l_strReverse & "^" & l_strCacheKey & "^" & GetCustJobListID_OLD & "^" & r_strFullName & "^"
        End If


    End Function

    Public Function GetCustListID(v_strCustName As String) As String
        'This is a very simple function to get the ListID for a specific 
        'Customer Name - which must be a "base level" Customer.
        'If not found, the entire import process is aborted.

        Dim strArray(10, 1) As String
        Dim dt As New DataTable

        strArray(1, 1) = "Customer"
        ' The search is by prefix with a single-record limit, so the ListID belongs to the first
        ' record the search returns.
        Get25QBRecs3("CustomerName", v_strCustName, "01/01/1980", dt, 1, "", "All", "StartsWith", "", "ZZZY", "ZZZY", "")
        If (Val(GetDTValue(dt, 0, 0)) > 0) And (GetDTValue(dt, 1, 0) <> "*LAST*BADS") Then
            GetCustListID = GetDTValue(dt, "<ListID>", 1)
        Else
            ' End terminates the whole application, not just the import.
            MsgBox("Critical failure looking up: " & v_strCustName)
            End
        End If
    End Function

    Public Function GetIniCheckboxBoolean(v_strIniLine As String, v_blnDefault As Boolean) As Boolean
        'Note: I'm boolean on this one..... returns a boolean value....

        'This is a function, because I keep goofing up the syntax of the (Normally) parts of the 
        '   default values from the ini file with a Y or N in them. 

        Dim strResults As String
        Dim strDefault As Integer

        ' strDefault is an Integer, so "1" or "0" from IIf becomes 1 or 0 before being passed to
        ' GetIniParam as the default.
        strDefault = IIf(v_blnDefault, "1", "0")


        strResults = GetIniParam("[QBI]", v_strIniLine, strDefault)
        ' Any value starting with Y or y counts as true. Otherwise Val must equal 1: "1" and "1.0"
        ' give True, while "N", "0", "2" or an empty value give False.
        If Left(strResults.ToUpper, 1) = "Y" Then strResults = "1"

        Return Val(strResults) = 1

    End Function

    Public Function GetIniCheckboxString(v_strIniLine As String, v_strDefault As String) As String
        Dim l_strReturnValue As String
        ' Reduces the setting to its first upper-cased character and maps "1" to "Y". Everything
        ' else that is not "Y" becomes "N", so "yes" gives "Y" and "0" or an empty value give "N".
        l_strReturnValue = Left(GetIniParam("[QBI]", v_strIniLine, v_strDefault).ToUpper, 1)
        If l_strReturnValue = "1" Then l_strReturnValue = "Y"
        If l_strReturnValue <> "Y" Then l_strReturnValue = "N"

        Return l_strReturnValue
    End Function

    ''' <summary>
    ''' Returns the first column (the amount) through Val, and fills the ByRef outputs from the
    ''' first row only. With no row, the outputs keep the caller's values and the result is 0.
    ''' l_ArryOut is cleared at the start and receives the raw array at the end, exposing TaxRate,
    ''' ClassCode and any v_strOtherFields columns from index 7 on. v_strOtherFields must start with
    ''' a comma, as it is appended straight after ClassCode.
    ''' </summary>
    Public Function GetInvoiceInfo(l_lngInvoiceID As Integer, ByRef r_curInvoiceTax As Decimal, ByRef r_curBalDue As Decimal, ByRef r_strJobName As String, ByRef r_strSalesRep As String, ByRef r_lngContactID As Integer, Optional ByRef r_strQBIListID As String = "", Optional ByRef l_ArryOut As Object = Nothing, Optional v_strDoingWhat As String = "Invoice", Optional v_strOtherFields As String = "") As Decimal
        ' Basically - given an invoiceid, go get the values from Orders that the Caller wants.

        On Error GoTo L0

        Dim strSQL As String
        Dim rs As Object = Nothing

5:      l_ArryOut = rs    'Just love having the caller clear this for us.... sure..... officially clear it!

10:     strSQL = "Select InvoiceAmount, TaxAmount, BalanceDueAmount, CategoryCode as JobName, SalesRep, ContactID, QBI_TxnID, TaxRate, ClassCode " & v_strOtherFields & " "
15:     strSQL &= " From Results_Orders "
20:     strSQL &= "Where InvoiceID = " & l_lngInvoiceID


        ' The table, ID column and amount column are swapped by plain text replacement, tested
        ' case-insensitively in this order. For example, "SalesOrder" reads Results_SalesOrders by
        ' SalesOrderID with TotalAmount. The replacement also touches any matching text in
        ' v_strOtherFields.
        If v_strDoingWhat <> "" And (InStr(v_strDoingWhat.ToUpper, "SALESORD") > 0) Then
            strSQL = Replace(strSQL, "_Orders", "_SalesOrders")
            strSQL = Replace(strSQL, "InvoiceID", "SalesOrderID")
            strSQL = Replace(strSQL, "InvoiceAmount", "TotalAmount")
        ElseIf v_strDoingWhat <> "" And (InStr(v_strDoingWhat.ToUpper, "PURCHASEORD") > 0) Then
            strSQL = Replace(strSQL, "_Orders", "_PurchaseOrders")
            strSQL = Replace(strSQL, "InvoiceID", "PurchaseOrderID")
            strSQL = Replace(strSQL, "InvoiceAmount", "TotalAmount")
        ElseIf v_strDoingWhat <> "" And (InStr(v_strDoingWhat.ToUpper, "QUOTE") > 0) Then

            strSQL = Replace(strSQL, "_Orders", "_Quotes")
            strSQL = Replace(strSQL, "InvoiceID", "QuoteID")
            strSQL = Replace(strSQL, "InvoiceAmount", "QuoteAmount")

        End If


25:     If Program.CommonDB.OpenSQL(strSQL, rs, , False) Then


30:         If IsArray(rs) Then
35:             GetInvoiceInfo = Val(rs(0, 0))
40:             r_curInvoiceTax = Val(rs(0, 1))
45:             r_curBalDue = Val(rs(0, 2))
50:             r_strJobName = rs(0, 3)
55:             r_strSalesRep = rs(0, 4)
60:             r_lngContactID = Val(rs(0, 5))
65:             r_strQBIListID = rs(0, 6)

80:
            End If
85:
        End If
        ' Clean up a bit for the next guy

90:     l_ArryOut = rs    'Just love having the caller clear this for us.... sure..... officially clear it!

        Exit Function

L0:

        MsgBox("Please report Get Invoice Info error: " & Erl() & " " & ErrorToString())
        ' After the message, execution resumes at the following statement rather than leaving the
        ' function.
        Resume Next
    End Function

    ''' <summary>
    ''' v_strOtherFields must begin with a comma. The opened arrayset is handed back through
    ''' l_ArryOut, and the result is 0 if the query does not open.
    ''' </summary>
    Public Function GetPaymentInfo(l_lngPaymentID As Integer, Optional ByRef l_ArryOut As CommonDBLayer.Arrayset = Nothing, Optional v_strOtherFields As String = "") As Double

        On Error GoTo L0

        Dim strSQL As String

5:
10:     strSQL = "Select PaymentAmount " & v_strOtherFields
15:     strSQL &= " From Results_Payments "
20:     strSQL &= "Where PaymentID = " & l_lngPaymentID

25:     If Program.CommonDB.OpenArraySet(strSQL, l_ArryOut) Then

            GetPaymentInfo = NullZ(l_ArryOut.Fields.Item("PaymentAmount").value)

85:
        End If

        Exit Function

' Unlike GetInvoiceInfo, any error here ends the application after the message.
L0:

        MsgBox("Please report Get Payment Info error: " & Erl() & " " & ErrorToString())
        End

    End Function

    Public Function GetInvoiceTransactionDate() As Boolean

        Dim l_strResponse As String
        Dim l_strIniLineName As String
        Dim l_strInvoiceTransactionStarDate As String

        GetInvoiceTransactionDate = True

        l_strResponse = "For Invoice Import only: If you backdated any invoices, please change the date below to include these dates." & vbLf & vbLf
        l_strResponse &= "Note: To change any other starting dates, please cancel and use the QBI Configuration Screen."


        l_strIniLineName = "QBI_LastInvoiceImportDate"
        ' Defaults to 01/01/1980 when the ini has no last invoice import date.
        l_strInvoiceTransactionStarDate = GetIniParam("[QBI]", l_strIniLineName, "01/01/1980")


        ' The formatting runs before the error handler is installed, so a failure there propagates
        ' to the caller instead of returning False.
        l_strInvoiceTransactionStarDate = VB6.Format(l_strInvoiceTransactionStarDate, "short date")


        ' From here only the assignment to g_dteAllInvoiceDate can fail. Both branches perform the
        ' same assignment, so the result is False only if that conversion raises.
        On Error GoTo L0

        If Not Program.AutoQBI Then

            g_dteAllInvoiceDate = l_strInvoiceTransactionStarDate


        Else

            g_dteAllInvoiceDate = l_strInvoiceTransactionStarDate

        End If


        Exit Function

L0:

        Return False

    End Function

End Module
