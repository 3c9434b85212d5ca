' Helpers for combo boxes, logging, QuickBooks matching, email filing and number parsing. The
' combo loaders run SQL through Program.CommonDB, decrypt two adjacent name columns with
' xx_uncrypt, and fill either a plain ComboBox or a bound UltraCombo. LogMe sends text to
' QBIOptimization or to Deprecated_LogMe, which writes files named by NameLogFile and picks extra
' target logs from g_blnDoingAll and g_intDoingWhat. The match routines read pipe-delimited lists
' from r_strQBStrings, rewrite ListView cells, and collect problems in r_strBadData.
' MoveMsgAddToDocs copies a message file into the user's email folder and records it through
' AddAMergeRecord.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.IO
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win
Imports Results.QBIDAO

Partial Module QBIGlobals


    ''' <summary>
    ''' Fills a plain ComboBox from OpenSQL's two-dimensional array (rows first, columns second),
    ''' one item per row. Columns are joined with " - ", but the column at v_intEncryptNameAt is
    ''' decrypted and joined to the next decrypted column by a space. Example: row ("12", enc John,
    ''' enc Smith, "Sales") with position 1 builds "12 - John Smith - Sales - " and is trimmed to
    ''' "12 - John Smith - Sales".
    ''' </summary>
    Public Sub LoadComboFromSQL(ByRef r_cboA As ComboBox, ByVal v_strSQL As String, ByVal l_strCurValue As String, ByVal v_intEncryptNameAt As Int32)
        Dim i As Int16
        Dim intMatch As Boolean
        Dim strTemp As String
        Dim J As Int32
        Dim rs As Object = Nothing
        Dim rs2 As Object = Nothing

        ' Clearing first means a failed query leaves the combo empty.
        r_cboA.Items.Clear()

        If Program.CommonDB.OpenSQL(v_strSQL, rs, rs2, False) = True Then
            If IsArray(rs) = True Then
                For i = 0 To UBound(rs)
                    strTemp = ""
                    For J = 0 To UBound(rs, 2)
                        ' A negative or out-of-range position matches no column, so nothing is
                        ' decrypted.
                        If J = v_intEncryptNameAt Then
                            strTemp = strTemp & xx_uncrypt(rs(i, J)) & " "
                        ElseIf J = (v_intEncryptNameAt + 1) Then
                            strTemp = strTemp & xx_uncrypt(rs(i, J)) & " - "
                        Else
                            strTemp = strTemp & rs(i, J) & " - "
                        End If
                    Next
                    ' Strips the trailing " - " left by the last column.
                    strTemp = Left(strTemp, Len(strTemp) - 3)

                    r_cboA.Items.Add(strTemp)
                    ' The current value is compared with column 0, the key column, and then
                    ' replaced by the built display text.
                    If rs(i, 0) = l_strCurValue Then
                        intMatch = True
                        l_strCurValue = strTemp
                    End If

                Next i
            End If

            ' Text is set only on a match; otherwise the combo keeps no selected text.
            If intMatch = True Then
                r_cboA.Text = l_strCurValue
            End If

        End If

    End Sub


    ''' <summary>
    ''' UltraCombo version. It loads the query into table "Lookup", puts a blank or placeholder row
    ''' first, and can merge decrypted name columns. It then binds with column 0 as the value and
    ''' column 1 (or column 0 if it is the only one) as the display.
    ''' </summary>
    Public Sub LoadComboFromSQL(ByRef r_cboA As UltraCombo, ByVal v_strSQL As String, ByVal l_strCurValue As String, ByVal v_intEncryptNameAt As Int32)
        Dim i As Int16
        Dim strTemp As String
        Dim J As Int32
        Dim rsLook As New DataSet()


        ' Any unexpected error shows a message box and leaves the routine.
        On Error GoTo LoadComboSQL_Err

        If Program.CommonDB.OpenDataSet(v_strSQL, rsLook, "Lookup") = True Then

            Dim dtLookup As DataTable = rsLook.Tables("Lookup")
            Dim dr As DataRow
            If dtLookup.Rows.Count > 0 Then     'There are records in lookup
                ' The blank row at index 0 lets the user pick an empty value.
                dr = dtLookup.NewRow
                dr(0) = ""
                If dtLookup.Columns.Count > 1 Then dr(1) = ""
                dtLookup.Rows.InsertAt(dr, 0)
            Else ' There are no records in lookup
                ' For an empty lookup the single row has an empty key, and the placeholder text
                ' goes into column 1 when it exists, else over column 0.
                dr = dtLookup.NewRow
                dr(0) = ""
                If dtLookup.Columns.Count > 1 Then
                    dr(1) = "<<There are No Records in Lookup Table>>"
                Else
                    dr(0) = "<<There are No Records in Lookup Table>>"
                End If
                dtLookup.Rows.InsertAt(dr, 0)
            End If


            ' Only positive positions decrypt, so column 0 (the value member) is never touched.
            If v_intEncryptNameAt > 0 Then

                For i = 0 To dtLookup.Rows.Count - 1

                    strTemp = ""
                    For J = 0 To dtLookup.Columns.Count - 1
                        If J = v_intEncryptNameAt Then
                            ' The inserted blank row also passes through xx_uncrypt. With columns
                            ' ID, First, Last and position 1, a row becomes (ID, "John Smith",
                            ' ""): the first name plus a space is stored, then the next column is
                            ' appended into J-1 and cleared.
                            strTemp = xx_uncrypt(dtLookup.Rows(i).Item(J)) & " "
                            dtLookup.Rows(i).Item(J) = strTemp

                        ElseIf J = (v_intEncryptNameAt + 1) Then
                            strTemp = strTemp & xx_uncrypt(dtLookup.Rows(i).Item(J))
                            dtLookup.Rows(i).Item(J - 1) = strTemp
                            dtLookup.Rows(i).Item(J) = ""

                        End If
                    Next

                Next
            End If
            With r_cboA
                'Clean up binding
                On Error GoTo LoadComboSQL_Err2

                ' Unbinding goes to LoadComboSQL_Err2 so errors 9 and 91 raised here are skipped
                ' silently.
                .DataSource = Nothing

                On Error GoTo LoadComboSQL_Err

                'rebind to datasource
                .DataSource = dtLookup

                SetDefaultBackColor(r_cboA)
                .DisplayLayout.Bands(0).ColHeadersVisible = False
                'When we switch to using datasets
                .DisplayMember = rsLook.Tables("Lookup").Columns(Math.Min(1, rsLook.Tables("Lookup").Columns.Count - 1)).ToString()
                .ValueMember = rsLook.Tables("Lookup").Columns(0).ToString()

                .DisplayLayout.Bands(0).PerformAutoResizeColumns(True, PerformAutoSizeType.VisibleRows)
                ' Setting a value that is not in the list must not raise a message, so errors are
                ' ignored for this assignment only.
                On Error Resume Next
                .Value = l_strCurValue
                On Error GoTo 0
            End With

        Else
            ' When OpenDataSet fails the combo keeps its previous binding.
            MsgBox("Could not run SQL statement: " & v_strSQL)

        End If

        Exit Sub

LoadComboSQL_Err:
        MsgBox("Error in Load Combo Box: " & Err.Description)
        Exit Sub
LoadComboSQL_Err2:
        ' Both branches resume, so unbinding never aborts the load; only errors other than 9 and
        ' 91 are shown.
        If Err.Number = 9 Or Err.Number = 91 Then
            Resume Next
        Else
            MsgBox("Error in Load Combo Box 2: " & Err.Description)
            Resume Next
        End If

    End Sub

    ''' <summary>
    ''' Parses into a throwaway table and error list; ParseXMLQuery3 does the logging, and the
    ''' function always returns "".
    ''' </summary>
    Public Function LogErrorsInResponse() As String
        Dim dt As New DataTable
        Dim strErrorList As String = ""

        QBIDataTable.ParseXMLQuery3(dt, strErrorList, False)  'This function now logs Errors when found in the response

        Return ""
    End Function

    ''' <summary>
    ''' Both paths receive the arguments ByRef, so any change to r_strTx (such as an appended date)
    ''' reaches the caller. The return value is never assigned, so callers get Nothing.
    ''' </summary>
    Public Function LogMe(ByRef r_strTx As String, Optional ByRef r_intLogNo As Int32 = 0) As String

        If QBIOptimization.DisableQBIOptimization Then
            Deprecated_LogMe(r_strTx, r_intLogNo)
        Else
            QBIOptimization.LogText(r_strTx, r_intLogNo)
        End If


        Exit Function

    End Function

    ''' <summary>
    ''' File logger. Log number -9999 appends one log file onto another. Other numbers write the
    ''' text with a minutes:seconds stamp to NameLogFile(0) or NameLogFile(|n|); a negative n
    ''' deletes that file first. The text is then mirrored to log 9 unless it repeats the last
    ''' mirrored text or n is excluded. With log number 0 it is also copied to logs chosen by
    ''' g_blnDoingAll and g_intDoingWhat.
    ''' </summary>
    Public Function Deprecated_LogMe(ByRef r_strTx As String, Optional ByRef r_intLogNo As Int32 = 0) As String
        Dim strFileName As String
        Dim intHold As Int32
        Dim strLogFileName As String
        Dim file1 As String
        Dim file2 As String
        Dim strContents As String
        ' Retry logging up to 10 times if initial attempt to write to the log file fails.
        Dim intCount As Integer
        ' Static, so it keeps the first 1000 characters of the last text mirrored to log 9 across
        ' calls, and an identical next message is not mirrored again.
        Static nf As String
        Dim objLogFile As System.IO.StreamWriter = Nothing

        Deprecated_LogMe = ""

        If (r_intLogNo = 556 Or r_intLogNo = 557) And Program.Sys.Configuration.WriteCalendarAlarmLog = "N" Then
            ' Do NOT write to Log File
            Exit Function
        End If

        If r_intLogNo = 1000 Then    ' CURRENTLY UNUSED CODE.  WAS FOR TRACKING MEMORY USAGE
            ' 900:
            strFileName = System.IO.Path.Combine(Program.Sys.Configuration.DataDirectory, "MemoryUsageFor_" & Trim(Program.Security.ProperUserID) & ".txt")

            ' 910:
            intHold = FreeFile()
            FileOpen(intHold, strFileName, OpenMode.Append)
            PrintLine(intHold, r_strTx)
            FileClose(intHold)
            ' 920:
            Deprecated_LogMe = strFileName

        Else
            ' The trailing backslash lets file names be appended by plain concatenation.
            strLogFileName = System.IO.Path.Combine(Program.Sys.Configuration.DataDirectory, "_QBI\")

            On Error GoTo LogMe_Err ' Needed because future logging attempts were aborted if the first attempt failed
            ' 1000:

            If r_intLogNo = -9999 Then
                ' With r_strTx "23", file1 ends ".tx2" and file2 ends ".tx3", so the whole first
                ' file is appended to the second; NameLogFile's return value is ignored here.
                NameLogFile(0)

                ' 1020:
                file1 = strLogFileName & "ResultsQBI_Import_&_Export_Log.tx" & Left(r_strTx, 1)
                ' 1030:
                file2 = strLogFileName & "ResultsQBI_Import_&_Export_Log.tx" & Right(r_strTx, 1)
                ' 1040:
                intHold = FreeFile()
                ' 1060:
                FileOpen(intHold, file1, OpenMode.Binary, OpenAccess.Read, OpenShare.Shared)
                ' A buffer of the file's length makes FileGet read the entire file as one string.
                strContents = Space(LOF(intHold))
                FileGet(intHold, strContents)
                FileClose(intHold)
                ' The same file number is reused after FileClose released it.
                FileOpen(intHold, file2, OpenMode.Append)
                PrintLine(intHold, strContents)
                FileClose(intHold)
                ' 2000:
                Deprecated_LogMe = file2

                ' Leaves before the retry handler with the destination path as the result.
                Exit Function
            Else
                ' 3000:
                ' 3010:
                ' 5500:
                If Right(r_strTx, 3) = " on" Then
                    ' 5510:
                    r_strTx = r_strTx & " " & DPS_Date(Now, "GENERAL")
                    ' 5520:
                End If
                ' 5530:
                intHold = FreeFile()
                ' 5540:
                strFileName = NameLogFile(0)
                ' 5550:
                If r_intLogNo <> 0 Then
                    ' 5552:
                    strFileName = NameLogFile(Math.Abs(r_intLogNo))
                    ' 5554:
                    If r_intLogNo < 0 And r_intLogNo <> -9999 Then
                        ' 5556:
                        On Error Resume Next
                        ' Deleting first makes a negative log number start that log afresh; a
                        ' missing file is ignored.
                        Kill(strFileName)
                        ' Restores the retry handler so later write failures still go to
                        ' LogMe_Err.
                        On Error GoTo LogMe_Err
                        ' 5558:
                    End If
                    ' 5559:
                End If
                ' 5580:
                objLogFile = New System.IO.StreamWriter(strFileName, True)

                ' 5585:
                objLogFile.WriteLine(r_strTx & " " & Format(Now, "mm:ss:ffff"))
                ' 5590:
                objLogFile.Close()
                ' 5641:
                ' 5642:
                r_intLogNo = CInt(Val(NullB(r_intLogNo)))
                ' 5645:
                If r_intLogNo <> 9 And r_intLogNo <> 3 And Left(r_strTx, 1000) <> nf And r_intLogNo <> 556 And r_intLogNo <> 557 And r_intLogNo <> 1000 Then
                    ' 5650:
                    nf = Left(r_strTx, 1000)
                    ' 5660:
                    strFileName = NameLogFile(9)
                    ' 5664:
                    objLogFile = New StreamWriter(strFileName, True)
                    ' 5666:
                    objLogFile.WriteLine(r_strTx)
                    ' 5668:
                    objLogFile.Close()
                    ' 5682:
                End If
                ' 5683:
                If g_blnDoingAll = True And r_intLogNo = 0 Then
                    ' 5685:
                    strFileName = NameLogFile(3)
                    ' 5687:
                    objLogFile = New StreamWriter(strFileName, True)
                    ' 5688:
                    objLogFile.WriteLine(r_strTx)
                    ' 5689:
                    objLogFile.Close()
                    ' 5690:
                    If g_intDoingWhat < 10 Then
                        ' Only in the DoingAll case with log number 0: after log 3, text goes to
                        ' log 31 when g_intDoingWhat is below 10, else to the log numbered by
                        ' MOUSEEVENTF_MIDDLEDOWN.
                        strFileName = NameLogFile(31)
                    Else
                        strFileName = NameLogFile(MOUSEEVENTF_MIDDLEDOWN)
                    End If
                    ' 5692:
                    objLogFile = New StreamWriter(strFileName, True)
                    ' 5693:
                    objLogFile.WriteLine(r_strTx)
                    ' 5694:
                    objLogFile.Close()
                    ' 5699:
                End If
                ' 5700:
                If g_blnDoingAll = False And r_intLogNo = 0 Then
                    ' 5710:
                    strFileName = NameLogFile(400 + g_intDoingWhat)
                    ' 5720:
                    objLogFile = New StreamWriter(strFileName, True)
                    ' 5722:
                    objLogFile.WriteLine(r_strTx)
                    ' 5724:
                    objLogFile.Close()
                    ' 5750:
                End If

                ' Exit here keeps normal flow out of the error handler below.
                Exit Function
            End If

LogMe_Err:
            ' intCount is local, so each call gets its own retries: failures 1 to 9 retry the
            ' failing statement, and the 10th gives up and returns "".
            intCount += 1

            If intCount < 10 Then
                ' On error 76 (path not found), NameLogFile is called with the negated log number
                ' before the retry.
                If Err.Number = 76 Then
                    NameLogFile(-r_intLogNo)
                End If

                ' Yields three times through MyDoEvents before Resume re-runs the failing
                ' statement.
                QBIMain.MyDoEvents()
                QBIMain.MyDoEvents()
                QBIMain.MyDoEvents()
                Resume
            End If
            ' Closes a writer the failed attempt may have left open.
            CloseLogWriter(objLogFile)

        End If

    End Function

    ''' <summary>
    ''' Accepts Nothing and swallows any exception from Close, so it can run from an error path.
    ''' </summary>
    Private Sub CloseLogWriter(ByVal v_objWriter As System.IO.StreamWriter)
        If v_objWriter Is Nothing Then Exit Sub
        Try
            v_objWriter.Close()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' r_strQBStrings(4) holds "|ResultsRep|QBRep|" pairs. The rep in the cell is found
    ''' case-insensitively and the field after it is taken as the QB name. Example: "|JOHN|J Smith|"
    ''' with cell "John": InStr gives 1, 1+4+2=7, the text from 7 is cut at the next pipe to "J
    ''' Smith". That name must also appear in r_strQBStrings(2) before the cell is replaced.
    ''' </summary>
    Public Sub MatchSalesRepToQB(ByRef lvwA As ListView, ByVal v_intGridRow As Int32, ByVal v_SalesRepCol As Int32, ByRef r_strQBStrings() As String, ByRef r_strBadData As String)
        Dim strMatchTo As String
        Dim intPosition As Int32
        Dim l_strMyLog As String
        ' Stores the column in module-level lvwACol, which the rest of this routine reads.
        lvwACol = v_SalesRepCol   ' set column of listview column to process for SalesReps

        ' InStr below 2 means the rep has not already been reported in r_strBadData, so each
        ' problem is added once.
        If MyLvTextMatrix(lvwA, v_intGridRow, lvwACol) <> "" And InStr(r_strBadData, MyLvTextMatrix(lvwA, v_intGridRow, lvwACol)) < 2 Then
            intPosition = InStr(UCase(r_strQBStrings(4)), "|" & UCase(MyLvTextMatrix(lvwA, v_intGridRow, lvwACol)) & "|")
            If intPosition = 0 Then
                r_strBadData = r_strBadData & "Results Sales Rep " & MyLvTextMatrix(lvwA, v_intGridRow, lvwACol) & " not in list of Results Sales Reps"
                r_strBadData = r_strBadData & vbCr
            Else
                intPosition = intPosition + Len(MyLvTextMatrix(lvwA, v_intGridRow, lvwACol)) + 2
                strMatchTo = Mid(r_strQBStrings(4), intPosition)
                intPosition = InStr(strMatchTo, "|")
                strMatchTo = Left(strMatchTo, intPosition - 1)

                If Len(strMatchTo) = 0 Then
                    r_strBadData = r_strBadData & "Need to match Results Sales Rep " & MyLvTextMatrix(lvwA, v_intGridRow, lvwACol) & " to a QB sales rep"
                    r_strBadData = r_strBadData & vbCr
                    l_strMyLog = "Need to match Results Sales Rep " & MyLvTextMatrix(lvwA, v_intGridRow, lvwACol) & " to a QB sales rep"
                    LogMe(l_strMyLog)
                Else
                    ' A plain substring search of the QB list, without pipe delimiters.
                    intPosition = InStr(r_strQBStrings(2), strMatchTo)
                    If intPosition = 0 Then
                        r_strBadData = r_strBadData & "Need to fix the match for Results Sales Rep " & MyLvTextMatrix(lvwA, v_intGridRow, lvwACol)
                        r_strBadData = r_strBadData & vbCr
                    Else
                        lvwA.Items(v_intGridRow).SubItems(lvwACol).Text = strMatchTo  'matched
                    End If
                End If
            End If
        End If

        ' Any rep named in r_strBadData from position 2 on, including one reported just above, has
        ' its cell blanked.
        If MyLvTextMatrix(lvwA, v_intGridRow, lvwACol) <> "" And InStr(r_strBadData, MyLvTextMatrix(lvwA, v_intGridRow, lvwACol)) >= 2 Then
            lvwA.Items(v_intGridRow).SubItems(lvwACol).Text = "" 'this got to be blank (can't be multiple people by the same name in Results
        End If
    End Sub

    ''' <summary>
    ''' r_strQBStrings(1) is the pipe-delimited term list. A cell term not already present as
    ''' "|TERM|" is resolved through GetTermFromResMatch. If that fails, it is looked up as a
    ''' "|*NB*TERM|" entry (spaces removed), and the field before that entry is used. Terms that
    ''' still do not match are reported and blanked.
    ''' </summary>
    Public Sub MatchTermToQB(ByRef lvwA As ListView, ByVal v_intGridRow As Int32, ByVal v_TermsCol As Int32, ByRef r_strQBStrings() As String, ByRef r_strBadData As String)
        Dim strMatchTo As String
        Dim intPosition As Int32
        Dim intEndPosition As Int32
        Dim l_strMyLog As String

        If InStr(UCase(r_strQBStrings(1)), "|" & UCase(MyLvTextMatrix(lvwA, v_intGridRow, v_TermsCol)) & "|") = 0 And MyLvTextMatrix(lvwA, v_intGridRow, v_TermsCol) <> "" Then
            strMatchTo = GetTermFromResMatch(r_strQBStrings(1), MyLvTextMatrix(lvwA, v_intGridRow, v_TermsCol))
            If strMatchTo <> "" Then
                lvwA.Items(v_intGridRow).SubItems(v_TermsCol).Text = strMatchTo  'matched
            End If

            If strMatchTo = "" And InStr(r_strBadData, MyLvTextMatrix(lvwA, v_intGridRow, v_TermsCol)) < 2 Then
                ' Example: list "|Net 30|*NB*NET30|" and cell "Net30": the search finds the pipe
                ' before *NB*, one step back is "0", and the loop walks back to the previous pipe,
                ' collecting "Net 30".
                intPosition = InStr(UCase(r_strQBStrings(1)), "|*NB*" & Replace(UCase(MyLvTextMatrix(lvwA, v_intGridRow, v_TermsCol)), " ", "") & "|")
                If intPosition = 0 Then
                    ' The heading is added only when no problem has been recorded yet.
                    If r_strBadData = "" Then
                        r_strBadData = "QB Needs Matching "
                    End If
                    r_strBadData = r_strBadData & "term: " & MyLvTextMatrix(lvwA, v_intGridRow, v_TermsCol) & vbCr
                    l_strMyLog = "QB Needs Term to be Matched: " & MyLvTextMatrix(lvwA, v_intGridRow, v_TermsCol)
                    LogMe(l_strMyLog)
                    lvwA.Items(v_intGridRow).SubItems(v_TermsCol).Text = ""
                Else
                    intPosition = intPosition - 1
                    strMatchTo = ""
                    Do While Mid(r_strQBStrings(1), intPosition, 1) <> "|"
                        strMatchTo = Mid(r_strQBStrings(1), intPosition, 1) & strMatchTo
                        intPosition = intPosition - 1
                    Loop
                    lvwA.Items(v_intGridRow).SubItems(v_TermsCol).Text = strMatchTo
                End If
            End If

            'NOTE:  I don't think this condition is possible with current logic
            '       But it can happen for other accounting packages
            If Program.g_intAccountingProgram = 1 Then
                ' For accounting program 1, a term found as "|B|" in "|A|B|" is replaced by the
                ' field before it. InStrRev from the pipe before B finds the pipe before A, so Mid
                ' returns "A".
                strMatchTo = lvwA.Items(v_intGridRow).SubItems(v_TermsCol).Text
                If strMatchTo > "" Then
                    intPosition = InStr(r_strQBStrings(1), "|" & strMatchTo & "|")
                    If intPosition > 0 Then
                        intEndPosition = InStrRev(r_strQBStrings(1), "|", intPosition - 1) + 1
                        strMatchTo = Mid(r_strQBStrings(1), intEndPosition, intPosition - intEndPosition)
                        lvwA.Items(v_intGridRow).SubItems(v_TermsCol).Text = strMatchTo
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Copies a message file to AttachmentsDirectory\&lt;user&gt;_EMails\ as
    ''' yyMMdd_hhmmss_ID_&lt;contact&gt;_&lt;seq&gt;.&lt;ext&gt;, records it through
    ''' AddAMergeRecord, then deletes the source. It returns AddAMergeRecord's result, or 0 if the
    ''' folder or the copy fails.
    ''' </summary>
    Public Function MoveMsgAddToDocs(ByVal v_strMsgFile As String, ByVal v_lngContactID As Int32, ByVal v_strFrom As String, ByVal v_strSubject As String, ByVal v_strDoWhat As String, ByVal v_strSender As String) As Int32
        Dim l_strAttachDir As String
        Dim l_intCounter As Int32
        Dim l_strNewMsgFile As String
        Dim l_strExtension As String
        Dim l_lngUniqueSequence As Int32
        Dim l_strWhose As String
        Dim l_strNote As String

        l_strAttachDir = Program.Sys.Configuration.AttachmentsDirectory

        If Right(l_strAttachDir, 1) <> "\" Then
            l_strAttachDir = l_strAttachDir & "\"
        End If

        l_strAttachDir = l_strAttachDir & Program.Security.ProperUserID & "_EMails\"

        On Error GoTo MoveMsgAddToDocs_Err

        ' If the folder already exists, MkDir raises error 75, which the handler resumes past.
        MkDir(l_strAttachDir)

        On Error GoTo 0

        l_intCounter = 1
        ' The extension is taken as the last three characters of the source path.
        l_strExtension = Right(v_strMsgFile, 3)
        ' Val reads the digits after the last underscore, so "..._12.msg" gives 12, and a name
        ' with no underscore gives Val of the whole path.
        l_lngUniqueSequence = Val(Mid(v_strMsgFile, InStrRev(v_strMsgFile, "_") + 1))

        l_strNewMsgFile = l_strAttachDir & Format(Now, "yyMMdd_hhmmss") & "_ID_" & Trim(Str(v_lngContactID))

        l_strNewMsgFile = l_strNewMsgFile & "_" & Trim(l_lngUniqueSequence)
        l_strNewMsgFile = l_strNewMsgFile & "." & l_strExtension
        ' While the name exists, 500 is added and the name is rebuilt with the current time: 12,
        ' then 512, then 1012.
        Do While Dir(l_strNewMsgFile) <> ""
            l_lngUniqueSequence = l_lngUniqueSequence + 500
            l_strNewMsgFile = l_strAttachDir & Format(Now, "yyMMdd_hhmmss") & "_ID_" & Trim(Str(v_lngContactID))
            l_strNewMsgFile = l_strNewMsgFile & "_" & Trim(l_lngUniqueSequence)
            l_strNewMsgFile = l_strNewMsgFile & "." & l_strExtension
        Loop

        On Error GoTo MoveMsgAddToDocs_Copy_Err

        ' A failed copy retries up to 30 times under new names built in MoveMsgAddToDocs_Copy_Err.
        FileCopy(v_strMsgFile, l_strNewMsgFile)
        On Error GoTo 0

        ' Outgoing activity notes say "To", all others "From".
        l_strWhose = IIf(v_strDoWhat = "EMailOutActivity", "To", "From")
        l_strNote = "Email " & l_strWhose & ": " & v_strFrom & " Subject: " & v_strSubject
        If v_strSender > "" Then
            ' Mid from 6 drops "Email", so "Email To: bob Subject: x" with sender Ann becomes
            ' "Email From/To Ann To: bob Subject: x".
            l_strNote = "Email From/To " & v_strSender & Mid(l_strNote, 6)
        End If

        MoveMsgAddToDocs = AddAMergeRecord(Program.G_con_intTableActivities, "N", l_strNewMsgFile, l_strNote, "", "DOC_EMAIL", v_lngContactID, 0, #1/1/1980#)

        On Error GoTo MoveMsgAddToDocs_KillTempMsgFile_Err

        ' The source is removed only after the record is added; a delete failure is shown and the
        ' function still returns the record result.
        If Dir(v_strMsgFile) <> "" Then
            Kill(v_strMsgFile)
        End If

        On Error GoTo 0

        Exit Function
MoveMsgAddToDocs_Err:
        If Err.Number = 75 Then
            Resume Next
        End If
        MsgBox("Could not create the following Folder for the email Message: " & l_strAttachDir & vbNewLine & vbNewLine & ErrorToString())
        MoveMsgAddToDocs = 0
        Exit Function
MoveMsgAddToDocs_Copy_Err:
        l_intCounter = l_intCounter + 1
        If l_intCounter > 30 Then
            MsgBox("Unexpected copy error: " & ErrorToString() & " From: " & v_strMsgFile & " To: " & l_strNewMsgFile)
            MoveMsgAddToDocs = 0
            Exit Function
        End If

        ' Retry names use the counter (2 to 30) as the sequence and always end in ".msg".
        l_strNewMsgFile = l_strAttachDir & Format(Now, "yyMMdd_hhmmss") & "_ID_" & Trim(Str(v_lngContactID)) & "_" & Trim(Str(l_intCounter)) & ".msg"

        Resume
MoveMsgAddToDocs_KillTempMsgFile_Err:
        MsgBox("Could not delete the Temporary Message file: " & v_strMsgFile & vbNewLine & vbNewLine & ErrorToString())
        'Couldn't kill the old message fine, so no big deal.
        Resume Next

    End Function

    ''' <summary>
    ''' Returns the number after the last underscore in the button's Name, so "cmdSend_3" gives 3.
    ''' With no underscore, Val reads the whole name, giving 0 for a name starting with a letter.
    ''' </summary>
    Public Function MyGetButtonIndex(ByVal butSend As Object) As Int32
        Dim butA As Button
        Dim intaPos As Int32
        Dim intNum As Int32
        '---------------------------------------
        ' Buttons in code - this function returns the index of the button clicked
        '-----------------------------------------------
        butA = butSend
        intaPos = InStrRev(butA.Name, "_")
        intNum = Val(Mid(butA.Name, intaPos + 1))

        MyGetButtonIndex = intNum
    End Function

    ''' <summary>
    ''' After Trim, also strips trailing characters at or below a space, such as a carriage return.
    ''' The "Z" prefix makes an emptied string compare as "Z", which stops the loop.
    ''' </summary>
    Public Function MyTrim(ByVal r_strTx As String) As String
        r_strTx = Trim(r_strTx)
        Do Until Right("Z" & r_strTx, 1) > " "
            r_strTx = Left(r_strTx, Len(r_strTx) - 1)
        Loop
        MyTrim = r_strTx
    End Function

    ''' <summary>
    ''' Keeps only digits, "-" and "." and drops every other character, spaces included. A leading
    ''' "(" negates the result: "(1,234.50)" becomes "1234.50", so -1234.5.
    ''' </summary>
    Public Function MyUnformat(ByRef strTx As String) As Double
        Dim l_strA As String
        Dim i As Int32
        Dim l_strChar As New Compatibility.VB6.FixedLengthString(1)

        l_strA = ""
        For i = 1 To Len(strTx)
            l_strChar.Value = Mid(strTx, i, 1)
            ' 0 to 9, - and .
            If InStr("0123456789-.", l_strChar.Value) > 0 Then
                l_strA = l_strA & l_strChar.Value
            Else
                ' Not a digit or - or .
                If l_strChar.Value = " " And l_strA <> "" Then
                    ' Handle cases where a space may in the middle of the number that
                    ' is like a 1000 separator like the (1 0 0 0) = 1000 in France
                    Continue For
                End If
            End If
        Next

        ' Val stops at the first character it cannot read, so "1-2" yields 1 and an empty string
        ' yields 0.
        MyUnformat = Val(l_strA)
        If Left(LTrim(strTx), 1) = "(" Then
            MyUnformat = -MyUnformat
        End If

    End Function

    ''' <summary>
    ''' Same result as MyUnformat for the same text.
    ''' </summary>
    Public Function MyVal(ByRef strTx As String) As Double
        MyVal = MyUnformat(strTx)
        Exit Function
    End Function

End Module
