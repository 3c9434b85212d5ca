' Recalculates an activity edit screen held in a clsSW form object: its info labels, button and
' input states, billing locks and product and process summaries. With V_blnCheckAll true it
' rebuilds the whole screen from the current field values and database lookups. Otherwise it
' reacts only to the one column named in V_strColumnName. Each field it touches has Changed set to
' True. The PrivateContact session flag is updated before anything reads it, and for a NEW
' activity DefaultActivities runs last, after all other recalculation.
Imports CommonSystem
Imports ScreenWizard
Imports CommonDBLayer

Public Partial Module Lib_SW_Results
	''' <summary>
	''' V_strActivity is compared against LOAD, NOACT, ADD and NEW, and V_strColumnName against
	''' upper-case column names. l_ContactID is written only when V_strColumnName is CONTACTID; in
	''' every other case the caller's value is left as it was.
	''' </summary>
	Private Sub ActivitiesRecalc(ByRef Sys As clsSystem, V_blnCheckAll As Boolean, V_lngTableNumber As Int64, V_strColumnName As String, ByRef R_objSW As clsSW, V_strActivity As String, ByRef l_ContactID As Integer)

		' All three flags start False. blnAuthorization is filled by reference through
		' ValidUser(110, ...), and the other two are derived in the billing block.
		Dim blnAuthorization As Boolean
		Dim blnInvoiceManager As Boolean
		Dim blnTransNoChange As Boolean
		Dim strQuery As String = ""
		' One ArraySet is reused for the process, event and product queries, and each OpenArraySet
		' call reloads it.
		Dim LocalSet As New ArraySet
		' Stays empty and is only passed through to SetDefaultActivityDateTime.
		Dim Checkbox As New ArraySet

		blnAuthorization = False
		blnInvoiceManager = False
		blnTransNoChange = False

		' The session flag is set when a request carries PrivateContact=Y and is cleared when
		' an activity is loaded or opened with PrivateContact=N.
		If Sys.WebParent.Request.QueryString("PrivateContact") = "Y" Then
			Sys.WebParent.XSession()("PrivateContact") = True
		ElseIf V_strActivity = "LOAD" Or Sys.WebParent.Request.QueryString("PrivateContact") = "N" Then
			Sys.WebParent.XSession()("PrivateContact") = False
		End If

		If V_blnCheckAll Then
			' The query builder is switched off whenever the ValroRix security flag is False.
			If Not Sys.objSecurity.ValroRix Then
				Sys.g_blnQueryBuilder = False
			End If

			' A Message=Y request hides the reports button and also turns off the query builder,
			' whatever the security flag allowed.
			If CC(GetCgiValue(Sys, "Message")) = "Y" Then
				R_objSW.DefField("CMD_REPORTS").Visible = False
				R_objSW.DefField("CMD_REPORTS").Changed = True
				Sys.g_blnQueryBuilder = False
			End If

			' Lookups are set before the labels are built. Each label shows a single space when
			' its key is 0 or empty. Because IIf evaluates both arguments, Lookup_Label_Info is
			' still called for a zero key, and its result is then discarded.
			SetLookups(Sys, V_lngTableNumber, R_objSW)

			'contact info
			R_objSW.DefField("Lbl_Contact_Info").Value = IIf(R_objSW.DefField("ContactID").Value = 0, " ", Lookup_Label_Info(Sys, "CONTACT", "NAME_PHONE", R_objSW.DefField("ContactID").Value, R_objSW.DefField("ContactID").DefWhereClause))
			R_objSW.DefField("Lbl_Contact_Info").Changed = True

			'associate info
			R_objSW.DefField("Lbl_Associate_Info").Value = IIf(R_objSW.DefField("AssociateID").Value = 0, " ", Lookup_Label_Info(Sys, "ASSOCIATE", "NAME_ONLY", R_objSW.DefField("AssociateID").Value, R_objSW.DefField("AssociateID").DefWhereClause))
			R_objSW.DefField("Lbl_Associate_Info").Changed = True

			'attachment info
			R_objSW.DefField("Lbl_Attachment_Info").Value = IIf(R_objSW.DefField("DocumentID").Value = 0, " ", Lookup_Label_Info(Sys, "ATTACHMENT", "ATTACHMENT_DESC", R_objSW.DefField("DocumentID").Value, R_objSW.DefField("DocumentID").DefWhereClause))
			R_objSW.DefField("Lbl_Attachment_Info").Changed = True

			'project info'
			R_objSW.DefField("Lbl_Project_Info").Value = IIf(R_objSW.DefField("CategoryCode").Value = "", " ", Lookup_Label_Info(Sys, "PROJECT", "PROJECT_INFO_NO_CODE", R_objSW.DefField("CategoryCode").Value, R_objSW.DefField("CategoryCode").DefWhereClause))
			R_objSW.DefField("Lbl_Project_Info").Changed = True

			'billing invoice
			R_objSW.DefField("Lbl_Invoice_Info").Value = IIf(R_objSW.DefField("BilledInvoiceID").Value = 0, " ", Lookup_Label_Info(Sys, "INVOICE", "INVOICE_SUMMARY", R_objSW.DefField("BilledInvoiceID").Value, R_objSW.DefField("BilledInvoiceID").DefWhereClause))
			R_objSW.DefField("Lbl_Invoice_Info").Changed = True

			' With NOACT the time texts are left alone. Otherwise StartTime is filled from
			' StartDateTime only when it is empty, while EndTime is always regenerated from
			' EndDateTime.
			If V_strActivity <> "NOACT" Then
				'if start time field is empty populate start time again
				If R_objSW.DefField("StartTime").Value.ToString.Length = 0 Then
					R_objSW.DefField("StartTime").Value = SOLROTIA_AMPM(R_objSW.DefField("StartDateTime").Value, "tt")
					R_objSW.DefField("StartTime").Changed = True
				End If
				'populate end time on new and on save
				R_objSW.DefField("EndTime").Value = SOLROTIA_AMPM(R_objSW.DefField("EndDateTime").Value, "tt")
				R_objSW.DefField("EndTime").Changed = True
			End If

			'For a Follow-up Activity, show the link to the Master Activity if it exists
			R_objSW.DefField("cmdMaster").Visible = (R_objSW.DefField("Followup_ActivityID").Value > 0)
			R_objSW.DefField("cmdMaster").Changed = True

			R_objSW.DefField("cmd_recurring").Enabled = True
			R_objSW.DefField("cmd_recurring").Changed = True

			'disable start date and dur fld for recurring acts'
			R_objSW.DefField("StartTime").Enabled = (R_objSW.DefField("RecurrenceID").Value = 0)
			R_objSW.DefField("StartTime").Changed = True

			R_objSW.DefField("StartDate").Enabled = (R_objSW.DefField("RecurrenceID").Value = 0)
			R_objSW.DefField("StartDate").Changed = True

			R_objSW.DefField("DurationDays").Enabled = (R_objSW.DefField("RecurrenceID").Value = 0)
			R_objSW.DefField("DurationDays").Changed = True

			R_objSW.DefField("DurationHours").Enabled = (R_objSW.DefField("RecurrenceID").Value = 0)
			R_objSW.DefField("DurationHours").Changed = True

			R_objSW.DefField("DurationMinutes").Enabled = (R_objSW.DefField("RecurrenceID").Value = 0)
			R_objSW.DefField("DurationMinutes").Changed = True

			R_objSW.DefField("AllDayActivity").Enabled = (R_objSW.DefField("RecurrenceID").Value = 0)
			R_objSW.DefField("AllDayActivity").Changed = True

		Else
			' Changing the activity type while adding or creating an activity resets the default
			' date and time before the date/time fields are synchronised.
			If V_strColumnName = "ACTIVITYTYPE" And (V_strActivity = "ADD" Or V_strActivity = "NEW") Then
				SetDefaultActivityDateTime(Sys, R_objSW, Checkbox, False)
			End If

			' Runs for every single-column change, before the column-specific handling below, and
			' receives the changed column's name.
			SynchDateTimeFlds(R_objSW, V_strColumnName)

			Select Case V_strColumnName

				' A new contact clears the associate, document and project, then rebuilds their
				' labels, which therefore show a blank. The contact label uses NAME_ONLY here but
				' NAME_PHONE on a full refresh.
				Case "CONTACTID"
					l_ContactID = R_objSW.DefField("ContactID").Value
					R_objSW.DefField("AssociateID").Value = 0
					R_objSW.DefField("AssociateID").Changed = True
					R_objSW.DefField("DocumentID").Value = 0
					R_objSW.DefField("DocumentID").Changed = True
					R_objSW.DefField("CategoryCode").Value = ""
					R_objSW.DefField("CategoryCode").Changed = True

					R_objSW.DefField("Lbl_Contact_Info").Value = IIf(R_objSW.DefField("ContactID").Value = 0, " ", Lookup_Label_Info(Sys, "CONTACT", "NAME_ONLY", R_objSW.DefField("ContactID").Value, R_objSW.DefField("ContactID").DefWhereClause))
					R_objSW.DefField("Lbl_Contact_Info").Changed = True

					'associate info
					R_objSW.DefField("Lbl_Associate_Info").Value = IIf(R_objSW.DefField("AssociateID").Value = 0, " ", Lookup_Label_Info(Sys, "ASSOCIATE", "NAME_ONLY", R_objSW.DefField("AssociateID").Value, R_objSW.DefField("AssociateID").DefWhereClause))
					R_objSW.DefField("Lbl_Associate_Info").Changed = True

					'attachment info
					R_objSW.DefField("Lbl_Attachment_Info").Value = IIf(R_objSW.DefField("DocumentID").Value = 0, " ", Lookup_Label_Info(Sys, "ATTACHMENT", "ATTACHMENT_DESC", R_objSW.DefField("DocumentID").Value, R_objSW.DefField("DocumentID").DefWhereClause))
					R_objSW.DefField("Lbl_Attachment_Info").Changed = True

					'project info'
					R_objSW.DefField("Lbl_Project_Info").Value = IIf(R_objSW.DefField("CategoryCode").Value = "", " ", Lookup_Label_Info(Sys, "PROJECT", "PROJECT_INFO_NO_CODE", R_objSW.DefField("CategoryCode").Value, R_objSW.DefField("CategoryCode").DefWhereClause))
					R_objSW.DefField("Lbl_Project_Info").Changed = True

				Case "ASSOCIATEID"
					R_objSW.DefField("ASSOCIATEID").Changed = True

					R_objSW.DefField("Lbl_Associate_Info").Value = IIf(R_objSW.DefField("AssociateID").Value = 0, " ", Lookup_Label_Info(Sys, "ASSOCIATE", "NAME_ONLY", R_objSW.DefField("AssociateID").Value, R_objSW.DefField("AssociateID").DefWhereClause))
					R_objSW.DefField("Lbl_Associate_Info").Changed = True

				Case "DOCUMENTID"
					R_objSW.DefField("DOCUMENTID").Changed = True

					R_objSW.DefField("Lbl_Attachment_Info").Value = IIf(R_objSW.DefField("DocumentID").Value = 0, " ", Lookup_Label_Info(Sys, "ATTACHMENT", "ATTACHMENT_DESC", R_objSW.DefField("DocumentID").Value, R_objSW.DefField("DocumentID").DefWhereClause))
					R_objSW.DefField("Lbl_Attachment_Info").Changed = True

				Case "CATEGORYCODE"
					R_objSW.DefField("CATEGORYCODE").Changed = True
					'project info'
					R_objSW.DefField("Lbl_Project_Info").Value = IIf(R_objSW.DefField("CategoryCode").Value = "", " ", Lookup_Label_Info(Sys, "PROJECT", "PROJECT_INFO_NO_CODE", R_objSW.DefField("CategoryCode").Value, R_objSW.DefField("CategoryCode").DefWhereClause))
					R_objSW.DefField("Lbl_Project_Info").Changed = True

				' Only the label is rebuilt here; the billing fields are enabled or locked further
				' down when the same column name is seen.
				Case "BILLEDINVOICEID"
					R_objSW.DefField("Lbl_Invoice_Info").Value = IIf(R_objSW.DefField("BilledInvoiceID").Value = 0, " ", Lookup_Label_Info(Sys, "INVOICE", "INVOICE_SUMMARY", R_objSW.DefField("BilledInvoiceID").Value, R_objSW.DefField("BilledInvoiceID").DefWhereClause))
					R_objSW.DefField("Lbl_Invoice_Info").Changed = True
			End Select

		End If

		' Update Events Detail info 
		If V_blnCheckAll = True Then
			' The totals are zeroed and the process label blanked first, so an empty or failed
			' query leaves 0 and a space.
			R_objSW.DefField("ProductsCount").Value = 0
			R_objSW.DefField("ProductsTaxAmount").Value = 0
			R_objSW.DefField("ProductsTotalPrice").Value = 0
			R_objSW.DefField("LBL_PROCESS_INFO").Value = " "
			' The label is built in two parts. With PrintSequence 2, PercentComplete 50 and
			' EventName "Intake", the step part gives "Step #:2  ||  % Complete:50%  ||  " and the
			' event part then appends "Process Name: Intake".
			If R_objSW.DefField("EventsDetailID").Value > 0 Then
				strQuery = "SELECT EventID, PrintSequence, ActivityType, PercentComplete, DaysFromTrigger FROM Results_EventsDetail WHERE EventsDetailID = " & R_objSW.DefField("EventsDetailID").Value
				If Sys.objCommonDB.OpenArraySet(strQuery, LocalSet) Then
					If Not LocalSet.IsEmptySet Then
						R_objSW.DefField("LBL_PROCESS_INFO").Value = "Step #:" & LocalSet.DefField("PrintSequence").Value & "  ||  " & "% Complete:" & LocalSet.DefField("PercentComplete").Value & "%  ||  "
					End If
				End If
			End If
			' The event is read from the activity's own EventID, not from the EventID returned by
			' the detail query.
			If R_objSW.DefField("EventID").Value > 0 Then
				strQuery = "SELECT EventName, EventDescription FROM Results_Events WHERE EventID = " & R_objSW.DefField("EventID").Value
				If Sys.objCommonDB.OpenArraySet(strQuery, LocalSet) Then
					If Not LocalSet.IsEmptySet Then
						R_objSW.DefField("LBL_PROCESS_INFO").Value = R_objSW.DefField("LBL_PROCESS_INFO").Value & "Process Name: " & LocalSet.DefField("EventName").Value
					End If
				End If
			End If
			R_objSW.DefField("LBL_PROCESS_INFO").Changed = True

			' The aggregate has no GROUP BY, so it returns a single row; Count gives 0 for an
			' activity without products.
			strQuery = "SELECT Count(ActivitiesProductsID) As Products_Qty, Sum(TaxAmount) As Products_TaxAmount, Sum(TotalPrice) As Products_Total FROM Results_ActivitiesProducts WHERE ActivityID = " & R_objSW.DefField("ActivityID").Value
			If Sys.objCommonDB.OpenArraySet(strQuery, LocalSet) Then
				If Not LocalSet.IsEmptySet Then
					R_objSW.DefField("ProductsCount").Value = LocalSet.DefField("Products_Qty").Value
					R_objSW.DefField("ProductsTaxAmount").Value = LocalSet.DefField("Products_TaxAmount").Value
					R_objSW.DefField("ProductsTotalPrice").Value = LocalSet.DefField("Products_Total").Value
				End If
			End If
			R_objSW.DefField("ProductsCount").Changed = True
			R_objSW.DefField("ProductsTaxAmount").Changed = True
			R_objSW.DefField("ProductsTotalPrice").Changed = True
			' The label is rendered as HTML, hence the &nbsp; padding. Amounts use the current
			' culture's currency format. A total of 120.5, tax of 9.64 and 3 items give the
			' amounts as currency and "Items Count: 3".
			R_objSW.DefField("LBLTOTALPRODUCTS").Value = "Products Total (Excludes Tax): " & Format(R_objSW.DefField("ProductsTotalPrice").Value, "Currency") & "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;Tax Total: " & Format(R_objSW.DefField("ProductsTaxAmount").Value, "Currency") & "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;Items Count: " & Format(R_objSW.DefField("ProductsCount").Value, "0")
			R_objSW.DefField("LBLTOTALPRODUCTS").Changed = True
		End If

		' Contact-dependent visibility and permissions are redone on a full refresh or when the
		' contact changes. ValidUser(110, ...) sets blnAuthorization by reference.
		If V_blnCheckAll Or (V_strColumnName = "CONTACTID") Then

			Sys.objSecurity.ValidUser(110, blnAuthorization)

			'Don't share Associates/Contacts for private contacts
			If Sys.WebParent.XSession()("PrivateContact") Then
				R_objSW.DefField("LBL_CONTACT_INFO").Visible = False
				R_objSW.DefField("LBL_CONTACT_INFO").Changed = True
				R_objSW.DefField("LBL_ASSOCIATE_INFO").Visible = False
				R_objSW.DefField("LBL_ASSOCIATE_INFO").Changed = True
				R_objSW.DefField("LBL_ATTACHMENT_INFO").Visible = False
				R_objSW.DefField("LBL_ATTACHMENT_INFO").Changed = True
				R_objSW.DefField("CMDADDFOLLOWUP").Enabled = False
				R_objSW.DefField("CMDADDFOLLOWUP").Changed = True
			Else
				' When blnAuthorization is True, the follow-up and product buttons are disabled.
				' When it is False, each map button is enabled only if its contact or associate ID
				' is greater than 0.
				If blnAuthorization Then
					R_objSW.DefField("CMDADDFOLLOWUP").Enabled = False
					R_objSW.DefField("CMDADDFOLLOWUP").Changed = True
					R_objSW.DefField("CMDADDPRODUCT").Enabled = False
					R_objSW.DefField("CMDADDPRODUCT").Changed = True

				Else
					R_objSW.DefField("CMD_MAP_CNTCT_ADDR").Enabled = (R_objSW.DefField("ContactID").Value > 0)
					R_objSW.DefField("CMD_MAP_CNTCT_ADDR").Changed = True

					R_objSW.DefField("CMD_MAP_ASSOC_ADDR").Enabled = (R_objSW.DefField("AssociateID").Value > 0)
					R_objSW.DefField("CMD_MAP_ASSOC_ADDR").Changed = True

				End If
			End If
			' Associate, document and category inputs stay disabled until a contact is chosen, in
			' both the private and the non-private case.
			R_objSW.DefField("AssociateID").Enabled = (R_objSW.DefField("ContactID").Value > 0)
			R_objSW.DefField("AssociateID").Changed = True
			R_objSW.DefField("DocumentID").Enabled = (R_objSW.DefField("ContactID").Value > 0)
			R_objSW.DefField("DocumentID").Changed = True
			R_objSW.DefField("CategoryID").Enabled = (R_objSW.DefField("ContactID").Value > 0)
			R_objSW.DefField("CategoryID").Changed = True
		End If

		If V_blnCheckAll Or (V_strColumnName = "BILLEDINVOICEID") Then

			'check invoice status  
			blnInvoiceManager = Sys.objSecurity.ValidUser("&Invoices Management")
			' Once BilledInvoiceID is nonzero the activity is billed, and the billing inputs lock.
			' BillQuantity stays editable for users who pass the "&Invoices Management" check.
			blnTransNoChange = (R_objSW.DefField("BilledInvoiceID").Value = 0)
			R_objSW.DefField("BillableActivity").Enabled = blnTransNoChange
			R_objSW.DefField("BillableActivity").Changed = True

			R_objSW.DefField("BillQuantity").Enabled = (blnTransNoChange Or blnInvoiceManager)
			R_objSW.DefField("BillQuantity").Changed = True

			R_objSW.DefField("ProductCode").Enabled = blnTransNoChange
			R_objSW.DefField("ProductCode").Changed = True

			R_objSW.DefField("OverrideProductPrice").Enabled = blnTransNoChange
			R_objSW.DefField("OverrideProductPrice").Changed = True

			R_objSW.DefField("BillUnitPrice").Enabled = blnTransNoChange
			R_objSW.DefField("BillUnitPrice").Changed = True

		End If

		If V_blnCheckAll Or (V_strColumnName = "ALLDAYACTIVITY") Then

			' Any value other than "Y" after CC shows the time and duration inputs, and "Y" hides
			' all five. Changed is set on every path.
			If CC(R_objSW.DefField("AllDayActivity").Value) <> "Y" Then
				R_objSW.DefField("StartTime").Visible = True
				R_objSW.DefField("EndTime").Visible = True
				R_objSW.DefField("DurationDays").Visible = True
				R_objSW.DefField("DurationHours").Visible = True
				R_objSW.DefField("DurationMinutes").Visible = True
			Else
				R_objSW.DefField("StartTime").Visible = False
				R_objSW.DefField("EndTime").Visible = False
				R_objSW.DefField("DurationDays").Visible = False
				R_objSW.DefField("DurationHours").Visible = False
				R_objSW.DefField("DurationMinutes").Visible = False
			End If
			R_objSW.DefField("StartTime").Changed = True
			R_objSW.DefField("EndTime").Changed = True
			R_objSW.DefField("DurationDays").Changed = True
			R_objSW.DefField("DurationHours").Changed = True
			R_objSW.DefField("DurationMinutes").Changed = True
		End If

		If V_blnCheckAll Or (V_strColumnName = "BILLEDINVOICEID") Then

			'check invoice status  
			R_objSW.DefField("BillableActivity").Enabled = (R_objSW.DefField("BilledInvoiceID").Value = 0)
			R_objSW.DefField("BillableActivity").Changed = True
			R_objSW.DefField("ProductCode").Enabled = (R_objSW.DefField("BilledInvoiceID").Value = 0)
			R_objSW.DefField("ProductCode").Changed = True
			R_objSW.DefField("OverrideProductPrice").Enabled = (R_objSW.DefField("BilledInvoiceID").Value = 0)
			R_objSW.DefField("OverrideProductPrice").Changed = True

			R_objSW.DefField("BillUnitPrice").Enabled = (R_objSW.DefField("BilledInvoiceID").Value = 0)
			R_objSW.DefField("BillUnitPrice").Changed = True

		End If

		' Runs on every call, full refresh or not. With DT=Date the notes are prefixed with
		' today's short date, the user ID, " - " and a blank line; for example, user 7 gives
		' "<date> (7) - " followed by two line breaks and then the old notes.
		Select Case CC(GetCgiValue(Sys, "DT"))
			Case "Date"
				R_objSW.DefField("Notes").Value = Now.ToShortDateString & " (" & Sys.objSecurity.UserID & ") - " & vbCrLf & vbCrLf & R_objSW.DefField("Notes").Value
				R_objSW.DefField("Notes").Changed = True

		End Select

		If V_blnCheckAll Or V_strColumnName = "DURATIONDAYS" Or V_strColumnName = "DURATIONHOURS" Or V_strColumnName = "DURATIONMINUTES" Then

			' Only the first nonzero duration part is synchronised, checked in the order days,
			' hours, minutes. For example, 1 day and 3 hours syncs on DURATIONDAYS only, and if
			' all three are 0 nothing is synchronised.
			If R_objSW.DefField("DurationDays").Value > 0 Then
				SynchDateTimeFlds(R_objSW, "DURATIONDAYS")
			ElseIf R_objSW.DefField("DurationHours").Value > 0 Then
				SynchDateTimeFlds(R_objSW, "DURATIONHOURS")
			ElseIf R_objSW.DefField("DurationMinutes").Value > 0 Then
				SynchDateTimeFlds(R_objSW, "DURATIONMINUTES")
			End If

		End If

		If V_strActivity = "NEW" Then
			' Defaults for a new activity are applied after all the recalculation above, so they
			' are not overwritten by it.
			DefaultActivities(Sys, R_objSW, V_lngTableNumber, False, False)
		End If

	End Sub

End Module
