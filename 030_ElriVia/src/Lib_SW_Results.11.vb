' Adjusts the controls of a record form after recalculation, choosing the work by a numeric table
' number. Most cases first hand the form object to a table-specific Recalc routine, passing along
' the same arguments. The code then sets Visible, Enabled, Value, Label or PasswordChar on named
' controls and marks each control with Changed. Whether the return button shows mostly follows
' ApplyChildWindowSettings. Request values such as TS, WAM, Message and FormOnly pick other
' variants, and Session=CLEAR empties the web session before any table work runs.
Option Explicit On

Imports Crystal_Web
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports Microsoft.VisualBasic
Imports Results

Partial Module Lib_SW_Results

    ''' <summary>
    ''' R_objSW is late-bound and indexed by control name, so each name used must resolve to a
    ''' control carrying the properties set here. A table number not listed in the Select changes
    ''' nothing on the form, though the session clear may still have run.
    ''' </summary>
    Public Sub SWReCalc(ByRef Sys As CommonSystem.clsSystem, ByVal v_lngTableNumber As Long, ByVal v_blnCheckAll As Boolean, ByVal v_StrColumnName As String, ByRef R_objSW As Object, ByVal v_strActivity As String)

        'Reset what was in session
        If Utility.CC(UtilityWeb.GetCgiValue(Sys, "Session")) = "CLEAR" Then
            Sys.WebParent.Session.RemoveAll()
        End If

        Select Case v_lngTableNumber

            Case 64
                RecalcContacts(Sys, v_blnCheckAll, v_StrColumnName, R_objSW, v_strActivity)
                ' The return button's visibility is the ApplyChildWindowSettings result itself.
                ' The attachment and notes date/time buttons are always hidden for this table.
                R_objSW("CMDRETURN").Visible = ApplyChildWindowSettings(Sys, False, True)
                R_objSW("CMDRETURN").Changed = True

                R_objSW("CMD_OPEN_ATTACH").Visible = False
                R_objSW("CMD_OPEN_ATTACH").Changed = True

                R_objSW("CMD_NOTES_DATE").Visible = False
                R_objSW("CMD_NOTES_DATE").Changed = True
                R_objSW("CMD_NOTES_TIME").Visible = False
                R_objSW("CMD_NOTES_TIME").Changed = True

            Case 65
                RecalcContactAssociates(Sys, v_blnCheckAll, v_StrColumnName, R_objSW, v_strActivity)
                ' In a child window the return button replaces the contact button. Otherwise only
                ' the return button is hidden, and the contact button keeps whatever state it had.
                If ApplyChildWindowSettings(Sys, False, True) Then
                    R_objSW("CMDRETURN").Visible = True
                    R_objSW("CMDRETURN").Changed = True
                    R_objSW("CMDCONTACT").Visible = False
                    R_objSW("CMDCONTACT").Changed = True
                Else
                    R_objSW("CMDRETURN").Visible = False
                    R_objSW("CMDRETURN").Changed = True
                End If

            Case 57
                RecalcActivities(Sys, v_blnCheckAll, v_StrColumnName, R_objSW, v_strActivity)
                If ApplyChildWindowSettings(Sys, False, True) Then
                    ' TS=Y, compared after ToUpper and Trim, turns the form into a read-only
                    ' summary view. Reports is hidden, the add/edit and letters buttons are
                    ' disabled, and cmdContact becomes a "Return to Summary" button with the same
                    ' Label and Value.
                    If Utility.CC(UtilityWeb.GetCgiValue(Sys, "TS")).ToUpper.Trim = "Y" Then
                        R_objSW("CMDRETURN").Visible = False
                        R_objSW("CMD_Reports").Visible = False
                        R_objSW("CMD_Reports").Changed = True

                        R_objSW("CMD_AddEdit_Associate").Enabled = False
                        R_objSW("CMD_AddEdit_Associate").Changed = True
                        R_objSW("CMD_AddEdit_Contact").Enabled = False
                        R_objSW("CMD_AddEdit_Contact").Changed = True
                        R_objSW("CMD_AddEdit_Attachment").Enabled = False
                        R_objSW("CMD_AddEdit_Attachment").Changed = True
                        R_objSW("CMD_AddEdit_Project").Enabled = False
                        R_objSW("CMD_AddEdit_Project").Changed = True
                        R_objSW("CMDLetters").Enabled = False
                        R_objSW("CMDLetters").Changed = True

                        R_objSW("cmdContact").Visible = True
                        R_objSW("cmdContact").Label = "Return to Summary"
                        R_objSW("cmdContact").Value = "Return to Summary"
                        R_objSW("cmdContact").Changed = True
                    Else
                        R_objSW("CMDRETURN").Value = "Close"
                        R_objSW("CMDReturn").Enabled = True
                    End If
                    R_objSW("CMDPROJECT").Visible = False
                    R_objSW("CMDPROJECT").Changed = True

                ElseIf Not Utility.CC(UtilityWeb.GetCgiValue(Sys, "WAM")).ToUpper = "TRUE" Then
                    R_objSW("CMDRETURN").Visible = False
                Else
                    ' A non-empty NewActivityWindow session item hides the return button.
                    ' Otherwise the button is relabelled "Return to WAM". CMDPROJECT is hidden
                    ' either way.
                    If Utility.CC(Sys.WebParent.Session.Item("NewActivityWindow")) <> "" Then
                        R_objSW("CMDRETURN").Visible = False
                        R_objSW("CMDPROJECT").Visible = False
                        R_objSW("CMDPROJECT").Changed = True
                    Else
                        R_objSW("CMDRETURN").Value = "Return to WAM"
                        R_objSW("CMDPROJECT").Visible = False
                        R_objSW("CMDPROJECT").Changed = True
                    End If
                End If
                ' One Changed flag here covers every CMDRETURN update made in the branches above.
                R_objSW("CMDRETURN").Changed = True

                ' Message=Y runs after the branches above and overrides their label and enabled
                ' state but not visibility. For example, outside a child window with no WAM value
                ' and Message=Y, CMDRETURN is enabled and reads "Close" but stays hidden.
                If Utility.CC(UtilityWeb.GetCgiValue(Sys, "Message")) = "Y" Then
                    R_objSW("CMD_REPORTS").Visible = False
                    R_objSW("CMD_REPORTS").Changed = True

                    R_objSW("CMDLetters").Visible = False
                    R_objSW("CMDLetters").Changed = True

                    R_objSW("CMDReturn").Enabled = True
                    R_objSW("CMDReturn").Value = "Close"
                    R_objSW("CMDReturn").Changed = True
                End If

                R_objSW("CMDNOWStart").Visible = False
                R_objSW("CMDNOWStart").Changed = True
                R_objSW("CMDNOWEnd").Visible = False
                R_objSW("CMDNOWEnd").Changed = True

                R_objSW("CMD_NOTES_DATE").Visible = False
                R_objSW("CMD_NOTES_DATE").Changed = True
                R_objSW("CMD_NOTES_TIME").Visible = False
                R_objSW("CMD_NOTES_TIME").Changed = True
                ' The invoice field needs both ValidUser(410, False) and the "PRO" module. And
                ' does not short-circuit, so both checks always run. The info label depends on the
                ' security check alone.
                R_objSW("BILLEDINVOICEID").Enabled = Sys.objSecurity.ValidUser(410, False) And IsModuleInstalled(Sys, "PRO", False)
                If Not R_objSW("BILLEDINVOICEID").Enabled Then
                    R_objSW("Billedinvoiceid").Label = "Invoice Number"
                End If
                R_objSW("BILLEDINVOICEID").Changed = True
                R_objSW("LBL_INVOICE_INFO").Visible = Sys.objSecurity.ValidUser(410, False)
                R_objSW("LBL_INVOICE_INFO").Changed = True

            ' The label, document and invoice work below runs only when v_blnCheckAll is set. The
            ' return/contact buttons are handled on every call.
            Case 59, 60, 66
                If v_blnCheckAll Then
                    ' IIf evaluates both branches, so Lookup_Label_Info is called even when
                    ' ContactID is 0. Its result is then discarded in favour of a single space.
                    R_objSW("Lbl_Contact_Info").Value = IIf(R_objSW("ContactID").Value = 0, " ", Lookup_Label_Info(Sys, "CONTACT", "NAME_PHONE", R_objSW("ContactID").Value))
                    R_objSW("Lbl_Contact_Info").Changed = True

                    If v_lngTableNumber = 66 Then
                        ' The open-document button needs LocationType W, S or D and a non-empty
                        ' Location. For example, LocationType "S" with an empty Location first
                        ' enables the button, then disables it on the next line.
                        R_objSW("CMD_OPEN_DOC").Enabled = (R_objSW("LocationType").Value = "W" Or R_objSW("LocationType").Value = "S" Or R_objSW("LocationType").Value = "D")
                        If R_objSW("CMD_OPEN_DOC").Enabled Then R_objSW("CMD_OPEN_DOC").Enabled = Len(R_objSW("Location").Value) > 0
                        R_objSW("CMD_OPEN_DOC").Changed = True
                    End If

                    If v_lngTableNumber = 59 Then
                        R_objSW("Lbl_Invoice_Info").Value = IIf(R_objSW("BilledInvoiceID").Value = 0, " ", Lookup_Label_Info(Sys, "INVOICE", "INVOICE", R_objSW("BilledInvoiceID").Value))
                        R_objSW("Lbl_Invoice_Info").Changed = True
                        ' The invoice picker starts disabled and is enabled only for a positive
                        ' ContactID. Its lookup is then filtered to that contact, e.g. ContactID
                        ' 12 gives "Results_Orders.ContactID=12". With ContactID 0, DefWhereClause
                        ' is left unchanged.
                        R_objSW("BilledInvoiceID").Enabled = False
                        If R_objSW("ContactID").Value > 0 Then
                            R_objSW("BilledInvoiceID").DefWhereClause = "Results_Orders.ContactID=" & R_objSW("ContactID").Value
                            R_objSW("BilledInvoiceID").Enabled = True
                        End If
                        R_objSW("BilledInvoiceID").Changed = True
                    End If

                    If v_lngTableNumber = 60 Then
                        R_objSW("Lbl_Supplier_Info").Value = IIf(R_objSW("SupplierID").Value = 0, " ", Lookup_Label_Info(Sys, "CONTACT", "NAME_ADDRESS_PHONE", R_objSW("SupplierID").Value))
                        R_objSW("Lbl_Supplier_Info").Changed = True
                        ' Cost is shown masked with asterisks.
                        R_objSW("Cost").PasswordChar = "*"
                        R_objSW("Cost").Changed = True
                    End If
                End If

                If ApplyChildWindowSettings(Sys, False, True) Then
                    R_objSW("CMDRETURN").Visible = True
                    R_objSW("CMDRETURN").Changed = True
                    R_objSW("CMDCONTACT").Visible = False
                    R_objSW("CMDCONTACT").Changed = True

                    If v_lngTableNumber = 66 Then
                        R_objSW("CMDPROJECTS").Visible = False
                        R_objSW("CMDPROJECTS").Changed = True
                    End If
                Else
                    R_objSW("CMDRETURN").Visible = False
                    R_objSW("CMDRETURN").Changed = True
                End If

                ' For table 60, RecalcProducts runs after this case's own control changes, whereas
                ' other cases call their Recalc routine first.
                If v_lngTableNumber = 60 Then
                    Call RecalcProducts(Sys, v_blnCheckAll, v_StrColumnName, R_objSW, v_strActivity)
                End If

            Case 62
                RecalcOrders(Sys, v_blnCheckAll, v_StrColumnName, R_objSW, v_strActivity)
                If ApplyChildWindowSettings(Sys, False, True) Then
                    R_objSW("CMDRETURN").Visible = True
                    R_objSW("CMDRETURN").Changed = True
                    R_objSW("CMDCONTACT").Visible = False
                    R_objSW("CMDCONTACT").Changed = True
                Else
                    R_objSW("CMDRETURN").Visible = False
                    R_objSW("CMDRETURN").Changed = True
                End If
                R_objSW("CMDPROJECTS").Visible = False
                R_objSW("CMDPROJECTS").Changed = True

            Case 63
                ' RecalcOrdersDetail serves both table 63 and table 74, so the table number is
                ' passed to it explicitly.
                RecalcOrdersDetail(Sys, 63, v_blnCheckAll, v_StrColumnName, R_objSW, v_strActivity)
                If ApplyChildWindowSettings(Sys, False, True) Then
                    R_objSW("CMDRETURN").Visible = True
                    R_objSW("CMDRETURN").Changed = True
                    R_objSW("CMDINVOICE").Visible = False
                    R_objSW("CMDINVOICE").Changed = True

                    R_objSW("CMDCONTACT").Visible = False
                    R_objSW("CMDCONTACT").Changed = True

                Else
                    R_objSW("CMDRETURN").Visible = False
                    R_objSW("CMDRETURN").Changed = True
                End If

            Case 74
                RecalcOrdersDetail(Sys, 74, v_blnCheckAll, v_StrColumnName, R_objSW, v_strActivity)

                ' The net effect of these two lines is a visible report button. No Changed flag is
                ' set for it here.
                R_objSW("CMD_Report").Visible = False
                R_objSW("CMD_Report").Visible = True

                ' A blank OrderedDate, measured after conversion by Utility.CC, defaults to
                ' today's date with no time part. A date already filled in is kept.
                If Utility.CC(R_objSW("OrderedDate").Value).Length = 0 Then
                    R_objSW("OrderedDate").Value = Now.Date
                    R_objSW("OrderedDate").Changed = True
                End If


                R_objSW("CHKMYPRODUCTS").Visible = False
                R_objSW("CHKMYPRODUCTS").Changed = True

                ' Unlike the other cases, the return button here is always shown, whatever
                ' ApplyChildWindowSettings would return, and is labelled "Return to Activity".
                R_objSW("CMDRETURN").Visible = True
                R_objSW("CMDRETURN").Value = "Return to Activity"
                R_objSW("CMDRETURN").Changed = True

            Case 61
                RecalcPayments(Sys, v_blnCheckAll, v_StrColumnName, R_objSW, v_strActivity)
                ' The payment reference is masked with asterisks before the child-window handling
                ' runs.
                R_objSW("PaymentReference").PasswordChar = "*"
                R_objSW("PaymentReference").Changed = True

                If ApplyChildWindowSettings(Sys, False, True) Then
                    R_objSW("CMDRETURN").Visible = True
                    R_objSW("CMDRETURN").Changed = True
                    R_objSW("CMDINVOICE").Visible = False
                    R_objSW("CMDINVOICE").Changed = True

                    R_objSW("CMDCONTACT").Visible = False
                    R_objSW("CMDCONTACT").Changed = True

                Else
                    R_objSW("CMDRETURN").Visible = False
                    R_objSW("CMDRETURN").Changed = True
                End If

            Case 26

                ' FormOnly=Y means the form stands alone, so the contact button closes instead of
                ' returning to the contact.
                If Utility.CC(UtilityWeb.GetCgiValue(Sys, "FormOnly")) = "Y" Then
                    R_objSW("CMDCONTACT").Value = "Close"
                    R_objSW("CMDCONTACT").Changed = True
                Else
                    R_objSW("CMDCONTACT").Value = "Return to Contact"
                    R_objSW("CMDCONTACT").Changed = True
                End If

                ' Unlike the check-all case above, this lookup runs even when ContactID is 0. Two
                ' line breaks are appended to the label's text. The raw ContactID field and the
                ' link button are then hidden, leaving only the label.
                R_objSW("lbl_Contact_Info").Value = Lookup_Label_Info(Sys, "CONTACT", "NAME_PHONE", R_objSW("ContactID").Value) & "<br><br>"
                R_objSW("lbl_Contact_Info").Changed = True

                R_objSW("ContactID").Visible = False
                R_objSW("ContactID").Changed = True

                R_objSW("CMD_LINK_CONTACT").Visible = False
                R_objSW("CMD_LINK_CONTACT").Changed = True


            Case 73
                ' Tables 73 and 72 call no Recalc routine and only set button visibility and
                ' masking.
                R_objSW("CMDRETURN").Visible = ApplyChildWindowSettings(Sys, False, True)
                R_objSW("CMDRETURN").Changed = True

                R_objSW("CMD_COLORSELECT").Visible = False
                R_objSW("CMD_COLORSELECT").Changed = True
                R_objSW("Lbl_Attachment_info").Visible = False
                R_objSW("Lbl_Attachment_info").Changed = True
                R_objSW("CMD_LINK_ATTACHMENT").Visible = False
                R_objSW("CMD_LINK_ATTACHMENT").Changed = True

            Case 72
                R_objSW("CMDRETURN").Visible = ApplyChildWindowSettings(Sys, False, True)
                R_objSW("CMDRETURN").Changed = True

                ' The e-mail password is masked, and its confirmation field is hidden.
                R_objSW("EmailPassword").PasswordChar = "*"
                R_objSW("EmailPassword").Changed = True

                R_objSW("ConfirmPW").Visible = False
                R_objSW("ConfirmPW").Changed = True

            Case 81

                ' Here the return button is set before RecalcProjectTracking runs, the reverse of
                ' the order in most other cases. RecalcProjectTracking receives the same form
                ' object afterwards.
                R_objSW("CMDRETURN").Visible = ApplyChildWindowSettings(Sys, False, True)
                R_objSW("CMDRETURN").Changed = True

                RecalcProjectTracking(Sys, v_blnCheckAll, v_StrColumnName, R_objSW, v_strActivity)

                R_objSW("CMD_NOTES_DATE").Visible = False
                R_objSW("CMD_NOTES_DATE").Changed = True
                R_objSW("CMD_NOTES_TIME").Visible = False
                R_objSW("CMD_NOTES_TIME").Changed = True

        End Select

    End Sub


End Module
