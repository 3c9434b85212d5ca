''' <summary>
''' Carries option flags, a WhereClause string, and Top, Left, Width and Height bounds that all
''' start at zero.
''' </summary>
Public Class clsSWInit

    Public FormOnly As Boolean
    Public HideAdd As Boolean
    Public HideDelete As Boolean
    Public HidePrint As Boolean
    Public HideReplicate As Boolean
    Public UseImport As Boolean
    Public UseLetters As Boolean
    Public ViewOnly As Boolean
    Public WhereClause As String

    Public Top As Long = 0
    Public Left As Long = 0
    Public Width As Long = 0
    Public Height As Long = 0

End Class
