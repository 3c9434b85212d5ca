' Reads and writes INI-file settings through the ANSI kernel32 profile functions, and loads an
' add-in's configuration into the IniTabData structure. GetIniParam and WriteIniParam wrap the API
' calls. MyGetSetting falls back to the file from MyIniFile, and MySaveSetting writes to the file
' chosen by MyIniFileOut. LoadIniTabFromINI calls MyGetSetting for each key under section "Init",
' fills IniTabData, records the option number, and then points the Redemption loader at folders
' derived from the loaded paths. xx_crypt2 and xx_uncrypt2 are a matched pair that scramble and
' restore a string using a reseeded VB random sequence.
Namespace QA_VSTO_2007
Module MyIniCon

    ''' <summary>
    ''' Set by LoadIniTabFromINI from "IniDefaultNo": the value 9 skips reading the per-option file,
    ''' user and password, and the value 1 selects the unsuffixed key names.
    ''' </summary>
    Public g_intDefaultIniOptionNo As Integer
    ''' <summary>
    ''' The caller passes a space-filled buffer, and the return value is the count of characters
    ''' copied into it.
    ''' </summary>
    Public Declare Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, _
    ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
    Public Declare Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" (ByVal lpApplicationName As String, _
           ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer

    
    ''' <summary>
    ''' When the section or key is absent, the API copies v_strDefault into the buffer, so a missing
    ''' key yields the default rather than an error.
    ''' </summary>
    Function GetIniParam(ByVal v_strIniFile As String, ByVal v_strSection As String, ByVal v_strParam As String, _
                         ByVal v_strDefault As String) As String
        Dim lpReturnedString As String, iStrLength As Short
        Const conInfoLength = 200
        lpReturnedString = Space(conInfoLength) '' allow for 200 char return 
        ' The count excludes the terminating null, so Left$ drops the null and the padding. For
        ' example, a stored "abc" returns 3 and gives "abc"; longer values are cut to fit the
        ' buffer.
        iStrLength = GetPrivateProfileString(v_strSection, v_strParam, v_strDefault, lpReturnedString, conInfoLength, v_strIniFile)
        GetIniParam = Left$(lpReturnedString, iStrLength) ' reduce to actual
    
    End Function

    ''' <summary>
    ''' Writes or creates one key. A zero return from the API means failure and is turned into a
    ''' Win32Exception, so the failure is not silently ignored.
    ''' </summary>
    Sub WriteIniParam(ByVal v_strIniFile As String, ByVal v_strSection As String, ByVal v_strParam As String, _
                         ByVal v_strVlu As String)
        Dim iStrLength As Short
        iStrLength = WritePrivateProfileString(v_strSection, v_strParam, v_strVlu, v_strIniFile)
        If iStrLength = 0 Then Throw New System.ComponentModel.Win32Exception()
    End Sub
    Public Function MyGetSetting(ByRef v_strSectionName As String, ByRef v_strSection As String, ByRef v_strKey As String, _
       ByRef v_strDefault As String, ByVal v_strIniFile As String, Optional ByVal v_blnDebug As Boolean = False) As String
        ' Erl reports the numeric labels below (10 to 52), so the error message identifies the
        ' failing step. Resume Next then continues execution, and an empty file name falls back to
        ' MyIniFile("").
        On Error GoTo L0
10:     If v_strIniFile = "" Then
20:         v_strIniFile = MyIniFile("")
30:     End If

40:     Dim l_strTemp As String
42:     l_strTemp = GetIniParam(v_strIniFile, v_strSection, v_strKey, v_strDefault)

48:     If v_blnDebug Then
50:         MsgBox("From ini file: " & v_strIniFile & " [" & l_strTemp & "] for " & v_strKey)
52:     End If
        MyGetSetting = l_strTemp
        Exit Function
L0:
        MsgBox("Please report problem MGS " & Erl() & " " & ErrorToString())
        Resume Next
    End Function
    ''' <summary>
    ''' Resolves the target file with MyIniFileOut and shows progress at each stage; a failed write
    ''' surfaces as the Win32Exception raised by WriteIniParam.
    ''' </summary>
    Public Sub MySaveSetting(ByVal v_strUserFile As String, ByVal v_strSection As String, ByRef v_strKey As String, ByRef v_strSetting As String)
        MsgBox("In mysave 1")
        LogMe("MySave #0")
        Dim l_strFile As String
        l_strFile = MyIniFileOut(v_strUserFile)
        LogMe("MySave #1 [" & l_strFile & "]")
        MsgBox("In mysave 2 [" & l_strFile & "]")
        WriteIniParam(l_strFile, v_strSection, v_strKey, v_strSetting)
        MsgBox("In mysave 99")
        Exit Sub

L0:
        MsgBox("Error saving settings to " & v_strUserFile & " - " & MyIniFileOut(v_strUserFile) & vbCrLf & Err.Description)
        Resume Next
    End Sub
    ''' <summary>
    ''' Shows a message and returns; the L0 handler only runs if an error occurs between arming it
    ''' and Exit Sub.
    ''' </summary>
    Public Sub WhoAmIKidding(ByVal v_strUserFile As String, ByVal v_strSection As String, ByRef v_strKey As String, ByRef v_strSetting As String)
        MsgBox("In who am I kidding")
        On Error GoTo L0
        Exit Sub
L0:
        MsgBox("Error who am I kidding " & v_strUserFile & " - " & MyIniFileOut(v_strUserFile) & vbCrLf & Err.Description)
        Resume Next
    End Sub

    ''' <summary>
    ''' The position of the first character in the alphabet is the seed. Rnd(-1) followed by
    ''' Randomize with that seed restarts VB's generator on the same sequence xx_crypt2 used, so
    ''' each later Rnd matches.
    ''' </summary>
    Function xx_uncrypt2(ByVal v_strWord As String) As String
        Dim l_int, l_intDir, l_intmin, l_intLen, l_intKey As Short, l_strChr As String, l_blnNeg As Boolean

        Dim l_strRet As String
        l_strRet = ""
        v_strWord = Trim(UCase(v_strWord))
        If Len(v_strWord) > 0 Then
            l_intKey = InStr("0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ&_:.()<>+-*&^%$#@!=\/?,{}[]", Mid(v_strWord, 1, 1))
            Rnd(-1)
            Randomize(l_intKey)

            l_blnNeg = False
            For l_int = 2 To Len(Trim(v_strWord))
                l_strChr = Mid(v_strWord, l_int, 1)
                ' "-" toggles the negative range and draws no Rnd value, which keeps this loop in
                ' step with xx_crypt2, where each input character draws exactly one.
                If l_strChr = "-" Then
                    l_blnNeg = Not l_blnNeg
                Else
                    If Not l_blnNeg Then
                        l_intDir = InStr("0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ&_:.()<>+-*&^%$#@!=\/?,{}[]", l_strChr)
                    Else
                        ' In the negative range the position is shifted back by 26 to recover the
                        ' below-1 value that the encoder produced.
                        l_intDir = InStr("0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ&_:.()<>+-*&^%$#@!=\/?,{}[]", l_strChr) - 26
                    End If
                    ' Undoes the encoder's +r and -26. For example, 'A' is position 11; with r = 5
                    ' the encoder got -10 and wrote "-" followed by position 16 ('F'). Here 16 -
                    ' 26 - 5 + 26 = 11, which is 'A'.
                    l_intDir = l_intDir - Int((26 * Rnd) + 1) + 26
                    ' Values of zero or below are dropped rather than mapped.
                    If l_intDir > 0 Then
                        l_strRet = l_strRet & Mid("0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ&_:.()<>+-*&^%$#@!=\/?,{}[]", l_intDir, 1)
                    End If
                End If
            Next
        End If
        xx_uncrypt2 = l_strRet
    End Function

    ''' <summary>
    ''' The input is upper-cased and trimmed, so a round trip returns its upper-case form. The seed
    ''' is the current second plus v_lngKey, and the key is written as the first output character so
    ''' the decoder can reseed the same way.
    ''' </summary>
    Function xx_crypt2(ByVal v_strWord As String, Optional ByVal v_lngKey As Integer = 0) As String
        Dim l_int, l_intDir, l_intmin, l_intLen, l_intKey As Short, l_strChr As String, l_blnNeg As Boolean

        Dim l_strRet As String
        l_strRet = ""
        v_strWord = Trim(UCase(v_strWord))
        Randomize(Second(TimeOfDay) + v_lngKey)
        ' The key is 1 to 26, so the first output character is always one of the first 26 alphabet
        ' entries.
        l_intKey = Int((26 * Rnd) + 1)
        l_strRet = l_strRet & Mid("0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ&_:.()<>+-*&^%$#@!=\/?,{}[]", l_intKey, 1)
        ' Restarting and reseeding with the key makes the following Rnd values depend only on the
        ' key.
        Rnd(-1)
        Randomize(l_intKey)

        l_blnNeg = False
        For l_int = 1 To Len(Trim(v_strWord))
            l_strChr = Mid(v_strWord, l_int, 1)
            ' Each input character draws one value from 1 to 26; the character's position is added
            ' to it and 26 subtracted.
            l_intDir = Int((26 * Rnd) + 1)
            l_intDir = l_intDir + InStr("0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ&_:.()<>+-*&^%$#@!=\/?,{}[]", l_strChr) - 26
            ' Values below 1 cannot index the alphabet, so they are written shifted up by 26
            ' inside a "-"-marked run. A "-" is emitted only when crossing between runs, not for
            ' every character.
            If l_intDir < 1 Then
                If Not l_blnNeg Then
                    l_blnNeg = True
                    l_strRet = l_strRet & "-"
                End If
                l_strRet = l_strRet & Mid("0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ&_:.()<>+-*&^%$#@!=\/?,{}[]", l_intDir + 26, 1)
            Else
                If l_blnNeg Then
                    l_blnNeg = False
                    l_strRet = l_strRet & "-"
                End If
                l_strRet = l_strRet & Mid("0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ&_:.()<>+-*&^%$#@!=\/?,{}[]", l_intDir, 1)
            End If
        Next
        xx_crypt2 = l_strRet
    End Function

    ''' <summary>
    ''' Errors show the Erl label and Resume Next continues, so a bad key does not abort the rest of
    ''' the load.
    ''' </summary>
    Sub LoadIniTabFromINI()
        On Error GoTo L0
        Dim l_strTemp As String, l_strIniFile As String, i As Short, l_stage As Short
        l_strIniFile = MyIniFile("")
        IniTabData.lblIniFile = l_strIniFile
        LogMe("Load INI: QuickAdd Ini file is: " & l_strIniFile)
        ' Each option array has indexes 0 to 5. Each stored option number sets the matching
        ' element to True, so stored values must stay in that range.
        ReDim IniTabData.opbSaveMsg(5)
        ReDim IniTabData.opbOutputTo(5)
        ReDim IniTabData.opbEditCal(5)
        ReDim IniTabData.opbEditUpd(5)
        ReDim IniTabData.opbMatchEMail(5)
        ReDim IniTabData.obpConfirm(5)
        ReDim IniTabData.opbQANewMsg(5)
        ReDim IniTabData.opbSaveBody(5)
10:     g_intDefaultIniOptionNo = MyGetSetting("ResultsOutlookIntegr", "Init", "IniDefaultNo", "1", l_strIniFile)
12:     If g_intDefaultIniOptionNo <> 9 Then
            ' Option 1 reads "ResIniFile", while option 3 reads "ResIniFile3".
            Dim l_strNo As String
14:         l_strNo = Trim(Str(g_intDefaultIniOptionNo))
16:         If l_strNo = "1" Then l_strNo = ""
18:         IniTabData.txtResultsIni = MyGetSetting("ResultsOutlookIntegr", "Init", "ResIniFile" & l_strNo, "C:\Results_Data\Results2010.Ini", l_strIniFile)
20:         IniTabData.txtResultsUser = GetResultsUserID(l_strIniFile, l_strNo, False)
23:         IniTabData.txtResultsPW = GetResultsPW(l_strIniFile, l_strNo)
        End If

        LogMe("Loaded IniTabData: " & g_intDefaultIniOptionNo & " Ini, User [" & IniTabData.txtResultsIni & "][" & IniTabData.txtResultsUser & "]")

36:     IniTabData.chkPerNetworkID = Val(MyGetSetting("ResultsOutlookIntegr", "Init", "ResIDPerNetworkID", "0", l_strIniFile))

40:     IniTabData.txtResultsExe = MyGetSetting("ResultsOutlookIntegr", "Init", "ResExeFile", "C:\Program Files\Results Software\Results CRM 2010\Results.Exe", l_strIniFile)
50:     IniTabData.txtResultsWebExe = MyGetSetting("ResultsOutlookIntegr", "Init", "ResExeWebFile", "C:\Program Files\Results Software\Results CRM 2010\ResultsQuickAdd.Exe", l_strIniFile)
90:     IniTabData.txtWebService = MyGetSetting("ResultsOutlookIntegr", "Init", "WebService", "<<Enter the WebService for R4W (as per the R4W installation instructions.)>>", l_strIniFile)
130:    Dim l_lngCount As Short
        ' The list is stored as a count plus keys ResEMail_1 to ResEMail_N. Each entry gets a
        ' trailing CRLF, and a count of 0 leaves the text empty.
        l_lngCount = Val(MyGetSetting("ResultsOutlookIntegr", "Init", "ResEMailCount", "0", l_strIniFile))
        IniTabData.txtEMails = ""
        For i = 1 To l_lngCount
            l_strTemp = MyGetSetting("ResultsOutlookIntegr", "Init", "ResEMail_" & CStr(i), "", l_strIniFile)
            IniTabData.txtEMails = IniTabData.txtEMails & l_strTemp & vbCrLf
        Next
200:    IniTabData.txtDfltContactType = MyGetSetting("ResultsOutlookIntegr", "Init", "ResDfltContType", "", l_strIniFile)
        IniTabData.txtDfltSource = MyGetSetting("ResultsOutlookIntegr", "Init", "ResDfltSource", "", l_strIniFile)
        ' Val of the stored number picks the element set to True; the default "0" selects the
        ' first element.
        IniTabData.opbOutputTo(Val(MyGetSetting("ResultsOutlookIntegr", "Init", "OutputTo", "0", l_strIniFile))) = True
        IniTabData.opbEditCal(Val(MyGetSetting("ResultsOutlookIntegr", "Init", "CalendarEdit", "0", l_strIniFile))) = True
        IniTabData.txtActivityAssignTo = MyGetSetting("ResultsOutlookIntegr", "Init", "ActivityAssignTo", "", l_strIniFile)
        IniTabData.txtActivityStatus = MyGetSetting("ResultsOutlookIntegr", "Init", "ActivityStatus", "", l_strIniFile)
        IniTabData.txtActivityCompleted = MyGetSetting("ResultsOutlookIntegr", "Init", "ActivityCompleted", "", l_strIniFile)
        ' The mapping is inverted: a stored "0" gives "Y", and anything else, including the
        ' default "1", gives "N".
        IniTabData.txtNoActivity = IIf(MyGetSetting("ResultsOutlookIntegr", "Init", "NoActivity", "1", l_strIniFile) = "0", "Y", "N")
260:    IniTabData.opbEditUpd(Val(MyGetSetting("ResultsOutlookIntegr", "Init", "EditUpdates", "0", l_strIniFile))) = True
        IniTabData.opbMatchEMail(Val(MyGetSetting("ResultsOutlookIntegr", "Init", "MatchEMail", "1", l_strIniFile))) = True
        IniTabData.obpConfirm(Val(MyGetSetting("ResultsOutlookIntegr", "Init", "Confirm", "0", l_strIniFile))) = True
350:    IniTabData.opbSaveMsg(Val(MyGetSetting("ResultsOutlookIntegr", "Init", "SaveMsg", "0", l_strIniFile))) = True
        IniTabData.opbSaveBody(Val(MyGetSetting("ResultsOutlookIntegr", "Init", "SaveBody", "0", l_strIniFile))) = True

360:    IniTabData.opbQANewMsg(Val(MyGetSetting("ResultsOutlookIntegr", "Init", "QANewMsg", "1", l_strIniFile))) = True
        ' Set after all settings are read and before the DLL locations are derived.
        IniTabData.blnLoaded = True
750:    l_strIniFile = StripPath(IniTabData.txtResultsExe)
760:    If IniTabData.opbOutputTo(1) Then
770:        l_strIniFile = StripPath(IIf(InStr(IniTabData.txtWebService, "\") > 1, IniTabData.txtWebService, IniTabData.txtResultsWebExe))
        End If
800:    Redemption.RedemptionLoader.DllLocation32Bit = l_strIniFile & "Redemption.dll"
        ' The folder comes from StripPath of the executable path. When OutputTo option 1 is set,
        ' it uses the web service value if that contains a backslash after its first character,
        ' and otherwise the web executable path.
        Redemption.RedemptionLoader.DllLocation64Bit = l_strIniFile & "Redemption64.dll"

        ' The secondary locations are derived the same way, from the txtResultsIni path.
        l_strIniFile = StripPath(IniTabData.txtResultsIni)
        Redemption.RedemptionLoader.DllLocation32Bit2 = l_strIniFile & "Redemption.dll"
        Redemption.RedemptionLoader.DllLocation64Bit2 = l_strIniFile & "Redemption64.dll"
980:    LogMe("Congifuration Loaded into ini data, Results Exe: [" & IniTabData.txtResultsExe & "]")
        Exit Sub
L0:
        ' Erl gives numeric labels such as 10 or 800, which identify the statement that failed.
        MsgBox("error in load IniTab 28915 " & Erl() & " " & ErrorToString())
        Resume Next
    End Sub
End Module
End Namespace
