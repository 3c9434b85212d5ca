' Changes an activity's Completed status from a small pop-up page, optionally asking first whether
' to detach it from its recurrence and collecting billing details. On first load, Page_Load shows
' one of three panels: the recurrence choice, the billing form, or the completion result. The
' Yes/No handler stores the choice in a hidden field and continues to CheckBillable. CheckBillable
' either fills the billing form or goes straight to UpdateCompletedStatus. UpdateCompletedStatus
' writes through clsWAM, shows a result message and votes commit or abort on the transaction
' context, and the close buttons reload the opener's list.
#Region " Imports "
Imports System.Web.UI
Imports CommonSystem
Imports ElriVia.WebActivities
#End Region

Public Class RapidComplete
Inherits XForm

#Region " Web Form Designer Generated Code "

	Protected WithEvents Form1 As System.Web.UI.HtmlControls.HtmlForm
	Public WAMActivities As clsWAM

#End Region

#Region " Page Declarations "

    ''' <summary>
    ''' Sys and the values below are set again in Page_Load on every request, postbacks included, so
    ''' the button handlers can rely on them.
    ''' </summary>
    Dim Sys As clsSystem
	Dim m_iRecurID As Integer = 0
	Dim m_strBillable As String = ""
	Dim m_strCompleted As String = ""
	Dim m_iActivityID As Integer = 0

#End Region

#Region " Web Form Controls "

    Protected WithEvents pnlRecur As System.Web.UI.WebControls.Panel
    Protected WithEvents lblRecur As System.Web.UI.WebControls.Label
    Protected WithEvents btnYes As System.Web.UI.WebControls.Button
    Protected WithEvents btnNo As System.Web.UI.WebControls.Button
    Protected WithEvents btnRecurCancel As System.Web.UI.WebControls.Button
    Protected WithEvents pnlBillable As System.Web.UI.WebControls.Panel
    Protected WithEvents lblBillable As System.Web.UI.WebControls.Label
    Protected WithEvents chkbBillable As System.Web.UI.WebControls.CheckBox
    Protected WithEvents txtbBilledHours As System.Web.UI.WebControls.TextBox
    Protected WithEvents reqtxtBilledHours As System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents txtbBillCode As System.Web.UI.WebControls.TextBox
    Protected WithEvents reqtxtbBillCode As System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents chkbOverridePrice As System.Web.UI.WebControls.CheckBox
    Protected WithEvents txtbOverrideprice As System.Web.UI.WebControls.TextBox
    Protected WithEvents rngOverridePrice As System.Web.UI.WebControls.RangeValidator
    Protected WithEvents btnSave As System.Web.UI.WebControls.Button
    Protected WithEvents btnBillCancel As System.Web.UI.WebControls.Button
    Protected WithEvents pnlCompleted As System.Web.UI.WebControls.Panel
    Protected WithEvents lblCompleted As System.Web.UI.WebControls.Label
    Protected WithEvents btnClose As System.Web.UI.WebControls.Button
    Protected WithEvents hiddenRecurID As System.Web.UI.HtmlControls.HtmlInputHidden

#End Region

#Region " Event Procs "

    Protected Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strModalScript As String

		' Without a system object or security context the user is sent to the security results
		' page and nothing else runs.
		If ResultsCommon.SetSys(Me, Sys) = False Or Sys.objSecurity Is Nothing Then
		    Response.Redirect("Results.aspx?activity=security")
		Else
			ResultsCommon.SetLicensingValues(Sys)
			m_iRecurID = Utility.NC(UtilityWeb.GetCgiValue(Sys, "RecurID"))
			m_strBillable = Utility.CC(UtilityWeb.GetCgiValue(Sys, "Billable"))
			m_strCompleted = Utility.CC(UtilityWeb.GetCgiValue(Sys, "Completed"))
			m_iActivityID = Utility.NC(UtilityWeb.GetCgiValue(Sys, "ActivityID"))

			' Panels are chosen only on the first request; afterwards the button handlers switch
			' them.
			If Page.IsPostBack = False Then
				' RecurID takes priority, e.g. RecurID=5 with Billable=Y and Completed=Y shows
				' only the recurrence panel, and billing is reached later through the Yes/No
				' handler.
				If m_iRecurID > 0 Then
					' First time through when activity has a RecurID
					pnlRecur.Visible = True
				ElseIf m_strBillable = "Y" And m_strCompleted = "Y" Then
					' First time through when activity is Completed & Billable
					pnlBillable.Visible = True
					CheckBillable(Sys)
				Else
					' First time through when activity is Pending and either
					' ** not billable or
					' ** billable and Completed is checked
					pnlCompleted.Visible = True
					UpdateCompletedStatus(Sys)
				End If
			End If

			' The modal dialog script is registered on every request, not only the first.
			strModalScript = UtilityWeb.SWModalDialogScript(Sys, "")
			ClientScript.RegisterClientScriptBlock(Page.GetType(), "ModalDialog", strModalScript)
		End If

	End Sub

	Private Sub UpdateCompletedStatus(ByVal Sys As clsSystem)
		Dim strActivityID As String
		Dim iAutoEventID As String
		Dim strBillable As String
		Dim strOverridePrice As String
		Dim WAM As clsWAM
		Dim strSQL As String

		' When Billable is checked the page validators must pass first; if they fail the method
		' returns without writing anything or setting a message.
		If chkbBillable.Checked = True Then
			Page.Validate()
			If Page.IsValid = False Then Exit Sub
		End If

		strSQL = ""
		WAM = New clsWAM
		iAutoEventID = ""
		strActivityID = m_iActivityID.ToString
		strBillable = IIf(chkbBillable.Checked = True, "Y", "N")
		strOverridePrice = IIf(chkbOverridePrice.Checked = True, "Y", "N")

		'Recurrence ID-- the user has gone through the choice dialog and made choice
		'ie. 0, this activity is no longer linked to the recurrence
		If ((hiddenRecurID.Value = "0" AndAlso (Utility.NC(UtilityWeb.GetCgiValue(Sys, "RecurID")) > 0))) Then
			strSQL = "UPDATE  Results_Activities SET RecurrenceID = 0 WHERE ActivityID = " & strActivityID
			Sys.objCommonDB.ExecuteSQL(strSQL)
			'remove the recurrence id from results_activities
		End If

		' Update the Completed status
		If WAM.UpdateCompletedFlag(Sys, strActivityID, m_strCompleted, iAutoEventID,
						Utility.DC(txtbBilledHours.Text), Utility.CC(ResultsCommon.sqlEncode(txtbBillCode.Text)),
						strBillable, strOverridePrice, Utility.DC(txtbOverrideprice.Text)) = False Then
			' On failure the message points to the error log and the transaction context is
			' aborted.
			lblCompleted.Text = "Unable to change the Completed <br>status of Activity ID " & strActivityID & "."
			lblCompleted.Text &= "<br><br>Verify the Activity details or <br> have your system administrator <br>"
			lblCompleted.Text &= "review the ValroRix error log in <br> the Results/Temp folder on the web server."
			System.EnterpriseServices.ContextUtil.SetAbort()
		Else
			' The auto event message appears only when completing and a non-blank event ID is
			' present after the update call.
			If iAutoEventID.Trim.Length > 0 And m_strCompleted = "Y" Then
				lblCompleted.Text = "Auto Event " & iAutoEventID & " has been created."
			End If
			If Utility.CC(lblCompleted.Text).Trim.Length > 0 Then
				lblCompleted.Text += "<br><br>"
			End If
			' A non-positive hidden value appends the single-activity message, while a positive
			' one (Yes was clicked) replaces the whole label, e.g. hidden "12" shows only the
			' recurrence message and drops any auto event text.
			If Utility.NC(hiddenRecurID.Value) <= 0 Then
				lblCompleted.Text &= "The status of Activity ID " & strActivityID _
					& " has <br> been changed to " & IIf(m_strCompleted = "Y", "Completed", "Pending") & "."
			Else
				lblCompleted.Text = "The status of all Activities in this Recurrence <br> " _
					& "has been changed to " & IIf(m_strCompleted = "Y", "Completed", "Pending") & "."
			End If
			System.EnterpriseServices.ContextUtil.SetComplete()
		End If

		WAM = Nothing
	End Sub

	Private Sub chkbOverridePrice_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkbOverridePrice.CheckedChanged
		' Keeps the override amount box editable only while the override checkbox is ticked.
		txtbOverrideprice.Enabled = chkbOverridePrice.Checked
	End Sub

	Private Sub chkbBillable_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkbBillable.CheckedChanged
		' Enable/Disable the Billable Hours and Billing Code text boxes
		' and Price Override checkbox according to whether the Billable checkbox is checked
		txtbBillCode.Enabled = chkbBillable.Checked
		txtbBilledHours.Enabled = chkbBillable.Checked
		chkbOverridePrice.Enabled = chkbBillable.Checked
		txtbOverrideprice.Enabled = chkbBillable.Checked
	End Sub

	''' <summary>
	''' Tests the same condition as Page_Load again because this method is also reached from the
	''' Yes/No handler, where billing state has not been checked yet.
	''' </summary>
	Private Sub CheckBillable(ByVal Sys As clsSystem)

		' Only verify billing info if the activity is completed and billable
		If m_strBillable = "Y" And m_strCompleted = "Y" Then
			pnlBillable.Visible = True
			Dim strBillCode As String = ""
			Dim decBilledHours As Decimal = 0
			Dim bOverridePrice As Boolean = False
			Dim decPriceOverrideAmount As Decimal = 0
			Dim wam As New clsWAM

			' The controls are filled only when GetBillingInfo returns True; otherwise they keep
			' their markup defaults.
			If wam.GetBillingInfo(Sys, m_iActivityID, strBillCode, decBilledHours, bOverridePrice, decPriceOverrideAmount) Then
				' m_strBillable is always "Y" inside this branch, so this always ticks the box.
				chkbBillable.Checked = IIf(m_strBillable = "Y", True, False)
				txtbBillCode.Text = strBillCode
				txtbBilledHours.Text = decBilledHours.ToString
				chkbOverridePrice.Checked = bOverridePrice
				'Set label visibility and values.
				If chkbOverridePrice.Checked Then
					txtbOverrideprice.Text = decPriceOverrideAmount.ToString
				Else
					' With no override the amount box stays empty and disabled, and that empty
					' text is what UpdateCompletedStatus later passes as the override amount.
					txtbOverrideprice.Enabled = False
				End If
			End If
			wam = Nothing
		Else
			pnlCompleted.Visible = True
			UpdateCompletedStatus(Sys)
		End If
	End Sub

    Protected Sub btnSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSave.Click
		' Stops while billable details are invalid; UpdateCompletedStatus runs Page.Validate again
		' before writing.
		If chkbBillable.Checked AndAlso Page.IsValid = False Then Exit Sub
		pnlBillable.Visible = False
		pnlCompleted.Visible = True

		UpdateCompletedStatus(Sys)
	End Sub

	Protected Sub btnNo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnNo.Click, btnYes.Click
		pnlRecur.Visible = False
		' Yes and No share this handler and are told apart by button text; No stores 0 so the link
		' is cleared later, and Yes stores the RecurID so the all-activities message is shown.
		If sender.text = "No" Then 'activity being taken out of a recurrence is disassociated with the recurrence
			hiddenRecurID.Value = 0
		Else
			hiddenRecurID.Value = Utility.NC(UtilityWeb.GetCgiValue(Sys, "RecurID"))
		End If
		CheckBillable(Sys)
	End Sub

    Protected Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click, btnRecurCancel.Click, btnBillCancel.Click
        Dim sRedirectScript As String
        Dim strListURL As String

        ' Reload the activity list in the opener window and close this one
        strListURL = Sys.SWServerName & "WAMActivities.aspx?UserString=" & Sys.objSecurity.UserString
        ' Shared by Close and both Cancel buttons: it sends the opener's parent to the activity
        ' list for the current user string and closes this window.
        sRedirectScript = "<script language=""javascript"">window.opener.parent.location.href=""" & strListURL & """;window.close();" & "</script>"

        ClientScript.RegisterClientScriptBlock(Page.GetType(), "parentwindow", sRedirectScript)
    End Sub
#End Region

End Class
