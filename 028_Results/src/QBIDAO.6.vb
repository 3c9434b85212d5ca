' Provides helpers for moving data between the Results database and QB records: splitting a
' match-file line into a two-dimensional array, encoding text with "=" hex escapes, building a
' pipe-separated sales-rep string, inserting price levels, and stamping Results rows with QB IDs
' after a match or an export. Database writes go through CommonDB.ExecuteSQL. The SQL text is
' built by concatenation, with text escaped through ApostropheConvert, SQLString or QuotedString
' and dates formatted by SQLDate for Sys.DB_Type. SetResultsConnectionInfo points CommonDB at the
' Access file named in the ini, and the other queries run through that same CommonDB. The
' after-export updates call BelnoRen_NewQBRecord when Sys.Configuration.UseBelnoRen is "Y". The
' contact and associate updates first check that no other row already holds the ListID.
#Region " Options "
Option Strict Off
Option Explicit On
#End Region

#Region " Imports "
Imports Results.QBIGlobals
#End Region

Partial Module QBIDAO

    ' #### Activity Functions

    '################################################################################
    Public Sub MatchLineIntoArray(ByRef r_strMatchFile(,) As String, ByVal r_intRow As Short, ByVal r_strLine As String)
        '################################################################################
        ' Splits a line of the match file into the columns of r_strMatchFile
        '---------------------------------------------------------------------------------
        Dim intFirst As Short
        Dim intLast As Short
        Dim strMatch As String
        Dim intCol As Short

        ' A runtime error, such as a column index past the array's second dimension when a line
        ' has more "^" pieces than there are columns, jumps to the handler. Columns already
        ' written for the row are kept.
        On Error GoTo ErrorHandler

        ' The name field normally ends at a "<". A double space takes over when there is no "<",
        ' or when one found from position 5 on comes before the "<". A "|" takes over if it comes
        ' before either. For "Smith  Bob^A^B |ABC|DEF" there is no "<", so the double space at 6
        ' is used and column 1 becomes "Smith".
        intFirst = InStr(r_strLine, "<")
        If intFirst = 0 Or (InStr(5, r_strLine, "  ") > 0 And intFirst > InStr(5, r_strLine, "  ")) Then
            intFirst = InStr(r_strLine, "  ")
        End If
        ' Appending "|" makes a line with no pipe return Len+1 here, so a missing pipe never wins
        ' over the marker found above.
        If InStr(r_strLine & "|", "|") < intFirst Then
            intFirst = InStr(r_strLine & "|", "|")
        End If
        r_strMatchFile(r_intRow, 1) = MyTrim(Left(r_strLine, intFirst - 1))
        ' intLast is the position of the last "|" that directly follows a space. In the example "
        ' |" starts at 15, so intLast is 16, and the middle text runs from 6 to 15 and trims to
        ' "Bob^A^B".
        intLast = InStrRev(r_strLine, " |") + 1
        strMatch = MyTrim(Mid(r_strLine, intFirst, intLast - intFirst))
        ' The appended "^" gives InStr a terminator even when the text has none. A middle text
        ' without "^" therefore goes whole into column 2 and leaves strMatch empty. In the example
        ' column 2 is "Bob" and strMatch becomes "A^B".
        r_strMatchFile(r_intRow, 2) = Left(strMatch, InStr(strMatch & "^", "^") - 1)
        strMatch = MyTrim(Mid(strMatch, InStr(strMatch & "^", "^") + 1))
        ' Columns 3 and 4 are fixed three-character fields: the three characters after the final
        ' pipe, then three more starting four places after them, which skips one separator. The
        ' example gives "ABC" and "DEF".
        r_strMatchFile(r_intRow, 3) = Mid(r_strLine, intLast + 1, 3)
        r_strMatchFile(r_intRow, 4) = Mid(r_strLine, intLast + 5, 3)
        intCol = 5
        ' Column 5 is cleared first, so a line with no extra "^" pieces does not keep an earlier
        ' value in that cell. Columns after 5 are not cleared.
        r_strMatchFile(r_intRow, intCol) = ""
        ' Each remaining "^" piece fills the next column from 5 on, so "A^B" puts "A" in column 5
        ' and "B" in column 6.
        Do While Len(strMatch) <> 0
            intFirst = InStr(strMatch & "^", "^")
            r_strMatchFile(r_intRow, intCol) = Left(strMatch, intFirst - 1)
            strMatch = Trim(Mid(strMatch, intFirst + 1))
            intCol = intCol + 1
        Loop
        Exit Sub

ErrorHandler:
        ' The error is only shown to the user. The row may be left partly filled, and the caller
        ' gets no signal.
        MsgBox("Error in MatchLineIntoArray" & vbCr & ErrorToString())
        Exit Sub

    End Sub

    '################################################################################
    Public Function MyLvTextMatrix(ByVal lvwA As ListView, ByVal v_intRow As Integer, ByVal v_intSubItem As Integer) As String
        '################################################################################
        ' Returns the text of a sub item of a list view row
        '---------------------------------------------------------------------------------
        Return lvwA.Items(v_intRow).SubItems(v_intSubItem).Text

    End Function

    '################################################################################
    Public Function QP(ByRef l_strTx As String) As String
        '################################################################################
        ' converts l_strTx to qp format
        '---------------------------------------------------------------------------------
        Dim i As Short, intCount As Short, strTemp As String
        Dim strOut As String

        strOut = ""
        intCount = 0
        ' An empty input returns an empty string. intCount tracks the characters on the current
        ' output line, and the length check runs before each character is added. A line can
        ' therefore reach 73 characters (70 plus one three-character escape) before the "=" and
        ' CRLF soft break are written.
        For i = 1 To Len(l_strTx)
            If intCount > 70 Then
                strOut = strOut & "=" & vbCrLf
                intCount = 0
            End If
            strTemp = Mid(l_strTx, i, 1)
            ' InStr returns a position, which Option Strict Off lets the If treat as True when it
            ' is nonzero. Letters, digits, space, "+" and "/" pass through unchanged, and every
            ' other character, including "=" itself, is escaped.
            If InStr(" ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz0123456789+/", strTemp) Then
                strOut = strOut & strTemp
                intCount = intCount + 1
            Else
                ' The character code is written as two hex digits, and the "0" padding covers
                ' codes below 16. A tab (9) becomes "=09" and "=" (61) becomes "=3D".
                strOut = strOut & "=" & Right("0" & Hex(Asc(strTemp)), 2)
                intCount = intCount + 3
            End If
        Next i

        Return strOut

    End Function

    '################################################################################
    Public Sub ResSalesRepsIntoString(ByRef l_strTx As String)
        ' Returns a string of Results Sales Reps:
        ' 		|Bob|aaaa|Sue|bbb|
        '---------------------------------------------------------------------------------
        Dim i As Short
        Dim intUBound As Short = -1
        Dim strSalesReps As Object

        ' GetSalesReps fills the Object by reference, and the code reads it as a two-dimensional
        ' array, taking column 0 and column 2 of each row.
        GetSalesReps(strSalesReps)

        ' When no array comes back, intUBound stays -1, the loop does not run and the result is
        ' just "|".
        If IsArray(strSalesReps) Then
            intUBound = UBound(strSalesReps, 1)
        End If

        l_strTx = "|"
        ' Changed uBound - 1 to uBound so as to include last Sales Rep in string list.
        For i = 0 To intUBound
            ' Each rep adds two pipe-terminated fields, so two reps give
            ' "|name1|value1|name2|value2|".
            l_strTx = l_strTx & strSalesReps(i, 0) & "|" & strSalesReps(i, 2) & "|"
        Next i

    End Sub

    '###################################################################################################
    Public Sub SaveAPriceLevel(ByRef r_tblA As DataTable, ByRef r_txtDisplay As TextBox)
        '###################################################################################################
        ' Add the price level and its detail lines
        '---------------------------------------------------------------------------------------------------
        Dim SQL As String
        Dim strLevelName As String
        Dim strLevelActive As String
        Dim strQBID As String
        Dim strItemName As String
        Dim strItemID As String
        Dim strProdCode As String = ""
        Dim curSalePrice As Decimal
        Dim intRtn As Short
        Dim i As Short

        ' Row 1 of the table holds the price level header. Its ListID becomes LevelQBID, the key
        ' that ties each detail row to the level.
        strLevelName = GetDTValue(r_tblA, "<Name>", 1)

        ' The comparison ignores case, so "true" and "TRUE" both store "Y". Any other value,
        ' including an empty one, stores "N".
        If UCase(GetDTValue(r_tblA, "<IsActive>", 1)) = "TRUE" Then
            strLevelActive = "Y"
        Else
            strLevelActive = "N"
        End If

        strQBID = GetDTValue(r_tblA, "<ListID>", 1)

        SQL = "INSERT INTO Results_PriceLevels ("
        SQL = SQL & "LevelName , LevelActive, LevelQBID, "
        SQL = SQL & "AddedBy , AddedOn, UpdatedBy, UpdatedOn) VALUES ("
        SQL = SQL & "'" & ApostropheConvert(strLevelName) & "', '" & strLevelActive & "', "
        SQL = SQL & "'" & ApostropheConvert(strQBID) & "', "
        SQL = SQL & "'" & Security.ProperUserID & "'," & SQLDate(Sys.DB_Type, Now, Now) & ", "
        SQL = SQL & "'" & Security.ProperUserID & "'," & SQLDate(Sys.DB_Type, Now, Now) & ") "
        ' A failed header insert is only reported. The detail rows below are still inserted with
        ' the same LevelQBID.
        If Not CommonDB.ExecuteSQL(SQL) Then
            MsgBox("SQL Failed Adding Price Level " & SQL)
        End If

        ' Detail rows start at index 2, and row 0 is not read. A table with two rows or fewer
        ' inserts no details.
        For i = 2 To r_tblA.Rows.Count - 1
            strItemID = GetDTValue(r_tblA, "<ItemRef><ListID>", i)
            strItemName = GetDTValue(r_tblA, "<ItemRef><FullName>", i)

            ' IsQBItemInProducts passes the product code back through strProdCode. When it returns
            ' False (0), the first 35 characters of the QB item name are used instead.
            intRtn = IsQBItemInProducts(strItemID, strItemName, strProdCode, Nothing)

            If intRtn = False Then
                strProdCode = Left(strItemName, 35)
            End If

            ' Val turns a missing or non-numeric price into 0.
            curSalePrice = Val(GetDTValue(r_tblA, "<CustomPrice>", i))

            SQL = "INSERT INTO Results_PriceLevelsDetail ("
            SQL = SQL & "LevelQBID, ProductCode, CustomPrice, "
            SQL = SQL & "AddedBy , AddedOn, UpdatedBy, UpdatedOn) VALUES ("
            SQL = SQL & "'" & ApostropheConvert(strQBID) & "', "
            SQL = SQL & "'" & ApostropheConvert(strProdCode) & "', "
            ' The invariant culture keeps "." as the decimal separator in the SQL literal whatever
            ' the regional settings are, so 12.5 is written as 12.5 and not 12,5 under a comma
            ' locale.
            SQL = SQL & curSalePrice.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
            SQL = SQL & "'" & Security.ProperUserID & "'," & SQLDate(Sys.DB_Type, Now, Now) & ", "
            SQL = SQL & "'" & Security.ProperUserID & "'," & SQLDate(Sys.DB_Type, Now, Now) & ") "
            If Not CommonDB.ExecuteSQL(SQL) Then
                ' Each failed detail insert is reported on its own, and the loop moves on to the
                ' next row.
                MsgBox("SQL Failed Adding Price Level Detail " & SQL)
            End If
        Next i

    End Sub

    '###################################################################################################
    Public Function SetAssociateQBListID(ByVal r_strQBListID As String, ByVal r_lngAssociateID As Integer, ByVal r_strQBFullName As String) As Boolean
        '###################################################################################################
        ' Used to match an associate id 
        '---------------------------------------------------------------------------------------------------
        Dim SQL As String
        Dim ErrString As String

        SQL = "UPDATE Results_ContactAssociates SET "
        SQL = SQL & "QBI_ListID = '" & ApostropheConvert(r_strQBListID) & "', "
        SQL = SQL & "QBI_ImportOn = " & SQLDate(Sys.DB_Type, Now, Nothing) & ", "
        SQL = SQL & "QBI_ImportBy = " & QuotedString(Security.ProperUserID)
        SQL = SQL & " WHERE AssociateID=" & r_lngAssociateID


        ' The result is the ExecuteSQL outcome. Unlike UpdateAssociateAfterExport, no check is
        ' made for another associate already holding this ListID.
        SetAssociateQBListID = (CommonDB.ExecuteSQL(SQL))

        ErrString = "QB Job " & r_strQBFullName & " was matched to a Results Contact Associate"

        ' The match is logged even when the update failed.
        LogMe(ErrString, 7)

    End Function

    '###################################################################################################
    Public Function SetContactQBListID(ByVal r_strQBListID As String, ByVal r_lngContactID As Integer, ByVal r_strQBFullName As String) As Boolean
        '###################################################################################################
        ' Used to match a customer or prospect to a Results contact
        '---------------------------------------------------------------------------------------------------
        Dim SQL As String
        Dim ErrString As String

        SQL = "UPDATE Results_Contacts SET "
        SQL = SQL & "QBI_ListID = '" & ApostropheConvert(r_strQBListID) & "', "
        SQL = SQL & "QBI_ImportOn = " & SQLDate(Sys.DB_Type, Now, Nothing) & ", "
        SQL = SQL & "QBI_ImportBy = " & QuotedString(Security.ProperUserID)
        SQL = SQL & " WHERE ContactID=" & r_lngContactID

        ' As with associates, the contact row is stamped with the ListID and the import user and
        ' time without checking other contacts for the same ListID.
        SetContactQBListID = (CommonDB.ExecuteSQL(SQL))

        ErrString = "QB person " & r_strQBFullName & " was matched to a Results contact"

        ' The match is logged whether or not the update succeeded.
        LogMe(ErrString, 7)

    End Function

    '#################################################################################
    Public Sub SetResultsConnectionInfo()
        '#################################################################################
        '--------------------------------------------------------------------------------
        Dim intRtn As Integer
        Dim strSQL As String
        Dim varA As Object = Nothing
        Dim strPathName As String

        ' -1 marks "not reached". It stays -1 unless the count query both runs and returns a
        ' value.
        intRtn = -1

        On Error GoTo ErrorHandler

        ' The Access file path comes from the ini's [QBI] section, with "Results.mdb" as the
        ' default.
        strPathName = GetIniParam("[QBI]", "ResultsDBPathName", "Results.mdb")

        CommonDB.MSAccessDBName = strPathName
        CommonDB.MSDBPassword = "YOUR_DB_PASSWORD"

        ' Counting Lookup_ContactTypes is a probe: any successful result, even 0, shows that the
        ' database can be opened and queried.
        strSQL = "SELECT COUNT(*) FROM Lookup_ContactTypes"
        If CommonDB.OpenSQL(strSQL, varA, Nothing, False) Then
            intRtn = Val(varA(0, 0))
        End If

        If intRtn = -1 Then
            MsgBox("Results Database file cannot be accessed (" & strPathName & ")")
        End If
        Exit Sub

ErrorHandler:
        ' Resume Next continues at the statement after the failing one. A failure inside the probe
        ' therefore leaves intRtn at -1, and the message above still shows.
        Resume Next

    End Sub

    '###################################################################################################
    Public Function UpdateActivityAfterExport(ByRef r_lngActivityID As Integer, ByRef r_strListID As String) As Boolean
        '###################################################################################################
        ' Update the outstanding matrix record
        '---------------------------------------------------------------------------------------------------
        Dim SQL As String

        ' The BelnoRen record is created before the update. Unlike contacts and associates,
        ' there is no check for another activity holding the same ListID.
        If Sys.Configuration.UseBelnoRen = "Y" Then BelnoRen_NewQBRecord("Activities", CStr(r_lngActivityID), r_strListID, Nothing)

        SQL = "UPDATE Results_Activities SET "
        SQL = SQL & "QBI_ListID = '" & ApostropheConvert(r_strListID) & "',"
        SQL = SQL & "QBI_ExportBy = '" & Security.ProperUserID & "', "
        SQL = SQL & "QBI_ExportOn = " & SQLDate(Sys.DB_Type, Now, Nothing) & " "
        SQL = SQL & "WHERE ActivityID=" & r_lngActivityID

        ' The function returns ExecuteSQL's result. There is no error handler, so an exception
        ' raised by BelnoRen_NewQBRecord or the query goes to the caller.
        UpdateActivityAfterExport = CommonDB.ExecuteSQL(SQL)

    End Function


    '###################################################################################################
    Public Function UpdateAssociateAfterExport(ByRef r_lngAssociateID As Integer, ByRef r_strListID As String) As Boolean
        '###################################################################################################
        ' Update the outstanding matrix record
        '---------------------------------------------------------------------------------------------------
        Dim sqlQuery As String
        Dim blnOK As Boolean
        Dim errDescription As String
        Dim arrObjects As Object

        ' The numeric labels 1000 to 1500 let Err.Erl in the handler report where the failure
        ' happened.
        On Error GoTo ErrorHandler

1000:   sqlQuery = "SELECT COUNT(AssociateID) from Results_ContactAssociates where "
        ' Counts the other associates that already hold this ListID. The update runs only when
        ' that count is 0, so this function never writes one ListID to a second associate.
        sqlQuery = sqlQuery & "QBI_ListID = '" & ApostropheConvert(r_strListID) & "' AND "
        sqlQuery = sqlQuery & "AssociateID <> " & r_lngAssociateID
1100:   blnOK = CommonDB.OpenSQL(sqlQuery, arrObjects, Nothing, False)

1200:   If blnOK Then
1300:       If arrObjects(0, 0) = 0 Then
1400:           If Sys.Configuration.UseBelnoRen = "Y" Then BelnoRen_NewQBRecord("Associates", CStr(r_lngAssociateID), r_strListID, Nothing)
1500:           sqlQuery = "UPDATE Results_ContactAssociates SET "
                sqlQuery = sqlQuery & "QBI_ListID = '" & ApostropheConvert(r_strListID) & "',"
                sqlQuery = sqlQuery & "QBI_ExportBy = '" & Security.ProperUserID & "', "
                sqlQuery = sqlQuery & "QBI_ExportOn = " & SQLDate(Sys.DB_Type, Now, Now) & " "
                sqlQuery = sqlQuery & "WHERE AssociateID=" & r_lngAssociateID

                UpdateAssociateAfterExport = CommonDB.ExecuteSQL(sqlQuery)
            End If
        End If

        ' Reaching this point without the update leaves the result at its default of False. A
        ' duplicate ListID or a failed count query writes nothing.
        Exit Function

ErrorHandler:

        ' The error is logged, under three LogMe codes, only when g_blnDoingAll is set. Otherwise
        ' it is silent and the function returns False.
        errDescription = "Error in Update Assoc After Export: " & CStr(Err.Erl) & " " & Err.Description & vbNewLine & vbNewLine
        errDescription = errDescription & CStr(r_lngAssociateID) & " - " & r_strListID
        If g_blnDoingAll Then
            LogMe(errDescription, 0)
            LogMe(errDescription, 6)
            LogMe(errDescription, 1)
        End If

    End Function

    '###################################################################################################
    Public Function UpdateContactAfterExport(ByRef r_lngContactID As Integer, ByRef r_strListID As String, ByRef r_strLinked As String) As Boolean
        '###################################################################################################
        ' Update the outstanding matrix record
        '---------------------------------------------------------------------------------------------------
        Dim sqlQuery As String
        Dim j As Integer
        Dim retVal As Boolean
        Dim arrObjects As Object

        On Error GoTo ErrorHandler

1000:   sqlQuery = "SELECT COUNT(ContactID) from Results_Contacts where "
        ' Applies the same duplicate check as for associates: the ListID is written only if no
        ' other contact already has it.
        sqlQuery = sqlQuery & "QBI_ListID = '" & ApostropheConvert(r_strListID) & "' AND "
        sqlQuery = sqlQuery & "ContactID <> " & r_lngContactID

1200:   If CommonDB.OpenSQL(sqlQuery, arrObjects, Nothing, False) Then
1300:       If arrObjects(0, 0) = 0 Then
1400:           If Sys.Configuration.UseBelnoRen = "Y" Then
1500:               BelnoRen_NewQBRecord("Contacts", CStr(r_lngContactID), r_strListID, Nothing)
                End If

                ' BelnoRen_NewQBRecord runs before this update, so its record exists even if the
                ' update fails.
                sqlQuery = "UPDATE Results_Contacts SET "
                sqlQuery = sqlQuery & "QBI_ListID = '" & ApostropheConvert(r_strListID) & "',"
                sqlQuery = sqlQuery & "QBI_ExportBy = '" & Security.ProperUserID & "', "
                sqlQuery = sqlQuery & "QBI_ExportOn = " & SQLDate(Sys.DB_Type, Now, Now) & " "
                sqlQuery = sqlQuery & "WHERE ContactID=" & r_lngContactID
1800:           UpdateContactAfterExport = CommonDB.ExecuteSQL(sqlQuery)
2000:       Else
                ' This contact has already been linked to a different file, so skip it.
                ' In the error log, list the path names of the files to which it has been linked.
2100:
                ' On a duplicate, the function returns False and collects the conflicting contact
                ' IDs instead of updating.
                UpdateContactAfterExport = False

2200:           sqlQuery = "SELECT ContactID from Results_Contacts where "
                sqlQuery = sqlQuery & "QBI_ListID = '" & ApostropheConvert(r_strListID) & "' AND "
                sqlQuery = sqlQuery & "ContactID <> " & r_lngContactID

2500:           retVal = CommonDB.OpenSQL(sqlQuery, arrObjects, Nothing, False)
2900:           For j = 0 To UBound(arrObjects)
                    ' Each ID is appended, with a trailing space, to whatever r_strLinked already
                    ' holds. The string is not cleared here, so it can gather conflicts across
                    ' several calls. Starting from "" with conflicts 12 and 40 gives "12 40 ".
                    r_strLinked = r_strLinked & arrObjects(j, 0) & " "
                Next j
3000:
            End If
        End If
        Exit Function

ErrorHandler:
        MsgBox("Error in Update Contact After Export: " & CStr(Err.Erl) & " " & Err.Description)
        ' Resume Next shows the message and then carries on at the next statement instead of
        ' leaving the function.
        Resume Next

    End Function

    '###################################################################################################
    Public Function UpdateInvoiceAfterExport(ByRef r_lngInvoiceID As Integer, ByRef r_strListID As String, ByVal r_strQBRefNo As String, Optional ByVal v_strTableExtra As String = "", Optional ByVal v_blnNoOrder As Boolean = False) As Boolean
        '###################################################################################################
        ' Update the outstanding matrix record
        '---------------------------------------------------------------------------------------------------
        Dim SQL As String, strRefNoField As String
        Dim strQBM As String
        Dim strQBCheckNo As String = ""
        Dim arrFile(2, 2) As String
        Dim strTable As String, strPKField As String, strRecType As String, strAdd As String

        On Error GoTo ErrorHandler

        ' Note that v_strTableExtra will only be sent if the file is a quote, purchase order or sales order.
        Select Case Left(v_strTableExtra.ToUpper(), 3)
            Case "QUO"
                strTable = "Results_Quotes"
                strPKField = "Results_Quotes.QuoteID"
                strRefNoField = "QBI_QBEstimateNo"
                strRecType = "QB Ord"
                strAdd = "Quotes"
            Case "PUR"
                strTable = "Results_PurchaseOrders"
                strPKField = "Results_PurchaseOrders.PurchaseOrderID"
                strRefNoField = "QBI_QBOrderNo"
                strRecType = "QB Ord"
                strAdd = "Purchase Orders"
            Case "SAL"
                strTable = "Results_SalesOrders"
                strPKField = "Results_SalesOrders.SalesOrderID"
                strRefNoField = "QBI_QBOrderNo"
                strRecType = "QB Ord"
                strAdd = "Sales Orders"
            Case Else
                strTable = "Results_Orders"
                strPKField = "Results_Orders.InvoiceID"
                strRefNoField = "QBI_QBInvoiceNo"
                strRecType = "QB Inv"
                strAdd = "Invoices"
        End Select


        ' The BelnoRen record is created before the update, so it exists even if the update
        ' fails.
        If Sys.Configuration.UseBelnoRen = "Y" Then BelnoRen_NewQBRecord(strAdd, CStr(r_lngInvoiceID), r_strListID, Nothing)

        SQL = "UPDATE " & strTable & " SET "
        ' The QB reference number goes to a different column for each target, while r_strListID
        ' always goes to QBI_TxnID.
        SQL = SQL & strRefNoField & " = " & SQLString(r_strQBRefNo) & ","
        SQL = SQL & "QBI_TxnID = " & SQLString(r_strListID) & ","
        SQL = SQL & "QBI_ExportBy = " & SQLString(Security.ProperUserID) & ", "
        SQL = SQL & "QBI_ExportOn = " & SQLDate(Sys.DB_Type, Now, Now) & " "
        ' strPKField is qualified with the table name, so a quote with ID 57 gives "WHERE
        ' Results_Quotes.QuoteID=57".
        SQL = SQL & "WHERE " & strPKField & "=" & r_lngInvoiceID

        UpdateInvoiceAfterExport = CommonDB.ExecuteSQL(SQL)

        Exit Function

ErrorHandler:
        MsgBox("Error in Update After Export: " & Err.Description)
        ' Resume Next continues after the message. An error in the BelnoRen call still lets the
        ' update statement be built and run.
        Resume Next

    End Function


End Module
