' Holds one field's display settings for a listing, such as title, width, sort flag, aggregate,
' truncation length and number format. It also keeps a raw type code that FieldType reduces to
' three classes.
Option Strict On
Option Explicit On
Public Class clsSelect
     Public FieldID As Long
     Public m_strFieldType As String
     Public FieldFormat As String = ""
     Public Title As String = ""
     Public FieldName As String = ""
     Public Size As Long = 1440
     Public Sort As String = "N"
     Public Aggregate As String = ""
     Public NumChars As Integer = 0 'Max display characters on datagrid
     Public FmtIntDigits As Integer = 0
     Public FmtDecDigits As Integer = 0
     Public LeadingZeros As Boolean = False ' leading zeros ?

     Public Property FieldType() As String
          Get
               ' Reduces the stored code to one class: N, S and A read back as N, D as D, and
               ' anything else, Nothing included, as C. For example, setting "S" reads back "N"
               ' while m_strFieldType keeps "S".
               Select Case m_strFieldType
                    Case "N", "S", "A" : Return "N"
                    Case "D" : Return "D"
                    Case Else : Return "C"
               End Select

          End Get
          Set(ByVal Value As String)
               m_strFieldType = Value
          End Set
     End Property

     Public FieldOrder As Integer

End Class
