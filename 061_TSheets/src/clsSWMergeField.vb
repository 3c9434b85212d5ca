' Holds a merge field's name, ID and tooltip as plain public strings.
Imports System.Web

Public Class clsSWMergeField
    Public Name As String
    Public ID As String
    Public ToolTip As String

    Public Sub New()
        ' All three fields start as empty strings rather than Nothing.
        Name = ""
        ID = ""
        ToolTip = ""
    End Sub
End Class
