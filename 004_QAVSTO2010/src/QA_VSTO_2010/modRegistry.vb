' Wraps the Win32 registry API for reading and writing string and DWORD values, and works out the
' current user name, the application folder and the INI file used by the Results Outlook
' integration, including stored user IDs and passwords. Reads go through GetKeyValueEx, which
' opens a key and calls QueryValueEx; that function probes the value's type and size before
' reading it. Writes go through SetKeyValue, which creates or opens the key and hands off to
' SetValueEx. GetNetworkUserName, MyPath and WhatINIDir keep their first non-empty result in
' module-level fields, so later calls reuse it. MyIniFile searches the shared data folder and then
' the deployment folder, preferring a per-user file over the default one.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic
Imports System.Deployment.Application

Namespace QA_VSTO_2010
Module modRegistry

    ' REGISTRY FUNCTION
    '
    ' Description:
    ' This module provides registry functions


    'constant definitions
    Public Const REG_SZ As Long = 1
    ''' <summary>
    ''' REG_SZ and REG_DWORD are the only value types handled here: SetValueEx writes nothing for
    ''' any other type, and QueryValueEx returns -1 for one.
    ''' </summary>
    Public Const REG_DWORD As Long = 4

    'diferent registry information predefined Root Keys
    Public Const HKEY_CLASSES_ROOT As Integer = &H80000000
    ''' <summary>
    ''' Predefined root handles passed as lKey to GetKeyValueEx and SetKeyValue; the hex literals
    ''' are negative Integers because their high bit is set.
    ''' </summary>
    Public Const HKEY_CURRENT_USER As Integer = &H80000001
    Public Const HKEY_LOCAL_MACHINE As Integer = &H80000002
    Public Const HKEY_USERS As Integer = &H80000003

    'Registry Function Return values:
    Public Const ERROR_NONE As Integer = 0
    ''' <summary>
    ''' Of these status codes, the module's own logic compares results only against ERROR_NONE;
    ''' QueryValueEx adds -1 for unsupported types.
    ''' </summary>
    Public Const ERROR_BADDB As Integer = 1
    Public Const ERROR_BADKEY As Integer = 2
    Public Const ERROR_CANTOPEN As Integer = 3
    Public Const ERROR_CANTREAD As Integer = 4
    Public Const ERROR_CANTWRITE As Integer = 5
    Public Const ERROR_OUTOFMEMORY As Integer = 6
    Public Const ERROR_INVALID_PARAMETER As Integer = 7
    Public Const ERROR_ACCESS_DENIED As Integer = 8
    Public Const ERROR_INVALID_PARAMETERS As Integer = 87
    Public Const ERROR_NO_MORE_ITEMS As Integer = 259

    'Registry Security and Access Rights
    Public Const KEY_ALL_ACCESS As Integer = &H3F

    ' Registry Options
    Public Const REG_OPTION_NON_VOLATILE As Integer = 0

    Public Declare Function apiGetUserName Lib "advapi32.dll" Alias "GetUserNameA" (ByVal lpBuffer As String, ByVal nSize As Integer) As Integer

    Public Declare Function RegCloseKey Lib "advapi32.dll" (ByVal hKey As Long) As Long

    Public Declare Function RegCreateKeyEx Lib "advapi32.dll" Alias "RegCreateKeyExA" _
                                           (ByVal hKey As Long, _
                                           ByVal lpSubKey As String, _
                                           ByVal Reserved As Long, _
                                           ByVal lpClass As String, _
                                           ByVal dwOptions As Long, _
                                           ByVal samDesired As Long, _
                                           ByVal lpSecurityAttributes As Long, _
                                           ByVal phkResult As Long, _
                                           ByVal lpdwDisposition As Long) As Long

    Public Declare Function RegOpenKeyEx Lib "advapi32.dll" Alias "RegOpenKeyExA" _
                                         (ByVal hKey As Long, _
                                         ByVal lpSubKey As String, _
                                         ByVal ulOptions As Long, _
                                         ByVal samDesired As Long, _
                                         ByVal phkResult As Long) As Long

    ''' <summary>
    ''' RegQueryValueExA is declared three times with different lpData marshaling: a string buffer,
    ''' a Long passed by reference, and a plain number so that zero can be passed to ask only for
    ''' the type and size.
    ''' </summary>
    Public Declare Function RegQueryValueExString Lib "advapi32.dll" Alias "RegQueryValueExA" _
                                                  (ByVal hKey As Long, _
                                                  ByVal lpValueName As String, _
                                                  ByVal lpReserved As Long, _
                                                  ByRef lpType As Long, _
                                                  ByVal lpData As String, _
                                                  ByRef lpcbData As Long) As Long

    Public Declare Function RegQueryValueExLong Lib "advapi32.dll" Alias "RegQueryValueExA" _
                                                (ByVal hKey As Long, _
                                                ByVal lpValueName As String, _
                                                ByVal lpReserved As Long, _
                                                ByRef lpType As Long, _
                                                ByRef lpData As Long, _
                                                ByRef lpcbData As Long) As Long

    Public Declare Function RegQueryValueExNULL Lib "advapi32.dll" Alias "RegQueryValueExA" _
                                                (ByVal hKey As Long, _
                                                ByVal lpValueName As String, _
                                                ByVal lpReserved As Long, _
                                                ByRef lpType As Long, _
                                                ByVal lpData As Long, _
                                                ByRef lpcbData As Long) As Long

    ''' <summary>
    ''' Two aliases of RegSetValueExA: one sends string data, the other sends a Long by reference
    ''' together with a 4-byte count.
    ''' </summary>
    Public Declare Function RegSetValueExString Lib "advapi32.dll" Alias "RegSetValueExA" _
                                                (ByVal hKey As Long, _
                                                ByVal lpValueName As String, _
                                                ByVal Reserved As Long, _
                                                ByVal dwType As Long, _
                                                ByVal lpValue As String, _
                                                ByVal cbData As Long) As Long

    Public Declare Function RegSetValueExLong Lib "advapi32.dll" Alias "RegSetValueExA" _
                                              (ByVal hKey As Long, _
                                              ByVal lpValueName As String, _
                                              ByVal Reserved As Long, _
                                              ByVal dwType As Long, _
                                              ByRef lpValue As Long, _
                                              ByVal cbData As Long) As Long

    ''' <summary>
    ''' OSRegOpenKey and OSRegCreateKey return the opened handle through phkResult by reference; the
    ''' create form opens the key if it already exists.
    ''' </summary>
    Public Declare Function OSRegOpenKey Lib "advapi32" Alias "RegOpenKeyA" _
                                         (ByVal hKey As Long, _
                                         ByVal lpszSubKey As String, _
                                         ByRef phkResult As Long) As Long

    Public Declare Function OSRegCreateKey Lib "advapi32" Alias "RegCreateKeyA" _
                                           (ByVal hKey As Long, _
                                           ByVal lpszSubKey As String, _
                                           ByRef phkResult As Long) As Long

    ''' <summary>
    ''' Picks the API alias from lType and returns its status; for any other lType nothing is
    ''' written and the function returns its default of 0.
    ''' </summary>
    Public Function SetValueEx(ByVal hKey As Long, _
                                ByVal sValueName As String, _
                                ByVal lType As Long, _
                                ByVal vValue As Object) As Long
        Dim lValue As Long
        Dim sValue As String
        Select Case lType
            Case REG_SZ
                sValue = CStr(vValue)
                ' The byte count is Len(sValue), so "abc" is stored as 3 bytes with no trailing
                ' null character.
                SetValueEx = RegSetValueExString(hKey, sValueName, 0&, lType, sValue, Len(sValue))
            Case REG_DWORD
                lValue = vValue
                SetValueEx = RegSetValueExLong(hKey, sValueName, 0&, lType, lValue, 4)
        End Select
    End Function

    ''' <summary>
    ''' Reads a value in two passes: a probe for its type and size, then a read into a buffer of
    ''' that size; vValue is set only on success and the API status is returned.
    ''' </summary>
    Public Function QueryValueEx(ByVal lhKey As Long, ByVal szValueName As String, _
    ByRef vValue As Object) As Long
        Dim lResult As Long
        Dim lValueType As Long
        Dim lBuf As Long
        Dim lDataBufSize As Long
        Dim sDataBuffer As String

        On Error GoTo QueryValueExError

        ' Determine the size and type of data to be read
        lResult = RegQueryValueExNULL(lhKey, szValueName, 0&, lValueType, 0&, lDataBufSize)
        If lResult <> ERROR_NONE Then Error 5

        Select Case lValueType
            Case REG_SZ
                ' For strings
                sDataBuffer = StrDup(CInt(lDataBufSize), " "c)
                lResult = RegQueryValueExString(lhKey, szValueName, 0&, lValueType, sDataBuffer, lDataBufSize)
                If lResult = ERROR_NONE Then
                    vValue = Left(sDataBuffer, CInt(CStr(lDataBufSize)))
                Else
                    vValue = Nothing
                End If
            Case REG_DWORD
                ' For DWORDS
                lResult = RegQueryValueExLong(lhKey, szValueName, 0&, lValueType, lBuf, lDataBufSize)
                If lResult = ERROR_NONE Then vValue = lBuf
            Case Else
                'all other data types not supported
                lResult = -1
        End Select

QueryValueExExit:
        QueryValueEx = lResult
        Exit Function

QueryValueExError:
        ' Any runtime error lands here and the function returns whatever lResult held at that
        ' point.
        Resume QueryValueExExit

    End Function

    ''' <summary>
    ''' Opens the key, reads the value through QueryValueEx, strips one trailing null character and
    ''' closes the key; a runtime error makes it return "".
    ''' </summary>
    Public Function GetKeyValueEx(ByVal lKey As Long, ByVal sKeyName As String, _
    ByVal sValueName As String) As Object
        Dim lResult As Long
        Dim lhKey As Long
        Dim DefVal
        ' Open the specified key
        On Error GoTo GetKeyValueExError
        lResult = OSRegOpenKey(lKey, sKeyName, lhKey)
        ' Determine the value type and store appropriately
        lResult = QueryValueEx(lhKey, sValueName, DefVal)
        ' Only one trailing Chr(0) is removed, so "abc" followed by Chr(0) becomes "abc"; use
        ' StripTerminator to cut at the first null instead.
        If Len(DefVal) > 0 Then If Right(DefVal, 1) = vbNullChar Then DefVal = Left(DefVal, Len(DefVal) - 1)

        GetKeyValueEx = DefVal
        RegCloseKey(lhKey)

GetKeyValueExExit:
        Exit Function

GetKeyValueExError:
        GetKeyValueEx = ""
        Resume GetKeyValueExExit
    End Function

    ''' <summary>
    ''' Creates or opens the key, writes the value and closes the key, returning True only when the
    ''' write status is ERROR_NONE. One leading backslash is dropped, so "\Software\X" becomes
    ''' "Software\X", and an empty key name returns False.
    ''' </summary>
    Public Function SetKeyValue(ByVal lKey As Long, ByVal sKeyName As String, _
    ByVal sValueName As String, ByVal vValueSetting As Object, _
    ByVal lValueType As Long) As Boolean

        Dim lhKey As Long
        Dim lResult As Long

        On Error GoTo SetKeyValueError
        If Left(sKeyName, 1) = "\" Then
            sKeyName = Mid(sKeyName, 2)
        ElseIf sKeyName = "" Then
            SetKeyValue = False
            Exit Function
        End If
        lResult = OSRegCreateKey(lKey, sKeyName, lhKey)
        ' Leaving here returns the default value False.
        If lResult <> ERROR_NONE Then Exit Function
        lResult = SetValueEx(lhKey, sValueName, lValueType, vValueSetting)
        RegCloseKey(lhKey)
        SetKeyValue = (lResult = ERROR_NONE)

SetKeyValueExit:

        Exit Function

SetKeyValueError:
        Resume SetKeyValueExit

    End Function

    ' STRIP TERMINATOR FUNCTION
    '
    ' Description:
    ' This function strips the null terminator

    Function StripTerminator(ByVal strString As String) As String

        Dim intZeroPos As Integer

        ' Cuts at the first Chr(0) rather than the last, so "ab", Chr(0), "cd" gives "ab"; input
        ' without a null character comes back unchanged.
        intZeroPos = InStr(strString, Chr(0))

        If intZeroPos > 0 Then
            StripTerminator = Left(strString, intZeroPos - 1)
        Else
            StripTerminator = strString
        End If

    End Function


    ' GET NETWORK USER NAME FUNCTION

    Dim q_strUserName As String

    ''' <summary>
    ''' Reads the username environment variable once and stores it in q_strUserName. An empty result
    ''' is not stored, so it is read again on the next call. The numeric labels are what Erl()
    ''' reports in the error message.
    ''' </summary>
    Function GetNetworkUserName() As String
        ' This function returns the current network user name

        On Error GoTo vbErrorHandler

10:     If q_strUserName <> "" Then
12:         GetNetworkUserName = q_strUserName
14:         Exit Function
16:
        End If
20:
23:
26:
30:
32:
34:
36:
38:
        On Error GoTo vbErrorHandler

44:     GetNetworkUserName = Environ("username")


46:     modOutlook.LogMe("GNU Get network User Name: [" & GetNetworkUserName & "] at " & Now)
50:     q_strUserName = GetNetworkUserName

        Exit Function

vbErrorHandler:
        ' Resume Next continues after the failing statement, so the function can still return an
        ' empty name.
        MsgBox("Please report problem GNU " & Erl() & " " & ErrorToString())
        Resume Next
    End Function

    '''Get the user ID that will be used for the current call
    Public Function GetResultsUserID(ByVal v_strIniFile As String, ByVal v_strIx As String, Optional ByVal v_blnDebug As Boolean = False) As String
        ''' Prepare to get the user that is associated with the
        Dim strProcess As String
        Dim strSection As String
        Dim strItem As String
        Dim strDef As String

        Dim strUserID As String

        ' The user-specific key comes first; for index "2" it is "ResUser2-" followed by the
        ' network user name.
        strProcess = "ResultsOutlookIntegr"
        strSection = "Init"
        strItem = "ResUser" & v_strIx & "-" & GetNetworkUserName

        strDef = ""
        strUserID = MyIniCon.MyGetSetting(strProcess, _
                                 strSection, strItem, strDef, v_strIniFile, v_blnDebug)
        LogMe("  GRUID w UserID: [" & strUserID & "][" & v_strIx & "]")
        ' An empty result falls back to the shared key "ResUser" plus the index, with "Admin"
        ' passed as the default, so a per-user entry overrides the shared one.
        If strUserID = "" Then
            '''Get the rest of the user key
            strProcess = "ResultsOutlookIntegr"
            strSection = "Init"
            strItem = "ResUser" & v_strIx
            strDef = "Admin"
            strUserID = MyIniCon.MyGetSetting(strProcess, _
                                     strSection, strItem, strDef, v_strIniFile, v_blnDebug)
            LogMe("  GRUID plain: [" & strUserID & "]")
        End If
        GetResultsUserID = strUserID

    End Function

    ' This function returns the decrypted Results password
    Function GetResultsPW(ByVal v_strIniFile As String, ByVal v_strIx As String) As String
        Dim strTempPW As String
        Dim strDebugAdd As String

        strTempPW = ""
        strDebugAdd = "GetPW [" & v_strIx & "] "

        GetResultsPW = ""
        ' Index "1" maps to no suffix, so it reads "ResPWa" or "ResPW"; index "9" skips every
        ' lookup and returns "".
        If v_strIx = "1" Then v_strIx = ""
        '''Exclude user "None" which is not an actual user
        If v_strIx <> "9" Then
            strTempPW = MyIniCon.MyGetSetting("ResultsOutlookIntegr", "Init", "ResPWa" & v_strIx, "", _
                                v_strIniFile, False)
            ' A non-empty "ResPWa" entry is decoded with xx_uncrypt; otherwise the "ResPW" entry
            ' is decoded with xx_uncrypt2, even when it is empty.
            If strTempPW <> "" Then
                strDebugAdd = strDebugAdd & "Encryped PWa [***] "
                '''Get the next key's value which is the decrypted PW
                GetResultsPW = MyIniCon.xx_uncrypt(strTempPW)
            Else
                strTempPW = MyIniCon.MyGetSetting("ResultsOutlookIntegr", "Init", "ResPW" & v_strIx, "", _
                                    v_strIniFile, False)

                strDebugAdd = strDebugAdd & "Encryped PW [***] "
                '''Get the next key's value which is the decrypted PW
                GetResultsPW = MyIniCon.xx_uncrypt2(strTempPW)
            End If
            strDebugAdd = strDebugAdd & " Decryped PW [***] "
        End If
        LogMe(strDebugAdd)
    End Function

    ''' <summary>
    ''' r_strUserIni is ByVal, so the paths built in it stay local to this function. Only the final
    ''' path is returned.
    ''' </summary>
    Function MyIniFile(Optional ByVal r_strUserIni As String = "") As String
        'This function returns the Results INI file with complete path and looks for either
        'ResultsQuickAdd_[USERNAME].INI or by default ResultsQuickAdd.INI
        Dim strPath As String

110:    On Error GoTo GenINIError

        ' Look first in Windows folder
115:    strPath = WindowsINIDir()
120:    If Microsoft.VisualBasic.Right(strPath, 1) <> "\" Then
            strPath = strPath & "\"
        End If

        ' Set up the name of the user's INI file
125:    r_strUserIni = strPath & "ResultsQuickAdd_" & GetNetworkUserName() & ".INI"

        ' Dir on the shared folder can raise an error; the handler sets strX to the marker
        ' "*NoWinDir*", and Resume Next continues so the check below sends the search to the
        ' application path.
        On Error GoTo CheckUserExistsError
        Dim strX As String
130:    strX = Microsoft.VisualBasic.Dir(r_strUserIni)
        On Error GoTo GenINIError
        If strX = "*NoWinDir*" Then
            strX = ""
            strPath = ""
        ElseIf strX <> "" Then
135:        strPath = r_strUserIni
            LogMe("  Found user INI in Win dir: " & strPath)
140:
        Else
            ' If not, then use the default INI file in the windows folder
145:        strPath = strPath & "ResultsQuickAdd.INI"
            ' When neither the user file nor the default file exists in the shared folder, the
            ' empty path triggers the second search.
            If Microsoft.VisualBasic.Dir(strPath) = "" Then
                LogMe("  No User file or QuickAdd Found in Win dir: " & strPath)
                strPath = ""
            End If
150:
        End If


        ' Reached when strPath was cleared because the shared folder cannot be listed or neither file exists in it.
        If strPath = "" Then
            ' If we cannot find the INI file in the Windows directory, look in the current path
310:        On Error GoTo GenINIError
315:        strPath = MyPath()
            ' In the application path the user file is checked for existence, but the default file
            ' name is returned without any check.
            LogMe("  Looking in my path for User or else regular INI file " & strPath)
320:        If Microsoft.VisualBasic.Right(strPath, 1) <> "\" Then
                strPath = strPath & "\"
            End If


            ' Try the user's INI file first
325:        r_strUserIni = strPath & "ResultsQuickAdd_" & GetNetworkUserName() & ".INI"
330:        If Microsoft.VisualBasic.Dir(r_strUserIni) <> "" Then
335:            strPath = r_strUserIni
340:
            Else
                ' If not, then try the default file in the same directory as the DLL
345:            strPath = strPath & "ResultsQuickAdd.INI"
350:
            End If
        End If

        MyIniFile = strPath
        LogMe("  Ended up with " & strPath)
        Exit Function

GenINIError:
        ' Resume Next continues after the failing statement, so the search carries on with
        ' whatever strPath holds.
        MsgBox("Please report problem MIF " & Err.Erl & " " & Err.Description)
        Resume Next

CheckUserExistsError:
        strX = "*NoWinDir*"
        LogMe("  No windows dir " & Err.Description)
        Resume Next

    End Function

    ''' <summary>
    ''' Builds a file name in the folder from WhatINIDir. For example, v_strUserFile "_X" gives
    ''' "ResultsQuickAdd_X.INI" and "" gives "ResultsQuickAdd.INI"; whether the file exists is not
    ''' checked.
    ''' </summary>
    Function MyIniFileOut(ByVal v_strUserFile As String) As String
        Dim strPath As String

        strPath = WhatINIDir()
        If Microsoft.VisualBasic.Right(strPath, 1) <> "\" Then
            strPath = strPath & "\"
        End If


        strPath = strPath & "ResultsQuickAdd" & v_strUserFile & ".INI"

        MyIniFileOut = strPath

    End Function

    Private xMyPath As String

    Function MyPath() As String
        ' This function returns the path of the current application's directory

        Dim i As Integer
        Dim strPath As String

        On Error GoTo MyPATHMPErr


        ' The folder is derived from the ClickOnce update location only on the first successful
        ' call; after that the value stored in xMyPath is returned.
        If xMyPath = "" Then
            LogMe("In MyPath #0")
100:        Dim ads As ApplicationDeployment = ApplicationDeployment.CurrentDeployment

110:        LogMe("In MyPath #20b [" & ads.UpdateLocation.ToString & "]")
120:        strPath = ads.UpdateLocation.ToString
130:        If Microsoft.VisualBasic.Left(strPath, 8) = "file:///" Then strPath = Microsoft.VisualBasic.Mid(strPath, 9)
            strPath = Microsoft.VisualBasic.Replace(strPath, "/", "\")
            If Microsoft.VisualBasic.Right(strPath, 5).ToLower = ".vsto" Then
                ' Drop the last component
                i = Microsoft.VisualBasic.InStrRev(strPath, "\")
                ' The check i > 2 keeps at least a drive prefix when the only backslash comes
                ' right after it.
                If i > 2 Then strPath = Microsoft.VisualBasic.Left(strPath, i - 1)
            End If
            xMyPath = strPath
        Else
            strPath = xMyPath
        End If
        MyPath = strPath

        Exit Function

MyPATHMPErr:
        ' Without a ClickOnce deployment, CurrentDeployment raises this error and a fixed folder
        ' is returned without being stored in xMyPath; other errors are shown and execution
        ' resumes.
        If Err.Description = "Application identity is not set." Then
            MyPath = "C:\Projects\Results.net\"
        Else
            MsgBox("error getting this path MPErr: " & Err.Erl & " " & Err.Description)
            Resume Next
        End If
    End Function

    ''' <summary>
    ''' Returns the common application data folder plus "\Results", without a trailing backslash.
    ''' </summary>
    Function WindowsINIDir() As String
        'Windows/win32 version
        Return System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Results"
    End Function

    Private xWhatINIDir As String

    ''' <summary>
    ''' Chooses the INI folder once and keeps it in xWhatINIDir. It prefers the shared folder from
    ''' WindowsINIDir, creating it if needed, and falls back to MyPath when that folder cannot be
    ''' listed.
    ''' </summary>
    Function WhatINIDir() As String
        ' This function returns the folder that holds the INI files
        Dim strPath As String
        Dim strW As String
        Dim strX As String

        On Error GoTo MyPATHMPErr

        'Windows/win32 version

        If xWhatINIDir = "" Then

            strPath = MyPath()

            strW = WindowsINIDir()
            On Error Resume Next
            ' I assume there will be an error if already there; thus ignoring it
            MkDir(strW)

            On Error GoTo NoINIErr
            ' Dir returns "" for an empty folder, which is not the marker, so an empty shared
            ' folder is still chosen; only a listing error sets "*DirErr*".
            strX = Microsoft.VisualBasic.Dir(strW & "\*.*")
            ' With the handler cleared, any error in the rest of the function goes to the caller.
            On Error GoTo 0
            If strX <> "*DirErr*" Then strPath = strW


            xWhatINIDir = strPath
            LogMe("INI Directory set to [" & xWhatINIDir & "]")
        Else
            strPath = xWhatINIDir
        End If
        WhatINIDir = strPath

        Exit Function

MyPATHMPErr:
        MsgBox("error getting this path: " & Err.Erl & " " & Err.Description)
        Resume Next

NoINIErr:
        strX = "*DirErr*"
        Resume Next


    End Function

End Module
End Namespace
