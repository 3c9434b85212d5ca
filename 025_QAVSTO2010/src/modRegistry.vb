' Wraps the ANSI advapi32 registry calls so string and DWORD values can be read and written.
' SetValueEx and QueryValueEx work on an already open handle, and GetKeyValueEx and SetKeyValue
' open or create a key around them and then close it. The rest of the module finds the user name,
' the folder the add-in was deployed from and the ResultsQuickAdd INI file, and reads a user ID
' and password from that INI through MyIniCon. Private module strings cache the user name, the
' deployment path and the INI folder, so only the first call does the lookup. Most errors are
' caught by On Error handlers that log or show a message and carry on.
Option Explicit On

Imports System
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports System.Security.Permissions
Imports Microsoft.VisualBasic
Imports System.ComponentModel
Imports Microsoft.VisualBasic.ApplicationServices
Imports Microsoft.VisualBasic.MyServices

Module modRegistry
    ' module to handle all of the reg
    Public Const REG_SZ As Long = 1     ' Unicode nul terminated string
    Public Const REG_DWORD As Long = 4  ' 32-bit number

    ''' <summary>
    ''' Predefined root-key handles to pass as hKey. Because each has its high bit set, each is a
    ''' negative Integer; for example, &amp;H80000000 is -2147483648.
    ''' </summary>
    Public Const HKEY_CLASSES_ROOT As Integer = &H80000000
    Public Const HKEY_CURRENT_USER As Integer = &H80000001
    Public Const HKEY_LOCAL_MACHINE As Integer = &H80000002
    Public Const HKEY_USERS As Integer = &H80000003

    ''' <summary>
    ''' Win32 return codes; zero is success, and success is the only case the functions below test
    ''' for.
    ''' </summary>
    Public Const ERROR_NONE As Integer = 0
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

    Public Const KEY_ALL_ACCESS As Integer = &H3F        ' = 63
    Public Const REG_OPTION_NON_VOLATILE As Integer = 0           ' Registry option

    Public Declare Function apiGetUserName Lib "advapi32.dll" Alias "GetUserNameA" (ByVal lpBuffer As String, ByVal nSize As Integer) As Integer

    ' API Declarations - Come from Advapi32.dll on Windows 95 and Windows NT
    Public Declare Function RegCloseKey Lib "advapi32.dll" (ByVal hKey As Long) As Long
    Public Declare Function RegCreateKeyEx Lib "advapi32.dll" Alias "RegCreateKeyExA" (ByVal hKey As Long, ByVal lpSubKey As String, ByVal Reserved As Long, ByVal lpClass As String, ByVal dwOptions As Long, ByVal samDesired As Long, ByVal lpSecurityAttributes As Long, ByVal phkResult As Long, ByVal lpdwDisposition As Long) As Long
    Public Declare Function RegOpenKeyEx Lib "advapi32.dll" Alias "RegOpenKeyExA" (ByVal hKey As Long, ByVal lpSubKey As String, ByVal ulOptions As Long, ByVal samDesired As Long, ByVal phkResult As Long) As Long
    ''' <summary>
    ''' RegQueryValueExA is declared three times with different lpData shapes: a String buffer, a
    ''' ByRef Long for DWORDs, and a ByVal Long so that 0 can be passed as a null pointer when only
    ''' the size and type are wanted.
    ''' </summary>
    Public Declare Function RegQueryValueExString Lib "advapi32.dll" Alias "RegQueryValueExA" (ByVal hKey As Long, ByVal lpValueName As String, ByVal lpReserved As Long, ByRef lpType As Long, ByVal lpData As String, ByRef lpcbData As Long) As Long
    Public Declare Function RegQueryValueExLong Lib "advapi32.dll" Alias "RegQueryValueExA" (ByVal hKey As Long, ByVal lpValueName As String, ByVal lpReserved As Long, ByRef lpType As Long, ByRef lpData As Long, ByRef lpcbData As Long) As Long
    Public Declare Function RegQueryValueExNULL Lib "advapi32.dll" Alias "RegQueryValueExA" (ByVal hKey As Long, ByVal lpValueName As String, ByVal lpReserved As Long, ByRef lpType As Long, ByVal lpData As Long, ByRef lpcbData As Long) As Long
    Public Declare Function RegSetValueExString Lib "advapi32.dll" Alias "RegSetValueExA" (ByVal hKey As Long, ByVal lpValueName As String, ByVal Reserved As Long, ByVal dwType As Long, ByVal lpValue As String, ByVal cbData As Long) As Long
    Public Declare Function RegSetValueExLong Lib "advapi32.dll" Alias "RegSetValueExA" (ByVal hKey As Long, ByVal lpValueName As String, ByVal Reserved As Long, ByVal dwType As Long, ByRef lpValue As Long, ByVal cbData As Long) As Long

    ''' <summary>
    ''' The older RegOpenKeyA and RegCreateKeyA return the key handle through ByRef phkResult.
    ''' RegCreateKeyA also opens the key if it already exists.
    ''' </summary>
    Public Declare Function OSRegOpenKey Lib "advapi32" Alias "RegOpenKeyA" (ByVal hKey As Long, ByVal lpszSubKey As String, ByRef phkResult As Long) As Long
    Public Declare Function OSRegCreateKey Lib "advapi32" Alias "RegCreateKeyA" (ByVal hKey As Long, ByVal lpszSubKey As String, ByRef phkResult As Long) As Long

    ''' <summary>
    ''' Chooses the API overload from lType. For REG_SZ, cbData is Len(sValue), so "abc" is written
    ''' as 3 bytes with no terminator. A DWORD is always 4 bytes. For any other type nothing is
    ''' written and lRegResult keeps its default of 0, which is ERROR_NONE.
    ''' </summary>
    Public Function SetValueEx(ByVal hKey As Long, _
                ByVal sValueName As String, _
                ByVal lType As Long, _
                ByVal vValue As Object) As Long

        Dim lValue As Long
        Dim sValue As String
        Dim lRegResult As Long

        Select Case lType
            Case REG_SZ
                sValue = vValue
                lRegResult = RegSetValueExString(hKey, sValueName, 0, lType, sValue, Len(sValue))

            Case REG_DWORD
                lValue = vValue
                lRegResult = RegSetValueExLong(hKey, sValueName, 0, lType, lValue, 4)

        End Select

        SetValueEx = lRegResult

    End Function

    ''' <summary>
    ''' Uses a two-call pattern. The first call passes a null data pointer so that only the type and
    ''' the byte count come back in lType and cch. The second call reads into a buffer of that size.
    ''' It returns the API code, or -1 for unsupported types, and vValue is left unchanged when
    ''' nothing is read.
    ''' </summary>
    Public Function QueryValueEx(ByVal lhKey As Long, ByVal szValueName As String, ByRef vValue As Object) As Long
        Dim cch As Long
        Dim lrc As Long
        Dim lType As Long
        Dim lValue As Long
        Dim sValue As String

        On Error GoTo QueryValueExError

        ' Determine the size and type of data to be read
        lrc = RegQueryValueExNULL(lhKey, szValueName, 0&, lType, 0&, cch)

        ' A failed size query raises error 5. The handler resumes at the exit, so the function
        ' still returns the nonzero code held in lrc.
        If lrc <> ERROR_NONE Then Err.Raise(5)

        Select Case lType
            Case REG_SZ
                ' The buffer is cch nul characters. If the stored data includes its terminator,
                ' "abc" gives cch 4, and the Left$ below keeps "abc" plus the nul, which
                ' GetKeyValueEx then removes.
                sValue = StrDup(CInt(cch), Chr(0))
                lrc = RegQueryValueExString(lhKey, szValueName, 0&, lType, sValue, cch)
                If lrc = ERROR_NONE Then
                    vValue = Left$(sValue, CInt(CStr(cch)))
                Else
                    vValue = Nothing
                End If

            Case REG_DWORD
                ' cch from the first call, 4 for a DWORD, is passed back as the buffer size.
                lrc = RegQueryValueExLong(lhKey, szValueName, 0&, lType, lValue, cch)
                If lrc = ERROR_NONE Then vValue = lValue

            Case Else
                'DOES NOT SUPPORT REG_BINARY
                lrc = -1
        End Select

QueryValueExExit:
        QueryValueEx = lrc
        Exit Function

QueryValueExError:
        Resume QueryValueExExit

    End Function


    ''' <summary>
    ''' Opens sKeyName under lKey, reads sValueName through QueryValueEx, then closes the handle. If
    ''' nothing is read, vValue stays Nothing and that is what the function returns.
    ''' </summary>
    Public Function GetKeyValueEx(ByVal lKey As Long, ByVal sKeyName As String, ByVal sValueName As String) As Object

        Dim lRetval As Long         'Return value of the various API calls
        Dim lhKey As Long         'Handle of open Key returned by RegOpenKey()

        Dim vValue As Object        'Value of Keyname/Type Setting items

        On Error GoTo GetKeyValueEx_Error


        '//      Open the Key passed in, return the Handle to Open Key
        lRetval = OSRegOpenKey(lKey, sKeyName, lhKey)

        lRetval = QueryValueEx(lhKey, sValueName, vValue)

        ' Drops the one trailing nul that the fixed-size read in QueryValueEx can leave behind.
        If Len(vValue) > 0 Then
            If Right$(vValue, 1) = Chr(0) Then vValue = Left$(vValue, Len(vValue) - 1)
        End If

        GetKeyValueEx = vValue

        '//Close the handle by calling the API function RegCloseKey()
        lRetval = RegCloseKey(lhKey)

GetKeyValueEx_Exit:
        Exit Function

' Any runtime error makes the result an empty string instead of Nothing.
GetKeyValueEx_Error:
        GetKeyValueEx = ""
        Resume GetKeyValueEx_Exit

    End Function
    ''' <summary>
    ''' Strips one leading backslash, so "\Software\X" becomes "Software\X", and returns False for
    ''' an empty key name. It then creates or opens the key and writes through SetValueEx. It
    ''' returns True only when the write returns ERROR_NONE.
    ''' </summary>
    Public Function SetKeyValue(ByVal lKey As Long, ByVal sKeyName As String, ByVal sValueName As String, ByVal vValueSetting As Object, ByVal lValueType As Long) As Boolean

        Dim lRetval As Long         'Return code of API calls
        Dim lhKey As Long         'Key handle of the open

        On Error GoTo SetKeyValue_Error

        'Remove Leading "\" so it doesn't create subkey with no name
        If Left(sKeyName, 1) = "\" Then
            sKeyName = Mid(sKeyName, 2)
        ElseIf sKeyName = "" Then
            Return False
        End If

        '// Open the Key passed in and return the Handle to Open Key
        lRetval = OSRegCreateKey(lKey, sKeyName, lhKey)
        If lRetval <> ERROR_NONE Then Return False

        lRetval = SetValueEx(lhKey, sValueName, lValueType, vValueSetting)

        SetKeyValue = (lRetval = ERROR_NONE)

        '//Close the handle by calling the API function RegCloseKey()
        lRetval = RegCloseKey(lhKey)
SetKeyValue_Exit:
        Exit Function

SetKeyValue_Error:
        Resume SetKeyValue_Exit
    End Function

    ''' <summary>
    ''' Cuts the string at its first nul. "abc" &amp; Chr(0) &amp; "xyz" gives "abc"; a string with
    ''' no nul comes back unchanged.
    ''' </summary>
    Public Function StripTerminator(ByVal strString As String) As String
        Dim intZeroPos As Integer
        intZeroPos = InStr(strString, Chr(0))
        If intZeroPos > 0 Then
            StripTerminator = Left$(strString, intZeroPos - 1)
        Else
            StripTerminator = strString
        End If

    End Function


    ''' <summary>
    ''' Empty means the name has not been found yet. If the USERNAME variable is empty, every call
    ''' looks it up again.
    ''' </summary>
    Private gstritsNetworkUserName As String
    Public Function GetNetworkUserName() As String
        Dim strString As String

        On Error GoTo ERH
10:

        If gstritsNetworkUserName <> "" Then
12:
            GetNetworkUserName = gstritsNetworkUserName
14:
            Exit Function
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
44:
        ' Environ returns an empty string when the variable is not set, and this value is used as
        ' is.
        strString = Environ("username")
46:
        LogMe("GNU Get network User Name: [" & strString & "] at " & Now)
50:
        GetNetworkUserName = strString
        gstritsNetworkUserName = strString
        Exit Function
ERH:
        ' Erl() reports the last numbered label reached before the error, such as 44, and Resume
        ' Next then carries on at the next statement.
        MsgBox("Please report problem GNU " & Erl() & " " & ErrorToString)
        Resume Next
    End Function


    ''' <summary>
    ''' Looks for a user-specific key first and then a plain one. With v_strIx "2" and user "u1" it
    ''' reads "ResUser2-u1", and if that is empty it reads "ResUser2", passing "Admin" where the
    ''' first lookup passes an empty string.
    ''' </summary>
    Public Function GetResultsUserID(ByVal v_strIniFile As String, ByVal v_strIx As String, Optional v_blnDebug As Boolean = False) As String
        Dim strString As String
        strString = MyIniCon.MyGetSetting("ResultsOutlookIntegr", "Init", "ResUser" & v_strIx & "-" & GetNetworkUserName(), "", v_strIniFile, v_blnDebug)
        LogMe("  GRUID w UserID: [" & strString & "][" & v_strIx & "]")
        If strString = "" Then
            strString = MyIniCon.MyGetSetting("ResultsOutlookIntegr", "Init", "ResUser" & v_strIx, "Admin", v_strIniFile, v_blnDebug)
            LogMe("  GRUID plain: [" & strString & "]")
        End If
        Return strString
    End Function
    Public Function GetResultsPW(ByVal v_strIniFile As String, ByVal v_strIx As String) As String
        Dim strPWe As String = ""
        Dim strLog As String = "GetPW [" & v_strIx & "] "
        Dim strPW As String = ""

        ' Index "1" maps to no suffix, so it reads "ResPWa" and "ResPW". GetResultsUserID does not
        ' do this and reads "ResUser1".
        If v_strIx = "1" Then v_strIx = ""
        ' Index "9" skips the lookup and returns an empty password.
        If v_strIx <> "9" Then
            strPWe = MyIniCon.MyGetSetting("ResultsOutlookIntegr", "Init", "ResPWa" & v_strIx, "", v_strIniFile, False)
            If strPWe <> "" Then
                strLog = strLog & "Encryped PWa [***] "
                ' An "a"-suffixed key is decoded with xx_uncrypt. Otherwise the plain key is
                ' decoded with xx_uncrypt2, even when it is empty.
                strPW = MyIniCon.xx_uncrypt(strPWe)
            Else
                strPWe = MyIniCon.MyGetSetting("ResultsOutlookIntegr", "Init", "ResPW" & v_strIx, "", v_strIniFile, False)
                ' The log shows only *** or an empty string in place of each password value.
                strLog = strLog & "Encryped PW [" & If(strPWe = "", "", "***") & "] "
                strPW = MyIniCon.xx_uncrypt2(strPWe)
            End If
            strLog = strLog & " Decryped PW [" & If(strPW = "", "", "***") & "] "
        End If
        LogMe(strLog)
        Return strPW
    End Function

    ''' <summary>
    ''' Searches in this order: &lt;CommonAppData&gt;\Results\ResultsQuickAdd_&lt;user&gt;.INI, then
    ''' ResultsQuickAdd.INI in that folder, then the same two names under MyPath(). The last
    ''' candidate is returned without checking that it exists. The ByVal argument is overwritten, so
    ''' whatever the caller passes has no effect.
    ''' </summary>
    Public Function MyIniFile(Optional ByVal r_strUserIni As String = "") As String
110:
        On Error GoTo MIF_Error
115:
        Dim strWinIni As String = WindowsINIDir()
120:
        If Right$(strWinIni, 1) <> "\" Then strWinIni = strWinIni & "\"

125:
        r_strUserIni = strWinIni & "ResultsQuickAdd_" & GetNetworkUserName() & ".INI"
        On Error GoTo MIF_NoWinDir

130:
        Dim strX As String
        ' If Dir$ raises an error, MIF_NoWinDir sets strX to "*NoWinDir*" and resumes at the next
        ' line. This assignment is then skipped, so the marker is what the Select sees.
        strX = Dir$(r_strUserIni, vbNormal)
        On Error GoTo MIF_Error
        Select Case strX
            Case "*NoWinDir*"
                ' Clearing strWinIni sends the search on to the MyPath() folder below.
                strX = ""
                strWinIni = ""
135:
            Case Is <> ""
                'Use default 1024 INI file
140:
                strWinIni = r_strUserIni
                LogMe("  Found user INI in Win dir: " & strWinIni)
            Case Else
145:
                strWinIni = strWinIni & "ResultsQuickAdd.INI"
                ' Dir$ returns an empty string when the shared INI file is missing, and that
                ' clears strWinIni for the fallback.
                If Dir$(strWinIni, vbNormal) = "" Then
                    LogMe("  No User file or QuickAdd Found in Win dir: " & strWinIni)
                    strWinIni = ""
                End If
150:
        End Select

310:
        '// strWinIni is a good file or no INI is in windows dir. Let's check path
315:
        On Error GoTo MIF_Error
320:
        ' Reached when the Results folder had neither INI file or could not be read.
        If strWinIni = "" Then
            strWinIni = MyPath()
            LogMe("  Looking in my path for User or else regular INI file " & strWinIni)
325:
            If Right$(strWinIni, 1) <> "\" Then strWinIni = strWinIni & "\"

330:
            r_strUserIni = strWinIni & "ResultsQuickAdd_" & GetNetworkUserName() & ".INI"
            If Dir$(r_strUserIni, vbNormal) <> "" Then
335:
                'USE 1024 AND UP
340:
                strWinIni = r_strUserIni
345:
            Else
                strWinIni = strWinIni & "ResultsQuickAdd.INI"
350:
            End If

366:
        End If

        MyIniFile = strWinIni
        LogMe("  Ended up with " & strWinIni)
        Exit Function

MIF_Error:
        ' Resume Next goes on after the failing statement, so the function still returns whatever
        ' strWinIni holds at that point.
        MsgBox("Please report problem MIF " & Err.Erl & " " & Err.Description)
        Resume Next
MIF_NoWinDir:
        strX = "*NoWinDir*"
        LogMe("  No windows dir " & Err.Description)
        Resume Next
    End Function

    ''' <summary>
    ''' The suffix is joined directly onto "ResultsQuickAdd", so "_u1" gives
    ''' "&lt;dir&gt;\ResultsQuickAdd_u1.INI". Nothing checks that the file exists.
    ''' </summary>
    Public Function MyIniFileOut(ByVal v_strUserFile As String) As String
        Dim strWinIni As String = WhatINIDir()
        If Right$(strWinIni, 1) <> "\" Then strWinIni = strWinIni & "\"

        strWinIni = strWinIni & "ResultsQuickAdd" & v_strUserFile & ".INI"
        Return strWinIni
    End Function

    Private gstritsMyPath As String
    Public Function MyPath() As String
        If gstritsMyPath <> "" Then
            MyPath = gstritsMyPath
            Exit Function
        End If
        On Error GoTo mpError
        LogMe("In MyPath #0")
100:
        Dim intPos As Integer
        Dim ad As System.Deployment.Application.ApplicationDeployment = System.Deployment.Application.ApplicationDeployment.CurrentDeployment()
110:
        LogMe("In MyPath #20b [" & ad.UpdateLocation.ToString() & "]")
120:
        MyPath = ad.UpdateLocation.ToString()
130:
        If Left$(MyPath, 8) = "file:///" Then MyPath = Mid$(MyPath, 9)
135:
        MyPath = Replace(MyPath, "/", "\")
140:
        If Right$(MyPath, 5).ToLower() = ".vsto" Then
145:
            intPos = InStrRev(MyPath, "\")
            ' The file name is cut only when the last separator is past position 2.
            If intPos > 2 Then
                MyPath = Left$(MyPath, intPos - 1)
            End If
        End If
        gstritsMyPath = MyPath
        Exit Function
mpError:
        ' Outside a ClickOnce deployment, CurrentDeployment raises this message. The fixed folder
        ' is returned without being cached, so each call tries the deployment again.
        If Err.Description = "Application identity is not set." Then
            MyPath = "C:\Projects\Results.net\"
            Exit Function
        End If

        MsgBox("error getting this path MPErr: " & Err.Erl & " " & Err.Description)
        Resume Next
    End Function

    Public Function WindowsINIDir() As String
        ' Appends "\Results" to the all-users application data folder. There is no trailing
        ' backslash, which is why callers add one.
        Return System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData) & "\Results"
    End Function

    Private gstritsWhatINIDir As String
    ''' <summary>
    ''' Creates the Results folder, ignoring the error when it already exists, and then probes it
    ''' with Dir$. A Dir$ error sets "*DirErr*" and resumes past the assignment, so MyPath() is used
    ''' instead. A folder that is readable but empty still counts. The choice is cached for later
    ''' calls.
    ''' </summary>
    Public Function WhatINIDir() As String
        Dim strX As String
        If gstritsWhatINIDir = "" Then
            Dim strDir As String = MyPath()
            Dim strWinIni As String = WindowsINIDir()
            On Error Resume Next
            MkDir(strWinIni)
            On Error GoTo WIDError
            strX = Dir$(strWinIni & "\*.*", vbNormal)
            ' Turns error handling off, so later errors in the first call are no longer caught by
            ' WIDError.
            On Error GoTo 0
            If strX <> "*DirErr*" Then
                strDir = strWinIni
            End If
            gstritsWhatINIDir = strDir
            WhatINIDir = strDir
            LogMe("INI Directory set to [" & gstritsWhatINIDir & "]")

        Else
            WhatINIDir = gstritsWhatINIDir
        End If
        Exit Function

WIDError:
        strX = "*DirErr*"
        Resume Next
    End Function
End Module
