''' <summary>
''' Keeps an ordered Visual Basic Collection of Field name/value pairs. Add builds the pairs, and
''' Item, Count and Remove reach them by 1-based position or by key.
''' </summary>
Public Class DefFields
    
    Private mCol As Collection

    Public Function Add(ByVal FieldName As String, ByVal Value As Object, Optional ByVal sKey As String = "") As Field
        'create a new object
        Dim objNewMember As Field
        objNewMember = New Field


        'set the properties passed into the method
        objNewMember.FieldName = FieldName
        objNewMember.Value = Value
        ' With an empty key the pair is stored unkeyed and can only be reached by position. A key
        ' that is already present makes Collection.Add throw.
        If Len(sKey) = 0 Then
            mCol.Add(objNewMember)
        Else
            mCol.Add(objNewMember, sKey)
        End If

        'return the object created
        Add = objNewMember
        objNewMember = Nothing


    End Function

    Default Public ReadOnly Property Item(ByVal vntIndexKey As Object) As Field
        Get
            ' Only Add inserts items, so each stored item is a Field.
            Item = DirectCast(mCol(vntIndexKey), Field)
        End Get
    End Property

    Public ReadOnly Property Count() As Long
        Get
            Count = mCol.Count
        End Get
    End Property

    Public Sub Remove(ByVal vntIndexKey As Object)
        mCol.Remove(vntIndexKey)
    End Sub


    Public Sub New()
        MyBase.New()
        mCol = New Collection
    End Sub

End Class

Public Class Field

    Public FieldName As String
    Public Value As Object

End Class
