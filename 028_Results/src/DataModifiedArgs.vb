''' <summary>
''' Carries a data-change notice: the sending object and a model name taken as the endpoint text
''' before the first "/", so "contacts/42" gives "contacts" and "contacts" stays "contacts".
''' </summary>
Public Class DataModifiedArgs
    Implements IDataModifiedArgs

    Private _model As String
    Private _sender As Object

    Public ReadOnly Property Sender As Object Implements IDataModifiedArgs.Sender
        Get
            Return _sender
        End Get
    End Property

    Public ReadOnly Property Model As String Implements IDataModifiedArgs.Model
        Get
            Return _model
        End Get
    End Property

    Public Sub New(ByVal sender As Object, ByVal endpoint As String)
        _sender = sender
        _model = endpoint.Split("/"c)(0)
    End Sub

End Class
