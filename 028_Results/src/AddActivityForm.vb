' A dialog that collects an activity type, an optional project code and two yes/no choices,
' handing them back through its public fields. The caller sets ActivityType before showing it, and
' Load uses that value to preselect a row in the combo filled from Lookup_ActivityTypes. OK checks
' any project code against Results_Projects, then copies the choices into the fields and closes.
' The option handlers enable the placement choice only while creation is Yes.
Option Strict Off
Option Explicit On

Friend Class AddActivityForm
    Inherits System.Windows.Forms.Form
	Public ActivityType As String
	Public ContactCategoryCode As String
	Public CopyLetterToActivity As Boolean
	Public OK2Merge As Boolean
	''' <summary>
	''' Stays True until Load ends, so CheckedChanged events raised while the form initialises are
	''' ignored.
	''' </summary>
	Private _isLoading As Boolean = True
	
	Private Sub cmdOK_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		Dim strSQL As String
		Dim vResults As Object = Nothing
		Dim bProjectExists As Boolean = Nothing
		' Kept so that a rejected code leaves the field as it was and the form stays open.
		Dim strPreviousCode As String = ContactCategoryCode
		
		ContactCategoryCode = Trim(txtProject.Text)
		' A blank code skips validation and is stored as an empty string.
		If Len(ContactCategoryCode) Then
			' Doubling apostrophes keeps a code such as O'Neil inside the SQL literal.
			strSQL = "SELECT ContactID " & "FROM Results_Projects WHERE Code='" & Replace(ContactCategoryCode, "'", "''") & "'"
			If CommonDB.OpenSQL(strSQL, vResults, Nothing, False) Then
				' Only an array result counts as found; a failed query or no rows marks the code
				' invalid.
				If IsArray(vResults) Then bProjectExists = True
			End If
			
			If Not bProjectExists Then
				MsgBox("The project code entered is not a valid Results project code.")
				ContactCategoryCode = strPreviousCode
				Exit Sub
			End If
		End If
		
		OK2Merge = optActCreateYes.Checked
		CopyLetterToActivity = optActPlaceYes.Checked
        ActivityType = cboActivityType.Value
		Close()
		
	End Sub
	
	
	Private Sub cmdProjectFind_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdProjectFind.Click
		Dim strProjectID As String = Nothing
		
		
		strProjectID = SelectProjectCode(0, False)
		' An empty result leaves the textbox unchanged.
		If strProjectID <> "" Then txtProject.Text = strProjectID
	End Sub
	
	Private Sub frmAddActivity_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim strSQL As String
        Dim myDataSet As New DataSet
        CenterToScreen()

        strSQL = "SELECT Code, Description FROM Lookup_ActivityTypes ORDER BY PrintSequence, Code"
        If CommonDB.OpenDataSet(strSQL, myDataSet, "LookupActivityTypes") Then
            With Me.cboActivityType
                SetDefaultBackColor(Me.cboActivityType)
                .DisplayLayout.Bands(0).ColHeadersVisible = False
                .DisplayMember = "Code"
                .ValueMember = "Code"
                .DataSource = myDataSet.Tables("LookupActivityTypes")
                .DisplayLayout.Bands(0).PerformAutoResizeColumns(True, Infragistics.Win.UltraWinGrid.PerformAutoSizeType.VisibleRows)

                ' Matches by lowercasing both sides; with no match, no row is selected.
                .SelectedRow = .Rows.SingleOrDefault(Function(row) row.GetCellValue("Code").ToString.ToLower = ActivityType.ToLower)

            End With
        End If

        _isLoading = False

    End Sub
	
	Private Sub optActCreateNo_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optActCreateNo.CheckedChanged
		If Not _isLoading Then
            If eventSender.Checked Then
                ' Both handlers apply the same rule: placement options are enabled only while
                ' Create Yes is checked.
                optActPlaceYes.Enabled = optActCreateYes.Checked
                optActPlaceNo.Enabled = optActCreateYes.Checked
                System.Windows.Forms.Application.DoEvents()
            End If
        End If
	End Sub
	
	Private Sub optActCreateYes_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optActCreateYes.CheckedChanged
        If Not _isLoading Then
            If eventSender.Checked Then
                optActPlaceYes.Enabled = optActCreateYes.Checked
                optActPlaceNo.Enabled = optActCreateYes.Checked
                System.Windows.Forms.Application.DoEvents()
            End If
        End If
	End Sub
End Class
