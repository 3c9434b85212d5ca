''' <summary>
''' Shows the SQL statement that the query builder made.
''' </summary>
Public Class frmSQL
    Inherits Form
    Private txtSQL As New TextBox With {.Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Both, .Dock = DockStyle.Fill}

    Public Sub New()
        Text = "SQL"
        Size = New Size(600, 300)
        Controls.Add(txtSQL)
    End Sub

    Public Property SQLString As String
        Get
            Return txtSQL.Text
        End Get
        Set(value As String)
            txtSQL.Text = value
        End Set
    End Property
End Class
