Imports CommonDBLayer.clsCommonDBLayer
Imports System.Globalization

Public Class frmSearch
    ' Variables passed to window

    Public objCommonDB As CommonDBLayer.clsCommonDBLayer
    Public MaxRows As Int64         ' Maximum # of rows to return in list
    Public SelectedText As String   ' Text selected from list
    Public SelectedDesc As String   ' Text of columns selected in addition to first column
    Public TableName As String      ' Table to be searched
    Public WarningMsg As String     ' Warning message to be displayed if Maximum records
    ' Retrieved is exceeded, if "" the # of records retrieved is shown in the window title
    Public NoWarningMsg As Boolean = False ' Boolean to be set to true to suppress WarningMsg
    Public BoundValue As Object     ' The bound value of the row finally selected, 
    ' used for code lookup tables
    Public WhereClause As String = "" ' Where clause to be used in the search


    Public WildCard As String = "%" ' Wildcard character of the RDBMS (% for SQL Server, DB2 and Oracle, * for Access)

    ' Private Variables for the form
    Private strActivity As String
    Private strColumns As String
    Private m_strOrderBy As String

    ' Array definitions passed to the Find Window.
    ' Contains a set of arrays for each column shown in the form.  Structure is each set of arrays (dim 2) consists of:
    '
    ' Constant                  Value
    ' ----------------------------------------------------------------
    ' pDEFCNAME                 Column Name (ColumnName)
    ' pDEFCSIZE                 Maximum size of the column field in records
    ' pDEFSLABEL                Column Displayed Label
    ' pDEFCTYPE                 Column type: C = Character, A = Alpha, N = Numeric, D = Date, M = Memo, B = Binary \/
    '                           S = Short - I=Integer L=Long - both convert to Lng for retrieval
    ' pDEFENCRYPT               Set to Y if this column if encrypted
    ' pDEFCOL2BIND              Set to Y if this column value should be returned as a BoundText value.  Only one
    '                           column can be set to Y.
    ' pDEFCUCASE                Set to Y if this column should be all CAPS
    ' pDEFDEFAULT               Set to the default value whenever the record is created if applicable
    ' pDEFORDER                 Flag to determine order by
    ' pDEFCUSTOMFORMAT          Custom format of the field to be shown in the grid

    Public arrDefinitions                       ' Unlike other Name/Value pair arrays, since the definitions are passed this way,
    ' a static const cannot be used.  During execution, the sorting may change, but the
    ' arrDefinitions values are not used when sorting changes.

    Private Const pDEFCNAME = 0
    Private Const pDEFCSIZE = 1
    Private Const pDEFSLABEL = 2
    ''' <summary>
    ''' Several methods index slot 3 directly instead of using pDEFCTYPE, so renumbering these
    ''' constants means updating those too.
    ''' </summary>
    Private Const pDEFCTYPE = 3
    Private Const pDEFENCRYPT = 4
    Private Const pDEFCOL2BIND = 5
    Private Const pDEFCUCASE = 6
    Private Const pDEFDEFAULT = 7
    Private Const pDEFORDER = 8
    Private Const pDEFCUSTOMFORMAT = 9

    ' Array definitions for Sorting
    Private Const pSORTFIELDNAME = 0
    Private Const pSORTORDER = 1
    Private Const pSORTSLABEL = 2
    Private arrSort                        ' Array of names and types matching column names being sorted on.
    ' The First item in the array will be the leading sort, second will
    ' be secondary, etc.  Structure of this array:
    '
    ' Constant                  Value
    ' --------------------------------------------------------------------------
    ' pSORTFIELDNAME            Sort on this columns value
    ' pSORTORDER                Sort up or down: ASC or DESC                   
    ' pSORTSLABEL               Label Text of the sort column, matches the pDEFSLABEL

    Private Const pACCESS = 0
    ''' <summary>
    ''' intDBType must hold one of these values. Any other value is treated like SQL Server for date
    ''' text, but FillGrid adds TOP only for exactly pSQLSERVER.
    ''' </summary>
    Private Const pSQLSERVER = 2
    Private Const pORACLE = 1
    Public intDBType As Integer         ' Tells whether the connection is Access, SQL Server or Oracle

    ' Array containing the reference items to be searched for
    Private Const pSRCHFIELDNAME = 0
    Private Const pSRCHTEXT = 1
    ''' <summary>
    ''' Rows run parallel to the cboSearch items and arrDefinitions, each holding (pSRCHFIELDNAME,
    ''' pSRCHTEXT).
    ''' </summary>
    Private arrSearch
    Private intCurrRow As Integer       ' Current Row selected by user in grid
    Private bolModifyRow As Boolean     ' Whether the row is not selected for modification/delete

    '***************************************************************
    ' Form Procedures
    '***************************************************************
    Private Sub FilterReference(bolForceSearch As Boolean)
        Dim intListCtr As Integer
        Dim strFilter As String
        Dim varText As Object
        Dim strWildCard As String
        Dim intCtr As Integer
        Dim bolValid As Boolean


        strWildCard = WildCard

        strFilter = ""
        For intListCtr = 0 To UBound(arrSearch)

            intCtr = CommonLookup.FindPropRow(arrSearch(intListCtr, 0), arrDefinitions)

            ' Blank entries, and entries that CleanString reduces to "//", are left out of the
            ' filter.
            If Utility.CleanString(arrSearch(intListCtr, 1)) <> "//" And Trim(arrSearch(intListCtr, 1)) <> "" Then

                ' Check to see if the character entered is a valid character as defined in arrDefinitions
                bolValid = ValidRefText(arrSearch(intListCtr, 0), arrSearch(intListCtr, 1))
                If bolValid Then
                    ' Date columns are always matched with "=", whatever Like or Exact is set,
                    ' using the database-specific date text from SQLFieldType.
                    If arrDefinitions(intCtr, 3) = "D" Then
                        strFilter = strFilter & arrSearch(intListCtr, 0) & " = " & SQLFieldType((arrSearch(intListCtr, 1)), arrSearch(intListCtr, 0), intDBType) & " AND "
                    Else
                        If optLike.Checked Then
                            ' Like is a prefix match: "AB" becomes Code Like 'AB%'. The value is
                            ' fetched without surrounding quotes so the wildcard can go inside
                            ' them.
                            strFilter = strFilter & arrSearch(intListCtr, 0) & " Like '" & SQLFieldType((arrSearch(intListCtr, 1)), arrSearch(intListCtr, 0), intDBType, True) & strWildCard & "' AND "
                        Else
                            If arrDefinitions(intCtr, 3) = "C" Or arrDefinitions(intCtr, 3) = "M" Then
                                strFilter = strFilter & arrSearch(intListCtr, 0) & " = '" & SQLFieldType((arrSearch(intListCtr, 1)), arrSearch(intListCtr, 0), intDBType, True) & "' AND "
                            Else
                                Dim strValue As String = SQLFieldType((arrSearch(intListCtr, 1)), arrSearch(intListCtr, 0), intDBType, True)
                                Dim dblParsed As Double
                                ' An exact value on a non-character column goes unquoted only if
                                ' it parses as an invariant-culture number: "42" gives = 42, while
                                ' "4A" gives = '4A'.
                                If Double.TryParse(strValue, NumberStyles.Float, CultureInfo.InvariantCulture, dblParsed) Then
                                    strFilter = strFilter & arrSearch(intListCtr, 0) & " = " & strValue & " AND "
                                Else
                                    strFilter = strFilter & arrSearch(intListCtr, 0) & " = '" & strValue & "' AND "
                                End If
                            End If
                        End If
                    End If
                End If

            End If
        Next intListCtr

        ' bolForceSearch lets an empty filter refill the grid with WhereClause alone. The Search
        ' button passes False, so an empty search only shows a message.
        If strFilter <> "" Or bolForceSearch Then
            ' Strip off the last "AND"
            If strFilter <> "" Then strFilter = Strings.Left(strFilter, Len(strFilter) - 5)
            If Not FillGrid("", strFilter) Then
                MsgBox("No records retrieved based on the current search criteria!", vbExclamation, "Search Error")
            End If
            intCurrRow = 0
        Else
            MsgBox("Nothing to Search!", vbExclamation, "Search Error")
            Return
        End If
    End Sub


    '*************************************************************************************************
    ' Returns a value with proper double quotations and surrounding quotations set for
    ' a Structured Query Language statement based on the data type (vbString, vbDate, or vbNumeric).
    ' Also, if the data type was Date, the date is formatted for the database type.
    '*************************************************************************************************
    Function SQLFieldType(ByVal varText As Object, ByVal strField As String, intDBType As Integer, Optional ByVal bolNoPharen As Boolean = False) As String
        Dim dblDateValue As Double
        Dim lngField As Integer
        Dim intDataPos As Integer
        Dim strFieldType As String
        Dim bolEncrypt As Boolean
        Dim varFormat As Object

        ' This empty string stays the result for any type other than C, M, D, N, S and A.
        SQLFieldType = ""

        ' First convert value to upper case if applicable
        lngField = CommonLookup.FindPropRow(strField, arrDefinitions)

        ' Check to see if the field is encrypted
        varText = CommonLookup.CheckEncrypt(strField, Trim(varText), bolEncrypt, arrDefinitions)

        ' Double any single quotes so the value cannot break out of the SQL string
        If TypeOf varText Is String Then varText = CStr(varText).Replace("'", "''")

        ' If so, encrypt it to retrieve the record
        ' otherwise convert to the database type
        strFieldType = arrDefinitions(lngField, pDEFCTYPE)
        If strFieldType = "C" Or strFieldType = "M" Then
            If bolNoPharen Then
                SQLFieldType = varText
            Else
                SQLFieldType = "'" & varText & "'"
            End If
        Else
            If strFieldType = "D" Then
                If Not bolEncrypt Then
                    Select Case intDBType
                        Case pACCESS
                            SQLFieldType = Utility.AccessDate(varText, Nothing)
                        Case pORACLE
                            SQLFieldType = Utility.ORADate(varText, Nothing)
                        Case Else
                            SQLFieldType = Utility.SQLServerDate(varText, Nothing)
                    End Select
                Else
                    SQLFieldType = "'" & varText & "'"
                End If
            Else
                If strFieldType = "N" Or strFieldType = "S" Or strFieldType = "A" Then
                    ' An encrypted numeric value is quoted unless bolNoPharen is set. An
                    ' unencrypted one is never quoted.
                    If Not bolEncrypt Or bolNoPharen Then
                        SQLFieldType = varText
                    Else
                        SQLFieldType = "'" & varText & "'"
                    End If
                End If
            End If
        End If
    End Function

    '*************************************************************************************************
    ' This function checks the validity of the text going into the search reference field.
    ' Instead of erasing the incorrect text when a wrong value is entered, it will tell the user
    ' about it in a message box triggered by the validation routine.
    '*************************************************************************************************
    Private Function ValidRefText(ByVal strField As String, ByRef varText As Object) As Boolean
        Dim intPos As Integer
        Dim strDescr As String

        intPos = CommonLookup.FindPropRow(strField, arrDefinitions)
        strDescr = arrDefinitions(intPos, pDEFSLABEL)

        ValidRefText = True

        ' Process a Date Field if selected
        If arrDefinitions(intPos, pDEFCTYPE) = "D" Then
            If Utility.CleanString(varText) <> "//" Then
                ' Validate a date
                If Not IsDate(varText) Then
                    MsgBox("Please Enter a Valid Date!", vbExclamation, "Validation Error")
                    ValidRefText = False
                    Exit Function
                End If
                ' Characters 7 to 10 are the year in the MM/DD/YYYY mask layout, so this relies on
                ' fixed positions. Example: "01/02/24" reads as a date in 2024 and becomes
                ' "01/02/2024", returned through varText. A three-digit year is rejected.
                If Len(Trim(Mid(varText, 7, 4))) = 2 Then
                    ' A two character year was entered, so add the first two digits of the year the date was read as
                    varText = Strings.Left(varText, 6) & Strings.Left(Year(varText), 2) & Trim(Mid(varText, 7, 4))
                ElseIf Len(Trim(Mid(varText, 7, 4))) <> 4 Then
                    MsgBox("Please Enter a Two or Four Digit Year!", vbExclamation, "Validation Error")
                    ValidRefText = False
                    Exit Function
                End If
            End If
        End If

    End Function

    Private Sub cboSearch_Change(sender As Object, e As EventArgs) Handles cboSearch.SelectedIndexChanged

        ' clear the textbox and set the length and mask based on the column type and number of digits
        txtSearch.Text = ""
        ' Mask and MaxLength are cleared first so a mask from the previous column never stays on a
        ' column that has none.
        txtSearch.Mask = ""
        txtSearch.MaxLength = 0
        ' Rows of arrSearch line up with the combo items, so SelectedIndex finds the column name,
        ' and FindPropRow maps it back to its definition row.
        Dim lngIndex As Integer = CommonLookup.FindPropRow(arrSearch(cboSearch.SelectedIndex, 0), arrDefinitions)
        If arrDefinitions(lngIndex, 3) = "D" Then
            txtSearch.Mask = "%%/%%/%%%%"
        Else
            If arrDefinitions(lngIndex, 3) = "N" Or arrDefinitions(lngIndex, 3) = "S" Then
                txtSearch.Mask = "############"
            End If
        End If

        ' set the search text to the current value for the new selected column
        txtSearch.Text = arrSearch(cboSearch.SelectedIndex, 1)

        ' set the message above the text box
        lblDescript.Text = "Type in " & cboSearch.Text

        ' if it's a character type, default to "LIKE", else exact
        If arrDefinitions(lngIndex, 3) = "C" Then
            ' Only type C defaults to Like. M, dates and numbers default to Exact.
            optLike.Checked = True
        Else
            optExact.Checked = True
        End If
    End Sub

    Private Sub cmdCancel_Click(sender As System.Object, e As System.EventArgs) Handles cmdCancel.Click
        Close()
    End Sub

    Private Sub cmdSearch_Click(sender As System.Object, e As System.EventArgs) Handles cmdSearch.Click
        ' Enter fires cmdSearch as the form's AcceptButton without the text box losing focus, so
        ' the typed text is stored into arrSearch here first. Without this, the search would use
        ' the text saved earlier.
        txtSearch_LostFocus(0)
        ' Filter the list based on the Where clause from the data entered above
        FilterReference(False)
    End Sub

    Private Function IsSelected(ByRef r_lstView As ListView, Optional ByRef r_lstItem As ListViewItem = Nothing, Optional ByVal v_blnDeselect As Boolean = False) As Boolean
        'Check to see if any item on the list is selected
        'If an item is selected return it in the ListItem variable passed. If no item is selected
        'return nothing. If more than one item is selected, deselect all other items and return
        'the first selected item. Unless v_blnDeselect is set to true, stop at the first selected
        'item. USAGE: If IsSelected(Me.Listview1, objlist) Then....

        Dim varCtr As Integer
        Dim varSelected As Boolean

        varSelected = False
        With r_lstView
            For varCtr = 0 To (.Items.Count - 1)
                If .Items(varCtr).Selected Then
                    If Not varSelected Then
                        r_lstItem = .Items(varCtr)
                        .Items(varCtr).Selected = True
                        varSelected = True
                        If Not v_blnDeselect Then Exit For
                    Else
                        .Items(varCtr).Selected = False
                    End If
                End If
            Next
        End With

        IsSelected = varSelected

    End Function
    Private Sub cmdSelect_Click(sender As System.Object, e As System.EventArgs) Handles cmdSelect.Click
        Dim intItem As System.Windows.Forms.ListViewItem = Nothing
        Dim intCount, intStrCount, intBind, intRefs, intSubItems As Integer

        If IsSelected(grdReference, intItem) Then
            ' Find the Bound text reference item
            intBind = 0
            For intCount = 0 To UBound(arrDefinitions)
                If Utility.CC(arrDefinitions(intCount, pDEFCOL2BIND)) = "Y" Then
                    intBind = intCount
                    Exit For
                End If
            Next

            ' put the selected item's tag into the bound value.  The item's tag contains the bound column's value.
            BoundValue = intItem.Tag
            SelectedText = intItem.Text
            SelectedDesc = ""
            ' SubItems.Count includes the item's own text at index 0, so the description starts at
            ' sub-item 1. Example: sub-items "Red" and "Active" give "Red, Active".
            intRefs = intItem.SubItems.Count
            If intRefs > 1 Then
                For intSubItems = 1 To (intRefs - 1)
                    SelectedDesc = SelectedDesc & intItem.SubItems(intSubItems).Text & ", "
                Next intSubItems
                SelectedDesc = Strings.Left(SelectedDesc, Len(SelectedDesc) - 2)
            End If

            ' The result goes back through the public fields, and Select sets no DialogResult of
            ' its own. When no row is selected, nothing is set and the form stays open.
            Close()
        End If
    End Sub

    Private Sub frmSearch_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' While strActivity is LOAD, FillGrid does not move focus to the grid.
        strActivity = "LOAD"

        ' Only SelectedText is cleared on load. BoundValue and SelectedDesc keep any earlier
        ' values until a row is selected.
        SelectedText = ""


        '*************************************************************************************************
        ' This will check whether the number of reference records exceeded the defined limit.
        ' The # of Max rows is determined by the calling form.
        '*************************************************************************************************
        ' Set up the grid, then fill it
        If SetupGrid() Then
            FillGrid()
        End If

        'Set the Search Text Mask
        If arrDefinitions(0, 3) = "D" Then
            txtSearch.Mask = "%%/%%/%%%%"
        End If

        ' if it's a character type, default to "LIKE", else exact
        If arrDefinitions(0, 3) = "C" Then
            optLike.Checked = True
        Else
            optExact.Checked = True
        End If

        intCurrRow = 0            ' Default to nothing selected at form startup
        bolModifyRow = False
        strActivity = "NOACT"     ' No activity is now being done

        frmSearch_Resize(sender, e)
    End Sub

    Public Sub ReOrderGrid(intLeadingSort As Integer)
        ReOrderSort(arrSort, intLeadingSort, True)
        ' Filter the list based on the Where clause.
        FilterReference(True)
    End Sub

    Private Sub ReOrderSort(ByRef arrSort As Object, intLeadingSort As Integer, bolReference As Boolean)
        Dim varField(2) As Object

        ' Check if the field is being sorted on, if so spin the order of that one, if not make it the only sort
        If arrSort(pSORTFIELDNAME, 0) = arrDefinitions(intLeadingSort, pDEFCNAME) Then
            Select Case arrSort(pSORTORDER, 0)
                Case "ASC"
                    arrSort(pSORTORDER, 0) = "DESC"
                Case "DESC"
                    arrSort(pSORTORDER, 0) = "ASC"
            End Select
        Else
            ReDim arrSort(2, 0)
            arrSort(pSORTFIELDNAME, 0) = arrDefinitions(intLeadingSort, pDEFCNAME)
            arrSort(pSORTORDER, 0) = "ASC"
            arrSort(pSORTSLABEL, 0) = arrDefinitions(intLeadingSort, pDEFSLABEL)
        End If

    End Sub

    Public Function SetupGrid() As Boolean
        ' Set up grid brings in a list of variables and sets up the grid Columns
        Dim lngColCtr As Integer
        Dim lngColCnt As Integer
        Dim lngColWidth As Integer
        Dim lngColAlign As HorizontalAlignment

        SetupGrid = True
        strColumns = ""        ' Set string to hold the concatenated columns
        m_strOrderBy = ""   ' Sets an empty string for the Order By clause of the Select Statement
        ' Retrieve basic information for the data to be retrieved.
        lngColCnt = UBound(arrDefinitions)
        ReDim arrSearch(lngColCnt, 1)
        cboSearch.Items.Clear()

        ' Setup Array containing the reference items to be searched for

        ' Set up the column headings
        grdReference.Columns.Clear()
        For lngColCtr = 0 To lngColCnt
            With grdReference
                ' The size value is used directly as a pixel width. Zero or less gives a 1-pixel
                ' column, which still keeps the column in the query and in each row's sub-items.
                If Utility.NC(arrDefinitions(lngColCtr, pDEFCSIZE)) > 0 Then
                    lngColWidth = arrDefinitions(lngColCtr, pDEFCSIZE)
                Else
                    lngColWidth = 1
                End If
                If Utility.CC(arrDefinitions(lngColCtr, pDEFCTYPE)) = "C" Or Utility.CC(arrDefinitions(lngColCtr, pDEFCTYPE)) = "M" Then
                    lngColAlign = HorizontalAlignment.Left
                Else
                    lngColAlign = HorizontalAlignment.Right
                End If
                .Columns.Add(arrDefinitions(lngColCtr, pDEFSLABEL), lngColWidth, lngColAlign)

                ' Dates are selected as MM/DD/YYYY text for each database type (style 101 on SQL
                ' Server), the same layout as the date search mask.
                If arrDefinitions(lngColCtr, pDEFCTYPE) = "D" Then
                    Select Case intDBType
                        Case pACCESS
                            strColumns = strColumns & "Format(" & arrDefinitions(lngColCtr, pDEFCNAME) & ",'MM/DD/YYYY'), "
                        Case pORACLE
                            strColumns = strColumns & "TO_CHAR(" & arrDefinitions(lngColCtr, pDEFCNAME) & ",'MM/DD/YYYY'), "
                        Case Else
                            strColumns = strColumns & "Convert(char(10)," & arrDefinitions(lngColCtr, pDEFCNAME) & ",101), "

                    End Select
                Else
                    strColumns = strColumns & arrDefinitions(lngColCtr, pDEFCNAME) & ", "
                End If
                If arrDefinitions(lngColCtr, pDEFORDER) = "Y" Then
                    m_strOrderBy = m_strOrderBy & arrDefinitions(lngColCtr, pDEFCNAME) & ", "
                End If

                ' Fill the sort attributes
                If lngColCtr > 0 Then
                    ' Sort entries run along the second dimension because ReDim Preserve can only
                    ' grow the last one. Before any header click, every column is a sort entry,
                    ' ascending, in definition order.
                    ReDim Preserve arrSort(2, lngColCtr)
                Else
                    ReDim arrSort(2, lngColCtr)
                End If
                arrSort(pSORTFIELDNAME, lngColCtr) = arrDefinitions(lngColCtr, pDEFCNAME)
                arrSort(pSORTORDER, lngColCtr) = "ASC"
                arrSort(pSORTSLABEL, lngColCtr) = arrDefinitions(lngColCtr, pDEFSLABEL)
            End With

            cboSearch.Items.Add(arrDefinitions(lngColCtr, pDEFSLABEL))
            arrSearch(lngColCtr, pSRCHFIELDNAME) = arrDefinitions(lngColCtr, pDEFCNAME)
            arrSearch(lngColCtr, pSRCHTEXT) = ""
        Next lngColCtr
        ' Setting the index raises SelectedIndexChanged, so cboSearch_Change runs here and reads
        ' arrSearch and arrDefinitions. Every arrSearch row must already be filled, which is why
        ' this follows the loop.
        cboSearch.SelectedIndex = 0

        If strColumns <> "" Then strColumns = Strings.Left(strColumns, Len(strColumns) - 2)

        If m_strOrderBy <> "" Then m_strOrderBy = Strings.Left(m_strOrderBy, Len(m_strOrderBy) - 2)

    End Function

    '*********************************************************
    ' Fill the grid by table based on a where clause.
    ' WhereClause MUST start with "Where..."
    '*********************************************************
    Public Function FillGrid(Optional ByVal strSaveSysRowID As String = "", Optional ByVal strWhere As String = "") As Boolean
        ' Set up the Where clause to be passed.  If a where statement is passed, add it to the
        ' WhereClause of the form, otherwise use the WhereClause alone.
        Dim varCtr As Integer
        Dim varRowCount As Integer
        Dim strODB As String
        Dim recSet As Object
        Dim intCntRow As Integer
        Dim intCntColumn As Integer
        Dim ColCtr As Integer
        Dim varValue As Object
        Dim recSetSortFields = Nothing
        Dim strOrderBy As String
        Dim varDefaultIndex As Integer
        Dim liData As ListViewItem = Nothing

        FillGrid = True
        If Len(Trim(strWhere)) > 0 Then
            If strWhere <> "" Then
                If WhereClause = "" Then
                    strWhere = "WHERE " & strWhere & " "
                Else
                    ' WhereClause must begin with WHERE and end with a space, since "AND " is
                    ' appended directly. Example: "WHERE Active = 1 " and "Code Like 'A%'" give
                    ' "WHERE Active = 1 AND Code Like 'A%' ".
                    strWhere = WhereClause & "AND " & strWhere & " "
                End If
            End If
        Else
            strWhere = WhereClause
        End If

        ' Build the ORDER BY clause from the sort columns
        strOrderBy = ""

        varRowCount = UBound(arrSort, 2)
        If varRowCount >= 0 Then
            ' Add the Column name and sort direction of each sort column
            strOrderBy = "ORDER BY "
            For varCtr = 0 To varRowCount
                ' A sort field is skipped when its name already occurs as a whole entry in the
                ' clause.
                If InStr(", " & Mid(strOrderBy, 10), ", " & arrSort(pSORTFIELDNAME, varCtr) & " ") = 0 Then
                    strOrderBy = strOrderBy & arrSort(pSORTFIELDNAME, varCtr) & " " & arrSort(pSORTORDER, varCtr) & ", "
                End If
            Next varCtr
            ' Strip off the extra space and comma
            strOrderBy = Strings.Left(strOrderBy, Len(strOrderBy) - 2)
        End If

        ' Retrieve the records
        Dim selectQuery = "SELECT Count(*) FROM " & TableName & " " & strWhere
        If Not objCommonDB.OpenSQL(selectQuery, recSet, Nothing, False) Then
            FillGrid = False
            Exit Function
        End If

        ' recSet(0, 0) is the count from the query above. Example: MaxRows 100 with 250 matches
        ' shows "Search:  100 of 250 Retrieved!" in the title, or WarningMsg in a box if it is
        ' set. NoWarningMsg suppresses both, but the row cap still applies.
        If recSet(0, 0) > MaxRows Then
            If Not NoWarningMsg Then
                If Len(WarningMsg) <= 0 Then
                    Me.Text = "Search:  " & MaxRows & " of " & recSet(0, 0) & " Retrieved!"
                Else
                    MsgBox(WarningMsg, vbExclamation)
                End If
            End If

            ' The limit is set on the shared objCommonDB for this query only. It is reset to 0 on
            ' both the failure and the success path below, so it does not carry over to other
            ' queries.
            objCommonDB.MaxRecords = MaxRows
            Select Case intDBType
                Case pSQLSERVER
                    selectQuery = "SELECT "
                    ' Only SQL Server (pSQLSERVER) gets TOP, and MaxRows 0 omits it.
                    If MaxRows > 0 Then selectQuery = selectQuery & "TOP " & MaxRows & " "
                    selectQuery = selectQuery & strColumns & " FROM " & TableName & " " & strWhere & " " & strOrderBy
                Case Else
                    selectQuery = "SELECT " & strColumns & " FROM " & TableName & " " & strWhere & " " & strOrderBy

            End Select
        Else
            selectQuery = "SELECT " & strColumns & " FROM " & TableName & " " & strWhere & " " & strOrderBy
        End If

        If Not objCommonDB.OpenSQL(selectQuery, recSet, recSetSortFields, False) Then
            objCommonDB.MaxRecords = 0
            FillGrid = False
            Exit Function
        End If
        objCommonDB.MaxRecords = 0

        If IsNothing(recSet) Then
            FillGrid = False
            Exit Function
        End If

        varDefaultIndex = 0

        For varCtr = 0 To UBound(arrDefinitions, 1)
            With arrDefinitions
                If Utility.CC(arrDefinitions(varCtr, pDEFCOL2BIND)) = "Y" Then
                    varDefaultIndex = varCtr
                    Exit For
                End If
            End With
        Next varCtr

        With grdReference
            ' recSet is indexed (row, column). Columns arrive in arrDefinitions order because
            ' strColumns was built in that order, and the bind index and sub-item positions depend
            ' on that match.
            varRowCount = UBound(recSet, 1)
            intCntColumn = UBound(recSet, 2)

            .Items.Clear()
            ' Sorting stays None so the ListView does not re-sort items by text, and the ORDER BY
            ' sequence from the query is kept.
            .Sorting = SortOrder.None

            For intCntRow = 0 To varRowCount

                'Call CheckDecrypt function, so that returns the original varvalue
                varValue = CommonLookup.CheckDecrypt(recSetSortFields(0, 0), Utility.CC(recSet(intCntRow, 0)), arrDefinitions)

                ' Insert the values of the record in the control
                ' Tag the record with the first column returned if the bound column is the first one.
                liData = .Items.Add(varValue)
                If varDefaultIndex = 0 Then
                    liData.Tag = varValue
                End If


                For ColCtr = 1 To intCntColumn
                    varValue = CommonLookup.CheckDecrypt(recSetSortFields(0, ColCtr), Utility.CC(recSet(intCntRow, ColCtr)), arrDefinitions)
                    liData.SubItems.Add("").Text = varValue

                    ' for lookup tables, set the tag column value to the BoundText column value
                    If varDefaultIndex = ColCtr Then
                        liData.Tag = varValue
                    End If
                Next ColCtr
            Next intCntRow

            ' Focus on the selected reference
            If strActivity <> "LOAD" And .Enabled Then .Focus()
        End With
    End Function

    Private Sub grdReference_DoubleClick(sender As System.Object, e As System.EventArgs) Handles grdReference.DoubleClick
        cmdSelect_Click(sender, e)
    End Sub

    Private Sub grdReference_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles grdReference.MouseDown
    End Sub

    Private Sub txtSearch_KeyPress(UniqueID As Object, KeyAscii As Integer) Handles txtSearch.KeyPress
        ' Ensures that if the database field is all caps, to make it look like so on screen
        Dim lngField As Integer

        If KeyAscii < 97 Or KeyAscii > 122 Then Return

        lngField = CommonLookup.FindPropRow(arrSearch(cboSearch.SelectedIndex, 0), arrDefinitions)
        If arrDefinitions(lngField, pDEFCUCASE) = "Y" Then
            KeyAscii = KeyAscii - 32
        End If

    End Sub

    Private Sub txtSearch_LostFocus(UniqueID As Object) Handles txtSearch.LostFocus
        ' This and SetupGrid are the only places that write search text into arrSearch. The text
        ' is filed under the combo's current index, so text typed for a column is kept only if
        ' this runs before the selection changes.
        arrSearch(cboSearch.SelectedIndex, pSRCHTEXT) = Trim(txtSearch.Text)
    End Sub

    Private Sub frmSearch_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        ' Resize the buttons and the grid to fit the form

        Dim lngBorderWidth As Long
        Dim lngTitleHeight As Long
        Dim controlToFit As Form = Me
        If Not Utility.GetBorders(controlToFit, lngBorderWidth, lngTitleHeight) Then
            ' These are the fallback border width and title height in pixels, used when
            ' Utility.GetBorders fails.
            lngBorderWidth = 7
            lngTitleHeight = 25
        End If


        ' Select's right edge and Cancel's left edge sit 20 pixels apart around the Divz(Me.Width,
        ' 2, 0) point, both shifted left by the border width.
        cmdSelect.SetBounds(Utility.Max(((Utility.Divz(Me.Width, 2, 0)) - lngBorderWidth - cmdSelect.Width - 10), 0), Me.Height - cmdSelect.Height - 10 - lngTitleHeight, cmdSelect.Width, cmdSelect.Height)
        cmdCancel.SetBounds(Utility.Max(((Utility.Divz(Me.Width, 2, 0)) - lngBorderWidth + 10), 0), cmdSelect.Top, cmdCancel.Width, cmdCancel.Height)

        ' The grid keeps the designer's 4, 71 origin, spans the width less both borders and both
        ' margins, and stops 10 pixels above the buttons.
        grdReference.SetBounds(4, 71, Utility.Max((Me.Width) - (lngBorderWidth * 2) - (grdReference.Left * 2), 0), Utility.Max((cmdSelect.Top - grdReference.Top - 10), 0))
    End Sub

    Private Sub grdReference_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles grdReference.ColumnClick
        ' e.Column is used as a row of arrDefinitions. This holds because SetupGrid adds grid
        ' columns in definition order.
        ReOrderGrid(e.Column)
    End Sub
End Class
