' Builds SQL text by string concatenation and runs it through CommonDB to do several jobs. It
' moves tax amounts on order lines, stores QB list values against local lookup codes, deletes
' lookup, price level and order line rows, and reads contacts and type lists. Most methods return
' the Boolean from CommonDB.ExecuteSQL, OpenSQL or OpenDataSet. Delete statements take "Delete *
' from" on Access and "Delete from" otherwise. The query-file readers choose a file name by
' database type and fill it with a two-dimensional parameter array through GetSQLFromFile.
' FillListViewFromRecordset turns the first table of a DataSet into ListView rows, driven by each
' column's Tag.
Imports CommonDBLayer

Partial Module QBIDAO

    ''' <summary>
    ''' Moves r_curTaxAmt out of the line's TotalPrice into TaxAmount, adds the tax and taxable
    ''' amounts to the order header, then rereads the reduced total. If tax at r_curTaxRate on that
    ''' total misses r_curTaxAmt by more than 0.02, only part of the line is taxable. In that case
    ''' r_curNonTaxable receives the rest and the line is cut down to the taxable amount. Example:
    ''' total 108, tax 4, taxable 50, rate 8 gives total 104 and expected 8.32, off by 4.32.
    ''' NonTaxable becomes 54 and the line becomes 50. r_curTaxRate is only read.
    ''' </summary>
    Public Sub ChangeOrderDetailToTaxable(r_lngOrderID As Int32, r_lngDetailid As Int32, r_curTaxAmt As Decimal, r_curTaxableAmt As Decimal, ByRef r_curTaxRate As Decimal, ByRef r_curNonTaxable As Decimal)
        Dim l_strSQL As String
        Dim l_varRetVal As Object = Nothing
        ' UnitPrice is computed from TotalPrice before the same statement lowers it, so both use
        ' the pre-update total less the tax.
        l_strSQL = "Update Results_OrdersDetail set Taxable = 'Y', UnitPrice = (TotalPrice - " & r_curTaxAmt & ") / QtyShipped, TaxAmount = TaxAmount + " & r_curTaxAmt & ", TotalPrice = TotalPrice - " & r_curTaxAmt & " WHERE ORDERSDETAILID = " & r_lngDetailid
        CommonDB.ExecuteSQL(l_strSQL)

        '                             under this scenario we up the numbers
        l_strSQL = "Update Results_Orders set TaxAmount = TaxAmount + " & r_curTaxAmt & ", " & "TaxableAmount = TaxableAmount + " & r_curTaxableAmt & " WHERE InvoiceID = " & r_lngOrderID
        ' The header is keyed by InvoiceID, so r_lngOrderID must hold the invoice ID of the line's
        ' order.
        CommonDB.ExecuteSQL(l_strSQL)

        ' This read has to come after the first update, because the expected tax below is based on
        ' the reduced total.
        l_strSQL = "Select TotalPrice from Results_OrdersDetail WHERE OrdersDetailID = " & r_lngDetailid
        If CommonDB.OpenSQL(l_strSQL, l_varRetVal) Then
            ' The first column of the first returned row; Val turns text that is not numeric into
            ' 0, which makes the expected tax 0.
            Dim l_curTotal As Decimal = CDec(Val((l_varRetVal(0, 0))))
            Dim l_curTN2 As Decimal = CDec(l_curTotal * r_curTaxRate) / 100
            ' 0.02 allows for cent rounding; with total 100, rate 8 and tax 8, the difference is 0
            ' and the line is left as a single taxable line.
            If System.Math.Abs(l_curTN2 - r_curTaxAmt) > 0.02 Then
                'there is a real tax, separate the lines with a little integrity.
                r_curNonTaxable = l_curTotal - r_curTaxableAmt
                l_strSQL = "Update Results_OrdersDetail SET "
                l_strSQL = l_strSQL & "UnitPrice = " & r_curTaxableAmt & " / QtyShipped, "
                l_strSQL = l_strSQL & "TotalPrice = " & r_curTaxableAmt & ", "
                l_strSQL = l_strSQL & "Description = 'Credit Memo inserted by QBI, taxable' "
                l_strSQL = l_strSQL & " WHERE ORDERSDETAILID = " & r_lngDetailid
                CommonDB.ExecuteSQL(l_strSQL)
            End If
        End If
    End Sub


    Public Function ChangeQBAssociateType(r_strCode As String, r_strQBListType As String) As Boolean
        Dim l_strSQL As String
        ' Doubling apostrophes keeps each value inside its quoted SQL literal; an empty list type
        ' is stored as '' rather than Null.
        l_strSQL = "Update Lookup_ContactAssociateTypes Set QBI_ExportToQB = '" & Replace(r_strQBListType, "'", "''") & "' Where Code = '" & Replace(r_strCode, "'", "''") & "';"
        ChangeQBAssociateType = CommonDB.ExecuteSQL(l_strSQL)
    End Function

    Public Function ChangeQBContactType(r_strCode As String, r_strQBListType As String) As Boolean
        Dim l_strSQL As String
        l_strSQL = "Update Lookup_ContactTypes Set QBI_ListToUpdate = '" & Replace(r_strQBListType, "'", "''") & "' Where Code = '" & Replace(r_strCode, "'", "''") & "';"
        ChangeQBContactType = CommonDB.ExecuteSQL(l_strSQL)
    End Function

    Public Function ChangeQBItemType(r_strCode As String, r_strQBDescr As String) As Boolean
        Dim l_strSQL As String
        ' An empty description stores Null instead of an empty string, so the category ends up
        ' with no item type.
        l_strSQL = "Update Lookup_ProductCategories Set QBI_QBItemType = "
        If r_strQBDescr <> "" Then
            l_strSQL = l_strSQL & "'" & Replace(r_strQBDescr, "'", "''") & "' "
        Else
            l_strSQL = l_strSQL & "Null "
        End If

        ' Unlike its neighbours, this method quotes the code through SQLString.
        l_strSQL = l_strSQL & "Where Code = " & SQLString(r_strCode)

        ChangeQBItemType = CommonDB.ExecuteSQL(l_strSQL)
    End Function

    Public Function ChangeQBPaymentType(r_strCode As String, r_strQBListID As String) As Boolean
        Dim l_strSQL As String
        ' The same Null-for-empty rule as ChangeQBItemType, keyed by payment type code.
        l_strSQL = "Update Lookup_PaymentTypes Set QBI_QBTypeListID = "
        If r_strQBListID <> "" Then
            l_strSQL = l_strSQL & "'" & Replace(r_strQBListID, "'", "''") & "' "
        Else
            l_strSQL = l_strSQL & "Null "
        End If
        l_strSQL = l_strSQL & "Where Code = '" & Replace(r_strCode, "'", "''") & "';"

        ChangeQBPaymentType = CommonDB.ExecuteSQL(l_strSQL)
    End Function


    Public Function ChangeQBSalesRep(r_strCode As String, r_strQBListID As String) As Boolean
        Dim l_strSQL As String
        ' Sales rep IDs are kept on the user row, matched by UserID rather than Code.
        l_strSQL = "Update SecUsers Set QBI_QBSalesRepListID = "
        If r_strQBListID <> "" Then
            l_strSQL = l_strSQL & "'" & Replace(r_strQBListID, "'", "''") & "' "
        Else
            l_strSQL = l_strSQL & "Null "
        End If
        l_strSQL = l_strSQL & "Where UserID = '" & Replace(r_strCode, "'", "''") & "';"

        ChangeQBSalesRep = CommonDB.ExecuteSQL(l_strSQL)
    End Function

    Public Function ChangeQBTax(r_strCode As String, r_strQBListID As String) As Boolean
        Dim l_strSQL As String
        ' An empty list ID is written as '' here, not Null.
        l_strSQL = "Update Lookup_States Set QBI_QBTaxListID = '" & Replace(r_strQBListID, "'", "''") & "' Where Code = '" & Replace(r_strCode, "'", "''") & "';"
        ChangeQBTax = CommonDB.ExecuteSQL(l_strSQL)
    End Function

    Public Function ChangeQBTerm(r_strCode As String, r_strQBListID As String) As Boolean
        Dim l_strSQL As String
        ' An empty list ID clears the term's mapping to Null.
        l_strSQL = "Update Lookup_InvoiceTerms Set QBI_QBTypeListID = "
        If r_strQBListID <> "" Then
            l_strSQL = l_strSQL & "'" & Replace(r_strQBListID, "'", "''") & "' "
        Else
            l_strSQL = l_strSQL & "Null "
        End If
        l_strSQL = l_strSQL & "Where Code = '" & Replace(r_strCode, "'", "''") & "';"
        ChangeQBTerm = CommonDB.ExecuteSQL(l_strSQL)
    End Function

    ''' <summary>
    ''' Deletes every header row of Results_&lt;table&gt;s, narrowed by v_strWhereHdr if it holds
    ''' WHERE text, then the matching Results_&lt;table&gt;sDetail rows. Passing "*nada*" as
    ''' v_strWhereDet skips the detail delete. The detail delete also runs only when the header
    ''' delete returned True.
    ''' </summary>
    Public Function DeleteAllPriceLevels(Optional v_strTable As String = "PriceLevel", Optional v_strWhereHdr As String = "", Optional v_strWhereDet As String = "") As Boolean

        Dim l_strTempSQL As String
        Dim l_strStar As String
        ' Access needs the star in "Delete * from"; the other database type takes plain "Delete
        ' from".
        If Sys.DB_Type = ResultsSystem.DB_TYPE_TYPE.DBAccess Then
            l_strStar = "*"
        Else
            l_strStar = ""
        End If

        'Delete the header table
        l_strTempSQL = "Delete " & l_strStar & " from Results_" & v_strTable & "s"

        ' Case-insensitive prefix test: "Lookup_Term" gives "Lookup_Terms" without the Results_
        ' prefix.
        If Left(v_strTable, 7).ToUpper = "LOOKUP_" Then
            l_strTempSQL = Replace(l_strTempSQL, "Results_", "")
        End If

        ' The header filter goes on its own line, so an empty filter removes every row.
        l_strTempSQL = l_strTempSQL & vbNewLine & v_strWhereHdr


        ' If ExecuteSQL raises, the handler shows the message and Resume Next continues at the
        ' following line. The return value is then still False, so the detail delete is skipped.
        On Error GoTo hell
        DeleteAllPriceLevels = CommonDB.ExecuteSQL(l_strTempSQL)
        On Error GoTo 0

        ' Both conditions are needed: the header delete must have succeeded and the caller must
        ' not have passed the "*nada*" skip marker.
        If DeleteAllPriceLevels = True And v_strWhereDet <> "*nada*" Then
            'Delete the detail table
            l_strTempSQL = "Delete " & l_strStar & " from Results_" & v_strTable & "sDetail"
            l_strTempSQL = l_strTempSQL & vbNewLine & v_strWhereDet

            On Error GoTo hell
            DeleteAllPriceLevels = CommonDB.ExecuteSQL(l_strTempSQL)
            On Error GoTo 0
        End If

        Exit Function
hell:
        MsgBox("Report issue with QBI delete " & Err.Description)
        Resume Next
    End Function

    ''' <summary>
    ''' Removes rows of the named table whose QBI_ListID is a non-empty string. Rows with Null or ''
    ''' in that column remain, because SQL comparisons with Null are not true.
    ''' </summary>
    Public Function DeleteAllVATs(v_strTableName As String) As Boolean

        Dim l_strSQL As String
        Dim l_strStar As String
        If Sys.DB_Type = ResultsSystem.DB_TYPE_TYPE.DBAccess Then
            l_strStar = "*"
        Else
            l_strStar = ""
        End If
        l_strSQL = "Delete " & l_strStar & " from " & v_strTableName & vbNewLine
        l_strSQL = l_strSQL & "WHERE QBI_ListID > ''"

        On Error GoTo hell
        DeleteAllVATs = CommonDB.ExecuteSQL(l_strSQL)
        On Error GoTo 0


        Exit Function
hell:
        ' The handler reports the failed statement, forces False and resumes after the failing
        ' call, which leads to Exit Function.
        MsgBox("Are you missing the " & v_strTableName & " table?  Could not execute: " & l_strSQL & vbNewLine & ErrorToString())
        DeleteAllVATs = False
        Resume Next

    End Function

    ''' <summary>
    ''' Deletes rows whose QBI_ListID sorts after a single space. Errors are reported, the result is
    ''' set to False, and the method then returns.
    ''' </summary>
    Public Function DeleteLookupsInQB(v_strTable As String) As Boolean

        Dim l_strSQL As String
        Dim l_strStar As String
        If Sys.DB_Type = ResultsSystem.DB_TYPE_TYPE.DBAccess Then
            l_strStar = "*"
        Else
            l_strStar = ""
        End If
        l_strSQL = "DELETE " & l_strStar & " from " & v_strTable
        l_strSQL = l_strSQL & " WHERE QBI_ListID>' '"

        On Error GoTo hell
        DeleteLookupsInQB = CommonDB.ExecuteSQL(l_strSQL)
        On Error GoTo 0

        Exit Function
hell:
        MsgBox("Are you missing the LOOKUP_Class table?  Could not execute: " & l_strSQL & vbNewLine & Err.Description)
        DeleteLookupsInQB = False
        Resume Next

    End Function

    ''' <summary>
    ''' r_strOrdDetIDs is placed verbatim inside IN ( ), so it must be a comma-separated list of
    ''' numeric IDs. v_strTableExtra is a prefix for both the table and its key column: "" targets
    ''' Results_OrdersDetail and its OrdersDetailID.
    ''' </summary>
    Public Function DeleteInvLines(r_strOrdDetIDs As String, ByRef v_strTableExtra As String) As Boolean

        'BUG 1758 - seems the tables now used are the same for both types
        Dim l_strSQL As String
        Dim l_strStar As String
        If Sys.DB_Type = ResultsSystem.DB_TYPE_TYPE.DBAccess Then
            l_strStar = "*"
        Else
            l_strStar = ""
        End If
        l_strSQL = "Delete " & l_strStar & " from " & "Results_" & v_strTableExtra & "OrdersDetail where " & v_strTableExtra & "OrdersDetailID in (" & r_strOrdDetIDs & ")"

        DeleteInvLines = CommonDB.ExecuteSQL(l_strSQL)
    End Function

    ''' <summary>
    ''' Each row of DS.Tables(0) becomes one ListViewItem with one cell per ListView column. Each
    ''' column's Tag sets what goes in its cell. Tag characters 4 on hold a field name, "#", or a
    ''' "=" formula, followed optionally by "^op", where op is date, cur, $ or %. A Tag that is
    ''' empty or starts with "XX" gives a blank cell.
    ''' </summary>
    Public Sub FillListViewFromRecordset(DS As DataSet, lvwA As System.Windows.Forms.ListView, v_blnCheck As Boolean, Optional blnNoClear As Boolean = False)

        ' this routine will fill a list view from a recordset
        ' set the checkboxes in the ListView to v_blnCheck

        Dim Col As Object
        Dim strFieldValue As String = ""
        Dim strTempValue As String
        Dim intCol As Int32
        Dim strOp As String
        Dim b As Int16
        Dim dblValue As Double
        Dim intSign As Integer
        Dim intlistIndex As Integer
        Dim lngRecordNum As Long
        Dim dt1 As DateTime
        Dim blnHadSorter As Boolean
        Dim objSorter As System.Collections.IComparer = Nothing
        Dim lng As Long
        Dim li As System.Windows.Forms.ListViewItem
        Dim lngCount As Long

        Dim clrCol As System.Drawing.Color = System.Drawing.Color.FromArgb(CInt(Val(Sys.Configuration.GridAlternatingColor)))
        ' FromOle replaces the FromArgb result, so the configured number is read as an OLE colour
        ' value.
        clrCol = System.Drawing.ColorTranslator.FromOle(CInt(Val(Sys.Configuration.GridAlternatingColor)))

        ' clear out the list view
        If blnNoClear = False Then
            lvwA.Items.Clear()
            ' make sure nothing is selected
            lvwA.SelectedItems.Clear()
        End If
        ' Hiding the control and suspending layout keep it from redrawing while many items are
        ' added.
        lvwA.Visible = False
        lvwA.SuspendLayout()

        'sort tells the listview to update on each addition, this will slow things way down
        If lvwA.ListViewItemSorter Is Nothing Then
        Else
            blnHadSorter = True
            objSorter = lvwA.ListViewItemSorter
            ' The sorter is removed during the fill and put back at the end, so items are not
            ' re-sorted on each Add.
            lvwA.ListViewItemSorter = Nothing
        End If
        dt1 = Now
        lngCount = DS.Tables(0).Rows.Count - 1
        For lng = 0 To lngCount
            lngRecordNum = lngRecordNum + 1
            intCol = 0
            'create a new list item
            li = New Windows.Forms.ListViewItem("haha", 0)

            ' iterate thru each column in the list view
            For Each Col In lvwA.Columns
                ' if there is a valid field name in the Tag
                ' property for the header then fill it from the record
                If Left(Col.Tag, 2).ToUpper <> "XX" And Col.tag <> "" Then
                    ' Example: Tag "ABCAmount^cur" gives "Amount^cur^". b is 7, strOp is "cur"
                    ' after its trailing caret is cut, and the field is "Amount". With no op,
                    ' strOp is empty.
                    strTempValue = Mid(Col.Tag, 4) & "^"
                    b = CShort(InStr(strTempValue, "^"))
                    strOp = Mid(strTempValue, b + 1)
                    If Len(strOp) > 0 Then strOp = Left(strOp, Len(strOp) - 1)

                    strTempValue = Left(strTempValue, b - 1)

                    ' A formula adds or subtracts cells already filled in this row, each addressed
                    ' by how far back it lies from the current column. Each term is a sign, one
                    ' separator character, then a number. At intCol 3, "=+ 1+ 2" adds columns 2
                    ' and 1.
                    If Left(strTempValue, 1) = "=" Then
                        strTempValue = Mid(strTempValue, 2)
                        dblValue = 0
                        Do While Len(strTempValue) > 0
                            If Left(strTempValue, 1) = "+" Then
                                intSign = 1
                            Else
                                intSign = -1
                            End If
                            ' Skips the sign and the character after it. Val then reads the
                            ' leading digits, and Mid removes those digits before the next term is
                            ' parsed.
                            strTempValue = Mid(strTempValue, 3)
                            intlistIndex = CInt(Val(strTempValue))
                            strTempValue = Mid(strTempValue, Len(Trim(Str(intlistIndex))) + 1)
                            intlistIndex = intCol - intlistIndex
                            'FILLS in the cells of totals
                            dblValue = dblValue + MyVal(li.SubItems.Item(intlistIndex).Text) * intSign
                        Loop
                        ' Str puts a leading space before positive numbers.
                        strFieldValue = Str(dblValue)
                    Else

                        Try
                            'allow except if the first thing is a pound
                            If strTempValue <> "#" And strTempValue <> "" Then
                                ' A named field is read from the current row by column name.
                                strFieldValue = DS.Tables(0).Rows(CInt(lng))(strTempValue).ToString()
                            Else
                                If intCol <= DS.Tables(0).Columns.Count Then
                                    ' "#" or an empty field takes the DataSet column by position,
                                    ' one to the left of the ListView column.
                                    strFieldValue = DS.Tables(0).Rows(CInt(lng))(CInt(intCol - 1)).ToString()
                                Else
                                    strFieldValue = ""      '   on loaded column with no data
                                End If
                            End If
                        Catch excep As Exception
                            strFieldValue = ""
                            ' A failed read leaves the cell blank. A message is shown only on the
                            ' first row, and not when its text contains "13", "ContactType" or
                            ' "TableA", so a bad column is reported at most once.
                            If lng = 0 Then
                                If (InStr(excep.Message, "13") = 0) And InStr(excep.Message, "ContactType") = 0 And InStr(excep.Message, "TableA") = 0 Then
                                    MsgBox("Can't extract datapoint due  to: " & excep.Message)
                                Else
                                    strFieldValue = ""
                                End If
                            End If
                        End Try
                    End If

                    ' Date formatting will be wrong, if show lf contains date before reading setup
                    If (strOp = "date") And (IsDate(strFieldValue)) Then
                        ' "d" is the short date format of the current culture.
                        strFieldValue = Format(CDate(strFieldValue), "d")
                    End If
                    ' Format numeric fields according to op in setup from show lf file
                    If strOp = "cur" Or strOp = "$" Then strFieldValue = Format(Val(strFieldValue), "#,##0.00")
                    '   force '#,##0.00 %' on the field
                    If strOp = "%" Then strFieldValue = Format(Val(strFieldValue), "#,##0.00") & " %"
                Else
                    strFieldValue = ""
                End If

                ' if this is the first field, set it up with the Text property
                ' as well as has the checkbox
                If intCol = 0 Then
                    ' The first column fills the item's Text and checkbox; every later column
                    ' becomes a subitem.
                    li.Text = strFieldValue
                    'set the checkbox true
                    If v_blnCheck Then
                        li.Checked = True
                    End If

                Else
                    'add subsequent fields to the list item as subitems
                    li.SubItems.Add(strFieldValue)

                End If
                intCol = intCol + 1


            Next
            ' Items.Count is read before the Add, so items 0, 2, 4 and so on get the alternate
            ' colour.
            If lvwA.Items.Count Mod 2 = 0 Then
                li.BackColor = clrCol
            End If
            lvwA.Items.Add(li)

            li = Nothing
        Next
        If blnHadSorter Then
            lvwA.ListViewItemSorter = objSorter
        End If
        lvwA.ResumeLayout()
        lvwA.ResumeLayout()

        lvwA.Visible = True

    End Sub

    ''' <summary>
    ''' Looks up contacts, or with a positive v_lngAssociateContactID the associates of that
    ''' contact. It matches by DisplayName when r_strByWhat is "NAME" and by QBI_ListID when it is
    ''' "LISTID", and the rows come back in l_Array. If the query fails, a message is shown, the QBI
    ''' form is closed and False is returned.
    ''' </summary>
    Public Function GetArrayOfContacts(v_strQBFindText As String, ByRef l_Array As Object, r_strByWhat As String, Optional v_lngAssociateContactID As Integer = 0) As Boolean
        Dim l_strSQL As String
        ' Gives the table Results_Contacts or Results_ContactAssociates.
        Dim str As String = IIf(v_lngAssociateContactID > 0, "Associate", "")

        l_strSQL = "SELECT CONTACTID, DISPLAYNAME, ZIPCODE, CITY,  " _
            & " PHONEWORK,  COMPANYNAME, "
        l_strSQL = l_strSQL & "STATE, QBI_LISTID, ContactType"

        l_strSQL = l_strSQL & " From Results_Contact" & str & "s WHERE "
        If v_lngAssociateContactID > 0 Then
            l_strSQL = l_strSQL & " ContactID = " & v_lngAssociateContactID & " and "
            ' Keeps the text after the last colon: "Parent:Child" becomes "Child". The colon added
            ' in front makes text without a colon come back whole.
            v_strQBFindText = Mid(v_strQBFindText, InStrRev(":" & v_strQBFindText, ":"))
            ' Replace compares case-sensitively, so only the upper-case CONTACTID in the select
            ' list changes and the ContactID filter above remains.
            l_strSQL = Replace(l_strSQL, "CONTACTID", "AssociateID")
            l_strSQL = Replace(l_strSQL, "ContactType", "AssociateType") 'Change Contact Type to Associate Type
        End If

        If r_strByWhat = "NAME" Then
            ' This is called before g_intQBCustNameLen is read.
            GetQBCustNameLength()
            ' Text shorter than g_intQBCustNameLen must match exactly. Text at or beyond that
            ' length matches as a prefix through the database's wildcard.
            If Len(v_strQBFindText) < g_intQBCustNameLen Then
                l_strSQL = l_strSQL & "DisplayName = " & QuotedString(v_strQBFindText) & ";"
            Else
                l_strSQL = l_strSQL & "DisplayName like " & QuotedString(v_strQBFindText & SWUtilities.SQLWildCard(Program.Sys.DB_Type, False)) & ";"
            End If
        ElseIf r_strByWhat = "LISTID" Then
            l_strSQL = l_strSQL & "QBI_ListID = " & QuotedString(v_strQBFindText) & ";"
        End If

        If CommonDB.OpenSQL(l_strSQL, l_Array) = False Then
            MsgBox("Unexpected error encountered: SQL 150221 FAILED, Critical: " & l_strSQL)
            QBIGlobals.CloseQBIForm(Nothing)
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Returns the associate types as an array; the overload below fills a DataSet table named
    ''' "Lookup" from the same SQL.
    ''' </summary>
    Public Function GetAssociateTypes(r_strWhatQBList As String, ByRef r_AssociateArray As Object, r_blnInactive As Boolean) As Boolean
        Dim l_strSQL As String
        l_strSQL = GetAssociateTypes_SQL(r_strWhatQBList, r_blnInactive)
        GetAssociateTypes = CommonDB.OpenSQL(l_strSQL, r_AssociateArray)
    End Function

    Public Function GetAssociateTypes(r_strWhatQBList As String, ByRef r_dsAssociate As DataSet, r_blnInactive As Boolean) As Boolean
        Dim l_strSQL As String
        l_strSQL = GetAssociateTypes_SQL(r_strWhatQBList, r_blnInactive)
        GetAssociateTypes = CommonDB.OpenDataSet(l_strSQL, r_dsAssociate, "Lookup")
    End Function

    ''' <summary>
    ''' "*" returns every associate type. Otherwise only types with that QBI_ExportToQB value are
    ''' returned, plus 'N' and '' when r_blnInactive is True. Rows are ordered by Description.
    ''' </summary>
    Public Function GetAssociateTypes_SQL(r_strWhatQBList As String, r_blnInactive As Boolean) As String
        Dim l_strSQL As String
        l_strSQL = "Select QBI_ExportToQB, Code, Description from Lookup_ContactAssociateTypes "
        If r_strWhatQBList <> "*" Then
            l_strSQL = l_strSQL & "WHERE QBI_ExportToQB = '" & Replace(r_strWhatQBList, "'", "''") & "'"
            If r_blnInactive = True Then
                l_strSQL = l_strSQL & " or QBI_ExportToQB = 'N' or QBI_ExportToQB = ''"
            End If
        End If
        l_strSQL = l_strSQL & " ORDER BY Description"
        GetAssociateTypes_SQL = l_strSQL
    End Function

    ''' <summary>
    ''' Returns the contact's default bill-to and ship-to associate IDs. Both ByRef values are left
    ''' untouched when the query fails or returns no array.
    ''' </summary>
    Public Sub GetContactDefaultBillAndShipTo(l_lngContactID As Int32, ByRef l_lngBillToAID As Int32, ByRef l_lngShipToAID As Int32)
        Dim l_strSQL As String
        Dim l_varRetval As Object = Nothing
        l_strSQL = "Select InvBillToAssociateID, InvShipToAssociateID from Results_Contacts "
        l_strSQL = l_strSQL & "WHERE ContactID = " & l_lngContactID & ";"
        If CommonDB.OpenSQL(l_strSQL, l_varRetval) Then
            If IsArray(l_varRetval) Then
                l_lngBillToAID = CInt(l_varRetval(0, 0))
                l_lngShipToAID = CInt(l_varRetval(0, 1))
            End If
        End If
    End Sub

    'this whole procedure was getting data from a SP now getting data from a query file

    Public Function GetContactsToExport(ByRef r_strContactIDs As String, ByRef r_ContArry As Object, ByRef r_ContFields As Object, Optional v_blnAssociate As Boolean = False) As Boolean

        ' GetSQLFromFile receives this array; the contact IDs go only in slot (1, 1).
        Dim l_strSQL As String
        Dim l_strFile As String
        Dim l_strParam(1, 1) As String

        l_strParam(1, 1) = r_strContactIDs

        'SQL Changes for Union and Intersect
        l_strFile = "qry_ContactExport.Txt"
        ' DB_Type is converted to Boolean here, so any nonzero value selects the _SQL query file.
        If Program.Sys.DB_Type Then
            l_strFile = "qry_ContactExport_SQL.Txt"
        End If

        If v_blnAssociate Then
            ' Turns "qry_ContactExport.Txt" into "qry_AssociateExport.Txt", and likewise for the
            ' _SQL file.
            l_strFile = Replace(l_strFile, "Contact", "Associate")
        End If

        l_strSQL = GetSQLFromFile(l_strFile, l_strParam)

        GetContactsToExport = CommonDB.OpenSQL(l_strSQL, r_ContArry, r_ContFields)

        ' The message only reports an empty result; the return value is still whatever OpenSQL
        ' returned.
        If r_ContArry Is Nothing = True Then
            MsgBox("Nothing was returned from query file: " & l_strFile & " [" & r_strContactIDs & "]" _
                & vbNewLine & vbNewLine & l_strSQL)
        End If

    End Function

    ''' <summary>
    ''' Loads the project list into the "TableA" table of r_dsContacts from the query file for the
    ''' current database type. An error is shown, stops in the debugger if one is attached, and then
    ''' execution continues.
    ''' </summary>
    Public Sub GetProjectsToSelect(ByRef r_strParam(,) As String, ByRef r_dsContacts As DataSet)

        Dim l_strSQL As String
        Dim l_strFile As String


        l_strFile = IIf(Sys.DB_Type = ResultsSystem.DB_TYPE_TYPE.DBAccess, "qry_ProjectSelect.Txt", "qry_ProjectSelect_SQL.txt")
        l_strSQL = GetSQLFromFile(l_strFile, r_strParam)
        On Error GoTo hell
        CommonDB.OpenDataSet(l_strSQL, r_dsContacts, "TableA")
        On Error GoTo 0
        Exit Sub
hell:
        MsgBox(Err.Description)
        If System.Diagnostics.Debugger.IsAttached Then Stop
        Resume Next
    End Sub

    ''' <summary>
    ''' Loads contacts, or associates when v_blnAssoc is set, into the "TableA" table of
    ''' r_dsContacts from a query file. r_strParam supplies the values for GetSQLFromFile.
    ''' </summary>
    Public Function GetContactsToSelect(ByRef r_strParam(,) As String, ByRef r_dsContacts As DataSet, Optional v_blnAssoc As Boolean = False)

        Dim l_strSQL As String
        Dim l_strFile As String

        l_strFile = "qry_ContactSelect.Txt"
        If v_blnAssoc Then
            l_strFile = Replace(l_strFile, "Contact", "Associate")
            ' This changes the caller's parameter array: slot (5, 1) must name a table containing
            ' "_Contacts" for the associate query to use the associate table.
            r_strParam(5, 1) = Replace(r_strParam(5, 1), "_Contacts", "_ContactAssociates")
        Else
            If isDORLEDEX Then
                ' When isDORLEDEX is set, the contact query comes from the _Trans file instead.
                l_strFile = "qry_ContactSelect_Trans.Txt"
            End If
        End If

        'SQL Changes for Union and Intersect
        If Sys.DB_Type = ResultsSystem.DB_TYPE_TYPE.DBAccess Then
            l_strSQL = GetSQLFromFile(l_strFile, r_strParam)
        Else
            ' On non-Access databases the file name gains "_SQL", e.g. qry_ContactSelect_SQL.Txt;
            ' Replace is case-sensitive, so the ".Txt" spelling must match.
            l_strFile = Replace(l_strFile, ".Txt", "_SQL.Txt")
            l_strSQL = GetSQLFromFile(l_strFile, r_strParam)
        End If
        GetContactsToSelect = CommonDB.OpenDataSet(l_strSQL, r_dsContacts, "TableA")
    End Function

    ''' <summary>
    ''' Returns the first character of the QBI_ListToUpdate value stored for a contact type code, or
    ''' "" if none is set. The list is read once into a Static string and reused on later calls, so
    ''' later changes to Lookup_ContactTypes are not seen.
    ''' </summary>
    Public Function GetContactTypeCVEN(r_strContactType As String) As String
        Static strListItems As String
        Dim RetArray As Object = Nothing
        Dim l_strSQL As String
        Dim intIndex As Short
        GetContactTypeCVEN = ""
        ' A failed query leaves the cache empty and is retried on the next call; a query that
        ' finds no rows caches "|" for good.
        If strListItems = "" Then
            l_strSQL = "Select QBI_ListToUpdate, Code from Lookup_ContactTypes "
            l_strSQL = l_strSQL & " Where QBI_ListToUpdate <> '' and QBI_ListToUpdate IS NOT NULL"
            l_strSQL = l_strSQL & " Order by Code"
            If CommonDB.OpenSQL(l_strSQL, RetArray) Then
                strListItems = "|"
                If IsArray(RetArray) Then
                    For intIndex = 0 To UBound(RetArray)
                        ' Builds "|Code|Value|" pairs, e.g. "|VEND|V|".
                        strListItems = strListItems & RetArray(intIndex, 1) & "|" & RetArray(intIndex, 0) & "|"
                    Next

                End If
            End If
        End If

        Dim lngPos As Integer = InStr(strListItems, "|" & r_strContactType & "|")
        If lngPos <> 0 Then
            ' For "VEND" found at 1, the value starts at 1 + 4 + 2 = 7, and the character there is
            ' "V".
            lngPos = lngPos + Len(r_strContactType) + 2
            GetContactTypeCVEN = Mid$(strListItems, lngPos, 1)
        End If

    End Function

    ''' <summary>
    ''' Returns the contact types as an array; the overload below fills a DataSet table named
    ''' "Lookup" from the same SQL.
    ''' </summary>
    Public Function GetContactTypes(r_strWhatQBList As String, ByRef r_ContactArray As Object, r_blnInactive As Boolean) As Boolean
        Dim l_strSQL As String
        l_strSQL = GetContactTypes_SQL(r_strWhatQBList, r_blnInactive)
        GetContactTypes = CommonDB.OpenSQL(l_strSQL, r_ContactArray)
    End Function

    Public Function GetContactTypes(r_strWhatQBList As String, ByRef r_dsContactTypes As DataSet, r_blnInactive As Boolean) As Boolean
        Dim l_strSQL As String
        l_strSQL = GetContactTypes_SQL(r_strWhatQBList, r_blnInactive)
        GetContactTypes = CommonDB.OpenDataSet(l_strSQL, r_dsContactTypes, "Lookup")
    End Function

    ''' <summary>
    ''' "*" returns every contact type. Otherwise the result holds types with the given
    ''' QBI_ListToUpdate value, plus those with '' or Null, plus 'N' when r_blnInactive is True.
    ''' </summary>
    Public Function GetContactTypes_SQL(r_strWhatQBList As String, r_blnInactive As Boolean) As String
        Dim l_strSQL As String
        l_strSQL = "Select QBI_ListToUpdate, Code, Description from Lookup_ContactTypes "
        If r_strWhatQBList <> "*" Then
            l_strSQL = l_strSQL & "WHERE QBI_ListToUpdate = '" & Replace(r_strWhatQBList, "'", "''") & "'"
            If r_blnInactive = True Then
                l_strSQL = l_strSQL & " or QBI_ListToUpdate = 'N'"
            End If

            l_strSQL = l_strSQL & " or QBI_ListToUpdate = '' or QBI_ListToUpdate is Null"


        End If
        l_strSQL = l_strSQL & " ORDER BY Description"
        GetContactTypes_SQL = l_strSQL
    End Function

End Module
