Imports CommonDBLayer
Imports System.Data.Odbc

Partial Public Module CommonQuery

    ''' <summary>
    ''' A display or filter column: TABLE.FIELD, or a sub-select when the field is read through a
    ''' combo's table (v_strFrom) joined by v_strWhere (conditions ending in " AND ").
    ''' </summary>
    Public Function BuildField(v_strTable As String, v_strField As String, v_strFrom As String, v_strWhere As String, v_blnCrystalReportsFormatted As Boolean) As String
        Dim strField As String = v_strTable & "." & v_strField
        If v_blnCrystalReportsFormatted Then strField = "{" & strField & "}"
        If Len(Trim(v_strFrom)) = 0 Then Return strField
        If Right(v_strWhere, 5) = " AND " Then v_strWhere = Left(v_strWhere, Len(v_strWhere) - 5)
        Return "(SELECT " & strField & " FROM " & v_strFrom & IIf(Len(Trim(v_strWhere)) > 0, " WHERE " & v_strWhere, "") & ")"
    End Function

    ''' <summary>
    ''' Saves the query header under the name cKey and its display fields. A query saved before is
    ''' replaced, and r_lngQBProp_RowID gets the new header row.
    ''' </summary>
    Public Sub SaveSelect(objQBCommonDB As clsCommonDBLayer, v_intDBType As Integer, r_arsQBProperties As Arrayset, objQBFields As Collection, colSelect As Collection, cKey As String, ByRef r_lngQBProp_RowID As Long, v_lngTableNumber As Long, v_strFlags As String, v_blnSearchOnly As Boolean)
        Dim strType As String = IIf(v_blnSearchOnly, "S", "N")
        Dim objSelect As clsSelect
        Dim objField As clsQBField
        Dim intIndex As Integer
        Dim varData As Object = Nothing

        If r_lngQBProp_RowID > 0 Then RemoveQuery(objQBCommonDB, v_lngTableNumber, r_lngQBProp_RowID)
        With r_arsQBProperties
            QBExecute(objQBCommonDB, "INSERT INTO QBProperties (ScreenNum, QueryID, Heading, PageOrient, PageSize, QueryType, QBTemp, ActivityDate, Flags) VALUES (?, ?, ?, ?, ?, ?, 0, ?, ?)",
                      v_lngTableNumber, cKey, CC(.DefField("Heading").Value), CC(.DefField("PageOrient").Value), CC(.DefField("PageSize").Value), strType, Now, CC(v_strFlags))
        End With
        If objQBCommonDB.OpenSQL("SELECT MAX(RowID) FROM QBProperties WHERE ScreenNum = " & v_lngTableNumber, varData, Nothing, False) AndAlso Not IsNothing(varData) Then
            r_lngQBProp_RowID = NC(varData(0, 0))
        End If

        For intIndex = 1 To colSelect.Count
            objSelect = colSelect(intIndex)
            objField = objQBFields(objSelect.FieldID)
            QBExecute(objQBCommonDB, "INSERT INTO QBSelect (ScreenNum, QBProperties_RowID, QueryType, Tab_LinkID, Col_ID, FieldType, FieldFormat, Title, FieldName, QBSize, QBSort, QBAggregate, NumChars, FmtIntDigits, FmtDecDigits, LeadingZeros, FieldOrder, Parent_Tab_LinkID, Parent_Col_ID, ParentGrid_Tab_LinkID, ParentGrid_Col_ID) VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)",
                      v_lngTableNumber, r_lngQBProp_RowID, strType, objField.Tab_LinkID, objField.Col_ID, objSelect.m_strFieldType, CC(objSelect.FieldFormat), objSelect.Title, objSelect.FieldName, objSelect.Size, CC(objSelect.Sort), CC(objSelect.Aggregate), objSelect.NumChars, objSelect.FmtIntDigits, objSelect.FmtDecDigits, IIf(objSelect.LeadingZeros, 1, 0), intIndex, objField.Parent_Tab_LinkID, objField.Parent_Col_ID, objField.ParentGrid_Tab_LinkID, objField.ParentGrid_Col_ID)
        Next
    End Sub

    ''' <summary>
    ''' Saves the filter rows of the query header v_lngQBProp_RowID, in their order.
    ''' </summary>
    Public Sub SaveWhere(objQBCommonDB As clsCommonDBLayer, v_intDBType As Integer, objQBFields As Collection, colWhere As Collection, ByRef r_lngQBProp_RowID As Long, v_lngTableNumber As Long, v_blnSearchOnly As Boolean)
        Dim objWhere As clsWhere
        Dim objField As clsQBField
        Dim intIndex As Integer
        Dim varString, varDate, varNumeric As Object

        QBExecute(objQBCommonDB, "DELETE FROM QBWhere WHERE QBProperties_RowID = ?", r_lngQBProp_RowID)
        For intIndex = 1 To colWhere.Count
            objWhere = colWhere(intIndex)
            objField = objQBFields(objWhere.FieldID)
            varString = DBNull.Value : varDate = DBNull.Value : varNumeric = DBNull.Value
            Select Case objWhere.m_strFieldType
                Case "D"
                    If objWhere.CurrDatePlus Then varNumeric = NC(objWhere.Value) Else If IsDate(objWhere.Value) Then varDate = CDate(objWhere.Value)
                Case "N", "S", "A"
                    varNumeric = NC(objWhere.Value)
                Case "B"
                    If objWhere.CheckType = "Y" Then varNumeric = NC(objWhere.Value) Else varString = CC(objWhere.Value)
                Case Else
                    varString = CC(objWhere.Value)
            End Select
            QBExecute(objQBCommonDB, "INSERT INTO QBWhere (ScreenNum, QBProperties_RowID, QueryType, FieldOrder, Tab_LinkID, Col_ID, FieldType, FieldName, Operation, Operator, BeginGroup, EndGroup, StringValue, DateValue, NumericValue, Parent_Tab_LinkID, Parent_Col_ID, CurrDatePlus, DateType, ParentGrid_Tab_LinkID, ParentGrid_Col_ID) VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)",
                      v_lngTableNumber, r_lngQBProp_RowID, IIf(v_blnSearchOnly, "S", "N"), intIndex, objField.Tab_LinkID, objField.Col_ID, objWhere.m_strFieldType, objWhere.FieldName, objWhere.Operation, CC(objWhere.Operator_), IIf(objWhere.BeginGroup, 1, 0), IIf(objWhere.EndGroup, 1, 0), varString, varDate, varNumeric, objField.Parent_Tab_LinkID, objField.Parent_Col_ID, IIf(objWhere.CurrDatePlus, 1, 0), CC(objWhere.DateType), objField.ParentGrid_Tab_LinkID, objField.ParentGrid_Col_ID)
        Next
    End Sub

    ''' <summary>
    ''' Deletes a saved query: its header, display fields and filters.
    ''' </summary>
    Public Sub RemoveQuery(objQBCommonDB As clsCommonDBLayer, v_lngTableNumber As Long, v_lngQBProp_RowID As Long)
        QBExecute(objQBCommonDB, "DELETE FROM QBSelect WHERE QBProperties_RowID = ?", v_lngQBProp_RowID)
        QBExecute(objQBCommonDB, "DELETE FROM QBWhere WHERE QBProperties_RowID = ?", v_lngQBProp_RowID)
        QBExecute(objQBCommonDB, "DELETE FROM QBProperties WHERE RowID = ? AND ScreenNum = ?", v_lngQBProp_RowID, v_lngTableNumber)
    End Sub

    ' Runs a statement with its values as parameters on the ODBC source that the layer names.
    Private Sub QBExecute(objDB As clsCommonDBLayer, v_strSQL As String, ParamArray v_arrValues() As Object)
        Using objConnection As New OdbcConnection("DSN=" & objDB.ODBCDSName & ";UID=" & objDB.ODBCUserID & ";PWD=" & objDB.ODBCPassword)
            objConnection.Open()
            Using objCommand As New OdbcCommand(v_strSQL, objConnection)
                For Each varValue As Object In v_arrValues
                    objCommand.Parameters.AddWithValue("?", IIf(IsNothing(varValue), DBNull.Value, varValue))
                Next
                objCommand.ExecuteNonQuery()
            End Using
        End Using
    End Sub
End Module
