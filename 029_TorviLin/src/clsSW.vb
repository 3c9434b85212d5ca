''' <summary>
''' Holds SWField entries together with display flags and window bounds, and lets callers index the
''' fields directly on the object.
''' </summary>
Public Class clsSW
    ''''''''''''''''''''''''''''''''
    '' Note: This class is not
    ''       dependent on ADO.
    ''''''''''''''''''''''''''''''''

    Public Fields As New Collection

    Public RefreshGrid As Boolean
    Public UseLetters As Boolean
    Public Activity As String

    Public Top As Long
    Public Left As Long
    Public Width As Long
    Public Height As Long
    Public ViewOnly As Boolean

    ''' <summary>
    ''' Index is passed straight to Collection.Item, so it takes either a one-based position or a
    ''' string key.
    ''' </summary>
    Default Public ReadOnly Property DefField(Index) As SWField
        Get
            Return Fields.Item(Index)
        End Get
    End Property

End Class
