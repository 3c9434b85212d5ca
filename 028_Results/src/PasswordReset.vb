''' <summary>
''' A dialog that asks for a new password twice, rejects blank, mismatched or short entries, and
''' writes the accepted one to SecUsers for the user passed in. The stored password and the matching
''' username are both upper-cased and passed through SWUtilities.xx_crypt, and the same update sets
''' Field5 to 'N'. After the form closes, the caller reads Success and pass.
''' </summary>
Public Class PasswordReset

    Public Success As Boolean = False
    Public uname As String = ""
    Public pass As String = ""

    Public Sub New(username As String, password As String)
        ' This call is required by the designer.
        Me.InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        uname = username
        ' Only the first box is prefilled, so the second must be typed before the blank check
        ' passes.
        Me.TextBoxPassword1.Text = password

    End Sub

    Private Sub PasswordReset_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub ButtonDone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDone.Click
        Dim p1 As String = Me.TextBoxPassword1.Text
        Dim p2 As String = Me.TextBoxPassword2.Text

        If String.IsNullOrWhiteSpace(p1) Or String.IsNullOrWhiteSpace(p2) Then
            MessageBox.Show("You must enter a password in both fields.", "Password Required", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        If Not p1 = p2 Then
            MessageBox.Show("The passwords that you entered do not match.", "Password Mismatch", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        ' Length is checked after the match, so "abc" entered twice is reported as too short.
        If p1.Length < 8 Then
            MessageBox.Show("Your password must be at least 8 characters long.", "Password Too Short", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        'UPDATE THE ALTERED PASSWORD TO THE DATABASE
        Dim q = "UPDATE SecUsers SET Field5 = 'N', Field6 = '" + SWUtilities.xx_crypt(p1.ToUpper).Replace("'", "''") + "' WHERE Field4 = '" & SWUtilities.xx_crypt(uname.ToUpper).Replace("'", "''") & "'"
        ' A failed update throws before Success is set, so Success stays False and the form stays
        ' open.
        If Not Program.CommonDB.ExecuteSQL(q) Then
            Throw New Exception("Database connection failed.")
        End If

        Success = True
        ' pass keeps the password as typed, not the upper-cased form that was stored.
        pass = p1

        Me.Close()

    End Sub

End Class
