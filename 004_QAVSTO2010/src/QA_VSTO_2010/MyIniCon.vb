' Reads and writes Windows INI settings through the kernel32 profile-string APIs, and loads a
' block of them into the shared modOutlook.IniTabData structure. GetIniParam and WriteIniParam
' wrap the raw calls. MyGetSetting and MySaveSetting add ini path resolution through MyIniFile and
' MyIniFileOut, and report failures in a message box instead of raising them. LoadIniTabFromINI
' first reads the option number, then the "ResultsOutlookIntegr"/"Init" keys, and last sets the
' RedemptionLoader DLL locations from the configured paths. Three string transforms (xx_crypt,
' xx_uncrypt, xx_uncrypt2) map text to and from encoded forms.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic

Namespace QA_VSTO_2010
Module MyIniCon

	'uses a ini for settings important for development / install

	Declare Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer

	''' <summary>
	''' Both declarations bind the ANSI "A" entry points. lpReturnedString must be a preallocated
	''' buffer, which the API fills in place.
	''' </summary>
	Declare Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer
    ''' <summary>
    ''' Set by LoadIniTabFromINI from the IniDefaultNo key, default 1; the value 9 makes it skip the
    ''' per-option ini, user and password reads.
    ''' </summary>
    Public g_intDefaultIniOptionNo As Integer

    ''' <summary>
    ''' Returns the value of v_strParam in v_strSection, or v_strDefault when the key is absent,
    ''' because the API copies the default into the buffer.
    ''' </summary>
    Public Function GetIniParam(ByVal v_strIniFile As String, _
                                ByVal v_strSection As String, _
                                ByVal v_strParam As String, _
                                ByVal v_strDefault As String) _
        As String
		Dim v_strBuffer As String
        Dim v_shtLength As Short
		Dim v_shtNull As Short
		Dim v_shtResult As Short

		' Starting buffer size in characters, doubled on each retry.
		v_shtNull = 200
		Do
			v_strBuffer = Space(v_shtNull)
			v_shtResult = GetPrivateProfileString( _
							v_strSection, _
							v_strParam, v_strDefault, _
							v_strBuffer, v_shtNull, v_strIniFile)
			' The API returns nSize-1 when the value was cut short, so a smaller result means the
			' whole value fitted. For a 250-character value, 200 returns 199, so it retries; 400
			' returns 250, so it stops. The loop also stops once the size passes Short.MaxValue \
			' 2.
			If v_shtResult < v_shtNull - 1 Or v_shtNull > Short.MaxValue \ 2 Then Exit Do
			v_shtNull = v_shtNull * 2
		Loop
        v_shtLength = v_shtResult
		' Keeps only the returned characters, dropping the space padding and the terminating null.
		GetIniParam = Left(v_strBuffer, v_shtLength)
	End Function

	''' <summary>
	''' WritePrivateProfileString returns zero on failure, and the Win32Exception lets callers such
	''' as MySaveSetting trap it.
	''' </summary>
	Public Sub WriteIniParam(ByVal v_strIniFile As String, _
							 ByVal v_strSection As String, _
							 ByVal v_strParam As String, _
							 ByVal v_strVlu As String)
		Dim v_shtResult As Short
		v_shtResult = WritePrivateProfileString( _
											v_strSection, _
											v_strParam, _
											v_strVlu, _
											v_strIniFile)
		If v_shtResult = 0 Then Throw New System.ComponentModel.Win32Exception()

	End Sub

	''' <summary>
	''' An empty v_strIniFile is resolved through MyIniFile(""). The numbered labels are what Erl
	''' reports in the error message box. After an error, Resume Next carries on, so a value is
	''' still returned.
	''' </summary>
	Function MyGetSetting(ByRef v_strSectionName As String, ByRef v_strSection As String, ByRef v_strKey As String, ByRef v_strDefault As String, ByVal v_strIniFile As String, Optional ByVal v_blnDebug As Boolean = False) As String
		Dim v_strReturn As String

		On Error GoTo L0
10:
		If v_strIniFile = "" Then
20:			v_strIniFile = MyIniFile("")
30:
		End If
40:
42:		v_strReturn = GetIniParam(v_strIniFile, v_strSection, v_strKey, v_strDefault)
48:		If v_blnDebug Then
50:			MsgBox("From ini file: " & v_strIniFile & " [" & v_strReturn & "] for " & v_strKey)
52:
		End If
		' Jumps past the handler on the normal path so no error box is shown.
		GoTo Exit_Err
L0:
		MsgBox("Please report problem MGS " & Erl() & " " & ErrorToString())
		Resume Next
		Resume Next
Exit_Err:
		MyGetSetting = v_strReturn
		Exit Function

	End Function

	''' <summary>
	''' Writes to the path MyIniFileOut derives from v_strUserFile. That path is worked out before
	''' On Error, so a failure there is not trapped by this routine's handler.
	''' </summary>
	Sub MySaveSetting(ByVal v_strUserFile As String, ByVal v_strSection As String, ByRef v_strKey As String, ByRef v_strSetting As String)
		Dim v_strIni As String

		v_strIni = MyIniFileOut(v_strUserFile)
		On Error GoTo 20
10:
		WriteIniParam(v_strIni, v_strSection, v_strKey, v_strSetting)

70:		Exit Sub
20:		MsgBox("Error saving settings to " & v_strUserFile & " - " & MyIniFileOut(v_strUserFile) & vbCrLf & Err.Description)
		Resume Next
	End Sub

	''' <summary>
	''' The uppercased, trimmed first character's position in the table seeds the generator. Each
	''' later character is mapped to another table character, shifted back by a random amount.
	''' </summary>
	Function xx_uncrypt2(ByVal v_strWord As String) As String
		Const v_strEncrypt As String = "0123456789ABCDEFGHIJLKMNOPQRSTUVWXYZ&_:.()<>+-*&^%$#@!=\/?,{}[]"
		Dim v_strChar As String
		Dim v_intPos As Short
		Dim v_intAsc As Short
		Dim v_intChr As Short

		xx_uncrypt2 = ""
		v_strWord = Trim(UCase(v_strWord))

		If Len(v_strWord) > 0 Then
			v_intAsc = InStr(v_strEncrypt, Mid(v_strWord, 1, 1))
			' Rnd(-1) followed by Randomize(seed) restarts the sequence, so the same first
			' character always yields the same run of Rnd values.
			Rnd(-1)
			Randomize(v_intAsc)
			Dim vb6IsMinus As Boolean = False
			For v_intPos = 2 To Len(Trim(v_strWord))
				v_strChar = Mid(v_strWord, v_intPos, 1)
				' Each "-" flips a flag; while it is set, 26 is taken off the looked-up position
				' of the following characters.
				If v_strChar = "-" Then
					vb6IsMinus = Not (vb6IsMinus)
				Else
					If vb6IsMinus = False Then
						v_intChr = InStr(v_strEncrypt, v_strChar)
					Else
						v_intChr = InStr(v_strEncrypt, v_strChar) - 26
					End If
					' The new position is the old one, minus a draw in 1..26, plus 26. For
					' position 5 and a draw of 3, that gives 28, so the 28th table character is
					' appended.
					v_intChr = v_intChr - Int((26 * Rnd + 1)) + 26
					' Positions of zero or less add nothing; characters missing from the table
					' start at position 0.
					If v_intChr > 0 Then
						xx_uncrypt2 = xx_uncrypt2 & Mid(v_strEncrypt, v_intChr, 1)
					End If
				End If

			Next v_intPos
		End If
	End Function

    Public Sub LoadIniTabFromINI()
        Dim intOptionCount As Short
        Dim shtEMCnt As Short

        Dim strDefaultNo As String
        Dim v_strPcIniFile As String

        On Error GoTo L0

        v_strPcIniFile = modRegistry.MyIniFile("")
        modOutlook.IniTabData.lblIniFile = v_strPcIniFile
        LogMe("Load INI: QuickAdd Ini file is: " & v_strPcIniFile)

        ' Each option array is sized 0 to 5. The ini values later index them directly, so a stored
        ' value outside that range raises an error that the handler reports before resuming.
        ReDim modOutlook.IniTabData.opbSaveMsg(0 To 5)
        ReDim modOutlook.IniTabData.opbOutputTo(0 To 5)

        ReDim modOutlook.IniTabData.opbEditCal(0 To 5)
        ReDim modOutlook.IniTabData.opbEditUpd(0 To 5)
        ReDim modOutlook.IniTabData.opbMatchEMail(0 To 5)
        ReDim modOutlook.IniTabData.obpConfirm(0 To 5)
        ReDim modOutlook.IniTabData.opbQANewMsg(0 To 5)
        ReDim modOutlook.IniTabData.opbSaveBody(0 To 5)
10:
        ' Option 1 maps to the unsuffixed keys. Any other number except 9 is appended to the key
        ' name; for example, option 2 reads ResIniFile2.
        g_intDefaultIniOptionNo = MyGetSetting("ResultsOutlookIntegr", "Init", "IniDefaultNo", "1", v_strPcIniFile)
12:
        If g_intDefaultIniOptionNo <> 9 Then
14:         strDefaultNo = Trim(Str(g_intDefaultIniOptionNo))
16:         If strDefaultNo = "1" Then strDefaultNo = ""
18:         modOutlook.IniTabData.txtResultsIni = MyGetSetting("ResultsOutlookIntegr", "Init", "ResIniFile" & strDefaultNo, "C:\Results_Data\Results2010.Ini", v_strPcIniFile)
20:         modOutlook.IniTabData.txtResultsUser = GetResultsUserID(v_strPcIniFile, strDefaultNo, False)
23:         modOutlook.IniTabData.txtResultsPW = GetResultsPW(v_strPcIniFile, strDefaultNo)

        End If
        LogMe("Loaded IniTabData: " & g_intDefaultIniOptionNo & " Ini, User [" & modOutlook.IniTabData.txtResultsIni & "][" & modOutlook.IniTabData.txtResultsUser & "]")
36:     modOutlook.IniTabData.chkPerNetworkID = Val(MyGetSetting("ResultsOutlookIntegr", "Init", "ResIDPerNetworkID", "0", v_strPcIniFile))

40:     modOutlook.IniTabData.txtResultsExe = MyGetSetting("ResultsOutlookIntegr", "Init", "ResExeFile", "C:\Program Files\Northwind Apps\Results CRM 2010\Results.Exe", v_strPcIniFile)

50:     modOutlook.IniTabData.txtResultsWebExe = MyGetSetting("ResultsOutlookIntegr", "Init", "ResExeWebFile", "C:\Program Files\Northwind Apps\Results CRM 2010\ResultsQuickAdd.Exe", v_strPcIniFile)

90:     modOutlook.IniTabData.txtWebService = MyGetSetting("ResultsOutlookIntegr", "Init", "WebService", "<<Enter the WebService for R4W (as per the R4W installation instructions.)>>", v_strPcIniFile)


        Dim strWork As String

130:     shtEMCnt = Val(MyGetSetting("ResultsOutlookIntegr", "Init", "ResEMailCount", "0", v_strPcIniFile))
         ' The list is rebuilt from ResEMail_1 to ResEMail_N, where N is ResEMailCount. Each entry
         ' ends with vbCrLf, and a count of 0 leaves it empty.
         modOutlook.IniTabData.txtEMails = ""
         For intOptionCount = 1 To shtEMCnt
             strWork = MyGetSetting("ResultsOutlookIntegr", "Init", "ResEMail_" & intOptionCount, "", v_strPcIniFile)
             modOutlook.IniTabData.txtEMails = modOutlook.IniTabData.txtEMails & strWork & vbCrLf
         Next intOptionCount
200:    modOutlook.IniTabData.txtDfltContactType = MyGetSetting("ResultsOutlookIntegr", "Init", "ResDfltContType", "", v_strPcIniFile)
        modOutlook.IniTabData.txtDfltSource = MyGetSetting("ResultsOutlookIntegr", "Init", "ResDfltSource", "", v_strPcIniFile)

        ' The stored number picks which option button is set True; for example, OutputTo=1 sets
        ' opbOutputTo(1).
        modOutlook.IniTabData.opbOutputTo(Val(MyGetSetting("ResultsOutlookIntegr", "Init", "OutputTo", "0", v_strPcIniFile))) = True
        modOutlook.IniTabData.opbEditCal(Val(MyGetSetting("ResultsOutlookIntegr", "Init", "CalendarEdit", "0", v_strPcIniFile))) = True

        '27624 +
        modOutlook.IniTabData.txtActivityAssignTo = MyGetSetting("ResultsOutlookIntegr", "Init", "ActivityAssignTo", "", v_strPcIniFile)
        modOutlook.IniTabData.txtActivityStatus = MyGetSetting("ResultsOutlookIntegr", "Init", "ActivityStatus", "", v_strPcIniFile)
        modOutlook.IniTabData.txtActivityCompleted = MyGetSetting("ResultsOutlookIntegr", "Init", "ActivityCompleted", "", v_strPcIniFile)
        ' Only a stored "0" yields "Y"; the default "1" and any other value yield "N".
        modOutlook.IniTabData.txtNoActivity = IIf(MyGetSetting("ResultsOutlookIntegr", "Init", "NoActivity", "1", v_strPcIniFile) = "0", "Y", "N")
        '27624 -


260:    modOutlook.IniTabData.opbEditUpd(Val(MyGetSetting("ResultsOutlookIntegr", "Init", "EditUpdates", "0", v_strPcIniFile))) = True
        ' MatchEMail and QANewMsg default to option 1, while the other option settings default to
        ' 0.
        modOutlook.IniTabData.opbMatchEMail(Val(MyGetSetting("ResultsOutlookIntegr", "Init", "MatchEMail", "1", v_strPcIniFile))) = True
        modOutlook.IniTabData.obpConfirm(Val(MyGetSetting("ResultsOutlookIntegr", "Init", "Confirm", "0", v_strPcIniFile))) = True

350:    modOutlook.IniTabData.opbSaveMsg(Val(MyGetSetting("ResultsOutlookIntegr", "Init", "SaveMsg", "0", v_strPcIniFile))) = True
        modOutlook.IniTabData.opbSaveBody(Val(MyGetSetting("ResultsOutlookIntegr", "Init", "SaveBody", "0", v_strPcIniFile))) = True
360:    modOutlook.IniTabData.opbQANewMsg(Val(MyGetSetting("ResultsOutlookIntegr", "Init", "QANewMsg", "1", v_strPcIniFile))) = True

        ' Because the handler resumes at the next statement, this flag is also reached after
        ' trapped errors.
        modOutlook.IniTabData.blnLoaded = True

750:    Dim strDll As String = StripPath(modOutlook.IniTabData.txtResultsExe)
760:    If modOutlook.IniTabData.opbOutputTo(1) = True Then
            ' When output option 1 is chosen, the folder comes from WebService if it holds a
            ' backslash after its first character; otherwise it comes from the web exe path.
            If InStr(modOutlook.IniTabData.txtWebService, "\") > 1 Then
770:            strDll = StripPath(modOutlook.IniTabData.txtWebService)
            Else
                strDll = StripPath(modOutlook.IniTabData.txtResultsWebExe)
            End If
        End If

800:    Redemption.RedemptionLoader.DllLocation32Bit = strDll & "Redemption.dll"
        Redemption.RedemptionLoader.DllLocation64Bit = strDll & "Redemption64.dll"

        ' The secondary DLL locations are based on StripPath of the configured ini path.
        strDll = StripPath(modOutlook.IniTabData.txtResultsIni)
        Redemption.RedemptionLoader.DllLocation32Bit2 = strDll & "Redemption.dll"
        Redemption.RedemptionLoader.DllLocation64Bit2 = strDll & "Redemption64.dll"

980:    LogMe("Congifuration Loaded into ini data, Results Exe: [" & modOutlook.IniTabData.txtResultsExe & "]")
        LogMe("Dll Locations: [" & Redemption.RedemptionLoader.DllLocation32Bit & "][" & Redemption.RedemptionLoader.DllLocation64Bit & "]")

        Exit Sub
' Shows the failing numbered label from Erl, then continues with the next statement.
L0:
        MsgBox("error in load IniTab 28915 " & Erl() & " " & ErrorToString())
        Resume Next
    End Sub

    ''' <summary>
    ''' Each character becomes its character code minus 23, written as two digits. For example, "A"
    ''' (65) becomes "42".
    ''' </summary>
    Function xx_crypt(ByVal v_StrText As String) As String
        Dim v_intPos As Integer
        Dim v_intAsc As Integer
        Dim v_strChar As String
        xx_crypt = ""
        For v_intPos = 1 To Len(Trim(v_StrText))
            v_strChar = Mid(v_StrText, v_intPos, 1)
            v_intAsc = Asc(v_strChar) - 23
            xx_crypt = xx_crypt & Format(v_intAsc, "00")
        Next v_intPos
    End Function

    ''' <summary>
    ''' Reads the text two digits at a time and adds 23 back to each pair. For example, "42" gives
    ''' 65, which is "A".
    ''' </summary>
    Function xx_uncrypt(ByVal v_strText As String) As String
        Dim v_intPos As Integer
        xx_uncrypt = ""
        For v_intPos = 1 To Len(Trim(v_strText)) Step 2
            xx_uncrypt = xx_uncrypt & Chr(CInt(Val(Mid(v_strText, v_intPos, 2)) + 23))
        Next v_intPos
    End Function
End Module
End Namespace
