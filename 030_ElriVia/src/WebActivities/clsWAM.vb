' Builds and runs the activity-list query for a web activity grid, and keeps the grid's filter,
' sort, paging and search state in the web session. FormatWhereClause and GetAssignedTo return
' WHERE fragments that usually end in " AND" so that callers can chain them. LoadData trims one
' trailing " AND" before placing the clause after WHERE, and defaults the sort to start time. It
' then copies each row into a hand-built string table, blanking unusable dates and hidden
' contacts. UpdateCompletedFlag reloads one activity into ScreenWizard fields, applies the
' completion and billing changes, then validates and saves it before looking up the activity
' type's automatic event.
#Region " Imports "
Imports System.Data.SqlClient
Imports CommonDBLayer
Imports ElriVia.WebPnlCalendars
#End Region

Namespace WebActivities
    Partial Public Class clsWAM
        Inherits WebActivities

#Region " Functions And Subs "

        ''' <summary>
        ''' Returns a DataSet with one table of 13 string columns, filled row by row from the query.
        ''' The WhereClause is used as given, apart from trimming and removing one trailing " AND".
        ''' blnTimeSheet switches the Private column from the contact's flag to the activity's own
        ''' flag, shown as "Yes" or "No".
        ''' </summary>
        Public Overloads Function LoadData(ByRef WhereClause As String, ByRef SortClause As String, Optional ByVal blnTimeSheet As Boolean = False) As DataSet
            Dim sortSQL As String
            Dim whereSQL As String
            Dim sSQL As String

            ' When the sort clause is empty or only spaces, results are ordered by ascending start
            ' time. Otherwise the caller's text is placed verbatim after ORDER BY.
            sortSQL = IIf(CC(SortClause).Trim.Length = 0, " StartDateTime ASC", SortClause)
            whereSQL = WhereClause.Trim
            ' Trimming first is needed because the fragments start with spaces and end in " AND".
            ' For example, "  X = 1 AND" trims to "X = 1 AND", whose last four characters are "
            ' AND", so the result is "X = 1". Only one trailing AND is removed.
            whereSQL = IIf(Right(whereSQL, 4) = " AND", whereSQL.Substring(0, whereSQL.Length - 4), whereSQL)
            Dim objArrayset As New Arrayset
            Dim objDS As New DataSet

            sSQL = "SELECT Results_Activities.ActivityID, Results_Activities.AssignedTo, Results_Activities.ActivityType,"
            sSQL += " Results_Activities.StartDateTime, Results_Activities.Priority, Results_Activities.Completed,"
            sSQL += " Results_Activities.[Description], Results_Contacts.DisplayName As Contact, Results_Activities.CategoryCode As ProjectCode,"
            ' Duration is DurationTotal divided by 60 inside the query; it is rounded to two
            ' decimals when each row is copied.
            sSQL += " Results_ContactAssociates.DisplayName As Associate, Results_Contacts.Private As Private, Results_Activities.DurationTotal/60 As Duration,"
            sSQL += " Results_Contacts.AssignedTo As ContactAssignedTo, Results_Activities.RecurrenceID, Results_Activities.EndDatetime,"
            sSQL += " Results_Activities.Private As TSPrivate, Results_Activities.BillableActivity "
            sSQL += " FROM (Results_Activities LEFT OUTER JOIN Results_Contacts ON Results_Activities.ContactID = Results_Contacts.ContactID)"
            sSQL += " LEFT OUTER JOIN Results_ContactAssociates ON Results_Activities.AssociateID = Results_ContactAssociates.AssociateID"
            sSQL = sSQL & " WHERE " & whereSQL
            sSQL = sSQL & " ORDER BY " & sortSQL

            ' The table is built by hand rather than filled from the query, so its columns and
            ' their order do not follow the SELECT list. Billable is fed from BillableActivity,
            ' and Private from whichever flag blnTimeSheet selects.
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

            ' Rows are copied only when the query opens and returns at least one row; otherwise
            ' the empty table with its 13 columns is still returned.
            If Sys.objCommonDB.OpenArraySet(sSQL, objArrayset) AndAlso Not objArrayset.IsEmptySet Then
                Dim fldValues() As String
                Dim dblDuration As Decimal
                Dim iRecurrenceID As Integer
                Dim strParsedDesc As String
                Dim strCompleted As String
                Dim strContact As String
                Dim strAssociate As String
                Dim strPrivate As String
                Dim sTSPrivate As String
                Dim dtStartDateTime As String

                strParsedDesc = ""
                iRecurrenceID = 0
                dblDuration = DC("0")
                strCompleted = ""
                strPrivate = ""

                While Not objArrayset.EOF
                    'Recurrence activity descripiton is "iD##" followed by it's parent id.  Parse the activity out.
                    strParsedDesc = FormatActivityDesc(objArrayset.DefField("Priority").Value(0), CInt(objArrayset.DefField("RecurrenceID").Value(0)))
                    ' The description is appended after whatever prefix FormatActivityDesc builds
                    ' from Priority and RecurrenceID.
                    strParsedDesc = strParsedDesc & objArrayset.DefField("Description").Value(0)
                    ' Any Completed value other than a trimmed "Y", including empty, is normalized
                    ' to "N".
                    If CC(objArrayset.DefField("Completed").Value(0)).Trim <> "Y" Then
                        strCompleted = "N"
                    Else
                        strCompleted = "Y"
                    End If
                    'Adding This to account for Time sheet button times
                    If blnTimeSheet Then
                        ' In timesheet mode only an exact "Y" on the activity's own Private flag
                        ' gives "Yes"; everything else gives "No".
                        If objArrayset.DefField("TSPrivate").Value(0) = "Y" Then
                            sTSPrivate = "Yes"
                        Else
                            sTSPrivate = "No"
                        End If
                    Else
                        ' Outside timesheet mode the contact's Private flag passes through
                        ' unchanged, with an empty value becoming "N".
                        sTSPrivate = IIf(CC(objArrayset.DefField("Private").Value(0)).Length = 0, "N", objArrayset.DefField("Private").Value(0))
                    End If

                    ' Start dates before 1900 are treated as no date and shown blank.
                    If objArrayset.DefField("StartDateTime").Value(0) < CDate("1/1/1900") Then
                        dtStartDateTime = ""
                    ElseIf objArrayset.DefField("EndDateTime").Value(0) < CDate("1/1/1900") And objArrayset.DefField("ActivityType").Value(0).ToUpper Like "*TASK*" Then
                        dtStartDateTime = ""
                    Else
                        dtStartDateTime = CStr(objArrayset.DefField("StartDateTime").Value(0))
                    End If

                    ' FormatNumber rounds to two decimals before the value is converted back to
                    ' Decimal, so 1.666 becomes 1.67.
                    dblDuration = CDec(FormatNumber(DC(objArrayset.DefField("Duration").Value(0)), 2))
                    strContact = CStr(objArrayset.DefField("Contact").Value(0))
                    strAssociate = CStr(objArrayset.DefField("Associate").Value(0))

                    ' HideContactInfo receives the contact's owner and the contact's Private flag,
                    ' both upper-cased. When it returns True, the contact and associate names are
                    ' blanked, but the row is still listed.
                    If HideContactInfo(CStr(objArrayset.DefField("ContactAssignedTo").Value(0).ToUpper), CStr(objArrayset.DefField("Private").Value(0).ToUpper)) Then
                        strContact = ""
                        strAssociate = ""
                    End If

                    ' The array is added positionally, so its order must match the Columns.Add
                    ' order above. A zero duration is shown as an empty string rather than 0.
                    fldValues = New String() {CStr(objArrayset.DefField("AssignedTo").Value(0)), strCompleted, _
                                              CStr(objArrayset.DefField("ActivityID").Value(0)), _
                            CStr(objArrayset.DefField("ActivityType").Value(0)), _
                                              dtStartDateTime, IIf(dblDuration = 0, "", dblDuration), strParsedDesc, _
                                              strContact, strAssociate, CStr(objArrayset.DefField("ProjectCode").Value(0)), sTSPrivate, CStr(objArrayset.DefField("RecurrenceID").Value(0)), CStr(objArrayset.DefField("BillableActivity").Value(0))}
                    objDS.Tables(0).Rows.Add(fldValues)
                    objArrayset.MoveNext()
                End While
            End If

            ' The DataSet is assigned as the result before the arrayset is closed. Calling Dispose
            ' on a DataSet does not remove its tables, so the caller still receives the rows.
            LoadData = objDS

            objArrayset.CloseArraySet()
            objDS.Dispose()
        End Function

#End Region

#Region " Properties "

#Region "Standard Activities Props"
        ''' <summary>
        ''' Kept in session so the filter survives postbacks. The key name also appears in
        ''' GetProperties.
        ''' </summary>
        Public Property WhereClause() As String
            Get
                WhereClause = CStr(Sys.WebParent.Session("WhereClause"))
            End Get
            Set(ByVal Value As String)
                Sys.WebParent.Session("WhereClause") = Value
            End Set
        End Property

        ''' <summary>
        ''' Stored and returned as a string, not a Boolean.
        ''' </summary>
        Public Property WAMGridIsParent() As String
            Get
                WAMGridIsParent = CStr(Sys.WebParent.Session("WAMGridIsParent"))
            End Get
            Set(ByVal Value As String)
                Sys.WebParent.Session("WAMGridIsParent") = Value
            End Set
        End Property

        ''' <summary>
        ''' Session-held sort text; an empty value makes LoadData fall back to start-time order.
        ''' </summary>
        Public Property SortClause() As String
            Get
                SortClause = CStr(Sys.WebParent.Session("SortClause"))
            End Get
            Set(ByVal Value As String)
                Sys.WebParent.Session("SortClause") = Value
            End Set
        End Property

        ''' <summary>
        ''' Builds the date and completion filter from four combinations of Pending and Past, each
        ''' ending in " AND". The upper bound is the current moment plus Days. Past removes the
        ''' lower bound and also admits null start dates, while Pending adds Completed = 'N'. For
        ''' example, with Days 7, Pending True and Past False, the filter keeps uncompleted
        ''' activities starting from today's midnight up to seven days from now.
        ''' </summary>
        Public Function FormatWhereClause(ByVal Days As Integer, ByVal Pending As Boolean, ByVal Past As Boolean) As String
            Dim strCompleted As String = ""
            ' Now carries the time of day, so the upper bound does too. With Days 0, the filter
            ' reaches only up to the present moment.
            Dim dteNow As Date = CDate(Now)
            Dim dteTempDate As Date
            Dim sngDays As Integer = Days
            Dim strNullDate As String = ""

            FormatWhereClause = ""

            'Get the future date - today + days specified
            dteTempDate = dteNow.AddDays(sngDays)

            ' Null start dates are joined only in the Past variants, always inside parentheses so
            ' that the OR does not escape the AND chain.
            strNullDate = " OR Results_Activities.StartDateTime IS NULL"

            'Pending And Past
            If Pending And Past Then
                strCompleted = "'N'"
                FormatWhereClause = "  (Results_Activities.StartDateTime <= " & SQLDate(Sys.DBType, dteTempDate, Nothing) & strNullDate & ") AND Results_Activities.Completed = " & _
                    strCompleted & " AND"
            End If

            'Pending And Not Past
            If Pending And Not Past Then
                strCompleted = "'N'"
                ' The lower bound is today's date at midnight, so activities earlier today still
                ' qualify even though the upper bound uses the current time.
                FormatWhereClause = "  Results_Activities.StartDateTime <= " & SQLDate(Sys.DBType, dteTempDate, Nothing) & " AND Results_Activities.StartDateTime >= " & _
                SQLDate(Sys.DBType, Date.Today.Date, Nothing) & " AND Results_Activities.Completed = " & strCompleted & " AND"
            End If

            'Not Pending And Past
            If Not Pending And Past Then
                ' Without Pending there is no Completed test, so completed and open activities
                ' both pass.
                FormatWhereClause = "  (Results_Activities.StartDateTime <= " & SQLDate(Sys.DBType, dteTempDate, Nothing) & strNullDate & ") AND"
            End If

            'Not Pending And Not Past
            If Not Pending And Not Past Then
                FormatWhereClause = "  Results_Activities.StartDateTime <= " & SQLDate(Sys.DBType, dteTempDate, Nothing) & " AND Results_Activities.StartDateTime >= " & _
                SQLDate(Sys.DBType, Date.Today.Date, Nothing) & " AND"
            End If

        End Function

        ''' <summary>
        ''' Compares each incoming search value with its session copy, stores any that differ, and
        ''' counts the changes. It returns True when at least one value changed, letting the caller
        ''' know the stored search differs from before. A session value never set reads as Nothing,
        ''' which VB string comparison treats as equal to "", so an empty first search counts as no
        ''' change.
        ''' </summary>
        Public Function SearchForRecord(ByVal AssignedTo As String, ByVal Completed As String, ByVal Activity As String, _
        ByVal ActivityType As String, ByVal Start As String, ByVal Duration As String, ByVal Desc As String, _
        ByVal Contact As String, ByVal Assoc As String, ByVal Project As String) As Boolean
            Dim SearchCount As Integer

            SearchCount = 0

            If ddlSrchCompleted <> Completed Then
                ddlSrchCompleted = Completed
                SearchCount += 1
            End If
            If ddlSrchAssignedTo <> AssignedTo Then
                ddlSrchAssignedTo = AssignedTo
                SearchCount += 1
            End If
            If txtbSrchActivity <> Activity Then
                txtbSrchActivity = Activity
                SearchCount += 1
            End If
            If txtbSrchActivityType <> ActivityType Then
                txtbSrchActivityType = ActivityType
                SearchCount += 1
            End If
            If txtbSrchStart <> Start Then
                txtbSrchStart = Start
                SearchCount += 1
            End If
            If txtbSrchDuration <> Duration Then
                ' A non-empty duration is stored rounded to two decimals, so "1.5" is saved as
                ' "1.50".
                If CC(Duration.Length) > 0 Then
                    txtbSrchDuration = FormatNumber(DC(Duration), 2)
                Else
                    txtbSrchDuration = ""
                End If
                SearchCount += 1
            End If
            If txtbSrchDesc <> Desc Then
                txtbSrchDesc = Desc
                SearchCount += 1
            End If
            If txtbSrchContact <> Contact Then
                txtbSrchContact = Contact
                SearchCount += 1
            End If
            If txtbSrchAssoc <> Assoc Then
                txtbSrchAssoc = Assoc
                SearchCount += 1
            End If
            If txtbSrchProjectCode <> Project Then
                txtbSrchProjectCode = Project
                SearchCount += 1
            End If
            If SearchCount > 0 Then
                SearchForRecord = True
            Else
                SearchForRecord = False
            End If

        End Function

        ''' <summary>
        ''' The returned fragment ends in " AND", except in the all-users override case. That case
        ''' returns only spaces, which LoadData's trim reduces to nothing.
        ''' </summary>
        Public Function GetAssignedTo(Optional ByVal AssignedTo As String = "") As String
            ' Description: IF the user may not see all activities
            '						Return only his settings
            '					 ELSE return according to the following :
            ' A)	If 'All Users' in AssignedTo
            '		1) return all users' activities
            ' B)	If UserID in AssignedTo
            '		1) return the current user's activities
            ' C)	If NOT(UserID in AssignedTo)
            '		1) return the given user's activities
            Dim sWhereClause As String

            ' When ValroRix is False, the requested AssignedTo is ignored and the filter is pinned
            ' to the current user.
            If Not Sys.objSecurity.ValroRix Then
                Return "  Results_Activities.AssignedTo='" & Sys.objSecurity.UserID & "' AND"
            End If

            Select Case AssignedTo
                ' "All Users" is tested before the current UserID, so a user ID that is literally
                ' "All Users" takes this branch.
                Case "All Users"
                    'If user can overide the "Private" field flag, return all activities (private or not)
                    If Sys.objSecurity.OverridePrivateFlag Then
                        sWhereClause = "  "
                    Else
                        ' Without override, the filter keeps the current user's own activities
                        ' plus other users' activities that are not flagged private. The Is Null
                        ' test is needed because a null Private value fails the <> comparison in
                        ' SQL.
                        sWhereClause = "  (Results_Activities.AssignedTo='" & Sys.objSecurity.UserID & "' OR" & " (Results_Activities.Private <> 'Y' OR Results_Activities.Private Is Null)) AND"
                    End If

                Case Sys.objSecurity.UserID
                    sWhereClause = "  Results_Activities.AssignedTo='" & Sys.objSecurity.UserID & "' AND"

                Case Else
                    'If user can overide the "Private" field flag, return all activities (private or not)
                    If Sys.objSecurity.OverridePrivateFlag Then
                        ' Single quotes in the requested name are doubled so the name stays inside
                        ' its SQL string literal.
                        sWhereClause = "  Results_Activities.AssignedTo='" & Replace(AssignedTo, "'", "''") & "' AND"
                    Else
                        ' Another user's activities, with those flagged private excluded for users
                        ' who cannot override the flag.
                        sWhereClause = "  (Results_Activities.AssignedTo='" & Replace(AssignedTo, "'", "''") & "' AND" & " (Results_Activities.Private <> 'Y' OR Results_Activities.Private Is Null)) AND"
                    End If

            End Select

            GetAssignedTo = sWhereClause
        End Function

        ''' <summary>
        ''' Returns False without querying when ActivityID is not a whole number, and also when
        ''' validation or saving fails. Every column of the activity row is copied into a
        ''' ScreenWizard field set keyed by column name, and Completed is set. Billing fields are
        ''' adjusted only when Completed is "Y"; the set is then validated as an edit on screen 57
        ''' and saved. AutoEvent is written only after a completion is saved.
        ''' </summary>
        Friend Function UpdateCompletedFlag(ByVal Sys As CommonSystem.clsSystem, ByVal ActivityID As String, ByVal Completed As String, ByRef AutoEvent As String, ByVal BillHours As Decimal, ByVal BillCode As String, ByVal Billable As String, ByVal Override As String, ByVal OverridePrice As Decimal) As Boolean
            Dim retval As Boolean = False
            Dim swActivities As New ScreenWizard.clsSW()
            Dim rsTemp As New Arrayset
            Dim i, iCol As Integer
            Dim sSQL As String = ""
            Dim swFldTemp As ScreenWizard.SWField
            Dim isValid As Boolean

            i = 0
            iCol = 0

            Dim lActivityID As Long
            ' Parsing to Long, then writing it back out with the invariant culture, means only
            ' digits reach the query text.
            If Not Long.TryParse(CC(ActivityID), lActivityID) Then
                Return retval
            End If

            sSQL = "SELECT * FROM Results_Activities WHERE ActivityID = " & lActivityID.ToString(Globalization.CultureInfo.InvariantCulture)
            If Sys.objCommonDB.OpenArraySet(sSQL, rsTemp) Then
                If Not IsNothing(rsTemp) Then
                    iCol = rsTemp.Fields.Count
                    i = 1
                    ' Fields are read from 1 to Count, matching the 1-based indexing used here.
                    ' Each field is keyed by its column name so that DefField can find it
                    ' afterwards.
                    For i = 1 To iCol
                        swFldTemp = New ScreenWizard.SWField()
                        swFldTemp.Name = rsTemp.Fields(i).Name
                        swFldTemp.FieldType = rsTemp.Fields(i).FType
                        swFldTemp.Value = rsTemp.Fields(i).Value
                        swActivities.Fields.Add(swFldTemp, swFldTemp.Name)
                    Next
                    rsTemp.CloseArraySet()
                    ' Completed is always marked changed, even when the stored value already
                    ' matches.
                    swActivities.DefField("Completed").Value = Completed
                    swActivities.DefField("Completed").Changed = True
                    ' Billing fields are adjusted only when completing; setting Completed to
                    ' anything else changes only the Completed flag.
                    If Completed = "Y" Then
                        ' For a billable completion, the flag, hours, product code and override
                        ' settings are copied in, with Changed set only where the new value
                        ' differs from the stored one.
                        If Billable = "Y" Then
                            If swActivities.DefField("BillableActivity").Value <> Billable Then
                                swActivities.DefField("BillableActivity").Value = Billable
                                swActivities.DefField("BillableActivity").Changed = True
                            End If
                            If swActivities.DefField("BillQuantity").Value <> BillHours Then
                                swActivities.DefField("BillQuantity").Value = BillHours
                                swActivities.DefField("BillQuantity").Changed = True
                            End If
                            ' A blank BillCode leaves the existing product code in place. The
                            ' comparison ignores letter case and surrounding spaces.
                            If BillCode.Trim.Length > 0 Then
                                If swActivities.DefField("ProductCode").Value.ToUpper.Trim <> BillCode.ToUpper.Trim Then
                                    swActivities.DefField("ProductCode").Value = BillCode
                                    swActivities.DefField("ProductCode").Changed = True
                                End If
                            End If
                            If Override.ToUpper.Trim = "Y" Then
                                If swActivities.DefField("OverrideProductPrice").Value.ToUpper.Trim <> Override.ToUpper.Trim Then
                                    swActivities.DefField("OverrideProductPrice").Value = Override
                                    swActivities.DefField("OverrideProductPrice").Changed = True
                                End If
                                If swActivities.DefField("BillUnitPrice").Value <> OverridePrice Then
                                    swActivities.DefField("BillUnitPrice").Value = OverridePrice
                                    swActivities.DefField("BillUnitPrice").Changed = True
                                End If

                            Else
                                ' Without an override, the override flag is reset to "N" and the
                                ' unit price to 0, both marked changed whatever their current
                                ' values.
                                swActivities.DefField("OverrideProductPrice").Value = "N"
                                swActivities.DefField("OverrideProductPrice").Changed = True
                                swActivities.DefField("BillUnitPrice").Value = 0
                                swActivities.DefField("BillUnitPrice").Changed = True
                            End If
                        Else
                            ' For a non-billable completion, billing details are cleared only when
                            ' the record was billable before. A record that was already
                            ' non-billable keeps its billing fields untouched.
                            If swActivities.DefField("BillableActivity").Value = "Y" Then
                                swActivities.DefField("BillableActivity").Value = Billable
                                swActivities.DefField("BillableActivity").Changed = True
                                swActivities.DefField("BillQuantity").Value = 0
                                swActivities.DefField("BillQuantity").Changed = True
                                swActivities.DefField("ProductCode").Value = ""
                                swActivities.DefField("ProductCode").Changed = True
                                swActivities.DefField("OverrideProductPrice").Value = "N"
                                swActivities.DefField("OverrideProductPrice").Changed = True
                                swActivities.DefField("BillUnitPrice").Value = 0
                                swActivities.DefField("BillUnitPrice").Changed = True
                            End If
                        End If
                    End If
                    ' isValid starts as False, so the save proceeds only if SWValidInput leaves it
                    ' True.
                    isValid = False
                    Lib_SW_Results.SWValidInput(Sys, 57, True, "", swActivities, isValid, "EDIT")
                    If isValid Then
                        ' SaveActivities runs only when UpdateResultsActivities returns exactly 1.
                        ' An exception from it is logged and turns the result to False.
                        If ResultsCommon.UpdateResultsActivities(Sys, swActivities) = 1 Then
                            Try
                                Lib_SW_Results.SaveActivities(Sys, swActivities, "")
                                retval = True
                            Catch exp As Exception
                                retval = False
                                ErrorLog.WriteEvent(exp.Source, exp.Message, exp.StackTrace, exp.GetBaseException.ToString)
                            End Try
                            ' When the save fails or the activity is not being completed, the
                            ' ByRef AutoEvent keeps the value the caller passed in.
                            If retval And Completed = "Y" Then
                                AutoEvent = GetAutoEventName(Sys, CStr(swActivities.DefField("ActivityType").Value))
                            End If
                        End If
                    End If
                    rsTemp.CloseArraySet()
                    swActivities = Nothing
                    swFldTemp = Nothing
                End If
                rsTemp.CloseArraySet()
                swActivities = Nothing
                swFldTemp = Nothing
            End If
            Return retval
        End Function
        ''' <summary>
        ''' Reads one activity's billing values into the ByRef arguments and returns True only when
        ''' a row is found; otherwise the arguments are left unchanged. Hours and unit price pass
        ''' through FormatNumber, so they are rounded to two decimals. OverridePrice is True only
        ''' for an exact "Y".
        ''' </summary>
        Friend Function GetBillingInfo(ByVal Sys As CommonSystem.clsSystem, ByVal ActivityID As Integer, ByRef BillCode As String, ByRef BilledHours As Decimal, _
                                        ByRef OverridePrice As Boolean, ByRef OverrideAmount As Decimal) As Boolean
            Dim objArrayset As New Arrayset
            Dim sqlSub As String = ""
            Dim retVal As Boolean = False

            sqlSub = "SELECT BillQuantity, ProductCode, OVERRIDEPRODUCTPRICE, BILLUNITPRICE  FROM Results_Activities"
            sqlSub = sqlSub & " WHERE ActivityID = " & sqlEncode(CC(ActivityID.ToString))
            If Sys.objCommonDB.OpenArraySet(sqlSub, objArrayset) AndAlso Not objArrayset.IsEmptySet Then
                BillCode = CStr(objArrayset.DefField("ProductCode").Value(0))
                BilledHours = FormatNumber((objArrayset.DefField("BillQuantity").Value(0)), 2)
                OverridePrice = IIf(CC(objArrayset.DefField("OverrideproductPrice").Value(0)) = "Y", True, False)
                OverrideAmount = FormatNumber(objArrayset.DefField("BillUnitPrice").Value(0), 2)
                retVal = True
            End If
            Return retVal
        End Function
        ''' <summary>
        ''' Finds the event linked to an activity type through Lookup_ActivityTypes.EventID. It
        ''' returns the first row's EventName, or an empty string when the type has no linked event.
        ''' </summary>
        Private Function GetAutoEventName(ByVal sys As CommonSystem.clsSystem, ByVal ActivityType As String) As String
            Dim strAutoEvent As String = ""
            Dim objArrayset As New Arrayset
            Dim sSQL As String = ""

            sSQL = "SELECT EventName FROM Results_Events INNER JOIN Lookup_ActivityTypes on Results_Events.EventID = Lookup_ActivityTypes.EventID"
            sSQL = sSQL & " WHERE Lookup_ActivityTypes.Code = '" & sqlEncode(CC(ActivityType)) & "'"

            If sys.objCommonDB.OpenArraySet(sSQL, objArrayset) AndAlso Not objArrayset.IsEmptySet Then
                strAutoEvent = CStr(objArrayset.DefField("EventName").Value(0))
            End If

            Return strAutoEvent
        End Function
#End Region

#Region "New/Modified to move from code behind to class"
        ''' <summary>
        ''' An unset session key reads as Nothing, which CBool turns into False.
        ''' </summary>
        Public Property PendingOnly() As Boolean
            Get
                Return CBool(Sys.WebParent.Session("PendingOnly"))
            End Get
            Set(ByVal Value As Boolean)
                Sys.WebParent.Session("PendingOnly") = Value
            End Set
        End Property
        Public Property IncludePast() As Boolean
            Get
                Return CBool(Sys.WebParent.Session("IncludePast"))
            End Get
            Set(ByVal Value As Boolean)
                Sys.WebParent.Session("IncludePast") = Value
            End Set
        End Property
        Public Property Order() As String
            Get
                Return CStr(Sys.WebParent.Session("Order"))
            End Get
            Set(ByVal Value As String)
                Sys.WebParent.Session("Order") = Value
            End Set
        End Property
        ''' <summary>
        ''' CInt of an unset session key gives 0; the same holds for PageSize and CurrentPage.
        ''' </summary>
        Public Property FutureDays() As Integer
            Get
                Return CInt(Sys.WebParent.Session("FutureDays"))
            End Get
            Set(ByVal Value As Integer)
                Sys.WebParent.Session("FutureDays") = Value
            End Set
        End Property

        Public Property PageSize() As Integer
            Get
                Return CInt(Sys.WebParent.Session("PageSize"))
            End Get
            Set(ByVal Value As Integer)
                Sys.WebParent.Session("PageSize") = Value
            End Set
        End Property
        Public Property CurrentPage() As Integer
            Get
                Return CInt(Sys.WebParent.Session("CurrentPage"))
            End Get
            Set(ByVal Value As Integer)
                Sys.WebParent.Session("CurrentPage") = Value
            End Set
        End Property
        ''' <summary>
        ''' These search properties hold the values that SearchForRecord compares and overwrites,
        ''' each stored as a string under a session key of the same name.
        ''' </summary>
        Public Property ddlSrchCompleted() As String
            Get
                Return CStr(Sys.WebParent.Session("ddlSrchCompleted"))
            End Get
            Set(ByVal Value As String)
                Sys.WebParent.Session("ddlSrchCompleted") = Value
            End Set
        End Property
        Public Property txtbSrchActivity() As String
            Get
                Return CStr(Sys.WebParent.Session("txtbSrchActivity"))
            End Get
            Set(ByVal Value As String)
                Sys.WebParent.Session("txtbSrchActivity") = Value
            End Set
        End Property
        Public Property txtbSrchActivityType() As String
            Get
                Return CStr(Sys.WebParent.Session("txtbSrchActivityType"))
            End Get
            Set(ByVal Value As String)
                Sys.WebParent.Session("txtbSrchActivityType") = Value
            End Set
        End Property
        Public Property txtbSrchStart() As String
            Get
                Return CStr(Sys.WebParent.Session("txtbSrchStart"))
            End Get
            Set(ByVal Value As String)
                Sys.WebParent.Session("txtbSrchStart") = Value
            End Set
        End Property
        Public Property txtbSrchDuration() As String
            Get
                Return CStr(Sys.WebParent.Session("txtbSrchDuration"))
            End Get
            Set(ByVal Value As String)
                Sys.WebParent.Session("txtbSrchDuration") = Value
            End Set
        End Property
        Public Property txtbSrchDesc() As String
            Get
                Return CStr(Sys.WebParent.Session("txtbSrchDesc"))
            End Get
            Set(ByVal Value As String)
                Sys.WebParent.Session("txtbSrchDesc") = Value
            End Set
        End Property
        Public Property txtbSrchContact() As String
            Get
                Return CStr(Sys.WebParent.Session("txtbSrchContact"))
            End Get
            Set(ByVal Value As String)
                Sys.WebParent.Session("txtbSrchContact") = Value
            End Set
        End Property
        Public Property txtbSrchAssoc() As String
            Get
                Return CStr(Sys.WebParent.Session("txtbSrchAssoc"))
            End Get
            Set(ByVal Value As String)
                Sys.WebParent.Session("txtbSrchAssoc") = Value
            End Set
        End Property
        Public Property txtbSrchProjectCode() As String
            Get
                Return CStr(Sys.WebParent.Session("txtbSrchProjectCode"))
            End Get
            Set(ByVal Value As String)
                Sys.WebParent.Session("txtbSrchProjectCode") = Value
            End Set
        End Property
#End Region
        ''' <summary>
        ''' Returns, as a VB Collection of strings, the session key names kept for the activity
        ''' grid. The list includes every key read and written by the properties above.
        ''' </summary>
        Public Function GetProperties() As Collection
            Dim retVal As New Collection
            retVal.Add("CurrentPage")
            retVal.Add("ddlSrchCompleted")
            retVal.Add("FutureDays")
            retVal.Add("ddlSrchAssignedTo")
            retVal.Add("IncludePast")
            retVal.Add("NewActivityWindow")
            retVal.Add("NewCalendarWindow")
            retVal.Add("Order")
            retVal.Add("PageSize")
            retVal.Add("PendingOnly")
            retVal.Add("SortClause")
            retVal.Add("txtbSrchActivity")
            retVal.Add("txtbSrchActivityType")
            retVal.Add("txtbSrchAssoc")
            retVal.Add("txtbSrchContact")
            retVal.Add("txtbSrchDesc")
            retVal.Add("txtbSrchDuration")
            retVal.Add("txtbSrchProjectCode")
            retVal.Add("txtbSrchStart")
            retVal.Add("WAMGridIsParent")
            retVal.Add("WhereClause")
            retVal.Add("UserList")
            retVal.Add("PrivateContact")
            retVal.Add("ScreenWidth")

            Return retVal
        End Function
#End Region

    End Class
End Namespace
