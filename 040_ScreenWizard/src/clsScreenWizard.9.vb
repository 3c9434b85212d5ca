' Builds a single SQL equality condition for a combo search. The table and column names come from
' the RefParent and RefColumn reference tables. The compared value comes from the first data row
' of the field whose position matches a given column ID. Field properties arrive as a
' two-dimensional Object array with one row per field, and SQLFieldType formats the value
' according to the field's set type. Option Strict Off lets these Object arrays be indexed and
' compared through late binding.
Option Strict Off
Option Explicit On


Imports CommonSystem

Imports CommonDBLayer.Globals
Imports CommonDBLayer.VBIConnection
Imports CommonRef

Partial Public Class clsScreenWizard

    ''' <summary>
    ''' The left side of the condition always names the combo column (v_lngComboTab_LinkID,
    ''' v_lngComboCol_ID). v_lngAdd_Col_ID only picks which field row supplies the value and its
    ''' formatting properties. An empty string is returned when the reference lookup fails, finds no
    ''' row, or no field qualifies.
    ''' </summary>
    Private Function GetAddColField(ByRef Sys As CommonSystem.clsSystem, objRefCommonDB As CommonDBLayer.clsCommonDBLayer, v_lngComboTab_LinkID As Long, v_lngComboCol_ID As Long, v_lngAdd_Col_ID As Long, ByRef arrFieldProp As Object, ByRef arrData As Object) As String
        'Purpose: generates the where clause for an additional field
        '         when the user has additional fields for the combo search.
        Dim strSetType As String 'Set type: D: date, B: integer, C: Text, M: Memo, N: Number, S: popup, A: action
        Dim strSQL As String
        Dim vntData As Object  'search value
        Dim rsTemp As CommonDBLayer.Arrayset
        Dim strWhere As String
        Dim lngCount As Integer

        GetAddColField = ""
        strSetType = ""
        strWhere = ""

        ' The numeric IDs are concatenated directly into the query, which returns the TableName
        ' and CName used to qualify the column in the condition.
        strSQL = "SELECT RefParent.TableName, RefColumn.CName" _
            & " FROM RefColumn" _
            & " INNER JOIN RefParent ON RefParent.Tab_LinkID = RefColumn.Tab_LinkID" _
            & " WHERE RefColumn.Tab_LinkID = " & v_lngComboTab_LinkID & " AND RefColumn.Col_ID = " & v_lngComboCol_ID

        If objRefCommonDB.OpenArraySet(strSQL, rsTemp) = True Then
            If Not rsTemp.IsEmptySet Then
                ' Field rows are walked along the first dimension. arrData is indexed the other
                ' way round, so the value for field N is arrData(0, N).
                For lngCount = 0 To UBound(arrFieldProp)
                    vntData = arrData(0, lngCount)
                    'Field Position
                    If arrFieldProp(lngCount, 10) = v_lngAdd_Col_ID Then
                        'Set Type
                        strSetType = arrFieldProp(lngCount, 1)
                        ' Each qualifying case assigns strWhere rather than appending to it. If
                        ' several field rows match v_lngAdd_Col_ID, only the last qualifying one
                        ' is kept. Set types not listed here leave strWhere unchanged.
                        Select Case strSetType
                            Case "D"  'date
                                ' An empty date adds no filter.
                                If Not Utility.IsEmptyDate(vntData) Then
                                    strWhere = rsTemp("TableName").Value & "." & rsTemp("CName").Value _
                                        & " = " & SQLFieldType( _
                                        Sys, _
                                        vntData, _
                                        arrFieldProp(lngCount, 1), _
                                        arrFieldProp(lngCount, 12), _
                                        arrFieldProp(lngCount, 39), _
                                        arrFieldProp(lngCount, 48), _
                                        arrFieldProp(lngCount, 26), _
                                        Sys.DBType)
                                    strWhere = strWhere & " AND "
                                End If
                            ' Integers are filtered even when blank or zero. After one omitted
                            ' optional argument, column 28 and a trailing 0 are passed to
                            ' SQLFieldType as extra arguments.
                            Case "B"  'integer
                                strWhere = rsTemp("TableName").Value & "." & rsTemp("CName").Value _
                                    & " = " & SQLFieldType( _
                                    Sys, _
                                    vntData, _
                                    arrFieldProp(lngCount, 1), _
                                    arrFieldProp(lngCount, 12), _
                                    arrFieldProp(lngCount, 39), _
                                    arrFieldProp(lngCount, 48), _
                                    arrFieldProp(lngCount, 26), _
                                    Sys.DBType, , _
                                    arrFieldProp(lngCount, 28), _
                                    0)
                                strWhere = strWhere & " AND "

                            Case "C", "M"  'Text,Memo
                                ' Text counts when it is non-blank or when column 20 is "Y", which
                                ' forces a filter on blank values too. The field is skipped when
                                ' its own index equals the value in its column 19.
                                If (Trim(vntData) <> "" Or arrFieldProp(lngCount, 20) = "Y") And lngCount <> arrFieldProp(lngCount, 19) Then
                                    strWhere = rsTemp("TableName").Value & "." & rsTemp("CName").Value _
                                        & " = " & SQLFieldType( _
                                        Sys, _
                                        vntData, _
                                        arrFieldProp(lngCount, 1), _
                                        arrFieldProp(lngCount, 12), _
                                        arrFieldProp(lngCount, 39), _
                                        arrFieldProp(lngCount, 48), _
                                        arrFieldProp(lngCount, 26), _
                                        Sys.DBType)
                                    strWhere = strWhere & " AND "
                                End If

                            Case "N", "S", "A"  'Number,popup, Action
                                ' A value of 0 or less adds no filter unless column 20 is "Y".
                                If vntData > 0 Or arrFieldProp(lngCount, 20) = "Y" Then
                                    strWhere = rsTemp("TableName").Value & "." & rsTemp("CName").Value _
                                        & " = " & SQLFieldType( _
                                        Sys, _
                                        vntData, _
                                        arrFieldProp(lngCount, 1), _
                                        arrFieldProp(lngCount, 12), _
                                        arrFieldProp(lngCount, 39), _
                                        arrFieldProp(lngCount, 48), _
                                        arrFieldProp(lngCount, 26), _
                                        Sys.DBType)
                                    strWhere = strWhere & " AND "
                                End If
                        End Select
                    End If

                Next
            End If
        End If

        ' Every condition ends with " AND ", which is five characters long and is cut off here, so
        ' "T.C = 5 AND " becomes "T.C = 5". A blank strWhere skips this step, so Left is never
        ' given a negative length.
        If Len(Trim(strWhere)) > 0 Then
            'Remove last and
            strWhere = Left(strWhere, Len(strWhere) - 5)
        End If

        GetAddColField = strWhere
    End Function
End Class
