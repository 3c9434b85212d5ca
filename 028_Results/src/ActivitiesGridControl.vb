' Specializes the shared grid control for activity rows: the constructor adds extra toolbar
' buttons, then sets the grid's RENVARELType to Activities. Mail merge, mass update and import
' clicks collect the selected ActivityID values and raise events carrying the clicked tool's Tag
' text, so subscribers do the actual work. Linked contact, linked associate and email clicks read
' other ID columns from the selection and pass them to base-class methods. Ticking or clearing the
' Completed checkbox in a row saves the change immediately through AppointmentItem.
Imports Infragistics
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinGrid
Imports Results.RENVAREL

Partial Public Class ActivitiesGridControl
	Inherits BaseGridControl

	''' <summary>
	''' Initialize must run after InitializeComponent because it adds tools to UltraToolbarsManager1
	''' and EditItem, which the designer code creates.
	''' </summary>
	Sub New()

		' This call is required by the Windows Form Designer.
		InitializeComponent()

		' Add any initialization after the InitializeComponent() call.
		Call Initialize()

		'Set the RENVARELType to Activities.
		Me.RENVARELType = RENVARELType.Activities

	End Sub

#Region " Class Declarations "

	''' <summary>
	''' Each of the three events sends a GridEventArgs that pairs the clicked tool's Tag text with
	''' the selected IDs.
	''' </summary>
	Public Delegate Sub ActivitiesMailMergeEventHandler(ByVal sender As BaseGridControl, ByVal e As GridEventArgs)
	Public Event ActivitiesMailMerge As ActivitiesMailMergeEventHandler
	Public Delegate Sub ActivitiesMassUpdateEventHandler(ByVal sender As BaseGridControl, ByVal e As GridEventArgs)
	Public Event ActivitiesMassUpdate As ActivitiesMassUpdateEventHandler
	Public Delegate Sub ActivitiesImportEventHandler(sender As BaseGridControl, e As GridEventArgs)
	Public Event ActivitiesImport As ActivitiesImportEventHandler

	''' <summary>
	''' These fields are assigned in Initialize through AddButtonTool. _ImportItem is assigned only
	''' when isBRINOZO is true, so ImportItem can return Nothing.
	''' </summary>
	Private _mailMergeItem As ButtonTool
	Private _MassUpdateItem As ButtonTool
	Private _ImportItem As ButtonTool

	''' <summary>
	''' The keys given here come back as e.Tool.Key and are passed on in the linked-item event args.
	''' </summary>
	Protected WithEvents LinkedAssociateButtonTool As New ButtonTool("LinkedAssociate")
	Protected WithEvents LinkedContactButtonTool As New ButtonTool("LinkedContact")

	Public ReadOnly Property MailMergeItem() As ButtonTool
		Get
			Return _mailMergeItem
		End Get
	End Property

	Public ReadOnly Property MassUpdateItem() As ButtonTool
		Get
			Return _MassUpdateItem
		End Get
	End Property

	Public ReadOnly Property ImportItem() As ButtonTool
		Get
			Return _ImportItem
		End Get
	End Property

#End Region

#Region " Implementation "

	''' <summary>
	''' Every call binds with the fixed name "Activities" and False as the third argument, so
	''' callers supply only the SQL.
	''' </summary>
	Public Overloads Sub BindGrid(ByVal sql As String)
		MyBase.BindGrid(sql, "Activities", False)
	End Sub

	Public Overrides Sub SetPrimaryIDName(ByVal primaryIDName As String)
		MyBase.SetPrimaryIDName(primaryIDName)
	End Sub

#End Region

#Region " UI Event Handlers "

	'Mail Merge
	Protected Sub ActivitiesMailMergeItem_Click(ByVal sender As Object, ByVal e As ToolClickEventArgs)
		Dim ids() As String = Me.GetSelectedIDs("ActivityID", False)
		If ids.Length = 0 Then
			MsgBox("Please select a row to edit.", MsgBoxStyle.OkOnly, "No Rows Selected")
			Return
		Else
			RaiseEvent ActivitiesMailMerge(Me, New GridEventArgs(e.Tool.SharedProps.Tag.ToString(), ids))
		End If
	End Sub

	'Mass Update
	Protected Sub ActivitiesMassUpdateItem_Click(ByVal sender As Object, ByVal e As ToolClickEventArgs)

		' Only the exact value "Y" grants access. Any other value, including an empty string,
		' stops here before the selection is read.
		If AllowMassUpdateForUser <> "Y" Then
			MsgBox("You do not have access rights to use the Mass Update module." & vbCrLf & vbCrLf & "Please contact your System Administrator to change your User Record and grant you access rights to this module.", MsgBoxStyle.OkOnly, "No Access Rights to use the Mass Update module")
			Exit Sub
		End If

		Dim ids() As String = Me.GetSelectedIDs("ActivityID", False)
		If ids.Length = 0 Then
			MsgBox("Please select a row to edit.", MsgBoxStyle.OkOnly, "No Rows Selected")
			Exit Sub
		Else
			RaiseEvent ActivitiesMassUpdate(Me, New GridEventArgs(e.Tool.SharedProps.Tag.ToString(), ids))
		End If

	End Sub

	'Import
	Protected Sub ActivitiesImportItem_Click(sender As Object, e As ToolClickEventArgs)
		' Import does not depend on the selection; it always sends a one-element ID array holding
		' "0".
		RaiseEvent ActivitiesImport(Me, New GridEventArgs(e.Tool.SharedProps.Tag.ToString(), New String() {"0"}))
	End Sub

	'Completed checkbox click in Grid should apply changes
	Protected Sub BaseGridView_CellChange(ByVal sender As Object, ByVal e As CellEventArgs) Handles BaseGridView.CellChange
		'Value that is currently in the data set that backs the grid based upon user having clicked on the check box
		If e.Cell.Column.Key = "Completed" Then
			' Value is compared with Text to detect a toggle. For example, Value "0" with Text
			' "-1" gives False then True, which marks the activity complete. The reverse case
			' clears it.
			Dim boolGridView As Boolean = Not e.Cell.Value.ToString().Equals("0")
			'Value that is the new value that the user has clicked on in the grid
			Dim boolDataSet As Boolean = Not e.Cell.Text.Equals("0")
			' The grid's Tag holds the name of the ID column, and that cell in the changed row is
			' converted with CInt.
			Dim idColumnName As String = Me.BaseGridView.Tag.ToString()
			Dim activityID As Integer = CInt(e.Cell.Row.Cells(idColumnName).Value)

			' When both flags agree, no database call is made, so an edit that leaves the state
			' unchanged writes nothing.
			If Not boolGridView AndAlso boolDataSet Then
				'Convert non-complete activity to complete
				AppointmentItem.EditAppointmentCompleted(activityID, True)
			ElseIf boolGridView AndAlso Not boolDataSet Then
				'Convert complete activity to non-complete
				AppointmentItem.EditAppointmentCompleted(activityID, False)
			End If
		End If
	End Sub

	Protected Overridable Sub LinkedAssociateButtonTool_ToolClick(ByVal sender As Object, ByVal e As ToolClickEventArgs) Handles LinkedAssociateButtonTool.ToolClick
		' The AssociateID values are read from the selected rows. When none are found, a message
		' is shown instead of opening a linked item.
		Dim ids() As String = MyBase.GetSelectedIDs("AssociateID", False)
		If ids.Length > 0 Then
			OnOpenLinkedItem(New GridLinkedAssociateEventArgs(e.Tool.Key, ids))
		Else
			MsgBox("This Activity does not currently have a Linked Associate.", MsgBoxStyle.OkOnly, "No Linked Associate")
		End If
	End Sub

	Protected Overridable Sub LinkedContactButtonTool_ToolClick(ByVal sender As Object, ByVal e As ToolClickEventArgs) Handles LinkedContactButtonTool.ToolClick
		Dim ids() As String = MyBase.GetSelectedIDs("ContactID", False)
		If ids.Length > 0 Then
			OnOpenLinkedItem(New GridLinkedContactEventArgs(e.Tool.Key, ids))
		Else
			MsgBox("This Activity does not currently have a Linked Contact.", MsgBoxStyle.OkOnly, "No Linked Contact")
		End If

	End Sub

	Protected Overrides Sub SendEmailItem_Click(sender As Object, e As ToolClickEventArgs)
		Dim cids() As String = GetSelectedIDs("ContactID", True)
		Dim ids() As String = GetSelectedIDs("ActivityID", True)

		Dim actid As Integer = 0
		' The activity ID is attached only when exactly one ActivityID comes back. For example,
		' two selected rows leave actid at 0, and so does a value that fails TryParse.
		If ids.Count = 1 Then
			Integer.TryParse(ids(0), actid)
		End If

		' Sending email requires at least one ContactID. The activity IDs alone do not decide
		' whether the event is raised.
		If cids.Length > 0 Then
			Dim args As New GridLinkedContactEventArgs(e.Tool.Key, cids)
			args.ActivityID = actid
			OnSendEmailItem(args)
		Else
			MsgBox("Please or select a row.", MsgBoxStyle.OkOnly, "No Rows Selected")
		End If
	End Sub

	Private Sub Initialize()

		'Set the LinkedContactButtonTool to AllowMultipleInstances.
		Me.LinkedContactButtonTool.SharedPropsInternal.AllowMultipleInstances = True

		Me.LinkedContactButtonTool.SharedPropsInternal.Caption = "Linked Contact"

		'Set the LinkedAssociateButtonTool to AllowMultipleInstances.
		Me.LinkedAssociateButtonTool.SharedPropsInternal.AllowMultipleInstances = False

		Me.LinkedAssociateButtonTool.SharedPropsInternal.Caption = "Linked Associate"

		' The tools are registered with the toolbars manager first, then placed into the Edit
		' button's dropdown.
		Me.UltraToolbarsManager1.Tools.AddRange(New ToolBase() {Me.LinkedContactButtonTool, Me.LinkedAssociateButtonTool})

		Me.EditItem.Tools.AddRange(New ToolBase() {Me.LinkedContactButtonTool, Me.LinkedAssociateButtonTool})

		'Make the Edit dropdown list appear beneath the Edit button.
		Me.EditItem.DropDownArrowStyle = DropDownArrowStyle.Segmented

		' The mail merge and mass update buttons show only their image on toolbars. Each click is
		' wired to a handler that raises one of this class's events.
		_mailMergeItem = AddButtonTool("Mail Merge", "")
		Dim appMailMerge As New Appearance
		appMailMerge.Image = My.Resources.start_mail_merge_16x16
		MailMergeItem.SharedProps.AppearancesSmall.Appearance = appMailMerge
		MailMergeItem.SharedProps.DisplayStyle = ToolDisplayStyle.ImageOnlyOnToolbars
		AddHandler MailMergeItem.ToolClick, AddressOf ActivitiesMailMergeItem_Click

		_MassUpdateItem = AddButtonTool("Mass Update", "")
		Dim appMassUpdate As New Appearance
		appMassUpdate.Image = My.Resources.outline_group_mass_16x16
		MassUpdateItem.SharedProps.AppearancesSmall.Appearance = appMassUpdate
		MassUpdateItem.SharedProps.DisplayStyle = ToolDisplayStyle.ImageOnlyOnToolbars
		AddHandler MassUpdateItem.ToolClick, AddressOf ActivitiesMassUpdateItem_Click

		' The Import button is created only when isBRINOZO is true. It reuses the mass update
		' icon.
		If isBRINOZO Then
			_ImportItem = AddButtonTool("Import", "")
			Dim appImport As New Appearance
			appImport.Image = My.Resources.outline_group_mass_16x16
			ImportItem.SharedProps.AppearancesSmall.Appearance = appImport
			ImportItem.SharedProps.DisplayStyle = ToolDisplayStyle.ImageOnlyOnToolbars
			AddHandler ImportItem.ToolClick, AddressOf ActivitiesImportItem_Click
		End If

	End Sub

#End Region

End Class
