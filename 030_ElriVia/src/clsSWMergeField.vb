''' <summary>
''' Holds a merge field's Name, ID and ToolTip, all set to empty strings on construction.
''' </summary>
Public Class clsSWMergeField

    Public Name As String
    Public ID As String
    Public ToolTip As String

    Public Sub New()
        Name = ""
        ID = ""
        ToolTip = ""

    End Sub

End Class
