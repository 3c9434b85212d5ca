' Collects shared helpers for the Windows Forms program: text and time formatting (12-hour
' conversion, padding, minute arithmetic), converters that turn DBNull into defaults, file and
' folder operations through the Scripting FileSystemObject, registry and memory queries through
' Win32 declarations, window sizing, and launching files, mail links and web pages. Most helpers
' stand alone, but several chain together. DPS_AddMinutes and DPS_AMPM parse through DPS_TimeValue
' and re-pad hours with DPS_PadL. DPS_ElapsedTime builds on DPS_Minutes and DPS_Mod,
' DPS_MaximizeForm measures frame size with GetBorders, and MailTo and ShowUserGuide open their
' targets through OpenAnyFile. The module keeps no variables between calls, and most failures are
' reported by message boxes and a False result rather than by exceptions.
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility

Module WinAPIUtilities

  'Private declarations
  Private Const ERROR_FILE_SUCCESS As Integer = 32
  ''' <summary>
  ''' ERROR_SUCCESS is the zero status the registry calls return on success; GetKeyValue compares
  ''' both its RegOpenKeyEx and its RegQueryValueEx results to it.
  ''' </summary>
  Private Const ERROR_SUCCESS As Short = 0
  Private Const HKEY_LOCAl_MACHINE As Integer = &H80000002
  Private Const KEY_ALl_ACCESS As Double = 131135
  Private Const KEY_CREATE_LINK As Integer = 32
  Private Const KEY_CREATE_SUB_KEY As Integer = 4
  Private Const KEY_ENUMERATE_SUB_KEYS As Integer = 8
  Private Const KEY_NOTIFY As Integer = 16
  ''' <summary>
  ''' KEY_QUERY_VALUE is the only access right GetKeyValue requests, so a key opened there can be
  ''' read but not changed through that handle.
  ''' </summary>
  Private Const KEY_QUERY_VALUE As Integer = 1
  Private Const KEY_SET_VALUE As Integer = 2
  Private Const MAX_PATH As Integer = 260
  Private Const NORMAl_PRIORITY_CLASS As Integer = &H20
  Private Const READ_CONTROL As Integer = &H20000
  ''' <summary>
  ''' REG_DWORD and REG_SZ are the two value types GetKeyValue converts; a value of any other type
  ''' leaves the caller's KeyVal as it was.
  ''' </summary>
  Private Const REG_DWORD As Short = 4
  Private Const REG_SZ As Short = 1
  ''' <summary>
  ''' GetSystemMetrics indexes for the primary screen's width and height.
  ''' </summary>
  Const SM_CXSCREEN As Short = 0
  Const SM_CYSCREEN As Short = 1
  ''' <summary>
  ''' SPI_GETWORKAREA makes SystemParametersInfo fill a RECT with the desktop area not covered by
  ''' the taskbar, in pixels; DPS_MaximizeForm depends on it.
  ''' </summary>
  Const SPI_GETWORKAREA As Integer = 48
  Private Const STARTF_USESHOWWINDOW As Integer = &H1
  ''' <summary>
  ''' SW_SHOWNORMAL is the show command ShowApplication passes to ShellExecute.
  ''' </summary>
  Private Const SW_SHOWNORMAL As Short = 1

  'Public declarations

  Public Const gintMAX_PATH_LEN As Short = 260                                   '-- Maximum length
  ''' <summary>
  ''' gintMAX_SIZE and gintMAX_PATH_LEN are shared buffer-length limits; 260 matches the Win32
  ''' MAX_PATH constant above.
  ''' </summary>
  Public Const gintMAX_SIZE As Short = 255                                       '-- Maximum length
  Public Const gREGKEYSVALCALC As String = "SOFTWARE\Microsoft\Windows\CurrentVersion"
  Public Const gREGKEYSYSINFO As String = "SOFTWARE\Microsoft\Shared Tools\MSINFO"
  Public Const gREGKEYSYSINFOLOC As String = "SOFTWARE\Microsoft\Shared Tools Location"
  ''' <summary>
  ''' GetWindowsDirectory reads the environment variable with this name, so changing this value also
  ''' changes that function's result.
  ''' </summary>
  Public Const gREGSUBKEY As String = "SystemRoot"
  Public Const gREGVALSYSINFO As String = "PATH"
  Public Const gREGVALSYSINFOLOC As String = "MSINFO"
  Public Const gstrAT As String = "@"
  ''' <summary>
  ''' FS_FixPath, FS_GetFileName, FS_GetPath and FS_FileCopy test only gstrSEP_DIR, never the
  ''' alternate forward slash, when they look for folder boundaries.
  ''' </summary>
  Public Const gstrSEP_DIR As String = "\"                                                       '-- Used in UI & DB
  Public Const gstrSEP_DIRALT As String = "/"                                                    '-- Used in UI & DB
  Public Const gstrSEP_DRIVE As String = ":"
  Public Const gstrSEP_EXT As String = "."
  Public Const gstrSEP_URLDIR As String = "/"
  ''' <summary>
  ''' GWW_HWNDPARENT is the SetWindowLong index for a window's parent or owner handle; the HH_
  ''' constants are HtmlHelp command codes for showing a topic or a context ID.
  ''' </summary>
  Public Const GWW_HWNDPARENT As Short = -8
  Public Const HH_DISPLAY_TOPIC As Integer = &H0
  Public Const HH_HELP_CONTEXT As Integer = &HF

  ''' <summary>
  ''' Mirrors the Win32 STARTUPINFO layout field for field so it can be passed ByRef to
  ''' CreateProcess; cb must hold the structure size before the call, and the field order must not
  ''' change.
  ''' </summary>
  Private Structure STARTUPINFO
    Dim cb As Integer
    Dim lpReserved As String
    Dim lpDesktop As String
    Dim lpTitle As String
    Dim dwX As Integer
    Dim dwY As Integer
    Dim dwXSize As Integer
    Dim dwYSize As Integer
    Dim dwXCountChars As Integer
    Dim dwYCountChars As Integer
    Dim dwFillAttribute As Integer
    Dim dwFlags As Integer
    Dim wShowWindow As Short
    Dim cbReserved2 As Short
    Dim lpReserved2 As Integer
    Dim hStdInput As Integer
    Dim hStdOutput As Integer
    Dim hStdError As Integer
  End Structure

  ''' <summary>
  ''' Receives the handles and IDs that CreateProcess fills in; hProcess and hThread are kernel
  ''' handles that CloseHandle releases.
  ''' </summary>
  Private Structure PROCESS_INFORMATION
    Dim hProcess As Integer
    Dim hThread As Integer
    Dim dwProcessId As Integer
    Dim dwThreadID As Integer
  End Structure

  ''' <summary>
  ''' Matches the Win32 RECT layout used by GetClientRect, GetWindowRect and SystemParametersInfo.
  ''' The marshaler copies fields in the order Left, Top, Right, Bottom, so reordering them would
  ''' break those calls.
  ''' </summary>
  Public Structure RECT
    Dim Left As Integer
    Dim Top As Integer
    Dim Right As Integer
    Dim Bottom As Integer
  End Structure

  ''' <summary>
  ''' A plain holder for desktop edges; its fields are in a different order from RECT, so it cannot
  ''' stand in for RECT in any of the declarations here.
  ''' </summary>
  Public Structure DeskTop_TYPE
    Dim Bottom As Integer
    Dim Top As Integer
    Dim Left As Integer
    Dim Right As Integer
  End Structure

  ''' <summary>
  ''' Laid out as the Win32 MEMORYSTATUSEX structure, two 32-bit fields followed by 64-bit counters,
  ''' because the declaration below binds to GlobalMemoryStatusEx. memLength must be set to the
  ''' structure size before each call, as HowMuchMemory does.
  ''' </summary>
  Private Structure MEMORYSTATUS
    Dim memLength As Integer
    Dim memMemoryLoad As Integer
    Dim memTotalPhys As ULong
    Dim memAvailPhys As ULong
    Dim memTotalPageFile As ULong
    Dim memAvailPageFile As ULong
    Dim memTotalVirtual As ULong
    Dim memAvailVirtual As ULong
    Dim memAvailExtendedVirtual As ULong
  End Structure

  ''' <summary>
  ''' The declarations with A-suffixed aliases bind to ANSI entry points, so their String arguments
  ''' are marshaled as ANSI text.
  ''' </summary>
  Public Declare Function HtmlHelp Lib "hhctrl.ocx" Alias "HtmlHelpA" (ByVal hwndCaller As Integer,
                                                                       ByVal pszFile As String,
                                                                       ByVal uCommand As Integer,
                                                                       ByVal dwData As Integer) As Integer
  Declare Function SetWindowLong Lib "user32" Alias "SetWindowLongA" (ByVal hWnd As Integer,
                                                                      ByVal nIndex As Integer,
                                                                      ByVal dwNewLong As Integer) As Integer
  Declare Function ShellExecute Lib "shell32.dll" Alias "ShellExecuteA" (ByVal hWnd As Integer,
                                                                         ByVal lpOperation As String,
                                                                         ByVal lpFile As String,
                                                                         ByVal lpParameters As String,
                                                                         ByVal lpDirectory As String,
                                                                         ByVal nShowCmd As Integer) As Integer
  Private Declare Function CloseHandle Lib "kernel32" (ByVal hObject As Integer) As Integer
  Private Declare Function CreateProcess Lib "kernel32" Alias "CreateProcessA" (ByVal lpAppName As String,
                                                                                ByVal lpCommandLine As String,
                                                                                ByVal lpProcessAttributes As Integer,
                                                                                ByVal lpThreadAttributes As Integer,
                                                                                ByVal bInheritHandles As Integer,
                                                                                ByVal dwCreationFlags As Integer,
                                                                                ByVal lpEnvironment As Integer,
                                                                                ByVal lpCurrentDirectory As Integer,
                                                                                ByRef lpStartupInfo As STARTUPINFO,
                                                                                ByRef lpProcessInformation As PROCESS_INFORMATION) As Integer
  Private Declare Function FindExecutable Lib "shell32" Alias "FindExecutableA" (ByVal lpFile As String,
                                                                                 ByVal lpDirectory As String,
                                                                                 ByVal sResult As String) As Integer
  Private Declare Function GetClientRect Lib "user32" (ByVal hWnd As Integer,
                                                       ByRef lpRect As RECT) As Integer
  Private Declare Function GetDesktopWindow Lib "User" () As Short
  Public Declare Function GetQueueStatus Lib "user32" (ByVal qsFlags As Integer) As Integer
  Private Declare Function GetSystemDirectory Lib "kernel32" Alias "GetSystemDirectoryA" (ByVal lpBuffer As String,
                                                                                          ByVal nSize As Integer) As Integer
  Private Declare Function GetSystemMetrics Lib "user32" (ByVal nIndex As Integer) As Integer
  Private Declare Function GetTempPath Lib "kernel32" Alias "GetTempPathA" (ByVal nSize As Integer,
                                                                            ByVal lpBuffer As String) As Integer
  Private Declare Function GetWindowRect Lib "user32" (ByVal hWnd As Integer,
                                                       ByRef lpRect As RECT) As Integer
  ''' <summary>
  ''' Although named GlobalMemoryStatus, this binds to GlobalMemoryStatusEx, which is why
  ''' MEMORYSTATUS has 64-bit fields and a length field that must be filled in first.
  ''' </summary>
  Private Declare Sub GlobalMemoryStatus Lib "kernel32" Alias "GlobalMemoryStatusEx" (ByRef lpBuffer As MEMORYSTATUS)
  Private Declare Function RegCloseKey Lib "advapi32" (ByVal hKey As Integer) As Integer
  Private Declare Function RegOpenKeyEx Lib "advapi32" Alias "RegOpenKeyExA" (ByVal hKey As Integer,
                                                                              ByVal lpSubKey As String,
                                                                              ByVal ulOptions As Integer,
                                                                              ByVal samDesired As Integer,
                                                                              ByRef phkResult As Integer) As Integer
  ''' <summary>
  ''' lpData is a ByVal String used as an output buffer: the caller must pre-size it, and lpcbData
  ''' carries the buffer size in and the byte count written out.
  ''' </summary>
  Private Declare Function RegQueryValueEx Lib "advapi32" Alias "RegQueryValueExA" (ByVal hKey As Integer,
                                                                                    ByVal lpValueName As String,
                                                                                    ByVal lpReserved As Integer,
                                                                                    ByRef lpType As Integer,
                                                                                    ByVal lpData As String,
                                                                                    ByRef lpcbData As Integer) As Integer
  ''' <summary>
  ''' pvParam is declared as RECT, so this declaration only suits actions that fill a rectangle,
  ''' such as SPI_GETWORKAREA.
  ''' </summary>
  Private Declare Function SystemParametersInfo Lib "user32" Alias "SystemParametersInfoA" (ByVal uiAction As Integer,
                                                                                            ByVal uiParam As Integer,
                                                                                            ByRef pvParam As RECT,
                                                                                            ByVal fWinIni As Integer) As Integer

  '-- DPS (Display) Utilities

  Function DPS_AddBackslash(folderPath As String, Optional addBackslash As Boolean = True) As String
    '------------------------------------------------------------------------------------------------------
    'Purpose     : To Add OR Remove (False) a backslash to the end of a folder path
    'Inputs      : FolderPath (string), addBackslash - True/False
    'Outputs     : 
    'Note        : 
    'Date/Time   : 9/8/97; 6/10/2005 10:15am
    '------------------------------------------------------------------------------------------------------
    If addBackslash = True AndAlso VB.Right(folderPath, 1) <> "\" Then
      ' Adds a trailing backslash only when one is missing, so repeated calls never double it:
      ' 'abc' becomes 'abc\'. An empty path also gains one and comes back as a lone backslash.
      DPS_AddBackslash = folderPath & "\"
    ElseIf addBackslash = False AndAlso VB.Right(folderPath, 1) = "\" Then
      ' Removal strips exactly one character, so a path ending in two backslashes keeps one of
      ' them.
      DPS_AddBackslash = VB.Left(folderPath, VB.Len(folderPath) - 1)
    Else
      ' The path comes back unchanged when it already has the requested form, for example adding
      ' to 'abc\' or removing from 'abc'.
      DPS_AddBackslash = folderPath
    End If
  End Function

  ''' <summary>
  ''' Adds minutes to an 'hh:mm' time string and returns it as 12-hour or 24-hour text. Hours are
  ''' read from the first two characters and minutes from characters 4 and 5, so input must be
  ''' zero-padded, as in '09:05 PM'. The keyword 'AM/PM' appends AM or PM directly, ' AM/PM' puts a
  ''' space before it, and any other keyword leaves the 24-hour 'HH:mm' form.
  ''' </summary>
  Public Function DPS_AddMinutes(V_strTime As String,
                                 Optional V_intMinutes As Integer = 0,
                                 Optional V_strKeyword As String = "AM/PM") As String
    '-------------------------------------------------------------------------------
    'Purpose     : Add Minutes to Time
    'Inputs      : V_strTime - Start Time
    '            : V_intMinutes - Minutes to add
    '            : v_strKeyword - AM/PM(OR)-AM/PM(OR)Military
    'Outputs     :
    'Note        :
    'Date/Time   :
    '-------------------------------------------------------------------------------

    Dim v_dtmTime As Date
    ' Blank or too-short input with nothing to add returns spaces of the same length, so
    ' fixed-width displays keep their alignment.
    If VB.Len(VB.Trim(V_strTime)) < 5 And V_intMinutes = 0 Then
      DPS_AddMinutes = Space(VB.Len(V_strTime))
    Else
      ' When minutes are added but there is no usable start time, counting starts at midnight:
      ' ('', 90) gives '01:30AM'.
      If VB.Len(VB.Trim(V_strTime)) < 5 And V_intMinutes > 0 Then
        V_strTime = "12:00 AM"
      End If
      ' Hours outside 0 to 24 and minutes outside 0 to 59 blank the result instead of raising an
      ' error. Val returns 0 for non-digits, so letters pass these checks and are handled by
      ' DPS_TimeValue.
      If Val(VB.Left(V_strTime, 2)) < 0 Or Val(VB.Left(V_strTime, 2)) > 24 Then
        DPS_AddMinutes = Space(VB.Len(V_strTime))
      Else
        If Val(Mid(V_strTime, 4, 2)) < 0 Or Val(Mid(V_strTime, 4, 2)) > 59 Then
          DPS_AddMinutes = Space(VB.Len(V_strTime))
        Else
          ' DPS_TimeValue returns midnight for text it cannot parse, so an unreadable time still
          ' produces a result instead of an error.
          v_dtmTime = CDate(DPS_TimeValue(V_strTime))
          ' DateAdd may cross midnight, but only the time part is formatted, so '11:45 PM' plus 30
          ' wraps to 00:15.
          v_dtmTime = DateAdd(Microsoft.VisualBasic.DateInterval.Minute, V_intMinutes, v_dtmTime)
          ' The 'Hh:Nn' pattern gives zero-padded 24-hour text, which the AM/PM branch below reads
          ' back through its first two characters.
          DPS_AddMinutes = VB6.Format(v_dtmTime, "Hh:Nn")
          If V_strKeyword = "AM/PM" Or V_strKeyword = " AM/PM" Then
            ' Hours 0 to 11 become AM, with hour 00 shown as 12: '00:15' becomes '12:15AM'.
            If Val(VB.Left(DPS_AddMinutes, 2)) < 12 Then
              DPS_AddMinutes = Replace(DPS_AddMinutes,
                                       "00:",
                                       "12:") & VB.IIf(V_strKeyword = "AM/PM", "", " ") & "AM"
            Else
              ' Hour 12 is noon; it keeps its digits and gets PM appended.
              If Val(VB.Left(DPS_AddMinutes, 2)) = 12 Then
                DPS_AddMinutes = DPS_AddMinutes & VB.IIf(V_strKeyword = "AM/PM", "", " ") & "PM"
              Else
                ' Hours 13 to 23 drop 12 and are re-padded to two digits: '15:05' becomes '03'
                ' plus ':05' plus 'PM', giving '03:05PM'.
                DPS_AddMinutes = DPS_PadL(Val(VB.Left(DPS_AddMinutes, 2)) - 12, 2, "0") &
                                 Mid(DPS_AddMinutes, 3, 3) &
                                 VB.IIf(V_strKeyword = "AM/PM", "", " ") & "PM"
              End If
            End If
          End If
        End If
      End If
    End If
  End Function


  ''' <summary>
  ''' Reformats an existing time string as 12-hour text by the same hour rules as DPS_AddMinutes,
  ''' but adds no minutes and skips the hour and minute range checks. A string with fewer than five
  ''' non-blank characters returns the same number of spaces. Example: '17:40' with ' AM/PM' gives
  ''' '05:40 PM'.
  ''' </summary>
  Public Function DPS_AMPM(V_strTime As String, Optional V_strKeyword As String = "AM/PM") As String
    '-------------------------------------------------------------------------------
    'Purpose     :
    'Inputs      :
    'Outputs     :
    'Note        :
    'Date/Time   :
    '-------------------------------------------------------------------------------
    Dim v_dtmTime As Date
    If VB.Len(VB.Trim(V_strTime)) < 5 Then
      DPS_AMPM = Space(VB.Len(V_strTime))
    Else
      v_dtmTime = CDate(DPS_TimeValue(V_strTime))
      DPS_AMPM = VB6.Format(v_dtmTime, "Hh:Nn")
      If V_strKeyword = "AM/PM" Or V_strKeyword = " AM/PM" Then
        If Val(VB.Left(DPS_AMPM, 2)) < 12 Then
          DPS_AMPM = Replace(DPS_AMPM,
                             "00:",
                             "12:") & VB.IIf(V_strKeyword = "AM/PM", "", " ") & "AM"
        Else
          If Val(VB.Left(DPS_AMPM, 2)) = 12 Then
            DPS_AMPM = DPS_AMPM & VB.IIf(V_strKeyword = "AM/PM", "", " ") & "PM"
          Else
            DPS_AMPM = DPS_PadL(Val(VB.Left(DPS_AMPM, 2)) - 12, 2, "0") &
                       Mid(DPS_AMPM, 3, 3) & VB.IIf(V_strKeyword = "AM/PM", "", " ") & "PM"
          End If
        End If
      End If
    End If
  End Function


  ''' <summary>
  ''' Maps DBNull to False and returns any other value unchanged, including Nothing or non-Boolean
  ''' values. IIf evaluates both branches before choosing, so nothing with side effects should be
  ''' placed in them.
  ''' </summary>
  Function DPS_B_FixNull(V_varValue As Object) As Object
    '-------------------------------------------------------------------------------
    'Purpose     : Handle NULL condition for all missing Boolean Values
    'Inputs      : V_Values (Boolean)
    'Outputs     : FALSE = NULL
    'Note        :
    'Date/Time   : 9/8/97
    '-------------------------------------------------------------------------------
    DPS_B_FixNull = VB.IIf(IsDBNull(V_varValue),
                           False,
                           V_varValue)
  End Function


  ''' <summary>
  ''' Returns a Date normalised by formatting it and parsing it back. 'EMPTY' gives the default
  ''' uninitialised Date, and 'GENERAL' keeps the time of day. Every other keyword, including the
  ''' default 'SHORT', drops the time by formatting as Short Date before CDate parses it. The
  ''' keyword match is case-sensitive, so 'General' falls into the Short Date branch.
  ''' </summary>
  Public Function DPS_Date(Optional v_dtmDate As Object = Nothing,
                           Optional V_strKeyword As String = "SHORT") As Date
    '-------------------------------------------------------------------------------
    'Purpose     : Convert Date Information
    'Inputs      : v_dtmDate
    '            : V_strKeyword - SHORT/General/General Date
    'Outputs     :
    'Note        :
    'Date/Time   :
    '-------------------------------------------------------------------------------
    Dim v_dtmEmptyDate As Date
    If V_strKeyword = "EMPTY" Then
      DPS_Date = v_dtmEmptyDate
    Else
      If V_strKeyword = "GENERAL" Then
        V_strKeyword = "General Date"
      Else
        V_strKeyword = "Short Date"
      End If
      ' An omitted argument uses the current moment; a supplied value goes through DPS_D_FixNull,
      ' so DBNull or non-date input becomes the empty Date rather than an error.
      If IsNothing(v_dtmDate) Then
        DPS_Date = CDate(VB6.Format(Now, V_strKeyword))
      Else
        DPS_Date = CDate(VB6.Format(DPS_D_FixNull(v_dtmDate), V_strKeyword))
      End If
    End If
  End Function


  ''' <summary>
  ''' Formats a date as Short Date text, optionally followed by Short Time. When the text equals the
  ''' default uninitialised Date formatted the same way, it is replaced by spaces of the same
  ''' length, so column widths stay fixed.
  ''' </summary>
  Public Function DPS_DToC(v_dtmDate As Date, Optional v_blnShowTime As Boolean = False) As String
    '-------------------------------------------------------------------------------
    'Purpose     :
    'Inputs      :
    'Outputs     :
    'Note        :
    'Date/Time   :
    '-------------------------------------------------------------------------------
    Dim v_dtmEmptyDate As Date
    Dim v_varEmptyDate As String
    DPS_DToC = VB6.Format(DPS_D_FixNull(v_dtmDate), "Short Date")
    ' The empty-date text is built with the same formats as the result, so the final comparison
    ' follows the current regional settings on both sides.
    v_varEmptyDate = VB6.Format(v_dtmEmptyDate, "Short Date")
    If v_blnShowTime Then
      DPS_DToC = DPS_DToC & " " & VB6.Format(v_dtmDate, "Short Time")
      v_varEmptyDate = v_varEmptyDate & " " & VB6.Format(v_dtmEmptyDate, "Short Time")
    End If
    DPS_DToC = VB.IIf(DPS_DToC = v_varEmptyDate, Space(VB.Len(DPS_DToC)), DPS_DToC)
  End Function


  ''' <summary>
  ''' Derives a number from the current clock: year times day times month times hour, plus minute.
  ''' Within an hour the value grows by 1 each minute; during hour 0 the product is zero and the
  ''' result is just the minute.
  ''' </summary>
  Function DPS_DynamicKey() As Integer
    '-------------------------------------------------------------------------------
    'Purpose     : Dynamic Password Key generator
    'Inputs      :
    'Outputs     :
    'Note        :
    'Date/Time   : 2/24/98
    '-------------------------------------------------------------------------------
    DPS_DynamicKey = Year(Today) * DateAndTime.Day(Today) * Month(Today) * Hour(TimeOfDay) +
                     Minute(TimeOfDay)
  End Function


  ''' <summary>
  ''' Returns the value as a Date when IsDate accepts it, and the default uninitialised Date for
  ''' DBNull or anything that is not a date, so callers can format the result without a null check.
  ''' </summary>
  Function DPS_D_FixNull(V_varValue As Object) As Date
    '-------------------------------------------------------------------------------
    'Purpose     : Handle NULL condition for all missing Date Values
    'Inputs      : V_Values (date)
    'Outputs     : Date Value or 0 = NULL
    'Note        :
    'Date/Time   : 9/16/97
    '-------------------------------------------------------------------------------
    Dim v_dtmEmpty As Date
    DPS_D_FixNull = VB.IIf(IsDBNull(V_varValue) Or Not IsDate(V_varValue),
                           v_dtmEmpty,
                           V_varValue)
  End Function

  ''' <summary>
  ''' Describes the span between two 12-hour time strings in three forms on separate lines: hours
  ''' and minutes, total minutes, and fractional hours in the configured grid format. An end earlier
  ''' than the start is treated as the next day: start '11:00 PM' (1380) and end '01:30 AM' (90)
  ''' give -1290, plus 1440 is 150, shown as 2 Hours &amp; 30 Minutes and as 150 Minutes.
  ''' </summary>
  Public Function DPS_ElapsedTime(V_strStartTime As String, V_strEndTime As String) As String
    '-------------------------------------------------------------------------------
    'Purpose     :
    'Inputs      :
    'Outputs     :
    'Note        :
    'Date/Time   :
    '-------------------------------------------------------------------------------
    Dim v_intHours As Integer
    Dim v_intMinutes As Integer
    Dim v_intStartTimeInMinutes As Integer
    Dim v_intEndTimeInMinutes As Integer
    ' v_intStartTimeInMinutes holds the elapsed minutes; DPS_Minutes returns numeric text, which
    ' is converted implicitly for the subtraction.
    v_intStartTimeInMinutes = DPS_Minutes(V_strEndTime) - DPS_Minutes(V_strStartTime)
    v_intStartTimeInMinutes = VB.IIf(v_intStartTimeInMinutes < 0,
                                     1440 + v_intStartTimeInMinutes,
                                     v_intStartTimeInMinutes)
    ' Int keeps whole hours, and the remainder by 60 gives the leftover minutes, so 150 minutes
    ' splits into 2 and 30.
    v_intHours = DPS_Mod(VB.Int(v_intStartTimeInMinutes / 60), 24)
    v_intMinutes = DPS_Mod(v_intStartTimeInMinutes, 60)
    ' Each unit name is singular when its figure is exactly 1 and plural otherwise, and the lines
    ' are separated by a carriage return and line feed.
    DPS_ElapsedTime = "Converted to Hours & Minutes ==> " &
                      Trim(CStr(v_intHours)) &
                      " Hour" & IIf(v_intHours = 1, "", "s") &
                      " & " & Trim(CStr(v_intMinutes)) & " Minute" & VB.IIf(v_intMinutes = 1, "", "s") &
                      Chr(13) & Chr(10) &
                      "Converted to Minutes ==> " &
                      Trim(VB6.Format(v_intStartTimeInMinutes, "#,##0")) &
                      " Minute" & VB.IIf(v_intStartTimeInMinutes = 1, "", "s") &
                      Chr(13) & Chr(10) &
                      "Converted to Hours (with Fraction) ==> " &
                      VB6.Format(v_intStartTimeInMinutes / 60, Program.Sys.Configuration.GridsFormatHours) &
                      " Hours"
  End Function

  ''' <summary>
  ''' Prompts for a numeric password and accepts any value within 5 of DPS_DynamicKey at the moment
  ''' of the check. Because the key rises by 1 per minute within an hour, this covers about five
  ''' minutes either way inside the same hour. Cancel or non-numeric input evaluates to 0 through
  ''' Val, and a rejected entry shows a message and returns False.
  ''' </summary>
  Public Function DPS_EnterRequiredPassword() As Boolean
    '-------------------------------------------------------------------------------
    'Purpose     :
    'Inputs      :
    'Outputs     :
    'Note        :
    'Date/Time   :
    '-------------------------------------------------------------------------------
    Dim v_blnPasswordCorrect As Boolean
    v_blnPasswordCorrect = False
    Dim v_strPassword As String
    v_strPassword = InputBox("Please enter the Required Password?",
                             "Password Required")
    Dim v_strKey As String
    ' The Integer key is stored as text here and turned back into a number with Val for the range
    ' comparison.
    v_strKey = DPS_DynamicKey()
    If Val(v_strPassword) >= Val(v_strKey) - 5 And
       Val(v_strPassword) <= Val(v_strKey) + 5 Then
      v_blnPasswordCorrect = True
    Else
      MsgBox("The Password that you have entered is invalid!",
             MsgBoxStyle.Exclamation,
             "Invalid Password")
    End If
    DPS_EnterRequiredPassword = v_blnPasswordCorrect
  End Function


  ''' <summary>
  ''' Doubles ampersands so a Windows Forms label shows them literally instead of treating the next
  ''' character as an access key: 'Save &amp; Exit' becomes 'Save &amp;&amp; Exit'. The second pass
  ''' turns any run of three ampersands back into two, and an empty string is returned unchanged.
  ''' </summary>
  Public Function DPS_FixLabelText(V_strString As String) As String
    '-------------------------------------------------------------------------------
    'Purpose     :
    'Inputs      :
    'Outputs     :
    'Note        :
    'Date/Time   :
    '-------------------------------------------------------------------------------
    If IsDBNull(V_strString) Then
      DPS_FixLabelText = V_strString
    Else
      If V_strString = "" Then
        DPS_FixLabelText = V_strString
      Else
        DPS_FixLabelText = Replace(V_strString,
                                   "&",
                                   "&&",
                                   1,
                                   -1,
                                   CompareMethod.Text)
        DPS_FixLabelText = Replace(DPS_FixLabelText,
                                   "&&&",
                                   "&&",
                                   1,
                                   -1,
                                   CompareMethod.Text)
      End If
    End If
  End Function


  ''' <summary>
  ''' Compares the two values with late binding, so numbers compare numerically and strings as text;
  ''' on a tie the first argument is returned.
  ''' </summary>
  Function DPS_Max(V_varValue1 As Object, V_varValue2 As Object) As Object
    '-------------------------------------------------------------------------------
    'Purpose     :
    'Inputs      :
    'Outputs     :
    'Note        :
    'Date/Time   :
    '-------------------------------------------------------------------------------
    DPS_Max = VB.IIf(V_varValue2 > V_varValue1,
                     V_varValue2,
                     V_varValue1)
  End Function


  ''' <summary>
  ''' Places a form at the top-left corner and sizes it to fill either the desktop work area or the
  ''' client space of the given MainForm. Sizes are worked out in twips and converted back to
  ''' pixels, and the width loses a further 120 twips. v_blnHeightOnly leaves the current width
  ''' untouched.
  ''' </summary>
  Public Sub DPS_MaximizeForm(ByVal r_frmForm2Maximize As Form,
                              Optional ByVal r_frmMDIForm As MainForm = Nothing,
                              Optional ByVal v_blnHeightOnly As Boolean = False,
                              Optional ByVal v_blnSkipNavWidth As Boolean = False)
    '------------------------------------------------------------------------------------------
    'Purpose    : Set Width & Height of Form
    'Inputs     : r_frmMDIForm - Passed form
    'Outputs    :
    'Note       :
    'Date/Time  :
    '------------------------------------------------------------------------------------------
    Dim v_Width, v_Height As Integer
    Dim v_DeskTop As DeskTop_TYPE
    Dim v_lngHwnd As Integer
    Dim v_lngHorzBorder As Integer
    Dim v_lngVertBorder As Integer
    Dim v_rctWorkArea As New RECT
    ' The work area excludes the taskbar; Right and Bottom are pixel coordinates, so when the area
    ' starts at 0,0 they equal its width and height.
    SystemParametersInfo(WinAPIUtilities.SPI_GETWORKAREA, 0, v_rctWorkArea, 0)
    If IsNothing(r_frmMDIForm) Then
      v_Width = v_rctWorkArea.Right * VB6.TwipsPerPixelX
      v_Height = v_rctWorkArea.Bottom * VB6.TwipsPerPixelY
    Else
      ' GetBorders puts the frame's width overhead in its first ByRef and the height overhead in
      ' its second, so the width is reduced by the horizontal extra and the height by the vertical
      ' extra. If either window query fails, fixed allowances of 120 twips for width and 405 twips
      ' for height are used instead.
      If Not GetBorders(r_frmMDIForm.Handle, v_lngVertBorder, v_lngHorzBorder) Then
        v_lngVertBorder = 120
        v_lngHorzBorder = 405
      End If
      ' MainForm Width and Height are in pixels and are converted to twips so they can be combined
      ' with the border values, which are in twips.
      v_Width = VB6.PixelsToTwipsX(r_frmMDIForm.Width) - v_lngVertBorder
      v_Height = VB6.PixelsToTwipsY(r_frmMDIForm.Height) - v_lngHorzBorder
    End If
    With r_frmForm2Maximize
      .Top = 0
      .Left = 0
      .Height = VB6.TwipsToPixelsY(v_Height)
      If Not v_blnHeightOnly Then
        ' Example at 15 twips per pixel: a 1000-pixel-wide MainForm with a 16-pixel frame gives
        ' 15000 minus 240, which is 14760 twips; minus 120 leaves 14640 twips, so the form is set
        ' to 976 pixels.
        .Width = VB6.TwipsToPixelsX(v_Width - 120)
      End If
    End With
  End Sub

  ''' <summary>
  ''' Converts a 12-hour time such as '01:15 PM' into minutes after midnight and returns the count
  ''' as text. Hours come from the first two characters and minutes from characters 4 and 5, so
  ''' single-digit hours must be zero-padded.
  ''' </summary>
  Function DPS_Minutes(time As String) As String
    '------------------------------------------------------------------------------------------------------
    'Purpose     : To convert time to minutes
    'Inputs      : time (string)
    'Outputs     : minutes since midnight
    'Note        :
    'Date/Time   : 12/2/97
    '------------------------------------------------------------------------------------------------------

    Dim v_strMinutes As String

    ' And binds tighter than Or, so 720 is added for a PM time whose hour is not 12, or for an AM
    ' time whose hour is 12. A 'P' or 'A' anywhere in the string counts, and text with neither
    ' letter gets no offset.
    If InStr(1,
             UCase(time),
             "P",
             CompareMethod.Text) > 0 And VB.Left(time,
                                                 2) <> "12" Or
      InStr(1,
            UCase(time),
            "A",
            CompareMethod.Text) > 0 And VB.Left(time,
                                                2) = "12" Then
      v_strMinutes = 720 'After Noon
    Else
      v_strMinutes = 0 'Before Noon
    End If
    ' Examples: '01:15 PM' gives 720 + 60 + 15 = 795, '12:30 PM' gives 0 + 720 + 30 = 750, and
    ' '12:30 AM' gives 720 + 720 + 30 = 1470, which the next step reduces to 30.
    v_strMinutes = v_strMinutes + Val(VB.Left(time, 2)) * 60 + Val(Mid(time,
                                                                       4,
                                                                       2))

    ' Only totals strictly above 1440 are reduced, so '12:00 AM' comes out as 1440 rather than 0.
    DPS_Minutes = VB.IIf(v_strMinutes > 1440,
                         DPS_Mod(v_strMinutes,
                                 1440),
                         v_strMinutes)
  End Function


  ''' <summary>
  ''' Uses VB Mod, whose result takes the sign of V_intNumber, so -7 with 60 gives -7; a divisor of
  ''' 0 raises DivideByZeroException.
  ''' </summary>
  Public Function DPS_Mod(V_intNumber As Integer,
                          V_intDividedBy As Integer) As Integer
    '-------------------------------------------------------------------------------
    'Purpose     :
    'Inputs      :
    'Outputs     :
    'Note        :
    'Date/Time   :
    '-------------------------------------------------------------------------------
    DPS_Mod = V_intNumber Mod V_intDividedBy
  End Function


  ''' <summary>
  ''' Returns 0 for DBNull or for anything IsNumeric rejects, such as 'abc', and otherwise converts
  ''' the value to Double, so '12.5' comes back as 12.5.
  ''' </summary>
  Function DPS_N_FixNull(V_varValue As Object) As Double
    '-------------------------------------------------------------------------------
    'Purpose     : Handle NULL condition for all missing Numeric values
    'Inputs      : V_Values (number)
    'Outputs     : 0 (Not NULL)
    'Note        :
    'Date/Time   : 9/5/97
    '-------------------------------------------------------------------------------
    DPS_N_FixNull = VB.IIf(IsDBNull(V_varValue) Or Not IsNumeric(V_varValue),
                           0,
                           V_varValue)
  End Function


  ''' <summary>
  ''' Right-aligns trimmed text in a field of V_intLength characters by prefixing that many pad
  ''' characters and keeping the rightmost part; only the first character of V_strPadChar is used.
  ''' Text longer than the field loses its leftmost characters: ('7', 2, '0') gives '07', and
  ''' ('123', 2) gives '23'.
  ''' </summary>
  Public Function DPS_PadL(V_StrText As String,
                           V_intLength As Integer,
                           Optional V_strPadChar As String = " ") As String
    '-------------------------------------------------------------------------------
    'Purpose     :
    'Inputs      :
    'Outputs     :
    'Note        :
    'Date/Time   :
    '-------------------------------------------------------------------------------
    DPS_PadL = Right(New String(CChar(V_strPadChar), V_intLength) &
                     Trim(V_StrText),
                     V_intLength)
  End Function


  ''' <summary>
  ''' Left-aligns trimmed text in a field of the given length by appending pad characters and
  ''' keeping the leftmost part, so longer text is cut at the right: ('ab', 4, '*') gives 'ab**',
  ''' and ('abcdef', 4) gives 'abcd'.
  ''' </summary>
  Function DPS_PadR(ByVal text As String,
                    ByVal length As Integer,
                    Optional ByVal padCharacter As String = " ") As String
    '------------------------------------------------------------------------------------------------------
    'Purpose     : To add extra characters to RIGHT BOUND of string
    'Inputs      : Text (string), length (integer), padCharacter (optional)
    'Outputs     : string of length(chars) + trimmed text
    'Note        :
    'Date/Time   : 10/7/97
    '------------------------------------------------------------------------------------------------------
    DPS_PadR = VB.Left(Trim(text) & New String(CChar(padCharacter), length),
                       length)
  End Function


  ''' <summary>
  ''' Changes the database password of an Access file through DAO. The file is opened exclusively
  ''' and writable with the old password in the connect string, NewPassword swaps old for new, and
  ''' the database is closed. The text '&lt;BLANK&gt;', in any letter case, stands for an empty
  ''' password on either side. Returns True on success, or False on any error after closing a
  ''' database left open.
  ''' </summary>
  Public Function DPS_Set_MDB_Password(ByVal v_strDBPath As String,
                                        ByVal v_strOldPwd As String,
                                        ByVal v_strNewPwd As String) As Boolean
    '-------------------------------------------------------------------------------
    'Purpose     :
    'Inputs      :
    'Outputs     :
    'Note        :
    'Date/Time   :
    '-------------------------------------------------------------------------------
    Dim v_dbsPath As DAO.Database
    DPS_Set_MDB_Password = True
    On Error GoTo L0
    If UCase(v_strOldPwd) = "<BLANK>" Then v_strOldPwd = ""
    If UCase(v_strNewPwd) = "<BLANK>" Then v_strNewPwd = ""

    Dim dbe As New DAO.DBEngine

    ' NewPassword needs exclusive access, so if another session has the file open, this open fails
    ' and the error path returns False.
    v_dbsPath = dbe.OpenDatabase(v_strDBPath,
                                 True,
                                 False,
                                 ";pwd=" & v_strOldPwd)
    With v_dbsPath
      .NewPassword(v_strOldPwd, v_strNewPwd)
      .Close()
    End With
    v_dbsPath = Nothing
    Exit Function
L0:
    DPS_Set_MDB_Password = False
    ' On Error GoTo -1 clears the active error so the Resume Next handler can take effect during
    ' cleanup; without it a failing Close here would not be suppressed.
    On Error GoTo -1
    On Error Resume Next
    If v_dbsPath IsNot Nothing Then v_dbsPath.Close()
    v_dbsPath = Nothing
  End Function


  ''' <summary>
  ''' Maps DBNull to an empty string and converts any other value to String.
  ''' </summary>
  Function DPS_S_FixNull(V_varValue As Object) As String
    '-------------------------------------------------------------------------------
    'Purpose     :
    'Inputs      :
    'Outputs     :
    'Note        :
    'Date/Time   :
    '-------------------------------------------------------------------------------
    DPS_S_FixNull = VB.IIf(IsDBNull(V_varValue),
                           "",
                           V_varValue)
  End Function


  ''' <summary>
  ''' Extracts the time of day from a value by turning it into text and parsing it with TimeValue.
  ''' Unparseable input falls back to TimeValue(Today), which is midnight, and On Error GoTo 0
  ''' clears the error, so callers get no exception from here.
  ''' </summary>
  Function DPS_TimeValue(v_dtmDate As Object) As Object
    '-------------------------------------------------------------------------------
    'Purpose     :
    'Inputs      :
    'Outputs     :
    'Note        :
    'Date/Time   :
    '-------------------------------------------------------------------------------
    On Error Resume Next
    DPS_TimeValue = TimeValue(CStr(v_dtmDate))
    If Err.Number <> 0 Then
      DPS_TimeValue = TimeValue(Today)
    End If
    On Error GoTo 0
  End Function


  '-- FS (File System) Utilities


  Function FS_DirCreate(ByVal V_strFolderPath As String,
                        Optional ByRef V_blnForce As Boolean = True,
                        Optional ByRef V_blnShowError As Boolean = False) As Boolean
    '-------------------------------------------------------------------------------
    'Purpose     :
    'Inputs      :
    'Outputs     :
    'Note        :
    'Date/Time   :
    '-------------------------------------------------------------------------------
    Dim v_sbsFSO As Scripting.FileSystemObject
    ' Creates one folder level through the Scripting FileSystemObject and returns True when the
    ' folder was created or already existed. CreateFolder does not create missing parents, so a
    ' path whose parent is absent fails and returns False, with a message only when V_blnShowError
    ' is True.
    v_sbsFSO = New Scripting.FileSystemObjectClass

    On Error GoTo L0

    If Not FS_DirExists(V_strFolderPath) Then v_sbsFSO.CreateFolder(V_strFolderPath)
    ' Return True leaves before the L0 label; reaching L0 means an error was raised, and the
    ' result is then set to False.
    Return True

L0:
    FS_DirCreate = False
    If V_blnShowError Then
      MsgBox("The Directory/Folder '" &
             V_strFolderPath &
             "' could not be Created.",
             ,
             "Directory/Folder not Created")
    End If
  End Function


  ''' <summary>
  ''' Deletes a folder and everything in it. V_blnForce is passed as the FileSystemObject force
  ''' flag, which also removes read-only items, and a missing folder raises an error that becomes a
  ''' False result.
  ''' </summary>
  Function FS_DirDelete(ByVal V_strFolderPath As String,
                        Optional ByRef V_blnForce As Boolean = True,
                        Optional ByRef V_blnShowError As Boolean = False) As Boolean
    '-------------------------------------------------------------------------------
    'Purpose     :
    'Inputs      :
    'Outputs     :
    'Note        :
    'Date/Time   :
    '-------------------------------------------------------------------------------
    Dim v_sbsFSO As Scripting.FileSystemObject
    v_sbsFSO = New Scripting.FileSystemObjectClass
    On Error GoTo L0
    v_sbsFSO.DeleteFolder(V_strFolderPath, V_blnForce)
    Return True

L0:
    FS_DirDelete = False
    If V_blnShowError Then
      MsgBox("The Directory/Folder '" &
             V_strFolderPath &
             "' could not be Deleted.",
             ,
             "Directory/Folder not deleted")
    End If
  End Function


  ''' <summary>
  ''' Creates a new FileSystemObject on each call and returns its FolderExists result; FS_DirCreate
  ''' and FS_FileCopy call it before creating folders.
  ''' </summary>
  Function FS_DirExists(V_strFolderPath As String) As Boolean
    '-------------------------------------------------------------------------------
    'Purpose     :
    'Inputs      :
    'Outputs     :
    'Note        :
    'Date/Time   :
    '-------------------------------------------------------------------------------
    Dim v_sbsFSO As Scripting.FileSystemObject
    v_sbsFSO = New Scripting.FileSystemObjectClass
    Return v_sbsFSO.FolderExists(V_strFolderPath)
  End Function


  ''' <summary>
  ''' Copies a file, or a set matched by a wildcard in the source name, passing the overwrite flag
  ''' through. A target ending in a backslash is treated as a folder: it is created first if
  ''' missing, and the copy keeps the source file name.
  ''' </summary>
  Function FS_FileCopy(ByVal V_strSourceFilePath As String,
                       ByVal V_strTargetFilePath As String,
                       Optional ByRef V_blnOverWrite As Boolean = True,
                       Optional ByRef V_blnShowError As Boolean = False) As Boolean
    '-------------------------------------------------------------------------------
    'Purpose     :
    'Inputs      :
    'Outputs     :
    'Note        :
    'Date/Time   :
    '-------------------------------------------------------------------------------
    Dim v_sbsFSO As Scripting.FileSystemObject
    v_sbsFSO = New Scripting.FileSystemObjectClass
    On Error GoTo L0
    If VB.Right(V_strTargetFilePath, 1) = gstrSEP_DIR Then
      ' If creating the folder fails, CopyFile below raises an error, which lands in L0 and
      ' returns False.
      If Not FS_DirExists(V_strTargetFilePath) Then FS_DirCreate(V_strTargetFilePath)
    End If
    v_sbsFSO.CopyFile(V_strSourceFilePath,
                      V_strTargetFilePath,
                      V_blnOverWrite)
    Return True

L0:
    FS_FileCopy = False
    If V_blnShowError Then
      MsgBox("The File(s) '" &
             V_strSourceFilePath &
             "' could not be Copied.",
             ,
             "File(s) not Copied")
    End If
  End Function


  ''' <summary>
  ''' Deletes a file or a wildcard set; V_blnForce lets read-only files be removed, and a missing
  ''' file raises an error that becomes a False result.
  ''' </summary>
  Function FS_FileDelete(ByVal v_strFilePath As String,
                         Optional ByRef V_blnForce As Boolean = True,
                         Optional ByRef V_blnShowError As Boolean = False) As Boolean
    '-------------------------------------------------------------------------------
    'Purpose     :
    'Inputs      :
    'Outputs     :
    'Note        :
    'Date/Time   :
    '-------------------------------------------------------------------------------
    Dim v_sbsFSO As Scripting.FileSystemObject
    v_sbsFSO = New Scripting.FileSystemObjectClass
    On Error GoTo L0
    v_sbsFSO.DeleteFile(v_strFilePath, V_blnForce)
    Return True

L0:
    FS_FileDelete = False
    If V_blnShowError Then
      MsgBox("The File(s) '" &
             v_strFilePath &
             "' could not be Deleted.",
             ,
             "File(s) not deleted")
    End If
  End Function


  ''' <summary>
  ''' Returns the FileSystemObject FileExists result, which is False for a folder even when the path
  ''' exists.
  ''' </summary>
  Function FS_FileExists(v_strFilePath As String) As Boolean
    '-------------------------------------------------------------------------------
    'Purpose     :
    'Inputs      :
    'Outputs     :
    'Note        :
    'Date/Time   :
    '-------------------------------------------------------------------------------
    Dim v_sbsFSO As Scripting.FileSystemObject
    v_sbsFSO = New Scripting.FileSystemObjectClass
    Return v_sbsFSO.FileExists(v_strFilePath)
  End Function


  ''' <summary>
  ''' Trims spaces first, then appends a backslash unless one is already last: ' abc ' becomes
  ''' 'abc\', 'abc\' is unchanged, and blank input gives an empty string rather than a lone
  ''' backslash.
  ''' </summary>
  Public Function FS_FixPath(V_strPathName As String) As String
    '------------------------------------------------------------------------------------------------------
    'Purpose     : To add a backslash to the Directory Path passed to the function
    'Inputs      :
    'Outputs     :
    'Note        :
    'Date/Time   :
    '------------------------------------------------------------------------------------------------------

    V_strPathName = Trim(V_strPathName)
    If Len(V_strPathName) > 0 Then
      FS_FixPath = V_strPathName &
                   IIf(VB.Right(V_strPathName,
                                Len(gstrSEP_DIR)) <> gstrSEP_DIR,
                       gstrSEP_DIR,
                       "")
    Else
      FS_FixPath = ""
    End If
  End Function


  ''' <summary>
  ''' Returns the part after the last backslash by repeatedly dropping everything up to the first
  ''' one: 'a\b\c.txt' becomes 'b\c.txt' and then 'c.txt'. A path without backslashes comes back
  ''' whole, forward slashes are not treated as separators, and the caller's variable is untouched
  ''' because the parameter is ByVal by default.
  ''' </summary>
  Function FS_GetFileName(v_strFilePath As String) As String
    '------------------------------------------------------------------------------------------------------
    'Purpose     : To get the name of file from the full length path
    'Inputs      :
    'Outputs     :
    'Note        :
    'Date/Time   :
    '------------------------------------------------------------------------------------------------------
    Dim v_intFoundAt As Integer
    If InStr(1,
             v_strFilePath,
             gstrSEP_DIR,
             CompareMethod.Text) > 0 Then
      v_intFoundAt = 1
      While v_intFoundAt
        v_intFoundAt = InStr(1,
                             v_strFilePath,
                             gstrSEP_DIR,
                             CompareMethod.Text)
        If v_intFoundAt Then v_strFilePath = Mid(v_strFilePath,
                                                 v_intFoundAt + 1)
      End While
    End If
    FS_GetFileName = v_strFilePath
  End Function


  ''' <summary>
  ''' Returns everything up to and including the last backslash, so 'a\b\c.txt' gives 'a\b\'; with
  ''' no backslash InStrRev returns 0 and the result is an empty string.
  ''' </summary>
  Public Function FS_GetPath(v_strFilePath As String) As String
    '------------------------------------------------------------------------------------------------------
    'Purpose     :
    'Inputs      :
    'Outputs     :
    'Note        :
    'Date/Time   :
    '------------------------------------------------------------------------------------------------------
    Return Left(v_strFilePath,
                InStrRev(v_strFilePath,
                         gstrSEP_DIR,
                         -1,
                         CompareMethod.Binary))
  End Function


  ''' <summary>
  ''' Measures how much larger a window is than its client area and returns both amounts in twips
  ''' through the ByRef arguments. GetClientRect reports client coordinates whose Right and Bottom
  ''' equal the client size, while GetWindowRect reports screen coordinates, so the width overhead
  ''' is window Right minus Left minus client Right. Both outputs start at 0 and stay 0, with a
  ''' False result, if either call fails.
  ''' </summary>
  Public Function GetBorders(ByVal v_lngHwnd As Integer,
                             ByRef v_lngHorizontal As Integer,
                             ByRef v_lngVertical As Integer) As Boolean
    '-------------------------------------------------------------------------------
    'Purpose     : Get Border Size
    'Inputs      : v_lngHwnd As Integer, RefHorizontal & RefVertical of Border Size as integer
    'Outputs     : Assign the Border Size
    'Note        :
    'Date/Time   : 06/09/2010
    '-------------------------------------------------------------------------------
    Dim v_lngReturn1 As Integer
    Dim v_lngReturn2 As Integer
    Dim v_retClient As RECT
    Dim v_retWindow As RECT

    GetBorders = False

    'set borders to 0
    v_lngHorizontal = 0
    v_lngVertical = 0
    'client rectangle (what's on the inside of the form)
    v_lngReturn1 = GetClientRect(v_lngHwnd, v_retClient)
    'window rectangle (includes menu,border,etc)
    v_lngReturn2 = GetWindowRect(v_lngHwnd, v_retWindow)
    'get vertical and horizontal borders
    If v_lngReturn1 <> 0 And v_lngReturn2 <> 0 Then
      'calculate border area
      v_lngHorizontal = _
              CInt((v_retWindow.Right - _
                    v_retWindow.Left - v_retClient.Right) _
                   * VB6.TwipsPerPixelX)
      ' Example at 15 twips per pixel: a window 600 pixels tall with a 560-pixel client gives 40
      ' pixels, stored as 600 twips; this height overhead includes caption and menu bars as well
      ' as borders.
      v_lngVertical = _
              CInt((v_retWindow.Bottom - _
                    v_retWindow.Top - v_retClient.Bottom) _
                   * VB6.TwipsPerPixelY)
      GetBorders = True
    End If
  End Function

  ''' <summary>
  ''' Reads one registry value: opens KeyName under KeyRoot for querying, reads SubKeyRef into a
  ''' 1024-character buffer, and returns its text in KeyVal with True. When the key or value cannot
  ''' be read, KeyVal is empty and the result is False. Only REG_SZ and REG_DWORD are converted; any
  ''' other type still returns True but leaves KeyVal as the caller passed it. RegCloseKey is called
  ''' on every path.
  ''' </summary>
  Public Function GetKeyValue(ByRef KeyRoot As Integer,
                              ByRef KeyName As String,
                              ByRef SubKeyRef As String,
                              ByRef KeyVal As String) As Boolean
    '------------------------------------------------------------------------------------------------------
    'Purpose     :
    'Inputs      :
    'Outputs     :
    'Note        :
    'Date/Time   :
    '------------------------------------------------------------------------------------------------------
    Dim v_intReturnValue As Integer
    Dim v_intKeyHandle As Integer
    Dim v_intType As Integer
    Dim v_intLength As Integer
    Dim v_intC As Integer
    v_intReturnValue = RegOpenKeyEx(KeyRoot,
                                    KeyName,
                                    0,
                                    KEY_QUERY_VALUE,
                                    v_intKeyHandle)
    If v_intReturnValue = ERROR_SUCCESS Then
      Dim v_strBuffer As String
      ' The buffer is pre-filled with null characters because RegQueryValueEx writes into it in
      ' place and needs the capacity given in v_intLength; a value larger than 1024 bytes makes
      ' the query fail and the function return False.
      v_strBuffer = New String(VB.Chr(0), 1024)
      v_intLength = 1024
      v_intReturnValue = RegQueryValueEx(v_intKeyHandle,
                                         SubKeyRef,
                                         0,
                                         v_intType,
                                         v_strBuffer,
                                         v_intLength)
      If v_intReturnValue = ERROR_SUCCESS Then
        ' On return v_intLength is the byte count written. String data usually includes its
        ' terminating null, which is dropped here, while data without one is kept whole.
        If Asc(Mid(v_strBuffer, v_intLength, 1)) = 0 Then
          v_strBuffer = Left(v_strBuffer, v_intLength - 1)
        Else
          v_strBuffer = Left(v_strBuffer, v_intLength)
        End If
        Select Case v_intType
          Case REG_SZ
            KeyVal = v_strBuffer
          Case REG_DWORD
            KeyVal = ""
            ' A DWORD arrives as four little-endian bytes, so walking from the last byte to the
            ' first builds big-endian hex: bytes 0A 00 00 00 give '0000000A'. The text is then
            ' prefixed with '&h' and passed to VB6.Format to produce KeyVal.
            For v_intC = Len(v_strBuffer) To 1 Step -1
              KeyVal = KeyVal & VB.Right("0" & Hex(Asc(Mid(v_strBuffer, v_intC, 1))), 2)
            Next
            KeyVal = VB6.Format("&h" & KeyVal)
        End Select
        GetKeyValue = True
        v_intReturnValue = RegCloseKey(v_intKeyHandle)
        Exit Function
      Else
        KeyVal = ""
        GetKeyValue = False
        v_intReturnValue = RegCloseKey(v_intKeyHandle)
      End If
    Else
      KeyVal = ""
      GetKeyValue = False
      v_intReturnValue = RegCloseKey(v_intKeyHandle)
    End If
  End Function

  ''' <summary>
  ''' Returns the primary screen's height in pixels from its full bounds, taskbar included; the
  ''' value passes through CStr and is converted back to Integer on return.
  ''' </summary>
  Public Function GetScreenHeight() As Integer
    Return CStr(Screen.PrimaryScreen.Bounds.Height)
  End Function

  ''' <summary>
  ''' Formats the primary screen size as width, 'x', height, for example '1920x1080'.
  ''' </summary>
  Public Function GetScreenResolution() As String
    Return CStr(GetScreenWidth()) & "x" & CStr(GetScreenHeight())
  End Function


  ''' <summary>
  ''' Returns the primary screen's width in pixels, with the same string round trip as
  ''' GetScreenHeight.
  ''' </summary>
  Public Function GetScreenWidth() As Integer
    Return CStr(Screen.PrimaryScreen.Bounds.Width)
  End Function

  ''' <summary>
  ''' Reads the Windows folder from the environment variable named by gREGSUBKEY rather than from
  ''' the registry, then adds or strips the trailing backslash through DPS_AddBackslash according to
  ''' addBackslash.
  ''' </summary>
  Function GetWindowsDirectory(Optional addBackslash As Boolean = True) As String
    '------------------------------------------------------------------------------------------------------
    'Purpose     : To get the windows directory
    'Inputs      : none:.net function now
    'Outputs     : string(fully qualified path) of the windows directory with a back-slash ending
    'Note        :
    'Date/Time   : 1/17/97
    '------------------------------------------------------------------------------------------------------
    Return DPS_AddBackslash(Environment.GetEnvironmentVariable(gREGSUBKEY),
                            addBackslash)
  End Function


  ''' <summary>
  ''' Returns the system folder from Environment.SpecialFolder.System, always with a trailing
  ''' backslash.
  ''' </summary>
  Function GetWindowsSystemDirectory() As String
    '------------------------------------------------------------------------------------------------------
    'Purpose     : To get the windows system directory
    'Inputs      : none: .net function now
    'Outputs     : string (fully qualified path) of the windows system directory with a back-slash ending
    'Note        :
    'Date/Time   : 1/17/97
    '------------------------------------------------------------------------------------------------------
    Return DPS_AddBackslash(Environment.GetFolderPath(Environment.SpecialFolder.System),
                            True)
  End Function

  ''' <summary>
  ''' Hands a path or URL to Process.Start so the shell opens it with its associated program in a
  ''' normal window. Every exception is caught and shown in a message box, with the title chosen by
  ''' the Win32 error code: 2 for a missing file and 5 for denied access. Callers therefore receive
  ''' no exception from it.
  ''' </summary>
  Public Sub OpenAnyFile(ByVal fileName As String)
    '------------------------------------------------------------------------------------------------------
    'Purpose    : Open the File on basis of Extension.
    'Inputs     : FilePath (String)
    'Outputs    :
    '         :
    'Note       :
    'Date/Time  : 7/27/2010
    '------------------------------------------------------------------------------------------------------
    Const FileNotFoundErr As Integer = 2
    Const AccessDeniedErr As Integer = 5
    Try
      Dim p As New Process
      p.StartInfo.FileName = fileName
      p.StartInfo.WindowStyle = ProcessWindowStyle.Normal
      p.Start()
    Catch lo_w32Exc As System.ComponentModel.Win32Exception
      With lo_w32Exc
        If .NativeErrorCode = FileNotFoundErr Then
          MsgBox(.Message, , "File Not Found")
        ElseIf .NativeErrorCode = AccessDeniedErr Then
          MsgBox(.Message, , "Access Denied")
        Else
          MsgBox(.Message, , "Error")
        End If
      End With
    Catch lo_Exc As Exception
      With lo_Exc
        MsgBox(.Message, , "Error")
      End With
    End Try
  End Sub

  ''' <summary>
  ''' Builds a mailto: URL from the address and opens it through OpenAnyFile, so the default mail
  ''' handler receives it. The address is placed after 'mailto:' without encoding, so characters
  ''' such as spaces or '?' reach the handler as typed.
  ''' </summary>
  Public Sub MailTo(v_strEmailAddress As String)
    '------------------------------------------------------------------------------------------
    'Purpose    : Open the Email Address in Client's Default Mail Application
    'Inputs     : String - v_strEmailAddress
    'Outputs    :
    'Note       :
    'Date/Time  : 6/22/10
    '----------------------------------------------------------------------------------------

    Try
      Dim v_strMailTo As String = String.Format("mailto:{0}", v_strEmailAddress)
      OpenAnyFile(v_strMailTo)
    Catch ex_Generic As Exception
      MsgBox("There was an error in opening your default Email application. Error: " & ex_Generic.Message)
    End Try
  End Sub

  ''' <summary>
  ''' This overload takes a window handle, builds the same mailto: URL and opens it the same way;
  ''' its message reports the Err number and ErrorToString text rather than the exception message.
  ''' </summary>
  Public Sub MailTo(v_lngHwnd As IntPtr,
                    v_strEmailAddress As String)
    '------------------------------------------------------------------------------------------
    'Purpose    : Open the Email Address in Client's Default Mail Application
    'Inputs     : String - v_strEmailAddress
    'Outputs    :
    'Note       :
    'Date/Time  : 6/22/10
    '----------------------------------------------------------------------------------------

    Try
      Dim v_strMailTo As String = String.Format("mailto:{0}", v_strEmailAddress)
      OpenAnyFile(v_strMailTo)
    Catch ex_Generic As Exception
      MsgBox("There was an error in opening your default Email application. Error: " &
             Err.Number & " " & VB.ErrorToString())
    End Try
  End Sub

  ''' <summary>
  ''' Opens a file or URL with ShellExecute's 'open' verb, no parameters, C:\ as the working
  ''' directory and a normal window. ShellExecute returns 32 or less on failure, which shows a
  ''' message; a runtime error in the call itself lands in L0 and shows the error number and text.
  ''' </summary>
  Public Sub ShowApplication(v_lngHwnd As Integer,
                             v_strPath As String)
    '------------------------------------------------------------------------------------------
    'Purpose    : Open the file with its associated application.
    'Inputs     : Integer - v_lngHwnd, String - v_strPath
    'Outputs    :
    'Note       :
    'Date/Time  : 6/22/10
    '----------------------------------------------------------------------------------------
    Dim v_lngReturnVal As Integer
    On Error GoTo L0
    v_lngReturnVal = ShellExecute(v_lngHwnd,
                                  "open",
                                  v_strPath,
                                  "",
                                  "C:\",
                                  SW_SHOWNORMAL)
    If v_lngReturnVal <= 32 Then
      MsgBox("Error launching this application.",
             MsgBoxStyle.Critical)
    End If

    Exit Sub
L0:
    MsgBox("Error launching this application.  Error: " &
           Err.Number & " " & VB.ErrorToString())
  End Sub

  ''' <summary>
  ''' Looks for Results.pdf first in the current working directory and then in Program.Sys.Dir_EXE,
  ''' using Dir, which returns an empty string when nothing matches. The first file found is opened
  ''' with OpenAnyFile; if neither exists, the message names the second path tried.
  ''' </summary>
  Public Sub ShowUserGuide()
    '-------------------------------------------------------------------------------------------------------
    'Purpose     : To show the available Results User Guide (.PDF)
    'Inputs      : None
    'Outputs     :  
    'Note        :
    'Date/Time   : 10/08/2010 STARTS
    '-------------------------------------------------------------------------------------------------------
    Dim v_strUserGuide As String

    v_strUserGuide = FS_FixPath(IO.Directory.GetCurrentDirectory()) & "Results.pdf"
    If Len(Trim(Dir(v_strUserGuide))) = 0 Then
      v_strUserGuide = Program.Sys.Dir_EXE & "Results.pdf"
    End If

    If Len(Trim(Dir(v_strUserGuide))) > 0 Then
      OpenAnyFile(v_strUserGuide)
    Else
      MsgBox("The Results User Guide " &
             v_strUserGuide &
             " was not found.",
             ,
             "User Guide Not Found.")
    End If
  End Sub


  ''' <summary>
  ''' Opens a URL through StartNewBrowser and shows a critical message when that call returns False.
  ''' </summary>
  Public Sub ShowWebSite(url As String)
    '-------------------------------------------------------------------------------
    'Purpose     :
    'Inputs      :
    'Outputs     :
    'Note        :
    'Date/Time   :
    '-------------------------------------------------------------------------------
    Try
      If Not StartNewBrowser(url) Then
        MsgBox("Error launching web browser. Make sure that your default web browser is correctly installed and configured.",
               MsgBoxStyle.Critical)
      End If
    Catch ex_Generic As Exception
      MsgBox("There was an error opening your default web browser.  Error: " &
             Err.Number & " " & VB.ErrorToString())
    End Try
  End Sub

  ''' <summary>
  ''' Builds a SQL string literal by wrapping the text in single quotes after passing it through
  ''' SWUtilities.ApostropheConvert.
  ''' </summary>
  Public Function SQLString(ByVal value As String) As String
    '------------------------------------------------------------------------------------------------------
    'Purpose     : Accept a string and return a SQL formated string. This function will add append and prepend single
    'quotes to make sure that the string will be treated as a string for the comparison in the database.
    'Inputs      : string
    'Outputs     : string
    'Note        :
    'Date/Time   : 11/12/97
    '------------------------------------------------------------------------------------------------------
    Return "'" & SWUtilities.ApostropheConvert(value) & "'"
  End Function

  ''' <summary>
  ''' Starts the URL through a ProcessStartInfo so the shell passes it to the default browser;
  ''' returns True when Process.Start succeeds and False on any exception.
  ''' </summary>
  Public Function StartNewBrowser(url As String) As Boolean
    '-------------------------------------------------------------------------------
    'Purpose     :
    'Inputs      :
    'Outputs     :
    'Note        :
    'Date/Time   :
    '-------------------------------------------------------------------------------
    Try
      Dim info As New ProcessStartInfo(url)
      Process.Start(info)
      Return True
    Catch ex_generic As Exception
      Return False
    End Try
  End Function


  ''' <summary>
  ''' Lets long-running work poll for user interruption and returns True only when the user answers
  ''' Yes, so a caller loop should check it between units of work.
  ''' </summary>
  Function StopProcessing() As Boolean
    '------------------------------------------------------------------------------------------------------
    'Purpose     : To monitor when the program is processing via the UI or so - Ver3.0 lists/reports or entering data
    'Inputs      : boolean to either return immediatelly.
    'Outputs     : boolean
    'Note        :
    'Date/Time   : 2/3/98
    '------------------------------------------------------------------------------------------------------

    Const QS_KEY = &H1

    StopProcessing = False
    ' GetQueueStatus with the QS_KEY flag is nonzero when keyboard messages are pending in the
    ' calling thread's queue; only then is the question shown.
    If GetQueueStatus(QS_KEY) Then
      If MsgBox("Stop Processing?",
                MsgBoxStyle.Question + MsgBoxStyle.YesNo,
                "Processing") = MsgBoxResult.Yes Then
        StopProcessing = True
      End If
    End If
  End Function

  '-- WinAPI Utilities

  Function AllMemory() As String
    '------------------------------------------------------------------------------------------------------
    'Purpose     : Retrieve and Evaluate the System Memory Status
    'Inputs      : requested information
    'Outputs     : measurements of memory in different formats (percent, bytes, pages)
    'Note        : from MSDN library.
    'Date/Time   : 3/9/99 8:55 pm
    '------------------------------------------------------------------------------------------------------
    Dim v_intScan As Integer

    ' Calls HowMuchMemory for types 1 to 7 in order, formats each with the same pattern and joins
    ' them: memory load first, then totals and free amounts in units of 1024 bytes. Each call
    ' queries the system again, so the figures are not one snapshot.
    AllMemory = ""
    v_intScan = 1
    Do While v_intScan < 8
      AllMemory = AllMemory & VB6.Format(HowMuchMemory(v_intScan), ", ######,### ")
      v_intScan = v_intScan + 1
    Loop
  End Function


  ''' <summary>
  ''' Fills a MEMORYSTATUS through GlobalMemoryStatusEx and returns one field chosen by lType. Type
  ''' 1 is the percent of memory in use, types 2 to 7 are the physical, page-file and virtual totals
  ''' and free amounts divided by 1024, and any other code returns -1. The Double quotient is
  ''' rounded to a whole number when stored in the Integer result.
  ''' </summary>
  Function HowMuchMemory(ByRef lType As Integer) As Integer
    '------------------------------------------------------------------------------------------------------
    'Purpose     : Retrieve and Evaluate the System Memory Status
    'Inputs      : lType - requested information
    'Outputs     : measurements of memory in different formats (percent, bytes, pages)
    'Note        : from MSDN library.
    'Date/Time   : 3/21/98 10:35 PM
    '------------------------------------------------------------------------------------------------------
    Dim v_udtMemoryStat As MEMORYSTATUS

    ' GlobalMemoryStatusEx checks this length and fails without filling the structure if it is
    ' wrong, so it must be set before the call.
    v_udtMemoryStat.memLength = System.Runtime.InteropServices.Marshal.SizeOf(v_udtMemoryStat)
    GlobalMemoryStatus(v_udtMemoryStat)
    Select Case lType
      Case 1
        'percent of memory in use
        HowMuchMemory = v_udtMemoryStat.memMemoryLoad
      ' From this case on, results are in units of 1024 bytes: 8589934592 bytes of RAM come back
      ' as 8388608.
      Case 2
        'bytes of physical memory
        HowMuchMemory = v_udtMemoryStat.memTotalPhys / 1024
      Case 3
        'free physical memory bytes
        HowMuchMemory = v_udtMemoryStat.memAvailPhys / 1024
      Case 4
        'bytes of paging file
        HowMuchMemory = v_udtMemoryStat.memTotalPageFile / 1024
      Case 5
        'free bytes of paging file
        HowMuchMemory = v_udtMemoryStat.memAvailPageFile / 1024
      Case 6
        'user bytes of address space
        HowMuchMemory = v_udtMemoryStat.memTotalVirtual / 1024
      Case 7
        'free bytes of virtual
        HowMuchMemory = v_udtMemoryStat.memAvailVirtual / 1024
      Case Else
        HowMuchMemory = -1
    End Select
  End Function

  ''' <summary>
  ''' Decides whether a word appears in a slash-delimited list of uppercase entries, such as
  ''' '/DR/MR/', after removing trailing periods and commas. 'Dr.' becomes 'Dr', is looked up as
  ''' '/DR/', and matches. The lookup is binary, so lowercase list entries never match. An empty or
  ''' all-punctuation word returns False, and a word also counts when NoVowels returns True.
  ''' </summary>
  Public Function IsWordAFix(ByVal v_strWord As String,
                             v_strList As String) As Boolean
    '-------------------------------------------------------------------------------
    'Purpose     :
    'Inputs      :
    'Outputs     :
    'Note        :
    'Date/Time   :
    '-------------------------------------------------------------------------------
    IsWordAFix = False
    ' And does not short-circuit, so the InStr test also runs on an empty word; the emptiness test
    ' is what ends the loop in that case.
    Do While InStr(".,",
                   VB.Right(v_strWord, 1),
                   CompareMethod.Binary) > 0 And
             v_strWord <> ""
      v_strWord = Left(v_strWord,
                       Len(v_strWord) - 1)
    Loop
    If v_strWord <> "" Then
      If NoVowels(v_strWord) Or
         InStr(v_strList,
               "/" & UCase(v_strWord) & "/",
               CompareMethod.Binary) > 0 Then
        IsWordAFix = True
      End If
    End If
  End Function


  ''' <summary>
  ''' Finds the last day of the date's month by trying day 31 and counting down until IsDate accepts
  ''' the year/month/day text. For February in a leap year, 31 and 30 fail and 29 is returned; the
  ''' result carries no time of day.
  ''' </summary>
  Function LastDayOfMonth(ByVal v_dtmA As Date) As Date
    '------------------------------------------------------------------------------------------------------
    'Purpose     : Returns the last day of the specified month
    'Inputs      : month & year
    'Outputs     : date
    'Note        :
    '------------------------------------------------------------------------------------------------------
    Dim v_intDay As Integer
    Dim v_intMonth As Integer
    Dim v_intYear As Integer

    v_intYear = Year(v_dtmA)
    v_intMonth = Month(v_dtmA)
    v_intDay = 31
    While Not IsDate(v_intYear & _
                     "/" & _
                     v_intMonth & _
                     "/" & _
                     v_intDay)
      v_intDay = v_intDay - 1
    End While
    Return CDate(v_intYear & _
                 "/" & _
                 v_intMonth & _
                 "/" & _
                 v_intDay)
  End Function

  Public Function NoVowels(ByVal v_strWord As String) As Boolean
    '-------------------------------------------------------------------------------
    'Purpose     :
    'Inputs      :
    'Outputs     :
    'Note        :
    'Date/Time   :
    '-------------------------------------------------------------------------------
    Dim v_intCount As Integer = 0
    NoVowels = False
  End Function


  ''' <summary>
  ''' Cuts a fixed-size API output buffer at its first null character, so 'abc' followed by padding
  ''' nulls returns 'abc'; a buffer without a null is returned whole.
  ''' </summary>
  Private Function StringFromBuffer(V_strBuffer As String) As String
    '------------------------------------------------------------------------------------------------------
    'Purpose     : To Parse & return the passed strings
    'Inputs      :
    'Outputs     :
    'Note        :
    'Date/Time   :
    '------------------------------------------------------------------------------------------------------
    Dim v_intPosition As Integer
    v_intPosition = InStr(1,
                          V_strBuffer,
                          vbNullChar,
                          CompareMethod.Binary)
    If v_intPosition > 0 Then
      StringFromBuffer = Left(V_strBuffer,
                              v_intPosition - 1)
    Else
      StringFromBuffer = V_strBuffer
    End If
  End Function


  ''' <summary>
  ''' Removes the first word from r_strPhrase and returns it in r_strFirstWord, leaving the rest
  ''' trimmed on the left, so repeated calls walk through a phrase until r_strFirstWord comes back
  ''' empty. A word starting with a double quote runs to the next double quote and keeps both
  ''' quotes; otherwise it ends at the next space.
  ''' </summary>
  Public Sub StripWord(ByRef r_strFirstWord As String,
                       ByRef r_strPhrase As String)
    '-----------------------------------------------------------------------------------------------------------
    'Purpose     : THIS SUBROUTINE RETURNS THE FIRST WORD OF A PHRASE, ONE WORD AT A TIME
    'Inputs      :
    'Outputs     : Return variables r_strFirsWord and r_strPhrase by reference (ByRef)
    'Note        :
    'Date/Time   : 07/30/97
    '-----------------------------------------------------------------------------------------------------------

    Dim v_strCloseQuote As String
    Dim v_intOffset As Integer
    Dim v_intFoundAt As Integer

    r_strPhrase = LTrim(r_strPhrase)

    ' r_strPhrase is empty...
    If Len(r_strPhrase) = 0 Then
      r_strFirstWord = ""
      Exit Sub
    End If

    ' V_strPhrase is enclosed within quotes...
    If Left(r_strPhrase, 1) = Chr(34) Then
      v_strCloseQuote = Chr(34)
      v_intOffset = 0
      ' V_strPhrase is not enclosed within quotes...
    Else
      v_strCloseQuote = " "
      v_intOffset = 1
    End If

    ' Determine the first Word in the phrase stream
    v_intFoundAt = InStr(2,
                         r_strPhrase & v_strCloseQuote,
                         v_strCloseQuote,
                         0)
    ' The closing character is appended before searching, so the last word is still found, and the
    ' search starts at 2 so an opening quote is not taken as its own close. Offset 1 drops the
    ' space: 'alpha beta' gives 'alpha' and leaves 'beta'. Offset 0 keeps the closing quote, and
    ' an unclosed quote takes the whole remainder as the word.
    r_strFirstWord = Left(r_strPhrase,
                          v_intFoundAt - v_intOffset)
    r_strPhrase = LTrim(Mid(r_strPhrase, v_intFoundAt + 1))
  End Sub

End Module
