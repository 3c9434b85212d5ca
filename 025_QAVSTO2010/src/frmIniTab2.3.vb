' Loads and saves the settings shown on a configuration form. The load routine reads each value
' from an ini file through MyIniCon.MyGetSetting into text boxes, check boxes and radio buttons,
' and SaveControlsToIniFile writes the same controls back under section "Init" through
' MyIniCon.MySaveSetting. Radio buttons are found by name: WhatOPB does this on load and
' MySaveSetting_Radio on save, and both derive a container name from the button prefix, looking
' first in frmOptions and then in Frame1. Passwords are encrypted with xx_crypt on save, and each
' must survive an encrypt-decrypt round trip before anything is written. The default-file option
' number lives in the shared g_intDefaultIniOptionNo, which is set on load and by the option
' buttons' handler and is stored on save.
Partial Public Class frmIniTab2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the controls from the ini file named by MyIniFile(""), passing a hard-coded default
    ''' with each read. Any raised error shows a message box, and Resume Next then carries on with
    ''' the following statement, so one bad value does not stop the remaining reads.
    ''' </summary>
    Public Sub LoadControlsFromRegistry()
        On Error GoTo err_Renamed

        Dim strTemp As String
        Dim i As Int16
        Dim intEMailCount As Int16


        Dim lngRet As Integer
        Dim strIniFileFullPath As String

        Dim strDefault As String
        Dim strSection As String
        Dim strKey As String

        strIniFileFullPath = MyIniFile("")
        ' The path is also shown in lblIniFile, and double-clicking that label copies the path to
        ' the clipboard.
        lblIniFile.Text = strIniFileFullPath

1:      txtResultsIni.Text = MyIniCon.MyGetSetting("ResultsOutlookIntegr", "Init", "ResIniFile", "C:\Results_Data\Results.Ini", strIniFileFullPath, False)
        txtResultsIni2.Text = MyIniCon.MyGetSetting("ResultsOutlookIntegr", "Init", "ResIniFile2", "C:\Results_Data\Results.Ini", strIniFileFullPath, False)
        txtResultsIni3.Text = MyIniCon.MyGetSetting("ResultsOutlookIntegr", "Init", "ResIniFile3", "C:\Results_Data\Results.Ini", strIniFileFullPath, False)
        txtResultsIni4.Text = MyIniCon.MyGetSetting("ResultsOutlookIntegr", "Init", "ResIniFile4", "C:\Results_Data\Results.Ini", strIniFileFullPath, False)
        txtResultsIni5.Text = MyIniCon.MyGetSetting("ResultsOutlookIntegr", "Init", "ResIniFile5", "C:\Results_Data\Results.Ini", strIniFileFullPath, False)

2:      txtResultsUser.Text = GetResultsUserID(strIniFileFullPath, "", False)
        ' The suffix scheme here, "" for the first slot and "2" to "5" for the others, is the same
        ' one the save routine uses for its ResUser and ResPWa keys.
        txtResultsUser2.Text = GetResultsUserID(strIniFileFullPath, "2", False)
        txtResultsUser3.Text = GetResultsUserID(strIniFileFullPath, "3", False)
        txtResultsUser4.Text = GetResultsUserID(strIniFileFullPath, "4", False)
        txtResultsUser5.Text = GetResultsUserID(strIniFileFullPath, "5", False)
        LogMe("1.04 Congifuration loading Passwords, file: [" & strIniFileFullPath & "]")

3:      txtResultsPW.Text = GetResultsPW(strIniFileFullPath, "")
        ' The save routine stores these under ResPWa keys in xx_crypt form, while the boxes are
        ' filled here through GetResultsPW.
        txtResultsPW2.Text = GetResultsPW(strIniFileFullPath, "2")
        txtResultsPW3.Text = GetResultsPW(strIniFileFullPath, "3")
        txtResultsPW4.Text = GetResultsPW(strIniFileFullPath, "4")
        txtResultsPW5.Text = GetResultsPW(strIniFileFullPath, "5")

        ' Val ignores the leading space that Str puts on the saved number, so " 3" gives 3. A
        ' value other than 1 to 5 or 9 checks no option button. Checking a button raises its
        ' CheckedChanged event, which writes the same number back into g_intDefaultIniOptionNo.
        g_intDefaultIniOptionNo = CInt(Val(MyIniCon.MyGetSetting("ResultsOutlookIntegr", "Init", "IniDefaultNo", "1", strIniFileFullPath, False)))
        If g_intDefaultIniOptionNo = 1 Then opIni1.Checked = True
        If g_intDefaultIniOptionNo = 2 Then opIni2.Checked = True
        If g_intDefaultIniOptionNo = 3 Then opIni3.Checked = True
        If g_intDefaultIniOptionNo = 4 Then opIni4.Checked = True
        If g_intDefaultIniOptionNo = 5 Then opIni5.Checked = True
        If g_intDefaultIniOptionNo = 9 Then opIni9.Checked = True

4:      txtResultsExe.Text = MyIniCon.MyGetSetting("ResultsOutlookIntegr", "Init", "ResExeFile", "C:\Program Files (x86)\Results Software\Results\Results.Exe", strIniFileFullPath, False)
5:      txtResultsWebExe.Text = MyIniCon.MyGetSetting("ResultsOutlookIntegr", "Init", "ResExeWebFile", "C:\Program Files\Results Software\Results CRM 2010\ResultsQuickAdd.Exe", strIniFileFullPath, False)
6:      chkPerNetworkID.CheckState = CInt(Val(MyIniCon.MyGetSetting("ResultsOutlookIntegr", "Init", "ResIDPerNetworkID", "0", strIniFileFullPath, False)))

9:      txtWebService.Text = MyIniCon.MyGetSetting("ResultsOutlookIntegr", "Init", "WebService", "<<Enter the WebService for R4W>>", strIniFileFullPath, False)

13:     intEMailCount = CInt(Val(MyIniCon.MyGetSetting("ResultsOutlookIntegr", "Init", "ResEMailCount", "0", strIniFileFullPath, False)))
14:     txtEMails.Text = ""
16:     For i = 1 To intEMailCount
            ' Reads ResEMail_1 through ResEMail_N, where N is ResEMailCount. A count of 0, or text
            ' that Val reads as 0, leaves the box empty. Each address is followed by CRLF, so the
            ' box ends in a blank line, which the save loop skips.
            strTemp = MyIniCon.MyGetSetting("ResultsOutlookIntegr", "Init", "ResEMail_" & (i), "", strIniFileFullPath, False)
            txtEMails.Text = txtEMails.Text & strTemp & vbCrLf
18:
        Next

20:     txtDfltContactType.Text = MyIniCon.MyGetSetting("ResultsOutlookIntegr", "Init", "ResDfltContType", "", strIniFileFullPath, False)
22:     txtDfltSource.Text = MyIniCon.MyGetSetting("ResultsOutlookIntegr", "Init", "ResDfltSource", "", strIniFileFullPath, False)
        txtActivityAssignTo.Text = MyIniCon.MyGetSetting("ResultsOutlookIntegr", "Init", "ActivityAssignTo", "", strIniFileFullPath, False)
        txtActivityStatus.Text = MyIniCon.MyGetSetting("ResultsOutlookIntegr", "Init", "ActivityStatus", "", strIniFileFullPath, False)
        strTemp = MyIniCon.MyGetSetting("ResultsOutlookIntegr", "Init", "ActivityCompleted", "N", strIniFileFullPath, False)
        ' Only "Y" or "y" checks the box, and the save side writes back Y or N.
        If strTemp.ToUpper = "Y" Then cbActivityCompleted.Checked = True Else cbActivityCompleted.Checked = False

23:     WhatOPB("_opbOutputTo", "OutputTo", strIniFileFullPath).Checked = True

24:     WhatOPB("_opbEditCal", "CalendarEdit", strIniFileFullPath).Checked = True

26:     WhatOPB("_opbEditUpd", "EditUpdates", strIniFileFullPath).Checked = True

28:     WhatOPB("_opbMatchEMail", "MatchEMail", strIniFileFullPath).Checked = True

31:     WhatOPB("_opbConfirm", "Confirm", strIniFileFullPath).Checked = True

35:     WhatOPB("_opbSaveMsg", "SaveMsg", strIniFileFullPath).Checked = True
        ' Each stored number picks the button named prefix_number, so SaveBody = 1 checks
        ' _opbSaveBody_1. NoActivity alone passes "1" as its default instead of "0".
        WhatOPB("_opbSaveBody", "SaveBody", strIniFileFullPath).Checked = True
        WhatOPB("_opbNoActivity", "NoActivity", strIniFileFullPath, "1").Checked = True

36:     WhatOPB("_opbQANewMsg", "QANewMsg", strIniFileFullPath).Checked = True

        ' From here on, errors are no longer routed to the handler below, so a failure in the
        ' final LogMe goes to the caller.
        On Error GoTo 0
88:

90:     LogMe("1.03 Congifuration loaded into ini form")

        Exit Sub
err_Renamed:
        MsgBox("error in load controls 22154 " & Erl() & " " & ErrorToString())
        ' Each error produces its own message box before execution resumes after the failing
        ' statement, so several failures show several boxes.
        Resume Next

    End Sub

    ''' <summary>
    ''' Finds the radio button for a stored setting. The container name is "frm", plus v_strButName
    ''' from its fifth character, plus "2". The button name is v_strButName, an underscore and the
    ''' stored number, so "_opbOutputTo" with a stored 1 gives container frmOutputTo2 and button
    ''' _opbOutputTo_1. When neither frmOptions nor Frame1 holds that pair, it shows a message box
    ''' and returns Nothing.
    ''' </summary>
    Public Function WhatOPB(ByVal v_strButName As String, _
                   ByVal v_strIniString As String, _
                   ByVal v_strIniFile As String, _
                   Optional ByVal o_strDfltBut As String = "0") As RadioButton

        ' If a container is missing, the chained .Controls call raises on Nothing. Resume Next
        ' skips that assignment, so opb stays Nothing and the Frame1 lookup below runs as a
        ' fallback.
        On Error Resume Next

        Dim strFrame As String
        Dim lngRet As Integer
        Dim intRadio As Int32
        Dim strSection As String
        Dim strKey As String
        Dim opb As RadioButton

2:      strFrame = "frm" & Mid(v_strButName, 5) & "2"

10:     intRadio = Val(MyIniCon.MyGetSetting("ResultsOutlookIntegr", "Init", v_strIniString, o_strDfltBut, v_strIniFile, False))

20:     opb = CType(frmOptions.Controls(strFrame).Controls(v_strButName & "_" & intRadio), RadioButton)

22:     If opb Is Nothing Then
25:         opb = CType(Frame1.Controls(strFrame).Controls(v_strButName & "_" & intRadio), RadioButton)
        End If

        On Error GoTo 0

        If opb Is Nothing Then
            MsgBox("What OPB Failed to Cast: [" & strFrame & "] but [" & v_strButName & "]")
        End If

        ' LoadControlsFromRegistry sets .Checked on the result directly, so a Nothing result
        ' raises there and goes to that routine's error handler.
        WhatOPB = opb

    End Function

    ''' <summary>
    ''' Writes the controls into v_strUserFile under section "Init". It returns True, or False when
    ''' a password fails the round-trip check or any statement raises, and writes completed before
    ''' an error are not undone here. The keys mirror the load routine's, except that user names and
    ''' passwords are written to ResUser and ResPWa keys, while the load routine fills those boxes
    ''' through GetResultsUserID and GetResultsPW.
    ''' </summary>
    Public Function SaveControlsToIniFile(ByRef v_strUserFile As String) As Boolean
        Dim strTemp As String
        Dim lngPos As Integer
        Dim strEMail As String
        Dim strEMailGroups As String
        Dim intEMailCount As Int16

1000:   On Error GoTo err_Renamed

        Dim lngRet As Integer
        Dim bOK As Boolean
        Dim strSection As String
        Dim strKey As String
        Dim strValue2 As String

        Dim strDefault As String


        Dim intPW As Int32
        Dim lngSaveBody As Int32
        Dim blnSaveMsg As Boolean

        bOK = True


        intPW = 0
        ' All five boxes are checked before the first write, so a password that does not come back
        ' unchanged from xx_crypt followed by xx_uncrypt aborts with nothing saved. Each box is
        ' trimmed in place, and the trimmed text is what gets encrypted later.
        For Each txtTemp In New TextBox() {txtResultsPW, txtResultsPW2, txtResultsPW3, txtResultsPW4, txtResultsPW5}
            intPW = intPW + 1
            txtTemp.Text = Trim(txtTemp.Text)
            If xx_uncrypt(xx_crypt(txtTemp.Text)) <> txtTemp.Text Then
                MsgBox("Could not encrypt password # " & intPW & "[" & txtTemp.Text & "].  Please try a different password.  Settings not saved.")
                Return False
            End If
        Next

2000:   strDefault = txtResultsIni.Text

2005:   strSection = "Init"
        strKey = "ResIniFile"
        strTemp = txtResultsIni.Text
        strValue2 = strTemp
        MyIniCon.MySaveSetting(v_strUserFile, strSection, strKey, strValue2)
        txtResultsIni.Text = strValue2

2011:   strSection = "Init"
        strKey = "ResIniFile2"
        strTemp = txtResultsIni2.Text
        strValue2 = strTemp
        MyIniCon.MySaveSetting(v_strUserFile, strSection, strKey, strValue2)

2021:   strSection = "Init"
        strKey = "ResIniFile3"
        strTemp = txtResultsIni3.Text
        strValue2 = strTemp
        MyIniCon.MySaveSetting(v_strUserFile, strSection, strKey, strValue2)

        strSection = "Init"
        strKey = "ResIniFile4"
        strTemp = txtResultsIni4.Text
        strValue2 = strTemp
        MyIniCon.MySaveSetting(v_strUserFile, strSection, strKey, strValue2)

        strSection = "Init"
        strKey = "ResIniFile5"
        strTemp = txtResultsIni5.Text
        strValue2 = strTemp
        MyIniCon.MySaveSetting(v_strUserFile, strSection, strKey, strValue2)

3000:   strSection = "Init"
        strKey = "ResUser"
        strTemp = txtResultsUser.Text
        strValue2 = strTemp
        MyIniCon.MySaveSetting(v_strUserFile, strSection, strKey, strValue2)

        strSection = "Init"
        strKey = "ResUser2"
        strTemp = txtResultsUser2.Text
        strValue2 = strTemp
        MyIniCon.MySaveSetting(v_strUserFile, strSection, strKey, strValue2)

        strSection = "Init"
        strKey = "ResUser3"
        strTemp = txtResultsUser3.Text
        strValue2 = strTemp
        MyIniCon.MySaveSetting(v_strUserFile, strSection, strKey, strValue2)

        strSection = "Init"
        strKey = "ResUser4"
        strTemp = txtResultsUser4.Text
        strValue2 = strTemp
        MyIniCon.MySaveSetting(v_strUserFile, strSection, strKey, strValue2)

        strSection = "Init"
        strKey = "ResUser5"
        strTemp = txtResultsUser5.Text
        strValue2 = strTemp
        MyIniCon.MySaveSetting(v_strUserFile, strSection, strKey, strValue2)

4000:   strSection = "Init"
        strKey = "ResPWa"
        strTemp = txtResultsPW.Text
        ' Only the encrypted form is written, and the plain text stays in the box.
        strValue2 = xx_crypt(strTemp)
        MyIniCon.MySaveSetting(v_strUserFile, strSection, strKey, strValue2)

        strSection = "Init"
        strKey = "ResPWa2"
        strTemp = txtResultsPW2.Text
        strValue2 = xx_crypt(strTemp)
        MyIniCon.MySaveSetting(v_strUserFile, strSection, strKey, strValue2)

        strSection = "Init"
        strKey = "ResPWa3"
        strTemp = txtResultsPW3.Text
        strValue2 = xx_crypt(strTemp)
        MyIniCon.MySaveSetting(v_strUserFile, strSection, strKey, strValue2)

        strSection = "Init"
        strKey = "ResPWa4"
        strTemp = txtResultsPW4.Text
        strValue2 = xx_crypt(strTemp)
        MyIniCon.MySaveSetting(v_strUserFile, strSection, strKey, strValue2)

        strSection = "Init"
        strKey = "ResPWa5"
        strTemp = txtResultsPW5.Text
        strValue2 = xx_crypt(strTemp)
        MyIniCon.MySaveSetting(v_strUserFile, strSection, strKey, strValue2)


4100:   strSection = "Init"
        strKey = "IniDefaultNo"
        ' Str adds a leading space to a non-negative number, so 3 is stored as " 3", and the load
        ' side reads it back with Val.
        strTemp = Str(g_intDefaultIniOptionNo)
        MyIniCon.MySaveSetting(v_strUserFile, strSection, strKey, strTemp)

4200:   strSection = "Init"
        strKey = "WebService"
        strTemp = txtWebService.Text
        strValue2 = strTemp
        MyIniCon.MySaveSetting(v_strUserFile, strSection, strKey, strValue2)

        strSection = "Init"
        strKey = "ResExeFile"
        strTemp = txtResultsExe.Text
        strValue2 = strTemp
        MyIniCon.MySaveSetting(v_strUserFile, strSection, strKey, strValue2)

        strSection = "Init"
        strKey = "ResExeWebFile"
        strTemp = txtResultsWebExe.Text
        strValue2 = strTemp
        MyIniCon.MySaveSetting(v_strUserFile, strSection, strKey, strValue2)

4300:   Call MySaveSetting_Radio("_opbOutputTo", v_strUserFile, "Init", "OutputTo")

4400:   Call MySaveSetting_Radio("_opbEditCal", v_strUserFile, "Init", "CalendarEdit")


4500:   strEMailGroups = txtEMails.Text & vbCrLf
        ' Splits the box text on CRLF, and the CRLF appended above gives the last line a
        ' terminator so the loop sees it. intEMailCount starts at 0, and blank lines neither get
        ' saved nor advance the numbering. For example, "a@x", "", "b@y" is saved as ResEMail_1 =
        ' a@x and ResEMail_2 = b@y, with ResEMailCount " 2".
        lngPos = InStr(strEMailGroups, vbCrLf)
        While lngPos
            strEMail = Strings.Left(strEMailGroups, lngPos - 1)
            strEMailGroups = Mid(strEMailGroups, lngPos + 2)
            If Len(strEMail) Then
                intEMailCount = intEMailCount + 1
                MyIniCon.MySaveSetting(v_strUserFile, "Init", "ResEMail_" & (intEMailCount), strEMail)
            End If
            lngPos = InStr(strEMailGroups, vbCrLf)
        End While
        ' Keys numbered above the new count are not rewritten here, but the load side reads only
        ' up to ResEMailCount, so they are not shown.
        MyIniCon.MySaveSetting(v_strUserFile, "Init", "ResEMailCount", Str(intEMailCount))


5000:   strSection = "Init"
        strKey = "ActivityAssignTo"
        strValue2 = txtActivityAssignTo.Text
        MyIniCon.MySaveSetting(v_strUserFile, strSection, strKey, strValue2)
        txtActivityAssignTo.Text = strValue2

        strSection = "Init"
        strKey = "ActivityStatus"
        strValue2 = txtActivityStatus.Text
        MyIniCon.MySaveSetting(v_strUserFile, strSection, strKey, strValue2)
        txtActivityStatus.Text = strValue2

        strSection = "Init"
        strKey = "ActivityCompleted"
        ' Stored as Y or N to match the case-insensitive "Y" test on load.
        strValue2 = IIf(cbActivityCompleted.Checked = True, "Y", "N").ToString
        MyIniCon.MySaveSetting(v_strUserFile, strSection, strKey, strValue2)


6000:   strSection = "Init"
        strKey = "ResDfltContType"
        strValue2 = txtDfltContactType.Text
        MyIniCon.MySaveSetting(v_strUserFile, strSection, strKey, strValue2)


        strSection = "Init"
        strKey = "ResDfltSource"
        strValue2 = txtDfltSource.Text
        MyIniCon.MySaveSetting(v_strUserFile, strSection, strKey, strValue2)

6500:   Call MySaveSetting_Radio("_opbEditUpd", v_strUserFile, "Init", "EditUpdates")

7000:   Call MySaveSetting_Radio("_opbMatchEMail", v_strUserFile, "Init", "MatchEMail")


7100:   Call MySaveSetting_Radio("_opbConfirm", v_strUserFile, "Init", "Confirm")
        ' Each pair is saved as "0" when its _0 button is checked and "1" otherwise, and on load
        ' WhatOPB turns that value back into the _0 or _1 button.
        Call MySaveSetting_Radio("_opbSaveMsg", v_strUserFile, "Init", "SaveMsg")
        Call MySaveSetting_Radio("_opbSaveBody", v_strUserFile, "Init", "SaveBody")
        Call MySaveSetting_Radio("_opbNoActivity", v_strUserFile, "Init", "NoActivity")

7300:   MyIniCon.MySaveSetting(v_strUserFile, "Init", "ResIDPerNetworkID", CType(chkPerNetworkID.CheckState, String))

7400:   Call MySaveSetting_Radio("_opbQANewMsg", v_strUserFile, "Init", "QANewMsg")

        LogMe("1.02 SavecontrolsToIniFile done, ResIniFile set to [" & txtResultsIni.Text & "]")
        MyDoEvents()
        MyDoEvents()
        MyDoEvents()

        SaveControlsToIniFile = bOK

        Exit Function

err_Renamed:
        ' The message includes the target file and strDefault, which holds the first ini path,
        ' taken from txtResultsIni before the first write.
        MsgBox("Error In Save Controls (4): " & Erl() & " " & Err.Description _
            & vbCrLf & "[" & v_strUserFile & "]" _
            & "[" & strDefault & "]")
        SaveControlsToIniFile = False

    End Function

    ''' <summary>
    ''' One handler serves all five browse buttons, and the last character of the button's name
    ''' picks the box. cmdBrowseIni3 gives 3 and so txtResultsIni3, while cmdBrowseIni ends in a
    ''' letter, so Val returns 0 and the default txtResultsIni is kept.
    ''' </summary>
    Private Sub cmdBrowseIni_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBrowseIni.Click, cmdBrowseIni2.Click, cmdBrowseIni3.Click, cmdBrowseIni4.Click, cmdBrowseIni5.Click
        Dim Cancel As Short = 0
        Dim i As Int16


        Dim strTemp As String



        Dim oTxt As TextBox
        Dim oDlg As OpenFileDialog
        Dim cmd As Button = CType(eventSender, System.Windows.Forms.Button)
        i = CInt(Val(Strings.Right(cmd.Name, 1)))

        oTxt = txtResultsIni
        If i = 2 Then oTxt = txtResultsIni2
        If i = 3 Then oTxt = txtResultsIni3
        If i = 4 Then oTxt = txtResultsIni4
        If i = 5 Then oTxt = txtResultsIni5

        strTemp = ""

        oDlg = dlgConfigOpen
if1:

        oDlg.Title = "Select/Identify Results.Ini File"

        ' Seeding FileName with the box's current path opens the dialog with that file selected.
        oDlg.FileName = oTxt.Text

        oDlg.Filter = "Results Ini File (*.INI)|*.INI"
        oDlg.FilterIndex = 1

        oDlg.CheckFileExists = True
        oDlg.CheckPathExists = True
        oDlg.ShowReadOnly = False
        oDlg.ShowDialog()
        ' The dialog result is not read. After a cancel, FileName keeps its preset, which here is
        ' the box's own text, so that text is written back unchanged. A name without a backslash
        ' or the platform's directory separator leaves the box as it was.
        If InStr(1, oDlg.FileName, "\", CompareMethod.Text) = 0 AndAlso InStr(1, oDlg.FileName, IO.Path.DirectorySeparatorChar, CompareMethod.Text) = 0 Then Exit Sub

        oTxt.Text = oDlg.FileName
        MyDoEvents()

        oDlg = Nothing

    End Sub


    ''' <summary>
    ''' Uses the same dlgConfigOpen instance as the other browse handlers, so each handler resets
    ''' every dialog property it relies on before showing the dialog.
    ''' </summary>
    Private Sub cmdBrowseExe_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBrowseExe.Click
        Dim Cancel As Short = 0


        Dim strTemp As String



        Dim oDlg As OpenFileDialog

        strTemp = ""

        oDlg = dlgConfigOpen
if1:

        oDlg.Title = "Select/Identify Path to Results Executable"

        oDlg.FileName = "Results.Exe"

        ' The filter pattern is the exact file name, so only files named Results.Exe are listed.
        oDlg.Filter = "Results Exe File (Results.Exe)|Results.Exe"
        oDlg.FilterIndex = 1

        oDlg.CheckFileExists = True
        oDlg.CheckPathExists = True
        oDlg.ShowReadOnly = False
        oDlg.ShowDialog()
if2:
        ' The preset name has no backslash or directory separator, so a cancelled dialog exits
        ' here and the path box keeps its value.
        If InStr(1, oDlg.FileName, "\", CompareMethod.Text) = 0 AndAlso InStr(1, oDlg.FileName, IO.Path.DirectorySeparatorChar, CompareMethod.Text) = 0 Then Exit Sub

        txtResultsExe.Text = oDlg.FileName
        Application.DoEvents()
        oDlg = Nothing

    End Sub


    Private Sub cmdBrowseWExe_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBrowseWExe.Click
        Dim Cancel As Short = 0


        Dim strTemp As String



        Dim oDlg As OpenFileDialog

        strTemp = ""

        oDlg = dlgConfigOpen
if1:

        oDlg.Title = "Select/Identify Path to Results Web QuickAdd Executable"

        oDlg.FileName = "ResultsQuickAdd.Exe"

        ' Uses the same exact-name filter idea as the Results.Exe browser, here for
        ' ResultsQuickAdd.Exe, and the chosen path goes to txtResultsWebExe.
        oDlg.Filter = "Results Exe File (ResultsQuickAdd.Exe)|ResultsQuickAdd.Exe"
        oDlg.FilterIndex = 1

        oDlg.CheckFileExists = True
        oDlg.CheckPathExists = True
        oDlg.ShowReadOnly = False
        oDlg.ShowDialog()
if2:
        ' The preset name has no backslash or directory separator, so a cancelled dialog exits
        ' here and the path box keeps its value.
        If InStr(1, oDlg.FileName, "\", CompareMethod.Text) = 0 AndAlso InStr(1, oDlg.FileName, IO.Path.DirectorySeparatorChar, CompareMethod.Text) = 0 Then Exit Sub

        txtResultsWebExe.Text = oDlg.FileName
        Application.DoEvents()

        oDlg = Nothing

    End Sub

    Private Sub TabStrip1_Click()

    End Sub

    ''' <summary>
    ''' Uppercases each typed character before the box receives it, and a character whose code is 0
    ''' is marked handled so it is not inserted. Text pasted into the box does not pass through
    ''' KeyPress and keeps its case.
    ''' </summary>
    Private Sub txtDfltContactType_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtDfltContactType.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        KeyAscii = Asc(UCase(Chr(KeyAscii)))
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub


    ''' <summary>
    ''' Applies the same uppercase rule as the txtDfltContactType handler.
    ''' </summary>
    Private Sub txtDfltSource_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtDfltSource.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        KeyAscii = Asc(UCase(Chr(KeyAscii)))
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the window title. It first cuts off any earlier "For Network User:" suffix, then
    ''' appends the current network user name when chkPerNetworkID is not unchecked.
    ''' </summary>
    Public Sub ShowHideNetworkID()

        Dim strHold As String
        Dim strNetworkID As String

        strNetworkID = GetNetworkUserName()

        strHold = Me.Text

        ' Appending the marker to the searched text guarantees that InStr finds it. A title
        ' without the marker gives its length plus one and is kept whole, while "Settings   For
        ' Network User: X" is cut and trimmed to "Settings".
        strHold = Trim(Strings.Left(strHold, (InStr(strHold & "For Network User:", "For Network User:") - 1)))

        ' CheckState is tested as a number, so Indeterminate (2) shows the name just as Checked
        ' (1) does.
        If chkPerNetworkID.CheckState Then
            strHold = strHold & "   For Network User: " & strNetworkID
        End If

        Me.Text = strHold
        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Runs on every state change, including one made when the load routine sets the box from
    ''' ResIDPerNetworkID, so the title follows the loaded value.
    ''' </summary>
    Private Sub chkPerNetworkID_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkPerNetworkID.CheckStateChanged
        Call ShowHideNetworkID()
    End Sub

    Private Sub lblIniFile_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblIniFile.DoubleClick
        My.Computer.Clipboard.SetText(lblIniFile.Text)
    End Sub


    Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click
        MsgBox("Help form needed")
    End Sub

    ''' <summary>
    ''' Finds a group's _0 button with the same container rule as WhatOPB, "frm" plus the name from
    ''' its fifth character plus "2", trying frmOptions first and then Frame1. It saves "0" under
    ''' v_strKey when that button is checked and "1" when it is not.
    ''' </summary>
    Sub MySaveSetting_Radio(ByVal v_strButName As String, ByVal v_strUserFile As String, ByVal v_strSection As String, ByRef v_strKey As String)

        Dim strFrame As String = ""
        Dim opb As System.Windows.Forms.RadioButton


        On Error Resume Next


2:      strFrame = "frm" & Mid(v_strButName, 5) & "2"

6:      opb = CType(frmOptions.Controls(strFrame).Controls(v_strButName & "_0"), RadioButton)

7:      If opb Is Nothing Then
            opb = CType(Frame1.Controls(strFrame).Controls(v_strButName & "_0"), RadioButton)
        End If

        If opb Is Nothing Then
            Dim strControls As String = ""
            ' When the lookup fails, the message lists the names of frmOptions controls from index
            ' 1 to Count - 5, two per line, since a line break follows each odd index.
            For n As Int32 = 1 To frmOptions.Controls.Count - 5
                strControls = strControls & frmOptions.Controls(n).Name & "  -  "
                If (n Mod 2) <> 0 Then strControls = strControls & vbCrLf
            Next
            MsgBox("Cast Failure in SaveSettings Frame: [" & strFrame & "] but [" & v_strButName & "_0]" & vbCrLf _
                & strControls)

        End If
11:
        ' The stored text is the suffix of the checked button in a pair, so a checked
        ' _opbConfirm_1 gives "1".
        Dim strTemp As String = IIf(opb.Checked, "0", "1").ToString
21:     MyIniCon.MySaveSetting(v_strUserFile, v_strSection, v_strKey, strTemp)

    End Sub

    Private Sub cmdExit2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit2.Click
        ' Unlike Close, Hide keeps the form instance and the values in its controls.
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Shared by all six default-file option buttons, this handler turns the last character of the
    ''' sender's name into the number, so opIni9 gives 9.
    ''' </summary>
    Private Sub opIni1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles opIni9.CheckedChanged, opIni5.CheckedChanged, opIni4.CheckedChanged, opIni3.CheckedChanged, opIni2.CheckedChanged, opIni1.CheckedChanged
        Dim ck As RadioButton
        ck = sender
        g_intDefaultIniOptionNo = Val(Strings.Right(ck.Name, 1))
    End Sub

    Private Sub _opbSaveMsg_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _opbSaveMsg_1.CheckedChanged, _opbSaveMsg_0.CheckedChanged


    End Sub

    ''' <summary>
    ''' Returns False when _opbNoActivity_0 and _opbSaveMsg_1 are both checked, which under the save
    ''' convention is NoActivity = 0 with SaveMsg = 1. In that case it first switches SSTab1 to its
    ''' second tab, colours both labels red and shows a message. The labels are reset to black at
    ''' the start of each call, so a later passing call clears the red.
    ''' </summary>
    Public Overloads Function ValidateSettings() As Boolean
        Dim strMsg As String
        Dim bOK As Boolean = True
        lblEMailAsActivity.ForeColor = Color.Black
        lblEmailAsDocument.ForeColor = Color.Black
        If _opbNoActivity_0.Checked And _opbSaveMsg_1.Checked Then
            bOK = False
            SSTab1.SelectedIndex = 1
            lblEMailAsActivity.ForeColor = Color.Red
            lblEmailAsDocument.ForeColor = Color.Red
            MyDoEvents()
            strMsg = "Please answer either Yes to 'Create a Document', or No to 'Do Not create an Activity'"
            MsgBox(strMsg, MsgBoxStyle.OkOnly, "QuickAdd entry validation")
        End If
        ValidateSettings = bOK
    End Function

End Class
