' Writes job cost and income figures from a job array into Results_Projects rows, and provides
' helpers for a QB import: updating a display box, matching QB list IDs to lookup codes, stripping
' account-number prefixes from the XML response, classifying address lines, and importing product
' groups. JobPnLArrayIntoProjects builds one UPDATE template with placeholders and fills it per
' job row. ImportProductGroups first probes QB for changes since the last import, then deletes and
' re-pulls all groups in batches. The batch loop continues while g_lngIteratorRCount is non-zero
' and resumes from g_strIteratorID.
Imports presentation
Imports infragistics.win.ultrawingrid
Imports infragistics.win
Imports Results.QBI.Constants
Imports LorraTia.Results.Framework.Utilities

Partial Module QBIMain

    ''' <summary>
    ''' Row 0, column 0 of the array holds the job count, and rows 1 to that count hold the jobs.
    ''' Row 1 alone decides which cost columns enter the SQL: a column that is blank in row 1 is
    ''' left out for every row.
    ''' </summary>
    Public Sub JobPnLArrayIntoProjects(ByRef l_strJobs(,) As String)


        Dim l_strSQL, l_strSQLPhase2 As String
        Dim l_intRows As Integer
        Dim l_strPrevResponse As String
        Dim l_strIgnoreList As String
        Dim l_blnSubtractLaborFromMaterial As Boolean
        Dim l_blnSubtractLaborFromOther As Boolean
        Dim l_Rs As CommonDBLayer.Arrayset = Nothing
        Dim l_strProgress As String = Nothing

        On Error GoTo ErrorHandler
100:    If Val(l_strJobs(0, 0)) < 1 Then
            MsgBox("Nothing to update")
            Exit Sub
        End If

200:    l_strSQL = "Update Results_Projects SET "
        ' Every update stamps the run time and resets RunJobCostsNextSynch to 'N', even when no
        ' cost column is chosen.
        l_strSQL = l_strSQL & " JobCostLastRun = " & SWUtilities.SQLDate(Sys.DB_Type, Now, Now) & ", RunJobCostsNextSynch='N', "

        l_strIgnoreList = "99,999,990.00"

        If l_strJobs(cLabor, 1) <> "" Then
            ' The *Labor*, *Material*, *Other* and *TotalIncome* placeholders are replaced per row
            ' in the loop, so this template is built only once.
            l_strSQL = l_strSQL & "CostLabor = *Labor*, "
        End If

        '----------------------------------------------------------------
        'Material Cost
300:    If l_strJobs(cMaterial, 1) <> "" Then
            l_strSQL = l_strSQL & "CostMaterials = *Material*"

            ' When this setting is on, the stored material cost is net of labor. For example,
            ' Material 500 and Labor 200 store 500 - 200. The flag is kept so the progress log
            ' shows the same net figure.
            If GetIniCheckboxBoolean("JobCostSubLaborFromMaterial", False) Then
                l_strSQL = l_strSQL & " - *Labor*"
                l_blnSubtractLaborFromMaterial = True
            End If

            l_strSQL = l_strSQL & ", "
        End If

        '----------------------------------------------------------------
        'Other Cost
400:    If l_strJobs(cOther, 1) <> "" Then
            l_strSQL = l_strSQL & "CostOther = *Other*"

            If GetIniCheckboxBoolean("JobCostSubLaborFromOther", False) Then
                l_strSQL = l_strSQL & " - *Labor*"
                l_blnSubtractLaborFromOther = True
            End If

            l_strSQL = l_strSQL & ", "
        End If

        '----------------------------------------------------------------
        'Contract Amount
500:    If l_strJobs(cContractAmt, 1) <> "" Then
            l_strSQL = l_strSQL & "ContractAmount = *TotalIncome*, "
        End If

        '----------------------------------------------------------------
        'Profit Margin
600:    If Right(l_strSQL, 2) = ", " Then
            ' The total and margin are computed by the database from the column values, so columns
            ' not chosen above keep their existing amounts in the sums.
            l_strSQL = l_strSQL & " CostTotal = CostLabor + CostMaterials + CostOther, "
            l_strSQL = l_strSQL & " GrossMarginAmount = ContractAmount - (CostLabor + CostMaterials + CostOther) "
        Else
            MsgBox("No Project Cost fields were selected to update")
            Exit Sub
        End If

700:    l_strSQLPhase2 = l_strSQL

720:    For l_intRows = 1 To Val(l_strJobs(0, 0))

            l_strPrevResponse = "Select Code from Results_Projects where QBI_ListID = " & SQLString(l_strJobs(cQBID, l_intRows))

            ' Only jobs already linked to a project through QBI_ListID are updated. Unknown jobs
            ' are only logged.
            Call Program.CommonDB.OpenArraySet(l_strPrevResponse, l_Rs)

            If Not l_Rs.EOF Then

                l_strSQL = l_strSQLPhase2
                ' Each placeholder becomes a SQL numeric literal through JobCostSQLNumber, so a
                ' blank or non-numeric amount is written as 0.
                l_strSQL = Replace(l_strSQL, "*Labor*", JobCostSQLNumber(l_strJobs(cLabor, l_intRows)))
                l_strSQL = Replace(l_strSQL, "*Material*", JobCostSQLNumber(l_strJobs(cMaterial, l_intRows)))
                l_strSQL = Replace(l_strSQL, "*Other*", JobCostSQLNumber(l_strJobs(cOther, l_intRows)))
                l_strSQL = Replace(l_strSQL, "*TotalIncome*", JobCostSQLNumber(l_strJobs(cContractAmt, l_intRows)))
                l_strSQL = l_strSQL & " where QBI_ListID = " & SQLString(l_strJobs(cQBID, l_intRows))

                ' While the SQL runs, failures go to ErrorHandler1, which logs and resumes, so one
                ' bad row does not stop the batch. The general handler is restored afterwards.
                On Error GoTo ErrorHandler1
                Call Program.CommonDB.ExecuteSQL(l_strSQL)

                MyDoEvents()
                Call Program.CommonDB.ExecuteSQL(l_strSQL)

                On Error GoTo ErrorHandler
800:            l_strProgress = IIf(l_blnSubtractLaborFromMaterial, PnLFormat(CStr(CDbl(l_strJobs(cMaterial, l_intRows)) - CDbl(l_strJobs(cLabor, l_intRows)))), PnLFormat(l_strJobs(cMaterial, l_intRows))) & ", " & PnLFormat(l_strJobs(cLabor, l_intRows)) & ", " & IIf(l_blnSubtractLaborFromOther, PnLFormat(CStr(CDbl(l_strJobs(cOther, l_intRows)) - CDbl(l_strJobs(cLabor, l_intRows)))), PnLFormat(l_strJobs(cOther, l_intRows))) & ", " & PnLFormat(l_strJobs(cContractAmt, l_intRows)) & ", " & l_Rs.Fields("Code").Value & ", " & CStr(l_strJobs(cJob, l_intRows)) & ", "

                ' The log channel is 400 plus the current g_intDoingWhat code.
                LogMe(l_strProgress, 400 + g_intDoingWhat)
            Else

                l_strProgress = "QB Project: " & l_strJobs(cJob, l_intRows) & " is not in Results (" & l_strJobs(cQBID, l_intRows) & ")"
                LogMe(l_strProgress, 400 + g_intDoingWhat)

            End If


        Next l_intRows

        Exit Sub

' This handler logs the project code from the open result set, and Resume Next continues after the
' failing statement.
ErrorHandler1:
        LogMe("Error in SQL " & Err.Number & " " & l_Rs.Fields("Code").Value & vbCrLf & Err.Description, 400 + g_intDoingWhat)

        ' When fnDMATesting returns True, Stop breaks into the debugger before resuming.
        If fnDMATesting() Then Stop
        Resume Next

' Any other error ends the whole run. Err.Erl reports the last numbered label reached, such as
' 800.
ErrorHandler:
        l_strProgress = "Please check your Job Cost settings in the QBI Configuration.  If they are all correct,"
        l_strProgress = l_strProgress & "please report error JobIntoArray: " & Err.Erl & " " & Err.Description
        MsgBox(l_strProgress)
    End Sub

    ''' <summary>
    ''' Str always uses a period as the decimal separator and adds a leading space for non-negative
    ''' numbers. For example, "1234.5" becomes " 1234.5", and "abc" or "" becomes "0".
    ''' </summary>
    Private Function JobCostSQLNumber(ByVal v_strValue As String) As String
        If IsNumeric(v_strValue) Then Return Str(CDbl(v_strValue))
        Return "0"
    End Function

    Public Sub ShowInDisplay(ByRef r_strTx As String)

        ' When no display box is set, the text is dropped. MyDoEvents lets the box repaint during
        ' long loops.
        If Not m_txtDisplay Is Nothing Then
            m_txtDisplay.Text = r_strTx
            MyDoEvents()
        End If

    End Sub

    ''' <summary>
    ''' The Boolean argument reaches DoesItMatch as the string "True" or "False". A found code
    ''' overwrites &lt;GenContactType&gt;, and a miss leaves the existing value unchanged.
    ''' </summary>
    Public Sub SetMatchingCustomerType(ByVal l_blnUseContactTypeMatch As Boolean, ByVal r_tbla As DataTable, ByVal l_intRow As Integer)
        Dim l_strReply As String


        l_strReply = DoesItMatch(l_blnUseContactTypeMatch, QBIDataTable.GetDTValue(r_tbla, "<CustomerTypeRef><ListID>", l_intRow), "Lookup_ContactTypes")
        If l_strReply <> "" Then
            QBIDataTable.StoreInDT(l_intRow, "<GenContactType>", l_strReply, r_tbla, False)
        End If

    End Sub

    ''' <summary>
    ''' The first argument has three meanings. "False" skips the lookup, "" or "True" always looks
    ''' up, and any other text is read as the name of an ini checkbox setting. An empty QB value, a
    ''' skipped lookup or no matching row all return "".
    ''' </summary>
    Public Function DoesItMatch(ByVal v_strIniBoolean As String, ByVal v_strQBValue As String, ByVal v_strResFile As String) As String
        Dim l_strReply As String
        Dim l_Rs As CommonDBLayer.Arrayset = Nothing
        Dim l_strSource As String
        l_strReply = ""

        If v_strQBValue <> "" And v_strIniBoolean <> "False" Then 'is value and boolean are set then
            If v_strIniBoolean = "" Or v_strIniBoolean = "True" OrElse QBIGlobals.GetIniCheckboxBoolean(v_strIniBoolean, False) Then
                l_strSource = "Select Code from " & v_strResFile & " where QBI_ListID = " & SQLString(v_strQBValue)

                Call Program.CommonDB.OpenArraySet(l_strSource, l_Rs)

                If Not (l_Rs.EOF) Then
                    ' NullB is applied to the field value before it is returned.
                    l_strReply = QBIGlobals.NullB(l_Rs.Fields(1).Value)
                End If

            End If
        End If

        DoesItMatch = l_strReply

    End Function

    ''' <summary>
    ''' Each pass removes one matched section from g_strXmlResponse, then searches again from the
    ''' start. Replace also removes every other copy of the same section.
    ''' </summary>
    Public Sub RemoveAccountNumbers()
        Dim l_intNum1, l_intNum2 As Integer
        Dim l_strSection As String


        l_intNum1 = InStr(g_strXmlResponse, " &#183; ")
        Do While l_intNum1 > 0
            ' The account number starts after whichever comes later, the nearest quote or the
            ' nearest colon, and runs through the 8-character separator. For example "4000 &#183;
            ' Sales" becomes "Sales". If neither precedes it, the section starts at position 1.
            l_intNum2 = InStrRev(g_strXmlResponse, """", l_intNum1) + 1
            Dim l_temp As Integer
            l_temp = InStrRev(g_strXmlResponse, ":", l_intNum1) + 1
            If l_temp > l_intNum2 Then l_intNum2 = l_temp

            ' The length adds 8 to cover " &#183; ", so the separator is removed along with the
            ' number.
            l_strSection = Mid(g_strXmlResponse, l_intNum2, (l_intNum1 + 8 - l_intNum2))
            g_strXmlResponse = Replace(g_strXmlResponse, l_strSection, "")
            l_intNum1 = InStr(g_strXmlResponse, " &#183; ")
        Loop

    End Sub

    ''' <summary>
    ''' The classifications of Addr1 and Addr2 are joined with a comma, for example
    ''' "CompanyName,StreetAddress". v_strAddressType is a tag prefix placed before &lt;Addr1&gt;
    ''' and &lt;Addr2&gt;.
    ''' </summary>
    Public Function QBAddressAnalysis(ByRef r_Tbla As DataTable, ByVal v_intRow As Integer, ByVal v_strAddressType As String) As String

        Dim l_strReply, l_s1 As String

        On Error GoTo ErrorHandler

1:      l_s1 = QBIDataTable.GetDTValue(r_Tbla, v_strAddressType & "<Addr1>", v_intRow)
3:      l_strReply = QBAddressAnalyzeALine(l_s1, r_Tbla, v_intRow) & ","
5:
7:      l_s1 = QBIDataTable.GetDTValue(r_Tbla, v_strAddressType & "<Addr2>", v_intRow)

9:      QBAddressAnalysis = l_strReply & QBAddressAnalyzeALine(l_s1, r_Tbla, v_intRow)

        Exit Function

ErrorHandler:
        MsgBox("error in address analysis: " & Err.Erl & " " & Err.Description)
        ' After an error, the result is whatever had been built so far, possibly "".
        QBAddressAnalysis = l_strReply

    End Function

    ''' <summary>
    ''' The first word from StripWord is tested in order against the company name, then titles and
    ''' person names, then a leading number. The first hit decides the result.
    ''' </summary>
    Public Function QBAddressAnalyzeALine(ByVal v_strAddressLine As String, ByRef r_TBLa As DataTable, ByVal v_intRow As Integer) As String

        Dim l_strReply, l_s1, l_s2 As String
        Dim l_strWord As String = ""

        On Error GoTo ErrorHandler

1000:   l_strReply = "Unknown"
        v_strAddressLine = UCase(Trim(v_strAddressLine))

2000:   If v_strAddressLine = "" Then
            Return "Empty"
        End If

3000:   StripWord(l_strWord, v_strAddressLine)

        l_s2 = UCase(QBIDataTable.GetDTValue(r_TBLa, "<CompanyName>", v_intRow))

4000:   If l_strWord <> "" Then
            ' This is a substring test, so a word that occurs inside a longer company name also
            ' counts as a match.
            l_s1 = InStr(l_s2 & " ", l_strWord)
            If l_s1 > 0 Then
                Return "CompanyName"
            End If

5000:       l_s2 = "MR. MS. MSS. MR MS " & UCase(QBIDataTable.GetDTValue(r_TBLa, "<FirstName>", v_intRow) & " ")
            l_s2 = l_s2 & UCase(QBIDataTable.GetDTValue(r_TBLa, "<Contact>", v_intRow) & " ")
            l_s1 = InStr(l_s2, l_strWord)

6000:       If l_s1 > 0 Then
                Return IIf(l_s1 > 18, "PersonName", "PersonNameWTile")
            End If

            ' A leading number above 10, such as "123", is taken as a street address. Smaller
            ' numbers fall through to Unknown.
            If MyVal(l_strWord) > 10 Then
                Return "StreetAddress"
            End If

            Return "Unknown"

        Else
            ' When StripWord leaves no word, the preset "Unknown" is returned.
            QBAddressAnalyzeALine = l_strReply
        End If

        Exit Function

ErrorHandler:
        MsgBox("error in address analyze a line: " & Err.Erl & " " & Err.Description)
        QBAddressAnalyzeALine = l_strReply

    End Function

    Public Function ImportProductGroups(ByRef r_txtDisplay As TextBox, ByRef r_frmImport As QBIImportCustomersVendorsForm, ByVal v_dteLastImport As Date)

        Dim l_strLog As String = ""
        Dim l_intERR As Integer
        Dim l_lngStart, l_lngEnd, l_lngLastData As Integer
        Dim l_strSource As String = ""
        Dim l_strReply As String = ""
        Dim l_strIniEntry As String = ""
        ' Code 17 marks this run for the LogMe channel offsets and for UpdateMenuButtonDates.
        QBIGlobals.g_intDoingWhat = 17

        l_strLog = "Import " & QBIGlobals.g_strImportWhat & "s started by " & Program.Security.ProperUserID & " with last import date " & v_dteLastImport & " on"
        LogMe("", 0)
        LogMe(l_strLog, 0)
        LogMe(l_strLog, 1)
        LogMe("", 7)
        LogMe(l_strLog, 7)

        QBIGlobals.g_lngImpExpCount = 0

        r_txtDisplay.Text = ProcDisplay() & "Detecting " & QBIGlobals.g_strImportWhat & " modifications in QB..."
        Application.DoEvents()
        Dim l_strSearchFor As String = "<ItemGroupLine><ItemRef><ListID>"
        Dim l_tbla As New DataTable
        Dim l_intRecCount As Short
        Dim l_strActiveFilter As String
        Dim l_blnKeepGoing As Boolean
        l_strActiveFilter = "ActiveOnly"
        ' This probe asks for one record changed since the last import. It only checks whether
        ' anything changed, and the data it returns is not saved.
        l_intRecCount = QBIDataTable.Get25QBRecs3(QBIGlobals.g_strImportWhat & "5", "Start", v_dteLastImport, l_tbla, 1, l_strSearchFor, l_strActiveFilter, "", "", "ZZZY", "ZZZY", "")
        ' When there are no changes, only the last import date is recorded and the function
        ' returns True.
        If QBIDataTable.GetDTValue(l_tbla, 1, 0) = "*LAST*BADS" Then    'there are no modifications, no need to repull all the records and sort them out
            ImportProductGroups = False
            l_strLog = "Not importing -- no changes made since last import"
            LogMe(l_strLog, 0)
            LogMe(l_strLog, 1)
            LogMe(l_strLog, 7)
            l_strIniEntry = "QBI_Last" & QBIGlobals.g_strImportWhat & "ImportDate"
            ' The last import date is stored as yyyy/MM/dd under a key built from g_strImportWhat.
            QBIIni.WriteIniParam("[QBI]", l_strIniEntry, Format(Now(), "yyyy/MM/dd"), "")
            My.Forms.QBIDesktopForm.UpdateMenuButtonDates(17)
            l_strLog = "Import " & QBIGlobals.g_strImportWhat & "s started by " & Program.Security.ProperUserID & " with last import date " & v_dteLastImport & " on"
            r_txtDisplay.Text = QBIGlobals.g_strImportWhat & " Import Completed (nothing imported)"
            ImportProductGroups = True
            Exit Function
        End If

        LogMe("Removing existing product groups", 7)
        ' Existing product groups are removed before a full re-pull from 1980, so groups deleted
        ' in QB do not remain. If removal fails, the import stops and returns False.
        If Not QBIDAO.DeleteAllPriceLevels("ProductGroup", " WHERE PGQBListID>'' ", " WHERE PGDetailQBListID>'' ") Then
            LogMe("Removal failed", 7)
            MsgBox("Failed to remove existing product groups prior to import")
            ImportProductGroups = False
            Exit Function
        End If
        ' The full pull starts from 1980-01-01 so every group is fetched, not only changed ones,
        ' in batches of GetQBMaxRecRead records.
        l_intRecCount = QBIDataTable.Get25QBRecs3(QBIGlobals.g_strImportWhat & "5", "Start", CDate("1980-01-01"), l_tbla, GetQBMaxRecRead(), l_strSearchFor, l_strActiveFilter, "", "", "ZZZY", "ZZZY", "")
        l_blnKeepGoing = True
        Do While l_blnKeepGoing
            r_txtDisplay.Text = ProcDisplay() & "Saving Product Group Data..."
            MyDoEvents()
            ' Each batch is saved before the remaining count is checked, so the final batch is
            ' saved too.
            QBIDAO.SaveProductGroups(l_tbla, r_txtDisplay, l_intERR)
            r_txtDisplay.Text = ProcDisplay() & "Retrieving Next Product Groups from QB..."
            MyDoEvents()
            If g_lngIteratorRCount = 0 Then
                l_blnKeepGoing = False
                r_txtDisplay.Text = ProcDisplay() & "Retrievial Completed ..."
                MyDoEvents()
            Else
                ' Later batches pass g_strIteratorID instead of "Start" to continue the same QB
                ' iteration.
                l_intRecCount = QBIDataTable.Get25QBRecs3(QBIGlobals.g_strImportWhat & "5", QBIGlobals.g_strIteratorID, CDate("1980-01-01"), l_tbla, GetQBMaxRecRead(), l_strSearchFor, l_strActiveFilter, "", "", "ZZZY", "ZZZY", "")
            End If
        Loop

        r_txtDisplay.Text = "Product Group Import Completed (" & CStr(QBIGlobals.g_lngImpExpCount) & " groups imported)"
        Application.DoEvents()
        LogMe(r_txtDisplay.Text & " - completed on", 0)
        LogMe("", 0)

        ' The date and menu buttons are updated only after every batch has been saved.
        l_strIniEntry = "QBI_Last" & QBIGlobals.g_strImportWhat & "ImportDate"
        QBIIni.WriteIniParam("[QBI]", l_strIniEntry, Format(Now(), "yyyy/MM/dd"), "")
        My.Forms.QBIDesktopForm.UpdateMenuButtonDates(17)
        ImportProductGroups = True

    End Function

End Module
