Partial Class pinEditWinFormControl

    ''' <summary>
    ''' Puts Value into the editor page through __editData: a whole document or a body; in Text mode
    ''' it is plain text.
    ''' </summary>
    Private Sub EditSetText(ByVal Value As String)
        If m_isLoaded Then
            If m_textmode = enTextMode.Text Then Value = System.Net.WebUtility.HtmlEncode(Value)
            Browser.Document.GetElementById("__editData").SetAttribute("value", Value)
            ExecuteScript("try{editSetHtml(document.getElementById('__editData').value);} catch(Error) {}")
        End If
    End Sub

End Class
