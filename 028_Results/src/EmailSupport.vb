Imports Solberix.Components.Desktop.pinEdit

''' <summary>
''' E-mail helpers of the mail screens: the HTML editor set-up, the header block of a forwarded or
''' replied message, and the new-message window that sends a composed MAPI message by SMTP.
''' </summary>
Public Module EmailSupport

    ''' <summary>
    ''' Points the editor at the editor page beside the program, with the toolbar file and spell
    ''' dictionary when given. Returns False, with a message, when the editor page is missing. The
    ''' table number and notes flag are the callers' context; the editor needs neither.
    ''' </summary>
    Public Function InitializePinHTMLEditor(ByVal r_ctlEditor As pinEditWinFormControl, ByVal v_strToolbarXML As String, ByVal v_strDictionary As String,
                                            ByVal v_intTableNumber As Integer, ByVal v_blnNotes As Boolean) As Boolean
        If Not System.IO.File.Exists(System.IO.Path.Combine(Program.Sys.Dir_EXE, "editor", "pinEdit.html")) Then
            MsgBox("The HTML editor (editor\pinEdit.html) was not found beside the program.", MsgBoxStyle.Exclamation, "HTML Editor")
            Return False
        End If
        r_ctlEditor.EditorDirectory = ""
        If v_strToolbarXML <> "" AndAlso System.IO.File.Exists(v_strToolbarXML) Then r_ctlEditor.ToolbarXMLPath = v_strToolbarXML
        If v_strDictionary <> "" Then r_ctlEditor.DictionaryPath = v_strDictionary
        r_ctlEditor.Initialize()
        Return True
    End Function

    ''' <summary>
    ''' The quoted header that heads a forwarded or replied message: sender, date, recipients and subject.
    ''' </summary>
    Public Function GetHeader(ByVal r_objMessages As MSMAPI.MAPIMessages) As String
        Return vbCrLf & vbCrLf & "-----Original Message-----" & vbCrLf &
            "From: " & r_objMessages.MsgOrigDisplayName & " [" & r_objMessages.MsgOrigAddress & "]" & vbCrLf &
            "Sent: " & r_objMessages.MsgDateReceived & vbCrLf &
            "Subject: " & r_objMessages.MsgSubject & vbCrLf & vbCrLf
    End Function

    ''' <summary>
    ''' Shows the message being composed in MAPIHelper.MapiMess (recipient, subject and text) in the
    ''' new-message window and returns True when it was sent. v_intMode is the caller's message kind.
    ''' </summary>
    Public Function LoadMessage(ByVal v_intMode As Integer, ByVal r_frmMessage As EmailNewMessageForm) As Boolean
        With MAPIHelper.MapiMess
            Try
                r_frmMessage.txtTo.Text = .RecipAddress
            Catch ex As ArgumentOutOfRangeException
                r_frmMessage.txtTo.Text = ""
            End Try
            r_frmMessage.txtSubject.Text = .MsgSubject
            r_frmMessage.txtBody.Text = .MsgNoteText
        End With
        Return r_frmMessage.ShowDialog() = DialogResult.OK
    End Function

    ''' <summary>
    ''' Keeps a mail form's message text clear of its attachment panel: the text box ends above the
    ''' panel while the panel shows, and at the bottom of its container otherwise.
    ''' </summary>
    Public Sub SizeMessageWindow(ByVal r_frmA As Form)
        Dim txtBody As Control = r_frmA.Controls.Find("txtNoteText", True).FirstOrDefault()
        Dim pnlAttach As Control = r_frmA.Controls.Find("AttachWin", True).FirstOrDefault()
        If txtBody Is Nothing OrElse txtBody.Parent Is Nothing Then Exit Sub
        Dim intBottom As Integer = txtBody.Parent.ClientSize.Height
        If pnlAttach IsNot Nothing AndAlso pnlAttach.Visible Then
            intBottom = Math.Min(intBottom, txtBody.Parent.PointToClient(pnlAttach.PointToScreen(Point.Empty)).Y)
        End If
        txtBody.Height = Math.Max(0, intBottom - txtBody.Top - 3)
    End Sub

End Module
