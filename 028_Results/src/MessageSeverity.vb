''' <summary>
''' How much a startup problem matters, from least (Informational) to most (Critical).
''' </summary>
Public Enum MessageSeverity
    Informational
    Warning
    Severe
    Critical
End Enum
