' Import and maintenance routines that move list data into the Results tables through the shared
' CommonDB connection and report problems with message boxes. SetTerritoryFromActivities rebuilds
' each contact's territory code from keywords in that contact's activity descriptions.
' SaveProductGroups and SaveLocations read a DataTable whose row 0, column 0 holds the number of
' data rows, with the data in rows 1 onward. Both add to the global g_lngImpExpCount for each
' record they import and add their final row index to the caller's running total. The remaining
' helpers look up IDs, costs, a stored password or a configuration value by building SQL text.
Option Strict Off
Option Explicit On
Imports System.Diagnostics
Imports CommonDBLayer
Imports System.IO
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports Interop.QBXMLRP2Lib
Imports System.Data.SqlClient
Imports ResultsBusinessLogic

Partial Module QBIDAO

    ''' <summary>
    ''' Bundles a results table name, a last-used date and a two-dimensional string array of field
    ''' matches; no routine in this module reads or writes it.
    ''' </summary>
    Public Structure FieldMatchHoldingStruc
        Public strResultsTable As String
        Public dteLastUsed As Date
        Public strFieldMatch(,) As String
    End Structure

    ''' <summary>
    ''' After the user confirms, loads every contact and each contact's activity descriptions,
    ''' derives a territory code and writes it back only when it differs from the stored code,
    ''' logging each change as a comma-separated line.
    ''' </summary>
    Public Sub SetTerritoryFromActivities()

        Dim resultsData As DataSet = Nothing
        Dim resultsActivityData As DataSet = Nothing
        Dim strResultsSQL As String

        If MsgBox("Starting territory code update.  Please wait for Completed message.", MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then
            Exit Sub
        End If

        Dim x, y As Integer
        Dim certtype As Short
        Dim advtype As Short
        Dim regtype As Short
        Dim succtype As Short
        Dim terr As String
        Dim lngContactID As Integer
        Dim actDesc As String
        Dim msg As String = ""
        Dim l_logtry As Integer = 560
        Dim strOldTerr As String
        QBIGlobals.LogMe(msg, l_logtry)
        msg = "Updating Territory code based on Activity keywords on"
        l_logtry = 560
        QBIGlobals.LogMe(msg, l_logtry)

        MessageLoadingForm.Show()
        QBIMain.MyDoEvents()
        QBIMain.MyDoEvents()

        ' The Finally block closes the loading form even on the early Exit Sub or on an exception;
        ' an exception still propagates, so no completion message is logged or shown in that case.
        Try
        strResultsSQL = "SELECT ContactID, DisplayName, Territory From Results_Contacts order by ContactID"
        If Not CommonDB.OpenDataSet(strResultsSQL, resultsData, "Contacts") Then
            MsgBox("Failed to open Contact table and return any rows")
            Exit Sub
        End If

        For x = 0 To resultsData.Tables(0).Rows.Count - 1
            lngContactID = resultsData.Tables(0).Rows(x).Item("ContactID")
            strOldTerr = QBIGlobals.NullB(resultsData.Tables(0).Rows(x).Item("Territory"))
            ' The counters are reset for each contact so that keyword counts never carry over from
            ' the previous contact.
            certtype = 0
            regtype = 0
            advtype = 0
            succtype = 0
            strResultsSQL = "Select Description from Results_Activities where ContactID = " & lngContactID
            CommonDB.OpenDataSet(strResultsSQL, resultsActivityData, "Activities")

            ' Descriptions are upper-cased first, so keyword matching ignores case.
            For y = 0 To resultsActivityData.Tables(0).Rows.Count - 1
                actDesc = UCase(QBIGlobals.NullB(resultsActivityData.Tables(0).Rows(y).Item("Description")))
                ' A CERTIFICATION activity ends the scan at once, and the code becomes "C"
                ' whatever the other counts are.
                If InStr(actDesc, "CERTIFICATION") > 0 Then
                    certtype = 1
                    Exit For
                Else
                    ' A single description can add to more than one counter; for example, "BASIC
                    ' ADVANCED" counts toward both BB and A.
                    advtype = advtype + IIf(InStr(actDesc, "ADVANCED") > 0, 1, 0)
                    regtype = regtype + IIf(InStr(actDesc, "BASIC") > 0, 1, 0)
                    succtype = succtype + IIf(InStr(actDesc, "SUCCESS") > 0, 1, 0)
                End If
            Next

            If certtype > 0 Then
                terr = "C"
            Else
                ' Left clips each literal to its count. Two BASIC activities, one ADVANCED and
                ' none with SUCCESS give "BB" & "A" & "" = "BBA"; three BASIC activities still
                ' give only "BB"; no keywords at all give an empty code.
                terr = Left("BB", regtype) & Left("A", advtype) & Left("S", succtype)
            End If
            ' Only changed codes are logged and updated, which keeps the log limited to real
            ' changes.
            If terr <> strOldTerr Then
                msg = lngContactID & ",""" & resultsData.Tables(0).Rows(x).Item("DisplayName") & """,was, " & strOldTerr & ",now," & terr
                l_logtry = 560
                QBIGlobals.LogMe(msg, l_logtry)
                strResultsSQL = "Update Results_Contacts set Territory = " & SQLString(terr) & " WHERE ContactID = " & lngContactID
                CommonDB.ExecuteSQL(strResultsSQL)
            End If
        Next
        Finally
            MessageLoadingForm.Close()
        End Try
        msg = "Updating Territory code based on Activity keywords Completed on"
        l_logtry = 560
        QBIGlobals.LogMe(msg, l_logtry)

        MsgBox("Update completed")
    End Sub
    ''' <summary>
    ''' Builds a customer-specific variant by inserting "_" and SpecialCustomerOptions before the
    ''' last dot; for example, "orders.xml" with option "X" becomes "orders_X.xml". Returns the
    ''' variant only if Dir finds it and otherwise returns the name unchanged, including when the
    ''' name has no dot.
    ''' </summary>
    Public Function GetCustomXMLFile(ByVal v_strFileName As String) As String
        ' Get name of custom file if one is found

        Dim l_start As Integer
        Dim l_strNewFile As String
        Dim l_rtnstring As String

        GetCustomXMLFile = v_strFileName
        l_start = InStrRev(v_strFileName, ".", -1, vbBinaryCompare)
        If l_start > 0 Then
            l_strNewFile = Microsoft.VisualBasic.Left(v_strFileName, l_start - 1) & "_" & SpecialCustomerOptions & Microsoft.VisualBasic.Mid(v_strFileName, l_start)
            ' Errors from Dir, such as an invalid path, are suppressed so that the original file
            ' name is kept.
            On Error Resume Next
            l_rtnstring = Dir(l_strNewFile)
            On Error GoTo 0
            If l_rtnstring <> "" Then GetCustomXMLFile = l_strNewFile
        End If
    End Function
    ''' <summary>
    ''' All outputs are cleared first, so the caller gets 0, 0 and "" when the full name is blank or
    ''' no row matches. A colon in the full name marks a job; the INI switch then picks between the
    ''' associate and project tables. Plain customers come from Results_Contacts with AssociateID
    ''' fixed at 0. Only the first returned row is used.
    ''' </summary>
    Public Sub GetContactAssociateJobGivenListID(ByVal v_strListID As String, ByVal v_strFullName As String,
                                                 ByRef r_intContactID As Integer, ByRef r_intAssociateID As Integer, ByRef r_strJobName As String)
        Dim SQLString As String
        Dim ResultsArrayset As Arrayset = Nothing
        Dim l_strCustomerName As String
        r_intContactID = 0
        r_intAssociateID = 0
        r_strJobName = ""
        If v_strFullName <> "" Then
            If InStr(v_strFullName, ":") > 0 Then
                If Val(GetIniParam("[QBI]", "ImportJobsAsAssociates", "0")) = 1 Then
                    SQLString = "Select ContactID, AssociateID from Results_ContactAssociates "
                Else
                    SQLString = "Select ContactID, AssociateID from Results_Projects "
                End If
            Else
                SQLString = "Select ContactID, 0 as AssociateID from  Results_Contacts "
            End If
            SQLString = SQLString & " Where QBI_ListID = " & WinAPIUtilities.SQLString(v_strListID)
            CommonDB.OpenArraySet(SQLString, ResultsArrayset)
            If Not ResultsArrayset.EOF Then
                r_intContactID = QBIGlobals.NullZ(ResultsArrayset.Fields("ContactID").Value)
                r_intAssociateID = QBIGlobals.NullZ(ResultsArrayset.Fields("AssociateID").Value)
            End If
            ' The job name is filled in only for jobs when ImportJobsAsProjects is 1;
            ' OffWithTheJob writes it into r_strJobName.
            If Val(GetIniParam("[QBI]", "ImportJobsAsProjects", "0")) = 1 And InStr(v_strFullName, ":") > 0 Then
                l_strCustomerName = OffWithTheJob(v_strFullName, r_strJobName, "*don't care*")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Each header row (&lt;ListID&gt;, &lt;Name&gt;, &lt;ItemDesc&gt;) is inserted as a product
    ''' group with a new sequence ID. The rows that follow with a non-empty item-line ListID are
    ''' inserted as its detail lines. The next row with an empty item-line ListID starts the next
    ''' group.
    ''' </summary>
    Public Sub SaveProductGroups(ByRef r_tblA As DataTable, ByRef r_txtDisplay As TextBox, ByRef r_intOutputLastRow As Integer)
        Dim strSQL As String
        Dim strItemName As String
        Dim strListID As String
        Dim lngNextProductGroupID As Integer
        Dim intRowCount As Integer
        Dim intRowIndex As Short
        Dim curActualCost As Decimal
        Dim blnFoundItem As Short
        Dim l_ItemDesc As String

        l_ItemDesc = ""

        ' First spin through the table and load the header records for each
        ' of the product groups we have
        On Error GoTo ErrorHandler
1000:   intRowIndex = 1
        ' Row 0, column 0 carries the row count, so data rows are indexed 1 to intRowCount.
        intRowCount = r_tblA.Rows(0).Item(0)
2000:   While intRowIndex <= intRowCount
            g_lngImpExpCount = g_lngImpExpCount + 1
            lngNextProductGroupID = NewSeqID(CommonDB, "Results_ProductGroups", "ProductGroupID", "SeqNumbers", "Results_ProductGroups", False)
            strListID = QBIGlobals.NullB(r_tblA.Rows(intRowIndex).Item("<ListID>"))
            strItemName = QBIGlobals.NullB(r_tblA.Rows(intRowIndex).Item("<Name>"))
3000:       strSQL = "INSERT INTO Results_ProductGroups ("
            strSQL = strSQL & "ProductGroupID, PGQBListID, PGName, PGDescription, "
            strSQL = strSQL & "AddedBy , AddedOn, UpdatedBy, UpdatedOn) VALUES ("
            strSQL = strSQL & lngNextProductGroupID & ", " & SQLString(strListID) & "," & SQLString(strItemName) & ", "
            strSQL = strSQL & SQLString(QBIGlobals.NullB(r_tblA.Rows(intRowIndex).Item("<ItemDesc>"))) & ","
            strSQL = strSQL & "'" & Program.Security.ProperUserID & "'," & SQLDate(Sys.DB_Type, Now, Now) & ", "
            strSQL = strSQL & "'" & Program.Security.ProperUserID & "'," & SQLDate(Sys.DB_Type, Now, Now) & ") "
4000:       On Error GoTo SQLErrorHandler
            If Not CommonDB.ExecuteSQL(strSQL) Then
                MsgBox("SQL Failed Adding Product Group Header " & strSQL)
            End If
            On Error GoTo ErrorHandler
5000:       intRowIndex = intRowIndex + 1

            ' At this point the pointer is resting at the first detail row of a new product group
            'so we just spin down until the next product group or end of table
            Dim lngSeqNumber As Integer = 0
            Dim lngNewDetailID As Integer
            ' AndAlso matters here: once intRowIndex passes intRowCount, the row lookup is never
            ' evaluated, so no out-of-range row is read.
            While intRowIndex <= intRowCount AndAlso
                  QBIGlobals.NullB(r_tblA.Rows(intRowIndex).Item("<ItemGroupLine><ItemRef><ListID>")) <> ""
                strListID = r_tblA.Rows(intRowIndex).Item("<ItemGroupLine><ItemRef><ListID>")
                strItemName = QBIGlobals.NullB(r_tblA.Rows(intRowIndex).Item("<ItemGroupLine><ItemRef><FullName>"))
                ' When the item is not found among products, the detail falls back to the first 35
                ' characters of the item's full name.
                blnFoundItem = IsQBItemInProducts(strListID, strItemName, l_ItemDesc, Nothing)
                If blnFoundItem = 0 Then
                    l_ItemDesc = Left(strItemName, 35)
                End If

5100:           curActualCost = 0
                ' A quantity that cannot be converted leaves the value at 0 instead of stopping
                ' the import.
                On Error Resume Next
                curActualCost = Val(QBIGlobals.NullZ(r_tblA.Rows(intRowIndex).Item("<ItemGroupLine><Quantity>")))
                On Error GoTo ErrorHandler
                lngNewDetailID = NewSeqID(CommonDB, "Results_ProductGroupsDetail", "ProductGroupDetailID", "SeqNumbers", "Results_ProductGroupsDetail", False)
                ' PrintSequence runs 10, 20, 30 within each group; the Dim with an initializer
                ' above re-runs for every header, resetting the count to 0.
                lngSeqNumber = lngSeqNumber + 10

                strSQL = "INSERT INTO Results_ProductGroupsDetail ("
                strSQL = strSQL & "ProductGroupDetailID, ProductGroupID, PGDetailQBListID, "
                strSQL = strSQL & "ProductCode, QTY, PrintSequence, " & vbCrLf
                strSQL = strSQL & "AddedBy , AddedOn, UpdatedBy, UpdatedOn) VALUES ("
                strSQL = strSQL & lngNewDetailID & "," & lngNextProductGroupID & "," & SQLString(strListID) & ", "
                strSQL = strSQL & SQLString(l_ItemDesc) & ", " & curActualCost & ", " & lngSeqNumber & "," & vbCrLf
                strSQL = strSQL & "'" & Program.Security.ProperUserID & "'," & SQLDate(Sys.DB_Type, Now, Now) & ", "
                strSQL = strSQL & "'" & Program.Security.ProperUserID & "'," & SQLDate(Sys.DB_Type, Now, Now) & ") "
                On Error GoTo SQLErrorHandler
                CommonDB.ExecuteSQL(strSQL)
                On Error GoTo 0
                intRowIndex = intRowIndex + 1
            End While
        End While
        ' intRowIndex ends at intRowCount + 1, so five data rows add 6 to the caller's total.
        r_intOutputLastRow = r_intOutputLastRow + intRowIndex
        Exit Sub

' Resume Next continues with the statement after the failed SQL, so one bad insert does not stop
' the rest of the import.
SQLErrorHandler:
        MsgBox("Bad SQL " & Err.Description & vbCrLf)
        Resume Next

' Err.Erl reports the last numbered label passed (1000 to 5100), which shows the stage that failed
' before the sub exits.
ErrorHandler:
        MsgBox("Error in Save Product Groups " & Err.Erl & " " & Err.Description)

    End Sub

    'Function to get the users QB pwd from the SQL database,
    Public Function GetSecUserPassword(ByVal v_strUserID As String, ByVal v_blnTsheetPWIfBlank As Boolean) As String

        Dim l_strSQL As String
        Dim l_rs As Arrayset = Nothing

        ' The password is stored in SecUsers.Field6 and is passed through xx_uncrypt before it is
        ' returned.
        l_strSQL = "Select field6 from SecUsers where UserID = " & SQLString(v_strUserID)
        CommonDB.OpenArraySet(l_strSQL, l_rs)

        GetSecUserPassword = xx_uncrypt(QBIGlobals.NullB(l_rs.Fields("Field6").value))

    End Function

    Public Sub SaveStringValueToConfigTable(ByVal v_strValue As String, ByVal v_strConfigField As String)

        'pass it a string value (a date converted to string) and the field in results_systemconfiguration table.
        'use it to save string to the table.
        Dim l_strSQL As String
        ' A column name cannot be quoted like a value, so anything that is not a plain identifier
        ' is rejected silently.
        If Not Regex.IsMatch(v_strConfigField & "", "^[A-Za-z_][A-Za-z0-9_]*$") Then Exit Sub
        ' The statement has no WHERE clause, so it sets the column on every row of
        ' Results_SystemConfiguration.
        l_strSQL = "Update Results_SystemConfiguration set " & v_strConfigField & " = " & SQLString(v_strValue)
        CommonDB.ExecuteSQL(l_strSQL)

    End Sub

    ''' <summary>
    ''' The column holding the item ListID is looked up through GetACI("TransItemIDTag"). When the
    ''' product query succeeds, its Cost is stored in the same row's &lt;ResultsCost&gt; column; a
    ''' blank ListID leaves the row untouched.
    ''' </summary>
    Public Sub SetProductCostInTable(ByRef r_tblA As DataTable, ByVal r_intRow As Integer)

        'Function will set the Products cost value by fetching values with each products listID
        Dim strelistID, strSQL As String
        Dim rsResultsCost As Arrayset = Nothing

        strelistID = QBIDataTable.GetDTValue(r_tblA, QBIMain.GetACI("TransItemIDTag"), r_intRow)

        If strelistID <> "" Then
            strSQL = "SELECT Cost FROM Results_Products WHERE QBI_ListID = " & SQLString(strelistID)
            If CommonDB.OpenArraySet(strSQL, rsResultsCost) Then
                QBIDataTable.StoreInDT(r_intRow, "<ResultsCost>", rsResultsCost.Fields("Cost").value, r_tblA, False)
            End If
        End If

    End Sub


    ''' <summary>
    ''' Imports only top-level sites, meaning rows with no parent site ListID and a non-empty
    ''' ListID, into Lookup_ProductLocations, with the site name stored as Code.
    ''' </summary>
    Public Sub SaveLocations(ByRef r_tblA As DataTable, ByRef r_txtDisplay As Button, ByRef r_intOutputLastRow As Integer)
        Dim strSQL As String
        Dim strSiteDesc As String
        Dim strListID As String
        Dim strName As String
        Dim intRowCount As Integer
        Dim intRowIndex As Short

        ' First spin through the table
        On Error GoTo ErrorHandler
1000:   intRowCount = r_tblA.Rows(0).Item(0)
2000:   For intRowIndex = 1 To intRowCount
            strListID = QBIDataTable.GetDTValue(r_tblA, "<ListID>", intRowIndex)
            strName = QBIDataTable.GetDTValue(r_tblA, "<Name>", intRowIndex)
            strSiteDesc = QBIDataTable.GetDTValue(r_tblA, "<SiteDesc>", intRowIndex)

3000:       If QBIDataTable.GetDTValue(r_tblA, "<ParentSiteRef><ListID>", intRowIndex) = "" And strListID <> "" Then
                g_lngImpExpCount = g_lngImpExpCount + 1
                strSQL = "INSERT INTO Lookup_ProductLocations ("
                strSQL = strSQL & "Code, Description, QBI_ListID, "
                strSQL = strSQL & "AddedBy , AddedOn, UpdatedBy, UpdatedOn) VALUES ("
                strSQL = strSQL & SQLString(strName) & "," & SQLString(strSiteDesc) & ", "
                strSQL = strSQL & SQLString(strListID) & ","
                strSQL = strSQL & "'" & Program.Security.ProperUserID & "'," & SQLDate(Sys.DB_Type, Now, Now) & ", "
                strSQL = strSQL & "'" & Program.Security.ProperUserID & "'," & SQLDate(Sys.DB_Type, Now, Now) & ") "
4000:           On Error GoTo SQLErrorHandler
                If Not CommonDB.ExecuteSQL(strSQL) Then
                    MsgBox("SQL Failed Adding Location Data " & strSQL)
                End If
                On Error GoTo ErrorHandler
5000:
            End If
        Next
        ' After the For loop, intRowIndex is intRowCount + 1, matching what SaveProductGroups adds
        ' to the running total.
        r_intOutputLastRow = r_intOutputLastRow + intRowIndex
        Exit Sub
' As in SaveProductGroups, a failed insert is reported and the loop carries on with the next row.
SQLErrorHandler:
        MsgBox("Bad SQL for Locations " & Err.Description & vbCrLf)
        Resume Next

ErrorHandler:
        MsgBox("Error in Save Product Groups " & Err.Erl & " " & Err.Description)

    End Sub

End Module
