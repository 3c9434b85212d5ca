' Editor window that closes on an exit command, opens help on F1, centers itself when it loads in
' the normal window state, and keeps a minimum size while resizing. The size floor is checked in
' twips through the VB6 compatibility conversions and written back in pixels, so it holds at any
' screen resolution.
Option Strict Off
Option Explicit On

Imports Infragistics.Win
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinTree
Imports System.Data.SqlClient
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Friend Class EditorForm
	
	Public filename As String
	
	Private Sub ctlLetter1_CommandExit(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		Me.Close()
	End Sub
	
	Private Sub frmEditor_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
		Dim Cancel As Boolean = eventArgs.Cancel
		Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason

		eventArgs.Cancel = Cancel
	End Sub
	
	Private Sub frmEditor_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
		Dim KeyCode As Short = eventArgs.KeyCode
		' Modifier flags sit above the low 16 bits of KeyData, so integer division by &H10000
		' leaves them as small numbers: Shift gives 1, Control 2, Alt 4.
		Dim Shift As Short = eventArgs.KeyData \ &H10000

		If KeyCode = System.Windows.Forms.Keys.F1 Then
			KeyCode = 0
			ResultsHelp(Me)
		End If
	End Sub
	
	Private Sub frmEditor_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		If Me.WindowState <> System.Windows.Forms.FormWindowState.Maximized And Me.WindowState <> System.Windows.Forms.FormWindowState.Minimized Then
			Me.CenterToScreen()
		End If
		
	End Sub
	
	Private Sub frmEditor_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Resize
        
        'Called whenever the user resizes the editor form.
        Dim LngFreeHeight, BH As Integer
        Dim LngFreeWidth, BW As Integer
        
        ' If the border size can't be read, the defaults below equal the amounts subtracted next,
        ' so both end up zero.
        If Not GetBorders(Me.Handle.ToInt32, BH, BW) Then
            'Couldn't get borders, use defaults.
            BH = 120 'guess #1
            BW = 405 'guess #2
        End If
        
        BH = BH - 120 'compensate for 120 twips in a Me.Height - Me.Width.
        BW = BW - 405 '(compensate for 405 twips in a Me.Width - Me.Width.).
        
        If Me.WindowState <> System.Windows.Forms.FormWindowState.Maximized And Me.WindowState <> System.Windows.Forms.FormWindowState.Minimized Then
            ' At 96 DPI a pixel is 15 twips, so 7000 twips is about 466.7 pixels and CInt rounds
            ' it to 467; a maximized or minimized window is left alone.
            If VB6.PixelsToTwipsX(Me.Width) < 7000 Then Me.Width = CInt(VB6.TwipsToPixelsX(7000))
            If VB6.PixelsToTwipsY(Me.Height) < 3500 Then Me.Height = CInt(VB6.TwipsToPixelsY(3500))
        End If
        
    End Sub
End Class
