' Gathers IDs from checked rows of lvwEvent and hands them to a modal ContactMassUpdateForm. The
' select buttons pass lvwEvent to QBIExportProductsForm.SelectAll with a "y" or "n" flag.
Option Strict Off
Option Explicit On

Partial Friend Class ConstantContactForm
	Inherits System.Windows.Forms.Form
	
	Sub MassUpdateRequest()
		'MassUpdate for all contacts checked in List
		Dim varContList As String = ""
		Dim varContactList() As String
		Dim varAssociateList() As String
		Dim i As Integer
		Dim intConTotal As Integer = 0
		Dim intAssociateTotal As Integer = 0
		Dim tmpContact As Integer
		Dim tmpAssociate As Integer
		
		'   Prep arrays for the ID lists
		ReDim varContactList(lvwEvent.Items.Count)
		ReDim varAssociateList(lvwEvent.Items.Count)
		For i = 0 To lvwEvent.Items.Count - 1
			If lvwEvent.Items(i).Checked = True Then
				tmpContact = Val(lvwEvent.Items(i).SubItems(SVContactID.Index).Text)
				tmpAssociate = Val(lvwEvent.Items(i).SubItems(SVAssocID.Index).Text)
				' Rows with an associate ID go only to the associate list. Val gives 0 for blank
				' text, so such rows are skipped.
				If tmpAssociate > 0 Then
					varAssociateList(intAssociateTotal) = tmpAssociate
					intAssociateTotal = intAssociateTotal + 1
				ElseIf tmpContact > 0 Then 
					varContactList(intConTotal) = tmpContact
					intConTotal = intConTotal + 1
				End If
			End If
		Next 
		
		' With zero entries, an upper bound of -1 yields an empty array; three entries give bounds
		' 0 to 2.
		ReDim Preserve varContactList(intConTotal - 1)
		ReDim Preserve varAssociateList(intAssociateTotal - 1)
		
		If intConTotal + intAssociateTotal > 0 Then
			' Using disposes the dialog after it closes.
			Using popUp As New ContactMassUpdateForm
				popUp.IDs = varContactList
                popUp.AssociateIDs = varAssociateList
				popUp.ShowDialog()
			End Using
		Else
			MsgBox("No Contacts checked")
		End If
	End Sub
	
	Private Sub cmdAllSelect_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAllSelect.Click
		Call My.Forms.QBIExportProductsForm.SelectAll(Me.lvwEvent, "y")
	End Sub
	
	Private Sub cmdAllUnselect_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAllUnselect.Click
		Call My.Forms.QBIExportProductsForm.SelectAll(Me.lvwEvent, "n")
	End Sub
	
	Private Sub cmdMassUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMassUpdate.Click
		MassUpdateRequest()
	End Sub
End Class
