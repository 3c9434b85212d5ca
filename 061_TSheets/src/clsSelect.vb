Imports System
Imports System.Xml
Imports System.IO
Imports System.Web
Imports Microsoft.VisualBasic

Public Class clsSelect
    'Holds the fields that will be displayed from the DataDictionary in the Select XML file.
    Public FieldID As Long
    Public Title As String = ""
    Public FieldName As String = ""
    Public Size As Long = 1440
    Public Sort As String = "N"
    Public FieldFormat As String = ""
    Public Aggregate As String = ""
    Public m_strFieldType As String
    Public NumChars As Integer = 0
    Public FmtIntDigits As Integer = 0
    Public FmtDecDigits As Integer = 0
    Public LeadingZeros As Boolean = False
    Public FieldOrder As Integer

    Public Property FieldType() As String
        Get

            'Note: We may need to handle additional field types.
            Select Case m_strFieldType
                Case "N", "S", "A"
                    FieldType = "N"
                Case "D"
                    FieldType = "D"
                Case Else
                    FieldType = "C"
            End Select
        End Get
        Set(ByVal value As String)
            m_strFieldType = value
        End Set
    End Property
End Class
