' Refreshes the project-tracking screen state held in the r_objSW field collection, and only when
' v_blnCheckAll is True; otherwise nothing changes. It shows the invoice edit button when order
' detail rows exist for the record's Code, and fills the insurance label and three link labels
' through LookupLabelInfo. It then sets the two amount fields from one invoice management security
' check. Every field it touches has Changed set to True after its value or state is set.
' v_strColumnName and v_strActivity are not read here.
Partial Module SWResults
	Private Sub RecalcTELTELINProjectTracking(ByVal v_blnCheckAll As Boolean _
			, ByVal v_strColumnName As String _
			, ByRef r_objSW As TorviLin.clsSW _
			, ByVal v_strActivity As String)

		Dim l_blnValidUser As Boolean
		Dim l_strSQL As String
		Dim l_rsCategories As CommonDBLayer.Arrayset = Nothing
		Dim l_rsSubContract As CommonDBLayer.Arrayset = Nothing

		If v_blnCheckAll = True Then

			l_strSQL = "SELECT Count(*) As CountOfRec FROM Results_OrdersDetail WHERE CategoryCode = " & WinAPIUtilities.SQLString(r_objSW.Fields("Code").Value)

			' If the count query fails to open, Visible keeps its previous value, yet Changed is
			' still set below.
			If Program.CommonDB.OpenArraySet(l_strSQL, l_rsCategories) = True Then
				r_objSW.Fields("Cmd_Edit_Invoice").Visible = l_rsCategories.Fields("CountOfRec").Value > 0
			End If

			r_objSW.Fields("Cmd_Edit_Invoice").Changed = True

			'Display the insured
			r_objSW.Fields("Lbl_Info_Insurance").Value = IIf(r_objSW.Fields("SURVEYOr_CONTACTID").Value = 0 _
																								, " " _
																								, LookupLabelInfo("CONTACT" _
																														, "TELTELIN_INSURANCE" _
																														, r_objSW.Fields("SURVEYOr_CONTACTID").Value))
			r_objSW.Fields("Lbl_Info_Insurance").Changed = True

			' Associate takes precedence over contact: associate ID 12 with contact ID 5 shows the
			' associate's name and phone. The title and client labels follow the same order.
			If r_objSW.Fields("SURVEYOr_ASSOCIATEID").Value > 0 Then
				r_objSW.Fields("Lbl_Link_Surveyor").Value = LookupLabelInfo("ASSOCIATE" _
																	 , "NAME_PHONE_TELTELIN" _
																	 , r_objSW.Fields("SURVEYOr_ASSOCIATEID").Value)
			ElseIf r_objSW.Fields("SURVEYOr_CONTACTID").Value > 0 Then
				r_objSW.Fields("Lbl_Link_Surveyor").Value = LookupLabelInfo("CONTACT" _
																	 , "NAME_PHONE_TELTELIN" _
																	 , r_objSW.Fields("SURVEYOr_CONTACTID").Value)
			Else
				' A single space, not an empty string, clears the label when both IDs are 0 or
				' less.
				r_objSW.Fields("Lbl_Link_Surveyor").Value = " "
			End If
			r_objSW.Fields("Lbl_Link_Surveyor").Changed = True

			If r_objSW.Fields("TITLE_ASSOCIATEID").Value > 0 Then
				r_objSW.Fields("Lbl_Link_Title").Value = LookupLabelInfo("ASSOCIATE" _
																	 , "NAME_PHONE_TELTELIN" _
																	 , r_objSW.Fields("TITLE_ASSOCIATEID").Value)
			ElseIf r_objSW.Fields("TITLE_CONTACTID").Value > 0 Then
				r_objSW.Fields("Lbl_Link_Title").Value = LookupLabelInfo("CONTACT" _
																	 , "NAME_PHONE_TELTELIN" _
																	 , r_objSW.Fields("TITLE_CONTACTID").Value)
			Else
				r_objSW.Fields("Lbl_Link_Title").Value = " "
			End If
			r_objSW.Fields("Lbl_Link_Title").Changed = True

			If r_objSW.Fields("CLIENT_ASSOCIATEID").Value > 0 Then
				r_objSW.Fields("Lbl_Link_Client").Value = LookupLabelInfo("ASSOCIATE" _
																	 , "NAME_PHONE_TELTELIN" _
																	 , r_objSW.Fields("CLIENT_ASSOCIATEID").Value)
			ElseIf r_objSW.Fields("CLIENT_CONTACTID").Value > 0 Then
				r_objSW.Fields("Lbl_Link_Client").Value = LookupLabelInfo("CONTACT" _
																	 , "NAME_PHONE_TELTELIN" _
																	 , r_objSW.Fields("CLIENT_CONTACTID").Value)
			Else
				r_objSW.Fields("Lbl_Link_Client").Value = " "
			End If
			r_objSW.Fields("Lbl_Link_Client").Changed = True

			' One check drives both amount fields, so they are always enabled and unmasked
			' together, or disabled and masked together.
			l_blnValidUser = Program.Security.ValidUser("&Invoices Management", False)

			r_objSW.Fields("SUBCONTRACTAMOUNT").Enabled = l_blnValidUser
			' The amount is masked for users without invoice management rights. Invoice managers
			' get the field enabled and unmasked.
			r_objSW.Fields("SUBCONTRACTAMOUNT").PasswordChar = IIf(l_blnValidUser, "", "*")
			r_objSW.Fields("SUBCONTRACTAMOUNT").Changed = True

			r_objSW.Fields("CLIENTAMOUNT").Enabled = l_blnValidUser
			r_objSW.Fields("CLIENTAMOUNT").PasswordChar = IIf(l_blnValidUser, "", "*")
			r_objSW.Fields("CLIENTAMOUNT").Changed = True

		End If


	End Sub
End Module
