' A lookup control that shows one database table column through one of three child editors: a
' multi-column combo box when the filtered row count is at most MaxRows, otherwise a text box or
' number box (chosen by column 0's type) with an ellipsis button that opens a search dialog.
' arrDefinitions, one row per column, drives every query: column 0 is the display column, a column
' flagged to bind supplies the stored value, and other flags control ordering, tree browsing,
' formatting and linked descriptions. Setting TableName calls Refresh, which runs NumRows to build
' the shared strWhere filter, picks the mode, fills the combo and lays out the buttons, so
' objCommonDB, arrDefinitions, intDBType and MaxRows must be set first. In text and number modes
' the stored value lives in BoundValue and is mapped to and from the display column by single-row
' queries, and child events are re-raised carrying this control's UniqueID.
Option Strict Off
Option Explicit On
Imports VBP_Controls.clsControls
Imports CommonDBLayer

Public Class ctlLookup

    ''' <summary>
    ''' Each event carries UniqueID as its first argument instead of whatever the raising child
    ''' control passed, so one handler can serve several lookups.
    ''' </summary>
    Event Change(ByVal UniqueID As Object)
    Event ComboEdit(ByVal UniqueID As Object)
    Event Click(ByVal UniqueID As Object)
    Event DropDownChange(ByVal UniqueID As Object)
    Event DblClick(ByVal UniqueID As Object)
    Event GotFocus(ByVal UniqueID As Object)
    Event MouseDown(ByVal UniqueID As Object, ByVal Button As Integer, ByVal x As Single, ByVal y As Single)
    Event MouseMove(ByVal UniqueID As Object, ByVal Button As Integer, ByVal x As Single, ByVal y As Single)
    Event MouseUp(ByVal UniqueID As Object, ByVal Button As Integer, ByVal x As Single, ByVal y As Single)
    Event KeyDown(ByVal UniqueID As Object, ByRef e As KeyEventArgs)
    Event KeyPress(ByVal UniqueID As Object, ByRef KeyAscii As Integer)

    'Vars for working with a database
    Public objCommonDB As clsCommonDBLayer
    ''' <summary>
    ''' Passed as the first argument of every event this control raises; the control itself never
    ''' reads or changes it.
    ''' </summary>
    Public UniqueID As Object

    ''' <summary>
    ''' Database kinds for intDBType; the Select Case blocks treat 0 as Access, 1 as Oracle and any
    ''' other value, including 2, as SQL Server.
    ''' </summary>
    Const pACCESS As Integer = 0
    Const pSQLSERVER As Integer = 2
    Const pORACLE As Integer = 1
    Public intDBType As Integer
    ''' <summary>
    ''' Only compared with "N" in the Value setter; any other value sends the combo a string.
    ''' </summary>
    Public FieldType As String
    ''' <summary>
    ''' When False, FillCombo adds a blank first row so the user can pick no value.
    ''' </summary>
    Public FieldRequired As Boolean = False
    ''' <summary>
    ''' Extra SQL condition appended with AND to the count, the combo query and the bind lookups; an
    ''' empty or blank string adds nothing.
    ''' </summary>
    Public DefWhereClause As String
    ''' <summary>
    ''' Placed ahead of the flagged order columns in the combo's ORDER BY when not empty.
    ''' </summary>
    Public DefaultOrderBy As String = ""

    Public Silent As Boolean
    ''' <summary>
    ''' Stored value in text and number modes; set by the Value setter, by LostFocus through
    ''' GetBoundValue and by the search and tree dialogs.
    ''' </summary>
    Private BoundValue As Object
    Public EmptyIsValid As Boolean = False
    Public FocusSelect As Boolean
    ''' <summary>
    ''' Row count above which Refresh switches from the combo to the text or number box; New sets it
    ''' to 200.
    ''' </summary>
    Public MaxRows As Long
    Private m_blnUDFLookup As Boolean
    ''' <summary>
    ''' Only handed on to the search dialog.
    ''' </summary>
    Public WildChar As String
    ''' <summary>
    ''' When it holds an array, FillCombo shows it instead of querying, read in the same layout as a
    ''' query result.
    ''' </summary>
    Public ComboData As Object
    ''' <summary>
    ''' The setter also pushes the flag to the combo at once; FillCombo pushes it again on each
    ''' fill.
    ''' </summary>
    Public Property AllowEdit() As Boolean
        Get
            AllowEdit = m_blnAllowEdit
        End Get
        Set(ByVal value As Boolean)
            m_blnAllowEdit = value
            'Set the local combo box with this value
            cboField.AllowEdit = value
        End Set
    End Property
    Private m_blnAllowEdit As Boolean
    ''' <summary>
    ''' Indexes into the second dimension of arrDefinitions; the first dimension is one row per
    ''' column of the lookup, so arrDefinitions(i, pDEFCNAME) is the name of column i.
    ''' </summary>
    Const pDEFCNAME As Integer = 0
    Const pDEFCSIZE As Integer = 1
    Const pDEFSLABEL As Integer = 2
    Const pDEFCTYPE As Integer = 3
    Const pDEFENCRYPT As Integer = 4
    Const pDEFCOL2BIND As Integer = 5
    Const pDEFCUCASE As Integer = 6
    Const pDEFDEFAULT As Integer = 7
    Const pDEFORDER As Integer = 8
    Const pDEFCUSTOMFORMAT As Integer = 9
    Const pDEFBRANCHCOL As Integer = 10
    Const pDEFLINKTABLENAME As Integer = 11
    Const pDEFLINKCNAME As Integer = 12
    Const pDEFLINKDISPLAYCNAME As Integer = 13
    Const pDEFDISPNODE As Integer = 14
    Const pDEFMAXCOLS As Integer = 14
    ''' <summary>
    ''' Two-dimensional column definitions, indexed as described above; most methods assume it is
    ''' set and has at least one row.
    ''' </summary>
    Public arrDefinitions As Object
    ''' <summary>
    ''' As with AllowEdit, the setter forwards the flag to the combo immediately.
    ''' </summary>
    Public Property UDFLookup() As Boolean
        Get
            UDFLookup = m_blnUDFLookup
        End Get
        Set(ByVal value As Boolean)
            'Set our boolean value for storing
            m_blnUDFLookup = value
            'Pass this value to local combo box
            cboField.UDFLookup = value
        End Set
    End Property
    ''' <summary>
    ''' True as soon as any definition row has its branch flag equal to "Y"; False when
    ''' arrDefinitions is Nothing. Refresh, Enabled and the resize code use it to show, enable and
    ''' place the tree button.
    ''' </summary>
    Private Function ShowTree() As Boolean
        Dim intCtr As Integer

        ShowTree = False
        If Not IsNothing(arrDefinitions) Then
            For intCtr = 0 To UBound(arrDefinitions)
                If arrDefinitions(intCtr, pDEFBRANCHCOL) = "Y" Then
                    ShowTree = True
                    Exit For
                End If
            Next
        End If
    End Function
    ''' <summary>
    ''' Counts the table's rows under a filter built from the definitions' default values plus
    ''' DefWhereClause, and leaves that filter in strWhere for FillCombo and the search dialog, so
    ''' it must run before either. Returns 0 on a failed query after showing a message.
    ''' </summary>
    Private Function NumRows() As Long
        Dim intCtr As Integer
        Dim strSQL As String
        Dim arrData As Object
        Dim strDataType As Object

        On Error GoTo SQL_Error

        arrData = Nothing

        strWhere = ""
        ' Each row with a default adds "name = literal AND "; e.g. Code (type C, default AB) and
        ' Qty (type N, default 5) give "Code = 'AB' AND Qty = 5 AND ".
        For intCtr = 0 To UBound(arrDefinitions)
            If Not IsNothing(arrDefinitions(intCtr, pDEFDEFAULT)) Then
                strWhere = strWhere & arrDefinitions(intCtr, pDEFCNAME) & " = "
                strDataType = arrDefinitions(intCtr, pDEFCTYPE)

                ' The literal form depends on the column type: C and M are quoted after ApConv, D
                ' uses the date helper for intDBType, N, S and A go through NC, and B is written
                ' bare when numeric and quoted otherwise.
                If strDataType = "C" Or strDataType = "M" Then
                    strWhere = strWhere & "'" & ApConv(arrDefinitions(intCtr, pDEFDEFAULT)) & "'"
                ElseIf strDataType = "D" Then
                    Select Case intDBType
                    Case pACCESS
                        strWhere = strWhere & AccessDate(CDate(arrDefinitions(intCtr, pDEFDEFAULT)), Nothing)
                    Case pORACLE
                        strWhere = strWhere & ORADate(CDate(arrDefinitions(intCtr, pDEFDEFAULT)), Nothing)
                    Case Else
                        strWhere = strWhere & SQLServerDate(CDate(arrDefinitions(intCtr, pDEFDEFAULT)), Nothing)
                    End Select
                ElseIf strDataType = "N" Or strDataType = "S" Or strDataType = "A" Then
                    strWhere = strWhere & NC(arrDefinitions(intCtr, pDEFDEFAULT))
                ElseIf strDataType = "B" Then
                    If IsNumeric(arrDefinitions(intCtr, pDEFDEFAULT)) Then
                        strWhere = strWhere & arrDefinitions(intCtr, pDEFDEFAULT)
                    Else
                        strWhere = strWhere & "'" & arrDefinitions(intCtr, pDEFDEFAULT) & "'"
                    End If
                End If
                strWhere = strWhere & " AND "
            End If
        Next
        ' Cutting the last five characters removes the trailing " AND ", so the example above
        ' becomes "WHERE Code = 'AB' AND Qty = 5 ".
        If strWhere <> "" Then strWhere = "WHERE " & Strings.Left(strWhere, Len(strWhere) - 5) & " "

        ' add default where clause to load on load
        If Len(Trim(DefWhereClause)) > 0 Then
            ' With no defaults the clause starts the WHERE; otherwise it is joined with AND, e.g.
            ' "WHERE Code = 'AB'  AND Active = 1".
            If Len(Trim(strWhere)) = 0 Then
                strWhere = "WHERE " & DefWhereClause
            Else
                strWhere = strWhere & " AND " & DefWhereClause

            End If

        End If

        strSQL = "SELECT count(*) FROM " & strTableName & " " & strWhere
        ' A successful query that returns no array gives 0; otherwise the single count cell is
        ' passed through NC.
        If objCommonDB.OpenSQL(strSQL, arrData, Nothing, False) = True Then
            NumRows = 0
            If IsNothing(arrData) Then Exit Function
            NumRows = NC(arrData(0, 0))
        Else
            ' A failed query jumps to the same message as a runtime error, and the function
            ' returns its default of 0.
            GoTo SQL_Error
        End If

        Exit Function

SQL_Error:

        MsgBox("Table (" & strTableName & ") Does Not Exist!!" & Chr(13) & Err.Description, MsgBoxStyle.Exclamation, "Open Error")

    End Function
    ''' <summary>
    ''' Setting a non-blank name rebuilds the control at once through Refresh; a blank name only
    ''' stores it.
    ''' </summary>
    Public Property TableName() As String
        Get
            TableName = strTableName
        End Get
        Set(ByVal value As String)
            strTableName = value

            If Len(Trim(strTableName)) > 0 Then
                Call Refresh()
            End If

        End Set
    End Property
    ''' <summary>
    ''' Builds and runs the combo's SELECT from arrDefinitions, configures widths, alignment, header
    ''' and bind and branch columns, then loads one combo item per result row with cells joined by
    ''' "|". Does nothing unless the mode is already pCOMBO, and relies on strWhere from a prior
    ''' NumRows.
    ''' </summary>
    Private Sub FillCombo()
        Dim strSQL As String
        Dim strArray As String
        Dim intWidth As Integer
        Dim strTemp As String
        Dim strTempSQL As String
        Dim strHeader As String
        Dim intReturnColCtr As Integer
        Dim intColCtr As Integer
        Dim intNumRows As Integer
        Dim intNumCols As Integer
        Dim intValueCol As Integer
        Dim intBranchCol As Integer
        Dim rowAreas As Object

        If intCtlType = pCOMBO Then

            intWidth = 0
            intValueCol = 0
            intBranchCol = 0

            strArray = ""
            strTempSQL = ""

            strHeader = ""

            intNumCols = UBound(arrDefinitions)
            cboField.Cols = intNumCols + 1
            cboField.ColDelim = "|"

            cboField.FromLookup = True
            cboField.AllowEdit = AllowEdit
            cboField.UDFLookup = UDFLookup

            For intReturnColCtr = 0 To intNumCols
                strHeader = strHeader & arrDefinitions(intReturnColCtr, pDEFSLABEL) & " | "
                ' ListBoxWidth is the sum of the column sizes plus 27; e.g. sizes 100 and 50 give
                ' 177.
                cboField.ColWidth(intReturnColCtr) = arrDefinitions(intReturnColCtr, pDEFCSIZE)
                intWidth = intWidth + arrDefinitions(intReturnColCtr, pDEFCSIZE)
                ' Numeric kinds N, A and S are right-aligned; every other type is left-aligned.
                If InStr("N|A|S", arrDefinitions(intReturnColCtr, pDEFCTYPE)) > 0 Then
                    cboField.ColAlignment(intReturnColCtr) = VBP_Controls.ctlComboBox.ColAlignType.AlignRightCenter
                Else
                    cboField.ColAlignment(intReturnColCtr) = VBP_Controls.ctlComboBox.ColAlignType.AlignLeftCenter
                End If

                ' With no Exit For, the last column flagged to bind or branch wins; with none
                ' flagged both stay at column 0.
                If CC(arrDefinitions(intReturnColCtr, pDEFCOL2BIND)) = "Y" Then intValueCol = intReturnColCtr
                If CC(arrDefinitions(intReturnColCtr, pDEFBRANCHCOL)) = "Y" Then intBranchCol = intReturnColCtr

                If Len(Trim(arrDefinitions(intReturnColCtr, pDEFLINKTABLENAME))) = 0 Then
                    ' Date columns are turned into MM/DD/YYYY text in the database's own syntax,
                    ' so the combo shows one format whatever the engine.
                    If arrDefinitions(intReturnColCtr, pDEFCTYPE) = "D" Then
                        Select Case intDBType
                        Case pACCESS
                            strTempSQL = strTempSQL & "Format(" & arrDefinitions(intReturnColCtr, pDEFCNAME) & ",'MM/DD/YYYY'), "
                        Case pORACLE
                            strTempSQL = strTempSQL & "TO_CHAR(" & arrDefinitions(intReturnColCtr, pDEFCNAME) & ",'MM/DD/YYYY'), "
                        Case Else
                            strTempSQL = strTempSQL & "Convert(char(10)," & arrDefinitions(intReturnColCtr, pDEFCNAME) & ",101), "
                        End Select
                    Else
                        strTempSQL = strTempSQL & arrDefinitions(intReturnColCtr, pDEFCNAME) & ", "
                    End If
                Else
                    ' A linked column becomes a subquery that fetches the display column from the
                    ' link table, matched on this table's column; the alias number is the first
                    ' one not already in the select list, so two linked columns get
                    ' ParentDescription1 and ParentDescription2.
                    Dim intCtr As Integer = 0
                    Dim strDispCol As String
                    Do
                        intCtr = intCtr + 1
                        strDispCol = "ParentDescription" & intCtr
                    Loop While InStr(strTempSQL, strDispCol) <> 0
                    strTempSQL = strTempSQL & "(SELECT " & arrDefinitions(intReturnColCtr, pDEFLINKDISPLAYCNAME) & " FROM " & arrDefinitions(intReturnColCtr, pDEFLINKTABLENAME) & " " & "WHERE " & arrDefinitions(intReturnColCtr, pDEFLINKCNAME) & " = " & TableName & "." & arrDefinitions(intReturnColCtr, pDEFCNAME) & ") As " & strDispCol & ", "
                End If
                If CC(arrDefinitions(intReturnColCtr, pDEFORDER)) = "Y" Then
                    strArray = strArray & arrDefinitions(intReturnColCtr, pDEFCNAME) & ", "
                End If
            Next intReturnColCtr
            cboField.ListBoxWidth = intWidth + 27
            ' Dropping three characters removes the trailing " | " separator from the header.
            If strHeader <> "" Then strHeader = Strings.Left(strHeader, Len(strHeader) - 3)
            cboField.HeaderText = strHeader

            'Strip off extra commas
            If strArray <> "" Then strArray = Strings.Left(strArray, Len(strArray) - 2)

            If strTempSQL <> "" Then strTempSQL = Strings.Left(strTempSQL, Len(strTempSQL) - 2)

            'Build the SQL statement
            If Len(strArray) > 0 Then
                strSQL = "SELECT " & strTempSQL & " FROM " & TableName & " " & strWhere & " ORDER BY " & IIf(Len(DefaultOrderBy) > 0, DefaultOrderBy & ", ", "") & strArray
            Else
                strSQL = "SELECT " & strTempSQL & " FROM " & TableName & " " & strWhere & " ORDER BY " & IIf(Len(DefaultOrderBy) > 0, DefaultOrderBy & ", ", "") & arrDefinitions(0, 0)
            End If
            ' Preloaded ComboData skips the database entirely, so strSQL is built but not run.
            If Not IsNothing(ComboData) And IsArray(ComboData) Then
                rowAreas = ComboData
            Else
                'Load the areas
                If objCommonDB.OpenSQL(strSQL, rowAreas, Nothing, False) = False Then GoTo SQLError
            End If


            ' A query that returns no array clears the combo; a failed query skips to the message
            ' below and leaves the combo's old items in place.
            If Not IsNothing(rowAreas) Then

                intNumRows = UBound(rowAreas, 2)
                intNumCols = UBound(rowAreas)

                'Clear the combo box
                cboField.Clear()

                ' The blank row has one empty cell per column, with 0 in the value column when
                ' that column is numeric; e.g. three columns with a numeric value column 1 give
                ' "|0|".
                If Not FieldRequired Then
                    strTempSQL = ""
                    For intColCtr = 0 To intNumRows
                        If intValueCol = intColCtr And InStr("N|A|S", arrDefinitions(intColCtr, pDEFCTYPE)) > 0 Then
                            strTempSQL = strTempSQL & "0|"
                        Else
                            strTempSQL = strTempSQL & "|"
                        End If
                    Next
                    strTempSQL = Strings.Left(strTempSQL, Len(strTempSQL) - 1)
                    cboField.AddItem(strTempSQL)
                End If
                'Display the data
                For intReturnColCtr = 0 To intNumCols
                    strTempSQL = ""
                    'Get the decrypted values
                    For intColCtr = 0 To intNumRows
                        ' Each cell goes through CheckDecrypt with its column name, then through
                        ' Format when that column has a custom format.
                        strTemp = CheckDecrypt(arrDefinitions(intColCtr, pDEFCNAME), rowAreas(intReturnColCtr, intColCtr), arrDefinitions)

                        If Len(Trim(arrDefinitions(intColCtr, pDEFCUSTOMFORMAT))) > 0 Then
                            strTemp = Format(strTemp, arrDefinitions(intColCtr, pDEFCUSTOMFORMAT))
                        End If
                        strTempSQL = strTempSQL & strTemp & "|"
                    Next
                    strTempSQL = Strings.Left(strTempSQL, Len(strTempSQL) - 1)
                    cboField.AddItem(strTempSQL)
                Next
                'Set the valuecol since it could change with the parent link fields
                cboField.ValueCol = intValueCol
                cboField.BranchCol = intBranchCol
            Else
                'Clear the combo box
                cboField.Clear()
            End If
            Exit Sub
SQLError:
            MsgBox("Error in SQL Statement!" & Chr(13) & strSQL & Chr(13) & Err.Description)
        End If
    End Sub
    ''' <summary>
    ''' Maps a bound value to the column 0 value by querying the row whose bind column equals it.
    ''' When column 0 is itself the bind column, the input is returned unchanged; when no row
    ''' matches, the result is "" for a C-typed column 0 and 0 otherwise.
    ''' </summary>
    Private Function GetDisplayValue(ByVal varBoundValue As Object) As Object
        Dim strValue As String
        Dim varReturnValue As Object
        Dim strBindCol As String
        Dim intCtr As Integer
        Dim arrData As Object

        arrData = Nothing
        varReturnValue = varBoundValue
        strBindCol = arrDefinitions(0, pDEFCNAME)
        ' Exit For keeps intCtr on the bind column, which the type test below reads to choose a
        ' quoted or numeric literal.
        For intCtr = 1 To UBound(arrDefinitions)
            If CC(arrDefinitions(intCtr, pDEFCOL2BIND)) = "Y" Then
                strBindCol = arrDefinitions(intCtr, pDEFCNAME)
                Exit For
            End If
        Next intCtr
        If strBindCol <> arrDefinitions(0, pDEFCNAME) Then
            varReturnValue = ""
            If arrDefinitions(0, pDEFCTYPE) <> "C" Then _
            varReturnValue = 0

            If arrDefinitions(intCtr, pDEFCTYPE) = "C" Then
                strValue = "SELECT " & arrDefinitions(0, pDEFCNAME) & " FROM " & TableName & " WHERE " & strBindCol & " = '" & ApConv(varBoundValue) & "'"
            Else
                strValue = "SELECT " & arrDefinitions(0, pDEFCNAME) & " FROM " & TableName & " WHERE " & strBindCol & " = " & NumericLiteral(varBoundValue)
            End If



            ' add default where clause to load on load
            If Len(Trim(DefWhereClause)) > 0 Then
                strValue = strValue & " AND " & DefWhereClause
            End If


            ' A failed query shows the SQL text and error and returns the empty default; only the
            ' first cell of the result is used.
            If Not objCommonDB.OpenSQL(strValue, arrData, Nothing, False) Then
                MsgBox("Error in SQL Statement!" & Chr(13) & strValue & Chr(13) & Err.Description)
            ElseIf Not IsNothing(arrData) Then
                If arrDefinitions(0, pDEFCTYPE) = "C" Then
                    varReturnValue = CC(arrData(0, 0))
                Else
                    varReturnValue = NC(arrData(0, 0))
                End If
            End If
        End If
        GetDisplayValue = varReturnValue
    End Function
    ''' <summary>
    ''' The reverse of GetDisplayValue: finds the bind column value for a given column 0 value. With
    ''' no match it returns "" or 0 by the bind column's type, and on a failed query it returns the
    ''' input unchanged.
    ''' </summary>
    Private Function GetBoundValue(ByVal varDisplayValue As Object) As Object
        Dim strValue As String
        Dim varReturnValue As Object
        Dim strBindCol As String
        Dim intCtr As Integer
        Dim arrData As Object
        Dim strBindColType As String

        arrData = Nothing
        varReturnValue = varDisplayValue
        strBindCol = arrDefinitions(0, pDEFCNAME)
        strBindColType = arrDefinitions(0, pDEFCTYPE)

        ' With no Exit For, the last column flagged to bind is used here.
        For intCtr = 1 To UBound(arrDefinitions)
            If CC(arrDefinitions(intCtr, pDEFCOL2BIND)) = "Y" Then
                strBindCol = arrDefinitions(intCtr, pDEFCNAME)
                strBindColType = arrDefinitions(intCtr, pDEFCTYPE)
            End If
        Next intCtr
        If strBindCol <> arrDefinitions(0, pDEFCNAME) Then

            If arrDefinitions(0, pDEFCTYPE) = "C" Then
                strValue = "SELECT " & strBindCol & " FROM " & TableName & " " & "WHERE " & arrDefinitions(0, pDEFCNAME) & " = '" & ApConv(varDisplayValue) & "'"
            Else
                strValue = "SELECT " & strBindCol & " FROM " & TableName & " " & "WHERE " & arrDefinitions(0, pDEFCNAME) & " = " & NumericLiteral(varDisplayValue)
            End If

            ' add default where clause to load on load
            If Len(Trim(DefWhereClause)) > 0 Then
                strValue = strValue & " AND " & DefWhereClause
            End If

            If Not objCommonDB.OpenSQL(strValue, arrData, Nothing, False) Then
                MsgBox("Error in SQL Statement!" & Chr(13) & strValue & Chr(13) & Err.Description)
            ElseIf Not IsNothing(arrData) Then
                If strBindColType = "C" Then
                    varReturnValue = CC(arrData(0, 0))
                Else
                    varReturnValue = NC(arrData(0, 0))
                End If
            Else
                If strBindColType = "C" Then
                    varReturnValue = ""
                Else
                    varReturnValue = 0
                End If
            End If
        End If
        GetBoundValue = varReturnValue
    End Function
    ''' <summary>
    ''' Numeric input is written with the invariant culture so a decimal always uses a period, e.g.
    ''' 2.5 gives "2.5"; anything else is quoted after ApConv.
    ''' </summary>
    Private Function NumericLiteral(ByVal varValue As Object) As String
        If IsNumeric(varValue) Then
            Return Convert.ToString(NC(varValue), System.Globalization.CultureInfo.InvariantCulture)
        End If
        Return "'" & ApConv(varValue) & "'"
    End Function
    ''' <summary>
    ''' The optional flag is passed to the combo to read or set by the first column instead of the
    ''' value column; text and number modes ignore it.
    ''' </summary>
    Public Property Value(Optional ByVal v_blnForceSetByFirstColumn As Boolean = False) As Object
        Get
            Dim varReturnValue As Object = ""

            Dim intCtr As Integer
            Select Case intCtlType
            Case pCOMBO
                varReturnValue = cboField.Value(v_blnForceSetByFirstColumn)

                If Not v_blnForceSetByFirstColumn Then

                    ' When a numeric-typed bind column exists and the combo holds an empty or
                    ' non-numeric value, 0 is returned instead, e.g. the blank row or typed text.
                    For intCtr = 1 To UBound(arrDefinitions)
                        If CC(arrDefinitions(intCtr, pDEFCOL2BIND)) = "Y" Then
                            If (InStr("N|A|S", arrDefinitions(intCtr, pDEFCTYPE)) > 0) And _
                            ((cboField.Value = "") Or (Not (IsNumeric(cboField.Value)))) Then
                                varReturnValue = 0

                            End If
                        End If
                    Next intCtr
                End If
            Case pNUMERIC
                varReturnValue = BoundValue
            Case pCHARACTER
                varReturnValue = BoundValue
            End Select
            Value = varReturnValue
        End Get
        Set(ByVal Value As Object)
            Select Case intCtlType
            Case pCOMBO
                ' With FieldType "N" the combo is set to the whole-number form of the value,
                ' unless first-column matching is forced, in which case it gets the string form.
                If FieldType = "N" Then

                    If Not v_blnForceSetByFirstColumn Then
                        'Set the combo box
                        cboField.Value(v_blnForceSetByFirstColumn) = CLng(NC(Value))
                    Else
                        cboField.Value(v_blnForceSetByFirstColumn) = CC(Value)
                    End If
                Else
                    'Set the combo box
                    cboField.Value = CC(Value)
                End If
            Case pNUMERIC
                ' An empty value is stored as 0 and its display text looked up, so BoundValue is
                ' never blank in number mode.
                BoundValue = IIf(CC(Value) = "", 0, Value)
                dblField.Value = GetDisplayValue(IIf(CC(Value) = "", 0, Value))
            Case pCHARACTER
                BoundValue = Value
                ' A blank value clears the text without a lookup; otherwise the text shows the
                ' matching column 0 value.
                If Len(Trim(Value)) > 0 Then
                    txtField.Text = GetDisplayValue(Value)
                Else
                    txtField.Text = ""
                End If
            End Select
        End Set
    End Property
    ''' <summary>
    ''' Counts the rows: up to MaxRows they fill the combo, more are picked through the text box, or
    ''' the number box for a numeric column 0, with the ellipsis button.
    ''' </summary>
    Public Shadows Sub Refresh()
        ' The mode is set to pCOMBO first because FillCombo does nothing in any other mode;
        ' NumRows also refreshes strWhere for it. E.g. with MaxRows 200, 250 rows and a C-typed
        ' column 0 give pCHARACTER.
        intCtlType = pCOMBO
        If NumRows() > MaxRows Then
            intCtlType = IIf(InStr("N|A|S", CC(arrDefinitions(0, pDEFCTYPE))) > 0, pNUMERIC, pCHARACTER)
        Else
            FillCombo()
        End If
        ' Exactly one editor is visible; the ellipsis shows only outside combo mode, and
        ' ResizeLookup then places the buttons for the new visibility.
        cboField.Visible = (intCtlType = pCOMBO)
        txtField.Visible = (intCtlType = pCHARACTER)
        dblField.Visible = (intCtlType = pNUMERIC)
        cmdElipse.Visible = (intCtlType <> pCOMBO)
        cmdTree.Visible = ShowTree()
        ResizeLookup()
    End Sub
    ''' <summary>
    ''' The type code of column 0, not of the bind column.
    ''' </summary>
    Public ReadOnly Property ValueColType() As String
        Get
            ValueColType = arrDefinitions(0, pDEFCTYPE)
        End Get
    End Property
    ''' <summary>
    ''' The string form of Value, so in combo mode it carries the same 0 substitution.
    ''' </summary>
    Public ReadOnly Property Text() As String
        Get
            Text = Convert.ToString(Me.Value)
        End Get
    End Property
    ''' <summary>
    ''' Reads and writes only the editor for the current mode; in text and number modes disabling
    ''' also hides the ellipsis button.
    ''' </summary>
    Public Property Enabled() As Boolean
        Get

            Select Case intCtlType
            Case pCOMBO
                Enabled = cboField.Enabled
            Case pNUMERIC
                Enabled = dblField.Enabled
            Case pCHARACTER
                Enabled = txtField.Enabled
            End Select
        End Get
        Set(ByVal Value As Boolean)
            Select Case intCtlType
            Case pCOMBO
                cboField.Enabled = Value
            Case pNUMERIC
                dblField.Enabled = Value
                cmdElipse.Visible = Value
            Case pCHARACTER
                txtField.Enabled = Value
                cmdElipse.Visible = Value
            End Select
            ' The tree button follows the same state only when a branch column exists.
            If ShowTree Then cmdTree.Enabled = Value
        End Set
    End Property
    ''' <summary>
    ''' Read back from the combo, but written to all three editors so it survives a mode change.
    ''' </summary>
    Public Property ContextMenuStrip() As System.Windows.Forms.ContextMenuStrip
        Get
            ContextMenuStrip = cboField.ContextMenuStrip
        End Get
        Set(ByVal value As System.Windows.Forms.ContextMenuStrip)
            'Manually set all possible controls
            cboField.ContextMenuStrip = value
            txtField.ContextMenuStrip = value
            dblField.ContextMenuStrip = value
        End Set
    End Property
    ''' <summary>
    ''' One ToolTip component serves all three editors and is released in the Disposed handler.
    ''' </summary>
    Private ToolTipControl As New System.Windows.Forms.ToolTip
    Public Property ToolTip() As String

        Get
            ToolTip = ""

            Select Case intCtlType
            Case pCOMBO
                ToolTip = ToolTipControl.GetToolTip(cboField)
            Case pNUMERIC
                ToolTip = ToolTipControl.GetToolTip(dblField)
            Case pCHARACTER
                ToolTip = ToolTipControl.GetToolTip(txtField)
            End Select
        End Get
        Set(ByVal Value As String)
            ' Set on all three editors, read back from the one for the current mode.
            ToolTipControl.SetToolTip(cboField, Value)
            ToolTipControl.SetToolTip(txtField, Value)
            ToolTipControl.SetToolTip(dblField, Value)
        End Set
    End Property
    Public Property Font() As System.Drawing.Font
        Get

            Font = Nothing

            Select Case intCtlType
            Case pCOMBO
                Font = cboField.Font
            Case pNUMERIC
                Font = dblField.Font
            Case pCHARACTER
                Font = txtField.Font
            End Select
        End Get
        Set(ByVal Value As System.Drawing.Font)
            ' Only the editor for the current mode changes, so a later Refresh that switches mode
            ' shows an editor without this font.
            Select Case intCtlType
            Case pCOMBO
                cboField.Font = Value
            Case pNUMERIC
                dblField.Font = Value
            Case pCHARACTER
                txtField.Font = Value
            End Select
        End Set
    End Property
    Public Property BackColor() As System.Drawing.Color
        Get

            Select Case intCtlType
            Case pCOMBO
                BackColor = cboField.BackColor
            Case pNUMERIC
                BackColor = dblField.BackColor
            Case pCHARACTER
                BackColor = txtField.BackColor
            End Select
        End Get
        Set(ByVal Value As System.Drawing.Color)

            ' As with Font, only the current mode's editor is changed.
            Select Case intCtlType
            Case pCOMBO
                cboField.BackColor = Value
            Case pNUMERIC
                dblField.BackColor = Value
            Case pCHARACTER
                txtField.BackColor = Value
            End Select
        End Set
    End Property
    Public Property ForeColor() As System.Drawing.Color
        Get

            Select Case intCtlType
            Case pCOMBO
                ForeColor = cboField.ForeColor
            Case pNUMERIC
                ForeColor = dblField.ForeColor
            Case pCHARACTER
                ForeColor = txtField.ForeColor
            End Select
        End Get
        Set(ByVal Value As System.Drawing.Color)

            ' As with Font, only the current mode's editor is changed.
            Select Case intCtlType
            Case pCOMBO
                cboField.ForeColor = Value
            Case pNUMERIC
                dblField.ForeColor = Value
            Case pCHARACTER
                txtField.ForeColor = Value
            End Select
        End Set
    End Property
    Public Property SelText() As String
        Get

            SelText = ""

            ' Selection is only exposed in text mode; number and combo modes return "" and ignore
            ' writes.
            Select Case intCtlType
            Case pCHARACTER
                SelText = txtField.SelText
            Case pNUMERIC

            Case pCOMBO

            End Select
        End Get
        Set(ByVal Value As String)

            Select Case intCtlType
            Case pCHARACTER
                txtField.SelText = Value
            Case pNUMERIC

            Case pCOMBO

            End Select
        End Set
    End Property
    Public Property SelStart() As Integer
        Get

            ' Text mode only; other modes return 0 and ignore writes.
            Select Case intCtlType
            Case pCHARACTER
                SelStart = txtField.SelStart
            Case pNUMERIC

            Case pCOMBO

            End Select
        End Get
        Set(ByVal Value As Integer)

            Select Case intCtlType
            Case pCHARACTER
                txtField.SelStart = Value
            Case pNUMERIC

            Case pCOMBO

            End Select
        End Set
    End Property
    Public Property SelLength() As Integer
        Get
            ' Text mode only; other modes return 0 and ignore writes.
            Select Case intCtlType
            Case pCHARACTER
                SelLength = txtField.SelLength
            Case pNUMERIC

            Case pCOMBO

            End Select
        End Get
        Set(ByVal Value As Integer)

            Select Case intCtlType
            Case pCHARACTER
                txtField.SelLength = Value
            Case pNUMERIC

            Case pCOMBO

            End Select
        End Set
    End Property
    ''' <summary>
    ''' Set by TableName and read by every query builder and both dialogs.
    ''' </summary>
    Private strTableName As String
    ''' <summary>
    ''' Filter written by NumRows and reused by FillCombo and the search dialog, so its value
    ''' reflects the last count.
    ''' </summary>
    Private strWhere As String
    Const pCHARACTER As Integer = 0
    Const pNUMERIC As Integer = 1
    Const pCOMBO As Integer = 2
    ''' <summary>
    ''' Current mode, one of pCHARACTER, pNUMERIC or pCOMBO; set only by Refresh and read by nearly
    ''' every property.
    ''' </summary>
    Private intCtlType As Integer
    Public WarningMsg As String
    Public NoWarningMsg As Boolean
    Public Sub New()


        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Magenta pixels in both button images are made transparent before the images are put
        ' back.
        Dim icon As Bitmap = cmdTree.Image
        icon.MakeTransparent(Color.Magenta)
        cmdTree.Image = icon

        icon = cmdElipse.Image
        icon.MakeTransparent(Color.Magenta)
        cmdElipse.Image = icon

        ' All editors sit at the top-left so only their widths change in the resize code.
        cmdElipse.Top = 0
        cmdTree.Top = 0
        txtField.Top = 0
        txtField.Left = 0
        dblField.Top = 0
        dblField.Left = 0
        cboField.Top = 0
        cboField.Left = 0

        ' Defaults applied before any table is set; the property setters below also push the two
        ' flags to the combo.
        FocusSelect = True
        MaxRows = 200
        WarningMsg = ""
        DefWhereClause = "" : NoWarningMsg = False
        ComboData = Nothing

        AllowEdit = False
        UDFLookup = False

    End Sub

    ''' <summary>
    ''' Each child handler drops the child's own first argument and raises the matching event with
    ''' this control's UniqueID.
    ''' </summary>
    Private Sub cboField_Change(ByVal v_blnUniqueID As Object) Handles cboField.Change
        RaiseEvent Change(UniqueID)
    End Sub

    Private Sub cboField_Click(ByVal v_blnUniqueID As Object) Handles cboField.Click
        RaiseEvent Click(UniqueID)
    End Sub

    Private Sub cboField_ComboEdit(ByVal v_blnUniqueID As Object) Handles cboField.ComboEdit
        RaiseEvent ComboEdit(UniqueID)
    End Sub

    Private Sub cboField_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboField.DoubleClick
        RaiseEvent DblClick(UniqueID)
    End Sub

    Private Sub cboField_DropDownChange(ByVal v_blnUniqueID As Object) Handles cboField.DropDownChange
        RaiseEvent DropDownChange(UniqueID)
        ' A drop-down choice is also reported as a general Change.
        RaiseEvent Change(UniqueID)
    End Sub

    Private Sub cboField_GotFocus(ByVal v_blnUniqueID As Object) Handles cboField.GotFocus
        RaiseEvent GotFocus(UniqueID)
    End Sub

    Private Sub cboField_KeyDown(ByVal v_blnUniqueID As Object, ByRef e As System.Windows.Forms.KeyEventArgs) Handles cboField.KeyDown
        RaiseEvent KeyDown(UniqueID, e)
    End Sub

    Private Sub cboField_KeyPress(ByVal v_blnUniqueID As Object, ByVal KeyAscii As Integer) Handles cboField.KeyPress
        ' When column 0 is numeric, keys other than digits (48-57) and Backspace (8) reach
        ' listeners as 0; e.g. 'a' (97) becomes 0 while '5' (53) passes.
        If ((InStr("N|A|S", arrDefinitions(0, pDEFCTYPE)) > 0) Or (CC(arrDefinitions(0, pDEFCTYPE)) = "S")) AndAlso (((KeyAscii < 48) Or (KeyAscii > 57)) And KeyAscii <> 8) Then
            KeyAscii = 0
        End If
        RaiseEvent KeyPress(UniqueID, KeyAscii)
        If KeyAscii = 9 Then KeyAscii = 0
    End Sub

    Private Sub cboField_MouseDown(ByVal v_blnUniqueID As Object, ByVal Button As Integer, ByVal x As Single, ByVal y As Single) Handles cboField.MouseDown
        RaiseEvent MouseDown(UniqueID, Button, x, y)
    End Sub

    Private Sub cboField_MouseMove1(ByVal v_blnUniqueID As Object, ByVal Button As Integer, ByVal x As Single, ByVal y As Single) Handles cboField.MouseMove
        RaiseEvent MouseMove(UniqueID, Button, x, y)
    End Sub

    Private Sub cboField_MouseUp1(ByVal v_blnUniqueID As Object, ByVal Button As Integer, ByVal x As Single, ByVal y As Single) Handles cboField.MouseUp
        RaiseEvent MouseUp(UniqueID, Button, x, y)
    End Sub

    Private Sub cmdElipse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdElipse.Click
        ' Click is raised before the modal search dialog opens; the dialog gets the current
        ' filter, definitions and limits.
        Dim frmTime As New frmSearch
        RaiseEvent Click(UniqueID)
        With frmTime
            .objCommonDB = objCommonDB
            .MaxRows = MaxRows
            .intDBType = intDBType
            .WarningMsg = WarningMsg
            .NoWarningMsg = NoWarningMsg
            .arrDefinitions = arrDefinitions
            .WhereClause = strWhere
            .WildCard = WildChar
            .TableName = Me.TableName
            .ShowDialog()
            ' An empty SelectedText means nothing was chosen and nothing changes; otherwise
            ' BoundValue and the visible editor are updated, then Change and DropDownChange fire
            ' in that order.
            If .SelectedText <> "" Then
                BoundValue = .BoundValue
                Select Case intCtlType
                Case pCHARACTER
                    txtField.ToolTip = .SelectedDesc
                    txtField.Text = .SelectedText
                Case pNUMERIC
                    dblField.ToolTip = .SelectedDesc
                    dblField.Value = .SelectedText
                End Select
                RaiseEvent Change(UniqueID)
                RaiseEvent DropDownChange(UniqueID)
            End If
        End With
        ' The dialog is disposed once its results have been read.
        frmTime.Dispose()
    End Sub

    Private Sub cmdElipse_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmdElipse.KeyDown
        RaiseEvent KeyDown(UniqueID, e)
    End Sub

    Private Sub cmdElipse_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cmdElipse.KeyPress
        RaiseEvent KeyPress(UniqueID, Asc(e.KeyChar))
    End Sub

    Private Sub cmdTree_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdTree.Click
        Dim frmTreeBrowse As New frmTree
        RaiseEvent Click(UniqueID)
        With frmTreeBrowse
            .objCommonDB = objCommonDB
            .TableName = TableName
            .DefWhereClause = DefWhereClause

            'Send down the arrData information
            .arrDefinitions = arrDefinitions
            .intDBType = intDBType
            .ShowDialog()
            ' NumRows runs again to decide where the choice goes, which also rewrites strWhere:
            ' above MaxRows it goes into BoundValue and the text or number editor, otherwise into
            ' the combo by value column.
            If .ItemSelected Then
                'Check the max number of records allowed
                If NumRows() > MaxRows Then

                    BoundValue = .Value
                    Select Case intCtlType
                    Case pCHARACTER
                        txtField.Text = .Value
                    Case pNUMERIC
                        dblField.Value = .Value
                    End Select
                Else
                    cboField.Value(False) = .Value
                End If
                RaiseEvent Change(UniqueID)
                RaiseEvent DropDownChange(UniqueID)
            End If
        End With
        frmTreeBrowse.Dispose()
    End Sub

    Private Sub cmdTree_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmdTree.KeyDown
        RaiseEvent KeyDown(UniqueID, e)
    End Sub

    Private Sub cmdTree_KeyPress1(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cmdTree.KeyPress
        RaiseEvent KeyPress(UniqueID, Asc(e.KeyChar))
    End Sub

    Private Sub dblField_Click(ByVal v_blnUniqueID As Object) Handles dblField.Click
        RaiseEvent Click(UniqueID)
    End Sub

    Private Sub dblField_DblClick(ByVal v_blnUniqueID As Object) Handles dblField.DblClick
        RaiseEvent DblClick(UniqueID)
    End Sub

    Private Sub dblField_GotFocus(ByVal v_blnUniqueID As Object) Handles dblField.GotFocus
        RaiseEvent GotFocus(UniqueID)
    End Sub

    Private Sub dblField_KeyDown(ByVal v_blnUniqueID As Object, ByRef e As System.Windows.Forms.KeyEventArgs) Handles dblField.KeyDown
        RaiseEvent KeyDown(UniqueID, e)
        ' Delete changes the text without a KeyPress, so Change is raised here.
        If e.KeyCode = Keys.Delete Then
            RaiseEvent Change(UniqueID)
        End If
    End Sub

    Private Sub dblField_KeyPress(ByVal v_blnUniqueID As Object, ByRef KeyAscii As Integer) Handles dblField.KeyPress
        RaiseEvent KeyPress(UniqueID, KeyAscii)
        ' Every key except Tab counts as a change.
        If KeyAscii <> Keys.Tab Then
            RaiseEvent Change(UniqueID)
        End If
    End Sub

    Private Sub dblField_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles dblField.LostFocus
        'Check the Bound Value
        BoundValue = GetBoundValue(dblField.Value)

    End Sub

    Private Sub dblField_MouseDown(ByVal v_blnUniqueID As Object, ByVal Button As Integer, ByVal x As Single, ByVal y As Single) Handles dblField.MouseDown
        RaiseEvent MouseDown(UniqueID, Button, x, y)
    End Sub

    Private Sub dblField_MouseMove(ByVal v_blnUniqueID As Object, ByVal Button As Integer, ByVal x As Single, ByVal y As Single) Handles dblField.MouseMove
        RaiseEvent MouseMove(UniqueID, Button, x, y)
    End Sub

    Private Sub dblField_MouseUp(ByVal v_blnUniqueID As Object, ByVal Button As Integer, ByVal x As Single, ByVal y As Single) Handles dblField.MouseUp
        RaiseEvent MouseUp(UniqueID, Button, x, y)
    End Sub

    Private Sub txtField_Click(ByVal v_blnUniqueID As Object) Handles txtField.Click
        RaiseEvent Click(UniqueID)
    End Sub

    Private Sub txtField_DblClick(ByVal v_blnUniqueID As Object) Handles txtField.DblClick
        RaiseEvent DblClick(UniqueID)
    End Sub

    Private Sub txtField_GotFocus(ByVal v_blnUniqueID As Object) Handles txtField.GotFocus
        RaiseEvent GotFocus(UniqueID)
    End Sub

    Private Sub txtField_KeyDown(ByVal v_blnUniqueID As Object, ByRef e As System.Windows.Forms.KeyEventArgs) Handles txtField.KeyDown
        RaiseEvent KeyDown(UniqueID, e)
        If e.KeyCode = Keys.Delete Then
            RaiseEvent Change(UniqueID)
        End If
    End Sub

    Private Sub txtField_KeyPress(ByVal v_blnUniqueID As Object, ByVal KeyAscii As Integer) Handles txtField.KeyPress
        ' Non-digit keys other than Backspace become 0 when column 0 is numeric, as in the combo
        ' handler.
        If (InStr("N|A|S", arrDefinitions(0, pDEFCTYPE)) > 0) And ((KeyAscii < 48) Or (KeyAscii > 57)) And KeyAscii <> 8 Then
            KeyAscii = 0
        End If
        ' Lower-case letters 97-122 are shifted by 32 when column 0 is flagged for upper case,
        ' e.g. 'b' (98) becomes 'B' (66).
        If KeyAscii >= 97 And KeyAscii <= 122 Then
            If CC(arrDefinitions(0, pDEFCUCASE)) = "Y" Then KeyAscii = KeyAscii - 32
        End If
        RaiseEvent KeyPress(UniqueID, KeyAscii)
        If KeyAscii <> Keys.Tab Then
            RaiseEvent Change(UniqueID)
        End If
    End Sub

    Private Sub txtField_LostFocus(ByVal UniqueID As Object) Handles txtField.LostFocus
        'Check the Bound Value
        BoundValue = GetBoundValue(txtField.Text)
    End Sub

    Private Sub txtField_MouseDown(ByVal v_blnUniqueID As Object, ByVal Button As Integer, ByVal x As Single, ByVal y As Single) Handles txtField.MouseDown
        RaiseEvent MouseDown(UniqueID, Button, x, y)
    End Sub

    Private Sub txtField_MouseMove(ByVal v_blnUniqueID As Object, ByVal Button As Integer, ByVal x As Single, ByVal y As Single) Handles txtField.MouseMove
        RaiseEvent MouseMove(UniqueID, Button, x, y)
    End Sub

    Private Sub txtField_MouseUp(ByVal v_blnUniqueID As Object, ByVal Button As Integer, ByVal x As Single, ByVal y As Single) Handles txtField.MouseUp
        RaiseEvent MouseUp(UniqueID, Button, x, y)
    End Sub

    ''' <summary>
    ''' Disposes each child editor and button explicitly.
    ''' </summary>
    Public Sub Unload()
        'Make sure to call the objUserControl.Unload() method in the main form's OnClose Event
        'to make sure the object does not keep any DLL's in memory
        cboField.Dispose()
        cmdElipse.Dispose()
        cmdTree.Dispose()
        dblField.Dispose()
        txtField.Dispose()
    End Sub

    Private Sub ctlLookup_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ToolTipControl.Dispose()


    End Sub

    ''' <summary>
    ''' Lays out the row: the tree button at the right edge when shown, the ellipsis just left of
    ''' it, and the text and number editors in the rest. E.g. width 300 with 20-wide buttons gives
    ''' editors 260 wide, ellipsis at 260, tree at 280 and combo 280 wide.
    ''' </summary>
    Private Sub ctlLookup_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Dim intTreeSize As Integer = 0

        If ShowTree() Then
            intTreeSize = cmdTree.Width
            cmdTree.Left = Me.Width - cmdTree.Width
        End If

        ' Widths are only changed when some space remains, so a very narrow control keeps the
        ' previous editor widths.
        If Me.Width - cmdElipse.Width - intTreeSize > 0 Then
            txtField.Width = Me.Width - cmdElipse.Width - intTreeSize
            dblField.Width = Me.Width - cmdElipse.Width - intTreeSize
            cmdElipse.Left = Me.Width - cmdElipse.Width - intTreeSize
        End If
        ' The combo spans the ellipsis space too, since the ellipsis is hidden in combo mode.
        cboField.Width = Me.Width - intTreeSize

        txtField.Height = Me.Height
        dblField.Height = Me.Height
        cboField.Height = Me.Height
        cmdElipse.Height = Me.Height
        cmdTree.Height = Me.Height
    End Sub

    ''' <summary>
    ''' Lets Refresh rerun the layout after changing which editors and buttons are visible.
    ''' </summary>
    Public Sub ResizeLookup()
        ctlLookup_Resize(Me, New System.EventArgs)
    End Sub
End Class
