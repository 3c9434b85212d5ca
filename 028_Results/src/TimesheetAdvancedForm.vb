' A dialog of advanced timesheet options whose controls stay readable after it closes, because
' closing only hides it. Cancel writes "CANCELED" into the caption and the all-day-hours box, then
' takes the same hide path as OK. Three view buttons build a filter on one employee's activities
' that overlap the chosen date range, add one condition each, and pass it to DisplayRecords. Two
' find buttons copy a picked contact ID or project code into text boxes.
Imports Results.QBIGlobals
Imports Results.QBIMain
Imports VB = Microsoft.VisualBasic

Partial Friend Class TimesheetAdvancedForm
    Inherits System.Windows.Forms.Form
#Region "Private Vars"

    Private m_strAllUsersValue As String
#End Region
#Region "EVENTS"

    Private Sub frmTimesheetAdvanced_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

    End Sub
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click

        Me.Text = "CANCELED"
        ' The sentinel text lets code that reads the hours box tell a cancelled dialog from a
        ' confirmed one.
        Me.txtAllDayHours.Text = "CANCELED"
        MyDoEvents()
        ' Reuses the OK handler, so cancelling also only hides the form and does not dispose it.
        Call cmdOk_Click(Me.cmdOk, New System.EventArgs())
    End Sub

    Private Sub cmdOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOk.Click

        Me.Hide()

    End Sub

    Private Sub cmdViewIncomplete_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdViewIncomplete.Click
        Dim l_strSQL As String

        ' Overlap test: an activity counts if it starts on or before the range end and ends on or
        ' after the range start, so 28 Feb–2 Mar matches a 1–7 Mar range. Doubling quotes turns
        ' O'Brien into O''Brien inside the literal.
        l_strSQL = "AssignedTo = '" & Replace(GetComboBoxValue(Me.cboEmployeeName), "'", "''") & "' AND StartDate <= " & SQLDate(Sys.DB_Type, dtmEndDate.Value, Nothing) & " AND EndDate >= " & SQLDate(Sys.DB_Type, dtmStartDate.Value, Nothing)

        l_strSQL = l_strSQL & "AND Completed =  'N' "
        DisplayRecords(l_strSQL, G_con_intTableActivities, "Results_Activities")

    End Sub

    Private Sub cmdViewPrivate_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdViewPrivate.Click
        Dim l_strSQL As String

        l_strSQL = "AssignedTo = '" & Replace(GetComboBoxValue(Me.cboEmployeeName), "'", "''") & "' AND StartDate <= " & SQLDate(Sys.DB_Type, dtmEndDate.Value, Nothing) & " AND EndDate >= " & SQLDate(Sys.DB_Type, dtmStartDate.Value, Nothing)

        l_strSQL = l_strSQL & "AND Private =  'Y' "
        DisplayRecords(l_strSQL, G_con_intTableActivities, "Results_Activities")

    End Sub

    Private Sub cmdView0Hours_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdView0Hours.Click
        Dim l_strSQL As String

        l_strSQL = "AssignedTo = '" & Replace(GetComboBoxValue(Me.cboEmployeeName), "'", "''") & "' AND StartDate <= " & SQLDate(Sys.DB_Type, dtmEndDate.Value, Nothing) & " AND EndDate >= " & SQLDate(Sys.DB_Type, dtmStartDate.Value, Nothing)

        l_strSQL = l_strSQL & "AND DurationTotal =  0 "
        DisplayRecords(l_strSQL, G_con_intTableActivities, "Results_Activities")
    End Sub

    Private Sub cmdOnlyContactFind_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOnlyContactFind.Click
        Dim l_lngContactID As Integer

        l_lngContactID = SWResults.SelectFromContacts

        ' A zero or negative result leaves any existing contact text unchanged.
        If l_lngContactID > 0 Then
            txtOnlyContact.Text = l_lngContactID
        End If

    End Sub

    Private Sub cmdOnlyProjectFind_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOnlyProjectFind.Click
        Dim l_strProjectCode As String

        l_strProjectCode = SelectProjectCode(0, False)

        ' An empty code leaves the current project text as it is.
        If l_strProjectCode <> "" Then
            txtOnlyProject.Text = l_strProjectCode
        End If

    End Sub

#End Region

#Region "SUBS & FUNCTIONS"

#Region "DISPLAY RECORDS"
    Public Function DisplayRecords(ByVal v_strWhere As String, v_intWhichTable As Short, ByVal v_strWhichTable As Object, Optional ByVal v_varRecToShowID As Object = Nothing) As Object

        'Called from..
        '   cmdViewIncomplete_ClickEvent
        '   cmdViewPrivate_ClickEvent
        '   cmdView0Hours_ClickEvent

        Dim l_objSW As New TorviLin.clsSW

        Me.Cursor = Cursors.WaitCursor

        SelectLinkedRecord(-987, l_objSW, v_intWhichTable, "CMD_LINK_CONTACT", v_strWhichTable, True, _
                           v_strWhere, 0, "", v_varRecToShowID, False, "", False)

        ' Both the application-wide current cursor and the form's own cursor are reset, since the
        ' wait cursor was set on the form.
        Cursor.Current = System.Windows.Forms.Cursors.Default
        Me.Cursor = Cursors.Default
        ' The result is True on every path that returns.
        DisplayRecords = True

    End Function

#End Region
#End Region

End Class
