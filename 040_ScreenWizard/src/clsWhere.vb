' Holds one condition entry as public fields, with FieldType mapping the stored type code into one
' of four codes on read.
Imports CommonSystem.DBCommon

Public Class clsWhere
    Public FieldID As Long
    Public Property FieldType() As String
        Get
            ' "N", "S" and "A" read as "N"; "D" and "B" pass through; anything else, even "",
            ' reads as "C".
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
        Set(ByVal Value As String)
            m_strFieldType = Value
        End Set
    End Property

    ''' <summary>
    ''' Keeps the unmapped code, e.g. "S" while FieldType reads "N".
    ''' </summary>
    Public m_strFieldType As String
    Public FieldName As String
    Public Operation As String
    Public Operator_ As String
    Public Value As Object
    Public BeginGroup As Boolean
    Public EndGroup As Boolean
    Public CheckType As String
    Public CurrDatePlus As Boolean = False
    Public DateType As String

    Public Sub New()

        FieldID = 0
        ' So FieldType reads "C" until set.
        FieldType = ""
        FieldName = ""
        Operation = ""
        Operator_ = ""
        Value = ""
        BeginGroup = False
        EndGroup = False
        CheckType = "N"
        DateType = "" 'For CustomMenu Link
    End Sub
End Class
