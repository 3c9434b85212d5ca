' Settings form that loads its controls at startup and, on Save, writes them to an ini file.
' Saving first writes the shared file (empty suffix) and reloads the tab from it, then resets the
' ribbon. If the per-network-ID box is checked, it writes the settings a second time to a file
' suffixed with the network user name; otherwise it deletes any such per-user file. Numbered
' labels let the error handler report where a failure happened.
Option Strict Off
Option Explicit On

Namespace QA_VSTO_2010
Partial Public Class frmIniTab2
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
    Public WithEvents frmEditUpd2 As System.Windows.Forms.Panel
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
    ''' <summary>
    ''' Groups 2 to 5 below each repeat the same set: a browse button with ini path, user and
    ''' password text boxes.
    ''' </summary>
    Public WithEvents cmdBrowseIni2 As System.Windows.Forms.Button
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
#End Region

    Private Sub frmIniTab2_Load(ByVal sender As Object, ByVal e As EventArgs)
        Dim strVers As String

        strVers = My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Build & "." & My.Application.Info.Version.Revision

        Me.Text = Me.Text & "  V " & strVers

        LogMe("in frmIniTab2 Loading controls")
        ' Controls are filled before ShowHideNetworkID runs, so that call sees the loaded values.
        LoadControlsFromRegistry()

        picR.Visible = False

        ShowHideNetworkID()

        'just for testing
        txtTestPath.Text = My.Application.Info.DirectoryPath

        LogMe("Leaving load")

    End Sub


    Private Sub cmdsave_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSave.Click

        ' If validation fails, it returns silently here, and nothing is written.
        If Not ValidateSettings() Then Exit Sub

        Dim sUserIni, ss2 As String

        sUserIni = ""

        ' The empty suffix targets the shared ini. That file is written on every save, whatever
        ' the per-network-ID setting is.
        SaveControlsToIniFile(sUserIni)

        ' Lets pending window messages run before the tab is reloaded from the file just written.
        Application.DoEvents()

        LoadIniTabFromINI()

        ' Errors before this point are not trapped here. From here on, a failure jumps to
        ' cmdSVerr, and the numeric labels give Erl a value to report.
        On Error GoTo cmdSVerr

1000:   ResetRibbon()

1100:   If ValidateFiles = False Then
        End If

1200:   If chkPerNetworkID.CheckState Then
            LogMe("Per Network is checked, saving controls again with " & GetNetworkUserName())

            ' The suffix is an underscore plus the network user name. For example, user "abc"
            ' gives "_abc".
            sUserIni = "_" & GetNetworkUserName()

            SaveControlsToIniFile(sUserIni)

            ' The label shows the per-user file, because that is the one this save wrote last.
            lblIniFile.Text = MyIniFileOut("_" & GetNetworkUserName())
        Else
            ' With per-network-ID unchecked, the shared file is the one in effect.
            lblIniFile.Text = MyIniFileOut("")
            'need to remove any _username.ini file
            ss2 = MyIniFileOut("_" & GetNetworkUserName())

            ' Dir returns an empty string when no file matches, so Kill runs only if the per-user
            ' file exists.
            If Dir(ss2) <> "" Then
                ' Only a failed delete goes to cantkill. The next handler line restores cmdSVerr
                ' for the remaining steps.
                On Error GoTo cantkill

                Kill(ss2)

                On Error GoTo cmdSVerr

            End If
        End If

1300:   ShowHideAddBlankActivity()

        DisplayMyMessage("*reset*")

1400:   Application.DoEvents()

        MsgBox("Settings saved!", MsgBoxStyle.OkOnly, "Results QuickAdd")

        Exit Sub

cmdSVerr:

        ' Erl holds the last numbered label passed. For example, 1200 means the failure came from
        ' the per-network-ID branch.
        MsgBox("error in CMDSV: " & Erl() & " " & Err.Description)

        Exit Sub

cantkill:

        MsgBox("Could not remove user ini file: " & ss2 & vbCrLf & vbCrLf & ErrorToString() & "  Please have your network administrator delete that file.")

        ' The delete failed, so the per-user file still exists, and the label points at it.
        lblIniFile.Text = MyIniFileOut("_" & GetNetworkUserName())

        ' Resumes at the line after Kill. That line re-arms cmdSVerr, and the save then finishes
        ' normally, including the "Settings saved!" message.
        Resume Next

    End Sub

End Class
End Namespace
