' Loads and saves the settings on this ini-settings form. On load it appends the program version
' to the title, fills the controls from the registry and sets up the network-ID and path displays.
' On save it validates, writes the controls to the shared ini file and reloads the ini tab from
' it. It then either writes a second per-user copy suffixed with the network user name or deletes
' any leftover per-user file. Numeric line labels in the save handler let Erl report which stage
' failed.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Partial Public Class frmIniTab2
	Inherits System.Windows.Forms.Form

	Public WithEvents _opbEditUpd_1 As System.Windows.Forms.RadioButton
	Public WithEvents _opbEditUpd_0 As System.Windows.Forms.RadioButton
	Public WithEvents frmEditCal2 As System.Windows.Forms.Panel
	Public WithEvents _opbEditCal_0 As System.Windows.Forms.RadioButton
	Public WithEvents _opbEditCal_1 As System.Windows.Forms.RadioButton
	Public WithEvents txtDfltContactType As System.Windows.Forms.TextBox
	Public WithEvents txtDfltSource As System.Windows.Forms.TextBox
	Public WithEvents Label20 As System.Windows.Forms.Label
	Public WithEvents Label7 As System.Windows.Forms.Label
	Public WithEvents Label6 As System.Windows.Forms.Label
	Public WithEvents Label13 As System.Windows.Forms.Label
	Public WithEvents lblEmailAsDocument As System.Windows.Forms.Label
	Public WithEvents Label16 As System.Windows.Forms.Label
	Public WithEvents Label15 As System.Windows.Forms.Label
	Public WithEvents Label14 As System.Windows.Forms.Label
	Public WithEvents Label9 As System.Windows.Forms.Label
	Public WithEvents Label8 As System.Windows.Forms.Label
	Public WithEvents _opbNoActivity_1 As System.Windows.Forms.RadioButton
	Public WithEvents _opbNoActivity_0 As System.Windows.Forms.RadioButton
	Public WithEvents lblEMailAsActivity As System.Windows.Forms.Label
	Public WithEvents cmdBrowseIni2 As System.Windows.Forms.Button
	''' <summary>
	''' Entries 2 to 5 each have an ini path, user and password box plus a browse button.
	''' </summary>
	Public WithEvents txtResultsPW2 As System.Windows.Forms.TextBox
	Public WithEvents txtResultsUser2 As System.Windows.Forms.TextBox
	Public WithEvents txtResultsIni2 As System.Windows.Forms.TextBox
	Public WithEvents Label23 As System.Windows.Forms.Label
	Public WithEvents Label24 As System.Windows.Forms.Label
	Public WithEvents cmdBrowseIni3 As System.Windows.Forms.Button
	Public WithEvents txtResultsPW3 As System.Windows.Forms.TextBox
	Public WithEvents txtResultsUser3 As System.Windows.Forms.TextBox
	Public WithEvents txtResultsIni3 As System.Windows.Forms.TextBox
	Public WithEvents Label25 As System.Windows.Forms.Label
	Public WithEvents Label26 As System.Windows.Forms.Label
	Public WithEvents cmdBrowseIni4 As System.Windows.Forms.Button
	Public WithEvents txtResultsPW4 As System.Windows.Forms.TextBox
	Public WithEvents txtResultsUser4 As System.Windows.Forms.TextBox
	Public WithEvents txtResultsIni4 As System.Windows.Forms.TextBox
	Public WithEvents Label27 As System.Windows.Forms.Label
	Public WithEvents Label28 As System.Windows.Forms.Label
	Public WithEvents cmdBrowseIni5 As System.Windows.Forms.Button
	Public WithEvents txtResultsPW5 As System.Windows.Forms.TextBox
	Public WithEvents txtResultsUser5 As System.Windows.Forms.TextBox
	Public WithEvents txtResultsIni5 As System.Windows.Forms.TextBox
	Public WithEvents Label29 As System.Windows.Forms.Label
	Public WithEvents Label30 As System.Windows.Forms.Label
	Public WithEvents Label35 As System.Windows.Forms.Label
	Public WithEvents txtActivityStatus As System.Windows.Forms.TextBox
	Public WithEvents Label34 As System.Windows.Forms.Label
	Public WithEvents Label33 As System.Windows.Forms.Label
	Public WithEvents txtActivityAssignTo As System.Windows.Forms.TextBox
	Public WithEvents Label32 As System.Windows.Forms.Label
	Public WithEvents Label31 As System.Windows.Forms.Label
	Public WithEvents Label17 As System.Windows.Forms.Label
	Public WithEvents Label22 As System.Windows.Forms.Label
	Public WithEvents Label36 As System.Windows.Forms.Label
	Public WithEvents Label37 As System.Windows.Forms.Label

	Private Sub frmIniTab2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
		Dim S As String
		S = My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Revision
		Me.Text = Me.Text & "  V " & S

		LogMe("in frmIniTab2 Loading controls")

		LoadControlsFromRegistry()

		picR.Visible = False
		ShowHideNetworkID()
		' Set to the folder containing the running executable.
		txtTestPath.Text = My.Application.Info.DirectoryPath

		LogMe("Leaving load")
	End Sub


	Private Sub cmdsave_Click(eventSender As Object, eventArgs As EventArgs) Handles cmdSave.Click
		' Nothing is written when validation fails.
		If ValidateSettings() = False Then Exit Sub

		Dim FName As String
		' Empty suffix targets the shared file; MyIniCon then reloads the ini tab from the file
		' just written.
		SaveControlsToIniFile("")
		Application.DoEvents()
		MyIniCon.LoadIniTabFromINI()

		' Errors before this point are not trapped here; from here on, Erl reports the most recent
		' numeric label reached, 1000 through 1400.
		On Error GoTo cmdsv_click_error
1000:
		Call ResetRibbon()
1100:
		ValidateFiles()
1200:
		' Under Option Strict Off any nonzero CheckState counts as true, so Indeterminate behaves
		' like Checked.
		If chkPerNetworkID.CheckState Then
			LogMe("Per Network is checked, saving controls again with " & GetNetworkUserName)
			SaveControlsToIniFile("_" & GetNetworkUserName)
			Me.lblIniFile.Text = MyIniFileOut("_" & GetNetworkUserName)
		Else
			lblIniFile.Text = MyIniFileOut("")
			' Without per-user saving, a per-user file left from an earlier save is deleted.
			FName = MyIniFileOut("_" & GetNetworkUserName)
			If VB.Dir(FName) <> "" Then
				' The handler is swapped only around Kill so a failed delete gets its own message,
				' then the generic handler is restored.
				On Error GoTo cmdsv_click_error_1500
				Kill(FName)
				On Error GoTo cmdsv_click_error
			End If
		End If
1300:
		ShowHideAddBlankActivity()
		DisplayMyMessage("*reset*")
1400:
		Application.DoEvents()
		Call MsgBox("Settings saved!", , "Results QuickAdd")

		Exit Sub

cmdsv_click_error:
		Call MsgBox("error in CMDSV: " & Erl() & " " & Err.Description)
		Exit Sub
' The per-user file still exists, so the label shows it; Resume Next continues after Kill, which
' restores the generic handler.
cmdsv_click_error_1500:
		Call MsgBox("Could not remove user ini file: " & FName & vbNewLine & vbNewLine & ErrorToString() & _
					"  Please have your network administrator delete that file.")
		Me.lblIniFile.Text = MyIniFileOut("_" & GetNetworkUserName)
		Resume Next

	End Sub

End Class
