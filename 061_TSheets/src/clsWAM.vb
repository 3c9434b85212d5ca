' Loads activity rows for a grid, builds the WHERE fragments that filter them, keeps the grid's
' filter, search and paging settings in session, and updates an activity's completion and billing
' fields. FormatWhereClause and GetAssignedTo return fragments that end in " AND" so they can be
' joined together; LoadData strips one trailing " AND" before using a clause. UpdateCompletedFlag
' copies the stored activity row into a ScreenWizard field set, changes it, validates it and saves
' it, and can report an auto event name for the activity type. GetBillingInfo reads back the
' billing values. The session-backed properties all go through Sys.WebParent, and GetProperties
' lists the session key names they use.
Imports CommonDBLayer
Imports CommonSystem

Public Class clsWAM
    Inherits WebActivities

    ''' <summary>
    ''' Builds one SELECT that joins activities with contacts, associates and projects, then copies
    ''' each result row into a 15-column string table. The two ByRef clauses are read but never
    ''' assigned. If the query fails or matches nothing, the dataset still has its columns but no
    ''' rows. blnTimeSheet only changes where the Private column gets its value.
    ''' </summary>
    Public Function LoadData(ByRef WhereClause As String, ByRef SortClause As String, Optional ByVal blnTimeSheet As Boolean = False) As DataSet

        Dim I As Integer
        Dim strSCAdj As String
        Dim strWCAdj As String
        Dim strSQL As String
        Dim arrset As Arrayset
        Dim objDS As DataSet
        Dim TheDesc As String
        Dim TheDur As Decimal
        Dim blnSecurity As Boolean
        Dim ActivityPrivate As String

        ' A blank sort clause falls back to StartDateTime ascending. Any other value goes after
        ' ORDER BY exactly as given.
        strSCAdj = IIf(CC(SortClause).Trim.Length = 0, " StartDateTime ASC", SortClause)

        If WhereClause Is Nothing Then
            strWCAdj = ""
        Else
            ' Backticks become single quotes, so callers can write literals with backticks; for
            ' example "Completed = `N` AND" becomes "Completed = 'N' AND" before the trailing AND
            ' is removed.
            strWCAdj = Replace(WhereClause.Trim, "`", "'")
            ' The clause is trimmed first, so a fragment such as "X='a' AND " still ends in " AND"
            ' and becomes "X='a'". Only one trailing AND is removed.
            strWCAdj = If(Right(strWCAdj, 4) = " AND", strWCAdj.Substring(0, strWCAdj.Length - 4), strWCAdj)
        End If

        'CHECK TABLE FOR ROW WITH CONTACT INFO
        arrset = New Arrayset
        objDS = New DataSet

        ' Duration is computed in SQL as DurationTotal/60. The contact's Private flag and the
        ' activity's own Private flag both come back, under the aliases Private and TSPrivate.
        ' ContactAssignedTo is selected only for the hide-contact check.
        strSQL = "SELECT Results_Activities.ActivityID, Results_Activities.AssignedTo, Results_Activities.ActivityType,"
        strSQL &= " Results_Activities.StartDateTime, Results_Activities.Priority, Results_Activities.Completed,"
        strSQL &= " Results_Activities.[Description], Results_Contacts.DisplayName As Contact, Results_Activities.CategoryCode As ProjectCode,"
        strSQL &= " Results_ContactAssociates.DisplayName As Associate, Results_Contacts.Private As Private, Results_Activities.DurationTotal/60 As Duration,"
        strSQL &= " Results_Contacts.AssignedTo As ContactAssignedTo, Results_Activities.RecurrenceID, Results_Activities.EndDatetime,"
        strSQL &= " Results_Activities.Private As TSPrivate, Results_Activities.BillableActivity, Results_Activities.BilledInvoiceID, Results_Projects.ProjectName"
        ' Left joins keep activities that have no contact, associate or project; for such rows
        ' those columns come back empty.
        strSQL &= " FROM (Results_Activities LEFT OUTER JOIN Results_Contacts ON Results_Activities.ContactID = Results_Contacts.ContactID)"
        strSQL &= " LEFT OUTER JOIN Results_ContactAssociates ON Results_Activities.AssociateID = Results_ContactAssociates.AssociateID"
        strSQL &= " LEFT OUTER JOIN Results_Projects on Results_Activities.CategoryCode = Results_Projects.Code "

        If Len(strWCAdj) > 0 Then
            strSQL &= " WHERE " & strWCAdj
        End If

        strSQL &= " ORDER BY " & strSCAdj

        ' These columns are filled by position from DataRow, so this order must match indices 0 to
        ' 14 below. Some names differ from the SQL aliases; for example Billable is filled from
        ' BillableActivity.
        objDS.Tables.Add()
        objDS.Tables(0).Columns.Add("AssignedTo")
        objDS.Tables(0).Columns.Add("Completed")
        objDS.Tables(0).Columns.Add("ActivityID")
        objDS.Tables(0).Columns.Add("ActivityType")
        objDS.Tables(0).Columns.Add("StartDateTime")
        objDS.Tables(0).Columns.Add("Duration")
        objDS.Tables(0).Columns.Add("Description")
        objDS.Tables(0).Columns.Add("Contact")
        objDS.Tables(0).Columns.Add("Associate")
        objDS.Tables(0).Columns.Add("ProjectCode")
        objDS.Tables(0).Columns.Add("Private")
        objDS.Tables(0).Columns.Add("RecurrenceID")
        objDS.Tables(0).Columns.Add("Billable")
        objDS.Tables(0).Columns.Add("BilledInvoiceID")
        objDS.Tables(0).Columns.Add("ProjectName")

        If Sys.objCommonDB.OpenArraySet(strSQL, arrset) Then
            If Not arrset.IsEmptySet Then

                Dim strDesc As String
                Dim intActID As Integer
                Dim blnComplete As Decimal
                Dim strComp As String = ""
                Dim strHideDetail As String = ""

                intActID = 0
                blnComplete = DC("0")

                While Not arrset.EOF
                    ' The description starts with the prefix that FormatActivityDesc builds from
                    ' the priority and recurrence ID, followed by the stored description.
                    strDesc = FormatActivityDesc(arrset.DefField("Priority").Value, arrset.DefField("RecurrenceID").Value)
                    strDesc = strDesc & arrset.DefField("Description").Value

                    ' Any value other than "Y" after trimming, including an empty one, is shown as
                    ' "N".
                    If CC(arrset.DefField("Completed").Value).Trim <> "Y" Then
                        strComp = "N"
                    Else
                        strComp = "Y"
                    End If

                    'FORMAT PRIVATE FLAG
                    If blnTimeSheet Then
                        ' In timesheet mode the Private column shows "Yes" or "No" from the
                        ' activity's TSPrivate flag. Otherwise it shows the contact's Private
                        ' value, or "N" when that value is empty.
                        If arrset.DefField("TSPrivate").Value = "Y" Then
                            strHideDetail = "Yes"
                        Else
                            strHideDetail = "No"
                        End If
                    Else
                        strHideDetail = IIf(CC(arrset.DefField("Private").Value).Length = 0, "N", arrset.DefField("Private").Value)
                    End If

                    ' Dim DataRow(14) gives 15 slots, indices 0 to 14, one for each column added
                    ' above.
                    Dim DataRow(14) As String
                    Dim EndDateTime As String
                    Dim StartDateTime As String
                    Dim tmpName As String

                    ' A start date before 1/1/1900 is shown blank. A task is also shown with a
                    ' blank start when its end date is before 1/1/1900; an activity counts as a
                    ' task when its uppercased type contains "TASK", for example "Phone Task".
                    If arrset.DefField("StartDateTime").Value < CDate("1/1/1900") Then
                        StartDateTime = ""
                    Else
                        If arrset.DefField("EndDateTime").Value < CDate("1/1/1900") And arrset.DefField("ActivityType").Value.ToUpper Like "*TASK*" Then
                            StartDateTime = ""
                        Else
                            StartDateTime = arrset.DefField("StartDateTime").Value
                        End If
                    End If

                    ' Duration is rounded to two decimals; a DurationTotal of 90 gives 90/60 =
                    ' 1.5, shown as 1.50. A zero duration is shown as an empty cell.
                    TheDur = FormatNumber(DC(arrset.DefField("Duration").Value), 2)

                    tmpName = arrset.DefField("Contact").Value
                    ' The variable EndDateTime holds the associate's display name here, and it is
                    ' written to the Associate column at index 8.
                    EndDateTime = arrset.DefField("Associate").Value

                    ' HideContactInfo receives the contact owner and the contact's Private flag,
                    ' both uppercased. When it returns True, only the contact and associate names
                    ' are blanked; the rest of the row is kept.
                    If HideContactInfo(arrset.DefField("ContactAssignedTo").Value.ToUpper, arrset.DefField("Private").Value.ToUpper) Then
                        tmpName = ""
                        EndDateTime = ""
                    End If

                    DataRow(0) = arrset.DefField("AssignedTo").Value
                    DataRow(1) = strComp
                    DataRow(2) = arrset.DefField("ActivityID").Value
                    DataRow(3) = arrset.DefField("ActivityType").Value
                    DataRow(4) = StartDateTime
                    DataRow(5) = IIf(TheDur = 0, "", TheDur)
                    DataRow(6) = strDesc
                    DataRow(7) = tmpName
                    DataRow(8) = EndDateTime
                    DataRow(9) = arrset.DefField("ProjectCode").Value
                    DataRow(10) = strHideDetail
                    DataRow(11) = arrset.DefField("RecurrenceID").Value
                    DataRow(12) = arrset.DefField("BillableActivity").Value
                    DataRow(13) = arrset.DefField("BilledInvoiceID").Value
                    DataRow(14) = arrset.DefField("ProjectName").Value


                    objDS.Tables(0).Rows.Add(DataRow)

                    arrset.MoveNext()
                End While

            End If
        End If

        ' The result is assigned before the array set is closed, and the dataset object is what
        ' gets returned.
        LoadData = objDS

        arrset.CloseArraySet()
        objDS.Dispose()

    End Function

    ''' <summary>
    ''' Unlike the other properties, this one uses the ASP.NET Session directly, under "WhereClause"
    ''' followed by XSessionID. GetProperties still lists it by the bare name "WhereClause".
    ''' </summary>
    Public Property WhereClause() As String
        Get
            Return Sys.WebParent.Session.Item("WhereClause" & Sys.WebParent.XSessionID)
        End Get
        Set(ByVal Value As String)
            Sys.WebParent.Session.Item("WhereClause" & Sys.WebParent.XSessionID) = Value
        End Set
    End Property

    ''' <summary>
    ''' Stored in session through XSession under the key "WAMGP"; that key also appears in
    ''' GetProperties.
    ''' </summary>
    Public Property WAMGridIsParent() As String
        Get
            Return Sys.WebParent.XSession("WAMGP")
        End Get
        Set(ByVal Value As String)
            Sys.WebParent.XSession("WAMGP") = Value
        End Set
    End Property

    ''' <summary>
    ''' The sort clause stored here under "SC" is the kind of value LoadData appends after ORDER BY.
    ''' </summary>
    Public Property SortClause() As String
        Get
            Return Sys.WebParent.XSession("SC")
        End Get
        Set(ByVal Value As String)
            Sys.WebParent.XSession("SC") = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns a start-date and completion fragment for one of four Pending/Past combinations, with
    ''' two leading spaces and a trailing " AND". The upper bound is always now plus Days. With
    ''' Past, rows with no start date are also included and there is no lower bound. Without Past,
    ''' the lower bound is today's date. With Pending, only rows with Completed = 'N' are kept.
    ''' </summary>
    Public Function FormatWhereClause(ByVal Days As Integer, ByVal Pending As Boolean, ByVal Past As Boolean) As String

        Dim strSQL As String
        Dim strSD As String
        Dim I As Integer
        Dim strDays As String
        Dim DueDate As Date
        Dim DueDateAdjustment As Integer
        ' The upper bound comes from Now, which includes the time of day, while the lower bound
        ' uses Today.Date (midnight). With Days = 7 and Past False, the range runs from midnight
        ' today to this moment seven days from now.
        Dim dtToday As DateTime = Now
        Dim strCompCheck As String

        strSQL = ""
        strCompCheck = ""
        DueDateAdjustment = Days
        DueDate = dtToday.AddDays(DueDateAdjustment)
        strDays = ""
        ' The null-start test is used only in the two Past branches, inside parentheses, so it ORs
        ' only with the date bound and not with the Completed test.
        strDays = " OR Results_Activities.StartDateTime IS NULL"

        If Pending And Past Then
            strCompCheck = "'N'"
            strSQL = "  (Results_Activities.StartDateTime <= " & SQLDate(Sys.DBType, DueDate) & strDays & ") AND " _
             & "Results_Activities.Completed = " & strCompCheck & " AND"
        End If

        If Pending And Not Past Then
            strCompCheck = "'N'"
            strSQL = "  Results_Activities.StartDateTime <= " & SQLDate(Sys.DBType, DueDate) & " AND " _
              & "Results_Activities.StartDateTime >= " & SQLDate(Sys.DBType, Today.Date) & " AND " _
              & "Results_Activities.Completed = " & strCompCheck & " AND"
        End If

        If Not Pending And Past Then
            strSQL = "  (Results_Activities.StartDateTime <= " & SQLDate(Sys.DBType, DueDate) & strDays & ") AND"
        End If

        If Not Pending And Not Past Then
            strSQL = "  Results_Activities.StartDateTime <= " & SQLDate(Sys.DBType, DueDate) & " AND " _
              & "Results_Activities.StartDateTime >= " & SQLDate(Sys.DBType, Today.Date) & " AND"
        End If

        FormatWhereClause = strSQL

    End Function

    ''' <summary>
    ''' Compares each incoming search value with the one kept in session and stores any that differ.
    ''' It returns True when at least one changed, so the caller can tell whether the search filter
    ''' is different from last time.
    ''' </summary>
    Public Function SearchForRecord(ByVal AssignedTo As String, ByVal Activity As String,
                   ByVal ActivityType As String, ByVal Start As String, ByVal Duration As String,
                   ByVal Desc As String, ByVal Contact As String, ByVal Assoc As String,
                   ByVal Project As String, ByVal ProjectName As String) As Boolean

        Dim intTotalChanges As Integer
        intTotalChanges = 0


        If ddlSrchAssignedTo <> AssignedTo Then
            ddlSrchAssignedTo = AssignedTo
            intTotalChanges += 1
        End If

        If txtbSrchActivity <> Activity Then
            txtbSrchActivity = Activity
            intTotalChanges += 1
        End If

        If txtbSrchActivityType <> ActivityType Then
            txtbSrchActivityType = ActivityType
            intTotalChanges += 1
        End If

        If txtbSrchStart <> Start Then
            txtbSrchStart = Start
            intTotalChanges += 1
        End If

        If txtbSrchDuration <> Duration Then
            ' A non-empty duration is stored formatted to two decimals, so "2" is kept as "2.00".
            ' An empty duration is stored as "".
            If CC(Duration.Length) > 0 Then
                txtbSrchDuration = FormatNumber(DC(Duration), 2)
            Else
                txtbSrchDuration = ""
            End If
            intTotalChanges += 1
        End If

        If txtbSrchDesc <> Desc Then
            txtbSrchDesc = Desc
            intTotalChanges += 1
        End If

        If txtbSrchContact <> Contact Then
            txtbSrchContact = Contact
            intTotalChanges += 1
        End If

        If txtbSrchAssoc <> Assoc Then
            txtbSrchAssoc = Assoc
            intTotalChanges += 1
        End If

        If txtbSrchProjectCode <> Project Then
            txtbSrchProjectCode = Project
            intTotalChanges += 1
        End If

        If txtbSrchProjectName <> ProjectName Then
            txtbSrchProjectName = ProjectName
            intTotalChanges += 1
        End If

        If intTotalChanges > 0 Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Builds the owner filter fragment. Users for whom ValroRix is False are always limited to
    ''' their own activities, whatever argument is passed. For "All Users", OverridePrivateFlag
    ''' removes the filter entirely (the result is just blanks). Without it, the user sees their own
    ''' activities plus any activity that is not private. In the private test, a null Private value
    ''' counts as not private.
    ''' </summary>
    Public Function GetAssignedTo(Optional ByVal AssignedTo As String = "") As String

        If Not Sys.objSecurity.ValroRix Then
            Return "  Results_Activities.AssignedTo='" & Sys.objSecurity.UserID & "' AND"
        End If

        Select Case AssignedTo.ToString

            Case Is = "All Users"
                If Sys.objSecurity.OverridePrivateFlag Then
                    Return "  "
                Else
                    Return "  (Results_Activities.AssignedTo='" & Sys.objSecurity.UserID & "'" _
                        & " OR (Results_Activities.Private <> 'Y' OR Results_Activities.Private Is Null)) AND"
                End If

            ' Picking your own user ID limits the results to your own activities, with no private
            ' check, since they are yours.
            Case Is = Sys.objSecurity.UserID.ToString
                Return "  Results_Activities.AssignedTo='" & Sys.objSecurity.UserID & "' AND"

            Case Else

                ' For another user, that user's name is passed through sqlEncode before it is
                ' quoted. Unless OverridePrivateFlag is set, that user's private activities are
                ' also left out.
                If Sys.objSecurity.OverridePrivateFlag Then
                    Return "  Results_Activities.AssignedTo='" & ResultsCommon.sqlEncode(AssignedTo) & "' AND"
                Else
                    Return "  (Results_Activities.AssignedTo='" & ResultsCommon.sqlEncode(AssignedTo) & "' AND (Results_Activities.Private <> 'Y' OR Results_Activities.Private Is Null)) AND"
                End If

        End Select


    End Function

    ''' <summary>
    ''' Returns False at once if ActivityID is not an integer. Otherwise it loads the whole activity
    ''' row, sets Completed and the billing fields, validates the field set, and saves it only if
    ''' UpdateResultsActivities returns 1. The Sys parameter is used instead of the inherited one.
    ''' AutoEvent changes only after a successful save that marks the activity complete.
    ''' </summary>
    Public Function UpdateCompletedFlag(ByVal Sys As clsSystem, ByVal ActivityID As String, _
                        ByVal Completed As String, ByRef AutoEvent As String, ByVal BillHours As Decimal, _
                        ByVal BillCode As String, ByVal Billable As String, ByVal Override As String, ByVal OverridePrice As Decimal) As Boolean
        Dim hndWAM As ScreenWizard.clsSW
        Dim arrset As Arrayset
        Dim intIndx As Integer
        Dim SWField As ScreenWizard.SWField
        Dim intNumChanges As Integer
        Dim strSQL As String
        Dim intNumberOfFields As Integer
        Dim blnValidInput As Boolean
        Dim intActivityID As Integer

        '    -- Maint Screen Atrributes --
        Dim blnUpdateGood As Boolean = False
        '    -- End Maint Screen Atrributes --

        hndWAM = New ScreenWizard.clsSW
        arrset = New Arrayset

        intIndx = 0
        intNumberOfFields = 0
        intNumChanges = 0
        strSQL = ""
        ' Parsing to Integer means only a number is placed into the SELECT. Text such as "12a"
        ' returns False before anything is queried.
        If Not Integer.TryParse(CC(ActivityID).Trim, intActivityID) Then
            Return blnUpdateGood
        End If
        strSQL = "SELECT * FROM Results_Activities WHERE ActivityID = " & intActivityID.ToString()

        If Sys.objCommonDB.OpenArraySet(strSQL, arrset) Then
            If Not IsNothing(arrset) Then
                intNumberOfFields = arrset.Fields.Count

                ' Fields are read from 1 to Count. Each one is added to hndWAM under its own name,
                ' so the DefField lookups by name below find the loaded values.
                For intIndx = 1 To intNumberOfFields
                    SWField = New ScreenWizard.SWField
                    SWField.Name = arrset.Fields.Item(intIndx).Name
                    SWField.FieldType = arrset.Fields.Item(intIndx).FType
                    SWField.Value = arrset.Fields.Item(intIndx).Value
                    hndWAM.Fields.Add(SWField, SWField.Name)
                Next
                arrset.CloseArraySet()

                ' Completed is always flagged as changed, even when the value stays the same.
                hndWAM.DefField("Completed").Value = Completed
                hndWAM.DefField("Completed").Changed = True

                ' Billing fields change only when completing. With Billable "Y", hours, bill code
                ' and price override are copied in. When completing a row that was billable with
                ' Billable not "Y", the billing fields are cleared. Reopening an activity leaves
                ' billing alone.
                If Completed = "Y" Then
                    If Billable = "Y" Then
                        If hndWAM.DefField("BillableActivity").Value <> Billable Then
                            hndWAM.DefField("BillableActivity").Value = Billable
                            hndWAM.DefField("BillableActivity").Changed = True
                        End If

                        If hndWAM.DefField("BillQuantity").Value <> BillHours Then
                            hndWAM.DefField("BillQuantity").Value = BillHours
                            hndWAM.DefField("BillQuantity").Changed = True
                        End If

                        ' A blank BillCode keeps the existing product code. A code that differs
                        ' only in case or surrounding spaces is not treated as a change.
                        If BillCode.Trim.Length > 0 AndAlso hndWAM.DefField("ProductCode").Value.ToUpper.Trim <> BillCode.ToUpper.Trim Then
                            hndWAM.DefField("ProductCode").Value = BillCode
                            hndWAM.DefField("ProductCode").Changed = True
                        End If

                        ' If Override is "Y", the given price is stored. Any other value sets
                        ' OverrideProductPrice to "N" and BillUnitPrice to 0 and flags both as
                        ' changed.
                        If Override.ToUpper.Trim = "Y" Then
                            If hndWAM.DefField("OverrideProductPrice").Value.ToUpper.Trim <> Override.ToUpper.Trim Then
                                hndWAM.DefField("OverrideProductPrice").Value = Override
                                hndWAM.DefField("OverrideProductPrice").Changed = True
                            End If

                            If hndWAM.DefField("BillUnitPrice").Value <> OverridePrice Then
                                hndWAM.DefField("BillUnitPrice").Value = OverridePrice
                                hndWAM.DefField("BillUnitPrice").Changed = True
                            End If
                        Else
                            hndWAM.DefField("OverrideProductPrice").Value = "N"
                            hndWAM.DefField("OverrideProductPrice").Changed = True

                            hndWAM.DefField("BillUnitPrice").Value = 0
                            hndWAM.DefField("BillUnitPrice").Changed = True
                        End If
                    ElseIf hndWAM.DefField("BillableActivity").Value = "Y" Then
                        hndWAM.DefField("BillableActivity").Value = Billable
                        hndWAM.DefField("BillableActivity").Changed = True

                        hndWAM.DefField("BillQuantity").Value = 0
                        hndWAM.DefField("BillQuantity").Changed = True

                        hndWAM.DefField("ProductCode").Value = ""
                        hndWAM.DefField("ProductCode").Changed = True

                        hndWAM.DefField("OverrideProductPrice").Value = "N"
                        hndWAM.DefField("OverrideProductPrice").Changed = True

                        hndWAM.DefField("BillUnitPrice").Value = 0
                        hndWAM.DefField("BillUnitPrice").Changed = True
                    End If
                End If

                blnValidInput = False
                ' blnValidInput is set to False just before this call and read afterwards as the
                ' validation result, so the save can only go ahead if the call sets it to True.
                Lib_SW_Results.SWValidInput(Sys, 57, True, "", hndWAM, blnValidInput, "EDIT")

                ' AndAlso means UpdateResultsActivities runs only after validation passes.
                ' SaveActivities runs only when UpdateResultsActivities returns exactly 1.
                If blnValidInput AndAlso UpdateResultsActivities(Sys, hndWAM) = 1 Then

                    ' An exception from SaveActivities is logged through ErrorLog and becomes a
                    ' False result; it is not rethrown.
                    Try
                        Lib_SW_Results.SaveActivities(Sys, hndWAM, "EDIT")
                        blnUpdateGood = True
                    Catch ex As Exception
                        blnUpdateGood = False
                        ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString)
                    End Try
                    If blnUpdateGood And Completed = "Y" Then
                        ' If no event is linked to the activity type, GetAutoEventName returns "",
                        ' so AutoEvent is set to an empty string rather than left unchanged.
                        AutoEvent = GetAutoEventName(Sys, hndWAM.DefField("ActivityType").Value)
                    End If

                End If

                arrset.CloseArraySet()
                hndWAM = Nothing

                SWField = Nothing
            End If

            arrset.CloseArraySet()
            hndWAM = Nothing

            SWField = Nothing

        End If

        Return blnUpdateGood

    End Function

    ''' <summary>
    ''' Fills the ByRef outputs from the activity's billing columns and returns True only when a row
    ''' is found. If no row is found, the outputs keep their previous values. Hours and unit price
    ''' go through FormatNumber with two decimals, so a BillQuantity of 1.256 comes back as 1.26.
    ''' OverridePrice is True only when the stored flag is exactly "Y".
    ''' </summary>
    Public Function GetBillingInfo(ByVal Sys As clsSystem, ByVal ActivityID As Integer, _
                                         ByRef BillCode As String, ByRef BilledHours As Decimal, _
                                         ByRef OverridePrice As Boolean, _
                                         ByRef OverrideAmount As Decimal) As Boolean

        Dim blnReturn As Boolean
        Dim arrset As Arrayset
        Dim strSQL As String


        blnReturn = False
        strSQL = ""
        arrset = New Arrayset

        strSQL = "SELECT BillQuantity, ProductCode, OVERRIDEPRODUCTPRICE, BILLUNITPRICE  FROM Results_Activities"
        strSQL += " WHERE ActivityID = " & sqlEncode(CC(ActivityID.ToString))

        If Sys.objCommonDB.OpenArraySet(strSQL, arrset) Then
            If Not arrset.IsEmptySet Then
                BillCode = arrset.DefField("ProductCode").Value
                BilledHours = FormatNumber(arrset.DefField("BillQuantity").Value, 2)
                OverridePrice = IIf(CC(arrset.DefField("OverrideproductPrice").Value) = "Y", True, False)
                OverrideAmount = FormatNumber(arrset.DefField("BillUnitPrice").Value, 2)
                blnReturn = True
            End If
        End If

        Return blnReturn

    End Function

    ''' <summary>
    ''' Links events to activity types through EventID and filters on the type code, which is passed
    ''' through sqlEncode. It returns EventName from the current row of the result, or "" when there
    ''' is no match or the query fails.
    ''' </summary>
    Private Function GetAutoEventName(ByVal sys As clsSystem, ByVal ActivityType As String) As String

        Dim strAutoEventName As String
        Dim arrset As Arrayset
        Dim strSQL As String


        strAutoEventName = ""
        strSQL = ""
        arrset = New Arrayset

        strSQL = "SELECT EventName FROM Results_Events INNER JOIN Lookup_ActivityTypes on Results_Events.EventID = Lookup_ActivityTypes.EventID"
        strSQL += " WHERE Lookup_ActivityTypes.Code = '" & ResultsCommon.sqlEncode(Utility.CC(ActivityType)) & "'"

        If sys.objCommonDB.OpenArraySet(strSQL, arrset) Then
            If Not arrset.IsEmptySet Then
                strAutoEventName = arrset.DefField("EventName").Value
            End If
        End If

        Return strAutoEventName

    End Function

    ''' <summary>
    ''' The Boolean and Integer properties below hold grid settings in session under short keys (PO,
    ''' IP, Order, FD, PS, CP). Each key also appears in GetProperties.
    ''' </summary>
    Public Property PendingOnly() As Boolean
        Get
            Return Sys.WebParent.XSession("PO")
        End Get
        Set(ByVal Value As Boolean)
            Sys.WebParent.XSession("PO") = Value
        End Set
    End Property

    'Include Past Activities (True-Include/False-Don't Show Past Activities)

    Public Property IncludePast() As Boolean
        Get
            Return Sys.WebParent.XSession("IP")
        End Get
        Set(ByVal Value As Boolean)
            Sys.WebParent.XSession("IP") = Value
        End Set
    End Property

    'Column Order 
    Public Property Order() As String
        Get
            Return Sys.WebParent.XSession("Order")
        End Get
        Set(ByVal Value As String)
            Sys.WebParent.XSession("Order") = Value
        End Set
    End Property

    'Show Days Ahead

    Public Property FutureDays() As Integer
        Get
            Return Sys.WebParent.XSession("FD")
        End Get
        Set(ByVal Value As Integer)
            Sys.WebParent.XSession("FD") = Value
        End Set
    End Property

    Public Property PageSize() As Integer
        Get
            Return Sys.WebParent.XSession("PS")
        End Get
        Set(ByVal Value As Integer)
            Sys.WebParent.XSession("PS") = Value
        End Set
    End Property

    Public Property CurrentPage() As Integer
        Get
            Return Sys.WebParent.XSession("CP")
        End Get
        Set(ByVal Value As Integer)
            Sys.WebParent.XSession("CP") = Value
        End Set
    End Property

    ''' <summary>
    ''' These search properties hold the values that SearchForRecord compares and overwrites, each
    ''' under the txtS… key that GetProperties lists next to it.
    ''' </summary>
    Public Property txtbSrchActivity() As String
        Get
            Return Sys.WebParent.XSession("txtSA")
        End Get
        Set(ByVal Value As String)
            Sys.WebParent.XSession("txtSA") = Value
        End Set
    End Property

    Public Property txtbSrchActivityType() As String
        Get
            Return Sys.WebParent.XSession("txtSAT")
        End Get
        Set(ByVal Value As String)
            Sys.WebParent.XSession("txtSAT") = Value
        End Set
    End Property

    Public Property txtbSrchStart() As String
        Get
            Return Sys.WebParent.XSession("txtSS")
        End Get
        Set(ByVal Value As String)
            Sys.WebParent.XSession("txtSS") = Value
        End Set
    End Property

    Public Property txtbSrchDuration() As String
        Get
            Return Sys.WebParent.XSession("txtSD")
        End Get
        Set(ByVal Value As String)
            Sys.WebParent.XSession("txtSD") = Value
        End Set
    End Property

    Public Property txtbSrchDesc() As String
        Get
            Return Sys.WebParent.XSession("txtSDD")
        End Get
        Set(ByVal Value As String)
            Sys.WebParent.XSession("txtSDD") = Value
        End Set
    End Property

    Public Property txtbSrchContact() As String
        Get
            Return Sys.WebParent.XSession("txtSC")
        End Get
        Set(ByVal Value As String)
            Sys.WebParent.XSession("txtSC") = Value
        End Set
    End Property

    Public Property txtbSrchAssoc() As String
        Get
            Return Sys.WebParent.XSession("txtSASS")
        End Get
        Set(ByVal Value As String)
            Sys.WebParent.XSession("txtSASS") = Value
        End Set
    End Property

    Public Property txtbSrchProjectCode() As String
        Get
            Return Sys.WebParent.XSession("txtSPC")
        End Get
        Set(ByVal value As String)
            Sys.WebParent.XSession("txtSPC") = value
        End Set
    End Property

    Public Property txtbSrchProjectName() As String
        Get
            Return Sys.WebParent.XSession("txtSPN")
        End Get
        Set(ByVal value As String)
            Sys.WebParent.XSession("txtSPN") = value
        End Set
    End Property


    ''' <summary>
    ''' Returns the session key names this screen uses, added as plain values with no collection
    ''' keys. Besides the keys used by the properties shown here, the list includes ddlSA, NAW, NCW,
    ''' UL, PC and ScreenWidth. WhereClause appears under its bare name, even though its property
    ''' stores it under a name with XSessionID appended.
    ''' </summary>
    Public Function GetProperties() As Collection

        Dim objCollection As New Collection
        objCollection.Add("CP")    'Current Page
        objCollection.Add("FD")    'Future Days
        objCollection.Add("ddlSA") 'Search Assigned To
        objCollection.Add("IP")    'Include Past Activities
        objCollection.Add("NAW") 'Newly Added WAM
        objCollection.Add("NCW") 'Newly Closed WAM
        objCollection.Add("Order") 'Order Columns
        objCollection.Add("PS") 'Page Size
        objCollection.Add("PO") 'Pending Only
        objCollection.Add("SC") 'Sort Clause
        objCollection.Add("txtSA") 'Search Activity
        objCollection.Add("txtSAT") 'Search Activity Type
        objCollection.Add("txtSASS") 'Search Assoc
        objCollection.Add("txtSC") 'Search Contact
        objCollection.Add("txtSDD") 'Search Description
        objCollection.Add("txtSD") 'Search Duration
        objCollection.Add("txtSPC") 'Search Project Code
        objCollection.Add("txtSPN") 'Search Project Name
        objCollection.Add("txtSS") 'Search Start
        objCollection.Add("WAMGP") 'WAMGrid Is Parent
        objCollection.Add("WhereClause")
        objCollection.Add("UL") 'UserList
        objCollection.Add("PC") 'Project Code Filter
        objCollection.Add("ScreenWidth")

        Return objCollection

    End Function

End Class
