' Holds one field's settings as public fields with no logic of its own; any field without an
' initializer starts at the language default of Nothing, False or zero.
Imports System.Drawing

Public Class SWField
    Public Value As Object
    Public Name As String
    Public BackColor As Color
    Public Changed As Boolean
    Public ColColor As Long
    Public ComboData As Object
    Public Enabled As Boolean
    Public FieldType As String
    Public FieldCombo As Boolean
    Public Font As Font
    Public ForeColor As Color
    Public LabelForeColor As Color
    Public Label As String
    Public Lookup As Object
    Public Required As Boolean = False
    Public SetFocus As Boolean
    ''' <summary>
    ''' Created with each instance, so no two SWField objects share one collection unless code
    ''' assigns one over another.
    ''' </summary>
    Public TabVisible As New Collection
    Public Visible As Boolean
    Public GridSQLWhere As String
    Public DefWhereClause As String
    ''' <summary>
    ''' Starts as an empty string rather than Nothing, unlike GridSQLWhere and DefWhereClause.
    ''' </summary>
    Public FieldComboTableName As String = ""
    Public PasswordChar As String
    Public IsCCNO As Boolean = False
    Public IncludeTime As Boolean = False
    Public UseAMPM As Boolean = False
    Public Time_Incr_15 As Boolean = False
    Public Time_Incr_30 As Boolean = False
    Public ToolTip As String = ""
End Class
