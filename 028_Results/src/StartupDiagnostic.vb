''' <summary>
''' Shows each entry of Program.InitializationMessages as a stacked StartupMessage control, then
''' lets the user continue or quit. The constructor's flag can disable continuing, Load builds the
''' stack, and Resize keeps widths matched to the panel.
''' </summary>
Public Class StartupDiagnostic

  Public Sub New(ByVal canStart As Boolean)

    'This call is required by the Windows Form Designer.
    InitializeComponent()
    'Add any initialization after the InitializeComponent() call.

    If Not canStart Then
      ' When startup cannot proceed, only Quit stays usable.
      bStartResults.Enabled = False
    End If

  End Sub


  Private Sub StartupDiagnostic_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
    LoadStartupMessages()
  End Sub

  Private Sub Form_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize
    For Each msg As StartupMessage In StartupMessagesPanel.Controls.OfType(Of StartupMessage)()
      ' Uses the same width formula as LoadStartupMessages, so both must change together.
      msg.Width = StartupMessagesPanel.Width - StartupMessagesPanel.Padding.Left - StartupMessagesPanel.Padding.Right - 25
    Next
  End Sub

  Private Sub LoadStartupMessages()
    Dim yPos As Integer = 0

    For Each item As InitializationMessage In Program.InitializationMessages
      Dim c As New StartupMessage
      c.SetMessage(item)
      StartupMessagesPanel.Controls.Add(c)
      c.Width = StartupMessagesPanel.Width - StartupMessagesPanel.Padding.Left - StartupMessagesPanel.Padding.Right - 25
      c.Left = 0
      c.Top = yPos
      ' Controls stack with a 6-pixel gap; heights of 40 give tops 0, 46, 92.
      yPos = yPos + c.Height + 6
    Next
  End Sub

  Private Sub bQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bQuit.Click
    Program.SystemCloseAllForms()

    'close all results.exe processes because otherwise you can't open results again if you press Quit
    Dim AllProcess() As Process = System.Diagnostics.Process.GetProcessesByName("results")
    For Each p As Process In AllProcess
      ' Matches by process name, so every process named results is killed.
      p.Kill()
    Next
  End Sub

  Private Sub bStartResults_Click(ByVal sender As Object, ByVal e As EventArgs) Handles bStartResults.Click
    ' Only this dialog closes; nothing else is signalled here.
    Me.Close()
  End Sub

End Class
