' Compares QuickBooks customer and item lists with Results records, and writes customer notes back
' to QB. Paging loops fetch QB data in batches into a DataTable and hand each batch to a worker
' routine until the *LAST*BADS marker appears in row 0, column 1. The workers print differences to
' an open file handle with PrintLine, store a match status for each linked record through
' UpdateQBIMatch, and show progress in the form's text boxes. Payment validation splits a date
' range recursively around each payment it finds. The shared counter g_lngImpExpProc goes up once
' for each processed row or found payment.
Imports Microsoft.VisualBasic.Compatibility
Imports Results.QBIGlobals
Imports Results.QBIMain

Partial Friend Class QBICompareForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set to the day before each payment found; the lower half-range is recursed into only while
    ''' this date is not before the range start.
    ''' </summary>
    Private m_dteDayBeforeFound As Date
    ''' <summary>
    ''' Receives the return value of the latest payment fetch in DoRecursivePaymentValidation.
    ''' </summary>
    Private m_intQBReadResult As Short

    ''' <summary>
    ''' Removes the Results contact link text from the Notes of every customer in one batch, then
    ''' sends all cleaned notes to QB in a single request built from the CustNotesMod template.
    ''' </summary>
    Public Sub CustChangeNotes(ByRef r_tblA As DataTable, ByVal v_FullNameCol As Short)

        Dim intStartPos As Short
        Dim intEndPos As Short
        Dim intListCol As Short
        Dim intEditSeqCol As Short
        Dim intNotesCol As Short
        Dim intRowCtr As Short
        Dim intRowCnt As Short
        Dim strListId As String
        Dim strNotes As String
        Dim strEditSeq As String
        Dim strFullName As String
        Dim strFilePath As String
        ' The first index selects the field (1 ListID, 2 EditSequence, 3 Notes, 4 FullName, with
        ' (0,0) holding the count); the second is the record number, so a batch fits at most 40
        ' records.
        Dim Obj(0 To 5, 0 To 40) As String

        ' find the ListID datum
        intListCol = QBIDataTable.WhatCol3(r_tblA, "<ListID>", False)
        ' Columns are located by tag, so the column order inside the batch does not matter.
        intEditSeqCol = QBIDataTable.WhatCol3(r_tblA, "<EditSequence>", False)
        intNotesCol = QBIDataTable.WhatCol3(r_tblA, "<Notes>", False)

        ' total count of rows in DT is in every DT in ValueAr(0,0)
        intRowCnt = Val(QBIDataTable.GetDTValue(r_tblA, 0, 0))
        ' A count of zero skips the loop, and the request below is not sent either.
        For intRowCtr = 1 To intRowCnt
            g_lngImpExpProc += 1
            txtProcessing.Text = "Customer: " + QBIDataTable.GetDTValue(r_tblA, v_FullNameCol, intRowCtr)
            strListId = QBIDataTable.GetDTValue(r_tblA, intListCol, intRowCtr)
            strNotes = QBIDataTable.GetDTValue(r_tblA, intNotesCol, intRowCtr)
            strEditSeq = QBIDataTable.GetDTValue(r_tblA, intEditSeqCol, intRowCtr)
            strFullName = QBIDataTable.GetDTValue(r_tblA, v_FullNameCol, intRowCtr)

            If InStr(strFullName, "1765") > 0 And fnDMATesting() Then

            End If

            ' remove linkage to ContactID
            intStartPos = InStr(strNotes, "(Results Contact")
            If intStartPos > 0 Then
                ' Searches for the first ")" at or after the start of the link text; if there is
                ' none, the notes are left unchanged.
                intEndPos = InStr(intStartPos, strNotes, ")")
                If intEndPos > 0 Then
                    ' Example: "VIP (Results Contact 12) call" becomes "VIP " + " call", which is
                    ' "VIP  call"; Trim only strips the ends, so the inner double space remains.
                    strNotes = Trim(Strings.Left(strNotes, intStartPos - 1) + Mid(strNotes, intEndPos + 1))
                End If
            End If

            ' Each cleaned value is shown and logged at level 401 before anything is sent.
            txtProgress.Text = strFullName & " {" & strNotes & "}"
            LogMe(txtProgress.Text, 401)
            Obj(1, intRowCtr) = strListId
            Obj(2, intRowCtr) = strEditSeq
            Obj(3, intRowCtr) = strNotes
            Obj(4, intRowCtr) = strFullName
        Next

        ' Obj(0,0) passes the batch count into LoadFileIntoRequest together with the per-record
        ' values.
        If Val(QBIDataTable.GetDTValue(r_tblA, 0, 0)) > 0 Then
            Obj(0, 0) = QBIDataTable.GetDTValue(r_tblA, 0, 0)
            strFilePath = g_strThisPath & "XML\CustNotesMod.txt"
            QBIXML.LoadFileIntoRequest(strFilePath, Obj)
            txtProgress.Text = txtProgress.Text & "  Processing, please wait..."
            ' The trailing "!" is added only after ProcessXmlRequest returns.
            QBIXML.ProcessXmlRequest()
            txtProgress.Text = txtProgress.Text & "!"
        End If


    End Sub


    ''' <summary>
    ''' Checks each QB customer in a batch against the Results contact linked by ListID and prints
    ''' name, balance and job-link differences. It can relink a contact from a job to the job's
    ''' parent customer, and it remembers the last unlinked top-level customer for that purpose.
    ''' </summary>
    Public Sub CustCompareQBList(ByRef r_tblA As DataTable, ByRef r_intFullNameCol As Short, ByRef r_intOutBuf As Short)

        ' at this point we have a datatable in r_tblA with all of the datum values
        ' from ReadQList() - get the total row count from this first header record
        '-------------------------------------------------------------------------
        Dim strTest As String = ""
        Dim v As Object = Nothing
        Dim stateRowCtr As Short
        ' <ListID> <FullName>
        Dim intListIDCol, intFullNameCol As Short
        Dim strListID, strFullName As String
        Dim stateRowCnt As Short
        Dim curBalanceDue, curBalance As Decimal

        ' find the ListID datum
        intListIDCol = QBIDataTable.WhatCol3(r_tblA, "<ListID>", False)
        intFullNameCol = QBIDataTable.WhatCol3(r_tblA, "<FullName>", False)
        ' QB's TotalBalance is the value compared with the Results balance.
        Dim intBalanceDueCol As Short = QBIDataTable.WhatCol3(r_tblA, "<TotalBalance>", False)
        ' total count of rows in DT is in every DT in ValueAr(0,0)
        stateRowCnt = Val(QBIDataTable.GetDTValue(r_tblA, 0, 0))
        For stateRowCtr = 1 To stateRowCnt
            g_lngImpExpProc += 1
            ' The status text uses the caller's r_intFullNameCol, while the comparisons use the
            ' locally found intFullNameCol.
            txtProcessing.Text = "Customer: " + QBIDataTable.GetDTValue(r_tblA, r_intFullNameCol, stateRowCtr)
            strListID = QBIDataTable.GetDTValue(r_tblA, intListIDCol, stateRowCtr)
            strFullName = QBIDataTable.GetDTValue(r_tblA, intFullNameCol, stateRowCtr)
            curBalanceDue = Val(QBIDataTable.GetDTValue(r_tblA, intBalanceDueCol, stateRowCtr))
            ' More than one colon means a job nested under another job. "Smith:Kitchen:Phase2" has
            ' its first colon at 6 and its last at 14, so it is flagged; "Smith:Kitchen" has first
            ' equal to last and passes.
            If InStr(strFullName, ":") > 0 AndAlso InStr(strFullName, ":") <> InStrRev(strFullName, ":") Then
                PrintLine(r_intOutBuf, "  QB's Job down too many levels " + strFullName)
            End If

            ' On a match, row 0 of v gives ContactID in column 0, display name in column 3 and
            ' balance in column 4.
            If QBIDAO.IsQBListIDInContacts(strListID, strTest, v) Then
                Dim CustID As Integer = v(0, 0)
                curBalance = v(0, 4)
                Dim strLastNo As String = v(0, 3)
                Dim strMatchStr As String = ""
                If InStr(strFullName, ":") = 0 Then
                    ' Only the first 40 characters are compared, so names that differ only beyond
                    ' that count as matching.
                    If Strings.Left(strFullName, 40) <> Strings.Left(strLastNo, 40) Then
                        PrintLine(r_intOutBuf, "  QB's customer " & strFullName & " is linked to Results " & CustID & " DisplayName " & strLastNo & " " & CustID)

                        strMatchStr = "QB Name is " + strFullName + "  "
                    End If
                    ' Only do balance checks if setting is True (checked in UI) 3/14/2010
                    If chkCustBalDue.CheckState = CheckState.Checked And curBalance <> curBalanceDue Then
                        PrintLine(r_intOutBuf, "  QB's balance for " + strFullName + " is " + CStr(curBalanceDue) + " but Results is " + CStr(curBalance) + " (" + CStr(CustID) + ")")
                        strMatchStr = strMatchStr + "QB Balance is " + CStr(curBalanceDue) + " but Results is " + CStr(curBalance)
                    End If

                Else
                    ' A colon in the name marks a QB job, and every contact linked to a job is
                    ' reported.
                    PrintLine(r_intOutBuf, "  QB's JOB " & strFullName & " is linked to Results DisplayName " & strLastNo & " " & CustID)
                    strMatchStr = "LINK TO QB JOB to " + strFullName + " "
                    If chkFixContToJobs.Checked Then
                        Dim intStartPos As Integer = InStr(strFullName, ":")
                        Dim strDupName As String = Strings.Left(strFullName, intStartPos - 1)
                        ' The fix applies only when the job's parent name equals the last unlinked
                        ' top-level customer recorded on an earlier row. Because these are fields,
                        ' that row may come from a previous batch.
                        If strDupName = m_LastNoLinkFullName Then
                            ' Single quotes in the ListID are doubled to keep the SQL literal
                            ' intact; ContactID is numeric and is concatenated directly.
                            Dim strSQL As String = "Update Results_Contacts set QBI_ListID='" + Replace(m_LastNoLinkListID, "'", "''") + "' WHERE ContactID = " & CustID
                            PrintLine(r_intOutBuf, "  FIXING Contact Linked To Job JOB " + strFullName & " " + strLastNo + " " + strSQL)
                            Program.CommonDB.ExecuteSQL(strSQL)
                        End If
                    End If
                End If
                ' Every linked contact gets a status; no differences found means "OK".
                If strMatchStr = "" Then
                    strMatchStr = "OK"
                End If
                QBIDAO.UpdateQBIMatch("Results_Contacts", "ContactID", CustID, strMatchStr)
            Else
                ' Only unlinked top-level customers are reported and remembered; unlinked jobs are
                ' skipped without output.
                If InStr(strFullName, ":") = 0 Then
                    PrintLine(r_intOutBuf, "  QB Customer " + strFullName + " is Not linked to a Results customer, last modified " + QBIDataTable.ModifiedDate(r_tblA, stateRowCtr))
                    m_LastNoLinkFullName = strFullName
                    m_LastNoLinkListID = strListID
                End If
            End If
        Next

    End Sub
    '========================================================
    Public Sub DoRecursivePaymentValidation(ByVal r_dteStartDate As Date, ByVal r_dteEndDate As Date, ByVal r_strImportWhat As String, ByVal r_intOutBuf As Short)

        ' Validates every payment in the range by finding one payment, validating its modified
        ' day, then recursing on the days before and after it until a fetch in a sub-range finds
        ' nothing.
        Dim strDateRange As String
        Dim r_tblA As New System.Data.DataTable

        ' Err.Erl reports the last numeric label passed (100 to 300), and the message shows it to
        ' locate the failure.
        On Error GoTo MyError
100:
        txtProcessing.Text = ProcDisplay() & " retrieving payments from QB between " & r_dteStartDate & " & " & r_dteEndDate & " ..."
        System.Windows.Forms.Application.DoEvents()
        g_strImportWhat = r_strImportWhat
        strDateRange = g_strImportWhat
        ' Fetches payments of the requested kind between the start date and the end date, with the
        ' end date formatted yyyy-mm-dd.
        m_intQBReadResult = QBIDataTable.Get25QBRecs3(strDateRange, "", r_dteStartDate, r_tblA, 1, "", VB6.Format(r_dteEndDate, "yyyy-mm-dd"), "", "", "ZZZY", "ZZZY", "")
200:
        ' The marker means no payment in this range, which ends this branch of the recursion.
        If QBIDataTable.GetDTValue(r_tblA, 1, 0) <> "*LAST*BADS" Then
            g_lngImpExpProc = g_lngImpExpProc + 1
            ' The first 10 characters of TimeModified are the yyyy-mm-dd date part, converted with
            ' NullD.
            Dim dteQBModTime As Date = NullD(Strings.Left(QBIDataTable.GetDTValue(r_tblA, "<TimeModified>", 1), 10))

230:        ValidateQBPayDate(dteQBModTime, r_strImportWhat, r_intOutBuf)
250:        r_tblA.Clear()
            ' Example: for days 1 to 10 with a payment found on day 5, day 5 is validated, then
            ' days 1 to 4 and 6 to 10 are searched. Had it been found on day 1, day 0 is before
            ' the start and the lower half is skipped.
            m_dteDayBeforeFound = DateAdd(DateInterval.Day, -1, dteQBModTime)
            If Not m_dteDayBeforeFound < r_dteStartDate Then
                DoRecursivePaymentValidation(r_dteStartDate, m_dteDayBeforeFound, r_strImportWhat, r_intOutBuf)
            End If
300:        dteQBModTime = DateAdd(DateInterval.Day, 1, dteQBModTime)
            ' m_dteDayBeforeFound is a class field that the recursive call above may overwrite, so
            ' this upper range is built from the local date instead.
            DoRecursivePaymentValidation(dteQBModTime, r_dteEndDate, r_strImportWhat, r_intOutBuf)
        End If
        Exit Sub
MyError:
        MsgBox("Please report error in Payment Validation: " & Err.Erl & " " & Err.Description)
        Exit Sub

    End Sub
    '========================================================
    Public Function IsQBPmtDetailInResults(ByRef r_curQBDetAmt As Decimal, ByRef r_varPayArray As Object) As Integer
        ' See if this detailed pmt is in the Dets array
        '-----------------------------------------------
        Dim lngPayArr As Short

        ' Linear scan over the first dimension; the first entry whose column 2 amount equals the
        ' detail amount wins. With no match the function returns 0, the default.
        For lngPayArr = 0 To UBound(r_varPayArray, 1)
            ' Returns the column 1 value of the matched entry as an Integer.
            If Val(r_varPayArray(lngPayArr, 2)) = r_curQBDetAmt Then
                IsQBPmtDetailInResults = Val(r_varPayArray(lngPayArr, 1))
                ' Both columns of the matched entry are overwritten, and the array is passed
                ' ByRef, so a later detail with the same amount pairs with a different entry.
                r_varPayArray(lngPayArr, 3) = ".001234"
                r_varPayArray(lngPayArr, 2) = ".001234"
                Exit Function
            End If
        Next lngPayArr

    End Function


    ''' <summary>
    ''' Checks each QB item in a batch against its linked Results product for name and quantity
    ''' differences. It also returns in r_strSortMax the highest last-name-per-element-group,
    ''' compared case-insensitively with "_" treated as "-".
    ''' </summary>
    Public Sub ProdCompareQBList(ByRef r_tblA As DataTable, ByVal r_intOutBuf As Short, ByRef r_strSortMax As String)

        Dim stateRowCtr As Short
        Dim intListIDCol, intNameCol, intFullNameCol, intQOHCol As Short
        Dim strListID As String
        Dim strName As String
        Dim strFullName As String
        Dim stateRowCnt As Short
        Dim curQty As Decimal
        Dim strMatchStr As String
        Dim strTest As String = ""
        Dim v As Object = Nothing

        ' find the ListID datum
        intListIDCol = QBIDataTable.WhatCol3(r_tblA, "<ListID>", False)
        intNameCol = QBIDataTable.WhatCol3(r_tblA, "<Name>", False)
        intFullNameCol = QBIDataTable.WhatCol3(r_tblA, "<FullName>", False)
        intQOHCol = QBIDataTable.WhatCol3(r_tblA, "<QuantityOnHand>", False)

        ' Cleared so that the scan at the end starts from an empty maximum.
        r_strSortMax = ""

        Dim strXmlElements As String = ""
        ' total count of rows in DT is in every DT in ValueAr(0,0)
        stateRowCnt = Val(QBIDataTable.GetDTValue(r_tblA, 0, 0))
        ' Row g is one element group: column 2 holds its element tag and column 1 the full name of
        ' the group's last row.
        Dim Obj(0 To 16, 0 To 2) As String
        Dim lngSortCtr As Short
        For stateRowCtr = 1 To stateRowCnt
            g_lngImpExpProc = g_lngImpExpProc + 1
            Dim strThisElement As String = QBIDataTable.GetDTValue(r_tblA, "<StartRowTag>", stateRowCtr)
            If InStr(strXmlElements, strThisElement) = 0 Then
                strXmlElements = strXmlElements & strThisElement & " "
            End If
            strName = QBIDataTable.GetDTValue(r_tblA, intNameCol, stateRowCtr)
            strFullName = QBIDataTable.GetDTValue(r_tblA, "|<FullName>", stateRowCtr)
            If strFullName = "" Then
                strFullName = strName
            End If
            ' A new group starts whenever the tag differs from the previous row's. Inventory rows
            ' followed by service rows fill groups 1 and 2, and each group's column 1 ends with
            ' its final row's name.
            If strThisElement <> Obj(lngSortCtr, 2) Then
                lngSortCtr = lngSortCtr + 1
                Obj(lngSortCtr, 2) = strThisElement
            End If
            Obj(lngSortCtr, 1) = strFullName
            txtProcessing.Text = "Product: " & QBIDataTable.GetDTValue(r_tblA, intFullNameCol, stateRowCtr)
            strListID = QBIDataTable.GetDTValue(r_tblA, intListIDCol, stateRowCtr)
            strFullName = QBIDataTable.GetDTValue(r_tblA, intFullNameCol, stateRowCtr)
            If strFullName = "" Then
                strFullName = QBIDataTable.GetDTValue(r_tblA, intNameCol, stateRowCtr)
            End If
            curQty = Val(QBIDataTable.GetDTValue(r_tblA, intQOHCol, stateRowCtr))
            '----------------------------------------
            ' compare data values between systems
            '----------------------------------------
            If InStr("<ItemSalesTaxRet><ItemSubtotalRet><ItemGroupRet>", strThisElement) = 0 Then
                If QBIDAO.IsQBItemInProducts(strListID, strFullName, strTest, v) Then
                    ' Row 0 of v holds the Results quantity in column 2 and the availability flag
                    ' in column 4; strTest returns the product code.
                    Dim curResultsQty As Decimal = v(0, 2)
                    Dim strAvailability As String = v(0, 4)
                    Dim strTestLeft As String = strTest
                    ' Only the part before "^" is used for the name comparison and the printout;
                    ' the full strTest stays the key for UpdateQBIMatch.
                    Dim intStartPos As Short = InStr(strTestLeft, "^")
                    If intStartPos > 0 Then
                        strTestLeft = Strings.Left(strTestLeft, intStartPos - 1)
                    End If
                    strMatchStr = ""
                    If Strings.Left(strName, 20) <> Strings.Left(strTestLeft, 20) Then
                        PrintLine(r_intOutBuf, "  QB's item " & strName & " is linked to Results product " & strTestLeft)
                        strMatchStr = "QB Name is " & strFullName & "  "
                    End If

                    ' Only do qty checks if setting is True (checked in UI) 3/14/2010
                    If chkProdQty.CheckState = CheckState.Checked And curResultsQty <> curQty And strAvailability = "Y" Then
                        PrintLine(r_intOutBuf, "  QB's Qty for " + strFullName + " (" + strTestLeft + ") is " + CStr(curQty) + " but Results is " + CStr(curResultsQty))
                        strMatchStr = strMatchStr + "QB Qty is " + CStr(curQty) + " but Results is " + CStr(curResultsQty)
                    End If
                    If strMatchStr = "" Then
                        strMatchStr = "OK"
                    End If
                    QBIDAO.UpdateQBIMatch("Results_Products", "ProductCode", strTest, strMatchStr)
                Else
                    PrintLine(r_intOutBuf, "  QB Item " & strFullName & " is not linked to a Results product, last modified " & QBIDataTable.ModifiedDate(r_tblA, stateRowCtr))
                End If
            End If
        Next

        ' Scan array and find the highest sort string.
        '---------------------------------------------------------------------------------------------
        For lngSortCtr = 1 To UBound(Obj, 1)
            ' Both sides are uppercased with "_" replaced by "-", so "ab_c" compares as "AB-C",
            ' but the stored value is the original text. Unused group rows compare as empty and
            ' never win.
            Dim strSort As String = UCase(Replace(Obj(lngSortCtr, 1), "_", "-"))
            If strSort > UCase(Replace(r_strSortMax, "_", "-")) Then
                r_strSortMax = Obj(lngSortCtr, 1)
            End If
        Next


    End Sub

    ''' <summary>
    ''' Pages through all QB customers in batches and passes each batch to CustChangeNotes; returns
    ''' False only if the first fetch fails.
    ''' </summary>
    Public Function QBIChangeCustomers() As Boolean

        Dim strListIDStart As String
        Dim tblC As New DataTable
        Dim intFullNameCol As Integer
        Dim intRecs As Short
        Dim strLine As String

        strLine = ""
        LogMe(strLine, 401)
        strLine = "Change QB data started at " & Now
        LogMe(strLine, 401)

        txtProcessing.Text = "Retrieving customer data from QB..."
        System.Windows.Forms.Application.DoEvents()

        strListIDStart = "!"

        ' Paging starts from "!"; a return of -1 means the fetch failed and nothing is changed.
        intRecs = QBIDataTable.Get25QBRecs3("Customer", strListIDStart, CDate("01/01/1980"), tblC, QBIMain.GetQBMaxRecRead(), "", "All", "", "", "ZZZY", "ZZZY", "")
        If intRecs = -1 Then
            QBIChangeCustomers = False
            Exit Function
        End If
        ' The column is found once from the first batch and reused for every later batch.
        intFullNameCol = QBIDataTable.WhatCol3(tblC, "<FullName>", False)
        g_lngImpExpProc = 0

        Do While QBIDataTable.GetDTValue(tblC, 1, 0) <> "*LAST*BADS"
            ' Change Notes
            ' ====================
            CustChangeNotes(tblC, intFullNameCol)
            ' The next page starts just after the last row's full name; for example, a last row
            ' "Zeta Co" gives a start of "Zeta Co!".
            strListIDStart = QBIDataTable.GetDTValue(tblC, intFullNameCol, CInt(Val(QBIDataTable.GetDTValue(tblC, 0, 0)))) & "!"
            txtProgress.Text = ProcDisplay() & "Retrieving customers from QB starting with " & strListIDStart & "..."
            System.Windows.Forms.Application.DoEvents()
            System.Windows.Forms.Application.DoEvents()
            intRecs = QBIDataTable.Get25QBRecs3("Customer", strListIDStart, CDate("01/01/1980"), tblC, QBIMain.GetQBMaxRecRead(), "", "All", "", "", "ZZZY", "ZZZY", "")
        Loop


        txtProgress.Text = "QB Notes Data has been updated "
        System.Windows.Forms.Application.DoEvents()
        QBIChangeCustomers = True

    End Function

    '========================================================
    ' Function to compare Results Customer names and addresses to QB's data.
    '========================================================
    Public Function QBICompareCustomers(ByVal r_intOutBuf As Short) As Boolean

        ' Pages through QB customers, comparing each batch with Results contacts through
        ' CustCompareQBList, then lists Results customer-type contacts that are not found in QB.
        ' Returns False only when the first fetch fails.
        Dim strListIDStart As String
        Dim tblC As New DataTable
        Dim intFullNameCol As Short
        Dim intRecs As Short
        Dim intRow As Short
        Dim strContTypes As String
        Dim strContTypesIn As String

        PrintLine(r_intOutBuf, "")
        PrintLine(r_intOutBuf, "***================================================***")
        PrintLine(r_intOutBuf, "Compare QB Customers to Results Contacts started at " + CStr(Now()))

        txtProcessing.Text = "Retrieving customer data from QB..."
        System.Windows.Forms.Application.DoEvents()

        strListIDStart = "!"

        g_strImportWhat = "Customer"

        ' Uses name-based paging for qbXML below version 5; otherwise it uses an iterator that
        ' keeps the QB connection open across batches.
        If Val(g_strMaxXMLVersion) < 5 Or g_strImportWhat = "Employee" Then
            intRecs = QBIDataTable.Get25QBRecs3(g_strImportWhat, strListIDStart, CDate("01/01/1980"), tblC, QBIMain.GetQBMaxRecRead(), "", "All", "", "", "ZZZY", "ZZZY", "")
        Else
            ' Change the value of KeepOpen to Y after the traversal process is completed.
            ' At all other times the value should be N (Except in method QBICompareCustomers).
            QBIIni.WriteIniParam("[QBI]", "QBI_KeepConnectionOpen", "Y", "")

            ' The Purpose of using KeepOpen feature here is to use a given qbXML session for traversal and fetch a batch at a time with the same session.
            intRecs = QBIDataTable.Get25QBRecs3(g_strImportWhat & "5", "Start", CDate("01/01/1980"), tblC, QBIMain.GetQBMaxRecRead(), "", "All", "", "", "ZZZY", "ZZZY", "")
        End If
        ' A return of -1 means the first fetch failed, so no report body is written.
        If intRecs = -1 Then
            QBICompareCustomers = False
            Exit Function
        End If
        intFullNameCol = QBIDataTable.WhatCol3(tblC, "<FullName>", False)
        g_lngImpExpProc = 0

        Do While QBIDataTable.GetDTValue(tblC, 1, 0) <> "*LAST*BADS"
            CustCompareQBList(tblC, intFullNameCol, r_intOutBuf)
            '-------------------------------------------
            ' Traversal through records via qbXML v 5.0
            '-------------------------------------------
            strListIDStart = QBIDataTable.GetDTValue(tblC, intFullNameCol, CInt(Val(QBIDataTable.GetDTValue(tblC, 0, 0)))) & "  !"
            ' In name-based mode strListIDStart is the next start key; in iterator mode it only
            ' appears in the status text.
            txtProcessing.Text = ProcDisplay() & "Retrieving customers from QB starting with " & strListIDStart & "..."
            QBIMain.MyDoEvents()

            '-------------------------------------------
            ' Take the original approach for the older version or if the element being processed is Employee
            '-------------------------------------------
            If Val(g_strMaxXMLVersion) < 5 Or g_strImportWhat = "Employee" Then
                intRecs = QBIDataTable.Get25QBRecs3(g_strImportWhat, strListIDStart, CDate("01/01/1980"), tblC, QBIMain.GetQBMaxRecRead(), "", "All", "", "", "ZZZY", "ZZZY", "")
                ' Skips the iterator branch below and tests the marker on the batch just fetched.
                Continue Do
            End If

            '-------------------------------------------
            ' This implementus an "iteration by one" approach, Wherein just like OLERecordsets we will get one record in iterator mode.
            '------------------------------------------
            If g_lngIteratorRCount = 0 Then
                ' When no records remain in the iterator, writing the marker into row 0, column 1
                ' ends the loop.
                Call QBIDataTable.StoreInDT(0, 1, "*LAST*BADS", tblC)
            Else
                ' Continues the same iteration by passing g_strIteratorID instead of a name.
                intRecs = QBIDataTable.Get25QBRecs3(g_strImportWhat & "5", g_strIteratorID, CDate("01/01/1980"), tblC, QBIMain.GetQBMaxRecRead(), "", "All", "", "", "ZZZY", "ZZZY", "")
            End If
        Loop

        txtProcessing.Text = "QB Data has been processed, checking Results data..."
        QBIMain.MyDoEvents()

        Dim State As Object = Nothing

        ' Contact types of kind "C" come back with the type name in column 1.
        QBIDAO.GetContactTypes("C", State, False)
        strContTypes = ""
        For intRow = 0 To UBound(State, 1)
            strContTypes = strContTypes & "'" & State(intRow, 1) & "',"
        Next
        ' Drops the trailing comma; types A and B build "'A','B'," and leave "'A','B'" for the IN
        ' list.
        strContTypesIn = Strings.Left(strContTypes, Len(strContTypes) - 1)

        Dim avMissingContacts As Object = Nothing
        ' Results contacts of these types that are not found in QB come back as rows, with name
        ' fields in columns 0 and 1 and the update date in column 3.
        Call QBIDAO.GetMissingContacts(strContTypesIn, avMissingContacts)
        If IsArray(avMissingContacts) Then
            PrintLine(r_intOutBuf, "")
            PrintLine(r_intOutBuf, "***================================================***")
            PrintLine(r_intOutBuf, "The following Results Contacts (with a Contact Type identified in the QBI Configuration as a QB Customer) were not found in QB")
            For intRow = 0 To UBound(avMissingContacts, 1)
                ' The update date is printed in the short date format.
                strContTypes = avMissingContacts(intRow, 0) & "  " & avMissingContacts(intRow, 1) & "  updated " & VB6.Format(avMissingContacts(intRow, 3), "short date")
                PrintLine(r_intOutBuf, "  " & strContTypes)
            Next
        End If

        PrintLine(r_intOutBuf, "End of Customer Comparison Report")
        PrintLine(r_intOutBuf, "")
        txtProcessing.Text = "Customer Report Completed"
        System.Windows.Forms.Application.DoEvents()
        QBICompareCustomers = True

    End Function

End Class
