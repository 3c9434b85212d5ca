''' <summary>
''' Confirms a row limit before retrieval: setting MaxRows fills the text box and records that value
''' as a baseline, and OK then hides the form. If the user has raised the limit above the baseline,
''' OK first shows a critical Yes/No warning, and No leaves the dialog open for another edit.
''' </summary>
Public Class frmRetrieve
	Dim lngBegRows As Long
	Private Sub frmRetrieve_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Dim objImg As Bitmap
		objImg = pctError.Image
		' Magenta pixels in the error icon become transparent before it is redrawn.
		objImg.MakeTransparent(System.Drawing.Color.Magenta)
		pctError.Image = objImg
		' As the form's cancel button, OK would close the dialog before No could keep it open.
		cmdOK.DialogResult = System.Windows.Forms.DialogResult.None
		Beep()
	End Sub
	Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
		Dim intRes As Integer = MsgBoxResult.Yes
		' Only an increase warns: with a baseline of 500, typing 2000 asks first, while 300 hides
		' at once.
		If lngBegRows < NC(lngMaxRows.Text) Then
			intRes = MsgBox("Retrieving " & NC(lngMaxRows.Text) & " records may cause system errors depending on your hardware configuration!" & vbCr & _
			"Any errors you experience will not be the result of the current application!" & vbCr & _
			"If you experience errors please contact your hardware vendor!" & vbCr & vbCr & _
			"CONTINUE?", MsgBoxStyle.YesNo Or MsgBoxStyle.Critical)
		End If
		If intRes = MsgBoxResult.Yes Then Me.Hide()
	End Sub
	Property MaxRows() As Long
		Get
			MaxRows = CLng(NC(lngMaxRows.Text))
		End Get
		Set(ByVal Value As Long)
			lngMaxRows.Text = CStr(Value)
			' Baseline that cmdOK_Click compares the edited limit against.
			lngBegRows = Value
		End Set
	End Property
	WriteOnly Property MaxRecords() As Object
		Set(ByVal Value As Object)
			lblMaxRecords.Text = Str(Value)
		End Set
	End Property
End Class
