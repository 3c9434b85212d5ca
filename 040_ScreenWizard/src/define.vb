' Holds screen-wizard settings in three plain classes with public fields: clsSelect describes one
' field's format, sort and aggregate settings, clsSW carries a screen's fields collection, flags,
' filter and position, and clsSWInit holds startup flags. Option Strict Off lets DefField convert
' Collection items to SWField without a cast.
Option Strict Off
Option Explicit On

Public Class clsSelect
	Public FieldID As Long
    Public m_strFieldType As String
	Public FieldFormat As String
	Public Title As String
	Public FieldName As String
	Public Size As Long
	Public Sort As String
	Public Aggregate As String
	Public NumChars As Integer
	Public FmtIntDigits As Integer
	Public FmtDecDigits As Integer
	Public LeadingZeros As Boolean
	Public FieldOrder As Integer
	
	
	''' <summary>
	''' The getter normalizes the stored raw code: "N", "S" or "A" give "N", "D" gives "D", anything
	''' else, including an empty string, gives "C". The setter stores the value unchanged, so
	''' setting "S" reads back as "N".
	''' </summary>
	Public Property FieldType() As String 
		Get
			Dim FieldTypeRet As String
            Select Case m_strFieldType
                Case "N", "S", "A"
                    FieldTypeRet = "N"
                Case "D"
                    FieldTypeRet = "D"
                Case Else
                    FieldTypeRet = "C"
            End Select
			FieldType = FieldTypeRet
		End Get
		
		Set(value As String) 
			m_strFieldType = value
		End Set
	End Property
	
	Public Sub New()
		Title = ""
		FieldName = ""
		Size = 1440
		NumChars = 0
		FmtIntDigits = 0
		FmtDecDigits = 0
		LeadingZeros = False
		Sort = "N"
		FieldFormat = ""
		Aggregate = ""
	End Sub
End Class
Public Class clsSW
	Public Fields As Microsoft.VisualBasic.Collection
	Public RefreshGrid As Boolean
	Public Activity As String
	Public HideDelete As Boolean
	Public WhereClause As String
    Public Top As Long
    Public Left As Long
    Public Width As Long
    Public Height As Long
	Public ViewOnly As Boolean
	
	
	''' <summary>
	''' As the default property, it lets a clsSW be indexed directly, by a 1-based position or a
	''' string key; an item that is not an SWField fails only at run time.
	''' </summary>
	Default Public ReadOnly Property DefField(Index As Object) As SWField
		Get
			DefField = Fields.Item(Index)
		End Get
	End Property
	
	Public Sub New()
		' Fields is created here, so indexing works right after construction.
		Fields = New Collection
		RefreshGrid = False
	End Sub
End Class
Public Class clsSWInit
	Public HideAdd As Boolean
	Public HideDelete As Boolean
	Public HidePrint As Boolean
	Public HideReplicate As Boolean
	Public UseImport As Boolean
	Public UseLetters As Boolean
	Public ViewOnly As Boolean
	Public WhereClause As String
	Public FormOnly As Boolean
	Public GridOnly As Boolean
End Class
