''' <summary>
''' Pairs message text with a MessageSeverity level. The shared factories each return a new instance
''' holding the given text and one fixed severity, from Informational through Warning and Severe to
''' Critical. Both fields stay public, so callers can change either one after the message is
''' created.
''' </summary>
Public Class InitializationMessage
    Public message As String
    Public severity As MessageSeverity

    Public Shared Function CreateInfo(ByVal text As String) As InitializationMessage
        Return New InitializationMessage() With {.message = text, .severity = MessageSeverity.Informational}
    End Function

    Public Shared Function CreateWarn(ByVal text As String) As InitializationMessage
        Return New InitializationMessage() With {.message = text, .severity = MessageSeverity.Warning}
    End Function

    Public Shared Function CreateSevere(ByVal text As String) As InitializationMessage
        Return New InitializationMessage() With {.message = text, .severity = MessageSeverity.Severe}
    End Function

    Public Shared Function CreateCritical(ByVal text As String) As InitializationMessage
        Return New InitializationMessage() With {.message = text, .severity = MessageSeverity.Critical}
    End Function
End Class
