''' <summary>
''' Shows one startup InitializationMessage, tinting the form and wording a note by its severity.
''' SetMessage must be called first, because the color, severity and text helpers all read the
''' stored _message. Clicking the form or either label builds a support email that lists every
''' message in Program.InitializationMessages, opens it, and then ends the application.
''' </summary>
Public Class StartupMessage

    Private _message As InitializationMessage

    ''' <summary>
    ''' The email body numbers every startup message from 1, not just the one shown.
    ''' EscapeDataString keeps the line breaks and tabs intact inside the mailto URI that
    ''' Process.Start hands to the default mail handler.
    ''' </summary>
    Public Sub Form_Click() Handles Me.Click, MessageText.Click, SeverityText.Click


        Dim x As String

        x = "Dear Results Support,"
        x = x & Microsoft.VisualBasic.vbCrLf & Microsoft.VisualBasic.vbCrLf & "The following error(s) occurred during startup:" & Microsoft.VisualBasic.vbCrLf & Microsoft.VisualBasic.vbCrLf
        Dim i = 1
        For Each m In Program.InitializationMessages
            x = x & Microsoft.VisualBasic.vbTab & CStr(i) & ") " & m.message & Microsoft.VisualBasic.vbCrLf
            i = i + 1
        Next
        x = x & Microsoft.VisualBasic.vbCrLf & "Please provide assistance at your earliest convenience."
        x = x & Microsoft.VisualBasic.vbCrLf & "Thanks,"
        x = x & Microsoft.VisualBasic.vbCrLf & "<Your name here>"

        x = "mailto:support@helpdesk.example?subject=Results Startup Error&body=" & System.Uri.EscapeDataString(x)
        System.Diagnostics.Process.Start(x)
        Application.Exit()
        ' Ends the process with exit code 0 right after Application.Exit closes the forms.
        System.Environment.Exit(0)

    End Sub

    ''' <summary>
    ''' Stores the message before calling the helpers, which all read _message; a severity matching
    ''' no case leaves the color and severity text unchanged.
    ''' </summary>
    Public Sub SetMessage(message As InitializationMessage)
        _message = message
        SetColor()
        SetSeverityMessage()
        SetMessage()
    End Sub

    Private Sub SetColor()
        Select Case _message.severity
            Case MessageSeverity.Informational
                ' Colors are fully opaque and grow warmer from informational to critical.
                Me.BackColor = Color.FromArgb(255, 230, 250, 255)
            Case MessageSeverity.Warning
                Me.BackColor = Color.FromArgb(255, 255, 255, 192)
            Case MessageSeverity.Severe
                Me.BackColor = Color.FromArgb(255, 255, 192, 128)
            Case MessageSeverity.Critical
                Me.BackColor = Color.FromArgb(255, 255, 160, 160)
        End Select
    End Sub

    Private Sub SetSeverityMessage()
        Select Case _message.severity
            Case MessageSeverity.Informational
                SeverityText.Text = "Informational: This does not effect startup."
            Case MessageSeverity.Warning
                SeverityText.Text = "Warning: This may effect startup and functionality."
            Case MessageSeverity.Severe
                SeverityText.Text = "Severe: This will effect functionality but the system can still start."
            Case MessageSeverity.Critical
                SeverityText.Text = "Critical: This problem will prevent Results from starting."
        End Select
    End Sub

    Private Sub SetMessage()
        MessageText.Text = _message.message
    End Sub

End Class
