' Helpers that support exporting to and from the accounting program and displaying the data in
' grids, lists and combo boxes. FindInvEndRow3 scans a DataTable of tag-keyed response rows to
' find where one transaction's line rows end. NextColInfUG and ArraySetIntoDataTableIntoUltraGrid
' work as a pair: a static column spec is filled one call at a time, applied by a "*Build*" call,
' and then read back through each column's Tag when rows are loaded. The other routines split
' combo box text, cache database field lengths behind INI switches, reverse customer:job names,
' sort ListViews by one or more columns, fetch edit sequences, validate contact types and size
' grid columns.
Imports LorraTia.Results.Framework.Integrations.FENMEDORMaster
Imports Microsoft.VisualBasic.Compatibility

Partial Module QBIGlobals


#Region "Find Inv End Row (3)"
    '***************************************************************
    '* FindInvEndRow3
    '*
    '* Looks for the next Txn for QB IIF file
    '*
    '* In 
    '*   A DataTable which has to have two columns,
    '*         Col 1 with "<*ret>" strings (i.e. "<InvoiceLineRet>"
    '*         Col 2 with <TxnID>1BEEF261-572831</TxnID>
    '*   Then a column for each field to export
    '*   Also r_strImportWhat either "Invoice" or "BillPayment"
    '*
    '* Out 
    '*      LType as a short, should be filled as long as necc.
    '*
    '***************************************************************

    Public Function FindInvEndRow3(ByRef r_tblA As DataTable, ByVal L_intRow As Short, ByRef l_blnInvoiceGroup As Boolean, ByVal r_strImportWhat As String) As Object
        Dim l_strTemp As String
        Dim l_strID As String
        Dim l_strRetID As String
        Dim l_strGroup As String


        ' l_strRetType sets the tag prefix used in every column name below, so the same routine
        ' serves each import type.
        Dim l_strRetType As String = r_strImportWhat
        ' DORLEDEXDisb rows use the Expense tag names.
        If r_strImportWhat = "DORLEDEXDisb" Then l_strRetType = "Expense"

        ' For "Invoice" these become "<InvoiceLineRet><TxnLineID>" for plain line rows and
        ' "<InvoiceLineGroupRet><InvoiceLineRet><TxnLineID>" for lines nested in a line group.
        ' Both are DataTable column names looked up through GetDTValue.
        l_strTemp = "<" & l_strRetType & "LineRet><TxnLineID>"
        l_strRetID = "<" & l_strRetType & "LineGroupRet>" & "<" & l_strRetType & "LineRet><TxnLineID>"
        l_strGroup = "<ItemGroupRef><ListID>"

        ' When g_intAccountingProgram is 1, plain lines are keyed by "<Line><ListID>" instead; the
        ' group key is unchanged.
        If (g_intAccountingProgram = 1) Then
            l_strTemp = "<Line><ListID>"
        End If

        l_blnInvoiceGroup = False
        ' The starting row is the transaction header. The > " " test is False for an empty or
        ' single-space value, so only a real item group reference sets the flag.
        l_blnInvoiceGroup = GetDTValue(r_tblA, l_strGroup, L_intRow) > " "

        ' Scanning starts on the row after the header; past the last row the ID is set to "",
        ' which ends the scan.
        L_intRow = L_intRow + 1
        If L_intRow <= r_tblA.Rows.Count - 1 Then
            ' Both ID columns are joined, so a row counts as a line row if either its plain or its
            ' grouped line ID is filled.
            l_strID = GetDTValue(r_tblA, l_strTemp, L_intRow) & GetDTValue(r_tblA, l_strRetID, L_intRow)
        Else
            l_strID = ""
        End If

        ' A non-empty ID gives a non-zero length, which converts to True. The group flag is
        ' combined with Or, so any line carrying an item group reference leaves it True.
        Do While Len(l_strID)
            l_blnInvoiceGroup = l_blnInvoiceGroup Or GetDTValue(r_tblA, l_strGroup, L_intRow) > " "

            L_intRow = L_intRow + 1
            If L_intRow <= r_tblA.Rows.Count - 1 Then
                l_strID = GetDTValue(r_tblA, l_strTemp, L_intRow) & GetDTValue(r_tblA, l_strRetID, L_intRow)
            Else
                l_strID = ""
            End If
        Loop

        ' This is the index of the last line row of the transaction. Example: header at row 3,
        ' lines at rows 4 and 5, no ID at row 6; the loop stops at 6 and 5 is returned. A header
        ' with no line rows returns its own index. L_intRow is ByVal, so the caller's row is not
        ' moved.
        FindInvEndRow3 = L_intRow - 1

    End Function
#End Region

#Region "SelectAllUG"
    Public Sub SelectAllUG(ByRef ug2 As Infragistics.Win.UltraWinGrid.UltraGrid, ByVal r_strPutIn As String)
        ' 11/10/2011 New SubRoutine
        ' 4/24/2013 Set Visible to false to fix highlight issue
        Dim l_lngRow As Integer
        Dim l_blnPutIn As Boolean
        ' Any value other than "Y" (in any case) clears the cells instead of setting them.
        l_blnPutIn = r_strPutIn.ToUpper = "Y"

        ' Writes the Boolean into column 0 of every row while the grid is hidden, then shows it
        ' again.
        ug2.Visible = False
        For l_lngRow = 0 To ug2.Rows.Count - 1
            ug2.Rows(l_lngRow).Cells(0).Value = l_blnPutIn
        Next l_lngRow
        ug2.Visible = True
    End Sub
#End Region

#Region "NextColInfUG"
    ''' <summary>
    ''' Call protocol: a first call with r_sngNorm &lt; 0 clears dt1's columns and defines slot 0.
    ''' Each call with r_sngNorm &gt; 0 advances to the next slot and adds a column. A final call
    ''' with r_strText "*Build*" binds dt1 and applies the stored specs to the grid. The spec is
    ''' Static and shared by every grid, so one grid must be defined and built before another is
    ''' started. Returns the new DataTable column's index, or 0 for the build call.
    ''' </summary>
    Public Function NextColInfUG(ByRef grdA As Infragistics.Win.UltraWinGrid.UltraGrid, dt1 As DataTable, ByVal r_typA As Type, ByVal r_sngNorm As Single, ByVal r_sngMpy As Single, ByVal r_strText As String, ByVal r_strAlign As String, Optional ByVal r_strFormatAs As String = "", Optional ByVal v_strFieldName As String = "") As Integer
        'Added r_strFormatA parameter to format dollar amounts as "$"
        '8/14/17 Added v_strFieldName parameter for datatable field name
        Static sp_intC As Integer
        ' One row per column, indexes 0 to 100. Element 1 is the width multiplier as text, 2 the
        ' alignment letter, 3 the format code and 4 the header caption.
        Static sp_strD(100, 4) As String
        Dim l_intC As Integer
        Dim l_sngW As Single


        If r_strText = "*Build*" Then
            ' Errors raised while setting DataSource are skipped, so the layout below is still
            ' applied.
            On Error Resume Next
            grdA.DataSource = dt1
            On Error GoTo 0
            l_sngW = 80

            For l_intC = 0 To sp_intC
                ' Width is r_sngNorm × 80 × multiplier; for example, a norm of 1 and a multiplier
                ' of 1.5 give 120. A multiplier of 0 gives width 0, and the column is also hidden.
                grdA.DisplayLayout.Bands(0).Columns(l_intC).Width = r_sngNorm * l_sngW * Val(sp_strD(l_intC, 1))

                If Val(sp_strD(l_intC, 1)) = 0 Then
                    grdA.DisplayLayout.Bands(0).Columns(l_intC).Hidden = True
                End If

                ' The "$" code shows two decimals with thousands separators in the grid.
                If sp_strD(l_intC, 3) = "$" Then
                    grdA.DisplayLayout.Bands(0).Columns(l_intC).Format = "#,##0.00"
                End If

                grdA.DisplayLayout.Bands(0).Columns(l_intC).Header.Caption = sp_strD(l_intC, 4)

                grdA.DisplayLayout.Bands(0).Columns(l_intC).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
                ' The letters C, R and L are matched in any case; any other value keeps the
                ' default cell alignment. Headers are always centred.
                If sp_strD(l_intC, 2).ToUpper = "C" Then
                    grdA.DisplayLayout.Bands(0).Columns(l_intC).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center
                ElseIf sp_strD(l_intC, 2).ToUpper = "R" Then
                    grdA.DisplayLayout.Bands(0).Columns(l_intC).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
                ElseIf sp_strD(l_intC, 2).ToUpper = "L" Then
                    grdA.DisplayLayout.Bands(0).Columns(l_intC).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
                End If

                ' ArraySetIntoDataTableIntoUltraGrid reads this Tag to decide how to format each
                ' value it loads.
                grdA.DisplayLayout.Bands(0).Columns(l_intC).Tag = sp_strD(l_intC, 3) 'Stores the format as $ or d(ate) or Centered or whatever
            Next l_intC
            NextColInfUG = 0
            Exit Function

        ElseIf r_sngNorm > 0 Then
            sp_intC = sp_intC + 1

        ElseIf r_sngNorm < 0 Then
            dt1.Columns.Clear()
            sp_intC = 0
            grdA.Tag = ""
        End If

        sp_strD(sp_intC, 4) = r_strText
        ' The field name falls back to the caption, then to "C" plus the slot index; for example,
        ' a blank caption in slot 3 gives "C3". DataTable column names must be unique, and
        ' Columns.Add throws on a duplicate.
        If Trim(v_strFieldName) = "" Then
            v_strFieldName = r_strText
        End If
        If Trim(v_strFieldName) = "" Then
            v_strFieldName = "C" & sp_intC
        End If
        dt1.Columns.Add(New DataColumn(v_strFieldName, r_typA))

        ' Str puts a leading space before a non-negative number, which Val ignores when the build
        ' call reads it back.
        sp_strD(sp_intC, 1) = Str(r_sngMpy)
        sp_strD(sp_intC, 2) = r_strAlign
        sp_strD(sp_intC, 3) = r_strFormatAs

        NextColInfUG = dt1.Columns.Count - 1

    End Function
#End Region

#Region "ArraySetIntoDataTableIntoUltraGrid"
    ''' <summary>
    ''' Needs a grid already built by NextColInfUG, with one grid column per arrayset field in the
    ''' same order. Arrayset fields are 1-based, while DataTable and grid columns are 0-based, hence
    ''' the l_lngField - 1 offsets.
    ''' </summary>
    Public Sub ArraySetIntoDataTableIntoUltraGrid(ByRef aryA As CommonDBLayer.Arrayset, ByRef dtA As DataTable, ByRef ug1 As Infragistics.Win.UltraWinGrid.UltraGrid)
        Dim l_lngField As Integer
        Dim l_strValue As String

        ' The arrayset is rewound and old rows are cleared, so each call replaces the grid
        ' contents instead of appending.
        aryA.MoveFirst()
        dtA.Rows.Clear()

        While Not aryA.EOF
            Dim r_row As System.Data.DataRow = dtA.NewRow
            For l_lngField = 1 To aryA.Fields.Count
                ' The column Tag selects the format: "$" uses the configured dollar format, "d"
                ' the configured date format, and any other or empty Tag copies the raw value.
                l_strValue = ug1.DisplayLayout.Bands(0).Columns(l_lngField - 1).Tag
                If l_strValue = "$" Then
                    r_row(l_lngField - 1) = VB6.Format(aryA.Fields(l_lngField).value, Sys.Configuration.GridsFormatDollars)
                ElseIf l_strValue = "d" Then
                    r_row(l_lngField - 1) = VB6.Format(aryA.Fields(l_lngField).value, Sys.Configuration.GridsFormatDate)
                Else
                    r_row(l_lngField - 1) = aryA.Fields(l_lngField).value
                End If
            Next l_lngField
            dtA.Rows.Add(r_row)
            aryA.MoveNext()
        End While
        ug1.DataSource = dtA

    End Sub
#End Region

#Region "GetCellValue, SetCellValue, GetNumberOfC..s, GetCellAppearance"
    Public Function GetCellValue(ByRef UG2 As Infragistics.Win.UltraWinGrid.UltraGrid, ByVal v_intRow As Integer, v_intCol As Integer) As String
        ' Row and column are zero-based indexes into the grid's Rows collection and that row's
        ' Cells.
        GetCellValue = NullB(UG2.Rows(v_intRow).Cells(v_intCol).Value)
    End Function

    Public Sub SetCellValue(ByRef UG2 As Infragistics.Win.UltraWinGrid.UltraGrid, ByVal v_intRow As Integer, v_intCol As Integer, v_strVlu As String)
        UG2.Rows(v_intRow).Cells(v_intCol).Value = v_strVlu
    End Sub

    Public Function GetNumberOfColumns(ByRef UG2 As Infragistics.Win.UltraWinGrid.UltraGrid) As Integer
        GetNumberOfColumns = UG2.DisplayLayout.Bands(0).Columns.Count
    End Function

    Public Function GetNumberOfRows(ByRef UG2 As Infragistics.Win.UltraWinGrid.UltraGrid) As Integer
        GetNumberOfRows = UG2.Rows.Count
    End Function

    Public Function GetCellAppearance(ByRef UG2 As Infragistics.Win.UltraWinGrid.UltraGrid, ByVal v_intRow As Integer, v_intCol As Integer) As Infragistics.Win.Appearance
        ' This reads through DisplayLayout.Rows rather than the grid's own Rows collection used by
        ' the other helpers.
        GetCellAppearance = UG2.DisplayLayout.Rows(v_intRow).Cells(v_intCol).Appearance
    End Function
#End Region

#Region "GetComboBoxValue, GetComboBoxDescription"
    Public Function GetComboBoxValue(ByRef r_cboA As System.Windows.Forms.ComboBox) As String
        'Returns the value from the Text property of the combo box
        'according to formatting 1 - Two, and if it has ID's then " - ID"
        Dim l_lngC As Integer
        Dim l_strA As String

        ' Text is expected as "value - description". Example: "100 - Office Supplies" finds " - "
        ' at position 4, so Left keeps "100". Text without the separator is returned whole.
        l_strA = r_cboA.Text
        l_lngC = InStr(l_strA, " - ")
        If l_lngC > 0 Then
            l_strA = Trim(Left(l_strA, l_lngC - 1))
        End If

        GetComboBoxValue = l_strA
    End Function
    Public Function GetComboBoxValue(ByRef r_cboA As VBP_Controls.ctlComboBox) As String
        ' For this control the value is the text of its column 0.
        GetComboBoxValue = r_cboA.ColText(0)
    End Function

    Public Function GetComboBoxValue(ByRef r_cboA As Infragistics.Win.UltraWinGrid.UltraCombo) As String
        ' The UltraCombo's Value is converted to a String for the return.
        GetComboBoxValue = r_cboA.Value
    End Function

    Public Function GetComboBoxDescription(ByRef r_cboA As System.Windows.Forms.ComboBox) As String
        'Returns the description from the Text property of the combo box
        'according to formatting 1 - Two, and if it has ID's then " - ID"
        Dim l_lngC As Integer
        Dim l_strA As String

        ' Same split as GetComboBoxValue but keeps the right side: for "100 - Office Supplies",
        ' Mid from position 7 gives "Office Supplies".
        l_strA = r_cboA.Text
        l_lngC = InStr(l_strA, " - ")
        If l_lngC > 0 Then
            l_strA = Trim(Mid(l_strA, l_lngC + 3))
        End If

        GetComboBoxDescription = l_strA
    End Function

    Public Function GetComboBoxDescription(ByRef r_cboA As Infragistics.Win.UltraWinGrid.UltraCombo) As String
        ' Without an active row the typed text is returned; otherwise the second cell of the
        ' selected row.
        GetComboBoxDescription = r_cboA.Text
        If r_cboA.ActiveRow IsNot Nothing Then
            GetComboBoxDescription = r_cboA.ActiveRow.Cells(1).Text
        End If
    End Function

    Public Function GetComboBoxDescription(ByRef r_cboA As VBP_Controls.ctlComboBox) As String
        ' The description is column 1 only when the control has more than one column; otherwise it
        ' equals the value.
        GetComboBoxDescription = r_cboA.ColText(0)
        If r_cboA.Cols > 1 Then
            GetComboBoxDescription = r_cboA.ColText(1)
        End If
    End Function

#End Region

#Region "CategoryCode80"
    ''' <summary>
    ''' Cached field length; 0 means not read yet, so a length read as 0 is queried again on every
    ''' call.
    ''' </summary>
    Private m_intCategoryCode80Length As Integer
    Public Function CategoryCode80() As Boolean
        ' 4/10/2012 new Function
        ' checks INI File for Import as Projects and for Use 80 character codes
        ' if both are true then return whether the code field is at least 80 characters
        '
        If GetIniCheckboxBoolean("ImportJobsAsProjects", False) And GetIniCheckboxBoolean("Use80CharProjectCode", True) Then
            If m_intCategoryCode80Length = 0 Then
                ' The field name goes in slot (1,1) of the array, and 1 is passed as the count of
                ' fields.
                Dim l_aryFields(2, 2) As String
                l_aryFields(1, 1) = "Code"
                m_intCategoryCode80Length = QBIDAO.GetFieldLengths("Results_Projects", l_aryFields, 1)
            End If
        Else
            m_intCategoryCode80Length = 0
        End If
        Return m_intCategoryCode80Length >= 80
    End Function
#End Region

#Region "Reverse, UnReverse CustJob"
    Public Function ReverseCustJob(ByVal v_strQBFullName As String) As String
        Dim l_lngC As Integer

        ' Splits at the first colon only: "Acme:Roof" becomes "Roof | Acme", and "A:B:C" becomes
        ' "B:C | A". Names without a colon are returned unchanged.
        l_lngC = InStr(v_strQBFullName, ":")
        If l_lngC > 0 Then
            v_strQBFullName = Mid(v_strQBFullName, l_lngC + 1) & " | " & Left(v_strQBFullName, l_lngC - 1)
        End If
        ReverseCustJob = v_strQBFullName
    End Function

    Public Function UnReverseCustJob(ByVal v_strResultsCode As String) As String
        Dim l_lngC As Integer

        l_lngC = InStr(v_strResultsCode, "|")
        If l_lngC > 0 Then
            ' Reverses ReverseCustJob and assumes exactly one space on each side of "|". For "Roof
            ' | Acme", "|" is at 6; Mid from 8 gives "Acme" and Left 4 gives "Roof", so the result
            ' is "Acme:Roof".
            UnReverseCustJob = Mid(v_strResultsCode, l_lngC + 2) & ":" & Left(v_strResultsCode, l_lngC - 2)
        Else
            ' 3/11/2014 - Add Customer name if not already in code
            Dim l_strSQL As String
            Dim l_rs As CommonDBLayer.Arrayset
            Dim l_strCustomer As String = ""
            ' Without a separator, the customer is the display name of the contact linked to the
            ' project with this code. The LEFT JOIN still returns the project row when no contact
            ' is linked.
            l_strSQL = "SELECT Results_Contacts.DISPLAYNAME FROM Results_Projects "
            l_strSQL = l_strSQL & "LEFT JOIN Results_Contacts ON Results_Projects.CONTACTID = Results_Contacts.CONTACTID "
            l_strSQL = l_strSQL & "WHERE Results_Projects.Code = " & SQLString(v_strResultsCode)
            If CommonDB.OpenArraySet(l_strSQL, l_rs) Then
                l_strCustomer = NullB(l_rs.Fields!DisplayName.value)
            End If
            ' If the query does not open, the customer stays empty and the result is ":" followed
            ' by the code.
            UnReverseCustJob = l_strCustomer & ":" & v_strResultsCode
        End If
    End Function
#End Region

#Region "ClassCode5"
    Private m_intClassCodeLength As Integer
    ''' <summary>
    ''' Same caching pattern as CategoryCode80, but with one switch and the Lookup_Class ClassCode
    ''' field, and a threshold of 150.
    ''' </summary>
    Public Function ClassCode5() As Boolean
        ' 4/10/2012 new Function
        ' 4/26/2013 change GetFieldLengths to a Function
        ' checks INI File for Use 5 Class
        ' if 5 require classcode field is at least 150 characters
        '
        If GetIniCheckboxBoolean("Use5ClassLevels", True) Then
            If m_intClassCodeLength = 0 Then
                Dim l_aryFields(2, 2) As String
                l_aryFields(1, 1) = "ClassCode"
                m_intClassCodeLength = QBIDAO.GetFieldLengths("Lookup_Class", l_aryFields, 1)
            End If
        Else
            m_intClassCodeLength = 0
        End If
        Return m_intClassCodeLength >= 150
    End Function
#End Region

#Region "SortListView"
    ''' <summary>
    ''' r_SortColumns(0) holds the primary sort column; a negative value means none yet, and
    ''' shift-click is then ignored. r_ShiftColumns lists the levels of a multi-level sort. The sign
    ''' of each entry is its direction, and column 0 is stored as 9999 because -0 cannot carry a
    ''' sign. Calling with e Nothing resets both the sort and the shift list.
    ''' </summary>
    Public Sub SortListView(lvwA As System.Windows.Forms.ListView, e As System.Windows.Forms.ColumnClickEventArgs,
            ByRef r_SortColumns() As Integer, ByRef r_ShiftColumns() As Integer)
        'Called from ColumnClick event.  Source should call ReSetListView
        ' sort the items in a ListView Control based on the specified column
        ' optionally sort multilevel by computing shift-click columns
        ' also change the image next to the heading to indicate the latest sort
        '   direction - also shifts left to indicate multiple indirectional sort columns
        ' 4/21/2011 add Zero numeric check
        ' 5/12/2011 Handle shift click when empty
        ' 5/20/2011 Dont mess with Fore or BackColor - use tag instead
        ' 5/27/2011 Add Set SubItems Fore and BackColors on Sort
        ' 5/30/2011 Color the subitems as well
        ' 6/2/2011 Save Sort Columns in ListView.Tag
        ' 1/21/2012 Add subitems to sorted sublevel columns
        ' 2/6/2012 moved into QBIGlobals
        ' 2/7/2012 add exception handler

        Dim l_WinArrow As SetImage4ListView.WindowsArrow
        Dim m_intImage As Integer = 0
        Dim l_blnShiftClick As Boolean
        Dim l_intCol As Integer
        Dim l_blnNormalClick As Boolean = False

        On Error GoTo ERROR_HANDLER
        'Don't mess with Fore or BackColor - use tag instead
        If e Is Nothing Then
            ' if no event, reset the sort
            For l_intCol = 0 To lvwA.Columns.Count - 1
                lvwA.Columns(l_intCol).TextAlign = lvwA.Columns(l_intCol).TextAlign
            Next
            r_ShiftColumns = Nothing
            lvwA.ListViewItemSorter = Nothing
            lvwA.Sorting = Windows.Forms.SortOrder.None
            Exit Sub
        End If

        ' Shift counts only once a primary column has been set.
        l_blnShiftClick = (InStr(System.Windows.Forms.Control.ModifierKeys.ToString, "Shift") > 0) And (r_SortColumns(0) >= 0)

        If Not l_blnShiftClick Then
            ' A normal click after a multi-level sort drops the shift list. l_blnNormalClick then
            ' stops a click on the same primary column from toggling its direction.
            If Not r_ShiftColumns Is Nothing Then
                l_blnNormalClick = True
                For l_intCol = 0 To r_ShiftColumns.Length - 1
                    If Math.Abs(r_ShiftColumns(l_intCol)) <> 9999 Then lvwA.Columns(Math.Abs(r_ShiftColumns(l_intCol))).TextAlign = lvwA.Columns(Math.Abs(r_ShiftColumns(l_intCol))).TextAlign
                Next
                r_ShiftColumns = Nothing
            End If
            ' A new column always starts ascending; clicking the same column again toggles the
            ' direction.
            If e.Column <> r_SortColumns(0) Then
                If r_SortColumns(0) >= 0 Then lvwA.Columns(r_SortColumns(0)).TextAlign = lvwA.Columns(r_SortColumns(0)).TextAlign
                r_SortColumns(0) = e.Column
                ' 4/21/2011 - Start Ascending
                lvwA.Sorting = Windows.Forms.SortOrder.Ascending
            Else
                ' 5/12/2011 - If not Normal Click -  Already set to Ascending
                If Not l_blnNormalClick Then lvwA.Sorting = IIf(lvwA.Sorting = Windows.Forms.SortOrder.Ascending,
                        Windows.Forms.SortOrder.Descending,
                        Windows.Forms.SortOrder.Ascending)
            End If
            ' set the ListView sorter, passing it the ColumnSorts array
            ' and then sort the ListView
            ' 5/30/2011 - color subitems too
            ' 6/2/2011 - Pass SortColumns in Tag
            lvwA.ListViewItemSorter = New SortHelper(r_SortColumns, lvwA.Sorting, lvwA.Tag)
            lvwA.Sort()
            ' The sorter is removed after sorting, so items added later are not re-sorted
            ' automatically.
            lvwA.ListViewItemSorter = Nothing
            ' Set the column header image.
            l_WinArrow = IIf(lvwA.Sorting = Windows.Forms.SortOrder.Ascending, SetImage4ListView.WindowsArrow.WIN_ARROW_UP, SetImage4ListView.WindowsArrow.WIN_ARROW_DOWN)
            SetImage4ListView.SetColumnHeaderImage(lvwA, e.Column, SetImage4ListView.HorizontalImageAlignment.Left, m_intImage, True, Nothing, l_WinArrow)
        End If

        If l_blnShiftClick Then
            If r_ShiftColumns Is Nothing Then
                ' The first shift-click seeds the list with the current primary column.
                ReDim r_ShiftColumns(0)
                r_ShiftColumns(0) = r_SortColumns(0)
            End If
            ' Example: primary column 2, shift-click 5 gives {2,5}; shift-click 5 again gives
            ' {2,-5}; shift-click 0 gives {2,-5,9999}. Only the last level can be flipped.
            If (e.Column = Math.Abs(r_ShiftColumns(r_ShiftColumns.Length - 1))) Or
                    ((e.Column = 0) And Math.Abs(r_ShiftColumns(r_ShiftColumns.Length - 1)) = 9999) Then
                ' off if click the same column twice or 0 twice
                r_ShiftColumns(r_ShiftColumns.Length - 1) *= -1
            Else
                ReDim Preserve r_ShiftColumns(r_ShiftColumns.Length)
                r_ShiftColumns(r_ShiftColumns.Length - 1) = IIf(e.Column = 0, 9999, e.Column)
            End If
            ' Unlike the normal path, the sorter is left in place after a multi-level sort.
            lvwA.ListViewItemSorter = New SortHelper(r_ShiftColumns, lvwA.Sorting, lvwA.Tag)
            lvwA.Sort()

            ' The arrow follows the sign of the newest level: non-negative is up, negative is
            ' down.
            l_WinArrow = IIf(r_ShiftColumns(r_ShiftColumns.Length - 1) >= 0, SetImage4ListView.WindowsArrow.WIN_ARROW_UP, SetImage4ListView.WindowsArrow.WIN_ARROW_DOWN)
            SetImage4ListView.SetColumnHeaderImage(lvwA, e.Column, SetImage4ListView.HorizontalImageAlignment.Left, m_intImage, True, Nothing, l_WinArrow)
        End If

        ' 6/1/2011 - Color
        Dim l_clrA As Color = ColorTranslator.FromOle(Val(Sys.Configuration.GridAlternatingColor))
        For l_intCol = 0 To lvwA.Items.Count - 1
            ' Odd-indexed items are white and even-indexed items, starting with item 0, get the
            ' configured alternating colour, which is read as an OLE colour value.
            lvwA.Items.Item(l_intCol).BackColor = IIf(l_intCol And 1, Color.White, l_clrA)
        Next
        Exit Sub

ERROR_HANDLER:
        ' Execution resumes after the failing line only when fnDMATesting returns True; otherwise
        ' the sub ends after the message.
        MsgBox("Error during sort, please try again " & Err.Erl & Err.Description)
        If fnDMATesting() Then Resume Next
    End Sub

#End Region

#Region " GetListEditSequence / QBI_IsContactCorrectQBList"

    ''' <summary>
    ''' Parameters for GetQBInfo3 go in column 1 of the array: slot 1 is the record type, slot 2 the
    ''' list ID (or the name when no ID is given), slot 3 "JustEditSeq", and slot 4
    ''' "FindTheFullName" for a search by name. Returns the EditSequence from row 1 of the result,
    ''' or "" when the first request fails.
    ''' </summary>
    Public Function GetListEditSequence(ByVal v_strRecType As String, ByVal v_strQBI_ListID As String,
                                    Optional v_strFindName As String = "",
                                    Optional ByRef r_strNewListID As String = "", Optional ByRef r_strFullName As String = "") As String

        '8/14/2014
        Dim l_strAryQBFields(20, 1) As String
        Dim l_tbl As DataTable = New DataTable
        Dim l_strEditSequence As String

        ' Cleared first, so it is filled only when a record was located by name.
        r_strNewListID = ""

        l_strAryQBFields(1, 1) = v_strRecType
        l_strAryQBFields(2, 1) = v_strQBI_ListID
        If v_strQBI_ListID = "" Then
            l_strAryQBFields(2, 1) = v_strFindName
            l_strAryQBFields(4, 1) = "FindTheFullName"

        End If
        l_strAryQBFields(3, 1) = "JustEditSeq"

        l_strEditSequence = ""

        If GetQBInfo3("CustVendGetEditSeq.txt", l_strAryQBFields, l_tbl, False) Then
            l_strEditSequence = GetDTValue(l_tbl, "<EditSequence>", 1)

            ' If lookup by ID yields no edit sequence and a name was supplied, a second request
            ' searches by name, and the ListID it finds is handed back.
            If l_strEditSequence = "" And v_strFindName <> "" Then
                l_strAryQBFields(4, 1) = "FindTheFullName"
                l_strAryQBFields(2, 1) = v_strFindName
                If GetQBInfo3("CustVendGetEditSeq.txt", l_strAryQBFields, l_tbl, False) Then
                    r_strNewListID = GetDTValue(l_tbl, "<ListID>", 1)
                    l_strEditSequence = GetDTValue(l_tbl, "<EditSequence>", 1)
                End If
            Else
                ' When the first request was itself a name search, its ListID is handed back too.
                If v_strQBI_ListID = "" Then r_strNewListID = GetDTValue(l_tbl, "<ListID>", 1)
            End If

            ' r_strFullName comes from whichever request ran last.
            r_strFullName = GetDTValue(l_tbl, "<FullName>", 1)
        End If
        Return l_strEditSequence
    End Function

    ''' <summary>
    ''' Returns False only when the contact's list type differs from v_strTypeDesired and the user
    ''' answers Yes to pick another contact. Record types not listed leave the switch off, so the
    ''' result is True.
    ''' </summary>
    Function QBI_IsContactCorrectQBList(ByVal v_intContactID As Integer, ByVal v_strTypeDesired As String, ByVal v_strTypeDescr As String, ByVal v_strLastDateToTest As String, ByVal v_strRecType As String) As Boolean
        'Returns False if part is of incorrect type for v_strRecType Purchase, SalesOrder, Project, invoice, TimeSheet
        'IniSetting can turn on or off for various record levels
        Dim l_booTestOn As Boolean
        Dim l_strID As String

        Dim l_strAns As String
        Dim l_datNow As Date
        Dim l_strGroup As String = ""
        Dim l_strName As String = ""

        QBI_IsContactCorrectQBList = True

        Select Case v_strRecType
            Case "PurchaseOrder"
                '4/13/15 Changed purchase order to ValidateTypePO
                l_booTestOn = GetIniCheckboxBoolean("ValidateTypePO", True)
            Case "Project", "SalesOrder", "Invoice"
                l_booTestOn = GetIniCheckboxBoolean("ValidateTypeProjSlsOrdInv", True)
            Case "Opportunity", "Quote"
                l_booTestOn = GetIniCheckboxBoolean("ValidateTypeOppQuote", False)
        End Select
        If Not l_booTestOn Then
            QBI_IsContactCorrectQBList = True
            Exit Function
        End If

        ' The INI value is converted to a Date, with 1980-1-1 used when it is missing. If the last
        ' export was 180 or more days ago, the check is skipped and True is returned.
        l_datNow = GetIniParam("[QBI]", "QBI_Last" & v_strLastDateToTest & "ExportDate", "1980-1-1")
        If DateDiff(DateInterval.Day, l_datNow, Now) >= 180 Then Exit Function

        l_strID = QBIDAO.GetQBListTypeForContact(v_intContactID, l_strGroup, l_strName)
        ' List types are compared without regard to case.
        If l_strID.ToUpper <> v_strTypeDesired.ToUpper Then
            l_strAns = "The Contact selected is not a QuickBooks " & v_strTypeDescr & ".  This will cause "
            l_strAns = l_strAns & "a SERIOUS ISSUE when this is exported.  Contact ID " & v_intContactID & ", "
            l_strAns = l_strAns & l_strName & " is contact type: " & l_strGroup
            l_strAns = l_strAns & vbCrLf & vbCrLf & "Would you like to select a different Contact?"
            If MsgBox(l_strAns, vbYesNo, "Improper Contact Type for this Record") = vbYes Then
                QBI_IsContactCorrectQBList = False
            End If
        End If
    End Function
#End Region

#Region "SetUltraComboColumnWidths"
    Public Sub SetUltraComboColumnWidths(ByRef r_cboA As Infragistics.Win.UltraWinGrid.UltraCombo)
        ' 1/22/2015 New Sub

        SetUltraBandColumnWidths(r_cboA.DisplayLayout.Bands(0), 600)

    End Sub
#End Region

#Region "SetUltraDropdownColumnWidths"
    Public Sub SetUltraDropdownColumnWidths(ByRef r_drpA As Infragistics.Win.UltraWinGrid.UltraDropDown, Optional ByVal MaxWidth As Integer = 0)

        ' The default MaxWidth of 0 means no cap.
        SetUltraBandColumnWidths(r_drpA.DisplayLayout.Bands(0), MaxWidth)
    End Sub
#End Region

#Region "SetUltraBandColumnWidths"
    Public Sub SetUltraBandColumnWidths(ByRef r_bandA As Infragistics.Win.UltraWinGrid.UltraGridBand, Optional ByVal MaxWidth As Integer = 600)
        ' 5/14/2015 Add MaxWidth option
        Dim l_intW As Integer
        Dim l_intC As Integer

        For l_intC = 0 To r_bandA.Columns.Count - 1
            ' The auto-size width is computed from the visible rows.
            l_intW = r_bandA.Columns(l_intC).CalculateAutoResizeWidth(Infragistics.Win.UltraWinGrid.PerformAutoSizeType.VisibleRows, True)
            ' The cap applies only when MaxWidth is positive, and the 4 units of padding are added
            ' after it, so a capped column at 600 ends up 604 wide.
            If l_intW > MaxWidth And MaxWidth > 0 Then l_intW = MaxWidth
            r_bandA.Columns(l_intC).Width = l_intW + 4
        Next

    End Sub
#End Region


End Module
