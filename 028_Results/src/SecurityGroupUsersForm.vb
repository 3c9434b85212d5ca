' Form that centres itself and sets a fixed size when it loads, and opens the results help when F1
' is pressed.
Option Strict Off
Option Explicit On
Imports CommonDBLayer
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Friend Class SecurityGroupUsersForm
	Inherits System.Windows.Forms.Form
    Public GroupNbr As Integer
    Public M_objCommonDB As clsCommonDBLayer



    Private Sub SecurityGroupUsersForm_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
        eventArgs.Cancel = Cancel
    End Sub

    Private Sub SecurityGroupUsersForm_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        ' 112 is the F1 key code, which opens the help for this form.
        If KeyCode = 112 Then
            KeyCode = 0
            Call SWUtilities.ResultsHelp(Me)
        End If
    End Sub

    Private Sub SecurityGroupUsersForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        CenterToScreen()
        ' The size is given in twips and converted to pixels for the current screen, so the form
        ' keeps 6765 by 4470 twips whatever the display resolution.
        Me.Height = VB6.TwipsToPixelsY(4470)
        Me.Width = VB6.TwipsToPixelsX(6765)
    End Sub
End Class
