' Wraps a VB Collection of Field name/value pairs. Add builds and stores each entry, and Item,
' Count and Remove read or drop entries by key or by 1-based position.
Option Strict Off
Option Explicit On

Public Class DefFields
    Private mCol As Collection
    Public Function Add(FieldName As String, Value As Object, Optional sKey As String = "") As Field
        Dim objNewMember As Field
        objNewMember = New Field

        objNewMember.FieldName = FieldName
        objNewMember.Value = Value

        ' An empty key stores the entry unkeyed, so it can be reached only by position. A key
        ' already in use makes the Collection raise an error.
        If Len(sKey) = 0 Then
            mCol.Add(objNewMember)
        Else
            mCol.Add(objNewMember,sKey)
        End If

        Add = objNewMember
        objNewMember = Nothing

    End Function
    Default Public ReadOnly Property Item(vntIndexKey As Object) As Field
        Get
            Item = mCol.Item(vntIndexKey)
        End Get
    End Property

    Public ReadOnly Property Count As long
        Get
            Count = mCol.Count()
        End Get
    End Property
    Public Sub Remove(vntIndexKey As Object)
        mCol.Remove(vntIndexKey)
    End Sub
    Public Sub New()
        mCol = New Collection
    End Sub
    
End Class
