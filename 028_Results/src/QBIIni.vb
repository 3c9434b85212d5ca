' Reads and writes QBI settings, either through the INI file or through per-section text stored in
' the Results_SystemConfiguration table. DisableQBIOptimization chooses between direct Win32
' profile calls (the Deprecated_ functions) and GetINIParameter/WriteINIParameter. When the table
' holds no data for a section, GetIniParamFromTable copies that section from ResultsQBI.INI into
' the table, renames the file to ResultsQBI.OLD and leaves a stub file. Keys missing from the
' table are read from the INI file and appended.
Imports System.IO
Imports System.Text
Imports CommonDBLayer

Module QBIIni

    ''' <summary>
    ''' Set after the first missing-column message, so later failures stay silent for the rest of
    ''' the run.
    ''' </summary>
    Private m_blnMissingFieldReported As Boolean




    ''' <summary>
    ''' v_lngIniMatchesTable is always True here, so every call reads through GetIniParamFromFile.
    ''' </summary>
    Function GetIniParam(r_strSection As String, r_strLine As String, Optional r_Default As String = "") As String
        Dim v_lngIniMatchesTable As Boolean = True

        GetIniParam = ""
        If v_lngIniMatchesTable Then
            GetIniParam = GetIniParamFromFile(r_strSection, r_strLine, r_Default)
        End If
    End Function
    Function GetIniParamFromFile(r_strSection As String, r_strLine As String, r_Default As String) As String
        If DisableQBIOptimization Then
            Return Deprecated_GetIniParamFromFile(r_strSection, r_strLine, r_Default)
        Else
            Return GetINIParameter(r_strSection, r_strLine, r_Default)
        End If
    End Function

    ''' <summary>
    ''' Reads a value with GetPrivateProfileString and loads g_strIniFileName on first use. A
    ''' section written as "[QBI]" is reduced to "QBI". The buffer holds 200 characters, so longer
    ''' values come back cut short.
    ''' </summary>
    Function Deprecated_GetIniParamFromFile(r_strSection As String, r_strLine As String, r_Default As String) As String
        Dim v_lngLength As Integer, v_lngLineLength As Integer, v_strIni As String, v_strLineValue As String, v_strNew As String
        Dim v_strIniFilePath As String, x As String

        v_strIniFilePath = ""
        If g_strIniFileName = "" Then SetQBIMainVariables()
        v_strIniFilePath = g_strIniFileName

        v_lngLineLength = 200
        x = Space(v_lngLineLength)
        v_strIni = ""
        v_strNew = Trim(r_strSection)
        If Left(v_strNew, 1) = "[" Then
            v_strNew = Mid(v_strNew, 2, Len(v_strNew) - 2)
        End If
        Dim v_output As New StringBuilder(200)
        Dim v_default As String = ""
        v_lngLength = GetPrivateProfileString(v_strNew, r_strLine, v_default, v_output, v_output.Capacity, v_strIniFilePath)
        x = v_output.ToString()

        v_strLineValue = Left(x, v_lngLength)

        ' A zero length means the key is absent or its value is empty. The default is returned,
        ' and for a section whose name starts with QBI it is also written back when non-empty, so
        ' the file gains the key.
        If v_lngLength = 0 Then
            v_strLineValue = r_Default
            If Left(v_strNew, 3) = "QBI" And r_Default <> "" Then
                WriteIniParam(v_strNew, r_strLine, r_Default, "")
            End If
        End If
        Return v_strLineValue
    End Function
    ''' <summary>
    ''' Without an explicit file name, the optimized path writes through WriteINIParameter and
    ''' returns the fixed value 50 rather than an API result. An explicit file name always uses the
    ''' direct Win32 call.
    ''' </summary>
    Function WriteIniParam(r_strSection As String, r_strLine As String, r_strValue As String, Optional r_strIniFileName As String = "") As Int16
        If DisableQBIOptimization Then
            Return Deprecated_WriteIniParam(r_strSection, r_strLine, r_strValue, r_strIniFileName)
        Else
            If String.IsNullOrWhiteSpace(r_strIniFileName) Then
                WriteINIParameter(r_strSection, r_strLine, r_strValue)
                Return 50
            Else
                Return Deprecated_WriteIniParam(r_strSection, r_strLine, r_strValue, r_strIniFileName)
            End If
        End If
    End Function
    Function Deprecated_WriteIniParam(r_strSection As String, r_strLine As String, r_strValue As String, Optional r_strIniFileName As String = "") As Int16
        Dim v_intRet As Int16, v_strTemp As String
        Dim v_strNew As String
        If r_strIniFileName = "" Then r_strIniFileName = g_strIniFileName
        v_strNew = Trim(r_strSection)
        If Left(v_strNew, 1) = "[" Then
            v_strNew = Mid(v_strNew, 2, Len(v_strNew) - 2)
        End If
        ' An empty key name is refused and nothing is written. The refusal is logged twice, with
        ' second arguments 0 and 7, and -999 is returned.
        If r_strLine = "" Then
            v_strTemp = "QBI INI section not erased due to empty r_strLine: [" & r_strValue & "]"
            LogMe(v_strTemp, 0)
            v_strTemp = "QBI INI section not erased due to empty r_strLine: [" & r_strValue & "]"
            LogMe(v_strTemp, 7)
            Deprecated_WriteIniParam = -999
        Else
            ' If the write raises, the error is shown and the same key is written to a fixed
            ' fallback path. Resume Next then continues at the assignment, so the result is the
            ' fallback write's return value.
            On Error GoTo Zikes
            v_intRet = WritePrivateProfileString(v_strNew, r_strLine, r_strValue, r_strIniFileName)
            Deprecated_WriteIniParam = v_intRet
            Exit Function
Zikes:
            MsgBox("Why WIP error: " & Err.Description)
            v_strTemp = "C:\wtf.ini"
            v_intRet = WritePrivateProfileString(v_strNew, r_strLine, r_strValue, v_strTemp)
            Resume Next
        End If
    End Function

    ''' <summary>
    ''' Returns a setting from the section text stored in the column named file_section of
    ''' Results_SystemConfiguration. A missing column jumps to Capital_W_something, which sets
    ''' r_blnNoSuchField and returns no value. That label is reached only through the error handler,
    ''' because the normal paths return first.
    ''' </summary>
    Function GetIniParamFromTable(v_strSection As String, v_strLine As String, v_strDefault As String _
            , v_strFile As String, ByRef r_blnIsLineInTable As Boolean, ByRef r_blnNoSuchField As Boolean) As String
        Dim v_strRes As String, v_strFieldName As String, v_strSectionData As String, v_strSQL As String
        Dim v_rs As Arrayset

        v_strRes = ""
        r_blnNoSuchField = False

        If Left(v_strSection, 1) = "[" Then
            v_strSection = Mid(v_strSection, 2, Len(v_strSection) - 2)
        End If
        v_strFieldName = v_strFile & "_" & v_strSection
        v_strSQL = "Select " & v_strFieldName & " from Results_SystemConfiguration "
        On Error GoTo Capital_W_something
        CommonDB.OpenArraySet(v_strSQL, v_rs)
        On Error GoTo 0
        v_strSectionData = v_rs.Fields(v_strFieldName).value
        ' Empty table data triggers a one-time copy of the INI section into the column, followed
        ' by a re-read. If the data is still empty, the function gives up with a message.
        If v_strSectionData = "" Then
            GetSectionFromIniFileIntoTable(v_strSection, v_strFieldName)
            CommonDB.OpenArraySet(v_strSQL, v_rs)
            v_strSectionData = v_rs.Fields(v_strFieldName).value
        End If
        If v_strSectionData = "" Then
            MsgBox("Could not complete move from QBI INI file to configuration table")
            Exit Function
        End If

        Dim v_startPos As Integer, v_endPos As Integer
        ' Keys are matched case-insensitively and must follow a CRLF, which holds for every key
        ' because the stored text starts with the section header line. Both "Key=" and "Key =" are
        ' accepted.
        v_startPos = InStr(v_strSectionData.ToUpper, vbCrLf & v_strLine.ToUpper & "=")
        If v_startPos = 0 Then v_startPos = InStr(v_strSectionData.ToUpper, vbCrLf & v_strLine.ToUpper & " =")
        ' A key not in the table is read from the QBI section of the INI file (or its default) and
        ' appended. This relies on the stored text ending with CRLF.
        If v_startPos = 0 Then
            v_strRes = GetIniParamFromFile("QBI", v_strLine, v_strDefault)
            v_strSectionData = v_strSectionData & v_strLine & "=" & v_strRes & vbCrLf
            PutSectionDataIntoTable(v_strFieldName, v_strSectionData)
        Else
            ' For "[QBI]"+CRLF+"Foo=Bar"+CRLF, the match is at the CR (6). The '=' search from 9
            ' finds 11, so the value starts at 12 and runs to the next CRLF at 15, giving "Bar".
            ' Appending CRLF lets a last line that has no CRLF still end.
            v_startPos = InStr(v_startPos + 3, v_strSectionData, "=") + 1
            v_endPos = InStr(v_startPos, v_strSectionData & vbCrLf, vbCrLf)
            Return Mid(v_strSectionData, v_startPos, v_endPos - v_startPos)
        End If
        Return v_strRes
Capital_W_something:
        If Not m_blnMissingFieldReported Then MsgBox("Please report to Results that " & v_strFieldName & " is missing from the configuration table")
        m_blnMissingFieldReported = True
        r_blnNoSuchField = True
    End Function
    ''' <summary>
    ''' Copies one section of ResultsQBI.INI, header included, into the given configuration column.
    ''' The header is matched case-insensitively as a line prefix.
    ''' </summary>
    Sub GetSectionFromIniFileIntoTable(v_strSection As String, v_strFieldName As String)
        Dim v_strIniFilePath As String, v_strNewFilePath As String, v_str As String, v_strSectionData As String
        v_strSectionData = ""
        v_strIniFilePath = Sys.Configuration.DataDirectory & "\ResultsQBI.INI"
        ' Collapses doubled backslashes after the first character, so a leading UNC "\\" survives.
        ' For example, "C:\Data\" plus "\ResultsQBI.INI" becomes "C:\Data\ResultsQBI.INI".
        v_strIniFilePath = Left(v_strIniFilePath, 1) & Replace(Mid(v_strIniFilePath, 2), "\\", "\")
        If Left(v_strSection, 1) <> "[" Then v_strSection = "[" & v_strSection & "]"
        v_strSection = v_strSection.ToUpper
        Using v_reader As New StreamReader(v_strIniFilePath)
            Do
                v_str = v_reader.ReadLine()
            Loop Until v_str Is Nothing OrElse (Left(v_str.ToUpper, Len(v_strSection)) = v_strSection)
            If v_str IsNot Nothing AndAlso Left(v_str.ToUpper, Len(v_strSection)) = v_strSection Then
                v_strSectionData = v_str & vbCrLf
                ' Collects lines until the end of the file or a line starting with '['. That next
                ' header line is appended before the loop stops.
                Do
                    v_str = v_reader.ReadLine
                    If v_str IsNot Nothing Then v_strSectionData = v_strSectionData & v_str & vbCrLf
                Loop Until v_str Is Nothing Or Left(v_str, 1) = "["
            Else
                MsgBox("INI file not found to load into configuration table: " & v_strIniFilePath)
            End If
            v_reader.Close()
        End Using

        ' The INI file is retired only after the table update succeeds: any earlier ResultsQBI.OLD
        ' is deleted and the file is renamed to it. Errors in these file steps are ignored.
        If v_strSectionData <> "" Then
            If PutSectionDataIntoTable(v_strFieldName, v_strSectionData) Then
                v_strNewFilePath = Sys.Configuration.DataDirectory & "\ResultsQBI.OLD"
                On Error Resume Next
                Kill(v_strNewFilePath)
                Rename(v_strIniFilePath, v_strNewFilePath)
                'Now re-create the file to only contain the section header [QBI]
                Using v_write As StreamWriter = New System.IO.StreamWriter(v_strIniFilePath)
                    v_write.WriteLine("[QBI]")
                    v_write.WriteLine("")
                    v_write.Close()
                End Using
                On Error GoTo 0
            End If
        End If
    End Sub
    ''' <summary>
    ''' The UPDATE has no WHERE clause, so it overwrites the column in every row of
    ''' Results_SystemConfiguration. Returns the ExecuteSQL result.
    ''' </summary>
    Function PutSectionDataIntoTable(v_strFieldName As String, ByRef r_strSectionData As String) As Boolean
        Dim v_strSQL As String

        v_strSQL = "Update Results_SystemConfiguration Set " & v_strFieldName & " = " & WinAPIUtilities.SQLString(r_strSectionData)
        Return CommonDB.ExecuteSQL(v_strSQL)
    End Function

End Module
