' Lets the user pick an event from Results_Events and, on confirmation, creates one activity
' record for each detail row of that event through SWResults.LoadActivityRecord, with due dates
' counted from today. Load fills the combo box and stores each EventID as the item's data, which
' the Do It handler reads back to choose the detail rows. CategoryCode and ContactID are not
' assigned here and go unchanged into every record created. EventTriggered tells whoever opened
' the form whether records were created.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Friend Class EventForm

	
	''' <summary>
	''' Passed unchanged as the category of every activity record this form creates.
	''' </summary>
	Public CategoryCode As String
	Public ContactID As Integer
	''' <summary>
	''' Reset to False on load and set True only after detail rows were turned into records, so
	''' closing, an event with no detail rows or a failed query all leave it False.
	''' </summary>
	Public EventTriggered As Boolean
	Private Sub cmdDoIt_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDoIt.Click
        Dim SQL As String
        Dim rst As CommonDBLayer.Arrayset = Nothing

        ' The event id comes from the selected item's data stored during load, and ordering by
        ' PrintSequence fixes the order in which the records are created.
        SQL = "SELECT RED.EventsDetailID, RE.EventName, RED.EventsDetailType, RED.ActivityType, RED.DaysFromTrigger, RED.DefaultPriority, RED.DefaultDescription, RED.DefaultAssignedTo, RED.DefaultNotes FROM Results_EventsDetail RED INNER JOIN Results_Events RE ON RE.EventID = RED.EventID WHERE RED.EventID = " & VB6.GetItemData(cboEvent, cboEvent.SelectedIndex) & " ORDER BY RED.PrintSequence"
        If Program.CommonDB.OpenArraySet(SQL, rst) Then

            ' An event with no detail rows creates nothing and leaves the form open.
            If Not rst.IsEmptySet Then

                rst.MoveFirst()
                Do While Not rst.EOF

                    ' Due date is today plus DaysFromTrigger days, e.g. 3 gives three days from
                    ' today. Description, assigned-to and priority that trim to nothing become
                    ' empty strings, and null notes become empty. The description is passed twice,
                    ' and the event id goes in with the "Auto_Event" tag.
                    SWResults.LoadActivityRecord(rst.Fields("ActivityType").Value, 0, IIf(Len(Trim(rst.Fields("DefaultDescription").Value)) > 0, rst.Fields("DefaultDescription").Value, ""), IIf(Len(Trim(rst.Fields("DefaultAssignedTo").Value)) > 0, rst.Fields("DefaultAssignedTo").Value, ""), DateAdd(Microsoft.VisualBasic.DateInterval.Day, CDbl(rst.Fields("DaysFromTrigger").Value), Today), ContactID, "", IIf(IsDBNull(rst.Fields("DefaultNotes").Value), "", rst.Fields("DefaultNotes").Value), 0, 0, "", CategoryCode, "", 0, "Auto_Event", VB6.GetItemData(cboEvent, cboEvent.SelectedIndex), 0, 0, IIf(Len(Trim(rst.Fields("DefaultDescription").Value)) > 0, rst.Fields("DefaultDescription").Value, ""), "", "", 0, IIf(Len(Trim(rst.Fields("DefaultPriority").Value)) > 0, rst.Fields("DefaultPriority").Value, ""), "", "", "", -9999, "", "", rst.Fields("EventsDetailID").Value, "", "")

                    rst.MoveNext()

                Loop

                ' Rewinds to read EventName, which comes from the join and is the same on every
                ' row.
                rst.MoveFirst()

                MsgBox("The '" & rst.Fields("EventName").Value & "' Process has been triggered!", MsgBoxStyle.Exclamation, "Process")

                EventTriggered = True

                Me.Close()

            End If

        End If
		
	End Sub
	
	Private Sub cmdExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdExit.Click

        Me.Close()

    End Sub
	
	Private Sub frmEvent_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim SQL As String
        Dim rst As CommonDBLayer.Arrayset = Nothing

        cboEvent.Items.Clear()

        SQL = "SELECT EventID, EventName FROM Results_Events ORDER BY EventName"
        If Program.CommonDB.OpenArraySet(SQL, rst) Then

            If Not rst.IsEmptySet Then

                rst.MoveFirst()
                Do While Not rst.EOF

                    cboEvent.Items.Add(rst.Fields("EventName").Value)
                    ' Count - 1 is the index of the name just added, so each EventID stays paired
                    ' with its name.
                    VB6.SetItemData(cboEvent, cboEvent.Items.Count() - 1, rst.Fields("EventID").Value)

                    rst.MoveNext()

                Loop

                ' Selecting the first event means the Do It handler has a valid index to read.
                cboEvent.SelectedIndex = 0

            Else

                ' With no events there is nothing to trigger, so both controls are disabled.
                cboEvent.Enabled = False
                cmdDoIt.Enabled = False

            End If

        End If

        EventTriggered = False
	End Sub
End Class
