''' <summary>
''' Exception type whose four constructors pass their arguments unchanged to the base Exception; the
''' protected one rebuilds an instance from serialized data.
''' </summary>
<Serializable>
Class KillScreenWizardException
    Inherits Exception

    Public Sub New()
    End Sub

    Public Sub New(message As String)
        MyBase.New(message)
    End Sub

    Public Sub New(message As String, innerException As Exception)
        MyBase.New(message, innerException)
    End Sub

    Protected Sub New(info As Runtime.Serialization.SerializationInfo, context As Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub
End Class
