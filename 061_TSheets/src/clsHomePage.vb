' Backs a configurable home page of saved-search summaries and the screens that maintain its
' entries in Results_HomePages. The lookup loaders (data centers, named searches, screen info,
' user names, one home page record) each run one query through an Arrayset and copy the values as
' text into a fresh DataTable. LoadDataCenterGrid reads the entries visible to the current user or
' portal contact type and runs each linked search's stored SQL, wrapped in a count and optional
' aggregate query built by MakeCalcString2. The add, update, delete and sequence methods write
' that table, and the add and update methods store the "{All Users}" choice from RetrieveUserNames
' as "<All Users>", the value the grid query matches for every user.
Imports CommonDBLayer
Imports CommonSystem
Imports WebPlanner
Imports System.Web.UI
Imports BelnoRen.Rest
Imports BelnoRen.Proto
Imports System.Security.Cryptography
Imports System.Web.HttpServerUtility

Partial Public Class clsHomePage
    Inherits WebActivities

    ''' <summary>
    ''' Returns BlankRow first, then one (DataCenterID, DCName) row per data center with a non-empty
    ''' name, excluding IDs 4 and 10, in DCSortOrder. For example, three query rows, one with an
    ''' empty name, give the blank row plus two data rows.
    ''' </summary>
    Public Function LoadDataCenters(ByVal Sys As clsSystem) As System.Data.DataTable


        Dim objResults As System.Data.DataTable = Nothing
        Dim strSQL As String = ""
        Dim objRS As Arrayset = New Arrayset()
        Dim rowCount As Integer = 0

        Dim dt As DataTable = New DataTable
        dt.Columns.Add("DataCenterID")
        dt.Columns.Add("DCName")

        dt.Rows.Add(BlankRow)

        ' DCScreenNumber and DCFields are selected but only the ID and name are copied into the
        ' table.
        strSQL = "SELECT DATACENTERID, DCName, DCScreenNumber, DCFields FROM Lookup_DataCenters WHERE DataCenterID NOT IN (4, 10) ORDER BY DCSortOrder"

        If Sys.objCommonDB.OpenArraySet(strSQL, objRS) AndAlso Not objRS.IsEmptySet() Then
            While Not objRS.EOF
                ' Unnamed centers are skipped and not counted, so if every center is unnamed the
                ' placeholder row below is still added.
                If Utility.CC(objRS.DefField("DCName").Value(-1)).Length > 0 Then
                    Dim strData = {Utility.CC(objRS.DefField("DataCenterID").Value(-1)), Utility.CC(objRS.DefField("DCName").Value(-1))}
                    dt.Rows.Add(strData)
                    rowCount += 1
                End If
                objRS.MoveNext()
            End While
        End If
        ' The placeholder uses ID "-1" and follows the blank row, so an empty result still has two
        ' rows.
        If rowCount = 0 Then
            Dim tstData = {"-1", "No data centers have been configured ."}
            dt.Rows.Add(tstData)
        End If


        ' objResults points to the same table instance as dt; no copy is made.
        objResults = dt

        objRS.CloseArraySet()

        dt.Dispose()

        Return objResults

    End Function

    ''' <summary>
    ''' Returns at most one (ScreenNumber, FieldList) row for the data center, with no blank row.
    ''' Val keeps only the leading number of the ID, so "12abc" queries 12 and a non-numeric ID
    ''' queries 0, which normally leaves the table with columns but no rows.
    ''' </summary>
    Public Function GetScreenInformation(ByVal Sys As clsSystem, ByVal DataCenterID As String) As DataTable


        Dim objResults As System.Data.DataTable = Nothing

        Dim strSQL As String = ""

        Dim objRS As Arrayset = New Arrayset()

        Dim dt As DataTable = New DataTable
        dt.Columns.Add("ScreenNumber")
        dt.Columns.Add("FieldList")
        Dim strData() As String

        strSQL = "Select DCScreenNumber, DCFields "
        strSQL &= "From Lookup_DataCenters "
        strSQL &= "Where DataCenterID = " & Val(DataCenterID) & " Order By DCSortOrder"

        If Sys.objCommonDB.OpenArraySet(strSQL, objRS) AndAlso Not objRS.IsEmptySet() Then
            ' Only the first record is read even if several rows match.
            If Not objRS.EOF Then
                strData = {Utility.CC(objRS.DefField("DCScreenNumber").Value(-1)), Utility.CC(objRS.DefField("DCFields").Value(-1))}
                dt.Rows.Add(strData)

            End If
        End If

        objResults = dt

        objRS.CloseArraySet()

        dt.Dispose()

        Return objResults

    End Function

    ''' <summary>
    ''' Lists saved searches of type 'S' for a screen, excluding temporary ones whose QBTemp is
    ''' neither 0 nor null. The result always starts with BlankRow; a ScreenNumber of zero or less
    ''' skips the query and yields just the blank row and the "-1" placeholder.
    ''' </summary>
    Public Function LoadNamedSearches(ByVal Sys As clsSystem, ByVal ScreenNumber As Integer) As System.Data.DataTable
        Dim objResults As System.Data.DataTable = Nothing

        Dim objRS As Arrayset = New Arrayset()
        Dim rowCount As Integer = 0
        Dim strSQL As String = ""

        Dim dt As DataTable = New DataTable
        dt.Columns.Add("RowID")
        dt.Columns.Add("QueryID")
        dt.Rows.Add(BlankRow)


        If ScreenNumber > 0 Then

            strSQL = "SELECT DISTINCT RowID, QueryID FROM QBProperties WHERE ScreenNum = " & ScreenNumber & " AND QueryType = 'S' AND (QBTemp = 0 OR QBTemp Is Null) ORDER BY QueryID"
            If Sys.objCommonDB.OpenArraySet(strSQL, objRS) AndAlso Not objRS.IsEmptySet() Then
                While Not objRS.EOF
                    Dim strData() As String = {Utility.CC(objRS.DefField("RowID").Value(-1)), Utility.CC(objRS.DefField("QueryID").Value(-1))}
                    dt.Rows.Add(strData)
                    rowCount += 1
                    objRS.MoveNext()
                End While
            End If
        End If

        If rowCount = 0 Then
            Dim strData() As String = {"-1", "No named searches have been configured for this datacenter."}
            dt.Rows.Add(strData)
        End If

        objResults = dt

        ' objRS is created up front, so closing it is valid even when the query was skipped.
        objRS.CloseArraySet()

        dt.Dispose()

        Return objResults

    End Function
    ''' <summary>
    ''' Builds one grid row per home page entry, in HPSequence order, with its data center,
    ''' description, record count and calculated value. Entries whose search cannot be counted have
    ''' their QueryID added to the ByRef errors string, and the loop continues with the next entry.
    ''' </summary>
    Public Function LoadDataCenterGrid(ByVal Sys As clsSystem, ByVal UserID As String, ByRef errors As String) As DataSet
        Dim objCountRS
        Dim objCalcRS As Arrayset
        Dim objRS As Arrayset = New Arrayset()
        Dim strSQL As String = ""
        Dim lngCount As Long = 0
        Dim strRecordCount As String = ""
        Dim decCalcValue As Decimal = 0D
        Dim strCalcValue As String = ""
        Dim dcDesc As String = ""
        Dim QueryID As String
        Dim strCalc As String
        Dim strData() As String
        Dim DCWhere As String
        Dim DCWebwhere As String
        Dim strCountSQL As String
        Dim objResults As DataSet = Nothing
        objCountRS = Nothing
        objCalcRS = Nothing

        objResults = New DataSet
        objResults.Tables.Add()

        objResults.Tables(0).Columns.Add("HomePageID")
        objResults.Tables(0).Columns.Add("DCName")
        objResults.Tables(0).Columns.Add("HPSearchDesc")
        objResults.Tables(0).Columns.Add("RecordCount")
        objResults.Tables(0).Columns.Add("HPCalcDesc")
        objResults.Tables(0).Columns.Add("CalcValue")
        objResults.Tables(0).Columns.Add("HPAssignedTo")

        strSQL = "SELECT HomePageID, HPNamedSearchID, DCName, HPSearchDescr, HPShowCount, HPCalcType, HPCalcField, HPCalcDescr, HPLimitToAssigned, DCScreenNumber, DCFields, DCSortOrder, QueryID, DCMainTable, DCUniqueField, HPAssignedTo, QBProperties.ActivityDate, Results_HomePages.SQLStatement, Results_HomePages.UpdatedOn, [HPCalcType] + '|' + [HPCalcField] AS HPCalc  "

        ' In the reporting portal, entries are chosen by contact type; otherwise by the user's own
        ' ID plus the shared "<All Users>" entries.
        If Sys.WebParent.Session("DORLEDEXReportingPortal") Then
            Dim contactType = String.Empty
            If Sys.objSecurity.Attributes.ContainsKey("ContactType") Then
                Dim currentContactType = Sys.objSecurity.Attributes.Item("ContactType")

                ' The match is on the first letter after upper-casing, so "district" gives
                ' "District" and "m" gives "Minister"; any other value, or a missing attribute,
                ' leaves the empty string, which only matches entries assigned to ''.
                If currentContactType.ToUpper().StartsWith("D") Then
                    contactType = "District"
                ElseIf currentContactType.ToUpper().StartsWith("M") Then
                    contactType = "Minister"
                End If
            End If
            strSQL &= "FROM Results_Homepages Inner Join Lookup_DataCenters ON Results_Homepages.HPDataCenterid = Lookup_DataCenters.DataCenterid Left Outer Join QBProperties ON Results_Homepages.HPNamedSearchID = QBProperties.RowID WHERE HPAssignedTo = '" & ResultsCommon.sqlEncode(contactType) & "' AND Lookup_DataCenters.DataCenterID NOT IN (4, 10) ORDER BY HPSequence"

        Else
            strSQL &= "FROM Results_Homepages Inner Join Lookup_DataCenters ON Results_Homepages.HPDataCenterid = Lookup_DataCenters.DataCenterid Left Outer Join QBProperties ON Results_Homepages.HPNamedSearchID = QBProperties.RowID WHERE (HPAssignedTo = '" & ResultsCommon.sqlEncode(UserID) & "' OR HPAssignedTo =  '<All Users>' ) AND Lookup_DataCenters.DataCenterID NOT IN (4, 10) ORDER BY HPSequence"
        End If

        If Sys.objCommonDB.OpenArraySet(strSQL, objRS) AndAlso Not objRS.IsEmptySet() Then
            While Not objRS.EOF()
                ' QueryID comes from the left outer join, so it is empty when HPNamedSearchID
                ' matches no QBProperties row; such an entry still gets a grid row showing "--" as
                ' its count.
                If Utility.CC(objRS.DefField("QueryID").Value(-1)).Length = 0 Then
                    ' No named search is associated with this datacenter
                    dcDesc = "Named Search does not exist for '" & objRS.DefField("HPSearchDescr").Value(-1) & "'."
                    strRecordCount = "--" : strCalcValue = ""
                Else

                    ' The per-row values are cleared here so a row skipped by the next test shows
                    ' blanks, not the previous row's count.
                    DCWhere = "" : QueryID = "" : strRecordCount = "" : strCalcValue = ""
                    ' A query runs if counting is requested or both calculation type and field are
                    ' non-blank. For example, HPShowCount "N" with type "Sum" and field "Amount"
                    ' still runs, producing a count and a sum.
                    If Utility.CC(objRS.DefField("HPShowCount").Value(-1)) = "Y" Or (Utility.CC(objRS.DefField("HPCalcType").Value(-1)).Trim.Length > 0 And
                                                                                Utility.CC(objRS.DefField("HPCalcField").Value(-1)).Trim.Length > 0) Then
                        ' The base query is the SQLStatement stored on the home page row; the
                        ' steps below add the record restriction and rewrite its select list.
                        If Len(Trim(objRS.DefField("SQLStatement").Value(-1))) = 0 Or objRS.DefField("ActivityDate").Value(-1) > objRS.DefField("UpdatedOn").Value(-1) Then
                            strSQL = objRS.DefField("SQLStatement").Value(-1)
                        Else
                            strSQL = objRS.DefField("SQLStatement").Value(-1)
                        End If
                        '   **** get security restriction for the DC ***
                        DCWebwhere = SecurityHTML.GetRecordRestrictions(Sys, Lib_SW_Results.ConvertToWeb(objRS.DefField("DCSCreenNumber").Value(-1)), "", DCWhere)
                        ' The restriction is appended in parentheses so any OR terms inside it
                        ' stay grouped under the AND.
                        If Len(Trim(DCWebwhere)) > 0 Then
                            strSQL &= " AND (" & DCWebwhere & ")"
                        End If
                        '*** Build the calculation field
                        strCalc = objRS.DefField("HPCalc").Value(-1)
                        If Len(strCalc) > 4 Then
                            strCalc = MakeCalcString2(strCalc)
                        Else
                            strCalc = ""
                        End If

                        ' Mid(strSQL, 9) drops the first eight characters, so the stored statement
                        ' must begin with an eight-character prefix such as "SELECT *". Then
                        ' "SELECT * FROM Cases WHERE ..." becomes "Select Distinct Cases.CaseID
                        ' FROM Cases WHERE ..." for main table Cases and unique field CaseID.
                        strSQL = "Select Distinct " & objRS.DefField("DCMainTable").Value(-1) & "." & objRS.DefField("DCUniqueField").Value(-1) & Mid(strSQL, 9)

                        If Sys.WebParent.Session("DORLEDEXReportingPortal") Then
                            If (objRS.DefField("DCMainTable").Value(-1).ToString.ToUpper = "RESULTS_CONTACTS") Then
                                strCountSQL = "Select count(*) " & strCalc & " from " & objRS.DefField("DCMainTable").Value(-1) & " WHERE " & objRS.DefField("DCUniqueField").Value(-1) & " IN "
                            Else
                                strCountSQL = "Select count(*) " & strCalc & " from " & objRS.DefField("DCMainTable").Value(-1) & " WHERE " & objRS.DefField("DCUniqueField").Value(-1) & " IN "
                            End If
                        Else
                            strCountSQL = "Select count(*) " & strCalc & " from " & objRS.DefField("DCMainTable").Value(-1) & " WHERE " & objRS.DefField("DCUniqueField").Value(-1) & " IN "
                        End If

                        ' Final form: "Select count(*) , SUM(Amount) from Cases WHERE CaseID IN
                        ' (Select Distinct Cases.CaseID ...)". Counting main-table rows whose key
                        ' is in the distinct set keeps joins that repeat a key from inflating the
                        ' count.
                        strSQL = strCountSQL & "(" & strSQL & ")"

                        Try
                            ' The result is read as a two-dimensional array indexed row then
                            ' column: column 0 is the count and column 1 the optional aggregate.
                            If Sys.objCommonDB.OpenSQL(strSQL, objCountRS, Nothing, False) Then
                                ' FormatNumber with zero decimals rounds the count to a whole
                                ' number before it is stored as text.
                                lngCount = FormatNumber(objCountRS(0, 0), 0)
                                strRecordCount = lngCount
                                If Len(strCalc) > 0 Then
                                    ' The aggregate is shown in currency format for the current
                                    ' culture, e.g. 1500.5 becomes "$1,500.50" under en-US, even
                                    ' for AVG or COUNT types.
                                    strCalcValue = String.Format("{0:C}", objCountRS(0, 1))
                                End If
                            End If
                        Catch ex As Exception
                            ' QueryIDs accumulate comma-separated, e.g. "Q1" then "Q1, Q2". The
                            ' failed entry is still added to the grid with an empty count.
                            If String.IsNullOrEmpty(errors) Then
                                errors += objRS.DefField("QueryID").Value(-1)
                            Else
                                errors += ", " & objRS.DefField("QueryID").Value(-1)
                            End If
                        End Try
                    End If

                    dcDesc = objRS.DefField("HPSearchDescr").Value(-1)

                End If
                ' Six values fill the first six columns; HPAssignedTo is left without a value.
                strData = {Utility.CC(objRS.DefField("HomePageID").Value(-1)), Utility.CC(objRS.DefField("DCName").Value(-1)), dcDesc, strRecordCount, Utility.CC(objRS.DefField("HPCalcDescr").Value(-1)), strCalcValue}
                objResults.Tables(0).Rows.Add(strData)
                objRS.MoveNext()
            End While
        End If
        LoadDataCenterGrid = objResults
        objResults.Dispose()
        objRS.CloseArraySet()

    End Function

    ''' <summary>
    ''' Counts main-table rows whose unique field appears in the distinct result of the given FROM
    ''' and WHERE. If the query fails or returns nothing, the function name is never assigned and
    ''' the result is 0.
    ''' </summary>
    Private Function GetRecordCount(ByVal sys As clsSystem, ByVal QBWhere As String, ByVal QBFrom As String, ByVal DCMainTable As String, ByVal DCUniqueField As String) As Long
        Dim lngCount As Long = 0
        Dim strSQL As String = ""
        Dim objrs As Arrayset = New Arrayset()

        strSQL = "Select Count(*) as Reccount From " & DCMainTable & " Where " & DCUniqueField & " IN "
        strSQL &= "(Select Distinct " & DCMainTable & "." & DCUniqueField & " FROM " & QBFrom & " WHERE " & QBWhere & ")"

        If sys.objCommonDB.OpenArraySet(strSQL, objrs) AndAlso Not objrs.IsEmptySet Then
            GetRecordCount = objrs.DefField("Reccount").Value(-1)
        End If

        objrs.CloseArraySet()
    End Function

    ''' <summary>
    ''' Same IN-subquery shape as GetRecordCount, but returns one aggregate named CalcValue built by
    ''' MakeCalcString. A failed or empty query returns 0.
    ''' </summary>
    Private Function GetCalcValue(ByVal Sys As clsSystem, ByVal QBWhere As String, ByVal QBFrom As String, ByVal CalcType As String, ByVal CalcField As String, ByVal DCMainTable As String, ByVal DCUniqueField As String) As Decimal
        Dim decCalcValue As Decimal = 0D
        Dim strCalc As String = ""
        Dim objrs As Arrayset = New Arrayset()
        strCalc = MakeCalcString(CalcType, CalcField)
        Dim strSQL = "Select " & strCalc & " as CalcValue From " & DCMainTable & " Where " & DCUniqueField & " In "
        strSQL &= "(Select Distinct " & DCMainTable & "." & DCUniqueField & " From " & QBFrom & " Where " & QBWhere & ")"

        If Sys.objCommonDB.OpenArraySet(strSQL, objrs) AndAlso Not objrs.IsEmptySet Then
            GetCalcValue = objrs.DefField("CalcValue").Value(-1)
        End If
        objrs.CloseArraySet()
    End Function

    ''' <summary>
    ''' Only the type name "average", compared after trimming and upper-casing, becomes AVG. Any
    ''' other type is used exactly as given, untrimmed, so ("Sum", "Amt") gives "Sum(Amt)" and ("
    ''' average ", "Cost") gives "AVG(Cost)".
    ''' </summary>
    Function MakeCalcString(ByVal v_strCalcType As String, ByVal v_strCalcField As String) As String
        ' -- This function puts together the calculation string
        ' -- for the RecSelect statement

        Dim strCalcString As String = ""
        Dim strTemp As String
        strTemp = v_strCalcType
        If strTemp.Trim.ToUpper = "AVERAGE" Then
            strTemp = "AVG"
        End If
        strCalcString = strTemp & "(" & v_strCalcField & ")"
        MakeCalcString = strCalcString

    End Function

    ''' <summary>
    ''' Splits "type|field" at the first pipe and returns a select-list fragment with a leading
    ''' comma, to follow count(*). "sum |Amount" gives ", SUM(Amount) ". A pipe in first position
    ''' (empty type) or no pipe at all gives "". The type is trimmed and upper-cased; the field is
    ''' not.
    ''' </summary>
    Public Function MakeCalcString2(ByVal v_strCalc As String) As String
        Dim p As Integer = 0
        Dim strCalc As String = ""
        Dim strReturn As String

        p = InStr(v_strCalc, "|")
        If p > 1 Then
            strCalc = Trim(UCase(Left(v_strCalc, p - 1)))
            If strCalc = "AVERAGE" Then
                strCalc = "AVG"
            End If
            strReturn = ", " & strCalc & "(" & Mid(v_strCalc, p + 1) & ") "
        Else
            strReturn = ""
        End If
        Return strReturn
    End Function

    ''' <summary>
    ''' Uses the class's Sys member rather than a parameter. Val turns a non-numeric RowID into 0,
    ''' so the delete then targets HomePageID 0. Returns whatever ExecuteSQL reports.
    ''' </summary>
    Public Function DeleteRecord(ByVal RowID As String) As Boolean

        Dim sSQL As String = "DELETE FROM Results_HomePages" &
                                " WHERE HomePageID = " & Val(RowID)

        Return Sys.objCommonDB.ExecuteSQL(sSQL)

    End Function

    ''' <summary>
    ''' Rewrites every editable column of one entry and stamps UpdatedBy and UpdatedOn with the
    ''' current user and time, formatted by SQLDate for the database type. AddedBy and AddedOn are
    ''' left unchanged. Returns 1 if ExecuteSQL succeeds, otherwise 0.
    ''' </summary>
    Public Function UpdateHomePageRecord(ByVal Sys As clsSystem, ByVal DataCenterID As String, ByVal NamedSearchID As String, ByVal SearchDesc As String, ByVal Sequence As String, ByVal AssignedTo As String, ByVal ShowCount As String, ByVal CalcDesc As String, ByVal CalcType As String, ByVal CalcField As String, ByVal HomePageID As String) As Integer
        Dim lngReturnCode As Integer = 0
        Dim strSQL As String = ""


        ' "{All Users}" is the display value offered by RetrieveUserNames; the stored form "<All
        ' Users>" is what LoadDataCenterGrid and SetSequenceDefault match.
        If AssignedTo = "{All Users}" Then AssignedTo = "<All Users>"

        strSQL = "UPDATE Results_HomePages SET "
        strSQL &= "HPDataCenterID = " & Val(Utility.CC(DataCenterID)) & ", "
        strSQL &= "HPNamedSearchID = " & Val(Utility.CC(NamedSearchID)) & ", "
        strSQL &= "HPSearchDescr = '" & ResultsCommon.sqlEncode(Utility.CC(SearchDesc)) & "', "
        strSQL &= "HPSequence = " & Val(Utility.CC(Sequence)) & ", "
        strSQL &= "HPAssignedTo = '" & ResultsCommon.sqlEncode(Utility.CC(AssignedTo)) & "', "
        strSQL &= "HPShowCount = '" & ResultsCommon.sqlEncode(Utility.CC(ShowCount)) & "', "
        strSQL &= "HPCalcDescr = '" & ResultsCommon.sqlEncode(Utility.CC(CalcDesc)) & "', "
        strSQL &= "HPCalcType = '" & ResultsCommon.sqlEncode(Utility.CC(CalcType)) & "', "
        strSQL &= "HPCalcField = '" & ResultsCommon.sqlEncode(Utility.CC(CalcField)) & "', "
        strSQL &= "UpdatedBy = '" & ResultsCommon.sqlEncode(Utility.CC(Sys.objSecurity.ProperUserID)) & "', "
        strSQL &= "UpdatedOn = " & Utility.SQLDate(Sys.DBType, Now(), Nothing) & " "
        strSQL &= "WHERE HomePageID = " & Val(Utility.CC(HomePageID))

        If Sys.objCommonDB.ExecuteSQL(strSQL) Then
            lngReturnCode = 1
        End If
        UpdateHomePageRecord = lngReturnCode

    End Function

    ''' <summary>
    ''' The first row is (" ", "{All Users}"), followed by users flagged for the lookup list in
    ''' UserID order. The current user's own row is included by RowID even when not flagged.
    ''' FullName joins the first and last names, each passed through xx_uncrypt, with one space
    ''' between.
    ''' </summary>
    Public Function RetrieveUserNames(ByVal Sys As clsSystem) As DataTable


        Dim objResults As System.Data.DataTable = Nothing

        Dim dt As DataTable = New DataTable
        Dim strVal As String = ""
        Dim objRS As Arrayset
        Dim strSQL As String = ""
        dt.Columns.Add("UserID")
        dt.Columns.Add("FullName")

        Dim strData() As String = {" ", "{All Users}"}
        dt.Rows.Add(strData)

        objRS = New Arrayset
        strSQL = ""
        strSQL = "SELECT UserID, Field2 As FirstName, Field3 As LastName FROM SecUsers"

        strSQL = strSQL & " WHERE (IncludeInLookupList = 'Y' OR RowID = " & Sys.objSecurity.RowID & ") ORDER BY UserID"
        If Sys.objCommonDB.OpenArraySet(strSQL, objRS) Then
            If Not objRS.IsEmptySet() Then
                While Not objRS.EOF()
                    strVal = Utility.xx_uncrypt(Utility.CC(objRS.DefField("FirstName").Value(-1))) & " " & Utility.xx_uncrypt(Utility.CC(objRS.DefField("LastName").Value(-1)))
                    Dim objFields() As String = {objRS.DefField("UserID").Value(-1), strVal}
                    dt.Rows.Add(objFields)
                    objRS.MoveNext()
                End While
            End If
        End If
        objResults = dt
        objRS.CloseArraySet()
        dt.Dispose()

        Return objResults

    End Function

    ''' <summary>
    ''' Takes a new HomePageID from NewSeqID before the insert and writes it with the supplied
    ''' values. Added and Updated columns get the same user and current time. Returns the new ID if
    ''' ExecuteSQL succeeds, otherwise 0; the Long ID is converted to the Integer return type.
    ''' </summary>
    Public Function AddHomePageRecord(ByVal Sys As clsSystem, ByVal DataCenterID As String, ByVal NamedSearchID As String, ByVal SearchDesc As String, ByVal Sequence As String, ByVal AssignedTo As String, ByVal ShowCount As String, ByVal CalcDesc As String, ByVal CalcType As String, ByVal CalcField As String) As Integer

        Dim lngReturnCode As Integer = 0
        Dim lngHomePageID As Long
        Dim strSQL As String = ""

        If AssignedTo = "{All Users}" Then AssignedTo = "<All Users>"

        lngHomePageID = UtilityDB.NewSeqID(Sys.objCommonDB, "Results_HomePages", "HomePageID", "SeqNumbers", "Results_HomePages", False)
        strSQL = "INSERT INTO Results_HomePages ("
        strSQL &= "HomePageID, HPDataCenterID, HPNamedSearchID, HPSearchDescr, HPSequence, HPAssignedTo, HPShowCount, "
        strSQL &= "HPCalcDescr, HPCalcType, HPCalcField, UpdatedBy, UpdatedOn, AddedBy, AddedOn"
        strSQL &= ") VALUES ("
        strSQL &= lngHomePageID & ", "
        strSQL &= Val(Utility.CC(DataCenterID)) & ", "
        strSQL &= Val(Utility.CC(NamedSearchID)) & ", "
        strSQL &= "'" & ResultsCommon.sqlEncode(Utility.CC(SearchDesc)) & "', "
        strSQL &= "" & Val(Utility.CC(Sequence)) & ", "
        strSQL &= "'" & ResultsCommon.sqlEncode(Utility.CC(AssignedTo)) & "', "
        strSQL &= "'" & ResultsCommon.sqlEncode(Utility.CC(ShowCount)) & "', "
        strSQL &= "'" & ResultsCommon.sqlEncode(Utility.CC(CalcDesc)) & "', "
        strSQL &= "'" & ResultsCommon.sqlEncode(Utility.CC(CalcType)) & "', "
        strSQL &= "'" & ResultsCommon.sqlEncode(Utility.CC(CalcField)) & "', "
        strSQL &= "'" & ResultsCommon.sqlEncode(Utility.CC(Sys.objSecurity.ProperUserID)) & "', "
        strSQL &= Utility.SQLDate(Sys.DBType, Now(), Nothing) & ", "
        strSQL &= "'" & ResultsCommon.sqlEncode(Utility.CC(Sys.objSecurity.ProperUserID)) & "', "
        strSQL &= Utility.SQLDate(Sys.DBType, Now(), Nothing) & ") "
        If Sys.objCommonDB.ExecuteSQL(strSQL) Then
            lngReturnCode = lngHomePageID
        End If
        AddHomePageRecord = lngReturnCode

    End Function

    ''' <summary>
    ''' Returns the entry's editable columns plus the data center's screen, fields, report module
    ''' and name, all as text. The inner join means an entry whose data center no longer exists
    ''' returns an empty table. Every matching row is copied.
    ''' </summary>
    Public Function GetHomePageRecord(ByVal Sys As clsSystem, ByVal HomePageID As String) As DataTable

        Dim objResults As System.Data.DataTable = Nothing

        Dim strSQL As String = ""

        Dim objRS As Arrayset = New Arrayset()

        Dim dt As DataTable = New DataTable
        dt.Columns.Add("HPDataCenterID")
        dt.Columns.Add("HPNamedSearchID")
        dt.Columns.Add("HPSearchDescr")
        dt.Columns.Add("HPSequence")
        dt.Columns.Add("HPAssignedTo")
        dt.Columns.Add("HPShowCount")
        dt.Columns.Add("HPCalcDescr")
        dt.Columns.Add("HPCalcType")
        dt.Columns.Add("HPCalcField")
        dt.Columns.Add("DCScreenNumber")
        dt.Columns.Add("DCFields")
        dt.Columns.Add("DCReportModule")
        dt.Columns.Add("DCName")

        Dim strData() As String
        strSQL = "Select HPDataCenterID, HPNamedSearchID, HPSearchDescr, HPSequence, HPAssignedTo, HPShowCount, "
        strSQL &= "HPCalcDescr, HPCalcType, HPCalcField, DCScreenNumber, DCFields, DCReportModule, DCName "
        strSQL &= "From Results_HomePages Join Lookup_DataCenters On Results_HomePages.HPDataCenterID = Lookup_DataCenters.DataCenterID "
        strSQL &= "Where HomePageID = " & Val(Utility.CC(HomePageID))

        If Sys.objCommonDB.OpenArraySet(strSQL, objRS) AndAlso Not objRS.IsEmptySet() Then
            While Not objRS.EOF
                strData = {Utility.CC(objRS.DefField("HPDataCenterID").Value(-1)), Utility.CC(objRS.DefField("HPNamedSearchID").Value(-1)), Utility.CC(objRS.DefField("HPSearchDescr").Value(-1)),
                            Utility.CC(objRS.DefField("HPSequence").Value(-1)), Utility.CC(objRS.DefField("HPAssignedTo").Value(-1)), Utility.CC(objRS.DefField("HPShowCount").Value(-1)),
                            Utility.CC(objRS.DefField("HPCalcDescr").Value(-1)), Utility.CC(objRS.DefField("HPCalcType").Value(-1)), Utility.CC(objRS.DefField("HPCalcField").Value(-1)),
                            Utility.CC(objRS.DefField("DCScreenNumber").Value(-1)), Utility.CC(objRS.DefField("DCFields").Value(-1)), Utility.CC(objRS.DefField("DCReportModule").Value(-1)),
                            Utility.CC(objRS.DefField("DCName").Value(-1))}
                dt.Rows.Add(strData)
                objRS.MoveNext()
            End While
        End If

        objResults = dt

        dt.Dispose()

        objRS.CloseArraySet()

        Return objResults

    End Function

    ''' <summary>
    ''' Suggests the next HPSequence for an assignee: the highest existing value plus 10. With no
    ''' positive maximum it returns 10 for a user and 1000000 for "&lt;All Users&gt;". For example,
    ''' a user whose maximum is 30 gets "40", and shared entries up to 1000020 give "1000030". Uses
    ''' the class's Sys member.
    ''' </summary>
    Public Function SetSequenceDefault(AssignedTo As String) As String

        Dim lngSequence As String = 0
        Dim objrs As Object = Nothing
        Dim newSeq As Long = 10
        Dim strUser = ResultsCommon.sqlEncode(Utility.CC(AssignedTo).Trim)
        Dim strSQL As String

        If strUser = "{All Users}" Then
            strUser = "<All Users>"
        End If

        If strUser = "<All Users>" Then
            newSeq = 1000000
        End If

        strSQL = "Select Max(HPSequence) From Results_HomePages Where HPAssignedTo = '" & strUser & "'"
        ' AndAlso keeps the array from being read when the query fails; a maximum of zero or less
        ' keeps the default.
        If Sys.objCommonDB.OpenSQL(strSQL, objrs, Nothing, False) AndAlso Utility.NC(objrs(0, 0)) > 0 Then
            newSeq = Utility.NC(objrs(0, 0)) + 10
        End If

        lngSequence = newSeq

        Return lngSequence

    End Function

End Class
