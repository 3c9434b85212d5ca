' Reads and writes private-profile INI settings through the Win32 profile-string calls, and loads
' every QuickAdd option into the shared IniTabData structure. LoadIniTabFromINI is the main
' consumer: it resolves the INI path with MyIniFile(""), reads each key through MyGetSetting
' (which calls GetIniParam), then sets the RedemptionLoader DLL paths from the loaded values.
' MySaveSetting writes the other way, through WriteIniParam, into the file named by MyIniFileOut.
' The xx_ functions are reversible character codings kept alongside.
Imports QA_VSTO_2010.Redemption

Module MyIniCon
    ''' <summary>
    ''' Set by LoadIniTabFromINI; 9 there means the Results INI, user and password are not read, and
    ''' 1 maps to key names with no suffix.
    ''' </summary>
    Public g_intDefaultIniOptionNo As Integer


    Function GetIniParam(ByVal v_strIniFile As String, ByVal v_strSection As String, ByVal v_strParam As String, ByVal v_strDefault As String) As String
        Dim l_strValue As String
        Dim l_intLen As Short
        Dim l_intSize As Short
        Dim l_strDefaultReturn As String

        ' Start at 200 chars and double while the call fills the buffer. The sizes run 200, 400 …
        ' 12800, then 25600, and the loop stops there because 25600 exceeds Short.MaxValue \ 2.
        ' This also keeps the Short from overflowing on the next doubling.
        l_intSize = 200
        Do
            l_strValue = Space$(l_intSize)
            l_intLen = GetPrivateProfileString(v_strSection, v_strParam, v_strDefault, l_strValue, l_intSize, v_strIniFile)
            ' A returned length of size-1 means the value may have been cut off. Any shorter
            ' length means it fit.
            If l_intLen < l_intSize - 1 Or l_intSize > Short.MaxValue \ 2 Then Exit Do
            l_intSize = l_intSize * 2
        Loop
        l_strDefaultReturn = Left$(l_strValue, l_intLen)

        GetIniParam = l_strDefaultReturn
    End Function

    Sub WriteIniParam(ByVal v_strIniFile As String, ByVal v_strSection As String, ByVal v_strParam As String, ByVal v_strVlu As String)
        Dim l_intLen As Short

        l_intLen = WritePrivateProfileString(v_strSection, v_strParam, v_strVlu, v_strIniFile)
        ' A zero return from the write call is the failure case. It is turned into an exception so
        ' MySaveSetting's handler can report it.
        If l_intLen = 0 Then Throw New System.ComponentModel.Win32Exception()
    End Sub

    Public Function MyGetSetting(ByRef v_strSectionName As String, ByRef v_strSection As String,
                          ByRef v_strKey As String, ByRef v_strDefault As String,
                          v_strIniFile As String,
                          Optional ByVal v_blnDebug As Boolean = False) As String

        Dim l_strReturn As String

        On Error GoTo L0
10:
        ' An empty file name falls back to the default INI path. Because the parameter is ByVal,
        ' the caller's variable is not changed.
        If v_strIniFile = "" Then
20:
            v_strIniFile = MyIniFile("")
30:
        End If
40:
42:
        l_strReturn = GetIniParam(v_strIniFile, v_strSection, v_strKey, v_strDefault)
48:
        If v_blnDebug Then
50:
            MsgBox("From ini file: " & v_strIniFile &
                            " [" & l_strReturn & "] for " & v_strKey)
52:
        End If
        MyGetSetting = l_strReturn
        Exit Function
L0:
        ' Erl gives the last numeric label passed. After the message, execution resumes at the
        ' next statement, so the function can return an empty result instead of failing.
        MsgBox("Please report problem MGS " & Erl() & " " & ErrorToString())
        Resume Next
        Resume Next
    End Function
    Public Sub MySaveSetting(ByVal v_strUserFile As String, ByVal v_strSection As String,
                              ByRef v_strKey As String, ByRef v_strSetting As String)

        Dim l_strFile As String

        On Error GoTo errorhandler
20:
        ' Saving goes to the file from MyIniFileOut, which is not necessarily the file
        ' MyGetSetting reads from.
        l_strFile = MyIniFileOut(v_strUserFile)
        Call WriteIniParam(l_strFile, v_strSection,
                                             v_strKey, v_strSetting)
        Exit Sub
40:
errorhandler:
50:
        MsgBox("Error saving settings to " & v_strUserFile & " - " & MyIniFileOut(v_strUserFile) & vbNewLine & Err.Description)
60:
        Resume Next
    End Sub

    Public Function xx_uncrypt2(ByVal v_strWord As String) As String

        Dim l_strReturnWord As String
        Dim l_intRnd As Short
        Dim l_lngChar As Short
        Dim i As Short
        Dim l_blnMinus As Boolean
        Dim l_strChar As String
        Dim l_intLength As Short

        l_strReturnWord = ""
        ' Input is upper-cased and trimmed before decoding. The first character chooses the seed,
        ' and the remaining characters are the coded text.
        v_strWord = Trim(UCase(v_strWord))

        If Len(v_strWord) > 0 Then
            l_intRnd = InStr("0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ&_:.()<>+-*&^%$#@!=\/?,{}[]", Mid$(v_strWord, 1, 1))
            ' Rnd(-1) followed by Randomize(seed) resets the generator, so the same first
            ' character always produces the same random sequence and decoding can be repeated.
            Rnd(-1)
            Randomize(l_intRnd)
            l_blnMinus = False
            l_intLength = Len(Trim(v_strWord))
            For i = 2 To l_intLength
                l_strChar = Mid$(v_strWord, i, 1)
                ' Each "-" is a marker, not output. It flips a mode that lowers the following
                ' lookup positions by 26.
                If l_strChar = "-" Then
                    l_blnMinus = Not l_blnMinus
                Else
                    If Not l_blnMinus Then
                        l_lngChar = InStr("0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ&_:.()<>+-*&^%$#@!=\/?,{}[]", l_strChar)
                    Else
                        l_lngChar = InStr("0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ&_:.()<>+-*&^%$#@!=\/?,{}[]", l_strChar) - 26
                    End If
                    ' Subtracts a random 1 to 26 and adds 26. For example, position 5 with a draw
                    ' of 3 gives 28, which selects the 28th character of the table. Results of 0
                    ' or below add nothing to the output.
                    l_lngChar = l_lngChar - Int(26 * Rnd() + 1) + 26
                    If l_lngChar > 0 Then
                        l_strReturnWord = l_strReturnWord & Mid$("0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ&_:.()<>+-*&^%$#@!=\/?,{}[]", l_lngChar, 1)
                    End If
                End If

            Next i
        End If
        xx_uncrypt2 = l_strReturnWord

    End Function

    Public Sub LoadIniTabFromINI()
        Dim i As Short
        Dim g_intNoOfEmails As Short
        Dim l_strTit As String

        Dim l_strIniFile As String

        On Error GoTo LoadIniTabData_Error
        l_strIniFile = MyIniFile("")

        IniTabData.lblIniFile = l_strIniFile

        LogMe("Load INI: QuickAdd Ini file is: " & l_strIniFile)
        ' Each option array is given indexes 0 to 5. An INI value outside that range raises an
        ' error, which the handler reports before carrying on.
        ReDim IniTabData.opbSaveMsg(5)
        ReDim IniTabData.opbOutputTo(5)
        ReDim IniTabData.opbEditCal(5)
        ReDim IniTabData.opbEditUpd(5)
        ReDim IniTabData.opbMatchEMail(5)
        ReDim IniTabData.obpConfirm(5)
        ReDim IniTabData.opbQANewMsg(5)
        ReDim IniTabData.opbSaveBody(5)

10:
        g_intDefaultIniOptionNo = MyGetSetting("ResultsOutlookIntegr", "Init", "IniDefaultNo", "1", l_strIniFile)
12:
        If Not g_intDefaultIniOptionNo = 9 Then
14:
            l_strTit = Trim(Str(g_intDefaultIniOptionNo))
16:
            ' Option 1 uses the bare key names, so option 1 reads "ResIniFile" while option 2
            ' reads "ResIniFile2".
            If l_strTit = "1" Then l_strTit = ""
18:
            With IniTabData
                .txtResultsIni = MyGetSetting("ResultsOutlookIntegr", "Init", "ResIniFile" & l_strTit, "C:\Results_Data\Results2010.Ini", l_strIniFile)
            End With
20:
            IniTabData.txtResultsUser = GetResultsUserID(l_strIniFile, l_strTit, False)
23:
            IniTabData.txtResultsPW = GetResultsPW(l_strIniFile, l_strTit)
        End If
        LogMe("Loaded IniTabData: " & g_intDefaultIniOptionNo & " Ini, User [" & IniTabData.txtResultsIni & "][" & IniTabData.txtResultsUser & "]")

36:
        With IniTabData
            .chkPerNetworkID = Val(MyGetSetting("ResultsOutlookIntegr", "Init", "ResIDPerNetworkID", "0", l_strIniFile))
40:
            .txtResultsExe = MyGetSetting("ResultsOutlookIntegr", "Init", "ResExeFile", "C:\Program Files\Results Software\Results CRM 2010\Results.Exe", l_strIniFile)
50:
            .txtResultsWebExe = MyGetSetting("ResultsOutlookIntegr", "Init", "ResExeWebFile", "C:\Program Files\Results Software\Results CRM 2010\ResultsQuickAdd.Exe", l_strIniFile)
90:
            .txtWebService = MyGetSetting("ResultsOutlookIntegr", "Init", "WebService", "<<Enter the WebService for R4W (as per the R4W installation instructions.)>>", l_strIniFile)
130:
            'Load Emails (Not loadded into passed setup object as a bit extra than basic configuration to set up
            g_intNoOfEmails = Val(MyGetSetting("ResultsOutlookIntegr", "Init", "ResEMailCount", "0", l_strIniFile))
            .txtEMails = ""
            For i = 1 To g_intNoOfEmails
                l_strTit = MyGetSetting("ResultsOutlookIntegr", "Init", "ResEMail_" & i, "", l_strIniFile)
                .txtEMails = .txtEMails & l_strTit & vbNewLine
            Next i
200:
            .txtDfltContactType = MyGetSetting("ResultsOutlookIntegr", "Init", "ResDfltContType", "", l_strIniFile)
            .txtDfltSource = MyGetSetting("ResultsOutlookIntegr", "Init", "ResDfltSource", "", l_strIniFile)

            ' For each option group, only the index read from the INI is set to True, which marks
            ' the stored choice.
            .opbOutputTo(Val(MyGetSetting("ResultsOutlookIntegr", "Init", "OutputTo", "0", l_strIniFile))) = True
            .opbEditCal(Val(MyGetSetting("ResultsOutlookIntegr", "Init", "CalendarEdit", "0", l_strIniFile))) = True

            .txtActivityAssignTo = MyGetSetting("ResultsOutlookIntegr", "Init", "ActivityAssignTo", "", l_strIniFile)
            .txtActivityStatus = MyGetSetting("ResultsOutlookIntegr", "Init", "ActivityStatus", "", l_strIniFile)
            .txtActivityCompleted = MyGetSetting("ResultsOutlookIntegr", "Init", "ActivityCompleted", "", l_strIniFile)
            ' The sense is inverted here: a stored "0" gives "Y", and any other value, including
            ' the default "1", gives "N".
            .txtNoActivity = IIf(MyGetSetting("ResultsOutlookIntegr", "Init", "NoActivity", "1", l_strIniFile) = "0", "Y", "N")
260:
            .opbEditUpd(Val(MyGetSetting("ResultsOutlookIntegr", "Init", "EditUpdates", "0", l_strIniFile))) = True
            .opbMatchEMail(Val(MyGetSetting("ResultsOutlookIntegr", "Init", "MatchEMail", "1", l_strIniFile))) = True
            .obpConfirm(Val(MyGetSetting("ResultsOutlookIntegr", "Init", "Confirm", "0", l_strIniFile))) = True
350:
            .opbSaveMsg(Val(MyGetSetting("ResultsOutlookIntegr", "Init", "SaveMsg", "0", l_strIniFile))) = True
            .opbSaveBody(Val(MyGetSetting("ResultsOutlookIntegr", "Init", "SaveBody", "0", l_strIniFile))) = True
360:
            .opbQANewMsg(Val(MyGetSetting("ResultsOutlookIntegr", "Init", "QANewMsg", "1", l_strIniFile))) = True
            .blnLoaded = True
        End With

        'v3.4.2.440 Read the path
750:
        ' The DLL folder comes from the Results exe path by default. When output option 1 is
        ' chosen, a web-service value containing a backslash after its first character wins;
        ' otherwise the web exe path is used.
        l_strTit = StripPath(IniTabData.txtResultsExe)
760:
        If IniTabData.opbOutputTo(1) Then
            If InStr(IniTabData.txtWebService, "\") > 1 Then
770:
                l_strTit = StripPath(IniTabData.txtWebService)
            Else
                l_strTit = StripPath(IniTabData.txtResultsWebExe)
            End If
        End If

        'v3.4.2.580 set the DLL location
800:
        RedemptionLoader.DllLocation32Bit = l_strTit & "Redemption.dll"
        RedemptionLoader.DllLocation64Bit = l_strTit & "Redemption64.dll"

        ' A second pair of DLL locations is built from the Results INI path, so the loader has
        ' another place to look.
        l_strTit = StripPath(IniTabData.txtResultsIni)
        RedemptionLoader.DllLocation32Bit2 = l_strTit & "Redemption.dll"
        RedemptionLoader.DllLocation64Bit2 = l_strTit & "Redemption64.dll"

980:
        LogMe("Congifuration Loaded into ini data, Results Exe: [" & IniTabData.txtResultsExe & "]")
        LogMe("Dll Locations: [" & RedemptionLoader.DllLocation32Bit & "][" & RedemptionLoader.DllLocation64Bit & "]")
        Exit Sub

LoadIniTabData_Error:
        MsgBox("error in load IniTab 28915 " & Erl() & " " & ErrorToString())

        Resume Next

    End Sub

    Public Function xx_crypt(ByVal v_StrText As String) As String
        Dim l_intTextCnt As Integer
        Dim l_intCount As Integer
        Dim l_strChar As String

        xx_crypt = ""
        l_intTextCnt = Len(Trim(v_StrText))
        For l_intCount = 1 To l_intTextCnt
            l_strChar = Mid$(v_StrText, l_intCount, 1)
            ' Each character becomes a two-digit number equal to its code minus 23. For example,
            ' "A" (65) becomes "42".
            xx_crypt = xx_crypt & Format(Asc(l_strChar) - 23, "00")
        Next l_intCount
    End Function
    Function xx_uncrypt(ByVal v_strText As String) As String
        Dim l_intTextCnt As Integer
        Dim l_intCount As Integer
        xx_uncrypt = ""
        l_intTextCnt = Len(Trim(v_strText))
        ' Reverses xx_crypt two digits at a time. For example, "42" gives 42 + 23 = 65, which is
        ' "A".
        For l_intCount = 1 To l_intTextCnt Step 2
            xx_uncrypt = xx_uncrypt & Chr(Val(Mid$(v_strText, l_intCount, 2)) + 23)
        Next l_intCount
    End Function

End Module
