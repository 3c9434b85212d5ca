' Builds the column list, value list and SET clause for writing one source row into a Results
' table, driven by a field match table that ReadMatchFile loads for the current import kind in
' g_strImportWhat. Each builder maps the import kind to a Results table name, loads or reuses the
' match table, then walks its rows in order. For each row it picks a source value, converts it by
' the row's type code and appends it to the three output strings. GetResultsSQLInsertStrings3
' reads from a DataTable and keeps up to five loaded match tables keyed by import kind, while
' GetResultsSQLInsertStrings reads from a two-dimensional string array and keeps one.
' GetResultsProductCodeLength caches the product code column width in the global
' g_intResultsProdCodeLen.
Option Strict Off
Option Explicit On

Partial Module QBIDAO

    ''' <summary>
    ''' Returns the width of Results_Products.ProductCode, asking GetFieldLengths only while the
    ''' cached global is 0; a lookup that yields 0 falls back to 35, so later calls don't query
    ''' again.
    ''' </summary>
    Public Function GetResultsProductCodeLength() As Integer

        ' Only element (1, 1) is used, holding the column name passed to GetFieldLengths with a
        ' count of 1.
        Dim r_strFieldList(1, 2) As String

        If g_intResultsProdCodeLen = 0 Then

            r_strFieldList(1, 1) = "ProductCode"

            g_intResultsProdCodeLen = GetFieldLengths("Results_Products", r_strFieldList, 1)

            If g_intResultsProdCodeLen = 0 Then g_intResultsProdCodeLen = 35

        End If

        Return g_intResultsProdCodeLen

    End Function


    ''' <summary>
    ''' Fills r_strFieldList with target column names, r_strValues with SQL literals and
    ''' r_strUpdateString with "col = value" pairs for row r_intRow of r_tblA. Passing Nothing for
    ''' r_tblA only clears the match file cache so the next call reloads. A non-empty
    ''' v_strImportWhat replaces g_strImportWhat for this and later calls.
    ''' </summary>
    Sub GetResultsSQLInsertStrings3(ByRef r_tblA As DataTable, r_intRow As Short, ByRef r_strFieldList As String, ByRef r_strValues As String, Optional ByRef r_strUpdateString As String = "", Optional v_intHdrRow As Short = 0, Optional ByVal v_blnNoMatchFile As Boolean = False, Optional ByVal v_strImportWhat As String = "")

        Dim intCol As Short, strCurVal As String, strDelim As String, intFieldLen As Integer
        Dim strError As String, intPos As Integer, strField As String
        Dim intHdrCol As Short, blnNullable As Boolean, blnNeverUpdate As Boolean, blnIfIni As Boolean, strIfIni As String
        Dim strResultsTable As String
        ' Match table for the current import kind. Per row, column 1 is the target field, column 2
        ' the first source field or a directive, column 3 the type/length code, and columns 5
        ' onward further source fields tried in turn.
        Static s_strFieldMatch(80, 8) As String
        Dim blnMatchFileFound As Boolean
        ' Cache of loaded match tables in slots 1 to 5, each keyed by the import kind (held in
        ' strResultsTable) and stamped with its last use for replacement.
        Static s_aryOldMatchFiles(5) As FieldMatchHoldingStruc
        Static s_strPrevImportWhat As String
        Dim dteDate As DateTime, intLocOfOldestMatchFile As Integer

        blnMatchFileFound = False
        strResultsTable = ""

        If r_tblA Is Nothing Then

            ' Clearing the previous kind makes the reload test fire on the next call unless the
            ' import kind is itself empty, and blank keys make every slot look free.
            s_strPrevImportWhat = ""

            For intPos = 1 To UBound(s_aryOldMatchFiles)

                s_aryOldMatchFiles(intPos).strResultsTable = ""

            Next

            Exit Sub

        Else

            ' Get the hdr info for matching this line

            g_strImportWhat = IIf(v_strImportWhat <> "", v_strImportWhat, g_strImportWhat)

            ' Reloads only when nothing is loaded or the import kind changed since the last call;
            ' otherwise the static table from the previous call is reused row after row.
            If s_strFieldMatch(1, 1) = "" Or s_strPrevImportWhat <> g_strImportWhat Then

                s_strPrevImportWhat = g_strImportWhat

                'check for an already loaded matchfile in the structure

                For intPos = 1 To UBound(s_aryOldMatchFiles)

                    If s_aryOldMatchFiles(intPos).strResultsTable = g_strImportWhat Then

                        ' Arrays are reference types, so this shares the cached array rather than
                        ' copying it.
                        s_strFieldMatch = s_aryOldMatchFiles(intPos).strFieldMatch
                        s_aryOldMatchFiles(intPos).dteLastUsed = Now
                        blnMatchFileFound = True

                        Exit For

                    End If

                Next intPos

                '^checks for an already loaded matchfile in the structure

                If Not blnMatchFileFound Then

                    ''### the way its been changed is so that it really loads information for the results table
                    '###then the quickbook FROM query or FROM Access would put the importwhat information back
                    '###in the matchfile rows.



                    ' Note: For some reason, even though the g_strImportWhat (ImportWhat) is the input we get from bulkupdate (which always should be "ItemAll") we have to change it to the actual
                    ' results table name here. ALSO, it gets changed on the database end.

                    If Left(g_strImportWhat, 4) = "Item" Or g_strImportWhat = "QuickContact" Or g_strImportWhat = "ItemAll" Then strResultsTable = "Results_Products"
                    ' Later tests overwrite earlier ones, so the last matching line decides the
                    ' table. This one looks for the first seven characters anywhere in the list,
                    ' so "Vendors2" gives "Vendors" and maps to Results_Contacts.
                    If InStr("Customers Vendors Employees QuickCust", Left(g_strImportWhat, 7)) Then strResultsTable = "Results_Contacts"
                    If Left(g_strImportWhat, 10) = "InvoiceHdr" Then strResultsTable = "Results_Orders"
                    If Left(g_strImportWhat, 10) = "InvoiceDet" Then strResultsTable = "Results_OrdersDetail"
                    If Left(g_strImportWhat, 7) = "Payment" Then strResultsTable = "Results_Payments"
                    If g_strImportWhat = "Associates" Then strResultsTable = "Results_ContactAssociates"
                    If g_strImportWhat = "Associate" Then strResultsTable = "Results_ContactAssociates" 'some source files use "Associate" as the output
                    If Left(g_strImportWhat, 13) = "SalesOrderHdr" Then strResultsTable = "Results_SalesOrders"
                    If Left(g_strImportWhat, 13) = "SalesOrderDet" Then strResultsTable = "Results_SalesOrdersDetail"
                    If Left(g_strImportWhat, 16) = "PurchaseOrderHdr" Then strResultsTable = "Results_PurchaseOrders"
                    If Left(g_strImportWhat, 16) = "PurchaseOrderDet" Then strResultsTable = "Results_PurchaseOrdersDetail"
                    If Left(g_strImportWhat, 8) = "QuoteHdr" Then strResultsTable = "Results_Quotes"
                    If Left(g_strImportWhat, 8) = "QuoteDet" Then strResultsTable = "Results_QuotesDetail"
                    If g_strImportWhat = "Project" Then strResultsTable = "Results_Projects"
                    If g_strImportWhat = "CheckHdr" Then strResultsTable = "Results_Checks"
                    If g_strImportWhat = "CheckDet" Then strResultsTable = "Results_ChecksDetail"
                    If g_strImportWhat = "UnbilledTime" Or g_strImportWhat = "UnbilledCosts" Then strResultsTable = "QB_JobTimeUnbilled"

                    ' ReDim allocates a new array, so ReadMatchFile fills fresh storage instead of
                    ' writing into an array that a cache slot still references.
                    ReDim s_strFieldMatch(80, 8)

                    ' With v_blnNoMatchFile set, r_tblA is handed to ReadMatchFile as well;
                    ' otherwise it gets Nothing.
                    ReadMatchFile(s_strFieldMatch, strResultsTable, IIf(v_blnNoMatchFile, r_tblA, Nothing))

                    dteDate = Now 'doesn't need to be initialized, but w/e
                    intLocOfOldestMatchFile = 0

                    ' Picks the slot for the new table: the first empty slot wins at once,
                    ' otherwise the one with the oldest last-use time, with "<=" letting a later
                    ' slot win a tie. E.g. slots last used 10:00, 9:00, 9:30, 10:05, 9:45 give
                    ' slot 2.
                    For intPos = 1 To UBound(s_aryOldMatchFiles)

                        If s_aryOldMatchFiles(intPos).strResultsTable = "" Then

                            intLocOfOldestMatchFile = intPos

                            'why would you EVER leave a void when you could just fill it now?
                            Exit For

                        ElseIf s_aryOldMatchFiles(intPos).dteLastUsed <= dteDate Then

                            'remember that the one you are replacing may be the oldest (well that's the entire point really)
                            intLocOfOldestMatchFile = intPos
                            dteDate = s_aryOldMatchFiles(intPos).dteLastUsed

                        End If

                    Next intPos

                    ' The key stored is the import kind, matching the lookup above, not the mapped
                    ' table name.
                    s_aryOldMatchFiles(intLocOfOldestMatchFile).strResultsTable = g_strImportWhat
                    s_aryOldMatchFiles(intLocOfOldestMatchFile).dteLastUsed = Now
                    s_aryOldMatchFiles(intLocOfOldestMatchFile).strFieldMatch = s_strFieldMatch

                End If

            End If

            intCol = 1

            r_strFieldList = ""
            r_strValues = ""
            r_strUpdateString = ""

            ' Walks match rows from 1 until the target field name is empty or sorts at or below a
            ' space.
            Do While s_strFieldMatch(intCol, 1) > " "

                ' intHdrCol is the DataTable row to read; it switches to v_intHdrRow for <!HD!>
                ' fields.
                intHdrCol = r_intRow
                strField = s_strFieldMatch(intCol, 2)
                ' intPos is the next match column to consult once the current one is used; with no
                ' directives, fallback sources start at column 5.
                intPos = 5

                blnNullable = False
                blnNeverUpdate = False

                ' <!NU!> is recognized only in column 2 and moves the source to column 5; the
                ' other directives are checked in the fixed order HD, NB, IFINI, IFNOTINI, each
                ' consuming one more column.
                If strField = "<!NU!>" Then
                    blnNeverUpdate = True
                    strField = s_strFieldMatch(intCol, 5)
                    intPos = 6
                End If

                If strField = "<!HD!>" Then
                    If v_intHdrRow > 0 Then
                        intHdrCol = v_intHdrRow
                    End If
                    strField = s_strFieldMatch(intCol, intPos)
                    intPos = intPos + 1
                End If

                ' Nullable here means an empty value is left out of the update string while still
                ' being inserted.
                If strField = "<!NB!>" Then
                    blnNullable = True
                    strField = s_strFieldMatch(intCol, intPos)
                    intPos = intPos + 1
                End If

                blnIfIni = False
                If UCase(Left(strField, 8)) = "<!IFINI!" Then
                    ' Strips the 8-character prefix and the last character, so "<!IFINI!Foo>"
                    ' (length 12) gives Mid from 9 for 3 characters, "Foo". When that setting is
                    ' off, the whole field is left out of all three outputs.
                    strIfIni = Mid(strField, 9, Len(strField) - 9)
                    If GetIniCheckboxBoolean(strIfIni, False) Then
                        strField = s_strFieldMatch(intCol, intPos)
                        intPos = intPos + 1
                    Else
                        blnIfIni = True
                    End If
                End If

                If UCase(Left(strField, 11)) = "<!IFNOTINI!" Then
                    ' Same pattern with an 11-character prefix: "<!IFNOTINI!Foo>" (length 15)
                    ' gives "Foo", and the field is kept only while that setting is off.
                    strIfIni = Mid(strField, 12, Len(strField) - 12)
                    If Not GetIniCheckboxBoolean(strIfIni, False) Then
                        strField = s_strFieldMatch(intCol, intPos)
                        intPos = intPos + 1
                    Else
                        blnIfIni = True
                    End If
                End If

                If Left(strField, 2) = "< " Then
                    ' Literal value: "< ABC>" (length 6) yields Mid from 3 for 3 characters,
                    ' "ABC", dropping the leading "< " and the last character.
                    strCurVal = Mid(strField, 3, Len(strField) - 3) 'This was the old way of doing hard-wired data (so Data from this point has to be left of the arrow)
                Else 'it is new way - count on the main database for it

                    ' Get current Results DB field ("E1", "E2", ...) contents from the DataTable, not the parameter-array string.

                    strCurVal = RTrim(GetDTValue(r_tblA, strField, intHdrCol))

                    ' Val makes an empty or non-numeric type code read as 0 instead of failing.
                    intFieldLen = Val(s_strFieldMatch(intCol, 3))

                    ' Falls through the alternate source columns until one has a value; for
                    ' boolean columns (-4, -5) a "false" also counts as missing, so a later source
                    ' holding "true" wins. Stops at the first blank match column.
                    Do While s_strFieldMatch(intCol, intPos) <> "" And (strCurVal = "" Or (strCurVal = "false" And (intFieldLen = -4 Or intFieldLen = -5)))
                        'try next source field
                        strField = s_strFieldMatch(intCol, intPos)

                        strCurVal = RTrim(GetDTValue(r_tblA, strField, intHdrCol))

                        intPos = intPos + 1

                    Loop

                End If

                ' Skipped IFINI/IFNOTINI fields still advance intCol, so the Access aliases E1,
                ' E2, ... follow match row numbers and can have gaps.
                If Not blnIfIni Then

                    strField = s_strFieldMatch(intCol, 1)
                    r_strFieldList = r_strFieldList & strField & ","

                    ' field was showing up in update statement if it was trying to set the field to "STARTNEW" even if was already "STARTNEW"
                    If strCurVal = "" And blnNullable Then
                        blnNeverUpdate = True
                    End If
                    ' Targets starting with "ADDED" (any case) are insert-only and never reach the
                    ' update string, nor do <!NU!> fields or empty nullable ones.
                    If UCase(Left(strField, 5)) <> "ADDED" And Not blnNeverUpdate Then r_strUpdateString = r_strUpdateString & strField & " = "

                    strDelim = "'"

                    intFieldLen = s_strFieldMatch(intCol, 3)
                    If intFieldLen = -1 Then  'numeric
                        strDelim = ""
                        ' Numbers go unquoted; MyUnformat runs first, and anything still
                        ' non-numeric is cut by Val to its leading number, so "12abc" becomes
                        ' "12". An empty value stays empty.
                        strCurVal = MyUnformat(strCurVal) & ""
                        If strCurVal <> "" And Not IsNumeric(strCurVal) Then
                            strCurVal = Val(strCurVal) & ""
                        End If
                    ElseIf intFieldLen = -2 Then  'date
                        ' Access gets #-delimited dates and a bare Null when empty; other
                        ' databases keep the quote delimiter and also get a bare Null when empty.
                        If Program.Sys.DB_Type = ResultsSystem.DB_TYPE_TYPE.DBAccess Then
                            strDelim = "#" 'for access
                            If strCurVal = "" Then
                                strDelim = ""
                                strCurVal = "Null"
                            Else

                                If IsDate(strCurVal) Then

                                    ' Parsable dates are rewritten in the current culture's
                                    ' default DateTime format before delimiting.
                                    strCurVal = CDate(strCurVal).ToString

                                End If

                                ' Any "#" in the value is removed so it can't end the Access date
                                ' literal early.
                                strCurVal = Replace(strCurVal, "#", "")

                            End If
                        Else

                            If strCurVal = "" Then
                                strDelim = ""
                                strCurVal = "Null"
                            End If
                        End If
                    ElseIf intFieldLen = -4 Then 'boolean true='Y'
                        ' -4 stores TRUE (any case) as Y and anything else, empty included, as N;
                        ' -5 inverts this.
                        strCurVal = IIf(UCase(strCurVal) = "TRUE", "Y", "N")
                    ElseIf intFieldLen = -5 Then 'boolean true='N'
                        strCurVal = IIf(UCase(strCurVal) = "TRUE", "N", "Y")
                    Else
                        ' Decodes XML entities; &amp; goes last so "&amp;lt;" becomes "&lt;"
                        ' rather than "<".
                        ReplaceOccurrencesOf(strCurVal, "&apos;", "'")
                        ReplaceOccurrencesOf(strCurVal, "&quot;", Chr(34))
                        ReplaceOccurrencesOf(strCurVal, "&lt;", "<")
                        ReplaceOccurrencesOf(strCurVal, "&gt;", ">")
                        ReplaceOccurrencesOf(strCurVal, "&amp;", "&")

                        ' Lengths 0 and 222 mean no limit. E.g. with length 10, "ABCDEFGHIJKL" is
                        ' cut to "ABCDEFGHIJ" and the message reports losing "KL".
                        If Len(strCurVal) > intFieldLen And intFieldLen <> 222 And intFieldLen <> 0 Then
                            ' The record is named by the "Name>" column of the same row; strField
                            ' here is already the target field name.
                            strError = "For " & RTrim(GetDTValue(r_tblA, "Name>", intHdrCol)) & ", "

                            strError = strError & strField & " may be truncated." & vbCrLf
                            strError = strError & "   Losing: '" & Mid(strCurVal, intFieldLen + 1)
                            strError = strError & "' from '" & strCurVal & "'"

                            If fnDMATesting() Then
                                strError = strError & " (field len: " & intFieldLen & ")"
                            End If

                            ' Truncations for import kinds beginning "Invoice" still happen but
                            ' aren't logged.
                            If Left(g_strImportWhat, 7) <> "Invoice" Then LogMe(strError, 0)

                            strCurVal = Left(strCurVal, intFieldLen)
                        End If

                    End If
                    ' Doubles single quotes so the value can sit inside a '...' literal.
                    strCurVal = Replace(strCurVal, "'", "''")

                    r_strValues = r_strValues & strDelim & strCurVal & strDelim

                    If UCase(Left(strField, 5)) <> "ADDED" And Not blnNeverUpdate Then r_strUpdateString = r_strUpdateString & strDelim & strCurVal & strDelim

                    If Program.Sys.DB_Type = ResultsSystem.DB_TYPE_TYPE.DBAccess Then
                        ' On Access each value gets the alias E plus its match row number, so the
                        ' values list reads as a select list.
                        r_strValues = r_strValues & " as E" & CStr(intCol)
                    End If

                    r_strValues = r_strValues & ","

                    If UCase(Left(strField, 5)) <> "ADDED" And Not blnNeverUpdate Then r_strUpdateString = r_strUpdateString & ", "

                End If

                intCol = intCol + 1

            Loop
            'get rid of the last commas.
            r_strFieldList = Left(r_strFieldList, Len(r_strFieldList) - 1)
            ' Drops the trailing comma from both lists and the trailing ", " (two characters) from
            ' the update string.
            r_strValues = Left(r_strValues, Len(r_strValues) - 1)
            r_strUpdateString = Left(r_strUpdateString, Len(r_strUpdateString) - 2)

        End If

    End Sub


    ''' <summary>
    ''' Produces the same three strings as GetResultsSQLInsertStrings3, but reads values from
    ''' r_strTbl indexed as (column, row), with the column found by WhatCol from the source field
    ''' name. It keeps a single loaded match table, maps import kinds mostly by exact name, has no
    ''' &lt;!IFNOTINI!&gt; directive and handles numbers and dates more simply.
    ''' </summary>
    Sub GetResultsSQLInsertStrings(ByRef r_strTbl(,) As String, r_intRow As Short, ByRef r_strFieldList As String, ByRef r_strValues As String, Optional ByRef r_strUpdateString As String = "", Optional v_intHdrRow As Short = 0) 'as optimazation readonly data is passed in from the datareader as an array

        Dim intCol As Short, strCurVal As String, strDelim As String, intFieldLen As Integer
        Dim strError As String, intPos As Integer, strField As String
        Dim intHdrCol As Short, blnNullable As Boolean, blnNeverUpdate As Boolean, blnIfIni As Boolean, strIfIni As String
        Dim strResultsTable As String
        Static s_strFieldMatch(80, 8) As String
        Static s_strPrevImportWhat As String

        ' Get the hdr info for matching this line

        strResultsTable = ""

        ' No multi-table cache here, so alternating between import kinds reloads the match file
        ' each time.
        If s_strFieldMatch(1, 1) = "" Or s_strPrevImportWhat <> g_strImportWhat Then


            If Left(g_strImportWhat, 4) = "Item" Or g_strImportWhat = "QuickContact" Then strResultsTable = "Results_Products"
            ' InStr looks for the whole import kind inside the run-together names, so "Vendors" or
            ' "Employees" match, as would any other substring of that text.
            If InStr("CustomersVendorsEmployeesQuickCust", g_strImportWhat) Then strResultsTable = "Results_Contacts"
            If g_strImportWhat = "InvoiceHdr" Then strResultsTable = "Results_Orders"
            If g_strImportWhat = "InvoiceDet" Then strResultsTable = "Results_OrdersDetail"
            If Left(g_strImportWhat, 7) = "Payment" Then strResultsTable = "Results_Payments"
            If g_strImportWhat = "Associates" Then strResultsTable = "Results_ContactAssociates"
            If g_strImportWhat = "Associate" Then strResultsTable = "Results_ContactAssociates" 'some source files use "Associate" as the output
            If g_strImportWhat = "SalesOrderHdr" Then strResultsTable = "Results_SalesOrders"
            If g_strImportWhat = "SalesOrderDet" Then strResultsTable = "Results_SalesOrdersDetail"
            If g_strImportWhat = "PurchaseOrderHdr" Then strResultsTable = "Results_PurchaseOrders"
            If g_strImportWhat = "PurchaseOrderDet" Then strResultsTable = "Results_PurchaseOrdersDetail"
            If g_strImportWhat = "Project" Then strResultsTable = "Results_Projects"
            ReDim s_strFieldMatch(80, 8)

            ReadMatchFile(s_strFieldMatch, strResultsTable, Nothing)

            ' Recorded only after ReadMatchFile returns, so a load that throws leaves the next
            ' call to try again.
            s_strPrevImportWhat = g_strImportWhat

        End If

        intCol = 1

        r_strFieldList = ""
        r_strValues = ""
        r_strUpdateString = ""

        ' Same row walk and directive handling as GetResultsSQLInsertStrings3, minus <!IFNOTINI!>.
        Do While s_strFieldMatch(intCol, 1) > " "

            intHdrCol = r_intRow
            strField = s_strFieldMatch(intCol, 2)
            intPos = 5

            blnNullable = False
            blnNeverUpdate = False

            If strField = "<!NU!>" Then
                blnNeverUpdate = True
                strField = s_strFieldMatch(intCol, 5)
                intPos = 6
            End If

            If strField = "<!HD!>" Then
                If v_intHdrRow > 0 Then
                    intHdrCol = v_intHdrRow
                End If
                strField = s_strFieldMatch(intCol, intPos)
                intPos = intPos + 1
            End If

            If strField = "<!NB!>" Then
                blnNullable = True
                strField = s_strFieldMatch(intCol, intPos)
                intPos = intPos + 1
            End If

            blnIfIni = False
            If UCase(Left(strField, 8)) = "<!IFINI!" Then
                strIfIni = Mid(strField, 9, Len(strField) - 9)
                If GetIniCheckboxBoolean(strIfIni, False) Then
                    strField = s_strFieldMatch(intCol, intPos)
                    intPos = intPos + 1
                Else
                    blnIfIni = True
                End If
            End If

            ' Reads the first source before the literal check; a "< ...>" literal then replaces
            ' this value.
            strCurVal = RTrim(r_strTbl(WhatCol(r_strTbl, strField, 0, False, ""), intHdrCol))

            If Left(strField, 2) = "< " Then
                strCurVal = Mid(strField, 3, Len(strField) - 3) 'This was the old way of doing hard-wired data (so Data from this point has to be left of the arrow)
            Else 'it is new way - count on the main database for it

                intFieldLen = Val(s_strFieldMatch(intCol, 3))

                ' Alternate sources are tried exactly as in the DataTable version, each looked up
                ' through WhatCol.
                Do While s_strFieldMatch(intCol, intPos) <> "" And (strCurVal = "" Or (strCurVal = "false" And (intFieldLen = -4 Or intFieldLen = -5)))
                    'try next source field
                    strField = s_strFieldMatch(intCol, intPos)

                    strCurVal = RTrim(r_strTbl(WhatCol(r_strTbl, strField, 0, False, ""), intHdrCol))

                    intPos = intPos + 1

                Loop

            End If

            If Not blnIfIni Then

                strField = s_strFieldMatch(intCol, 1)
                r_strFieldList = r_strFieldList & strField & ","

                ' field was showing up in update statement if it was trying to set the field to "STARTNEW" even if was already "STARTNEW"
                If strCurVal = "" And blnNullable Then
                    blnNeverUpdate = True
                End If
                If UCase(Left(strField, 5)) <> "ADDED" And Not blnNeverUpdate Then r_strUpdateString = r_strUpdateString & strField & " = "

                strDelim = "'"
                intFieldLen = s_strFieldMatch(intCol, 3)

                If intFieldLen = -1 Then
                    strDelim = ""
                    ' Unlike the DataTable version, Val is applied directly, so an empty value
                    ' becomes 0 and "12abc" becomes 12.
                    strCurVal = Val(strCurVal) & ""
                ElseIf intFieldLen = -2 Then

                    If Program.Sys.DB_Type = ResultsSystem.DB_TYPE_TYPE.DBAccess Then
                        strDelim = "#" 'for access
                        If strCurVal = "" Then
                            strDelim = ""
                            strCurVal = "Null"
                        Else
                            ' No CDate reformatting here; the date text passes through with only
                            ' "#" removed.
                            strCurVal = Replace(strCurVal, "#", "")
                        End If
                    ElseIf strCurVal = "" Then
                        strDelim = ""
                        strCurVal = "Null"
                    End If
                ElseIf intFieldLen = -4 Then
                    strCurVal = IIf(UCase(strCurVal) = "TRUE", "Y", "N")
                ElseIf intFieldLen = -5 Then
                    strCurVal = IIf(UCase(strCurVal) = "TRUE", "N", "Y")
                Else
                    ReplaceOccurrencesOf(strCurVal, "&apos;", "'")
                    ReplaceOccurrencesOf(strCurVal, "&quot;", Chr(34))
                    ReplaceOccurrencesOf(strCurVal, "&lt;", "<")
                    ReplaceOccurrencesOf(strCurVal, "&gt;", ">")
                    ReplaceOccurrencesOf(strCurVal, "&amp;", "&")

                    If Len(strCurVal) > intFieldLen And intFieldLen <> 222 And intFieldLen <> 0 Then
                        ' The record name comes from the "Name>" column found by WhatCol, read in
                        ' the same row.
                        strError = "For " & RTrim(r_strTbl(WhatCol(r_strTbl, "Name>", 0, False, ""), intHdrCol)) & ", "

                        strError = strError & strField & " may be truncated." & vbCrLf
                        strError = strError & "   Losing: '" & Mid(strCurVal, intFieldLen + 1)
                        strError = strError & "' from '" & strCurVal & "'"

                        If fnDMATesting() Then
                            strError = strError & " (field len: " & intFieldLen & ")"
                        End If

                        If Left(g_strImportWhat, 7) <> "Invoice" Then LogMe(strError, 0)

                        strCurVal = Left(strCurVal, intFieldLen)
                    End If

                End If

                strCurVal = Replace(strCurVal, "'", "''")

                r_strValues = r_strValues & strDelim & strCurVal & strDelim

                If UCase(Left(strField, 5)) <> "ADDED" And Not blnNeverUpdate Then r_strUpdateString = r_strUpdateString & strDelim & strCurVal & strDelim

                ' Aliases follow match row numbers, as in the DataTable version.
                If Program.Sys.DB_Type = ResultsSystem.DB_TYPE_TYPE.DBAccess Then
                    r_strValues = r_strValues & " as E" & CStr(intCol)
                End If

                r_strValues = r_strValues & ","

                If UCase(Left(strField, 5)) <> "ADDED" And Not blnNeverUpdate Then r_strUpdateString = r_strUpdateString & ", "

            End If

            intCol = intCol + 1

        Loop
        'get rid of the last commas.
        r_strFieldList = Left(r_strFieldList, Len(r_strFieldList) - 1)
        r_strValues = Left(r_strValues, Len(r_strValues) - 1)
        ' Trims the two-character ", " separator left after the last update pair.
        r_strUpdateString = Left(r_strUpdateString, Len(r_strUpdateString) - 2)

    End Sub


End Module
