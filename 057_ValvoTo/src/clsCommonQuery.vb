''' <summary>
''' Builds the FROM and WHERE of a saved named search for a screen, for hosts that filter with it.
''' </summary>
Public Class clsCommonQuery
    Public Function QBSQLString(v_intDBType As Integer, objQBCommonDB As CommonDBLayer.clsCommonDBLayer, objRefCommonDB As CommonDBLayer.clsCommonDBLayer, v_lngTableNumber As Long, v_strQBProp_RowID As String, v_intLevelToShow As CommonQuery.LevelType, ByRef r_strFrom As String, ByRef r_strWhere As String, v_blnCrystalReportsFormatted As Boolean, v_strCustomHiddenFlags As String, v_blnUseWhereForJoins As Boolean) As String
        Dim objQBFields As Collection = CommonQuery.BuildQBFields(objRefCommonDB, v_lngTableNumber, Nothing, True, v_intLevelToShow, True, True, v_blnCrystalReportsFormatted, v_strCustomHiddenFlags)
        Dim colWhere As New Collection
        CommonQuery.RestWhere(objQBCommonDB, objQBFields, colWhere, Val(v_strQBProp_RowID), v_lngTableNumber, True)
        r_strWhere = ""
        Return CommonQuery.BuildSQLString(v_intDBType, objRefCommonDB, v_lngTableNumber, New Collection, colWhere, objQBFields, "", r_strFrom, r_strWhere, v_blnCrystalReportsFormatted, "", v_blnUseWhereForJoins)
    End Function
End Class
