Imports System.Web


Public Class DefField
    Public FieldName As String
    Public Value As Object
End Class

Public Class DefFields
    'local variable to hold collection
    Private mCol As Collection
    Public Function Add(ByVal FieldName As String, ByVal Value As Object, Optional ByVal sKey As String = "") As DefField
        'create a new object
        Dim objNewMember As DefField
        objNewMember = New DefField
        'set the properties passed into the method
        objNewMember.FieldName = FieldName
        objNewMember.Value = Value
        ' An empty key stores the entry without a key, so it can only be reached by position.
        If Len(sKey) = 0 Then
            mCol.Add(objNewMember)
        Else
            ' Keys are case-insensitive, and a duplicate key throws instead of replacing.
            mCol.Add(objNewMember, sKey)
        End If
        'return the object created
        Add = objNewMember
        objNewMember = Nothing
    End Function
    ''' <summary>
    ''' Numeric indexes are 1-based (1 to Count), and a String looks up a key.
    ''' </summary>
    Public Default ReadOnly Property Item(ByVal vntIndexKey As Object) As DefField
        Get
            'used when referencing an element in the collection
            'vntIndexKey contains either the Index or Key to the collection,
            'this is why it must be a Variant
            'Syntax: Set foo = x.Item(xyz) or Set foo = x.Item(5)
            Item = mCol.Item(vntIndexKey)
        End Get
    End Property
    Public ReadOnly Property Count() As Long
        Get
            'used when retrieving the number of elements in the
            'collection. Syntax: Debug.Print x.Count
            Count = mCol.Count
        End Get
    End Property
    ''' <summary>
    ''' Removing an entry moves each later entry down one position.
    ''' </summary>
    Public Sub Remove(ByVal vntIndexKey As Object)
        'used when removing an element from the collection
        'vntIndexKey contains either the Index or Key, which is why
        'it must be a Variant
        'Syntax: x.Remove(xyz)

        mCol.Remove(vntIndexKey)
    End Sub


    Public Sub New()
        mCol = New Collection
    End Sub

End Class
