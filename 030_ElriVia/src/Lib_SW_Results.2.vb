' Recalculates the state of an activity edit screen held in R_objSW, a set of named fields, each
' with Value, Visible, Enabled and Changed properties. RecalcActivities either refreshes every
' derived label, button, total and lock (V_blnCheckAll) or reacts to the single column named in
' V_strColumnName. It then runs shared steps for billing defaults, contact buttons, invoice locks,
' all-day display, note stamps and duration sync. A session flag for private contacts is written
' at the start of the call and read later in the same call, so the order of steps matters.
' NullToZero turns null sums from the product totals query into 0.
Imports ElriVia.Lib_SOLROTIA_Utilities

Partial Module Lib_SW_Results

#Region " IDENTITY - ACTIVITIES "

    ''' <summary>
    ''' Besides the ADD, UPD and LOAD codes listed below, the value NOACT is also tested. In the
    ''' full refresh it skips rebuilding StartTime and EndTime. Each field this method alters also
    ''' gets Changed = True alongside its new value or state.
    ''' </summary>
    Private Sub RecalcActivities(ByRef Sys As CommonSystem.clsSystem, ByVal V_blnCheckAll As Boolean, ByVal V_strColumnName As String, ByRef R_objSW As Object, ByVal V_strActivity As String)
        'Desc: Recalc error correcting activity duration.

        ' V_strActivity ---->  ADD = adding a new service request
        '                      UPD = update that can come from service request,
        '                            activity in popup or activity in grid
        '                      LOAD = Page is being initally loaded

        Dim v_strSQL As String = ""
        ' Created empty and passed as is to SetDefaultActivityDateTime; nothing in this method
        ' fills it.
        Dim v_EmptySet As New CommonDBLayer.Arrayset
        ' Receives the single aggregate row from the product totals query below.
        Dim v_ResultsProducts_Info As New CommonDBLayer.Arrayset
        Dim v_blnContactExists As Boolean = False
        Dim v_blnProtectInvoice As Boolean = False
        ' Despite its name, this ends up true exactly when BilledInvoiceID is 0.
        Dim v_blnUserHasOrderEntryProduct As Boolean = False

        ' This session flag is set when a request carries PrivateContact=Y and is cleared when
        ' an activity is loaded without it.
        If Sys.WebParent.Request.QueryString("PrivateContact") = "Y" Then
            Sys.WebParent.Session("PrivateContact") = True
        ElseIf V_strActivity = "LOAD" Then
            ' Any other V_strActivity value without PrivateContact=Y leaves the earlier session
            ' value in place, so the flag carries over from one request to the next.
            Sys.WebParent.Session("PrivateContact") = False
        End If

        ' True means a full refresh of derived fields. False means only the fields tied to
        ' V_strColumnName are synced.
        If V_blnCheckAll = True Then
            ' Updates associated flds and table refreshes without updating activity.

            If Utility.CC(UtilityWeb.GetCgiValue(Sys, "Message")) = "Y" Then
                ' A Message value of exactly Y hides the reports and letters buttons and also
                ' clears Sys.g_blnQueryBuilder.
                R_objSW("CMD_REPORTS").Visible = False
                R_objSW("CMD_REPORTS").Changed = True

                R_objSW("CMDLetters").Visible = False
                R_objSW("CMDLetters").Changed = True

                Sys.g_blnQueryBuilder = False
            End If
            ' Labels may need to be set (edit mode) but some may also need to be reset in case a cancel button was
            ' selected on the associate, contact or attachment popups. R_objSW.CONTACTID resets may become an issue.
            R_objSW("Lbl_Contact_Info").Value = IIf(R_objSW("ContactID").Value = 0, " ", Lookup_Label_Info(Sys, "CONTACT", "NAME_ADDRESS_PHONE", R_objSW("ContactID").Value))
            R_objSW("Lbl_Contact_Info").Changed = True

            ' IIf evaluates both of its arguments, so Lookup_Label_Info runs even when the ID is
            ' 0. The ID only decides which result is kept: a single space for 0, otherwise the
            ' looked-up text.
            R_objSW("Lbl_Associate_Info").Value = IIf(R_objSW("AssociateID").Value = 0, " ", Lookup_Label_Info(Sys, "ASSOCIATE", "NAME_ADDRESS_PHONE", R_objSW("AssociateID").Value))
            R_objSW("Lbl_Associate_Info").Changed = True

            R_objSW("Lbl_Attachment_Info").Value = IIf(R_objSW("DocumentID").Value = 0, " ", Lookup_Label_Info(Sys, "ATTACHMENT", "ATTACHMENT_DESC", R_objSW("DocumentID").Value))
            R_objSW("Lbl_Attachment_Info").Changed = True

            R_objSW("Lbl_Invoice_Info").Value = IIf(R_objSW("BilledInvoiceID").Value = 0, " ", Lookup_Label_Info(Sys, "INVOICE", "INVOICE_SUMMARY", R_objSW("BilledInvoiceID").Value))
            R_objSW("Lbl_Invoice_Info").Changed = True


            ' The picker buttons are hidden when the screen is opened with WAM=TRUE, from the
            ' calendar, or with any Message value; otherwise the ValroRix right decides.
            If Utility.CC(UtilityWeb.GetCgiValue(Sys, "WAM")).ToUpper = "TRUE" Or Sys.WebParent.Session("CalendarIsParent") Or Utility.CC(UtilityWeb.GetCgiValue(Sys, "Message")).Length > 0 Then
                R_objSW("cmdContact").Visible = False
                R_objSW("cmdAssociate").Visible = False
                R_objSW("cmdProject").Visible = False
            Else
                R_objSW("cmdContact").Visible = Sys.objSecurity.ValroRix
                R_objSW("cmdAssociate").Visible = Sys.objSecurity.ValroRix
                R_objSW("cmdProject").Visible = Sys.objSecurity.ValroRix
            End If
            ' Changed is set in both branches, so the three picker buttons are always sent back
            ' with their new visibility.
            R_objSW("cmdContact").Changed = True
            R_objSW("cmdAssociate").Changed = True
            R_objSW("cmdProject").Changed = True

            If V_strActivity <> "NOACT" Then
                ' StartTime and EndTime are rebuilt from the full start and end date-time values,
                ' which keeps the displayed times in step with them.
                R_objSW("StartTime").Value = SOLROTIA_AMPM(R_objSW("StartDateTime").Value, "tt")
                R_objSW("StartTime").Changed = True

                R_objSW("EndTime").Value = SOLROTIA_AMPM(R_objSW("EndDateTime").Value, "tt")
                R_objSW("EndTime").Changed = True
            End If

            ' The master button appears only for a follow-up; for example, a Followup_ActivityID
            ' of 0 hides it and 57 shows it.
            R_objSW("cmdMaster").Visible = R_objSW("Followup_ActivityID").Value > 0
            R_objSW("cmdMaster").Changed = True

            R_objSW("cmd_recurring").Enabled = True
            R_objSW("cmd_recurring").Changed = True

            ' A recurring activity locks its schedule fields. A RecurrenceID of 12 disables all
            ' six of these fields, while 0 enables them.
            R_objSW("StartTime").Enabled = (R_objSW("RecurrenceID").Value = 0)
            R_objSW("StartTime").Changed = True
            R_objSW("StartDate").Enabled = (R_objSW("RecurrenceID").Value = 0)
            R_objSW("StartDate").Changed = True
            R_objSW("DurationDays").Enabled = (R_objSW("RecurrenceID").Value = 0)
            R_objSW("DurationDays").Changed = True
            R_objSW("DurationHours").Enabled = (R_objSW("RecurrenceID").Value = 0)
            R_objSW("DurationHours").Changed = True
            R_objSW("DurationMinutes").Enabled = (R_objSW("RecurrenceID").Value = 0)
            R_objSW("DurationMinutes").Changed = True
            R_objSW("AllDayActivity").Enabled = (R_objSW("RecurrenceID").Value = 0)
            R_objSW("AllDayActivity").Changed = True

        Else
            ' In single-column mode, default dates are set only when the activity type is chosen
            ' while adding. SynchDateTimeFlds then runs for every edited column.
            If V_strColumnName = "ACTIVITYTYPE" And V_strActivity = "ADD" Then
                ' Only set the IN_START_DT and IN_END_DT for a newly added Activity
                SetDefaultActivityDateTime(Sys, R_objSW, v_EmptySet)
            End If

            ' Synch Base time and duration fields.
            SynchDateTimeFlds(R_objSW, V_strColumnName)

        End If


        ' Billing defaults apply only when the user changes BillableActivity itself, not during a
        ' load or a full refresh.
        If V_strColumnName = "BILLABLEACTIVITY" And V_strActivity <> "LOAD" And Not V_blnCheckAll Then
            If R_objSW("BillableActivity").Value = "Y" And R_objSW("BillQuantity").Value = 0 Then
                ' A quantity of 0 is filled from DurationTotal / 60, rounded to two places, so an
                ' entered quantity is kept. For example, a DurationTotal of 95 gives 1.58.
                R_objSW("BillQuantity").Value = Math.Round(R_objSW("DurationTotal").Value / 60, 2)
                R_objSW("BillQuantity").Changed = True
            End If
            ' A product code of "0" is cleared first, so the next check treats it as empty and can
            ' fill it.
            If Trim(R_objSW("ProductCode").Value) = "0" Then R_objSW("ProductCode").Value = "" : R_objSW("ProductCode").Changed = True
            If R_objSW("BillableActivity").Value = "Y" And Len(Trim(R_objSW("ProductCode").Value)) <= 0 Then
                ' When billable with no product code, the activity type value becomes the product
                ' code.
                R_objSW("ProductCode").Value = R_objSW("ActivityType").Value
                R_objSW("ProductCode").Changed = True
            End If
        End If

        If V_blnCheckAll = True Then
            'refresh column
            R_objSW("ProductsCount").Value = 0
            R_objSW("ProductsTaxAmount").Value = 0
            R_objSW("ProductsTotalPrice").Value = 0

            ' Val keeps only the leading number of ActivityID, so only numeric text reaches the
            ' SQL. An aggregate without GROUP BY returns one row, so an activity with no products
            ' yields a count of 0 and null sums.
            v_strSQL = "SELECT Count(ActivitiesProductsID) As Products_Qty, Sum(TaxAmount) As Products_TaxAmount, Sum(TotalPrice) As Products_Total " &
                        "FROM Results_ActivitiesProducts " &
                        "WHERE ActivityID = " & Val("" & R_objSW("ActivityID").Value)

            If Sys.objCommonDB.OpenArraySet(v_strSQL, v_ResultsProducts_Info) Then
                If Not v_ResultsProducts_Info.IsEmptySet Then
                    R_objSW("ProductsCount").Value = v_ResultsProducts_Info.DefField("Products_Qty").Value(0)
                    ' SUM returns NULL when there are no matching rows; NullToZero turns that into
                    ' 0 before the value is formatted.
                    R_objSW("ProductsTaxAmount").Value = NullToZero(v_ResultsProducts_Info.DefField("Products_TaxAmount").Value(0))
                    R_objSW("ProductsTotalPrice").Value = NullToZero(v_ResultsProducts_Info.DefField("Products_Total").Value(0))
                End If
            End If

            R_objSW("ProductsCount").Changed = True
            R_objSW("ProductsTaxAmount").Changed = True
            R_objSW("ProductsTotalPrice").Changed = True

            ' This label is built as HTML; &nbsp; runs space out the three totals.
            R_objSW("LBLTOTALPRODUCTS").Value = "Products Total (Excludes Tax): " & Format(R_objSW("ProductsTotalPrice").Value, "Currency") & _
                                                "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;Tax Total: " & Format(R_objSW("ProductsTaxAmount").Value, "Currency") & _
                                                "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;Items Count: " & Format(R_objSW("ProductsCount").Value, "0")
            R_objSW("LBLTOTALPRODUCTS").Changed = True
        End If

        If V_blnCheckAll = True Or V_strColumnName = "CONTACTID" Then
            ' The branch below reads v_blnContactExists after this call, and it decides between
            ' view-only and edit wording.
            Sys.objSecurity.ValidUser(110, v_blnContactExists)

            ' A private contact disables every add/edit button and the follow-up button, and hides
            ' the three info labels, whatever IDs are set.
            If Sys.WebParent.Session("PrivateContact") Then
                R_objSW("cmd_AddEdit_Contact").Enabled = False
                R_objSW("cmd_AddEdit_Contact").Changed = True

                R_objSW("cmd_AddEdit_Associate").Enabled = False
                R_objSW("cmd_AddEdit_Associate").Changed = True

                R_objSW("cmd_AddEdit_Attachment").Enabled = False
                R_objSW("cmd_AddEdit_Attachment").Changed = True

                R_objSW("LBL_CONTACT_INFO").Visible = False
                R_objSW("LBL_CONTACT_INFO").Changed = True

                R_objSW("LBL_ASSOCIATE_INFO").Visible = False
                R_objSW("LBL_ASSOCIATE_INFO").Changed = True

                R_objSW("LBL_ATTACHMENT_INFO").Visible = False
                R_objSW("LBL_ATTACHMENT_INFO").Changed = True

                R_objSW("cmd_AddEdit_Project").Enabled = False
                R_objSW("cmd_AddEdit_Project").Changed = True

                R_objSW("CMDADDFOLLOWUP").Enabled = False
                R_objSW("CMDADDFOLLOWUP").Changed = True

            Else
                ' In this branch, existing links become View buttons and empty ones are disabled.
                ' The follow-up and add-product buttons are disabled in every case.
                If v_blnContactExists Then
                    If R_objSW("ContactID").Value > 0 Then
                        R_objSW("cmd_AddEdit_Contact").Value = "View Contact"
                    Else
                        R_objSW("cmd_AddEdit_Contact").Enabled = False
                    End If
                    R_objSW("cmd_AddEdit_Contact").Changed = True

                    If R_objSW("AssociateID").Value > 0 Then
                        R_objSW("cmd_AddEdit_Associate").Value = "View Associate"
                    Else
                        R_objSW("cmd_AddEdit_Associate").Enabled = False
                    End If
                    R_objSW("cmd_AddEdit_Associate").Changed = True

                    If R_objSW("DocumentID").Value > 0 Then
                        R_objSW("cmd_AddEdit_Attachment").Value = "View Attachment"
                    Else
                        R_objSW("cmd_AddEdit_Attachment").Enabled = False
                        ' The open-attachment button is disabled here only when there is no
                        ' document; with a document its state is left as it was.
                        R_objSW("CMD_OPEN_ATTACHMENT").Enabled = False
                        R_objSW("CMD_OPEN_ATTACHMENT").Changed = True
                    End If
                    R_objSW("cmd_AddEdit_Attachment").Changed = True

                    ' The category code is trimmed before its length is tested, so a code of only
                    ' spaces counts as no project.
                    If Len(R_objSW("CategoryCode").Value.Trim) > 0 Then
                        R_objSW("CMD_ADDEDIT_PROJECT").Value = "View Project"
                    Else
                        R_objSW("CMD_ADDEDIT_PROJECT").Enabled = False
                    End If

                    R_objSW("CMD_ADDEDIT_PROJECT").Changed = True

                    R_objSW("CMDADDFOLLOWUP").Enabled = False
                    R_objSW("CMDADDFOLLOWUP").Changed = True

                    R_objSW("CMDADDPRODUCT").Enabled = False
                    R_objSW("CMDADDPRODUCT").Changed = True

                Else

                    ' Button wording follows the IDs; for example, a ContactID of 0 gives "Add
                    ' Contact" and a disabled map button, and 15 gives "Edit Contact" with mapping
                    ' enabled.
                    R_objSW("cmd_AddEdit_Contact").Value = IIf(R_objSW("ContactID").Value > 0, "Edit Contact", "Add Contact")
                    R_objSW("cmd_AddEdit_Contact").Changed = True

                    R_objSW("CMD_MAP_CNTCT_ADDR").Enabled = (R_objSW("ContactID").Value > 0)
                    R_objSW("CMD_MAP_CNTCT_ADDR").Changed = True

                    R_objSW("cmd_AddEdit_Associate").Value = IIf(R_objSW("AssociateID").Value > 0, "Edit Associate", "Add Associate")
                    R_objSW("cmd_AddEdit_Associate").Changed = True

                    R_objSW("CMD_MAP_ASSOC_ADDR").Enabled = (R_objSW("AssociateID").Value > 0)
                    R_objSW("CMD_MAP_ASSOC_ADDR").Changed = True

                    R_objSW("cmd_AddEdit_Attachment").Value = IIf(R_objSW("DocumentID").Value > 0, "Edit Attached", "Add Attachment")
                    R_objSW("cmd_AddEdit_Attachment").Changed = True

                    R_objSW("CMD_OPEN_ATTACHMENT").Enabled = (R_objSW("DocumentID").Value > 0)
                    R_objSW("CMD_OPEN_ATTACHMENT").Changed = True

                    R_objSW("cmd_AddEdit_Project").Value = IIf(Len(R_objSW("CategoryCode").Value.Trim) > 0, "Edit Project", "Add Project")
                    R_objSW("cmd_AddEdit_Project").Changed = True
                End If

            End If

            ' Whichever branch ran above, the associate, document and category fields can be
            ' edited only once a positive ContactID is set.
            R_objSW("AssociateID").Enabled = (R_objSW("ContactID").Value > 0)
            R_objSW("AssociateID").Changed = True

            R_objSW("DocumentID").Enabled = (R_objSW("ContactID").Value > 0)
            R_objSW("DocumentID").Changed = True

            R_objSW("CategoryID").Enabled = (R_objSW("ContactID").Value > 0)
            R_objSW("CategoryID").Changed = True

        End If


        If V_blnCheckAll = True Or V_strColumnName = "BILLEDINVOICEID" Then
            ' The invoicing right is read into v_blnProtectInvoice; it is used only to keep
            ' BillQuantity editable.
            v_blnProtectInvoice = Sys.objSecurity.ValidUser("&Orders/Invoicing", False)

            v_blnUserHasOrderEntryProduct = (R_objSW("BilledInvoiceID").Value = 0)

            R_objSW("BillableActivity").Enabled = v_blnUserHasOrderEntryProduct
            R_objSW("BillableActivity").Changed = True

            ' On an activity that is already invoiced, BillQuantity stays editable only when
            ' v_blnProtectInvoice is true. The other billing fields lock whenever BilledInvoiceID
            ' is not 0.
            R_objSW("BillQuantity").Enabled = v_blnUserHasOrderEntryProduct Or v_blnProtectInvoice
            R_objSW("BillQuantity").Changed = True

            R_objSW("ProductCode").Enabled = v_blnUserHasOrderEntryProduct
            R_objSW("ProductCode").Changed = True

            R_objSW("OverrideProductPrice").Enabled = v_blnUserHasOrderEntryProduct
            R_objSW("OverrideProductPrice").Changed = True

            R_objSW("BillUnitPrice").Enabled = v_blnUserHasOrderEntryProduct
            R_objSW("BillUnitPrice").Changed = True
        End If

        If V_blnCheckAll = True Or V_strColumnName = "ALLDAYACTIVITY" Then
            ' Any value other than Y, including an empty one, shows the time and duration inputs;
            ' Y hides all five of them.
            If Utility.CC(R_objSW("AllDayActivity").Value) <> "Y" Then
                R_objSW("StartTime").Visible = True
                R_objSW("EndTime").Visible = True
                R_objSW("DurationDays").Visible = True
                R_objSW("DurationHours").Visible = True
                R_objSW("DurationMinutes").Visible = True
            Else
                R_objSW("StartTime").Visible = False
                R_objSW("EndTime").Visible = False
                R_objSW("DurationDays").Visible = False
                R_objSW("DurationHours").Visible = False
                R_objSW("DurationMinutes").Visible = False
            End If

            R_objSW("StartTime").Changed = True
            R_objSW("EndTime").Changed = True
            R_objSW("DurationDays").Changed = True
            R_objSW("DurationHours").Changed = True
            R_objSW("DurationMinutes").Changed = True
        End If
        ' The disclaimer markup is appended only when the label text is exactly 16 characters
        ' long. After appending, the text is much longer, so later calls leave it unchanged.
        If R_objSW("LBLCALOPTIONS").value.length=16 Then
            dim v_general as object
            v_general="LBLCALOPTIONS"
            R_objSW("LBLCALOPTIONS").value = R_objSW(v_general).value & "</b></label></font></span></td><td align=right width=75%><span id='LBLDisclaimer' title=''><font face='MS Sans Serif' Size='1' color='#000080'><label style='font-family: MS Sans Serif; font-size: 8pt;'>Alarm is only functional from client server.<br>It will <b>NOT</b> trigger from the web calendar.<b></b></label></font></span></td>"
            R_objSW("LBLCALOPTIONS").Changed = True
        End If


        ' Under the same condition as the earlier billing block, this sets the same four Enabled
        ' values from BilledInvoiceID = 0. It leaves BillQuantity as the earlier block set it.
        If V_blnCheckAll = True Or V_strColumnName = "BILLEDINVOICEID" Then
            R_objSW("BillableActivity").Enabled = (R_objSW("BilledInvoiceID").Value = 0)
            R_objSW("BillableActivity").Changed = True

            R_objSW("ProductCode").Enabled = (R_objSW("BilledInvoiceID").Value = 0)
            R_objSW("ProductCode").Changed = True

            R_objSW("OverrideProductPrice").Enabled = (R_objSW("BilledInvoiceID").Value = 0)
            R_objSW("OverrideProductPrice").Changed = True

            R_objSW("BillUnitPrice").Enabled = (R_objSW("BilledInvoiceID").Value = 0)
            R_objSW("BillUnitPrice").Changed = True
        End If

        Const c_Date As String = "Date"
        Const c_Time As String = "Time"

        ' A DT value of Date or Time puts a stamp above the existing notes in every mode. For
        ' example, DT=Date adds today's short date and the user ID, then a blank line, then the
        ' old notes. Any other DT value leaves Notes unchanged.
        Select Case Utility.CC(UtilityWeb.GetCgiValue(Sys, "DT"))
            Case c_Date
                R_objSW("Notes").Value = Now.ToShortDateString & " (" & Sys.objSecurity.UserID & ") - " & vbCrLf & vbCrLf & R_objSW("Notes").Value
                R_objSW("Notes").Changed = True

            Case c_Time
                R_objSW("Notes").Value = Now.ToShortDateString & " " & Now.ToShortTimeString & " (" & Sys.objSecurity.UserID & ") - " & vbCrLf & vbCrLf & R_objSW("Notes").Value
                R_objSW("Notes").Changed = True

            Case Else
        End Select

        ' Only the first positive duration part is synced, in the order days, hours, minutes. For
        ' example, 0 days, 2 hours and 30 minutes passes DURATIONHOURS, and all zeros skip the
        ' sync.
        If V_blnCheckAll = True Or V_strColumnName = "DURATIONDAYS" Or V_strColumnName = "DURATIONHOURS" Or V_strColumnName = "DURATIONMINUTES" Then
            If R_objSW("DurationDays").Value > 0 Then
                SynchDateTimeFlds(R_objSW, "DURATIONDAYS")
            ElseIf R_objSW("DurationHours").Value > 0 Then
                SynchDateTimeFlds(R_objSW, "DURATIONHOURS")
            ElseIf R_objSW("DurationMinutes").Value > 0 Then
                SynchDateTimeFlds(R_objSW, "DURATIONMINUTES")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns the integer 0 for Nothing or DBNull, and otherwise passes the value back unchanged,
    ''' keeping its original type.
    ''' </summary>
    Private Function NullToZero(ByVal V_objValue As Object) As Object
        If V_objValue Is Nothing OrElse IsDBNull(V_objValue) Then Return 0
        Return V_objValue
    End Function
#End Region
End Module
