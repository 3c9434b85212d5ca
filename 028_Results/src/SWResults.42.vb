' Recalculates a single transaction by driving a desktop form's button handlers, and refreshes
' labels, grid filters, tooltips and enabled or visible flags on a screen-state object after a
' contact field changes or on a full check. RecalcAnInvoice builds a QBIDesktopForm, fills its
' type and ID boxes, runs three click handlers in order, then disposes the form. RecalcContacts
' reads values from r_objSW fields and queries lookup tables through Program.CommonDB and
' Program.RefCommonDB. It writes Label, Value, GridSQLWhere or DefWhereClause back onto r_objSW
' and sets Changed = True on each field it touches. Program.LastContactType is shared state that
' decides whether the contact-type labels are reloaded.
Imports VB = Microsoft.VisualBasic

Partial Module SWResults

    ''' <summary>
    ''' Only the first letter of v_strCalcWhat matters, compared in upper case, so "quote" and "Q"
    ''' both select "Quote". Any other first letter, including an empty string, matches no case and
    ''' leaves cboTransType as the form set it.
    ''' </summary>
    Public Sub RecalcAnInvoice(ByVal v_lngInvoiceID As Integer, Optional ByVal v_strCalcWhat As String = "Invoice")
        Dim l_frmQBI As New QBIDesktopForm

        Select Case VB.Left$(v_strCalcWhat, 1).ToUpper
            Case "I"
                l_frmQBI.cboTransType.Text = "Invoice"
            Case "Q"
                l_frmQBI.cboTransType.Text = "Quote"
            Case "S"
                l_frmQBI.cboTransType.Text = "Sales Ord"
            Case "P"
                l_frmQBI.cboTransType.Text = "Purch Ord"
        End Select
        ' The contact ID box is blanked, so the handlers receive only the transaction ID typed in
        ' above.
        l_frmQBI.txtInvoiceID.Text = CStr(v_lngInvoiceID)
        l_frmQBI.txtContactID.Text = ""
        ' The handlers are called directly with Nothing for sender and event arguments, in the
        ' order recalc, update invoice, update contact. The form is never shown.
        l_frmQBI.cmdRecalcGo_Click(Nothing, Nothing)
        l_frmQBI.cmdUpdateInv_Click(Nothing, Nothing)
        l_frmQBI.cmdUpdateContact_Click(Nothing, Nothing)
        ' The form is disposed once the three handlers return, and the reference is dropped.
        l_frmQBI.Dispose()
        l_frmQBI = Nothing

    End Sub

#Region "    RecalcContacts-Used to reset default columns and set working filters.  In Paticular important for contact type changes on Multi tabs."

    ''' <summary>
    ''' When v_blnCheckAll is True, every section below runs. Otherwise v_strColumnName, compared as
    ''' an exact upper-case name, picks the sections. A v_lngTableNumber of 130 skips everything
    ''' except the IsResultsDisplayName call.
    ''' </summary>
    Private Sub RecalcContacts(ByVal v_blnCheckAll As Boolean, ByVal v_strColumnName As String,
                    ByRef r_objSW As TorviLin.clsSW, ByVal v_strActivity As String,
                    ByVal v_lngTableNumber As Integer)
        Dim l_strSQL As String
        Dim l_rstRecCt As CommonDBLayer.Arrayset = Nothing
        Dim i As Short
        Dim l_rstUserLabels As CommonDBLayer.Arrayset = Nothing
        Dim l_rstColumns As CommonDBLayer.Arrayset = Nothing
        Dim l_rstCount As CommonDBLayer.Arrayset = Nothing
        Dim l_rstDisplayName As CommonDBLayer.Arrayset = Nothing

        If v_blnCheckAll Or v_strColumnName = "CONTACTTYPE" Then
            Call IsResultsDisplayName(r_objSW, True)

            If v_lngTableNumber <> 130 Then
                ' The labels are rebuilt only when the contact type differs from the last one
                ' handled, so repeated calls for the same type skip the queries. LastContactType
                ' is updated before the lookup runs, so a failed lookup still records the type.
                If Program.LastContactType <> r_objSW.Fields("ContactType").Value Then
                    Program.LastContactType = r_objSW.Fields("ContactType").Value
                    'set labels for tab.
                    l_strSQL = "SELECT * FROM Lookup_ContactTypes WHERE Code = '" _
                    & SWUtilities.ApostropheConvert(r_objSW.Fields("ContactType").Value) & "'"
                    If Program.CommonDB.OpenArraySet(l_strSQL, l_rstUserLabels) Then
                        If Not l_rstUserLabels.IsEmptySet Then
                            If l_rstUserLabels.Fields("OverwriteDefaultLabels").Value = "Y" Then
                                ' The field names are built from the loop counter. For i = 5, Str
                                ' gives " 5", Trim gives "5", and PadLeft gives "05", so field
                                ' User05 takes its label from column User05Desc. A trailing space
                                ' is appended to each label.
                                For i = 1 To 20
                                    r_objSW.Fields("User" & SWUtilities.PadLeft(Trim(Str(i)), 2, "0")).Label _
                                    = l_rstUserLabels.Fields("User" & SWUtilities.PadLeft(Trim(Str(i)), 2, "0") & "Desc").Value & " "
                                    r_objSW.Fields("User" & SWUtilities.PadLeft(Trim(Str(i)), 2, "0")).Changed = True
                                Next i
                                ' The four event date labels follow the same pattern as the user
                                ' fields, using the EventNNDesc columns.
                                r_objSW.Fields("Event01Date").Label = l_rstUserLabels.Fields("Event01Desc").Value _
                                & " "
                                r_objSW.Fields("Event01Date").Changed = True
                                r_objSW.Fields("Event02Date").Label = l_rstUserLabels.Fields("Event02Desc").Value _
                                & " "
                                r_objSW.Fields("Event02Date").Changed = True
                                r_objSW.Fields("Event03Date").Label = l_rstUserLabels.Fields("Event03Desc").Value _
                                & " "
                                r_objSW.Fields("Event03Date").Changed = True
                                r_objSW.Fields("Event04Date").Label = l_rstUserLabels.Fields("Event04Desc").Value _
                                & " "
                                r_objSW.Fields("Event04Date").Changed = True
                            Else
                                'get labels to overwrite to default labels.
                                l_strSQL = "SELECT CName, SLabel FROM RefColumn WHERE Tab_LinkID = " & Program.G_con_intTableContacts
                                If Program.RefCommonDB.OpenArraySet(l_strSQL, l_rstColumns) Then
                                    With l_rstColumns
                                        If Not .IsEmptySet Then
                                            .MoveFirst()
                                            'loop thru field and set to labels.
                                            While Not .EOF
                                                ' Only RefColumn rows whose CNAME starts with "USER"
                                                ' or "EVENT" are copied. Each one must name a field
                                                ' that exists on r_objSW.
                                                If VB.Left(.Fields("CNAME").Value, 4) = "USER" OrElse VB.Left(.Fields("CNAME").Value, 5) = "EVENT" Then
                                                    r_objSW.Fields(.Fields("CNAME").Value).Label = .Fields("SLabel").Value
                                                    r_objSW.Fields(.Fields("CNAME").Value).Changed = True
                                                End If
                                                .MoveNext()
                                            End While
                                        End If
                                    End With
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If

        If v_lngTableNumber <> 130 Then
            If r_objSW.Fields("Tab_Contacts").Value = 1 Then
                ' This reads as: run on a full check, or when the column is OPT_ACTIVITY_ALL or
                ' OPT_ACTIVITY_PENDING. For example, CheckAll False with column "X" gives Not(True
                ' AndAlso True) = False, then OrElse False, so the section is skipped.
                If Not (Not v_blnCheckAll AndAlso v_strColumnName <> "OPT_ACTIVITY_ALL") OrElse v_strColumnName = "OPT_ACTIVITY_PENDING" Then
                    ' When neither activity option is set, one is chosen from the ActivityLoadAll
                    ' configuration, so exactly one option is on before the filter is built.
                    If Not r_objSW.Fields("OPT_ACTIVITY_ALL").Value AndAlso Not r_objSW.Fields("OPT_ACTIVITY_PENDING").Value Then
                        If Program.Sys.Configuration.ActivityLoadAll = "Y" Then
                            r_objSW.Fields("OPT_ACTIVITY_ALL").Value = True
                            r_objSW.Fields("OPT_ACTIVITY_ALL").Changed = True
                        Else
                            r_objSW.Fields("OPT_ACTIVITY_PENDING").Value = True
                            r_objSW.Fields("OPT_ACTIVITY_PENDING").Changed = True
                        End If
                    End If

                    ' The pending filter adds Completed <> 'Y' to the record restrictions. The all
                    ' filter passes an empty extra condition.
                    If r_objSW.Fields("OPT_ACTIVITY_PENDING").Value Then
                        r_objSW.Fields("Activities").GridSQLWhere = GetRecordRestrictions(Program.G_con_intTableActivities, "Results_Activities.Completed <> 'Y'")
                    Else
                        r_objSW.Fields("Activities").GridSQLWhere = GetRecordRestrictions(Program.G_con_intTableActivities, "")
                    End If
                    r_objSW.Fields("Activities").Changed = True
                End If
            End If
            'reset referredBy tooltip.
            If Not (Not v_blnCheckAll AndAlso v_strColumnName <> "REFERREDBYID") OrElse v_strColumnName = "CMD_REFERREDBY" Then
                ' IIf evaluates both branches, so LookupLabelInfo runs even when the ID is 0. In
                ' that case its result is discarded and a single space is shown instead.
                r_objSW.Fields("Lbl_ReferredBy_Info").Value = IIf(r_objSW.Fields("ReferredByID").Value = 0, " ", LookupLabelInfo("CONTACT", "NAME_PHONE_NO_ID", r_objSW.Fields("ReferredByID").Value))
                r_objSW.Fields("Lbl_ReferredBy_Info").Changed = True
            End If

            If v_blnCheckAll Then
                ' The documents grid filter is reset only on a full check, and only when the
                ' private-flag override is off.
                If Program.Security.OverridePrivateFlag = False Then
                    r_objSW.Fields("Documents").GridSQLWhere = GetRecordRestrictions(Program.G_con_intTableDocuments, "")
                    r_objSW.Fields("Documents").Changed = True
                End If
            End If
            'Reset Invoices Totals so update is not automatic.
            If v_blnCheckAll AndAlso (Program.Security.BackDoorPasswordUsed OrElse Program.Sys.Configuration.RepairInvoiceTotalsMode = "Y") Then
                r_objSW.Fields("INVYTDBILLED").Enabled = True
                r_objSW.Fields("INVYTDBILLED").Changed = True
                r_objSW.Fields("INVYTDPAID").Enabled = True
                r_objSW.Fields("INVYTDPAID").Changed = True
                r_objSW.Fields("INVHTDBILLED").Enabled = True
                r_objSW.Fields("INVHTDBILLED").Changed = True
                r_objSW.Fields("INVHTDPAID").Enabled = True
                r_objSW.Fields("INVHTDPAID").Changed = True
                r_objSW.Fields("INVBalanceDue").Enabled = True
                r_objSW.Fields("INVBalanceDue").Changed = True
            End If
            'Update Bill to Af Tooltips
            If v_blnCheckAll OrElse InStr(1, "INVBILLTOASSOCIATEID|INVSHIPTOASSOCIATEID", v_strColumnName, vbTextCompare) > 0 Then
                r_objSW.Fields("Lbl_BillTo_Info").Value = IIf(r_objSW.Fields("InvBillToAssociateID").Value = 0, " ", LookupLabelInfo("ASSOCIATE", "NAME_ADDRESS", r_objSW.Fields("InvBillToAssociateID").Value))
                r_objSW.Fields("Lbl_BillTo_Info").Changed = True
                r_objSW.Fields("Lbl_ShipTo_Info").Value = IIf(r_objSW.Fields("InvShipToAssociateID").Value = 0, " ", LookupLabelInfo("ASSOCIATE", "NAME_ADDRESS", r_objSW.Fields("InvShipToAssociateID").Value))
                r_objSW.Fields("Lbl_ShipTo_Info").Changed = True
            End If

            If v_blnCheckAll OrElse v_strColumnName = "INVFORMID" Then
                ' The label is cleared first, so a form ID of zero or less, a failed query or a
                ' missing report all leave it blank.
                r_objSW.Fields("LBl_InvFormID").Value = ""
                If r_objSW.Fields("InvFormID").Value > 0 Then
                    l_strSQL = "SELECT ReportDescription FROM Results_Reports WHERE ReportID = " & r_objSW.Fields("InvFormID").Value
                    If Program.CommonDB.OpenArraySet(l_strSQL, l_rstDisplayName) Then
                        If Not l_rstDisplayName.IsEmptySet Then
                            r_objSW.Fields("LBl_InvFormID").Value = l_rstDisplayName.Fields("ReportDescription").Value
                        End If
                    End If
                End If
                r_objSW.Fields("LBl_InvFormID").Changed = True
            End If

            If v_blnCheckAll Then
                ' On tab 17, the edit-invoice button is shown only when the contact has at least
                ' one order detail row. It is marked Changed even when the count query fails, in
                ' which case its visibility is left as it was.
                If r_objSW.Fields("Tab_Contacts").Value = 17 Then
                    If Program.isZalveMex = False Then
                        l_strSQL = "SELECT COUNT(*) AS CountOfRec FROM Results_OrdersDetail WHERE ContactID = " & r_objSW.Fields("ContactID").Value
                        If Program.CommonDB.OpenArraySet(l_strSQL, l_rstCount) Then
                            r_objSW.Fields("Cmd_Edit_Invoice").Visible = l_rstCount.Fields("CountOfRec").Value > 0
                        End If
                        r_objSW.Fields("Cmd_Edit_Invoice").Changed = True
                    End If
                End If
            End If

            If v_blnCheckAll OrElse v_strColumnName = "QUALRANK" Then
                ' In this mode the rank lookup is limited to ranks of the selected branch of
                ' service. A blank branch clears the restriction.
                If Program.isZalveMex Then
                    r_objSW.Fields("QualRank").DefWhereClause = ""
                    ' Trim then Len tests for a non-blank branch. The branch value is passed
                    ' through ApostropheConvert before it is placed inside the quoted condition.
                    If ((Len(Trim(r_objSW.Fields("QualBranchofService").Value))) > 0) Then
                        r_objSW.Fields("QualRank").DefWhereClause = "Lookup_MilitaryRanks.Branch = '" & SWUtilities.ApostropheConvert(CStr(r_objSW.Fields("QualBranchofService").Value)) & "'"
                    End If
                    r_objSW.Fields("QualRank").Changed = True
                End If
            End If
        End If

    End Sub

#End Region


End Module
