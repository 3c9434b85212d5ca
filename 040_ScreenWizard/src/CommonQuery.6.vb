Imports CommonDBLayer
Imports System.Data.Odbc

Partial Public Module CommonQuery

    ''' <summary>
    ''' A display or filter column: TABLE.FIELD, or, when the field is read through a combo's table
    ''' (v_strFrom, aliased z by GetComboRelationWithWhere), a sub-select joined by v_strWhere
    ''' (conditions each ending in " AND ").
    ''' </summary>
    Public Function BuildField(ByVal v_strTable As String, ByVal v_strField As String, ByVal v_strFrom As String, ByVal v_strWhere As String, ByVal v_blnCrystalReportsFormatted As Boolean, ByVal v_blnUseJoin As Boolean) As String
        If Len(Trim(v_strFrom)) = 0 Then
            If v_blnCrystalReportsFormatted Then Return "{" & v_strTable & "." & v_strField & "}"
            Return v_strTable & "." & v_strField
        End If
        If Right(v_strWhere, 5) = " AND " Then v_strWhere = Left(v_strWhere, Len(v_strWhere) - 5)
        Return "(SELECT z." & v_strField & " FROM " & v_strFrom & " z" & IIf(Len(Trim(v_strWhere)) > 0, " WHERE " & v_strWhere, "") & ")"
    End Function

    ''' <summary>
    ''' Writes the query header (name, heading, page setup, temp flag) of r_arsQBProperties; a new
    ''' query gets its row here and r_lngQBProp_RowID its RowID.
    ''' </summary>
    Public Sub SaveHeader(ByRef Sys As CommonSystem.clsSystem, ByVal v_lngTableNumber As Long, ByRef r_arsQBProperties As Arrayset, ByRef r_lngQBProp_RowID As Long, ByVal v_strTitle As String, ByVal v_blnSearchOnly As Boolean)
        Dim arrValues() As Object
        With r_arsQBProperties
            arrValues = New Object() {v_strTitle, CC(.DefField("Heading").Value), CC(.DefField("PageSize").Value), CC(.DefField("PageOrient").Value), IIf(v_blnSearchOnly, "S", "N"), NC(.DefField("QBTemp").Value), Now, NC(.DefField("SecUsers_RowID").Value), v_lngTableNumber, r_lngQBProp_RowID}
        End With
        If r_lngQBProp_RowID > 0 Then
            QBExecute(Sys.objCommonDB, "UPDATE QBProperties SET QueryID = ?, Heading = ?, PageSize = ?, PageOrient = ?, QueryType = ?, QBTemp = ?, ActivityDate = ?, SecUsers_RowID = ? WHERE ScreenNum = ? AND RowID = ?", arrValues)
        Else
            ReDim Preserve arrValues(8)
            QBExecute(Sys.objCommonDB, "INSERT INTO QBProperties (QueryID, Heading, PageSize, PageOrient, QueryType, QBTemp, ActivityDate, SecUsers_RowID, ScreenNum) VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?)", arrValues)
            r_lngQBProp_RowID = NC(QBExecute(Sys.objCommonDB, "SELECT MAX(RowID) FROM QBProperties WHERE ScreenNum = ?", v_lngTableNumber))
        End If
    End Sub

    ''' <summary>
    ''' Replaces the display fields of the query v_lngQBProp_RowID with colSelect, in its order.
    ''' </summary>
    Public Sub SaveSelect(ByRef objQBCommonDB As clsCommonDBLayer, ByVal v_intDBType As Integer, ByRef r_arsQBProperties As Arrayset, ByRef r_objQBFields As Collection, ByRef colSelect As Collection, ByVal v_lngQBProp_RowID As Long, ByVal v_lngTableNumber As Long, ByVal v_strTitle As String, ByVal v_blnSearchOnly As Boolean)
        Dim objSelect As clsSelect
        Dim objField As clsQBField
        Dim intIndex As Integer

        QBExecute(objQBCommonDB, "DELETE FROM QBSelect WHERE QBProperties_RowID = ?", v_lngQBProp_RowID)
        For intIndex = 1 To colSelect.Count
            objSelect = colSelect(intIndex)
            objField = r_objQBFields(objSelect.FieldID)
            QBExecute(objQBCommonDB, "INSERT INTO QBSelect (ScreenNum, QBProperties_RowID, QueryType, Tab_LinkID, Col_ID, FieldType, FieldFormat, Title, FieldName, QBSize, QBSort, QBAggregate, NumChars, FmtIntDigits, FmtDecDigits, LeadingZeros, FieldOrder, Parent_Tab_LinkID, Parent_Col_ID, ParentGrid_Tab_LinkID, ParentGrid_Col_ID) VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)",
                      v_lngTableNumber, v_lngQBProp_RowID, IIf(v_blnSearchOnly, "S", "N"), objField.Tab_LinkID, objField.Col_ID, CC(objSelect.m_strFieldType), CC(objSelect.FieldFormat), objSelect.Title, objSelect.FieldName, objSelect.Size, CC(objSelect.Sort), CC(objSelect.Aggregate), objSelect.NumChars, objSelect.FmtIntDigits, objSelect.FmtDecDigits, IIf(objSelect.LeadingZeros, 1, 0), intIndex, objField.Parent_Tab_LinkID, objField.Parent_Col_ID, objField.ParentGrid_Tab_LinkID, objField.ParentGrid_Col_ID)
        Next
    End Sub

    ''' <summary>
    ''' Replaces the filter rows of the query v_lngQBProp_RowID with colWhere, in its order; the value
    ''' goes to the column that RestWhere reads for its field type.
    ''' </summary>
    Public Sub SaveWhere(ByRef objQBCommonDB As clsCommonDBLayer, ByVal v_intDBType As Integer, ByRef r_objQBFields As Collection, ByRef colWhere As Collection, ByVal v_lngQBProp_RowID As Long, ByVal v_lngTableNumber As Long, ByVal v_blnSearchOnly As Boolean)
        Dim objWhere As clsWhere
        Dim objField As clsQBField
        Dim intIndex As Integer
        Dim varString, varDate, varNumeric As Object

        QBExecute(objQBCommonDB, "DELETE FROM QBWhere WHERE QBProperties_RowID = ?", v_lngQBProp_RowID)
        For intIndex = 1 To colWhere.Count
            objWhere = colWhere(intIndex)
            objField = r_objQBFields(objWhere.FieldID)
            varString = DBNull.Value : varDate = DBNull.Value : varNumeric = DBNull.Value
            Select Case objWhere.m_strFieldType
                Case "D"
                    If objWhere.CurrDatePlus Then
                        varNumeric = NC(objWhere.Value)
                    ElseIf IsDate(objWhere.Value) Then
                        varDate = CDate(objWhere.Value)
                    End If
                Case "N", "S", "A"
                    varNumeric = NC(objWhere.Value)
                Case "B"
                    If objWhere.CheckType = "Y" Then varNumeric = NC(objWhere.Value) Else varString = CC(objWhere.Value)
                Case Else
                    varString = CC(objWhere.Value)
            End Select
            QBExecute(objQBCommonDB, "INSERT INTO QBWhere (ScreenNum, QBProperties_RowID, QueryType, FieldOrder, Tab_LinkID, Col_ID, FieldType, FieldName, Operation, Operator, BeginGroup, EndGroup, StringValue, DateValue, NumericValue, Parent_Tab_LinkID, Parent_Col_ID, CurrDatePlus, DateType, ParentGrid_Tab_LinkID, ParentGrid_Col_ID) VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)",
                      v_lngTableNumber, v_lngQBProp_RowID, IIf(v_blnSearchOnly, "S", "N"), intIndex, objField.Tab_LinkID, objField.Col_ID, CC(objWhere.m_strFieldType), objWhere.FieldName, CC(objWhere.Operation), CC(objWhere.Operator_), IIf(objWhere.BeginGroup, 1, 0), IIf(objWhere.EndGroup, 1, 0), varString, varDate, varNumeric, objField.Parent_Tab_LinkID, objField.Parent_Col_ID, IIf(objWhere.CurrDatePlus, 1, 0), CC(objWhere.DateType), objField.ParentGrid_Tab_LinkID, objField.ParentGrid_Col_ID)
        Next
    End Sub

    ''' <summary>
    ''' Deletes a saved or temporary query: its display fields, filters and header.
    ''' </summary>
    Public Sub RemoveQuery(ByRef objQBCommonDB As clsCommonDBLayer, ByVal v_lngTableNumber As Long, ByVal v_lngQBProp_RowID As Long)
        QBExecute(objQBCommonDB, "DELETE FROM QBSelect WHERE QBProperties_RowID = ?", v_lngQBProp_RowID)
        QBExecute(objQBCommonDB, "DELETE FROM QBWhere WHERE QBProperties_RowID = ?", v_lngQBProp_RowID)
        QBExecute(objQBCommonDB, "DELETE FROM QBProperties WHERE RowID = ? AND ScreenNum = ?", v_lngQBProp_RowID, v_lngTableNumber)
    End Sub

    ' Runs a statement with its values as parameters on the ODBC source the layer names; returns
    ' the first column of the first row, if any.
    Private Function QBExecute(ByVal objDB As clsCommonDBLayer, ByVal v_strSQL As String, ByVal ParamArray v_arrValues() As Object) As Object
        Using objConnection As New OdbcConnection("DSN=" & objDB.ODBCDSName & ";UID=" & objDB.ODBCUserID & ";PWD=" & objDB.ODBCPassword)
            objConnection.Open()
            Using objCommand As New OdbcCommand(v_strSQL, objConnection)
                For Each varValue As Object In v_arrValues
                    objCommand.Parameters.AddWithValue("?", IIf(IsNothing(varValue), DBNull.Value, varValue))
                Next
                Return objCommand.ExecuteScalar()
            End Using
        End Using
    End Function
End Module
