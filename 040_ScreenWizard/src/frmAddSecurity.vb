' Lets the user edit an Access system database path, a user ID and three passwords. Callers set
' the public fields, Load copies them into the controls, and Save copies edits back before
' closing, while Cancel leaves the fields unchanged.
Option Strict Off
Option Explicit On
Public Class frmAddSecurity
	Inherits System.Windows.Forms.Form
	
	Public MSAccessSystemDB As String
	Public MSAccessUserID As String
	Public MSAccessPassword As String
	Public MSDConvPassword As String
	Public MSDBPassword As String
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		Me.Close()
	End Sub
	
	Private Sub cmdSave_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSave.Click
		MSAccessSystemDB = lblMSSystemDB.Text
		MSAccessUserID = txtMSAccessUserID.Text
		MSAccessPassword = txtMSAccessPassword.Text
		MSDConvPassword = txtMSDConvPassword.Text
		MSDBPassword = txtDBPassword.Text
		Me.Close()
	End Sub
	
	Private Sub frmAddSecurity_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		lblMSSystemDB.Text = MSAccessSystemDB
		txtMSAccessUserID.Text = MSAccessUserID
		txtMSAccessPassword.Text = MSAccessPassword
		txtMSDConvPassword.Text = MSDConvPassword
		txtDBPassword.Text = MSDBPassword
	End Sub
	
    Private Sub cmdSystemDB_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSystemDB.Click
        If Len(lblMSSystemDB.Text) > 0 Then
            ' The length arithmetic reduces to Left(text, InStrRev(text, "\")), keeping the folder
            ' with its trailing backslash: "C:\Data\system.mdw" gives "C:\Data\". Text without a
            ' backslash gives an empty directory.
            CommonDialog1.InitialDirectory = Microsoft.VisualBasic.Left(lblMSSystemDB.Text, Len(lblMSSystemDB.Text) - (Len(lblMSSystemDB.Text) - InStrRev(lblMSSystemDB.Text, "\")))
        Else
            CommonDialog1.InitialDirectory = "C:\"
        End If
        CommonDialog1.Filter = "mdw files (*.mdw)|*.mdw|All files (*.*)|*.*"
        CommonDialog1.FilterIndex = 1
        CommonDialog1.FileName = lblMSSystemDB.Text
        CommonDialog1.ShowDialog()
        ' A cancelled dialog keeps the preset FileName, so the label is simply rewritten with its
        ' current path.
        If Len(CommonDialog1.FileName) > 0 Then
            lblMSSystemDB.Text = CommonDialog1.FileName
        End If
    End Sub

End Class
