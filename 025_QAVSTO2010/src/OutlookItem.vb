Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>
''' Reads the members that every Outlook item has, whatever its type, late bound.
''' </summary>
Public Class OutlookItem
    Private ReadOnly m_item As Object

    Public Sub New(ByVal item As Object)
        m_item = item
    End Sub

    Public ReadOnly Property [Class] As Outlook.OlObjectClass
        Get
            Return m_item.Class
        End Get
    End Property
End Class
