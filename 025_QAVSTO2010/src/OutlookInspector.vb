Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>
''' Wraps one inspector window for the ribbon: Close is raised when that window closes.
''' </summary>
Public Class OutlookInspector
    Public Event Close As EventHandler
    Public Event InvalidateControl As EventHandler(Of InvalidateEventArgs)

    Public ReadOnly Property Window As Outlook.Inspector

    Public Sub New(ByVal inspector As Outlook.Inspector)
        Window = inspector
        AddHandler CType(inspector, Outlook.InspectorEvents_10_Event).Close, AddressOf Inspector_Close
    End Sub

    Private Sub Inspector_Close()
        RemoveHandler CType(Window, Outlook.InspectorEvents_10_Event).Close, AddressOf Inspector_Close
        RaiseEvent Close(Me, EventArgs.Empty)
    End Sub

    Public Class InvalidateEventArgs
        Inherits EventArgs
        Public ReadOnly Property ControlID As String
        Public Sub New(ByVal controlID As String)
            Me.ControlID = controlID
        End Sub
    End Class
End Class
