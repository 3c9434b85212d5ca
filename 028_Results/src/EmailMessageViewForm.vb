' Shows a mail message read-only, with its header fields, body text and a list of attachments.
' Every text box's KeyPress handler swallows each typed character. Double-clicking an attachment
' row selects that attachment on MapiMess and opens type 0 attachments through ShowApplication.
' Other types only get a message box. The resize handlers convert pixel sizes to twips and back so
' that layout margins keep their twip values, and Load runs them once before centering the form.
Imports Microsoft.VisualBasic.Compatibility
Friend Class EmailMessageViewForm
    Inherits System.Windows.Forms.Form
    Public OK2Save As Boolean

	Private Sub aList_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles aList.DoubleClick
		With aList
			' SelectedIndex is -1 when no row is selected, and then no attachment is opened.
			If .SelectedIndex < 0 Then Exit Sub
			' The index is set first, so the AttachmentType and AttachmentPathName reads below
			' come after the row is chosen.
			MapiMess.AttachmentIndex = .SelectedIndex
		End With

		If MapiMess.AttachmentType = 0 Then
			Call ShowApplication(Me.Handle.ToInt32, MapiMess.AttachmentPathName)
		Else
			MsgBox("This sample application doesn't view OLE-type attachments")
		End If
	End Sub

	Private Sub AttachWin_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles AttachWin.Resize
		' The list stretches from its left edge to 315 twips short of the container's right edge.
		' At 15 twips per pixel, a 400 px container (6000 twips) with the list at 10 px (150
		' twips) gives 6000 - 150 - 315 = 5535 twips, or 369 px.
		aList.Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(AttachWin.Width) - VB6.PixelsToTwipsX(aList.Left) - 315)
	End Sub

	Private Sub EmailMessageViewForm_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
	End Sub

	Private Sub EmailMessageViewForm_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
	End Sub

	Private Sub EmailMessageViewForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        ' The resize handlers are called directly so the layout is applied at load without waiting
        ' for a resize event.
        Picture1_Resize(Picture1, New System.EventArgs())
        AttachWin_Resize(AttachWin, New System.EventArgs())

        Call EmailMessageViewForm_Resize(Me, New System.EventArgs())

		' Centering comes last, after the size is settled.
		CenterToScreen()
	End Sub

	Private Sub EmailMessageViewForm_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Resize

		SizeMessageWindow(Me)

	End Sub

	Private Sub Picture1_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Picture1.Resize
		' The frame lines end 90 twips inside the picture's right edge. RightLine gets the same X
		' at both ends, which keeps it vertical.
		TopLine.X2 = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(Picture1.Width) - 90)
		BottomLine.X2 = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(Picture1.Width) - 90)
		RightLine.X1 = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(Picture1.Width) - 90)
		RightLine.X2 = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(Picture1.Width) - 90)

		Dim lngOffset As Short
		' All five header boxes use txtTo's left edge as their offset.
		lngOffset = VB6.PixelsToTwipsX(txtTo.Left)

		' Each box runs to 120 twips before the right edge. For example, a 600 px picture (9000
		' twips) with the offset at 1200 twips gives 9000 - 120 - 1200 = 7680 twips, or 512 px.
		txtTo.Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(Picture1.Width) - 120 - lngOffset)
		txtDate.Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(Picture1.Width) - 120 - lngOffset)
		txtcc.Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(Picture1.Width) - 120 - lngOffset)
		txtsubject.Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(Picture1.Width) - 120 - lngOffset)
		txtFrom.Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(Picture1.Width) - 120 - lngOffset)
		Picture1.Refresh()
	End Sub

	Private Sub txtcc_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtcc.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		' KeyAscii is forced to 0 whatever was typed, so the character becomes Chr(0) and Handled
		' is always set. Every keystroke is discarded and the field stays read-only.
		KeyAscii = 0
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub

	Private Sub txtDate_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtDate.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		KeyAscii = 0
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub

	Private Sub txtFrom_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtFrom.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		KeyAscii = 0
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub

	''' <summary>
	''' The message body is blocked from editing in the same way as the header fields.
	''' </summary>
	Private Sub txtNoteText_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtNoteText.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		KeyAscii = 0
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub

	Private Sub txtsubject_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtsubject.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		KeyAscii = 0
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub

	Private Sub txtTo_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtTo.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		KeyAscii = 0
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
End Class
