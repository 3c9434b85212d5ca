' Refreshes the derived on-screen state of a clsSW record after a load or a column edit, choosing
' the work by table number. Some tables are passed to dedicated Recalc routines, which get the
' same flags, column name and activity. The others are handled inline: label fields are filled
' from LookupLabelInfo, fields are enabled, disabled, shown, hidden or masked, and each altered
' field is then marked Changed = True. Most inline work runs only when v_blnCheckAll is set. Table
' 6's colour sample also runs when only DEFAULTCOLORINCALENDAR changed, and tables 83 and payments
' act on every call.
Option Strict Off
Option Explicit On

Imports Infragistics.Win.UltraWinGrid
Imports Microsoft.VisualBasic.Compatibility
Imports Results.SWUtilities
Imports ResultsBusinessLogic
Imports Results.clsResultTable
Imports Results.clsResultColumn
Imports TorviLin

Partial Module SWResults

	Public Sub SWReCalc(v_lngTableNumber As Integer, v_blnCheckAll As Boolean, v_strColumnName As String, ByRef r_objSW As clsSW, v_strActivity As String)

		' Read back only after Security.ValidUser in the table 44 branch, and nowhere else.
		Dim v_blncompfullcommission As Boolean
		Dim v_strSQL As String

		Dim v_arsSW_Contacts As CommonDBLayer.Arrayset = Nothing
		Dim v_arsSW_Projects As CommonDBLayer.Arrayset = Nothing

		' Select Case runs only the first branch that matches, and a table number that matches no
		' branch leaves r_objSW untouched.
		Select Case v_lngTableNumber

			' Three table numbers share RecalcContacts, so the table number is passed on for that
			' routine to tell them apart.
			Case Is = G_con_intTableContacts, 130, 127
				RecalcContacts(v_blnCheckAll, v_strColumnName, r_objSW, v_strActivity, v_lngTableNumber)
			Case Is = 206
				If v_blnCheckAll Then
					With r_objSW
						' The contact can be picked only while none is set: ContactID 0 gives
						' Enabled True, and any set ID such as 512 locks it.
						.Fields("CONTACTID").Enabled = (.Fields("CONTACTID").Value = 0)
						.Fields("CONTACTID").Changed = True

						.Fields("Lbl_Contact_Info").Value = LookupLabelInfo("CONTACT_FENMEDOR", "NAME_ADDRESS_FENMEDOR", .Fields("ContactID").Value)
						.Fields("Lbl_Contact_Info").Changed = True
					End With
				End If
			' v_blnCheckAll is tested inside the isDORLEDEX check, so neither flag alone triggers
			' the refresh.
			Case Is = G_con_intTableContactAssociates
				' With isDORLEDEX set, this table gets no refresh at all.
				If Not isDORLEDEX Then
					If v_blnCheckAll Then
						With r_objSW
							.Fields("CONTACTID").Enabled = (.Fields("CONTACTID").Value = 0)
							.Fields("CONTACTID").Changed = True
							.Fields("Lbl_Contact_Info").Value = LookupLabelInfo("CONTACT", "NAME_ADDRESS", .Fields("ContactID").Value)
							.Fields("Lbl_Contact_Info").Changed = True
						End With
					End If
				End If
			Case Is = G_con_intTableActivities, 90, G_con_intTableActivityServices
				RecalcActivities(v_blnCheckAll, v_strColumnName, r_objSW, v_strActivity, v_lngTableNumber)
			Case Is = G_con_intTableDocuments
				If v_blnCheckAll Then
					With r_objSW
						' VB's IIf evaluates both arms, so LookupLabelInfo is still called when
						' ContactID is 0; its result is discarded and a single space is shown
						' instead.
						.Fields("Lbl_Contact_Info").Value = IIf(.Fields("ContactID").Value = 0, " ", LookupLabelInfo("CONTACT", "NAME_ADDRESS", .Fields("ContactID").Value))
						.Fields("Lbl_Contact_Info").Changed = True


						' This tests the value of the documents-table constant itself, not
						' v_lngTableNumber, and And evaluates both operands.
						If isLAFAFSI And G_con_intTableDocuments = 156 Then
							.Fields("Lbl_Associate_Info").Value = IIf(.Fields("AssociateID").Value = 0, " ", LookupLabelInfo("ASSOCIATE", "DISPLAYNAME", .Fields("AssociateID").Value))
							.Fields("Lbl_Associate_Info").Changed = True
						End If

					End With
				End If

			Case Is = 44
				If v_blnCheckAll Then
					With r_objSW
						.Fields("Lbl_Contact_Info").Value = IIf(.Fields("ContactID").Value = 0, " ", LookupLabelInfo("CONTACT", "NAME_ADDRESS", .Fields("ContactID").Value))
						.Fields("Lbl_Contact_Info").Changed = True

						.Fields("Lbl_Supplier_Info").Value = IIf(.Fields("SupplierID").Value = 0, " ", LookupLabelInfo("CONTACT", "NAME_ADDRESS_PHONE", .Fields("SupplierID").Value))
						.Fields("Lbl_Supplier_Info").Changed = True

						' CategoryCode is a string key, so an empty string rather than 0 marks "no
						' project".
						.Fields("Lbl_Project_Info").Value = IIf(.Fields("CategoryCode").Value = "", " ", LookupLabelInfo("PROJECT", "PROJECT_INFO_NO_CODE", .Fields("CategoryCode").Value))
						.Fields("Lbl_Project_Info").Changed = True

						' A non-blank QBI_ListID gets a QuickBooks note. An import date, when
						' present, wins over the export date, so a record with both shows only
						' "Imported from QB on:".
						If Len(Trim(.Fields("QBI_ListID").Value)) > 0 Then
							If Not IsEmptyDate(.Fields("QBI_ImportOn").Value) Then
								.Fields("LBl_QBI_INFO").Value = "Imported from QB on: " & VB6.Format(.Fields("QBI_ImportOn").Value, Sys.Configuration.GridsFormatDate)
							Else
								.Fields("LBl_QBI_INFO").Value = "Exported to QB on: " & VB6.Format(.Fields("QBI_ExportOn").Value, Sys.Configuration.GridsFormatDate)
							End If
						Else
							.Fields("LBl_QBI_INFO").Value = " "
						End If
						.Fields("LBl_QBI_INFO").Changed = True


						' Cost is masked with "*" whenever the full refresh runs, whatever the
						' outcome of the permission check below.
						.Fields("Cost").PasswordChar = "*"
						.Fields("Cost").Changed = True

						' ViewOnly is cleared only when ValidUser returns True and the flag comes
						' back False. In every other outcome ViewOnly keeps its current value.
						If Security.ValidUser("P&roducts && Pricing Management", v_blncompfullcommission) Then
							If v_blncompfullcommission = False Then
								r_objSW.ViewOnly = False
							End If
						End If
					End With
				End If

			Case 42 'Invoice Detail Table
				If v_blnCheckAll Then
					With r_objSW
						.Fields("Lbl_Contact_Info").Value = IIf(.Fields("ContactID").Value = 0, " ", LookupLabelInfo("CONTACT", "NAME_ADDRESS", .Fields("ContactID").Value))
						.Fields("Lbl_Contact_Info").Changed = True

						.Fields("Lbl_Invoice_Info").Value = IIf(.Fields("BilledInvoiceID").Value = 0, " ", LookupLabelInfo("INVOICE", "INVOICE", .Fields("BilledInvoiceID").Value))
						.Fields("Lbl_Invoice_Info").Changed = True

						.Fields("Lbl_Project_Info").Value = IIf(.Fields("CategoryCode").Value = "", " ", LookupLabelInfo("PROJECT", "PROJECT_INFO_NO_CODE", .Fields("CategoryCode").Value))
						.Fields("Lbl_Project_Info").Changed = True

						' The payee name is filled only when an ID exists and the name is blank,
						' so a typed name is never overwritten. Example: EXPENSEPAIDTOID 12 with
						' an empty EXPENSEPAIDTO runs the query for contact 12.
						If .Fields("EXPENSEPAIDTOID").Value > 0 And Len(Trim(.Fields("EXPENSEPAIDTO").Value)) = 0 Then
							v_strSQL = "SELECT DisplayName FROM Results_Contacts WHERE ContactID = " & .Fields("EXPENSEPAIDTOID").Value
							' If the query fails or returns no row, EXPENSEPAIDTO stays blank and
							' is not marked Changed.
							If CommonDB.OpenArraySet(v_strSQL, v_arsSW_Contacts) Then
								If Not v_arsSW_Contacts.IsEmptySet() Then
									.Fields("EXPENSEPAIDTO").Value = v_arsSW_Contacts.Fields("DisplayName").Value
									.Fields("EXPENSEPAIDTO").Changed = True
								End If
							End If
						End If
					End With
				End If
			Case 43
				RecalcOrders(v_blnCheckAll, v_strColumnName, r_objSW, v_strActivity)

			Case Is = 45, 74
				RecalcOrdersDetail(v_blnCheckAll, v_strColumnName, r_objSW, v_strActivity, v_lngTableNumber)
			Case Is = G_con_intTableQuotes
				RecalcQuotes(v_blnCheckAll, v_strColumnName, r_objSW, v_strActivity)
			Case Is = 97
				RecalcQuotesDetail(v_blnCheckAll, v_strColumnName, r_objSW, v_strActivity, v_lngTableNumber)
			Case Is = 124
				RecalcSalesOrders(v_blnCheckAll, v_strColumnName, r_objSW, v_strActivity)
			Case Is = 123, 74
				RecalcSalesOrdersDetail(v_blnCheckAll, v_strColumnName, r_objSW, v_strActivity, v_lngTableNumber)
			Case Is = 126
				RecalcPurchaseOrders(v_blnCheckAll, v_strColumnName, r_objSW, v_strActivity)
			Case Is = 125, 74
				RecalcPurchaseOrdersDetail(v_blnCheckAll, v_strColumnName, r_objSW, v_strActivity, v_lngTableNumber)
			Case Is = G_con_intTablePayments
				RecalcPayments(v_blnCheckAll, v_strColumnName, r_objSW, v_strActivity)
				' The reference is masked after RecalcPayments on every call, not just on a full
				' refresh.
				With r_objSW
					.Fields("PaymentReference").PasswordChar = "*"
					.Fields("PaymentReference").Changed = True
				End With
			Case 26
				If v_blnCheckAll Then
					With r_objSW

						' CategoryCode can be edited only once a contact is chosen; ContactID
						' itself is always enabled here.
						If .Fields("ContactID").Value = 0 Then
							.Fields("CategoryCode").Enabled = False
						Else
							.Fields("CategoryCode").Enabled = True
						End If
						.Fields("CategoryCode").Changed = True
						.Fields("CMD_LINK_Contact").Visible = True
						.Fields("CMD_LINK_Contact").Changed = True
						.Fields("ContactID").Enabled = True
						.Fields("ContactID").Changed = True
						.Fields("Lbl_Contact_Info").Value = IIf(.Fields("ContactID").Value = 0, " ", LookupLabelInfo("CONTACT", "NAME_PHONE", .Fields("ContactID").Value))
						.Fields("Lbl_Contact_Info").Changed = True

						.Fields("Lbl_Invoice_Info").Value = IIf(.Fields("BilledInvoiceID").Value = 0, " ", LookupLabelInfo("INVOICE", "INVOICE_SUMMARY", .Fields("BilledInvoiceID").Value))
						.Fields("Lbl_Invoice_Info").Changed = True
					End With
				End If

			Case Is = 137

				' With isObraLix set, table 137 gets no refresh at all.
				If v_blnCheckAll And Not isObraLix Then
					With r_objSW
						' The reverse relation type is editable only while adding or copying; any
						' other activity, such as an edit, locks it.
						If v_strActivity <> "ADD" And v_strActivity <> "COPY" Then
							.Fields("RELATIONTYPEREVERSE").Enabled = False
						Else
							.Fields("RELATIONTYPEREVERSE").Enabled = True
						End If
						.Fields("RELATIONTYPEREVERSE").Changed = True


						' Both lines of the contact label are blank spaces when RelationWith is 0.
						.Fields("Lbl_Contact_Info").Value = IIf(.Fields("RelationWith").Value = 0, " ", LookupLabelInfo("CONTACT", "DISPLAYNAME", .Fields("RelationWith").Value))
						.Fields("Lbl_Contact_Info2").Value = IIf(.Fields("RelationWith").Value = 0, " ", LookupLabelInfo("CONTACT", "ADDRESS_AND_PHONE", .Fields("RelationWith").Value))

						.Fields("Lbl_Contact_Info").Changed = True
						.Fields("Lbl_Contact_Info2").Changed = True


						.Fields("Lbl_Associate_Info").Value = IIf(.Fields("RelationWithAssociate").Value = 0, " ", LookupLabelInfo("ASSOCIATE", "DISPLAYNAME", .Fields("RelationWithAssociate").Value))
						.Fields("Lbl_Associate_Info2").Value = IIf(.Fields("RelationWithAssociate").Value = 0, " ", LookupLabelInfo("ASSOCIATE", "ADDRESS_AND_PHONE", .Fields("RelationWithAssociate").Value))

						.Fields("Lbl_Associate_Info").Changed = True
						.Fields("Lbl_Associate_Info2").Changed = True
					End With
				End If

			Case Is = 6
				' Runs on a full refresh or when just this column changed. The remaining table 6
				' work needs v_blnCheckAll.
				If v_blnCheckAll OrElse v_strColumnName = "DEFAULTCOLORINCALENDAR" Then
					' Valid values are 1 to 16777215 (0xFFFFFF), read as OLE colours with red in
					' the low byte, so 255 shows red. Zero, negatives and larger values fall back
					' to white, not black.
					If r_objSW.Fields("DefaultColorInCalendar").Value > 0 AndAlso r_objSW.Fields("DefaultColorInCalendar").Value <= 16777215 Then
						r_objSW.Fields("LBl_COLORSAMPLE").BackColor = System.Drawing.ColorTranslator.FromOle(CInt(r_objSW.Fields("DefaultColorInCalendar").Value))
					Else
						r_objSW.Fields("LBl_COLORSAMPLE").BackColor = System.Drawing.ColorTranslator.FromOle(16777215)
					End If
					r_objSW.Fields("LBl_COLORSAMPLE").Changed = True
				End If

				If v_blnCheckAll Then
					With r_objSW
						' The attachment label follows the same rule as the others: DocumentID 0
						' shows a single space.
						.Fields("Lbl_Attachment_Info").Value = IIf(.Fields("DocumentID").Value = 0, " ", LookupLabelInfo("ATTACHMENT", "ATTACHMENT_DESC", .Fields("DocumentID").Value))
						.Fields("Lbl_Attachment_Info").Changed = True
					End With
				End If

			Case Is = 71
				RecalcTELTELINProjectTracking(v_blnCheckAll, v_strColumnName, r_objSW, v_strActivity)
			' Projects and table 89 share one routine, which gets the table number; table 71 above
			' uses its own routine.
			Case Is = G_con_intTableProjects, 89
				RecalcProjectTracking(v_blnCheckAll, v_strColumnName, r_objSW, v_strActivity, v_lngTableNumber)

			Case Is = 83
				' The cmdEvent button is hidden on every call for table 83, whatever v_blnCheckAll
				' and the column name are.
				r_objSW.Fields("cmdEvent").Visible = False
				r_objSW.Fields("cmdEvent").Changed = True
		End Select

	End Sub

End Module
