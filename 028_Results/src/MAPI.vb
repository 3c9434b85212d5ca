''' <summary>
''' The Simple MAPI "send with the user's mail client" helper of MAPIHelper.SendMail. There is no
''' MAPI here: the default mail client's compose window is opened through a mailto: link, which
''' carries recipients, subject and text but no attachments.
''' </summary>
Public Class MAPI

    Private ReadOnly _recipientsTo As New List(Of String)
    Private ReadOnly _attachments As New List(Of String)

    Public Sub AddRecipientTo(ByVal v_strAddress As String)
        _recipientsTo.AddRange(v_strAddress.Split({";"c, ","c}, StringSplitOptions.RemoveEmptyEntries).Select(Function(a) a.Trim()))
    End Sub

    Public Sub AddAttachment(ByVal v_strPath As String)
        _attachments.AddRange(v_strPath.Split({";"c}, StringSplitOptions.RemoveEmptyEntries))
    End Sub

    Public Sub SendMailPopup(ByVal v_strSubject As String, ByVal v_strBody As String)
        If _attachments.Count > 0 Then Throw New NotSupportedException("The mail client is opened through a mailto: link, which cannot carry attachments.")
        Process.Start("mailto:" & String.Join(";", _recipientsTo.Select(Function(a) Uri.EscapeDataString(a))) &
                      "?subject=" & Uri.EscapeDataString(v_strSubject) & "&body=" & Uri.EscapeDataString(v_strBody))
    End Sub

End Class
