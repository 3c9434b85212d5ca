''' <summary>
''' Holds the settings of one filter condition: field identity and type, operation, operator, value,
''' group start and end flags, and date options, with defaults set in the constructor.
''' </summary>
Public Class clsWhere
    Public FieldID As Long
    Public m_strFieldType As String
    Public Property FieldType() As String
        Get
            ' Raw codes are collapsed: N, S and A read as "N", D and B read as themselves, and
            ' anything else, including the empty default from New, reads as "C".
            Select Case m_strFieldType
                Case "N", "S", "A"
                    Return "N"
                Case "D"
                    Return "D"
                Case "B"
                    Return "B"
                Case Else
                    Return "C"
            End Select
        End Get
        Set(ByVal value As String)
            m_strFieldType = value
        End Set
    End Property
    Public FieldName As String
    Public Operation As String
    Public [Operator] As String
    Public Value As Object
    Public BeginGroup As Boolean
    Public EndGroup As Boolean
    Public CheckType As String

    Public CurrDatePlus As Boolean
    Public DateType As String

    Public Sub New()
        CurrDatePlus = False
        FieldID = 0
        FieldType = ""
        FieldName = ""
        Operation = ""
        [Operator] = ""
        Value = ""
        BeginGroup = False
        EndGroup = False
        CheckType = "N"
        DateType = ""
    End Sub

End Class
