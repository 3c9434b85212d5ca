''' <summary>
''' One field offered by the query builder, read from the RefColumn/RefGrids definitions.
''' </summary>
Public Class clsQBField
    Public Tab_LinkID As Long
    Public Col_ID As Long
    Public Category As String
    Public FieldDesc As String
    Public Description As String
    Public CCombo As String
    Public FieldType As String
    Public ScreenType As String
    Public Parent_Tab_LinkID As Long
    Public Parent_Col_ID As Long
    Public ParentGrid_Tab_LinkID As Long
    Public ParentGrid_Col_ID As Long
    Public ParentGrid_Tab_LinkID2 As Long
    Public ParentGrid_Col_ID2 As Long
    Public CheckType As String
    Public Grid_ID As Long
    Public Encrypt As String
    Public SuperEncrypt As String
    Public CCNo As String
End Class
