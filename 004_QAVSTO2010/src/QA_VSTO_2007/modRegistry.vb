' Reads and writes registry values through the ANSI Win32 registry API, reads the login name,
' pulls a per-index results user ID and password from INI settings, and works out which INI file
' and folder to use. QueryValueEx and SetValueEx do the typed value work, and GetKeyValueEx and
' SetKeyValue wrap them with opening and closing the key. The INI-path functions try the common
' application-data "Results" folder first and fall back to the deployment folder from MyPath. The
' user name, deployment path and INI folder are each cached in a module field after the first
' lookup, so later calls return the first answer.
Option Strict Off
Option Explicit On

Imports System.Security.Permissions
Imports Microsoft.Win32


Namespace QA_VSTO_2007
Module modRegistry

    ''' <summary>
    ''' Type codes that SetValueEx and QueryValueEx switch on; only these two data types are
    ''' handled.
    ''' </summary>
    Public Const REG_SZ As Long = 1
    Public Const REG_DWORD As Long = 4

    ''' <summary>
    ''' Predefined root handles passed as lKey to GetKeyValueEx and SetKeyValue.
    ''' </summary>
    Public Const HKEY_CLASSES_ROOT As Integer = &H80000000
    Public Const HKEY_CURRENT_USER As Integer = &H80000001
    Public Const HKEY_LOCAL_MACHINE As Integer = &H80000002
    Public Const HKEY_USERS As Integer = &H80000003

    ''' <summary>
    ''' ERROR_NONE is the success code that every API result here is compared against.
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

    Public Const KEY_ALL_ACCESS As Integer = &H3F
    Public Const REG_OPTION_NON_VOLATILE As Integer = 0

    Public Declare Function apiGetUserName Lib "advapi32.dll" Alias "GetUserNameA" (ByVal lpBuffer As String, ByVal nSize As Integer) As Integer

    Public Declare Function RegCloseKey Lib "advapi32.dll" (ByVal hKey As Long) As Long
    Public Declare Function RegCreateKeyEx Lib "advapi32.dll" Alias "RegCreateKeyExA" (ByVal hKey As Long, ByVal lpSubKey As String, ByVal Reserved As Long, ByVal lpClass As String, ByVal dwOptions As Long, ByVal samDesired As Long, ByVal lpSecurityAttributes As Long, ByRef phkResult As Long, ByRef lpdwDisposition As Long) As Long
    Public Declare Function RegOpenKeyEx Lib "advapi32.dll" Alias "RegOpenKeyExA" (ByVal hKey As Long, ByVal lpSubKey As String, ByVal ulOptions As Long, ByVal samDesired As Long, ByRef phkResult As Long) As Long
    ''' <summary>
    ''' Three aliases of RegQueryValueExA that differ only in how lpData is passed: a string buffer,
    ''' a ByRef Long, or a ByVal Long so that 0 acts as a null pointer for probing size and type.
    ''' </summary>
    Public Declare Function RegQueryValueExString Lib "advapi32.dll" Alias "RegQueryValueExA" (ByVal hKey As Long, ByVal lpValueName As String, ByVal lpReserved As Long, ByRef lpType As Long, ByVal lpData As String, ByRef lpcbData As Long) As Long
    Public Declare Function RegQueryValueExLong Lib "advapi32.dll" Alias "RegQueryValueExA" (ByVal hKey As Long, ByVal lpValueName As String, ByVal lpReserved As Long, ByRef lpType As Long, ByRef lpData As Long, ByRef lpcbData As Long) As Long
    Public Declare Function RegQueryValueExNULL Lib "advapi32.dll" Alias "RegQueryValueExA" (ByVal hKey As Long, ByVal lpValueName As String, ByVal lpReserved As Long, ByRef lpType As Long, ByVal lpData As Long, ByRef lpcbData As Long) As Long
    Public Declare Function RegSetValueExString Lib "advapi32.dll" Alias "RegSetValueExA" (ByVal hKey As Long, ByVal lpValueName As String, ByVal Reserved As Long, ByVal dwType As Long, ByVal lpValue As String, ByVal cbData As Long) As Long
    Public Declare Function RegSetValueExLong Lib "advapi32.dll" Alias "RegSetValueExA" (ByVal hKey As Long, ByVal lpValueName As String, ByVal Reserved As Long, ByVal dwType As Long, ByRef lpValue As Long, ByVal cbData As Long) As Long
    ''' <summary>
    ''' Older open/create entry points; RegCreateKeyA also opens the key if it already exists.
    ''' </summary>
    Public Declare Function OSRegOpenKey Lib "advapi32" Alias "RegOpenKeyA" (ByVal hKey As Long, ByVal lpszSubKey As String, ByRef phkResult As Long) As Long
    Public Declare Function OSRegCreateKey Lib "advapi32" Alias "RegCreateKeyA" (ByVal hKey As Long, ByVal lpszSubKey As String, ByRef phkResult As Long) As Long

    ''' <summary>
    ''' Writes one value: strings pass Len(sValue) as the byte count, which is one byte per
    ''' character in the ANSI call with no terminator counted, and DWORDs pass 4 bytes. Any other
    ''' type writes nothing, and the function returns its default of 0.
    ''' </summary>
    Public Function SetValueEx(ByVal hKey As Long, ByVal sValueName As String, ByVal lType As Long, ByVal vValue As Object) As Long
        Dim lValue As Long
        Dim sValue As String

        Select Case lType
            Case REG_SZ
                ' With Option Strict Off the Object converts implicitly, and a value that cannot
                ' convert raises a runtime error to the caller.
                sValue = vValue
                SetValueEx = RegSetValueExString(hKey, sValueName, 0&, lType, sValue, Len(sValue))
            Case REG_DWORD
                lValue = vValue
                SetValueEx = RegSetValueExLong(hKey, sValueName, 0&, lType, lValue, 4)
        End Select
    End Function

    ''' <summary>
    ''' Reads in two phases: first a null-buffer probe returns the type and byte count in cch, then
    ''' a buffer of that size is filled. The result is the API code, -1 for unsupported types, or
    ''' the last code seen if an error is raised.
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
        ' Raising error 5 jumps to the handler, so the probe's nonzero code is returned and vValue
        ' is left unchanged.
        If lrc <> ERROR_NONE Then Error 5

        Select Case lType
            ' For strings
            Case REG_SZ
                ' The count usually includes the stored terminator, so for "abc" cch is 4 and the
                ' result is "abc" plus a null, which GetKeyValueEx then trims.
                sValue = StrDup(CInt(cch), vbNullChar)
                lrc = RegQueryValueExString(lhKey, szValueName, 0&, lType, sValue, cch)
                If lrc = ERROR_NONE Then
                    vValue = Left$(sValue, cch)
                Else
                    vValue = Nothing
                End If
                ' For DWORDS
            Case REG_DWORD
                ' Reuses the probe's cch as the buffer size for the numeric read.
                lrc = RegQueryValueExLong(lhKey, szValueName, 0&, lType, lValue, cch)
                If lrc = ERROR_NONE Then vValue = lValue
            ' Unsupported types leave vValue unchanged and report -1.
            Case Else
                'all other data types not supported
                lrc = -1
        End Select

QueryValueExExit:
        QueryValueEx = lrc
        Exit Function

' Any runtime error resumes at the exit label, so the function returns rather than throwing.
QueryValueExError:
        Resume QueryValueExExit
    End Function

    ''' <summary>
    ''' Opens sKeyName under lKey, queries sValueName, removes one trailing null from a string
    ''' result, and closes the handle. If the query fails, vValue stays Nothing and that is
    ''' returned. A raised error returns "" instead.
    ''' </summary>
    Public Function GetKeyValueEx(ByVal lKey As Long, ByVal sKeyName As String, ByVal sValueName As String) As Object
        Dim lHandle As Long
        Dim vValue As Object
        Dim lrc As Long

        On Error GoTo GetKeyValueExError

        ' Attempt to open the users key
        lrc = OSRegOpenKey(lKey, sKeyName, lHandle)
        ' Get the value from the registry
        lrc = QueryValueEx(lHandle, sValueName, vValue)
        ' Trim any nulls at the end
        If Len(vValue) > 0 Then
            If Right$(vValue, 1) = vbNullChar Then
                vValue = Left$(vValue, Len(vValue) - 1)
            End If
        End If
        GetKeyValueEx = vValue
        lrc = RegCloseKey(lHandle)

GetKeyValueExExit:
        Exit Function

GetKeyValueExError:
        ' The error path returns an empty string, not Nothing.
        GetKeyValueEx = ""
        Resume GetKeyValueExExit
    End Function

    ''' <summary>
    ''' Creates or opens the key, writes one value, and returns True only when the write returns
    ''' ERROR_NONE. One leading backslash is stripped first. Because the empty check sits in the
    ''' Else branch, a lone "\" becomes empty and still goes on to the create call.
    ''' </summary>
    Public Function SetKeyValue(ByVal lKey As Long, ByVal sKeyName As String, ByVal sValueName As String, ByVal vValueSetting As Object, ByVal lValueType As Long) As Boolean
        Dim lHandle As Long
        Dim lrc As Long

        On Error GoTo SetKeyValueError

        If Left(sKeyName, 1) = "\" Then
            sKeyName = Mid(sKeyName, 2)
        Else
            If sKeyName = "" Then
                SetKeyValue = False
                Exit Function
            End If
        End If

        ' Open/Create the key
        lrc = OSRegCreateKey(lKey, sKeyName, lHandle)
        ' When create fails, the function leaves with its default False, and no handle was opened
        ' to close.
        If lrc <> ERROR_NONE Then Exit Function
        ' Set the value
        lrc = SetValueEx(lHandle, sValueName, lValueType, vValueSetting)
        ' The result is taken before closing, so the close result does not affect it.
        SetKeyValue = (lrc = ERROR_NONE)
        ' Close the key
        lrc = RegCloseKey(lHandle)

SetKeyValueExit:
        Exit Function

SetKeyValueError:
        Resume SetKeyValueExit
    End Function

    ''' <summary>
    ''' Cuts at the first null anywhere, not only at the end: "ab" &amp; Chr(0) &amp; "cd" gives
    ''' "ab"; a string with no null is returned whole.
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
    ''' Cache for GetNetworkUserName; an empty value means it has not been read yet, so an empty
    ''' user name is read again on every call.
    ''' </summary>
    Private c_strUser As String

    ''' <summary>
    ''' Returns the USERNAME environment variable, logs it and caches it for later calls.
    ''' </summary>
    Public Function GetNetworkUserName() As String

        Dim strUser As String

        On Error GoTo myerr

10:     If c_strUser <> "" Then
12:         GetNetworkUserName = c_strUser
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
44:     strUser = Environ$("username")

46:     LogMe("GNU Get network User Name: [" & strUser & "] at " & Now)

50:     c_strUser = strUser
        GetNetworkUserName = strUser

        Exit Function
myerr:

        ' Resume Next continues after the failing statement, so the function still returns
        ' whatever strUser holds.
        MsgBox("Please report problem GNU " & Erl() & " " & ErrorToString)
        Resume Next

    End Function


    ''' <summary>
    ''' Looks up "ResUser&lt;ix&gt;-&lt;user&gt;" first, for example ix "2" and user u1 gives
    ''' "ResUser2-u1", then falls back to "ResUser&lt;ix&gt;" with "Admin" passed as the fourth
    ''' argument.
    ''' </summary>
    Public Function GetResultsUserID(ByVal v_strIniFile As String, ByVal v_strIx As String, Optional ByVal v_blnDebug As Boolean = False) As String

        Dim rc As String
        rc = MyIniCon.MyGetSetting( _
            "ResultsOutlookIntegr", _
            "Init", _
            "ResUser" & v_strIx & "-" & GetNetworkUserName(), _
            "", _
            v_strIniFile, _
            v_blnDebug)

        LogMe("  GRUID w UserID: [" & rc & "][" & v_strIx & "]")

        ' The plain key is consulted only when the per-user key comes back empty.
        If rc = "" Then
            rc = MyIniCon.MyGetSetting( _
                "ResultsOutlookIntegr", _
                "Init", _
                "ResUser" & v_strIx, _
                "Admin", _
                v_strIniFile, _
                v_blnDebug)
            LogMe("  GRUID plain: [" & rc & "]")
        End If

        GetResultsUserID = rc

    End Function


    ''' <summary>
    ''' Reads "ResPW&lt;ix&gt;" and returns it after MyIniCon.xx_uncrypt2. Index "1" maps to the
    ''' bare "ResPW" key, and index "9" skips the lookup and returns "".
    ''' </summary>
    Public Function GetResultsPW(ByVal v_strIniFile As String, ByVal v_strIx As String) As String

        Dim rc As String = ""
        Dim rcj As String

        ' Can we get a password under the user for the pw?
        rcj = "GetPW [" & v_strIx & "] "
        Dim strEncrypted As String = ""

        If v_strIx = "1" Then v_strIx = ""
        If v_strIx <> "9" Then
            rc = rc & MyIniCon.MyGetSetting( _
                "ResultsOutlookIntegr", _
                "Init", _
                "ResPW" & v_strIx, _
                "Admin", _
                v_strIniFile, _
                False)
            ' The log line carries only asterisks, never the stored or decoded value.
            rcj = rcj & "Encryped PW [***] "

            strEncrypted = MyIniCon.xx_uncrypt2(rc)
            rcj = rcj & " Decryped PW [***] "
        End If

        LogMe(rcj)

        GetResultsPW = strEncrypted

    End Function

    ''' <summary>
    ''' Searches in order: ResultsQuickAdd_&lt;user&gt;.INI and then ResultsQuickAdd.INI in
    ''' WindowsINIDir, then the per-user file in MyPath, and finally ResultsQuickAdd.INI in MyPath
    ''' without checking that it exists. The parameter is ByVal, so it only serves as a local
    ''' scratch path.
    ''' </summary>
    Public Function MyIniFile(Optional ByVal r_strUserIni As String = "") As String

110:    On Error GoTo myerr

        Dim strIniPath As String

115:    strIniPath = WindowsINIDir()

        LogMe("Look for INI file.  In Win Dir: [" & strIniPath & "]")
120:    If Right$(strIniPath, 1) <> "\" Then strIniPath = strIniPath & "\"

125:    r_strUserIni = strIniPath & "ResultsQuickAdd_" & GetNetworkUserName() & ".INI"
        Dim x As String
        ' Errors from Dir on the common folder go to myerr2, which sets a sentinel instead of
        ' showing a message.
        On Error GoTo myerr2

130:    x = Dir(r_strUserIni)
        On Error GoTo myerr

        ' The sentinel clears the path so the MyPath branch below runs.
        If x = "*NoWinDir*" Then
            x = ""
            strIniPath = ""
        ElseIf x <> "" Then

135:        strIniPath = r_strUserIni
            LogMe("  Found user INI in Win dir: " & strIniPath)

140:
        Else

145:        strIniPath = strIniPath & "ResultsQuickAdd.INI"

            ' In a single-line If all colon-separated statements belong to Then, so the path is
            ' cleared only when the shared file is missing too.
            If Dir(strIniPath) = "" Then LogMe("  No User file or QuickAdd Found in Win dir: " & strIniPath) : strIniPath = ""
150:
        End If

        ' Reached when the common folder is missing or holds neither file.
        If strIniPath = "" Then
310:        On Error GoTo myerr
315:        strIniPath = MyPath()

            LogMe("  Looking in my path for User or else regular INI file " & strIniPath)

320:        If Right$(strIniPath, 1) <> "\" Then strIniPath = strIniPath & "\"

325:        r_strUserIni = strIniPath & "ResultsQuickAdd_" & GetNetworkUserName() & ".INI"

330:        If Dir(r_strUserIni) <> "" Then
335:            strIniPath = r_strUserIni

340:
            Else

345:            strIniPath = strIniPath & "ResultsQuickAdd.INI"

350:
            End If
        End If

        MyIniFile = strIniPath
        LogMe("  Ended up with " & strIniPath)
        Exit Function
myerr:

        ' Shows the error and resumes at the next statement, so the search goes on with whatever
        ' path it has.
        MsgBox("Please report problem MIF " & Err().Erl & " " & Err().Description)
        Resume Next

myerr2:

        ' Sentinel that is checked after Dir returns.
        x = "*NoWinDir*"
        LogMe("  No windows dir " & Err().Description)
        Resume Next
    End Function

    ''' <summary>
    ''' Builds "&lt;WhatINIDir&gt;\ResultsQuickAdd&lt;v_strUserFile&gt;.INI" with no separator
    ''' added, so "_u1" gives "ResultsQuickAdd_u1.INI".
    ''' </summary>
    Public Function MyIniFileOut(ByVal v_strUserFile As String) As String

        LogMe("MyIniFileOut #0")

        Dim v_strPath As String
        v_strPath = WhatINIDir()
        LogMe("MyIniFileOut #1 [" & v_strPath & "]")
        If Right$(v_strPath, 1) <> "\" Then v_strPath = v_strPath & "\"

        v_strPath = v_strPath & "ResultsQuickAdd" & v_strUserFile & ".INI"
        MyIniFileOut = v_strPath

    End Function


    Private c_strMyPath As String

    ''' <summary>
    ''' Derives the folder from the ClickOnce UpdateLocation and caches it. CurrentDeployment throws
    ''' when the application is not network-deployed, and nothing here catches that, so the caller's
    ''' error handling decides the outcome.
    ''' </summary>
    Public Function MyPath() As String

        LogMe("In MyPath #-1 [" & c_strMyPath & "]")
        If c_strMyPath = "" Then
            LogMe("In MyPath #0")
            Dim ad As System.Deployment.Application.ApplicationDeployment
            LogMe("In MyPath #10 after dim of AD prior to setting AD")
            ad = System.Deployment.Application.ApplicationDeployment.CurrentDeployment
            LogMe("In MyPath #20")
            LogMe("In MyPath #20b [" & ad.UpdateLocation.ToString & "]")
            MyPath = ad.UpdateLocation.ToString
            LogMe("In MyPath #30 [" & MyPath & "]")

            If Left(MyPath, 8) = "file:///" Then MyPath = Mid(MyPath, 9)
            MyPath = Replace(MyPath, "/", "\")

            If Right(MyPath, 5).ToLower = ".vsto" Then
                Dim y As Integer

                y = InStrRev(MyPath, "\")
                If y > 2 Then MyPath = Left(MyPath, y - 1)
            End If
            c_strMyPath = MyPath
        Else
            MyPath = c_strMyPath
        End If

    End Function

    ''' <summary>
    ''' Builds the path only; it does not check that the folder exists.
    ''' </summary>
    Public Function WindowsINIDir() As String
        Return System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData) & "\Results"
    End Function

    Private c_strIniDir As String

    ''' <summary>
    ''' Picks the INI folder once and caches it. It starts from MyPath, tries MkDir on the common
    ''' Results folder, and switches to that folder unless the Dir listing raises an error. The
    ''' choice rests on whether Dir raises, not on whether MkDir succeeded.
    ''' </summary>
    Public Function WhatINIDir() As String

        ' to find io.filesystemobject to find what directory to use
        ' for ini files

        Dim rc As String
        Dim v_strPath As String
        Dim usr_cmr_path As String

        If c_strIniDir = "" Then
            LogMe("WhatINIDir #0")

            ' Resume Next means a failing MyPath leaves v_strPath empty, and the function still
            ' goes on.
            On Error Resume Next
            v_strPath = MyPath()
            LogMe("WhatINIDir #1, [" & v_strPath & "]")

            usr_cmr_path = WindowsINIDir()
            LogMe("Common App Dir is [" & usr_cmr_path & "]")
            On Error Resume Next
            MkDir(usr_cmr_path)
            ' Try to make this dir, if we can, it is writable
            On Error GoTo myerr
            rc = Dir(usr_cmr_path & "\*.*")
            ' Turns error handling off after the probe, so later errors propagate to the caller.
            On Error GoTo 0
            If rc <> "*DirErr*" Then
                v_strPath = usr_cmr_path
            End If

            c_strIniDir = v_strPath
            LogMe("INI Directory set to [" & c_strIniDir & "]")
        Else
            v_strPath = c_strIniDir
        End If

        ' Returns before the handler label, so myerr runs only when an error jumps to it.
        Return v_strPath

myerr:
        rc = "*DirErr*"
        Resume Next

    End Function


End Module
End Namespace
