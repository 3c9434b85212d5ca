' Builds a daily, weekly, monthly or yearly repeat pattern for one activity and previews the dates
' it produces. On Generate it stores the pattern in Results_Recurrences and writes a copy of the
' activity for each extra date. On the first request Page_Load keeps the activity ID, recurrence
' ID, where clause and form-only flag in session, and fills the controls from the activity and
' then from any saved recurrence through LoadRecurrence. On every request it reruns the GetDates
' method for the chosen pattern, which refills m_dtmDatesToAdd and updates the end-by date or
' occurrence count. Button handlers run after Page_Load, so btnGenerate_Click validates, hands
' that fresh array to SaveRecurrence, and then GoBackToActivity redirects. The parameter1 and
' parameter2 layouts written by SaveRecurrence are the ones LoadRecurrence parses, so the two must
' change together.
Option Explicit On
Imports CommonDBLayer
Imports CommonSystem
Imports System.Configuration
Imports System.Globalization

Partial Class Recurrence
    Inherits XForm
    Implements System.Web.SessionState.IRequiresSessionState


#Region " Web Form Designer Generated Code "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Protected WithEvents cmdGenerate As System.Web.UI.WebControls.Button

    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region
    ''' <summary>
    ''' Runs on every request. It sets up Sys and the page header, and on the first request it seeds
    ''' the controls from the activity and from any saved recurrence. It then always recomputes the
    ''' preview dates from the current control values. Because click handlers fire after Load,
    ''' btnGenerate_Click saves exactly the dates computed here from the posted form.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        '*****************************************************************
        ' Initialize Variables 
        '*****************************************************************
        Dim strSQL As String
        Dim objDR As CommonDBLayer.Arrayset
        Dim strReturnValue As String

        strSQL = ""
        objDR = New CommonDBLayer.Arrayset

        ' If the system object cannot be set up, the user is sent to the security page and the
        ' rest of the load is skipped, since everything below goes through Sys.
        If Not ResultsCommon.SetSys(Me, Sys) Then
            XRedirect("Results.aspx?activity=security", True)
            Exit Sub
        End If

        ResultsCommon.SetLicensingValues(Sys)

        Sys.BannerHTML = ResultsCommon.BannerString(Sys, Sys.BannerHeight, True)

        lblUser.Text = "Logged in user:  " & Sys.objSecurity.UserID

        lblErrors.Visible = False
        Sys.objCommonDB.ContinuousConnection = False

        'get the project code
        m_strProjectCode = CC(UtilityWeb.GetCgiValue(Sys, "ProjectCode"))

        'get the action from the URL
        strReturnValue = CC(UtilityWeb.GetCgiValue(Sys, "ACTION"))

        'skip over form if it's a postback
        If Not IsPostBack Then

            'get the activity id and store it
            XSession("RecActivityID") = NC(UtilityWeb.GetCgiValue(Sys, "ActivityID"))

            'store the where clause
            XSession("RecWhereClause") = CC(UtilityWeb.GetCgiValue(Sys, "WhereClause"))

            'get the recurrence ID
            XSession("RecurrenceID") = NC(UtilityWeb.GetCgiValue(Sys, "RecurrenceID"))

            'get the form only flag
            XSession("RecFormOnly") = CC(UtilityWeb.GetCgiValue(Sys, "FORMONLY"))

            'get all the activity info
            strSQL = "SELECT * FROM Results_Activities WHERE ActivityID = " & XSession("RecActivityID")

            'open the recordset
            If Sys.objCommonDB.OpenArraySet(strSQL, objDR) Then

                'make sure we have data
                If Not objDR.IsEmptySet Then

                    'put values on the page
                    dtmStartDate.SelectedDate = objDR.DefField("StartDate").Value(-1)
                    ' The time of day comes from the StartDateTime column, while the dates come
                    ' from StartDate. The end-by date starts equal to the start date, so in end-by
                    ' mode the first preview holds the start date alone.
                    txtStartTime.Text = Format(objDR.DefField("StartDateTime").Value(-1), "Medium Time")
                    dtmEndBy.SelectedDate = objDR.DefField("StartDate").Value(-1)
                    ' Rebuilds the duration list and selects the activity's own duration in
                    ' minutes.
                    FillDuration(objDR.DefField("DurationTotal").Value(-1))
                    chkAllDay.Checked = (objDR.DefField("AllDayActivity").Value(-1) = "Y")
                    intMthDays.Text = Day(dtmStartDate.SelectedDate)
                    ' The monthly and yearly controls are seeded so the default pattern repeats
                    ' the start date. For the 15th, (15 - 1) \ 7 = 2 picks Third.
                    FillOcc(cboMthOcc, (Day(dtmStartDate.SelectedDate) - 1) \ 7)
                    ' Weekday with Sunday first plus 2 gives the FillOccOn value of the same day.
                    ' A Tuesday is 3 + 2 = 5, the Tuesday item.
                    FillOccOn(cboMthOccOn, Weekday(dtmStartDate.SelectedDate, FirstDayOfWeek.Sunday) + 2)
                    ' FillMonth values are zero-based, so a September start passes 9 - 1 = 8.
                    FillMonth(cboYrMonth, Month(dtmStartDate.SelectedDate) - 1)
                    intYrDay.Text = Day(dtmStartDate.SelectedDate)
                    FillOcc(cboYrOcc, (Day(dtmStartDate.SelectedDate) - 1) \ 7)
                    FillOccOn(cboYrOccOn, Weekday(dtmStartDate.SelectedDate, FirstDayOfWeek.Sunday) + 2)
                    FillMonth(cboYrOccMonth, Month(dtmStartDate.SelectedDate) - 1)
                    ' Only the weekly box for the start date's own day is ticked. Weekday with
                    ' Monday first runs from 1 for Monday to 7 for Sunday, matching the cases
                    ' below.
                    Select Case Weekday(dtmStartDate.SelectedDate, FirstDayOfWeek.Monday)
                        Case 1 'Monday
                            chkMonday.Checked = True
                        Case 2 'Tuesday
                            chkTuesday.Checked = True
                        Case 3 'Wednesday
                            chkWednesday.Checked = True
                        Case 4 'Thursday
                            chkThursday.Checked = True
                        Case 5 'Friday
                            chkFriday.Checked = True
                        Case 6 'Saturday
                            chkSaturday.Checked = True
                        Case 7 'Sunday
                            chkSunday.Checked = True
                    End Select
                End If
            End If

            ' Daily is the default pattern. LoadRecurrence below replaces it with the stored
            ' pattern when a recurrence ID was passed in.
            optDaily.Checked = True
            optWeekly.Checked = False
            optMonthly.Checked = False
            optYearly.Checked = False

            'if we have a recurrence, then load it
            If NC(XSession("RecurrenceID")) > 0 Then
                LoadRecurrence()
            End If
        End If

        'fill the dates in
        If optDaily.Checked Then
            ' On postbacks the option buttons hold the posted choice, so the preview and
            ' m_dtmDatesToAdd follow what the user has just set. The chosen method also rewrites
            ' either the end-by date or the occurrence count to match.
            frmRecurringSetup_GetDatesDaily()
        ElseIf optWeekly.Checked Then
            frmRecurringSetup_GetDatesWeekly()
        ElseIf optMonthly.Checked Then
            frmRecurringSetup_GetDatesMonthly()
        ElseIf optYearly.Checked Then
            frmRecurringSetup_GetDatesYearly()
        End If

        'pick out the visible boxes
        fraDaily.Visible = optDaily.Checked
        ' Only the panel of the selected pattern is shown.
        fraWeekly.Visible = optWeekly.Checked
        fraMonthly.Visible = optMonthly.Checked
        fraYearly.Visible = optYearly.Checked

        ' Remove is offered only once a recurrence ID is in session, the same condition
        ' btnRemove_Click checks before doing anything.
        btnRemove.Enabled = (NC(XSession("RecurrenceID")) > 0)

        ' The toolbar script is registered on every request because script blocks registered
        ' through ClientScript are not kept across postbacks.
        BuildToolbarEvents()


    End Sub
    ''' <summary>
    ''' Registers a client script whose onToolbarButtonClick opens the activity list in the parent
    ''' frame when the toolbar button tagged RETURN is pressed. The URL is the activity menu link
    ''' for the session activity, narrowed by that activity's contact or, failing that, its
    ''' category, followed by the form parameters.
    ''' </summary>
    Private Sub BuildToolbarEvents()

        Dim strURL As String
        Dim strURLEnd As String
        Dim strLink As String
        Dim strScript As String
        Dim strWhere As String
        Dim rsActivity As CommonDBLayer.Arrayset
        Dim strSQL As String

        'initialize variables
        strScript = ""
        ' strURL and strURLEnd wrap the link in a window.open call aimed at _parent, so the list
        ' replaces the enclosing frame rather than opening a separate window.
        strURL = "      window.open(""" 'make a new window
        strURLEnd = """,""_parent"");"
        strLink = ""
        rsActivity = Nothing
        strWhere = ""

        'set the url
        strLink = CustomMenus(Sys, "", 47, XSession("RecActivityID"), "", 2)

        ' Keeps form-only mode on the page the user returns to.
        If XSession("RecFormOnly") = "Y" Then
            strLink = strLink & "&FORMONLY=Y"
        End If

        'build the where clause
        strSQL = "SELECT ContactID, CategoryCode FROM Results_Activities WHERE ActivityID = " & XSession("RecActivityID")

        If Sys.objCommonDB.OpenArraySet(strSQL, rsActivity) Then

            If Not rsActivity.IsEmptySet Then

                'get the cat code
                If Len(Trim(rsActivity.DefField("CategoryCode").Value(-1))) > 0 Then
                    ' Quotes inside the category code are doubled so the value stays within the
                    ' N'...' literal.
                    strWhere = "Results_Activities.CATEGORYCODE=N'" & Replace(CStr(rsActivity.DefField("CategoryCode").Value(-1)), "'", "''") & "'"
                End If

                'get the contact id
                If rsActivity.DefField("ContactID").Value(-1) > 0 Then
                    ' A positive contact ID replaces the category filter set just above, so at
                    ' most one condition is sent. An activity with neither gets no WHERECLAUSE
                    ' parameter.
                    strWhere = "Results_Activities.ContactID=" & rsActivity.DefField("ContactID").Value(-1)
                End If

                'set the where clause 
                If Len(Trim(strWhere)) > 0 Then
                    strLink = strLink & "&WHERECLAUSE=" & strWhere
                End If

            End If

        End If

        strLink = strLink & XFormsParameters()

        'add the actions for return buttons
        strScript = strScript & " <script language='javascript'> "
        strScript = strScript & " function onToolbarButtonClick(id) {"
        ' The script finds the clicked button through the client object named __objToolbars_ plus
        ' ToolbarTop's ClientID and reads its tag. Any tag other than RETURN does nothing.
        strScript = strScript & " var tag = __objToolbars_" & ToolbarTop.ClientID & ".getElementById(id).tag;"
        strScript = strScript & "if(tag == 'RETURN')" & strURL & strLink & "&Action=RETURN" & strURLEnd
        strScript = strScript & "} </script>"

        ' Registration under the key onToolbarEvents means a second call with the same key and
        ' type adds no second block.
        ClientScript.RegisterClientScriptBlock(Me.Page.GetType(), "onToolbarEvents", strScript)


    End Sub
    ''' <summary>
    ''' Reads the stored row for the session recurrence ID and sets the controls from it, decoding
    ''' parameter1 and parameter2 in the fixed-width layouts SaveRecurrence writes. Pattern values 0
    ''' to 3 pick daily, weekly, monthly or yearly. If no row is found, the controls stay as
    ''' Page_Load set them.
    ''' </summary>
    Private Sub LoadRecurrence()
        Dim strSQL As String
        Dim objDR As CommonDBLayer.Arrayset
        Dim intLoop As Integer

        strSQL = ""
        objDR = New CommonDBLayer.Arrayset
        intLoop = 0

        ' open the underlying recordset with the RecurrenceID
        strSQL = "SELECT * FROM Results_Recurrences WHERE RecurrenceID = " & NC(XSession("RecurrenceID"))

        ' Open the recurrence and populate to show
        If Sys.objCommonDB.OpenArraySet(strSQL, objDR) Then

            'Check if we have got any data
            If Not objDR.IsEmptySet Then

                ' StartDate holds both the date and the time. DateValue keeps the date for the
                ' calendar, and the formatted time fills the text box.
                dtmStartDate.SelectedDate = DateValue(objDR.DefField("StartDate").Value(-1))
                txtStartTime.Text = Format(objDR.DefField("StartDate").Value(-1), "Medium Time")
                FillDuration(objDR.DefField("DurationTotal").Value(-1))
                chkAllDay.Checked = (objDR.DefField("AllDayActivity").Value(-1) = "Y")
                optDaily.Checked = False
                optWeekly.Checked = False
                optMonthly.Checked = False
                optYearly.Checked = False

                Select Case objDR.DefField("Pattern").Value(-1)
                    Case 0 'Daily
                        optDaily.Checked = True
                    Case 1 'Weekly
                        optWeekly.Checked = True
                    Case 2 'Monthly
                        optMonthly.Checked = True
                    Case 3 'Yearly
                        optYearly.Checked = True
                End Select
                ' A positive Recurrences count means ending after that many dates. Zero means
                ' ending by EndByDate, matching what SaveRecurrence stores for each mode.
                If objDR.DefField("Recurrences").Value(-1) > 0 Then
                    optEndAfter.Checked = True
                    intRangeOccurences.Text = objDR.DefField("Recurrences").Value(-1)
                Else
                    optEndBy.Checked = True
                    dtmEndBy.SelectedDate = objDR.DefField("EndByDate").Value(-1)
                End If
                Select Case objDR.DefField("Pattern").Value(-1)
                    Case 0 'Daily
                        ' Daily: a non-empty parameter1 is the day interval, for example 3 for
                        ' every third day. An empty one means every weekday.
                        If Len(Trim(objDR.DefField("parameter1").Value(-1))) > 0 Then
                            optEveryDay.Checked = True
                            intDailyDays.Text = CInt(objDR.DefField("parameter1").Value(-1))
                        Else
                            optEveryWeekday.Checked = True
                        End If
                    Case 1 'Weekly
                        ' Weekly layout is three digits of week interval followed by seven 0/1
                        ' flags for Monday to Sunday. For example, 0021010000 is every 2 weeks on
                        ' Monday and Wednesday. Characters 4 to 10 map to the check boxes in that
                        ' order.
                        intWkWeeks.Text = CInt(Left(objDR.DefField("parameter1").Value(-1), 3))
                        For intLoop = 4 To 10
                            Select Case intLoop
                                Case 4
                                    chkMonday.Checked = (CInt(Mid(objDR.DefField("parameter1").Value(-1), intLoop, 1)) = 1)
                                Case 5
                                    chkTuesday.Checked = (CInt(Mid(objDR.DefField("parameter1").Value(-1), intLoop, 1)) = 1)
                                Case 6
                                    chkWednesday.Checked = (CInt(Mid(objDR.DefField("parameter1").Value(-1), intLoop, 1)) = 1)
                                Case 7
                                    chkThursday.Checked = (CInt(Mid(objDR.DefField("parameter1").Value(-1), intLoop, 1)) = 1)
                                Case 8
                                    chkFriday.Checked = (CInt(Mid(objDR.DefField("parameter1").Value(-1), intLoop, 1)) = 1)
                                Case 9
                                    chkSaturday.Checked = (CInt(Mid(objDR.DefField("parameter1").Value(-1), intLoop, 1)) = 1)
                                Case 10
                                    chkSunday.Checked = (CInt(Mid(objDR.DefField("parameter1").Value(-1), intLoop, 1)) = 1)
                            End Select
                        Next
                    Case 2 'Monthly
                        ' Monthly by day: parameter1 is DDMM, so 1503 is day 15 every 3 months.
                        If Len(Trim(objDR.DefField("parameter1").Value(-1))) > 0 Then
                            optMonthlyDay.Checked = True
                            intMthDays.Text = CInt(Left(objDR.DefField("parameter1").Value(-1), 2))
                            intMthMonths.Text = CInt(Right(objDR.DefField("parameter1").Value(-1), 2))
                        Else
                            ' Otherwise parameter2 is OOWWMM. OO is the occurrence index 0 to 4
                            ' (First to Last), WW is the day-kind index 0 to 9 as listed by
                            ' FillOccOn, and MM is the month interval. So 020501 is the third
                            ' Tuesday of every month.
                            optMonthlyFirst.Checked = True
                            FillOcc(cboMthOcc, CInt(Left(objDR.DefField("parameter2").Value(-1), 2)))
                            FillOccOn(cboMthOccOn, CInt(Mid(objDR.DefField("parameter2").Value(-1), 3, 2)))
                            intMthMonths2.Text = CInt(Right(objDR.DefField("parameter2").Value(-1), 2))
                        End If
                    Case 3 'Yearly
                        ' Yearly by date: parameter1 is MMDD with a zero-based month, the
                        ' FillMonth item value, so 0815 is September 15.
                        If objDR.DefField("parameter1").Value(-1) > "" Then
                            optYearlyEvery.Checked = True
                            FillMonth(cboYrMonth, CInt(Left(objDR.DefField("parameter1").Value(-1), 2)))
                            intYrDay.Text = CInt(Right(objDR.DefField("parameter1").Value(-1), 2))
                        Else
                            ' Otherwise parameter2 is OOWWMM as in the monthly case, but the last
                            ' pair is the zero-based month. For example, 000408 is the first
                            ' Monday of September.
                            optYearlyFirst.Checked = True
                            FillOcc(cboYrOcc, CInt(Left(objDR.DefField("parameter2").Value(-1), 2)))
                            FillOccOn(cboYrOccOn, CInt(Mid(objDR.DefField("parameter2").Value(-1), 3, 2)))
                            FillMonth(cboYrOccMonth, CInt(Right(objDR.DefField("parameter2").Value(-1), 2)))
                        End If
                End Select
            End If

        End If

    End Sub
    ''' <summary>
    ''' Rebuilds the duration list from Lookup_ActivityDurations in ascending TimeDuration order,
    ''' with TimeDisplay as the text and the minutes as the value. The item equal to v_lngDuration
    ''' is selected. Zero, or a value missing from the table, marks no item, so the list shows its
    ''' first entry.
    ''' </summary>
    Private Sub FillDuration(ByVal v_lngDuration As Long)
        Dim objDR As New CommonDBLayer.Arrayset
        Dim objLI As System.Web.UI.WebControls.ListItem
        Dim strSQL As String

        'initialize variables
        strSQL = ""
        objLI = Nothing

        'blank out the list
        cboDuration.Items.Clear()

        strSQL = "SELECT TimeDuration, TimeDisplay FROM Lookup_ActivityDurations ORDER BY TimeDuration"

        If Sys.objCommonDB.OpenArraySet(strSQL, objDR) Then

            If Not objDR.IsEmptySet() Then

                Do While Not objDR.EOF

                    objLI = New System.Web.UI.WebControls.ListItem
                    objLI.Text = objDR.DefField("TimeDisplay").Value(-1)
                    objLI.Value = objDR.DefField("TimeDuration").Value(-1)

                    If v_lngDuration > 0 Then
                        If objDR.DefField("TimeDuration").Value(-1) = v_lngDuration Then
                            objLI.Selected = True
                        End If
                    End If

                    cboDuration.Items.Add(objLI)

                    objDR.MoveNext()
                Loop

            End If

        End If
    End Sub
    ''' <summary>
    ''' Fills an occurrence list with First, Second, Third, Fourth and Last, valued 0 to 4, and
    ''' selects the item equal to v_intListIndex. The date methods treat 4 as the last match in the
    ''' month and 0 to 3 as counts forward from its start. An index outside 0 to 4 selects nothing,
    ''' so the first item shows.
    ''' </summary>
    Private Sub FillOcc(ByRef cboOcc As System.Web.UI.WebControls.DropDownList, ByVal v_intListIndex As Integer)
        Dim objLI As System.Web.UI.WebControls.ListItem

        'blank out the list
        cboOcc.Items.Clear()
        'load the list
        objLI = New System.Web.UI.WebControls.ListItem
        objLI.Text = "First"
        objLI.Value = CStr(0)
        ' The Integer is compared with the string Value through VB's implicit conversion, so 2
        ' matches the item valued 2.
        If v_intListIndex = objLI.Value Then
            objLI.Selected = True
        End If
        cboOcc.Items.Add(objLI)
        objLI = New System.Web.UI.WebControls.ListItem
        objLI.Text = "Second"
        objLI.Value = CStr(1)
        If v_intListIndex = objLI.Value Then
            objLI.Selected = True
        End If
        cboOcc.Items.Add(objLI)
        objLI = New System.Web.UI.WebControls.ListItem
        objLI.Text = "Third"
        objLI.Value = CStr(2)
        If v_intListIndex = objLI.Value Then
            objLI.Selected = True
        End If
        cboOcc.Items.Add(objLI)
        objLI = New System.Web.UI.WebControls.ListItem
        objLI.Text = "Fourth"
        objLI.Value = CStr(3)
        If v_intListIndex = objLI.Value Then
            objLI.Selected = True
        End If
        cboOcc.Items.Add(objLI)
        objLI = New System.Web.UI.WebControls.ListItem
        objLI.Text = "Last"
        objLI.Value = CStr(4)
        If v_intListIndex = objLI.Value Then
            objLI.Selected = True
        End If
        cboOcc.Items.Add(objLI)
    End Sub
    ''' <summary>
    ''' Fills the day-kind list valued 0 to 9: Day, Weekday and Weekend Day, then Sunday to Saturday
    ''' at 3 to 9. Those weekday values equal Weekday with Sunday first plus 2, which is how
    ''' Page_Load seeds the list and how the date methods convert back by subtracting 2.
    ''' </summary>
    Private Sub FillOccOn(ByRef cboOccOn As System.Web.UI.WebControls.DropDownList, ByVal v_intListIndex As Integer)
        Dim objLI As System.Web.UI.WebControls.ListItem

        'blank out the list
        cboOccOn.Items.Clear()

        'load the list
        objLI = New System.Web.UI.WebControls.ListItem
        objLI.Text = "Day"
        objLI.Value = CStr(0)
        If v_intListIndex = objLI.Value Then
            objLI.Selected = True
        End If
        cboOccOn.Items.Add(objLI)
        objLI = New System.Web.UI.WebControls.ListItem
        objLI.Text = "Weekday"
        objLI.Value = CStr(1)
        If v_intListIndex = objLI.Value Then
            objLI.Selected = True
        End If
        cboOccOn.Items.Add(objLI)
        objLI = New System.Web.UI.WebControls.ListItem
        objLI.Text = "Weekend Day"
        objLI.Value = CStr(2)
        If v_intListIndex = objLI.Value Then
            objLI.Selected = True
        End If
        cboOccOn.Items.Add(objLI)
        objLI = New System.Web.UI.WebControls.ListItem
        objLI.Text = "Sunday"
        objLI.Value = CStr(3)
        If v_intListIndex = objLI.Value Then
            objLI.Selected = True
        End If
        cboOccOn.Items.Add(objLI)
        objLI = New System.Web.UI.WebControls.ListItem
        objLI.Text = "Monday"
        objLI.Value = CStr(4)
        If v_intListIndex = objLI.Value Then
            objLI.Selected = True
        End If
        cboOccOn.Items.Add(objLI)
        objLI = New System.Web.UI.WebControls.ListItem
        objLI.Text = "Tuesday"
        objLI.Value = CStr(5)
        If v_intListIndex = objLI.Value Then
            objLI.Selected = True
        End If
        cboOccOn.Items.Add(objLI)
        objLI = New System.Web.UI.WebControls.ListItem
        objLI.Text = "Wednesday"
        objLI.Value = CStr(6)
        If v_intListIndex = objLI.Value Then
            objLI.Selected = True
        End If
        cboOccOn.Items.Add(objLI)
        objLI = New System.Web.UI.WebControls.ListItem
        objLI.Text = "Thursday"
        objLI.Value = CStr(7)
        If v_intListIndex = objLI.Value Then
            objLI.Selected = True
        End If
        cboOccOn.Items.Add(objLI)
        objLI = New System.Web.UI.WebControls.ListItem
        objLI.Text = "Friday"
        objLI.Value = CStr(8)
        If v_intListIndex = objLI.Value Then
            objLI.Selected = True
        End If
        cboOccOn.Items.Add(objLI)
        objLI = New System.Web.UI.WebControls.ListItem
        objLI.Text = "Saturday"
        objLI.Value = CStr(9)
        If v_intListIndex = objLI.Value Then
            objLI.Selected = True
        End If
        cboOccOn.Items.Add(objLI)
    End Sub
    ''' <summary>
    ''' Fills twelve month names valued 0 to 11, one below the calendar month, and selects
    ''' v_intListIndex. Callers pass Month - 1 or a stored zero-based index, and the yearly date
    ''' code adds 1 back before calling DateSerial.
    ''' </summary>
    Private Sub FillMonth(ByRef cboMonth As System.Web.UI.WebControls.DropDownList, ByVal v_intListIndex As Integer)
        Dim intcount As Integer
        Dim objLI As System.Web.UI.WebControls.ListItem

        'blank out the list
        cboMonth.Items.Clear()

        'load the list
        For intcount = 1 To 12
            objLI = New System.Web.UI.WebControls.ListItem
            objLI.Text = MonthName(intcount)
            objLI.Value = CStr(intcount - 1)
            If v_intListIndex = objLI.Value Then
                objLI.Selected = True
            End If
            cboMonth.Items.Add(objLI)
        Next intcount
    End Sub
    ''' <summary>
    ''' Builds the daily date list in m_dtmDatesToAdd from the start date, stepping by the typed day
    ''' interval or to the next weekday until the end condition holds. It then writes back the
    ''' derived end-by date or occurrence count. For example, every 2 days from the 1st with end by
    ''' the 6th gives the 1st, 3rd and 5th; the 7th is past the end, so the count becomes 3.
    ''' </summary>
    Private Sub frmRecurringSetup_GetDatesDaily()
        Dim blnFinSet As Boolean
        Dim dtmCalculatedDate As Date
        Dim dtmTransferVariable As Date
        Dim lngOccurenceCount As Integer

        blnFinSet = False
        dtmCalculatedDate = dtmStartDate.SelectedDate

        dtmTransferVariable = dtmCalculatedDate

        ' The start date counts as occurrence 1 and is always index 0, even if it is a day the
        ' pattern would skip.
        lngOccurenceCount = 1

        ' we are adding one because the first one exists already for certain
        ReDim m_dtmDatesToAdd(0)
        m_dtmDatesToAdd(0) = dtmTransferVariable

        Do Until blnFinSet
            'move the date forward one day and if it's Sunday, move forward to the end of the weekend
            If optEveryDay.Checked Then
                ' Val turns blank or non-numeric text into 0, and Math.Max raises that to 1, so
                ' each pass moves forward at least one day.
                dtmCalculatedDate = DateAdd("d", Math.Max(1, CInt(Val(intDailyDays.Text))), dtmCalculatedDate)
            Else
                ' Every-weekday mode: Weekday with Sunday first gives 7 for Saturday, so landing
                ' on Saturday jumps 2 more days to Monday. For example, Friday plus 1 is Saturday,
                ' plus 2 is Monday.
                dtmCalculatedDate = DateAdd("d", 1, dtmCalculatedDate)
                If Weekday(dtmCalculatedDate, FirstDayOfWeek.Sunday) = 7 Then
                    dtmCalculatedDate = DateAdd("d", 2, dtmCalculatedDate)
                End If
            End If

            'check if we've gone far enough yet.
            If optEndAfter.Checked Then
                ' The count is checked before the new date is added, so the list ends with exactly
                ' the requested number of dates including the start. For 3 that is the start plus
                ' two more.
                If lngOccurenceCount >= CInt(intRangeOccurences.Text) Then
                    blnFinSet = True
                End If
            Else
                ' In end-by mode a date equal to the end-by date is still included; only a date
                ' strictly later ends the loop.
                If dtmCalculatedDate > dtmEndBy.SelectedDate Then
                    blnFinSet = True
                End If
            End If

            ' Here we do not increment counter because when the date is same as Start new 
            ' activity having same date has already been created so just increment start date
            ' both inside if
            If Not blnFinSet Then
                'Execute section to ADD Activities and increment dates

                'set the transfer variable
                dtmTransferVariable = dtmCalculatedDate

                'add one to the count
                lngOccurenceCount = lngOccurenceCount + 1

                'add into the array
                ReDim Preserve m_dtmDatesToAdd(UBound(m_dtmDatesToAdd) + 1)
                m_dtmDatesToAdd(UBound(m_dtmDatesToAdd)) = dtmTransferVariable

            End If

        Loop

        'If EndAfter
        If optEndAfter.Checked Then
            ' End-after mode shows the last kept date as the end-by date, and end-by mode shows
            ' how many dates fit, so both range controls agree with the preview.
            dtmEndBy.SelectedDate = dtmTransferVariable
        Else
            intRangeOccurences.Text = CStr(lngOccurenceCount)
        End If


    End Sub
    ''' <summary>
    ''' Builds the weekly date list by walking forward one day at a time from the start date and
    ''' keeping the days whose box is ticked. Each time the walk reaches a Sunday it jumps over the
    ''' skipped weeks. Afterwards it writes back the end-by date or occurrence count as the daily
    ''' method does.
    ''' </summary>
    Private Sub frmRecurringSetup_GetDatesWeekly()
        Dim blnFinSet As Boolean
        Dim dtmCalculatedDate As Date
        Dim dtmTransferVariable As Date
        Dim intDOW As Integer
        Dim lngOccurenceCount As Integer

        blnFinSet = False

        'Check for at least one week selected else select Monday
        If chkMonday.Checked = True Or chkTuesday.Checked = True Or chkWednesday.Checked = True Or chkThursday.Checked = True Or chkFriday.Checked = True Or chkSaturday.Checked = True Or chkSunday.Checked = True Then
            ' One of Them is checked so do nothing
        Else
            ' With no day ticked, the start date's own weekday is ticked so the walk has a day to
            ' match and an end-after count can be reached.
            Select Case Weekday(dtmStartDate.SelectedDate, FirstDayOfWeek.Monday)
                Case 1 'Monday
                    chkMonday.Checked = True
                Case 2 'Tuesday
                    chkTuesday.Checked = True
                Case 3 'Wednesday
                    chkWednesday.Checked = True
                Case 4 'Thursday
                    chkThursday.Checked = True
                Case 5 'Friday
                    chkFriday.Checked = True
                Case 6 'Saturday
                    chkSaturday.Checked = True
                Case 7 'Sunday
                    chkSunday.Checked = True
            End Select
        End If

        'start the recurrence from the Start New Activity's Date
        'For all other calculations used are to be taken from the
        'newly calculated dates

        dtmCalculatedDate = dtmStartDate.SelectedDate
        blnFinSet = False
        dtmTransferVariable = dtmCalculatedDate

        lngOccurenceCount = 1

        ' we are adding one because the first one exists already for certain
        ReDim m_dtmDatesToAdd(0)
        ' The start date is index 0 and occurrence 1 whether or not its weekday is ticked.
        m_dtmDatesToAdd(0) = dtmTransferVariable

        Do Until blnFinSet

            'Check if we need to move forward for skiping weeks (when
            ' (weeks > 1 is selected) ) else move a day at a time so we get every date
            ' of each seleted day

            If Weekday(dtmCalculatedDate, FirstDayOfWeek.Monday) = 7 Then
                'activity is on sunday so add weeks-1
                'The Add 1 day code below will add the last week day to 1
                'i.e. first weekday of next week (if week is not 1)
                dtmCalculatedDate = DateAdd("ww", Math.Max(0, CInt(intWkWeeks.Text) - 1), dtmCalculatedDate)
            End If

            ' After a Sunday, the jump of interval minus 1 weeks plus this one day lands on the
            ' Monday that starts the next active week. With every 2 weeks, Sunday the 7th becomes
            ' the 14th and then Monday the 15th. An interval of 1 jumps 0 weeks.
            dtmCalculatedDate = DateAdd("d", 1, dtmCalculatedDate)
            ' intDOW uses Monday as day 1 so it lines up with the check boxes Monday to Sunday in
            ' the test below.
            intDOW = Weekday(dtmCalculatedDate, FirstDayOfWeek.Monday)

            'check if we've gone far enough yet.

            If optEndAfter.Checked Then
                ' The end-after test runs on every day walked, not only on kept days. The count
                ' only rises when a ticked day is added, so the walk still stops right after the
                ' requested number of dates.
                If lngOccurenceCount >= CInt(intRangeOccurences.Text) Then
                    blnFinSet = True
                End If
            Else
                ' End-by compares each walked day, so the walk stops at the first day past the
                ' end-by date whether or not that day was ticked.
                If dtmCalculatedDate > dtmEndBy.SelectedDate Then
                    blnFinSet = True
                End If
            End If

            'check the day of the week (1..7) is one of the
            'selected weekdays
            ' Here we do not increment counter because when the date is same as Start new 
            ' activity having same date has already been created so just increment start date
            ' both inside if
            If Not blnFinSet Then
                'Execute section to ADD Activities and increment dates
                If (intDOW = 1 And chkMonday.Checked = True) Or (intDOW = 2 And chkTuesday.Checked = True) Or (intDOW = 3 And chkWednesday.Checked = True) Or (intDOW = 4 And chkThursday.Checked = True) Or (intDOW = 5 And chkFriday.Checked = True) Or (intDOW = 6 And chkSaturday.Checked = True) Or (intDOW = 7 And chkSunday.Checked = True) Then

                    'set the transfer variable
                    dtmTransferVariable = dtmCalculatedDate

                    'add one to the count
                    lngOccurenceCount = lngOccurenceCount + 1

                    'add into the array
                    ReDim Preserve m_dtmDatesToAdd(UBound(m_dtmDatesToAdd) + 1)
                    m_dtmDatesToAdd(UBound(m_dtmDatesToAdd)) = dtmTransferVariable
                End If
            End If

        Loop

        'If EndAfter
        If optEndAfter.Checked Then
            dtmEndBy.SelectedDate = dtmTransferVariable
        Else
            intRangeOccurences.Text = CStr(lngOccurenceCount)
        End If


    End Sub
    ''' <summary>
    ''' Builds the monthly date list from the start date, computing each new date from the previous
    ''' kept date. A date is either a fixed day of the month every N months, or the nth day,
    ''' weekday, weekend day or named weekday of every Nth month. It stops by count or end-by date
    ''' like the other GetDates methods and writes the other range control back.
    ''' </summary>
    Private Sub frmRecurringSetup_GetDatesMonthly()
        Dim blnFinSet As Boolean
        Dim dtmCalculatedDate As Date
        Dim dtmTransferVariable As Date
        Dim intChange As Integer
        Dim intDuration As Integer
        Dim lngOccurenceCount As Integer

        blnFinSet = False

        dtmCalculatedDate = dtmStartDate.SelectedDate
        dtmTransferVariable = dtmCalculatedDate

        lngOccurenceCount = 1

        ' we are adding one because the first one exists already for certain
        ReDim m_dtmDatesToAdd(0)
        m_dtmDatesToAdd(0) = dtmTransferVariable

        Do Until blnFinSet

            'Check if we are going useing Day eg: every 1st
            ' or month eg: the first monday


            If optMonthlyDay.Checked Then
                ' In this case Day will be as typed by user and might roll over
                ' to next months as begin 30th

                ' to move the date forward we add required No. of months
                dtmCalculatedDate = DateAdd("m", Math.Max(1, CInt(intMthMonths.Text)), dtmTransferVariable)

                ' Now if date is not as selected we make it that date
                intChange = CInt(intMthDays.Text) - Day(dtmCalculatedDate)
                ' DateAdd with months clamps to the month's last day, so the typed day is restored
                ' by adding the difference, and a day the month lacks spills into the next month.
                ' From Jan 31, one month gives Feb 28 in a non-leap year; the difference 31 - 28 =
                ' 3 moves it to Mar 3, and the next step starts from Mar 3.
                If intChange <> 0 Then
                    ' else assume it either rolls into next month or leaves a gap
                    'this is always less than 7 days
                    dtmCalculatedDate = DateAdd("d", intChange, dtmCalculatedDate)
                End If

            Else
                ' In this case date will be something like first tuesday

                'set the date forward to the  correct month
                dtmCalculatedDate = DateAdd("m", Math.Max(1, CInt(intMthMonths2.Text)), dtmTransferVariable)

                ' we put it to beg of month for calculating incase it is not
                ' put to this in selecte section
                dtmCalculatedDate = DateSerial(Year(dtmCalculatedDate), Month(dtmCalculatedDate), 1)

                ' Selected Day of Occurance Checked here
                Select Case CInt(cboMthOccOn.SelectedValue)
                    ' Day: Last is the day before the 1st of the following month. Otherwise the
                    ' index is added to the 1st, so First is the 1st and Third is the 3rd.
                    Case 0 'Day 
                        ' if last day wanted then roll over to next month
                        'cause date might be 30th and month has 28 days in Feb
                        ' else rolls back to last day of the month
                        If cboMthOcc.SelectedValue = 4 Then
                            dtmCalculatedDate = DateAdd("d", -1, DateAdd("m", 1, dtmCalculatedDate))
                        Else
                            dtmCalculatedDate = DateAdd("d", CInt(cboMthOcc.SelectedValue), dtmCalculatedDate)
                        End If
                    Case 1 ' Weekday
                        ' Last weekday: start from the 1st of the following month and step back
                        ' until Weekday with Monday first is below 6, meaning Monday to Friday.
                        If cboMthOcc.SelectedValue = 4 Then
                            dtmCalculatedDate = DateAdd("m", 1, dtmCalculatedDate)
                            Do
                                dtmCalculatedDate = DateAdd("d", -1, dtmCalculatedDate)
                            Loop Until Weekday(dtmCalculatedDate, FirstDayOfWeek.Monday) < 6 ' Thus Not (6) AndAlso Not (7)
                        Else
                            ' Roll forward to the first weekday
                            If Weekday(dtmCalculatedDate, FirstDayOfWeek.Saturday) < 3 Then
                                ' handle sat or sun
                                dtmCalculatedDate = DateAdd("d", 8 - Weekday(dtmCalculatedDate, FirstDayOfWeek.Monday), dtmCalculatedDate)
                            End If
                            ' Move forward if cycle is more than 1
                            intDuration = 1
                            ' A 1st falling on Saturday or Sunday first moves to Monday by 8 minus
                            ' its Monday-based weekday: Saturday 6 moves 2, Sunday 7 moves 1. The
                            ' loop then steps one day at a time, counting only weekdays, until
                            ' index + 1 have been counted. So Second from Monday the 3rd lands on
                            ' Tuesday the 4th.
                            Do While intDuration < CInt(cboMthOcc.SelectedValue) + 1 ' is 1 for first and the max=4 for fourth
                                dtmCalculatedDate = DateAdd("d", 1, dtmCalculatedDate) ' to move to next is weekday
                                If Weekday(dtmCalculatedDate, FirstDayOfWeek.Monday) < 6 Then ' 6 & 7 are sat & sun
                                    intDuration = intDuration + 1
                                End If
                            Loop
                        End If

                    ' Weekend day mirrors the weekday case. Last steps back from the next month's
                    ' 1st to a Saturday or Sunday, which are 1 or 2 when Saturday is counted
                    ' first.
                    Case 2 ' weekend day
                        If CInt(cboMthOcc.SelectedValue) = 4 Then
                            dtmCalculatedDate = DateAdd("m", 1, dtmCalculatedDate)
                            Do
                                dtmCalculatedDate = DateAdd("d", -1, dtmCalculatedDate)
                            Loop Until Weekday(dtmCalculatedDate, FirstDayOfWeek.Saturday) < 3 ' this means 1 and 2
                        Else
                            ' Roll forward to the first weekend day
                            If Weekday(dtmCalculatedDate, FirstDayOfWeek.Monday) < 6 Then
                                ' A 1st falling Monday to Friday moves to that week's Saturday by
                                ' 6 minus its Monday-based weekday, so Wednesday 3 moves 3 days.
                                ' The loop below then counts weekend days, so Second is the Sunday
                                ' right after.
                                dtmCalculatedDate = DateAdd("d", 6 - Weekday(dtmCalculatedDate, FirstDayOfWeek.Monday), dtmCalculatedDate)
                            End If
                            ' Move forward if cycle is more than 1
                            intDuration = 1
                            Do While intDuration < CInt(cboMthOcc.SelectedValue) + 1 ' is 1 for first and the max=4 for fourth
                                dtmCalculatedDate = DateAdd("d", 1, dtmCalculatedDate) ' to move to next is weekend
                                If Weekday(dtmCalculatedDate, FirstDayOfWeek.Saturday) < 3 Then
                                    ' 1 and 2 means sat and sun
                                    intDuration = intDuration + 1
                                End If
                            Loop
                        End If
                    ' Named weekdays use values 3 to 9, and the value minus 2 is the target
                    ' weekday with Sunday first. Last starts from the 1st of the next month; any
                    ' other occurrence starts from the 1st of the wanted month.
                    Case 3, 4, 5, 6, 7, 8, 9, 10 ' Sunday to Saturday
                        If CInt(cboMthOcc.SelectedValue) = 4 Then
                            dtmCalculatedDate = DateAdd("m", 1, dtmCalculatedDate) ' Last weekday of desired month
                            ' A non-negative difference has 7 taken off so the date moves back
                            ' into the wanted month. If the next month begins on Wednesday (4),
                            ' last Friday gives (8 - 2) - 4 = 2, then 2 - 7 = -5, the Friday five
                            ' days earlier.
                            intChange = (CInt(cboMthOccOn.SelectedValue) - 2) - Weekday(dtmCalculatedDate, FirstDayOfWeek.Sunday)
                            If intChange >= 0 Then
                                intChange = intChange - 7       'Roll over to previous nth weekday: a.Add neg no. to roll backwards, b. subtract 7 since this will always be backward b/c this last number started within the roll-over month
                            End If
                            dtmCalculatedDate = DateAdd("d", intChange, dtmCalculatedDate)
                        Else
                            ' The difference to the target weekday, raised by 7 when negative,
                            ' gives its first date on or after the 1st, and the occurrence index
                            ' adds that many weeks. For the third Tuesday (5 - 2 = 3) in a month
                            ' starting Thursday (5), -2 becomes 5, giving the 6th, and 2 weeks
                            ' later is the 20th.
                            intChange = (CInt(cboMthOccOn.SelectedValue) - 2) - Weekday(dtmCalculatedDate, FirstDayOfWeek.Sunday)
                            If intChange < 0 Then
                                intChange = intChange + 7       'Roll forward to next weekday.
                            End If
                            dtmCalculatedDate = DateAdd("d", intChange, dtmCalculatedDate)

                            'move forward n weekdays of same month
                            dtmCalculatedDate = DateAdd("ww", CInt(cboMthOcc.SelectedValue), dtmCalculatedDate)
                        End If
                End Select

            End If


            ' Range checks mirror the daily method; in end-after mode the start date counts as the
            ' first of the requested number.
            If optEndAfter.Checked Then
                If lngOccurenceCount >= CInt(intRangeOccurences.Text) Then
                    blnFinSet = True
                End If
            Else
                If dtmCalculatedDate > dtmEndBy.SelectedDate Then
                    blnFinSet = True
                End If
            End If

            ' Here we do not increment counter because when the date is same as Start new 
            ' activity having same date has already been created so just increment start date
            ' both inside if
            If Not blnFinSet Then
                'set transfer variable
                dtmTransferVariable = dtmCalculatedDate

                'add one to the count
                lngOccurenceCount = lngOccurenceCount + 1

                'add into the array
                ReDim Preserve m_dtmDatesToAdd(UBound(m_dtmDatesToAdd) + 1)
                m_dtmDatesToAdd(UBound(m_dtmDatesToAdd)) = dtmTransferVariable

            End If

        Loop

        'If EndAfter
        If optEndAfter.Checked Then
            dtmEndBy.SelectedDate = dtmTransferVariable
        Else
            intRangeOccurences.Text = CStr(lngOccurenceCount)
        End If
    End Sub
    ''' <summary>
    ''' Builds the yearly date list. Each new date falls in the calendar year after the previous
    ''' kept date, either on a fixed month and day or on the nth day, weekday, weekend day or named
    ''' weekday of a chosen month, using the same rules as the monthly method. The first generated
    ''' date is therefore never in the start date's own year.
    ''' </summary>
    Private Sub frmRecurringSetup_GetDatesYearly()
        Dim blnFinSet As Boolean
        Dim dtmCalculatedDate As Date
        Dim dtmTransferVariable As Date
        Dim intDOW As Integer
        Dim intDuration As Integer
        Dim lngOccurenceCount As Integer

        blnFinSet = False

        dtmCalculatedDate = dtmStartDate.SelectedDate
        dtmTransferVariable = dtmCalculatedDate

        lngOccurenceCount = 1

        ' we are adding one because the first one exists already for certain
        ReDim m_dtmDatesToAdd(0)
        m_dtmDatesToAdd(0) = dtmTransferVariable

        ' With a fixed date, DateSerial takes the zero-based month value plus 1 and lets an
        ' impossible day roll over, so February 30 in a non-leap year becomes March 2. Only the
        ' year of the previous date is reused, so later years apply the same month and day again.
        Do Until blnFinSet
            'Check if we are going useing Day eg: every 1st
            ' or month eg: the first monday

            If optYearlyEvery.Checked Then
                'In This case date will be like every 15th of Sep every year
                ' we need to just move the date to exacts day and month every year

                'just move next year
                dtmCalculatedDate = DateSerial(Year(dtmTransferVariable) + 1, _
                                              CInt(cboYrMonth.SelectedValue) + 1, _
                                              CInt(intYrDay.Text))
            Else
                'In this case date will be like first monday of every April

                ' Begin from last years date
                dtmCalculatedDate = DateSerial(Year(dtmTransferVariable) + 1, _
                                              CInt(cboYrOccMonth.SelectedValue) + 1, 1)
                ' Selected Day of Occurance Checked here
                Select Case CInt(cboYrOccOn.SelectedValue)
                    ' Day: Last is the final day of the chosen month. Otherwise the occurrence
                    ' index is added to the 1st, as in the monthly method.
                    Case 0 'Day
                        ' if last day wanted then roll over to next month
                        'cause date might be 30th and month has 28 days in Feb
                        ' else rolls back to last day of the month
                        If CInt(cboYrOcc.SelectedValue) = 4 Then
                            dtmCalculatedDate = DateAdd("d", -1, _
                                                        DateAdd("m", 1, dtmCalculatedDate))
                        Else

                            dtmCalculatedDate = DateAdd("d", CInt(cboYrOcc.SelectedValue), _
                                                        dtmCalculatedDate)
                        End If

                    ' Last weekday steps back from the 1st of the month after the chosen one until
                    ' a Monday to Friday is reached.
                    Case 1 ' Weekday
                        If CInt(cboYrOcc.SelectedValue) = 4 Then
                            dtmCalculatedDate = DateAdd("m", 1, dtmCalculatedDate)
                            Do
                                dtmCalculatedDate = DateAdd("d", -1, dtmCalculatedDate)
                            Loop Until Weekday(dtmCalculatedDate, FirstDayOfWeek.Monday) _
                                                < 6 ' Thus Not (6) AndAlso Not (7)
                        Else
                            ' Roll forward to the first weekday
                            If Weekday(dtmCalculatedDate, FirstDayOfWeek.Saturday) < 3 Then
                                ' handle sat or sun
                                dtmCalculatedDate = DateAdd("d", _
                                                    8 - Weekday(dtmCalculatedDate, _
                                                                FirstDayOfWeek.Monday), _
                                                            dtmCalculatedDate)
                            End If
                            ' Move forward if cycle is more than 1
                            intDuration = 1
                            ' Counting starts at 1 on the first weekday, so First stays put and
                            ' Fourth steps over three more weekdays.
                            Do While intDuration < CInt(cboYrOcc.SelectedValue) + 1
                                ' is 1 for first and the max=4 for fourth
                                dtmCalculatedDate = DateAdd("d", 1, dtmCalculatedDate)
                                ' to move to next is weekday
                                If Weekday(dtmCalculatedDate, FirstDayOfWeek.Monday) < 6 Then
                                    ' 6 & 7 are sat & sun
                                    intDuration = intDuration + 1
                                End If
                            Loop
                        End If

                    Case 2 ' weekend day
                        If CInt(cboYrOcc.SelectedValue) = 4 Then
                            dtmCalculatedDate = DateAdd("m", 1, dtmCalculatedDate)
                            Do
                                dtmCalculatedDate = DateAdd("d", -1, dtmCalculatedDate)
                            Loop Until Weekday(dtmCalculatedDate, FirstDayOfWeek.Saturday) _
                                                < 3 ' this means 1 and 2
                        Else
                            ' Roll forward to the first weekend day
                            If Weekday(dtmCalculatedDate, FirstDayOfWeek.Monday) < 6 Then
                                ' A 1st falling Monday to Friday moves forward to Saturday by 6
                                ' minus its Monday-based weekday, so a Friday (5) moves 1 day.
                                dtmCalculatedDate = DateAdd("d", _
                                                    6 - Weekday(dtmCalculatedDate, _
                                                                FirstDayOfWeek.Monday), _
                                                            dtmCalculatedDate)
                            End If
                            ' Move forward if cycle is more than 1
                            intDuration = 1
                            Do While intDuration < CInt(cboYrOcc.SelectedValue) + 1 ' is 1 for first and the max=4 for fourth
                                dtmCalculatedDate = DateAdd("d", 1, dtmCalculatedDate) ' to move to next is weekend
                                If Weekday(dtmCalculatedDate, FirstDayOfWeek.Saturday) < 3 Then
                                    ' 1 and 2 means sat and sun
                                    intDuration = intDuration + 1
                                End If
                            Loop
                        End If
                    ' The value minus 2 is the target weekday with Sunday first. Last moves back
                    ' from the 1st of the following month; other occurrences move forward to the
                    ' first match and then add the index in weeks.
                    Case 3, 4, 5, 6, 7, 8, 9, 10 ' Sunday to Saturday
                        If CInt(cboYrOcc.SelectedValue) = 4 Then
                            dtmCalculatedDate = DateAdd("m", 1, dtmCalculatedDate) ' Last weekday of desired month
                            intDOW = (CInt(cboYrOccOn.SelectedValue) - 2) - _
                                    Weekday(dtmCalculatedDate, FirstDayOfWeek.Sunday)
                            ' A non-negative gap means the target falls on or after the next
                            ' month's 1st, so a week is taken off to stay inside the chosen month.
                            If intDOW >= 0 Then
                                intDOW = intDOW - 7
                            End If
                            ' Roll over to previous nth weekday: a.Add neg no. to roll backwards
                            ' b. subtract 7 since this will always be backward b/c
                            ' this last number started within the roll-over month
                            dtmCalculatedDate = DateAdd("d", intDOW, dtmCalculatedDate)
                        Else
                            intDOW = (CInt(cboYrOccOn.SelectedValue) - 2) - _
                                        Weekday(dtmCalculatedDate, FirstDayOfWeek.Sunday)
                            If intDOW < 0 Then
                                intDOW = intDOW + 7       'Roll forward to next weekday.
                            End If
                            dtmCalculatedDate = DateAdd("d", intDOW, dtmCalculatedDate)

                            'move forward n weekdays of same month
                            dtmCalculatedDate = DateAdd("ww", CInt(cboYrOcc.SelectedValue), _
                                                            dtmCalculatedDate)
                        End If
                End Select

            End If


            ' End conditions match the other GetDates methods; the end-by date is compared with
            ' the full computed date.
            If optEndAfter.Checked Then
                If lngOccurenceCount >= CInt(intRangeOccurences.Text) Then
                    blnFinSet = True
                End If
            Else
                If dtmCalculatedDate > dtmEndBy.SelectedDate Then
                    blnFinSet = True
                End If
            End If

            ' Here we do not increment counter because when the date is same as Start new 
            ' activity having same date has already been created so just increment start date
            ' both inside if
            If Not blnFinSet Then
                'set transfer variable
                dtmTransferVariable = dtmCalculatedDate

                'add one to the count
                lngOccurenceCount = lngOccurenceCount + 1

                'add into the array
                ReDim Preserve m_dtmDatesToAdd(UBound(m_dtmDatesToAdd) + 1)
                m_dtmDatesToAdd(UBound(m_dtmDatesToAdd)) = dtmTransferVariable
            End If
        Loop

        'If EndAfter
        If optEndAfter.Checked Then
            dtmEndBy.SelectedDate = dtmTransferVariable
        Else
            intRangeOccurences.Text = CStr(lngOccurenceCount)
        End If

    End Sub
    ''' <summary>
    ''' Redirects back to the activity list for the session activity's parent and clears that
    ''' activity's session keys. A non-empty project code builds a list filtered to that category;
    ''' otherwise the list is filtered to the parent contact. Both filters pass through
    ''' SecurityHTML.GetRecordRestrictions.
    ''' </summary>
    Private Sub GoBackToActivity()

        Dim strQS As String
        Dim lngPARENTID As Long

        ' The parent is looked up with table 57, the same table number the activity menu link
        ' opens.
        lngPARENTID = ResultsCommon.GetParentID(Sys, 57, NC(XSession("RecActivityID")))
        Select Case m_strProjectCode
            ' Case Is > "" matches any non-empty project code.
            Case Is > "" ' if we are coming from a Project
                strQS = SecurityHTML.CustomMenus(Sys, "", 47, NC(XSession("RecActivityID")), lngPARENTID, 2) & "&HideSearch=Y&NDFCategoryCode=" & m_strProjectCode
                ' Quotes in the project code are doubled before it is placed inside the category
                ' literal.
                strQS = strQS & "&WhereClause=" & SecurityHTML.GetRecordRestrictions(Sys, 57, "", "Results_Activities.CategoryCode='" & Replace(m_strProjectCode, "'", "''") & "'")
            Case Else
                strQS = SecurityHTML.CustomMenus(Sys, "", 47, NC(XSession("RecActivityID")), lngPARENTID, 2) & "&HideSearch=Y&NDFContactID=" & lngPARENTID.ToString
                strQS = strQS & "&WhereClause=" & SecurityHTML.GetRecordRestrictions(Sys, 57, "", "Results_Activities.ContactID=" & lngPARENTID.ToString)
        End Select

        ' Form-only mode is kept if either the session NoMenu flag or the flag stored on first
        ' load asks for it.
        If XSession("NoMenu") = "TRUE" Or CC(XSession("RecFormOnly")) = "Y" Then
            strQS = strQS & "&FORMONLY=Y"
        End If

        ' The recurrence ID, activity ID and where clause kept for this page are cleared before
        ' leaving it.
        XSession("RecurrenceID") = Nothing
        XSession("RecActivityID") = Nothing
        XSession("RecWhereClause") = Nothing


        ' Only spaces are encoded, as %20; every other character of the built query string is left
        ' as it is.
        strQS = Replace(strQS, " ", "%20")
        XRedirect(strQS, True)

    End Sub
#Region "Class Declarations "

    ''' <summary>
    ''' Filled by ResultsCommon.SetSys at the start of Page_Load. Every later database call,
    ''' security lookup and link builder goes through it, so the other methods depend on Page_Load
    ''' having set it first.
    ''' </summary>
    Private Sys As clsSystem

#End Region
#Region "Recurrence Object Declarations "

    ''' <summary>
    ''' Rebuilt on every request by the GetDates method for the selected pattern. Index 0 always
    ''' holds the start date, and SaveRecurrence creates copies for index 1 upward. It is not kept
    ''' between requests.
    ''' </summary>
    Private m_dtmDatesToAdd() As Date
    ''' <summary>
    ''' Read from the ProjectCode query value on every request. GoBackToActivity uses a non-empty
    ''' value to return to a category-filtered list instead of a contact-filtered one.
    ''' </summary>
    Private m_strProjectCode As String

#End Region

    ''' <summary>
    ''' Encodes the chosen pattern into parameter1 or parameter2, writes the Results_Recurrences
    ''' row, and updates the source activity with the recurrence ID and timing. It then removes
    ''' earlier copies and inserts one cloned activity for each date after the first in
    ''' m_dtmDatesToAdd. It relies on Page_Load having filled that array from the same posted values
    ''' in this request.
    ''' </summary>
    Public Sub SaveRecurrence()
        'set my variables
        Dim lngNewRecurrenceID As Long = 0
        Dim intLoop As Integer = 0
        Dim objDR As New CommonDBLayer.Arrayset
        Dim rsOther As New CommonDBLayer.Arrayset
        Dim objDRActivityInfo As New CommonDBLayer.Arrayset
        Dim strSQL As String
        Dim intRecurrenceType As Integer = 0
        Dim strRecurrenceParameter1 As String = ""
        Dim strRecurrenceParameter2 As String = ""
        Dim blnNewRecord As Boolean = False
        Dim strAllDayActivity As String = ""

        ' Select Case True takes the first checked option in the order daily, weekly, monthly,
        ' yearly; with none checked the type stays 0, daily.
        Select Case True
            Case optDaily.Checked
                intRecurrenceType = 0
            Case optWeekly.Checked
                intRecurrenceType = 1
            Case optMonthly.Checked
                intRecurrenceType = 2
            Case optYearly.Checked
                intRecurrenceType = 3
        End Select

        ' The parameters are fixed-width strings. The Format pictures 000 and 00 pad with zeros so
        ' LoadRecurrence can cut them by position; for example, 3 becomes 03.
        Select Case intRecurrenceType
            Case 0
                ' Daily stores the interval only for every-N-days. Every-weekday leaves parameter1
                ' empty, which is how LoadRecurrence tells the two apart.
                If optEveryDay.Checked Then
                    strRecurrenceParameter1 = CInt(intDailyDays.Text)
                End If
            Case 1
                ' Weekly: a three-digit interval, then one 0/1 flag per day from Monday to Sunday.
                ' Every 2 weeks on Monday and Friday gives 0021000100.
                strRecurrenceParameter1 = Format(CInt(intWkWeeks.Text), "000")
                If chkMonday.Checked Then
                    strRecurrenceParameter1 = strRecurrenceParameter1 & "1"
                Else
                    strRecurrenceParameter1 = strRecurrenceParameter1 & "0"
                End If
                If chkTuesday.Checked Then
                    strRecurrenceParameter1 = strRecurrenceParameter1 & "1"
                Else
                    strRecurrenceParameter1 = strRecurrenceParameter1 & "0"
                End If
                If chkWednesday.Checked Then
                    strRecurrenceParameter1 = strRecurrenceParameter1 & "1"
                Else
                    strRecurrenceParameter1 = strRecurrenceParameter1 & "0"
                End If
                If chkThursday.Checked Then
                    strRecurrenceParameter1 = strRecurrenceParameter1 & "1"
                Else
                    strRecurrenceParameter1 = strRecurrenceParameter1 & "0"
                End If
                If chkFriday.Checked Then
                    strRecurrenceParameter1 = strRecurrenceParameter1 & "1"
                Else
                    strRecurrenceParameter1 = strRecurrenceParameter1 & "0"
                End If
                If chkSaturday.Checked Then
                    strRecurrenceParameter1 = strRecurrenceParameter1 & "1"
                Else
                    strRecurrenceParameter1 = strRecurrenceParameter1 & "0"
                End If
                If chkSunday.Checked Then
                    strRecurrenceParameter1 = strRecurrenceParameter1 & "1"
                Else
                    strRecurrenceParameter1 = strRecurrenceParameter1 & "0"
                End If
            Case 2
                ' Monthly by day goes in parameter1 as DDMM with parameter2 left empty; by
                ' occurrence it goes in parameter2 as OOWWMM with parameter1 left empty.
                ' LoadRecurrence picks the branch by whether parameter1 is empty.
                If optMonthlyDay.Checked Then
                    strRecurrenceParameter1 = Format(CInt(intMthDays.Text), "00") & Format(CInt(intMthMonths.Text), "00")
                Else
                    strRecurrenceParameter2 = Format(CInt(cboMthOcc.SelectedValue), "00") & Format(CInt(cboMthOccOn.SelectedValue), "00") & Format(CInt(intMthMonths2.Text), "00")
                End If
            Case 3
                ' Yearly by date writes MMDD using the zero-based month list value. The occurrence
                ' form writes OOWWMM with the month last, also zero-based.
                If optYearlyEvery.Checked Then
                    strRecurrenceParameter1 = Format(CInt(cboYrMonth.SelectedValue), "00") & Format(CInt(intYrDay.Text), "00")
                Else
                    strRecurrenceParameter2 = Format(CInt(cboYrOcc.SelectedValue), "00") & Format(CInt(cboYrOccOn.SelectedValue), "00") & Format(CInt(cboYrOccMonth.SelectedValue), "00")
                End If
        End Select


        ' A zero recurrence ID means a new series, and NewSeqID supplies the next ID. Otherwise
        ' the session ID is reused and its row rewritten.
        If NC(XSession("RecurrenceID")) = 0 Then
            lngNewRecurrenceID = NewSeqID(Sys.objCommonDB, "Results_Recurrences", "RecurrenceID", "SeqNumbers", "Results_Recurrences", True)
            blnNewRecord = True
        Else
            'grab the seq ID of the record
            lngNewRecurrenceID = CLng(NC(XSession("RecurrenceID")))
        End If

        strSQL = "SELECT * FROM Results_Recurrences WHERE RecurrenceID = " & lngNewRecurrenceID

        ' When the ID has no row yet, a new one is started in the Arrayset carrying that ID. In
        ' either case the fields below are set on it.
        Sys.objCommonDB.OpenArraySet(strSQL, objDR)

        'if recurrence doesn't exist.......
        If objDR.IsEmptySet Then

            'add a new record
            objDR.AddNew()

            'set the recurrence ID
            objDR.DefField("Recurrenceid").Value(-1) = lngNewRecurrenceID

        End If

        'add the non-array fixed fields
        objDR.DefField("Recurrences").Value(-1) = IIf(optEndAfter.Checked, CInt(intRangeOccurences.Text), 0)
        ' Recurrences holds the count only in end-after mode and 0 otherwise, which LoadRecurrence
        ' reads as end-by. StartDate joins the calendar date with the typed time as converted by
        ' SOLROTIA_TimeValue, so one column carries both.
        objDR.DefField("StartDate").Value(-1) = CDate(DateValue(CStr(dtmStartDate.SelectedDate)) & " " & SOLROTIA_TimeValue(txtStartTime.Text))
        objDR.DefField("DurationTotal").Value(-1) = CInt(cboDuration.SelectedValue)
        objDR.DefField("AllDayActivity").Value(-1) = IIf(chkAllDay.Checked, "Y", "N")
        ' EndByDate is stored in both modes; in end-after mode it is the last date the preview
        ' produced.
        objDR.DefField("EndByDate").Value(-1) = dtmEndBy.SelectedDate
        objDR.DefField("Pattern").Value(-1) = intRecurrenceType
        objDR.DefField("parameter1").Value(-1) = strRecurrenceParameter1
        objDR.DefField("parameter2").Value(-1) = strRecurrenceParameter2
        'call to clear the old recordsets
        strSQL = "DELETE FROM Results_Recurrences WHERE RecurrenceID = " & lngNewRecurrenceID
        ' Any stored row with this ID is deleted, and the populated Arrayset is then written with
        ' AddToDB, so an edited recurrence is replaced as a whole.
        Sys.objCommonDB.ExecuteSQL(strSQL)

        'add the recordset
        objDR.AddToDB()

        'if there is a current activity, then update it
        If NC(XSession("RecActivityID")) > 0 Then
            ' The source activity gets the recurrence ID and its timing recomputed from the
            ' duration in minutes. For 1530 minutes: truncating 1530 / 1440 gives 1 day, (1530 mod
            ' 1440) / 60 = 1.5 truncates to 1 hour, and 1530 mod 60 = 30 minutes. End values are
            ' the stored StartDate plus the duration in minutes.
            strSQL = "UPDATE Results_Activities SET RecurrenceId = " & lngNewRecurrenceID & _
                    ", DurationTotal = " & CInt(cboDuration.SelectedValue) & _
                    ", DurationDays = " & _
                    Decimal.Truncate(cboDuration.SelectedValue / 1440).ToString & _
                    ", DurationHours = " & _
                    Decimal.Truncate((cboDuration.SelectedValue Mod 1440) / 60).ToString & _
                    ", DurationMinutes = " & _
                    CDbl(cboDuration.SelectedValue Mod 60).ToString & _
                    ", StartDate = '" & dtmStartDate.SelectedDate & _
                    "'" & ", StartDateTime = '" & CDate(Format(objDR.DefField("StartDate").Value(-1), "Short Date") & " " & SOLROTIA_TimeValue(txtStartTime.Text)) & _
                    "'" & ", StartTime = '" & SOLROTIA_AMPM(SOLROTIA_TimeValue(txtStartTime.Text), "tt") & _
                    "'" & ", EndDateTime = '" & DateAdd("n", CInt(cboDuration.SelectedValue), objDR.DefField("StartDate").Value(-1)) & _
                    "'" & ", EndDate = '" & DateValue(DateAdd("n", CInt(cboDuration.SelectedValue), objDR.DefField("StartDate").Value(-1))) & _
                    "'" & ", EndTime = '" & SOLROTIA_AMPM(SOLROTIA_TimeValue(DateAdd("n", CInt(cboDuration.SelectedValue), objDR.DefField("StartDate").Value(-1))), "tt") & _
                    "'" & ", AllDayActivity = '" & IIf(chkAllDay.Checked, "Y", "N") & "'" & _
                    ", AddedOn = '" & Now().ToString & "'" & _
                    ", AddedBy = '" & Sys.objSecurity.ProperUserID & "'" & _
                    ", UpdatedOn = '" & Now().ToString & "'" & _
                    ", UpdatedBy = '" & Sys.objSecurity.ProperUserID & "'" & _
                    " WHERE ActivityID = " & NC(XSession("RecActivityID"))
            Sys.objCommonDB.ExecuteSQL(strSQL)
        End If

        'pull back the current activity infomation to clone out
        strSQL = "SELECT * FROM Results_Activities WHERE ActivityID = " & NC(XSession("RecActivityID"))

        ' Clones are made only when the activity can be read back, so they copy the values the
        ' update above has just written.
        If Not Sys.objCommonDB.OpenArraySet(strSQL, objDRActivityInfo) Then
        Else
            'clear out other activities
            strSQL = "DELETE FROM Results_Activities WHERE RecurrenceID = " & lngNewRecurrenceID & " AND ActivityID <> " & objDRActivityInfo.DefField("ActivityID").Value(-1)
            ' Earlier copies in this series are deleted first, keeping the source activity, so
            ' saving again does not stack duplicate copies.
            Sys.objCommonDB.ExecuteSQL(strSQL)

            'copy the activity arrayset
            rsOther = objDRActivityInfo.Clone

            'run through each one of the dates to add
            For intLoop = 1 To UBound(m_dtmDatesToAdd)
                'set the activity ID
                rsOther.DefField("ActivityID").Value(-1) = NewSeqID(Sys.objCommonDB, "Results_Activities", "ActivityID", "SeqNumbers", "Results_Activities", True)
                'this activity starts here
                rsOther.DefField("StartDate").Value(-1) = m_dtmDatesToAdd(intLoop)
                'set the datetime
                rsOther.DefField("StartDateTime").Value(-1) = CDate(Format(rsOther.DefField("StartDate").Value(-1), "Short Date") & " " & rsOther.DefField("StartTime").Value(-1))
                'set the end date
                rsOther.DefField("EndDateTime").Value(-1) = DateAdd("n", CDbl(rsOther.DefField("DurationTotal").Value(-1)), rsOther.DefField("StartDateTime").Value(-1))
                ' Index 0 of m_dtmDatesToAdd is the source activity's own date, so the copies
                ' start at index 1. Each copy gets a fresh ActivityID, takes its time of day from
                ' the source's StartTime column, and ends DurationTotal minutes after its start.
                rsOther.DefField("EndDate").Value(-1) = (DateValue(rsOther.DefField("EndDateTime").Value(-1)))
                rsOther.DefField("AllDayActivity").Value(-1) = IIf(chkAllDay.Checked, "Y", "N")
                ' Added and updated fields are stamped on each copy with the current time and
                ' user.
                rsOther.DefField("AddedOn").Value(-1) = Now()
                rsOther.DefField("AddedBy").Value(-1) = Sys.objSecurity.ProperUserID
                rsOther.DefField("UpdatedOn").Value(-1) = Now()
                ' NextAlarm below is set AlarmRemindBefore minutes ahead of each copy's start, so
                ' 15 with a 09:00 start gives 08:45.
                rsOther.DefField("UpdatedBy").Value(-1) = Sys.objSecurity.ProperUserID

                'set the next alarm
                rsOther.DefField("NextAlarm").Value(-1) = DateAdd("n", -CDbl(rsOther.DefField("AlarmRemindBefore").Value(-1)), rsOther.DefField("StartDateTime").Value(-1))

                'add this one in
                rsOther.AddToDB()
            Next
        End If

    End Sub
    ''' <summary>
    ''' Checks the form before saving and returns False with a message in r_strError if any rule
    ''' fails. Every check runs even after a failure, and each one overwrites the message, so the
    ''' message shown comes from the last failing check. IsNumeric is tested before CInt with
    ''' OrElse, so text that is not a number fails the rule instead of raising a conversion error.
    ''' </summary>
    Private Function ValidRecurrence(ByRef r_strError As String) As Boolean
        Dim strSQL As String
        Dim objDR As New CommonDBLayer.Arrayset

        strSQL = ""
        r_strError = ""
        ValidRecurrence = True

        'inialise
        strSQL = "SELECT * FROM Results_Activities WHERE ActivityID = " & XSession("RecActivityID")

        If Not Sys.objCommonDB.OpenArraySet(strSQL, objDR) Then
            r_strError = "Unable to retrieve activity data!"
            ValidRecurrence = False
        Else
            If objDR.IsEmptySet Then
                r_strError = "Unable to retrieve activity data!"
                ValidRecurrence = False
            End If
        End If

        ' The new start date may equal the activity's stored start date but may not fall before
        ' it.
        If dtmStartDate.SelectedDate < objDR.DefField("StartDate").Value(-1) Then
            r_strError = "Start Date must be greater than " & Format(objDR.DefField("StartDate").Value(-1), "") & "!"
            ValidRecurrence = False
        End If

        ' The time is checked by joining it to today's date and asking IsDate, so any text that
        ' parses as a time passes.
        If Not IsDate(Format(Now(), "Short Date") & " " & txtStartTime.Text) Then
            r_strError = "Invalid Start Time!"
            ValidRecurrence = False
        End If

        ' The occurrence count must be at least 1 whichever range mode is chosen.
        If Not IsNumeric(intRangeOccurences.Text) OrElse CInt(intRangeOccurences.Text) < 1 Then
            r_strError = "Occurences must be greater than 1!"
            ValidRecurrence = False
        End If

        If optDaily.Checked Then
            ' The day interval is checked whenever daily is chosen, including the every-weekday
            ' option.
            If Not IsNumeric(intDailyDays.Text) OrElse CInt(intDailyDays.Text) < 1 Then
                r_strError = "Days must be greater than 1!"
                ValidRecurrence = False
            End If
        ElseIf optWeekly.Checked Then
            ' The week interval must be 1 to 52; the upper bound is tested only once the text is
            ' known to be numeric.
            If Not IsNumeric(intWkWeeks.Text) OrElse CInt(intWkWeeks.Text) < 1 Then
                r_strError = "Weeks must between 1 and 52!"
                ValidRecurrence = False
            ElseIf CInt(intWkWeeks.Text) > 52 Then
                r_strError = "Weeks must between 1 and 52!"
                ValidRecurrence = False
            End If
        ElseIf optMonthly.Checked Then
            ' Both monthly forms are validated together whichever is chosen: day 1 to 31 and both
            ' month intervals 1 to 12.
            If Not IsNumeric(intMthDays.Text) OrElse CInt(intMthDays.Text) < 1 Then
                r_strError = "The day of the month must be between 1 and 31!"
                ValidRecurrence = False
            ElseIf CInt(intMthDays.Text) > 31 Then
                r_strError = "The day of the month must be between 1 and 31!"
                ValidRecurrence = False
            End If
            If Not IsNumeric(intMthMonths.Text) OrElse CInt(intMthMonths.Text) < 1 Then
                r_strError = "Month must be between 1 and 12!"
                ValidRecurrence = False
            ElseIf CInt(intMthMonths.Text) > 12 Then
                r_strError = "Month must be between 1 and 12!"
                ValidRecurrence = False
            End If
            If Not IsNumeric(intMthMonths2.Text) OrElse CInt(intMthMonths2.Text) < 1 Then
                r_strError = "Month must be between 1 and 12!"
                ValidRecurrence = False
            ElseIf CInt(intMthMonths2.Text) > 12 Then
                r_strError = "Month must be between 1 and 12!"
                ValidRecurrence = False
            End If
        ElseIf optYearly.Checked Then
            ' For yearly, only the day is checked; a day the chosen month lacks rolls into the
            ' next month when dates are built.
            If Not IsNumeric(intYrDay.Text) OrElse CInt(intYrDay.Text) < 1 Then
                r_strError = "The day of the month must be between 1 and 31!"
                ValidRecurrence = False
            ElseIf CInt(intYrDay.Text) > 31 Then
                r_strError = "The day of the month must be between 1 and 31!"
                ValidRecurrence = False
            End If
        End If

    End Function
    ''' <summary>
    ''' Runs after Page_Load has rebuilt the dates from the posted form. Valid input is saved and
    ''' the user is returned to the activity list; otherwise the last validation message is shown
    ''' and the page stays.
    ''' </summary>
    Private Sub btnGenerate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGenerate.Click
        Dim strErrorValue As String = ""

        If ValidRecurrence(strErrorValue) Then
            SaveRecurrence()
            GoBackToActivity()

        Else
            lblErrors.Visible = True
            lblErrors.Text = strErrorValue
        End If

    End Sub
    ''' <summary>
    ''' Detaches every activity from the session recurrence by setting its RecurrenceID to 0, then
    ''' deletes the recurrence row and returns to the list. The generated activities themselves
    ''' remain as separate activities.
    ''' </summary>
    Private Sub btnRemove_Click(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles btnRemove.Click

        Dim strSQL As String

        If NC(XSession("RecurrenceID")) = 0 Then
            Exit Sub
        End If

        ' Activities are updated before the recurrence row is deleted, so none is left pointing at
        ' a deleted recurrence.
        strSQL = "UPDATE  Results_Activities SET RecurrenceID = 0 WHERE RecurrenceID = " & NC(XSession("RecurrenceID"))
        Sys.objCommonDB.ExecuteSQL(strSQL)

        strSQL = "DELETE FROM Results_Recurrences WHERE RecurrenceID = " & NC(XSession("RecurrenceID"))
        Sys.objCommonDB.ExecuteSQL(strSQL)

        GoBackToActivity()

    End Sub
    ''' <summary>
    ''' Turns a menu row into a link. It uses the built-in URL from CustomMenusNew if there is one,
    ''' otherwise screenLink with the user string added, subject to the field6 rights check and, for
    ''' some values, the PRO module. Relative links get Sys.SWServerName in front, and a view-only
    ''' result adds ViewOnly=Y.
    ''' </summary>
    Private Function GetLinkNew(ByRef Sys As clsSystem, ByVal RowID As Integer, _
                                ByVal screenLink As String, ByVal field6 As Integer) As String
        Dim strLink As String
        Dim blnViewOnly As Boolean = False
        Dim strMenuLink As String

        ' CustomMenusNew is called with no sys row ID, parent or tab, so only the row's base link
        ' comes back.
        strLink = CustomMenusNew(Sys, RowID, "", "", 0)

        blnViewOnly = False

        ' A built-in link containing javascript is the module alert from CustomMenusNew, so the
        ' same alert is returned without further checks.
        If strLink.IndexOf("javascript") < 0 Then
            ' A field6 of 0 skips the rights check; otherwise ValidUser decides. blnViewOnly is
            ' handed to it and read afterwards to add ViewOnly=Y.
            If field6 = 0 OrElse Sys.objSecurity.ValidUser(field6, blnViewOnly) Then
                ' A built-in link only needs the row ID added; screenLink is used only when
                ' CustomMenusNew has nothing for this row.
                If Len(strLink) > 0 Then
                    strMenuLink = strLink & "&MenuRowID=" & Convert.ToString(RowID)
                Else
                    'we will do security validation only if there is some custom link
                    If field6 = 550 Or _
                        field6 = 555 Or _
                        field6 = 445 Or _
                        field6 = 565 Or _
                        field6 = 455 Then
                        'check whether the PRO flag is on
                        If Not Main_Results.IsModuleInstalled(Sys, "PRO", False) Then
                            ' For field6 values 550, 555, 445, 565 and 455, the screen link is
                            ' built only when the PRO module is installed; otherwise the result is
                            ' this alert.
                            strMenuLink = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
                        Else
                            'get the menu link
                            strMenuLink = Trim(screenLink)
                            'add it to the string
                            If Len(strMenuLink) > 0 Then
                                'add the connection id
                                If InStr(strMenuLink, "?") > 0 Then
                                    ' A ? is added when the screen link has no query string yet,
                                    ' otherwise an &. So Page.aspx becomes
                                    ' Page.aspx?UserString=...&MenuRowID=12, and Page.aspx?a=1
                                    ' becomes Page.aspx?a=1&UserString=....
                                    strMenuLink = strMenuLink & "&"
                                Else
                                    strMenuLink = strMenuLink & "?"
                                End If

                                'add the usersting
                                strMenuLink = strMenuLink & "UserString=" & Sys.objSecurity.UserString & "&MenuRowID=" & Convert.ToString(RowID)

                            End If

                        End If
                    Else

                        'get the menu link
                        strMenuLink = Trim(screenLink)
                        'add it to the string
                        If Len(strMenuLink) > 0 Then
                            'add the connection id
                            If InStr(strMenuLink, "?") > 0 Then
                                ' Same query-string joining as above, for screen links that need
                                ' no module check.
                                strMenuLink = strMenuLink & "&"
                            Else
                                strMenuLink = strMenuLink & "?"
                            End If

                            'add the usersting
                            strMenuLink = strMenuLink & "UserString=" & Sys.objSecurity.UserString & "&MenuRowID=" & Convert.ToString(RowID)
                        End If
                    End If
                End If

                ' Links not starting with HTTP in any letter case, and not scripts, are treated as
                ' relative and get the server name in front.
                If Not UCase(Left(strMenuLink, 4)) = "HTTP" And strMenuLink.IndexOf("javascript") < 0 Then

                    ' Rows 10, 15 and 23 are sent to Results.aspx with only the user string
                    ' instead of their own link.
                    If RowID = 10 Or RowID = 15 Or RowID = 23 Then
                        strMenuLink = Sys.SWServerName & "Results.aspx?" & "UserString=" & Sys.objSecurity.UserString
                    Else
                        strMenuLink = Sys.SWServerName & strMenuLink
                    End If
                End If

                If blnViewOnly = True Then
                    strMenuLink = strMenuLink & "&ViewOnly=Y"
                End If
            Else
                ' Failing the rights check returns an alert string instead of a URL, so callers
                ' can use the result as a link either way.
                strMenuLink = "javascript:alert('You do not have Access Rights. \n\nContact your System Administrator.')"
            End If
        Else
            strMenuLink = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
        End If

        Return strMenuLink

    End Function
    ''' <summary>
    ''' Maps a menu row ID to a URL on Sys.SWServerName that carries the user's UserString. Most
    ''' rows open Results.aspx with a table number, some open dedicated pages, and new-record rows
    ''' take their table number from AppSettings. Rows that need the PRO module return a javascript
    ''' alert when it is missing, which GetLinkNew detects. An unknown row ID yields an empty
    ''' string.
    ''' </summary>
    Public Function CustomMenusNew(ByRef Sys As clsSystem, _
                                   ByVal v_lngRowID As Long, _
                                   Optional ByVal v_strSysRowID As String = "", _
                                   Optional ByVal v_strParentID As String = "", _
                                   Optional ByVal v_intUDFTab As Integer = 0) As String

        'purpose  To build the custom menu link values
        '           using the screen's RowID.

        Dim lngTableID As Long = 0
        ' Starting empty means a row ID with no case returns an empty link, apart from any
        ' SysRowID appended at the end.
        Dim strMenuLink As String = ""

        Select Case v_lngRowID

            ' Home adds ActType=Clear and Activity=MENU to its URL; Exit Select just ends this
            ' case early.
            Case 0, 66
                'Home
                strMenuLink = Sys.SWServerName & "ResultsHome.aspx?" & _
                                                "UserString=" & _
                                                Sys.objSecurity.UserString
                lngTableID = 0
                'prevent caching issues
                strMenuLink = strMenuLink & "&ActType=Clear&Activity=MENU"
                Exit Select

            ' Rows 1 and 3 to 6 open dedicated pages rather than the generic Results.aspx.
            Case 1
                ' Contacts
                strMenuLink = Sys.SWServerName & "RENVAREL_Contacts.aspx?" & _
                                                "UserString=" & _
                                                Sys.objSecurity.UserString
                lngTableID = 64

            ' Login carries no user string, and a yyyyMMddHHmmss timestamp makes each URL distinct
            ' so it is not served from cache.
            Case 2, 70
                'Login
                strMenuLink = Sys.SWServerName & "Results.aspx" & _
                                                "?Activity=Security"
                'prevent caching issues
                strMenuLink = strMenuLink & "&ActType=Clear&TimeString=" & Format(Now, "yyyyMMddHHmmss")

            ' Module-gated rows check PRO with IsModuleInstalled and fall back to an alert string
            ' rather than a URL.
            Case 3
                'Invoices
                If Main_Results.IsModuleInstalled(Sys, "PRO", True) Then
                    strMenuLink = Sys.SWServerName & "RENVAREL_Invoices.aspx?" & _
                                                    "UserString=" & _
                                                    Sys.objSecurity.UserString
                    lngTableID = 62
                Else
                    strMenuLink = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
                End If

            Case 4
                'Payments
                If Main_Results.IsModuleInstalled(Sys, "PRO", True) Then
                    strMenuLink = Sys.SWServerName & "RENVAREL_Payments.aspx?" & _
                                                    "UserString=" & _
                                                    Sys.objSecurity.UserString
                    lngTableID = 61
                Else
                    strMenuLink = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
                End If

            Case 5
                'Inventory
                If Main_Results.IsModuleInstalled(Sys, "PRO", True) Then
                    strMenuLink = Sys.SWServerName & "RENVAREL_Products.aspx?" & _
                                                    "UserString=" & _
                                                    Sys.objSecurity.UserString
                    lngTableID = 60
                Else
                    strMenuLink = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
                End If

            Case 6
                'Product Ordering
                If Main_Results.IsModuleInstalled(Sys, "PRO", True) Then
                    strMenuLink = Sys.SWServerName & "RENVAREL_Expenses.aspx?" & _
                                                    "UserString=" & _
                                                    Sys.objSecurity.UserString
                    lngTableID = 59
                Else
                    strMenuLink = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
                End If

            ' New-record rows read their table number from AppSettings and add
            ' Activity=NEW&FormOnly=Y so the page opens an empty form by itself.
            Case 7
                'New Contact
                strMenuLink = Sys.SWServerName & "Results.aspx" & _
                                                "?TableNumber=" & _
                                                ConfigurationManager.AppSettings("Contacts").ToString() & _
                                                "&UserString=" & _
                                                Sys.objSecurity.UserString & "&Activity=NEW&FormOnly=Y"
                lngTableID = 64

            ' The list rows from here on put a fixed TableNumber in the query string.
            Case 12
                ' Mail-Merge
                strMenuLink = Sys.SWServerName & "Results.aspx" & _
                                                "?TableNumber=" & _
                                                "73" & _
                                                "&UserString=" & _
                                                Sys.objSecurity.UserString
                lngTableID = 73

            Case 13
                'Productivity
                strMenuLink = Sys.SWServerName & "Results.aspx" & _
                                                "?TableNumber=" & _
                                                "33" & _
                                                "&UserString=" & _
                                                Sys.objSecurity.UserString
                lngTableID = 33

            Case 14
                'Communicate
                strMenuLink = Sys.SWServerName & "Results.aspx" & _
                                                "?TableNumber=" & _
                                                "14" & _
                                                "&UserString=" & _
                                                Sys.objSecurity.UserString
                lngTableID = 14

            Case 15
                'New Activity
                strMenuLink = Sys.SWServerName & "Results.aspx" & _
                                                "?TableNumber=" & _
                                                ConfigurationManager.AppSettings("Activities") & _
                                                "&UserString=" & _
                                                Sys.objSecurity.UserString & "&Activity=NEW&FormOnly=Y"

            Case 16
                'New Quote
                strMenuLink = Sys.SWServerName & "Results.aspx" & _
                                                "?TableNumber=" & _
                                                ConfigurationManager.AppSettings("Quotes") & _
                                                "&UserString=" & _
                                                Sys.objSecurity.UserString & "&Activity=NEW&FormOnly=Y"

            Case 17
                'Documents 
                strMenuLink = Sys.SWServerName & "Results.aspx" & _
                                                "?TableNumber=" & _
                                                "16" & _
                                                "&UserString=" & _
                                                Sys.objSecurity.UserString
                lngTableID = 16

            Case 18
                'Samples 
                strMenuLink = Sys.SWServerName & "Results.aspx" & _
                                                "?TableNumber=" & _
                                                "17" & _
                                                "&UserString=" & _
                                                Sys.objSecurity.UserString
                lngTableID = 17

            Case 19
                'Presentations 
                strMenuLink = Sys.SWServerName & "Results.aspx" & _
                                                "?TableNumber=" & _
                                                "18" & _
                                                "&UserString=" & _
                                                Sys.objSecurity.UserString
                lngTableID = 18

            Case 20
                'Demographics
                strMenuLink = Sys.SWServerName & "Results.aspx" & _
                                                "?TableNumber=" & _
                                                "11" & _
                                                "&UserString=" & _
                                                Sys.objSecurity.UserString
                lngTableID = 11

            Case 21
                'Categories
                strMenuLink = Sys.SWServerName & "Results.aspx" & _
                                                "?TableNumber=" & _
                                                "12" & _
                                                "&UserString=" & _
                                                Sys.objSecurity.UserString
                lngTableID = 12

            Case 22
                'Activities
                strMenuLink = Sys.SWServerName & "Results.aspx" & _
                                                "?TableNumber=" & _
                                                "10" & _
                                                "&UserString=" & _
                                                Sys.objSecurity.UserString
                lngTableID = 10

            Case 23
                'New Invoice
                If Main_Results.IsModuleInstalled(Sys, "PRO", True) Then
                    strMenuLink = Sys.SWServerName & "Results.aspx" & _
                                                    "?TableNumber=" & _
                                                    ConfigurationManager.AppSettings("Invoices").ToString() & _
                                                    "&UserString=" & _
                                                    Sys.objSecurity.UserString & "&Activity=NEW&FormOnly=Y"
                    lngTableID = 62
                Else
                    strMenuLink = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
                End If

            Case 24
                'Checks
                strMenuLink = Sys.SWServerName & "Results.aspx" & _
                                                "?TableNumber=" & _
                                                "29" & _
                                                "&UserString=" & _
                                                Sys.objSecurity.UserString
                lngTableID = 29

            Case 25
                'Banks
                strMenuLink = Sys.SWServerName & "Results.aspx" & _
                                                "?TableNumber=" & _
                                                "23" & _
                                                "&UserString=" & _
                                                Sys.objSecurity.UserString
                lngTableID = 23

            Case 26
                'Opportunities
                strMenuLink = Sys.SWServerName & "Results.aspx" & _
                                                "?TableNumber=" & _
                                                "9" & _
                                                "&UserString=" & _
                                                Sys.objSecurity.UserString
                lngTableID = 9

            Case 27
                'Quotes
                strMenuLink = Sys.SWServerName & "Results.aspx" & _
                                                "?TableNumber=" & _
                                                "8" & _
                                                "&UserString=" & _
                                                Sys.objSecurity.UserString
                lngTableID = 8

            Case 28
                'Payments
                strMenuLink = Sys.SWServerName & "Results.aspx" & _
                                                "?TableNumber=" & _
                                                "15" & _
                                                "&UserString=" & _
                                                Sys.objSecurity.UserString
                lngTableID = 15

            Case 29
                'Inventory
                strMenuLink = Sys.SWServerName & "Results.aspx" & _
                                                "?TableNumber=" & _
                                                "4" & _
                                                "&UserString=" & _
                                                Sys.objSecurity.UserString
                lngTableID = 4

            Case 30
                'Product Ordering
                strMenuLink = Sys.SWServerName & "Results.aspx" & _
                                                "?TableNumber=" & _
                                                "5" & _
                                                "&UserString=" & _
                                                Sys.objSecurity.UserString
                lngTableID = 5

            Case 31
                'Products
                strMenuLink = Sys.SWServerName & "Results.aspx" & _
                                                "?TableNumber=" & _
                                                "25" & _
                                                "&UserString=" & _
                                                Sys.objSecurity.UserString
                lngTableID = 25

            ' Logout takes its whole link from SecurityHTML.SecurityUsers.
            Case 32
                'Logout
                strMenuLink = SecurityHTML.SecurityUsers(Sys, False)

            Case 33
                ' Configuration
                strMenuLink = Sys.SWServerName & "Results.aspx" & _
                                                "?TableNumber=" & _
                                                "1" & _
                                                "&UserString=" & _
                                                Sys.objSecurity.UserString
                lngTableID = 1

            Case 45
                'New Opportunity
                strMenuLink = Sys.SWServerName & "Results.aspx" & _
                                                "?tablenumber=" & _
                                                ConfigurationManager.AppSettings("SaleOpportunities").ToString() & _
                                                "&UserString=" & _
                                                Sys.objSecurity.UserString & "&Activity=NEW&FormOnly=Y"

            Case 71, 82
                ' PRO
                strMenuLink = Sys.SWServerName & "WAMActivities.aspx?" & _
                                                "UserString=" & _
                                                Sys.objSecurity.UserString

            ' Row 46 is gated on PRO in the same way as rows 3 to 6 and 23.
            Case 46
                'New Expense
                If Main_Results.IsModuleInstalled(Sys, "PRO", True) Then
                    strMenuLink = Sys.SWServerName & "Results.aspx" & _
                                                    "?tablenumber=" & _
                                                    ConfigurationManager.AppSettings("Expense").ToString() & _
                                                    "&UserString=" & _
                                                    Sys.objSecurity.UserString & "&Activity=NEW&FormOnly=Y"
                    lngTableID = 59
                Else
                    strMenuLink = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
                End If

            Case 61
                ' Calendar
                strMenuLink = Sys.SWServerName & "Calendar.aspx?" & _
                                                "UserString=" & _
                                                Sys.objSecurity.UserString

            ' Row 47 opens table 57 and always adds UDFTab: the configured CFG_DEFAULTACTIVITYTAB
            ' value when v_intUDFTab is 0, otherwise the given tab.
            Case 47
                ' Activities LinkCode
                strMenuLink = Sys.SWServerName & "Results.aspx" & _
                                                "?TableNumber=" & _
                                                "57" & _
                                                "&UserString=" & _
                                                Sys.objSecurity.UserString
                If v_intUDFTab = 0 Then
                    strMenuLink &= "&UDFTab=" & Sys.Value("CFG_DEFAULTACTIVITYTAB")
                Else
                    strMenuLink = strMenuLink & "&UDFTab=" & CStr(v_intUDFTab)
                End If
                lngTableID = 57

            Case 48
                'New Service Order
                strMenuLink = Sys.SWServerName & "Results.aspx" & _
                                                "?tablenumber=" & _
                                                ConfigurationManager.AppSettings("ServiceOrders").ToString() & _
                                                "&UserString=" & _
                                                Sys.objSecurity.UserString & "&Activity=NEW&FormOnly=Y"
                lngTableID = 63

            Case 49
                'Projects
                strMenuLink = Sys.SWServerName & "RENVAREL_Projects.aspx?" & _
                                                "UserString=" & _
                                                Sys.objSecurity.UserString


            ' Help points into the WebHelp folder at the file named by the HelpFile setting, with
            ' the user string as the first query value.
            Case 100, 68
                'Open Help
                strMenuLink = Sys.SWServerName & "WebHelp/" & ConfigurationManager.AppSettings("HelpFile").ToString() & _
                                    "?UserString=" & Sys.objSecurity.UserString

            Case 51
                'New Project
                strMenuLink = Sys.SWServerName & "Results.aspx" & _
                                                "?tablenumber=" & _
                                                ConfigurationManager.AppSettings("Project").ToString() & _
                                                "&UserString=" & _
                                                Sys.objSecurity.UserString & "&Activity=NEW&FormOnly=Y"

            Case 52
                'Partners
                strMenuLink = Sys.SWServerName & "Results.aspx" & _
                                                "?TableNumber=" & _
                                                "78" & _
                                                "&UserString=" & _
                                                Sys.objSecurity.UserString

            Case 53
                'Competitors
                strMenuLink = Sys.SWServerName & "Results.aspx" & _
                                                "?TableNumber=" & _
                                                "80" & _
                                                "&UserString=" & _
                                                Sys.objSecurity.UserString

            Case 54
                'Accounts
                strMenuLink = Sys.SWServerName & "Results.aspx" & _
                                                "?TableNumber=" & _
                                                "79" & _
                                                "&UserString=" & _
                                                Sys.objSecurity.UserString

            Case 56
                'UDFSetups
                strMenuLink = Sys.SWServerName & "Results.aspx" & _
                                                "?TableNumber=" & _
                                                "120" & _
                                                "&UserString=" & _
                                                Sys.objSecurity.UserString

            ' Rows that share a case, such as 58 and 79, get the same link.
            Case 58, 79
                'Timesheets
                strMenuLink = Sys.SWServerName & "Timesheet.aspx?" & _
                                                "UserString=" & _
                                                Sys.objSecurity.UserString

            Case 60
                'New Activities
                strMenuLink = Sys.SWServerName & "RENVAREL_Activities.aspx?" & _
                                                "UserString=" & _
                                                Sys.objSecurity.UserString

            Case 62
                'Time Codes
                strMenuLink = Sys.SWServerName & "results.aspx" & _
                                    "?TableNumber=" & "119" & _
                                    "&UserString=" & _
                                    Sys.objSecurity.UserString

            Case 65
                'Activity Reminders
                strMenuLink = Sys.SWServerName & "results.aspx" & _
                                    "?TableNumber=" & "116" & _
                                    "&UserString=" & _
                                    Sys.objSecurity.UserString

            Case 67
                'Resources
                strMenuLink = Sys.SWServerName & "results.aspx" & _
                                    "?TableNumber=" & "103" & _
                                    "&UserString=" & _
                                    Sys.objSecurity.UserString

            Case 69
                'Schedules
                strMenuLink = Sys.SWServerName & "results.aspx" & _
                                    "?TableNumber=" & "92" & _
                                    "&UserString=" & _
                                    Sys.objSecurity.UserString

            Case 73
                'MRU
                strMenuLink = Sys.SWServerName & "results.aspx" & _
                                    "?TableNumber=" & "93" & _
                                    "&UserString=" & _
                                    Sys.objSecurity.UserString

            Case 75
                'Channel Proposal
                strMenuLink = Sys.SWServerName & "RENVAREL_Quotes.aspx?" & _
                                                "UserString=" & _
                                                Sys.objSecurity.UserString

            Case 76
                'Sales Opportunities
                strMenuLink = Sys.SWServerName & "RENVAREL_SalesOpps.aspx?" & _
                                                "UserString=" & _
                                                Sys.objSecurity.UserString

            Case 77
                'Quotes
                strMenuLink = Sys.SWServerName & "RENVAREL_Quotes.aspx?" & _
                                                "UserString=" & _
                                                Sys.objSecurity.UserString

            Case 80
                'Expense Reports
                strMenuLink = Sys.SWServerName & "RENVAREL_Expenses.aspx?" & _
                                                "UserString=" & _
                                                Sys.objSecurity.UserString

            Case 81
                'Service Orders
                strMenuLink = Sys.SWServerName & "RENVAREL_ServiceOrders.aspx?" & _
                                                "UserString=" & _
                                                Sys.objSecurity.UserString

            ' Row 83 opens table 96 through results.aspx, like the other table rows.
            Case 83
                strMenuLink = Sys.SWServerName & "results.aspx" & _
                                    "?TableNumber=" & "96" & _
                                    "&UserString=" & _
                                    Sys.objSecurity.UserString
        End Select

        ' put in the sys rowid if it is there
        If v_strSysRowID.Length > 0 Then
            ' A non-empty v_strSysRowID is appended with & as SysRowID after whichever case ran.
            strMenuLink = strMenuLink & "&SysRowID=" & v_strSysRowID
        End If

        Return strMenuLink

    End Function


End Class
