' Edits the parts of a person's name. The caller sets the public fields before showing the form,
' Load copies them into the text boxes, and OK copies the edited text back and sets OK2Save, while
' Cancel closes without touching the fields.
Option Strict Off
Option Explicit On

Friend Class FullNameForm
	Inherits System.Windows.Forms.Form
	Public Salutation As String
	Public Prefix As String
	Public FirstName As String
	Public MiddleName As String
	Public LastName As String
	Public Suffix As String
	Public FullName As String
	''' <summary>
	''' After the form closes, tells the caller whether the fields hold confirmed edits; only OK
	''' sets it True.
	''' </summary>
	Public OK2Save As Boolean
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		
		Me.Close()
		
	End Sub
	
	Private Sub cmdOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		
		Prefix = txtPrefix.Text
		FirstName = txtFirstName.Text
		MiddleName = txtMiddleName.Text
		LastName = txtLastName.Text
		Suffix = txtSuffix.Text
		FullName = txtFullName.Text
		Salutation = txtSalutation.Text
		OK2Save = True
		Me.Close()
		
	End Sub
	
	Private Sub FullNameForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		CenterToScreen()
		
		txtPrefix.Text = Prefix
		txtFirstName.Text = FirstName
		txtMiddleName.Text = MiddleName
		txtLastName.Text = LastName
		txtSuffix.Text = Suffix
		txtFullName.Text = FullName
		txtSalutation.Text = Salutation
		' Reset on every load, so reopening the form and then cancelling reads False even after an
		' earlier OK.
		OK2Save = False
		
	End Sub
End Class
