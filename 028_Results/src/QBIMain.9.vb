' Imports QuickBooks job profit-and-loss costs into Results projects. JobPnLBetween requests a
' report of jobs changed in a date range, and GetJobListFromReturn parses its column headings into
' a job list: row 1 holds each full name, row 3 its report column, and (0,0) the count. The jobs
' are then processed in batches: JobPnLOnListOfJobs fetches ListIDs and a by-name report, and
' JobPnLUpdateResults finds the configured account rows, reads each job's value by colID and
' passes the array to JobPnLArrayIntoProjects. Projects flagged RunJobCostsNextSynch='Y' are then
' done one at a time. All parsing reads the shared string g_strXmlResponse, so each parse must
' follow the GetQBInfo3 call whose report it expects.
Option Strict Off
Option Explicit On
Imports CommonDBLayer

Partial Module QBIMain

    ''' <summary>
    ''' Runs the full import: the changed-jobs report, batched cost loading, then the flagged
    ''' projects.
    ''' </summary>
    Public Function JobPnLBetween(dteChgStart As Date, dteChgEnd As Date, v_intViewInQB As Integer, ByRef r_txtDisplay As TextBox) As Boolean
        Dim strChgdJobs(cMaxColumn, 3) As String
        Dim intNoOfJobs As Integer
        Dim intStartSet As Integer
        Dim intSetSize As Integer
        Dim rsResultsProjects As Arrayset = Nothing
        Dim strSQL As String

        ' Keeps the caller's TextBox in module state for the progress messages below.
        m_txtDisplay = r_txtDisplay

        ' Sets module-wide state; 400 + 22 = 422 is the log code used here and by
        ' JobPnLUpdateResults' logging.
        g_intDoingWhat = 22

        LogMe("Import Job Costs started (1.1) by " & Security.ProperUserID & " changes between " & dteChgStart & " and " & dteChgEnd & " on", 0)
        LogMe("Import Job Costs started (1.1) by " & Security.ProperUserID & " changes between " & dteChgStart & " and " & dteChgEnd & " on", -(400 + g_intDoingWhat))
        LogMe(PnLFormatHdg("Material Cost") & PnLFormatHdg("Labor Cost") & PnLFormatHdg("Other Cost") & PnLFormatHdg("Contract Amt") & "     Results Project Code & QuickBooks Job Code", 400 + g_intDoingWhat)

        ShowInDisplay("Reporting the list of Projects/Jobs that changed...")

        ' Must come before GetJobListFromReturn, which parses the report this request leaves in
        ' g_strXmlResponse.
        JobPnLModifiedBetween(dteChgStart, dteChgEnd, v_intViewInQB)

        ShowInDisplay("Getting list of Projects/Jobs that changed...")

        GetJobListFromReturn(strChgdJobs)

        If Val(strChgdJobs(0, 0)) > 0 Then
            intStartSet = 1
            ' Batch size, default 50. With 120 jobs the batches start at 1, 51 and 101, and the
            ' loop ends at 151.
            intSetSize = Val(GetIniParam("QBI", "ProjCostListNameMax", "50"))
            Do Until intStartSet > Val(strChgdJobs(0, 0))
                ShowInDisplay("Reporting the Costs of the Projects/Jobs that changed, " & intStartSet & " to " & (intStartSet + intSetSize - 1) & "...")
                ' This call rearranges strChgdJobs for the batch but restores (0,0), so the loop
                ' bound stays the full job count.
                JobPnLOnListOfJobs(strChgdJobs, v_intViewInQB, intStartSet, intSetSize)
                intStartSet = intStartSet + intSetSize
            Loop

            LogMe("Import of Changed Jobs Cost completed.", 400 + g_intDoingWhat)
        Else
            LogMe("No Jobs were changed, nothing to import", 400 + g_intDoingWhat)
            LogMe("No Jobs were changed, nothing to import", 0)
        End If

        ShowInDisplay("Getting list of Projects/Jobs marked as Please Get Costs...")

        LogMe("Running costs for Please Recalc Jobs", 400 + g_intDoingWhat)
        ' Flagged projects are costed whether or not they changed in the date range, always with
        ' view flag 0.
        strSQL = "Select Code from Results_Projects where RunJobCostsNextSynch='Y'"
        CommonDB.OpenArraySet(strSQL, rsResultsProjects)
        Do Until rsResultsProjects.EOF
            ShowInDisplay("calc costs for " & rsResultsProjects.Fields("Code").value)
            JobPnLOnASingleResultsProject(rsResultsProjects.Fields("Code").value, 0)
            rsResultsProjects.MoveNext()
        Loop
        ShowInDisplay("Import Completed")

        LogMe("Import of Job Costs completed.", 400 + g_intDoingWhat)
        LogMe("Import of Job Costs completed.", 0)
    End Function
    ''' <summary>
    ''' Builds the filter column for the by-date-modified report: rows 1 to 4 of column 1 hold the
    ''' start date, end date, XML version and view flag.
    ''' </summary>
    Public Sub JobPnLModifiedBetween(dteChgStart As Date, dteChgEnd As Date, r_intViewInQB As Integer)
        Dim dtResponse As DataTable
        Dim strFiltersArray(4, 1) As String
        Dim strXmlFile As String

        ' The version is needed for row 3, so it is fetched once if not yet known.
        If g_strMaxXMLVersion = "" Then GetQBVersionCheckConnection()
        strFiltersArray(1, 1) = Format(dteChgStart, "yyyy/MM/dd")
        strFiltersArray(2, 1) = Format(dteChgEnd, "yyyy/MM/dd")
        strFiltersArray(3, 1) = Format(Val(g_strMaxXMLVersion), "#.0")
        ' Views 1 and 3 set this flag. The by-name report uses 2 and 3, so 3 turns on both.
        strFiltersArray(4, 1) = IIf(r_intViewInQB = 1 Or r_intViewInQB = 3, "1", "0")

        strXmlFile = "JobPnLByDateModified.txt"
        GetQBInfo3(strXmlFile, strFiltersArray, dtResponse, True)

    End Sub

    ''' <summary>
    ''' Parses the report in g_strXmlResponse into a job list of full names (row 1) and column
    ''' numbers (row 3), with the count in (0,0).
    ''' </summary>
    Public Sub GetJobListFromReturn(ByRef r_strChgdJobs As String(,))
        Dim intJobCount As Integer
        Dim colNo As Integer
        Dim intPosStart As Integer
        Dim intTotalCols As Integer
        Dim strCol1Hdg As String
        Dim strCol2Hdg As String

        intJobCount = 0
        intPosStart = InStr(g_strXmlResponse, "</DataRow>")
        If intPosStart > 0 Then
            ' Searches back from the first data row to its last colID. The +7 skips `colID="` and
            ' Val stops at the closing quote, so `colID="35"` gives 34 columns.
            intPosStart = InStrRev(g_strXmlResponse, "colID=", intPosStart)
            intTotalCols = Val(Mid(g_strXmlResponse, intPosStart + 7, 7)) - 1
            ' Without Preserve this resizes the caller's array and discards its contents.
            ReDim r_strChgdJobs(cMaxColumn, intTotalCols)
            For colNo = 1 To intTotalCols
                GetHeadingsForColumn(colNo, strCol1Hdg, strCol2Hdg)
                If strCol1Hdg <> "" Then
                    ' A heading pair like "Smith - Other" / "Smith" is the parent's own cost
                    ' column. It is kept only if the built name contains a colon.
                    If strCol1Hdg = strCol2Hdg & " - Other" Then
                        strCol2Hdg = AddHigherLevelsToRight(strCol2Hdg, colNo)
                        If InStr(strCol2Hdg, ":") > 0 Then
                            intJobCount = intJobCount + 1
                            r_strChgdJobs(1, intJobCount) = strCol2Hdg
                            r_strChgdJobs(3, intJobCount) = colNo
                        End If
                    Else
                        ' "Total ..." columns are subtotals and are skipped. Any other column
                        ' becomes parents:job, e.g. "Smith:Kitchen".
                        If Left(strCol1Hdg, 6) <> "Total " Then
                            strCol2Hdg = AddHigherLevelsToRight(strCol2Hdg, colNo)
                            intJobCount = intJobCount + 1
                            r_strChgdJobs(1, intJobCount) = strCol2Hdg & ":" & strCol1Hdg
                            r_strChgdJobs(3, intJobCount) = colNo
                        End If
                    End If
                End If
            Next colNo
            'Remember that the last line of a file does not have a col ID
            r_strChgdJobs(0, 0) = CStr(intJobCount)
        Else
            ' No data row means no jobs, so callers see a count of zero.
            r_strChgdJobs(0, 0) = "0"
        End If
    End Sub
    ''' <summary>
    ''' Builds the parent chain of a name by scanning every column to its right. If "Kitchen" is
    ''' followed by a column whose first heading is "Total Kitchen" and second "Smith", the result
    ''' is "Smith:Kitchen", and the scan then looks for "Smith".
    ''' </summary>
    Public Function AddHigherLevelsToRight(v_strCustomer As String, v_intColNo As Integer) As String
        Dim strColHdg1 As String
        Dim strColHdg2 As String
        strColHdg1 = ""
        strColHdg2 = ""
        Dim strCustomer As String 'will be built up 
        Dim Hold2 As String
        strCustomer = v_strCustomer
        Hold2 = v_strCustomer
        ' The parameter is ByVal, so advancing it does not move the caller's column.
        v_intColNo = v_intColNo + 1
        GetHeadingsForColumn(v_intColNo, strColHdg1, strColHdg2)
        ' The scan ends at the first column with no first heading, which includes a colID that is
        ' not found.
        Do Until strColHdg1 = ""
            If Hold2 = strColHdg1 Or "Total " & Hold2 = strColHdg1 Then
                ' Parent columns carry " - Other", which is dropped before the name is prefixed.
                If Right(strColHdg2, 8) = " - Other" Then strColHdg2 = Left(strColHdg2, Len(strColHdg2) - 8)
                strCustomer = strColHdg2 & ":" & strCustomer
                Hold2 = strColHdg2
            End If
            v_intColNo = v_intColNo + 1
            GetHeadingsForColumn(v_intColNo, strColHdg1, strColHdg2)
        Loop
        AddHigherLevelsToRight = strCustomer
    End Function
    ''' <summary>
    ''' Reads up to two value= attributes after a column's colID. The first is kept only if it lies
    ''' inside that column's tag; the second always becomes r_strHdg2.
    ''' </summary>
    Public Sub GetHeadingsForColumn(v_intColNo As Integer, ByRef r_strHdg1 As String, ByRef r_strHdg2 As String)
        Dim intPosStart As Integer 'point to start of item in current line
        Dim intPosEnd As Integer 'point to end of current line
        Dim intPosHdg As Integer
        intPosStart = 1
        r_strHdg1 = ""
        r_strHdg2 = ""
        intPosStart = InStr(intPosStart, g_strXmlResponse, "colID=" & Chr(34) & v_intColNo & Chr(34)) '.colID should come before colID, in newer
        intPosEnd = InStr(intPosStart, g_strXmlResponse, "/>")
        intPosHdg = InStr(intPosStart, g_strXmlResponse, "value=") + 7
        ' If "value=" is not found, InStr gives 0 and intPosHdg is 7, so the > 10 test routes that
        ' case to the Else branch.
        If intPosHdg > 10 And intPosHdg < intPosEnd Then 'cols 0,1 for data file ind shorter value tag so insert ok
            intPosEnd = InStr(intPosHdg, g_strXmlResponse, Chr(34))
            r_strHdg1 = Mid(g_strXmlResponse, intPosHdg, intPosEnd - intPosHdg)
            DecodeSpecialCharacters(r_strHdg1)
        Else
            intPosHdg = intPosStart
        End If
        ' Starts from just past the first value when one was taken, so this finds the second
        ' heading.
        intPosHdg = InStr(intPosHdg, g_strXmlResponse, "value=") + 7
        intPosEnd = InStr(intPosHdg, g_strXmlResponse, Chr(34))
        r_strHdg2 = Mid(g_strXmlResponse, intPosHdg, intPosEnd - intPosHdg)
        DecodeSpecialCharacters(r_strHdg2)
        ' Drops the first and last characters, so "(Smith)" becomes "Smith".
        If Left(r_strHdg2, 1) = "(" Then r_strHdg2 = Mid(r_strHdg2, 2, Len(r_strHdg2) - 2)
        If Left(r_strHdg2, 6) = "Total " Then r_strHdg2 = Mid(r_strHdg2, 7)

    End Sub
    ''' <summary>
    ''' Processes one batch of the job list. It moves the batch into columns 1..n, sends two
    ''' QuickBooks requests, loads the costs and restores the original count.
    ''' </summary>
    Public Sub JobPnLOnListOfJobs(ByRef l_strJobs As String(,), r_intViewInQB As Integer, l_intStartSet As Integer, l_intSetSize As Integer)
        Dim dtResponse As New DataTable
        Dim intJobCount As Integer
        Dim colFrom As Integer 'col to copy color from (to remove in more than 1 set)
        Dim intNoOfJobsInCols As Integer
        Dim intNoOfJobsBeingDone As Integer

        intNoOfJobsInCols = Val(l_strJobs(0, 0))

        intNoOfJobsBeingDone = l_intStartSet + l_intSetSize - 1
        If intNoOfJobsBeingDone > Val(l_strJobs(0, 0)) Then intNoOfJobsBeingDone = Val(l_strJobs(0, 0))

        ' Later batches are copied to the front. With start 51, size 50 and 120 jobs, columns
        ' 51..100 move into 1..50 and the count becomes 50. Only rows 0 to 8 are copied.
        If l_intStartSet <> 1 Then
            colFrom = 1
            For intJobCount = l_intStartSet To intNoOfJobsBeingDone
                For X1 As Short = 0 To 8
                    l_strJobs(X1, colFrom) = l_strJobs(X1, intJobCount)
                Next
                colFrom = colFrom + 1
            Next
            l_strJobs(0, 0) = colFrom - 1
        Else
            ' The first batch is already at the front, so only its count is capped.
            If l_strJobs(0, 0) > l_intSetSize Then
                l_strJobs(0, 0) = l_intSetSize
            End If
        End If

        ' The request filters are written into column 1, over job 1's own rows 2 and 3.
        ' JobPnLUpdateResults later clears or rewrites those rows.
        l_strJobs(2, 1) = Format(Val(g_strMaxXMLVersion), "#.0")
        l_strJobs(3, 1) = "ListID"
        GetQBInfo3("CustomerFullNameQry.txt", l_strJobs, dtResponse, False)

        l_strJobs(2, 1) = Format(Val(g_strMaxXMLVersion), "#.0")
        ' The by-name report flag, on for views 2 and 3 or in testing.
        l_strJobs(4, 1) = IIf(r_intViewInQB = 2 Or r_intViewInQB = 3 Or fnVELRIVIATesting, "1", "0")
        GetQBInfo3("JobPnLByName.txt", l_strJobs, Nothing, True)

        RemoveAccountNumbers()

        JobPnLUpdateResults(l_strJobs, dtResponse)

        ' Restores the full count so the caller's batching loop still sees every job.
        l_strJobs(0, 0) = intNoOfJobsInCols
    End Sub
    ''' <summary>
    ''' Costs one Results project. It takes the linked QuickBooks ListID, looks up the job's full
    ''' name, requests its by-name report and writes the costs.
    ''' </summary>
    Public Sub JobPnLOnASingleResultsProject(V_strCategoryCode As String, r_intViewInQB As Integer)
        Dim strColFilters(cMaxColumn, 2) As String
        Dim dtResponse As New DataTable
        Dim strSQL As String
        Dim rsResultsProjects As Arrayset = Nothing

        If g_strMaxXMLVersion = "" Then GetQBVersionCheckConnection()

        strSQL = "Select QBI_ListID from Results_Projects where Code = " & SQLString(V_strCategoryCode)
        CommonDB.OpenArraySet(strSQL, rsResultsProjects)
        strColFilters(3, 1) = NullB(rsResultsProjects.Fields("QBI_ListID").value)
        ' An unlinked project gets a message and returns before any QuickBooks request is made.
        If strColFilters(3, 1) = "" Then
            MsgBox("Project " & V_strCategoryCode & " is not linked to a QB Job")
            Exit Sub
        End If
        GetQBInfo3("CustomerIDQry.txt", strColFilters, dtResponse, False)
        ' Only the first FullName in the response is used as the job name.
        strColFilters(1, 1) = GetDTValue(dtResponse, "<FullName>", 1)
        If strColFilters(1, 1) = "" Then
            MsgBox("Project " & V_strCategoryCode & " is not linked properly to a QB Job.  Please modify it and re-export using Customer Export.")
            ' This sentinel request closes the QuickBooks connection before leaving.
            g_strXmlRequest = "*-*CloseConnection*-*"
            ProcessXmlRequest()
            Exit Sub
        End If

        strColFilters(2, 1) = Format(Val(g_strMaxXMLVersion), "#.0")
        strColFilters(4, 1) = IIf(r_intViewInQB = 2 Or r_intViewInQB = 3 Or fnVELRIVIATesting, "1", "0")
        GetQBInfo3("JobPnLByName.txt", strColFilters, Nothing, True)
        RemoveAccountNumbers()
        ' A count of 1 makes JobPnLUpdateResults handle column 1 only.
        strColFilters(0, 0) = 1

        JobPnLUpdateResults(strColFilters, dtResponse)
        g_strXmlRequest = "*-*CloseConnection*-*"
        ProcessXmlRequest()

    End Sub
    ''' <summary>
    ''' Returns the report column of a job by exact name match, or -1 if it is absent. The first
    ''' match wins when names repeat.
    ''' </summary>
    Public Function JobPnLGetColumnNoOfJob2(v_strFullName As String, ByRef r_strJobsInReport As String(,)) As Integer
        On Error GoTo Out
        Dim X As Integer
        Dim intNoOfJobsInReport As Integer

        JobPnLGetColumnNoOfJob2 = -1

        intNoOfJobsInReport = r_strJobsInReport(0, 0)

        For X = 1 To intNoOfJobsInReport

            If v_strFullName = r_strJobsInReport(1, X) Then
                JobPnLGetColumnNoOfJob2 = r_strJobsInReport(3, X)
                Exit For
            End If

        Next
        Exit Function
Out:
        ' Resume Next carries on after the failing statement, so the function can still return -1.
        If fnVELRIVIATesting() Then MsgBox("Error in get column no: " & Err.Description) Else LogMe("Is Job a Customer??? Error in get column no: " & Err.Description & vbNewLine & g_strXmlResponse, 0)
        Resume Next
    End Function
    ''' <summary>
    ''' Returns where an account row's values begin in g_strXmlResponse, or 0 if the row is not
    ''' found.
    ''' </summary>
    Public Function JobPnLGetPosOfLine(v_strLine As String) As Integer
        'Find "value="Line" look for text two lines up for total XXX -- if it is repeated line but total-->do again from there
        Dim strSearchFor As String
        Dim intPos As Integer
        strSearchFor = "value=" & Chr(34) & v_strLine & Chr(34)
        intPos = InStr(g_strXmlResponse, strSearchFor)
        If intPos > 0 Then
            Dim intPosType As Integer
            ' InStrRev finds "Row " of the enclosing element, and -4 points at the "Text" of
            ' "TextRow". For a group header such as "Job Expenses", the amounts sit on "Total Job
            ' Expenses", so that row is searched instead.
            intPosType = InStrRev(g_strXmlResponse, "Row ", intPos) - 4
            If Mid(g_strXmlResponse, intPosType, 4) = "Text" Then 'totals - maybe not for sub totals? if every there is parent level maybe?
                strSearchFor = "value=" & Chr(34) & "Total " & v_strLine & Chr(34)
                intPos = InStr(g_strXmlResponse, strSearchFor)
            End If
        End If
        Return intPos
    End Function

    Public Sub JobPnlFillColsOfData(v_strAcctIniLine As String, l_strJobs As String(,), cJobsCol As Integer)
        Dim strAccount As String
        Dim intAcctPosInXmlResponse As Integer
        ' The account name comes from the ini file. It is encoded so it matches the encoded text
        ' of the response.
        strAccount = GetIniParam("[QBI]", v_strAcctIniLine, "")
        EncodeSpecialCharacters(strAccount)
        If strAccount <> "" Then
            intAcctPosInXmlResponse = JobPnLGetPosOfLine(strAccount)
            JobPnLLoadValuesAtP1(intAcctPosInXmlResponse, l_strJobs, cJobsCol)
        End If
    End Sub
    ''' <summary>
    ''' Fills row cJobsCol of each job in the set with its value on the account row starting at P1.
    ''' If P1 is 0, every job gets 0.
    ''' </summary>
    Public Sub JobPnLLoadValuesAtP1(P1 As Integer, ByRef l_strJobs As String(,), cJobsCol As Integer)
        On Error GoTo L0
1000:
        Dim X As Integer
        Dim strSearchFor As String
        For X = 1 To l_strJobs(0, 0)
            If Val(l_strJobs(cColIDinReport, X)) = -1 Then
                ' A job with no column in the report loads 0 and leaves P1 where it was.
                l_strJobs(cJobsCol, X) = 0
            ElseIf P1 > 0 Then
2000:
                strSearchFor = "colID=" & Chr(34) & Val(l_strJobs(0, X)) & Chr(34)
3000:
                ' P1 is carried forward, so each job's colID is searched from where the previous
                ' job's value was read.
                P1 = InStr(P1, g_strXmlResponse, strSearchFor)
                P1 = InStr(P1, g_strXmlResponse, "value=") + 7 'Added to P1 as start
4000:
                ' Val stops at the closing quote, so `1234.50"` yields 1234.5. At most 12
                ' characters are read.
                l_strJobs(cJobsCol, X) = Val(Mid(g_strXmlResponse, P1, 12))
            Else
                l_strJobs(cJobsCol, X) = 0
            End If
5000:
        Next
        Exit Sub
L0:
        ' Erl reports the numeric label of the failing step, 1000 to 5000.
        MsgBox("Got error in JPLV: " & Erl() & " " & Err.Description & " " & P1 & " intJobNo " & X & " 0,x: " & l_strJobs(0, X) & "  cJobsCol: " & cJobsCol)
        If fnVELRIVIATesting() Then Stop
        Resume Next
    End Sub
    ''' <summary>
    ''' Loads the costs of one set of jobs from the by-name report now in g_strXmlResponse and
    ''' writes them to the projects.
    ''' </summary>
    Public Sub JobPnLUpdateResults(ByRef l_strJobs As String(,), ByRef l_tblA As DataTable)
        Dim intJobCount As Integer 'SubjectCount
        Dim strFullName As String
        Dim intDashLine As Integer
        Dim strJL As String
        Dim intP1 As Integer
        Dim intNoOfJobsBeingDone As Integer
        Dim intColPositionInJobReport As Integer
        Dim strChgdJobs(cMaxColumn, 3) As String


        intP1 = 1
        ' Re-parses the response, so the column numbers come from the by-name report, not from the
        ' date-modified report.
        GetJobListFromReturn(strChgdJobs) 'passes intTotalCols, and if this changes alot use the whole chgdjobs

        'get major cost columns start and stop, load colID/value pairs in an array
        'for each job/customer:project get colId; read down values
        intNoOfJobsBeingDone = Val(l_strJobs(0, 0))
        For intJobCount = 1 To intNoOfJobsBeingDone
            strFullName = l_strJobs(cJob, intJobCount)
            ' The name lookup response is matched by position, so its rows must be in the same
            ' order as the jobs.
            If strFullName <> GetDTValue(l_tblA, "<FullName>", intJobCount) Then
                MsgBox("The Project name " & strFullName & " does not match the Job name in QuickBooks: " & GetDTValue(l_tblA, "<FullName>", intJobCount) & "  Please edit the Project record and perform a QBI Sync.")
            Else
                l_strJobs(cQBID, intJobCount) = GetDTValue(l_tblA, "<ListID>", intJobCount)
            End If
            l_strJobs(cColIDinReport, intJobCount) = JobPnLGetColumnNoOfJob2(strFullName, strChgdJobs)

            If l_strJobs(cColIDinReport, intJobCount) = -1 Then
                ' During a full run the missing costs are only logged, so no message box stops the
                ' batch.
                If g_blnDoingAll = False Then
                    MsgBox("The job named: " & strFullName & " has no costs yet")
                Else
                    LogMe("The job named: " & strFullName & " has no costs yet", 400 + g_intDoingWhat)
                End If
                ' A job with no cost column is reported, and its costs load as 0 while the
                ' other jobs in the set are still loaded and written.
            End If
        Next

        ' Rows 3 and 4 of column 1 still hold request filters; they are cleared so that only a
        ' set account fills job 1's material and labor costs.
        l_strJobs(cMaterial, 1) = ""
        l_strJobs(cLabor, 1) = ""
        ' Each account search starts from the beginning of the response, so the order of these
        ' calls does not matter.
        JobPnlFillColsOfData("QBI_LaborJobCostAcct", l_strJobs, cLabor)
        JobPnlFillColsOfData("QBI_MaterialJobCostAcct", l_strJobs, cMaterial)
        JobPnlFillColsOfData("QBI_OtherJobCostAcct", l_strJobs, cOther)
        ' The contract amount is loaded only when this ini option is on, from the "Total Income"
        ' row.
        If GetIniCheckboxBoolean("JobCostContractAmtFromTotalIncome", False) Then
            intDashLine = JobPnLGetPosOfLine("Total Income")
            JobPnLLoadValuesAtP1(intDashLine, l_strJobs, cContractAmt)
        End If
        JobPnLArrayIntoProjects(l_strJobs)

    End Sub

    ''' <summary>
    ''' Right-aligns an amount in 15 characters. "1234.5" becomes seven spaces plus "1,234.50", and
    ''' an empty input gives 15 spaces.
    ''' </summary>
    Public Function PnLFormat(v_strIn As String) As String
        If v_strIn = "" Then PnLFormat = Space(15) : Exit Function
        PnLFormat = Right(Space(13) & Format(Val(v_strIn), "###,###,##0.00"), 15)
    End Function
    Public Function PnLFormatHdg(v_strIn As String) As String
        ' Right-aligns a heading in 14 characters and adds 3 spaces, so "Labor Cost" becomes 4
        ' spaces, the text, then 3 spaces.
        PnLFormatHdg = Right(Space(13) & v_strIn, 14) & Space(3)
    End Function
End Module
