''' <summary>
''' Animates a busy indicator of asterisks, advanced either by the timer or by calls to UpdateLabel;
''' each path keeps its own string, wraps back to one star once past 20, and pumps messages so the
''' label repaints.
''' </summary>
Friend Class QBIWaitForm
	Dim qbiWaitCount As String
    Dim sLabel As String
	
	
	Private Sub tmrWait_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrWait.Tick
		qbiWaitCount = qbiWaitCount & "*"
		If Len(qbiWaitCount) > 20 Then qbiWaitCount = "*"
		lblWait.Text = qbiWaitCount
		System.Windows.Forms.Application.DoEvents()
        If fnDMATesting() Then LogMe(lblWait.Text & " " & Now, 678)
	End Sub
	Sub UpdateLabel()
        sLabel = sLabel & "*"
        If Len(sLabel) > 20 Then sLabel = "*"
        lblWait.Text = sLabel
        Application.DoEvents()
        If fnDMATesting() Then LogMe(lblWait.Text & " " & Now, 678)
    End Sub
End Class
