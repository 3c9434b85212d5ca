' Recalculates the derived fields of two client screens, projects and sales opportunities, which
' are held in a clsSW field collection. V_blnCheckAll picks one of two modes in each routine. The
' full pass, used when the screen opens, refreshes the contact and associate labels, the open
' buttons, the activity hour totals and the opportunity flag. The single-column pass reacts only
' to the column named in V_strColumnName. Every value written is paired with setting that field's
' Changed flag. Both routines end by reading the "DT" request value and, when it reads "Date",
' stamping the Notes field, whichever mode ran.
Imports CommonDBLayer
Imports CommonSupport
Imports CommonSystem
Imports ScreenWizard

Imports System.Drawing
Imports System.Web.HttpUtility
Partial Public Module Lib_SW_Results
#Region "Client Screens"
#Region "Projects And Opportunities"
    'Event SW_RecalcProjects
    Private Sub RecalcProjects(ByRef Sys As clsSystem, _
                    ByVal V_blnCheckAll As Boolean, _
                    ByVal V_strColumnName As String, _
                    ByRef R_objSW As clsSW, _
                    ByVal V_strActivity As String, _
                    ByVal v_lngTableNumber As Long, ByRef l_ContactID As Integer, ByRef l_type As String)

        '---------------------------------------------------------------------------------------------
        ' Procedure   : RecalcProjects
        ' Decription  : To recalculate the screen components
        '---------------------------------------------------------------------------------------------

        Dim l_objDuration As ArraySet
        ' RecalcProjects writes to the caller through l_ContactID and l_type only in the
        ' single-column mode, for CONTACTID and PROJECTTYPE respectively. In every other case
        ' those ByRef arguments keep whatever the caller passed in.
        Dim l_strSQL As String

        ' True means the whole screen is recalculated at open. False means one column changed, and
        ' only that column's dependants are refreshed in the Select Case further down.
        If V_blnCheckAll Then
            ' Opening screen
            If R_objSW.DefField("ContactID").Value > 0 Then
                ' On an added record whose contact was just set, any associate is reset to 0. The
                ' associate label check below then takes its empty branch for that record.
                If (V_strActivity = "ADD" Or V_strActivity = "NEW") And R_objSW.DefField("ContactID").Changed Then
                    R_objSW.DefField("ASSOCIATEID").Value = 0
                    R_objSW.DefField("ASSOCIATEID").Changed = True
                End If
                ' Inside this branch ContactID is above 0, so the IIf always takes the lookup.
                ' Lookup_Label_Info builds the label from the contact's NAME_PHONE info and is
                ' filtered by the field's own DefWhereClause.
                R_objSW.DefField("LBL_LINK_CLIENT").Value = IIf(R_objSW.DefField("ContactID").Value = 0, " ", Lookup_Label_Info(Sys, "CONTACT", "NAME_PHONE", _
                                    R_objSW.DefField("ContactID").Value, R_objSW.DefField("ContactID").DefWhereClause))
                R_objSW.DefField("LBL_LINK_CLIENT").Changed = True

                ' The associate label is looked up with an empty where clause. A value of 0 or
                ' below blanks it with an empty string, whereas the blank client label uses a
                ' single space.
                If R_objSW.DefField("ASSOCIATEID").Value > 0 Then
                    R_objSW.DefField("LBL_LINK_ASSOCIATE").Value = Lookup_Label_Info(Sys, "ASSOCIATE", "NAME_PHONE", R_objSW.DefField("AssociateID").Value, "")
                    R_objSW.DefField("LBL_LINK_ASSOCIATE").Changed = True
                Else
                    R_objSW.DefField("LBL_LINK_ASSOCIATE").Value = ""
                    R_objSW.DefField("LBL_LINK_ASSOCIATE").Changed = True
                End If

                ' The open-contact button is enabled and shown only while ContactID is above 0.
                ' The else branch disables and hides it and blanks both link labels.
                R_objSW.DefField("CMD_OPEN_CONTACT").Enabled = True
                R_objSW.DefField("CMD_OPEN_CONTACT").Visible = True
                R_objSW.DefField("CMD_OPEN_CONTACT").Changed = True
            Else
                ' Clear the contact label
                R_objSW.DefField("LBL_LINK_CLIENT").Value = " "
                R_objSW.DefField("LBL_LINK_CLIENT").Changed = True
                R_objSW.DefField("LBL_LINK_ASSOCIATE").Value = ""
                R_objSW.DefField("LBL_LINK_ASSOCIATE").Changed = True

                R_objSW.DefField("CMD_OPEN_CONTACT").Enabled = False
                R_objSW.DefField("CMD_OPEN_CONTACT").Visible = False
                R_objSW.DefField("CMD_OPEN_CONTACT").Changed = True
            End If
            ' This test sits outside the contact branch, so the open-associate button is hidden
            ' whenever AssociateID is 0 or below, even when a contact is linked.
            If R_objSW.DefField("AssociateID").Value > 0 Then
                R_objSW.DefField("CMD_OPEN_ASSOCIATE").Enabled = True
                R_objSW.DefField("CMD_OPEN_ASSOCIATE").Visible = True
                R_objSW.DefField("CMD_OPEN_ASSOCIATE").Changed = True
            Else
                R_objSW.DefField("CMD_OPEN_ASSOCIATE").Enabled = False
                R_objSW.DefField("CMD_OPEN_ASSOCIATE").Visible = False
                R_objSW.DefField("CMD_OPEN_ASSOCIATE").Changed = True
            End If

            ' Trim$ makes a whitespace-only code count as empty here, so it gets the fixed zero
            ' label. The three totals queries further down only test for null or empty, so they
            ' still run for such a code.
            If Len(Trim$(R_objSW.DefField("Code").Value)) > 0 Then
                ' Both sums come back in one row of Results_Activities filtered by category code.
                ' The code passes through sqlEncode before it is placed between the quotes.
                l_strSQL = "SELECT Sum(DurationTotal) As TotalDuration, Sum(BillQuantity) As TotalBill " & _
                            "FROM Results_Activities WHERE CategoryCode = '" & sqlEncode(R_objSW.DefField("Code").Value) & "'"
                ' If the query fails or returns no row, LBL_TOTAL_HOURS is not written and keeps
                ' its previous value.
                If Sys.objCommonDB.OpenArraySet(l_strSQL, l_objDuration) AndAlso Not l_objDuration.IsEmptySet Then
                    ' The duration sum is divided by 60 before formatting, so 150 becomes 2.5. The
                    ' billable sum is formatted as stored. Both use the CFG_GridsFormatHours
                    ' setting as the format string.
                    R_objSW.DefField("LBL_TOTAL_HOURS").Value = "Total Hours: " & _
                                                                Format(l_objDuration.DefField("TotalDuration").Value(-1) / 60, Sys.Value("CFG_GridsFormatHours")) & _
                                                                " &nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp; Billable: " & _
                                                                Format(l_objDuration.DefField("TotalBill").Value(-1), Sys.Value("CFG_GridsFormatHours"))
                    R_objSW.DefField("LBL_TOTAL_HOURS").Changed = True
                End If
            Else
                R_objSW.DefField("LBL_TOTAL_HOURS").Value = "Total Hours:0.00 &nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;Billalbe:0.00"
                R_objSW.DefField("LBL_TOTAL_HOURS").Changed = True
            End If
            ' The projects screen sets IsOpportunity to N on every opening pass. RecalcSalesOpp
            ' sets the same field to Y.
            R_objSW.DefField("IsOpportunity").Value = "N"
            R_objSW.DefField("IsOpportunity").Changed = True

            If Not String.IsNullOrEmpty(R_objSW.DefField("Code").Value) Then
                ' One ArraySet variable serves all three totals below. Each block reads it only
                ' after its own OpenArraySet call succeeds with a non-empty set.
                Dim l_objArraySet As ArraySet = Nothing

                ' Calculate ACTUAL BILLED
                l_strSQL = "SELECT" & _
                           "    Results_Orders.CATEGORYCODE," & _
                           "    Sum(Results_Orders.INVOICEAMOUNT) AS TotalInvoiceAmount " & _
                           "FROM Results_Orders " & _
                           "GROUP BY" & _
                           "    Results_Orders.CATEGORYCODE " & _
                           "HAVING Results_Orders.CATEGORYCODE = '" & sqlEncode(R_objSW.DefField("Code").Value) & "'"

                ' GROUP BY with HAVING on the code yields at most one row, for that category. When
                ' there are no orders, ACTUALBILLED is not written and keeps its earlier value
                ' rather than becoming zero.
                If Sys.objCommonDB.OpenArraySet(l_strSQL, l_objArraySet) AndAlso Not l_objArraySet.IsEmptySet Then
                    R_objSW.DefField("ACTUALBILLED").Value = l_objArraySet.DefField("TotalInvoiceAmount").Value(-1)
                    R_objSW.DefField("ACTUALBILLED").Changed = True
                End If

                ' Calculate ACTUAL PAYMENTS
                l_strSQL = "SELECT" & _
                           "    Results_Payments.CATEGORYCODE," & _
                           "    Sum(Results_Payments.PAYMENTAMOUNT) AS TotalPaymentAmount " & _
                           "FROM Results_Payments " & _
                           "GROUP BY" & _
                           "    Results_Payments.CATEGORYCODE " & _
                           "HAVING Results_Payments.CATEGORYCODE = '" & sqlEncode(R_objSW.DefField("Code").Value) & "'"

                ' Same pattern for payments: with no matching payments, ACTUALPAYMENTS is left as
                ' it was.
                If Sys.objCommonDB.OpenArraySet(l_strSQL, l_objArraySet) AndAlso Not l_objArraySet.IsEmptySet Then
                    R_objSW.DefField("ACTUALPAYMENTS").Value = l_objArraySet.DefField("TotalPaymentAmount").Value(-1)
                    R_objSW.DefField("ACTUALPAYMENTS").Changed = True
                End If

                ' Calculate ACTUAL EXPENSES
                l_strSQL = "SELECT" & _
                           "    Results_Expenses.CATEGORYCODE," & _
                           "    Sum(Results_Expenses.ExpenseAmount) AS TotalExpenseAmount " & _
                           "FROM Results_Expenses " & _
                           "GROUP BY" & _
                           "    Results_Expenses.CATEGORYCODE " & _
                           "HAVING Results_Expenses.CATEGORYCODE = '" & sqlEncode(R_objSW.DefField("Code").Value) & "'"

                ' Expenses follow the same rule. These three ACTUAL fields are filled only in the
                ' opening pass, never on a single column change.
                If Sys.objCommonDB.OpenArraySet(l_strSQL, l_objArraySet) AndAlso Not l_objArraySet.IsEmptySet Then
                    R_objSW.DefField("ACTUALEXPENSES").Value = l_objArraySet.DefField("TotalExpenseAmount").Value(-1)
                    R_objSW.DefField("ACTUALEXPENSES").Changed = True
                End If
            End If
        Else
            'Changing of a value within the screen
            Select Case V_strColumnName
                ' A new contact always clears both the associate value and its label. The new
                ' ContactID is also handed back to the caller through l_ContactID.
                Case "CONTACTID"
                    l_ContactID = R_objSW.DefField("ContactID").Value
                    ' IIf evaluates both of its arguments, so Lookup_Label_Info is called here
                    ' even when ContactID is 0. In that case the label still ends up as a single
                    ' space.
                    R_objSW.DefField("LBL_LINK_CLIENT").Value = IIf(R_objSW.DefField("ContactID").Value = 0, " ", Lookup_Label_Info(Sys, "CONTACT", "NAME_PHONE", _
                                    R_objSW.DefField("ContactID").Value, R_objSW.DefField("ContactID").DefWhereClause))
                    R_objSW.DefField("LBL_LINK_CLIENT").Changed = True
                    R_objSW.DefField("ASSOCIATEID").Value = 0
                    R_objSW.DefField("ASSOCIATEID").Changed = True
                    R_objSW.DefField("LBL_LINK_ASSOCIATE").Value = ""
                    R_objSW.DefField("LBL_LINK_ASSOCIATE").Changed = True

                ' Only the associate label is refreshed here. The open-associate button state is
                ' recalculated only in the opening pass.
                Case "ASSOCIATEID"
                    If R_objSW.DefField("ASSOCIATEID").Value > 0 Then
                        R_objSW.DefField("LBL_LINK_ASSOCIATE").Value = Lookup_Label_Info(Sys, "ASSOCIATE", "NAME_PHONE", R_objSW.DefField("AssociateID").Value, "")
                        R_objSW.DefField("LBL_LINK_ASSOCIATE").Changed = True
                    Else
                        R_objSW.DefField("LBL_LINK_ASSOCIATE").Value = ""
                        R_objSW.DefField("LBL_LINK_ASSOCIATE").Changed = True
                    End If

                ' Changing the project type blanks both ProjectStatus and ProjectStage and returns
                ' the new type through l_type.
                Case "PROJECTTYPE"
                    l_type = R_objSW.DefField("ProjectType").Value
                    R_objSW.DefField("ProjectStatus").Value = ""
                    R_objSW.DefField("ProjectStatus").Changed = True
                    R_objSW.DefField("ProjectStage").Value = ""
                    R_objSW.DefField("ProjectStage").Changed = True

            End Select
        End If

        ' Runs after either mode. When the DT request value, passed through Utility.CC, equals
        ' Date, Notes is prefixed with the short date, the user ID in brackets and two line
        ' breaks. Each such call adds another stamp above the existing text; for example, notes
        ' "Called" for user 42 become the date, " (42) - ", a blank line, then "Called".
        Select Case Utility.CC(GetCgiValue(Sys, "DT"))
            Case "Date" 'Add the date and log in time on focus event
                R_objSW.DefField("Notes").Value = Now.ToShortDateString & " (" & Sys.objSecurity.UserID & ") - " & vbNewLine & vbNewLine & R_objSW.DefField("Notes").Value
                R_objSW.DefField("Notes").Changed = True
        End Select

    End Sub

    ''' <summary>
    ''' Sales-opportunity counterpart of RecalcProjects, with the same label, button and notes
    ''' handling. It sets IsOpportunity to Y and can rebuild Code from the contact when
    ''' CFG_SALESOPPCODEDEFAULT contains CONTACTID. It computes no billed, payment or expense totals
    ''' and has no project-type case.
    ''' </summary>
    Private Sub RecalcSalesOpp(ByRef Sys As clsSystem, _
                    ByVal V_blnCheckAll As Boolean, _
                    ByVal V_strColumnName As String, _
                    ByRef R_objSW As clsSW, _
                    ByVal V_strActivity As String, _
                    ByVal v_lngTableNumber As Long, ByRef l_ContactID As Integer)

        '---------------------------------------------------------------------------------------------
        ' Procedure   : RecalcSalesOpp
        ' Decription  : To recalculate the screen components
        '---------------------------------------------------------------------------------------------

        Dim l_objDuration As ArraySet
        Dim l_strSQL As String

        If V_blnCheckAll Then
            ' Opening screen
            If R_objSW.DefField("ContactID").Value > 0 Then
                If (V_strActivity = "ADD" Or V_strActivity = "NEW") And R_objSW.DefField("ContactID").Changed Then
                    R_objSW.DefField("ASSOCIATEID").Value = 0
                    R_objSW.DefField("ASSOCIATEID").Changed = True
                End If
                ' Code is rebuilt only when adding, and only if the setting exists, is non-empty
                ' and contains CONTACTID in any letter case. Because the ContactID test above is
                ' already passed, a contact above 0 is always present here.
                If (V_strActivity = "ADD" Or V_strActivity = "NEW") _
                    AndAlso (Not (Sys.Value("CFG_SALESOPPCODEDEFAULT") Is Nothing) _
                    AndAlso Len(Sys.Value("CFG_SALESOPPCODEDEFAULT").ToString) > 0) _
                    AndAlso InStr(UCase(Sys.Value("CFG_SALESOPPCODEDEFAULT").ToString), "CONTACTID") > 0 Then
                    ' The CONTACTID position is found in the setting but applied to the current
                    ' Code value. With a setting of OPP-CONTACTID, InStr returns 5, so the first 4
                    ' characters of Code are kept and the ContactID is appended: OPP-CONTACTID
                    ' with contact 123 becomes OPP-123.
                    Dim l_Start As Integer = InStr(UCase(Sys.Value("CFG_SALESOPPCODEDEFAULT").ToString), "CONTACTID")
                    R_objSW.DefField("Code").Value = Left(R_objSW.DefField("Code").Value.ToString, l_Start - 1) & R_objSW.DefField("ContactID").Value.ToString
                    R_objSW.DefField("Code").Changed = True
                End If
                R_objSW.DefField("LBL_LINK_CLIENT").Value = IIf(R_objSW.DefField("ContactID").Value = 0, " ", Lookup_Label_Info(Sys, "CONTACT", "NAME_PHONE", _
                                    R_objSW.DefField("ContactID").Value, R_objSW.DefField("ContactID").DefWhereClause))
                R_objSW.DefField("LBL_LINK_CLIENT").Changed = True

                If R_objSW.DefField("ASSOCIATEID").Value > 0 Then
                    R_objSW.DefField("LBL_LINK_ASSOCIATE").Value = Lookup_Label_Info(Sys, "ASSOCIATE", "NAME_PHONE", R_objSW.DefField("AssociateID").Value, "")
                    R_objSW.DefField("LBL_LINK_ASSOCIATE").Changed = True
                Else
                    R_objSW.DefField("LBL_LINK_ASSOCIATE").Value = ""
                    R_objSW.DefField("LBL_LINK_ASSOCIATE").Changed = True
                End If

                R_objSW.DefField("CMD_OPEN_CONTACT").Enabled = True
                R_objSW.DefField("CMD_OPEN_CONTACT").Visible = True
                R_objSW.DefField("CMD_OPEN_CONTACT").Changed = True
            Else
                ' Clear the contact label
                R_objSW.DefField("LBL_LINK_CLIENT").Value = " "
                R_objSW.DefField("LBL_LINK_CLIENT").Changed = True
                R_objSW.DefField("LBL_LINK_ASSOCIATE").Value = ""
                R_objSW.DefField("LBL_LINK_ASSOCIATE").Changed = True

                R_objSW.DefField("CMD_OPEN_CONTACT").Enabled = False
                R_objSW.DefField("CMD_OPEN_CONTACT").Visible = False
                R_objSW.DefField("CMD_OPEN_CONTACT").Changed = True
            End If

            ' Same hours label as on the projects screen, but with plain spaces between the parts,
            ' and the empty-code text shows only the hours figure.
            If Len(Trim$(R_objSW.DefField("Code").Value)) > 0 Then
                l_strSQL = "SELECT Sum(DurationTotal) As TotalDuration, Sum(BillQuantity) As TotalBill " & _
                            "FROM Results_Activities WHERE CategoryCode = '" & sqlEncode(R_objSW.DefField("Code").Value) & "'"
                If Sys.objCommonDB.OpenArraySet(l_strSQL, l_objDuration) AndAlso Not l_objDuration.IsEmptySet Then
                    R_objSW.DefField("LBL_TOTAL_HOURS").Value = "Total Hours: " & _
                                                                Format(l_objDuration.DefField("TotalDuration").Value(-1) / 60, Sys.Value("CFG_GridsFormatHours")) & _
                                                                "  Billable: " & _
                                                                Format(l_objDuration.DefField("TotalBill").Value(-1), Sys.Value("CFG_GridsFormatHours"))
                    R_objSW.DefField("LBL_TOTAL_HOURS").Changed = True
                End If
            Else
                R_objSW.DefField("LBL_TOTAL_HOURS").Value = "Total Hours:0.00  "
                R_objSW.DefField("LBL_TOTAL_HOURS").Changed = True
            End If

            ' Marks the record as an opportunity on every opening pass, the counterpart of the N
            ' written by RecalcProjects.
            R_objSW.DefField("IsOpportunity").Value = "Y"
            R_objSW.DefField("IsOpportunity").Changed = True

            If R_objSW.DefField("AssociateID").Value > 0 Then
                R_objSW.DefField("CMD_OPEN_ASSOCIATE").Enabled = True
                R_objSW.DefField("CMD_OPEN_ASSOCIATE").Visible = True
                R_objSW.DefField("CMD_OPEN_ASSOCIATE").Changed = True
            Else
                R_objSW.DefField("CMD_OPEN_ASSOCIATE").Enabled = False
                R_objSW.DefField("CMD_OPEN_ASSOCIATE").Visible = False
                R_objSW.DefField("CMD_OPEN_ASSOCIATE").Changed = True
            End If
        Else
            'Changing of a value within the screen
            Select Case V_strColumnName
                Case "CONTACTID"
                    l_ContactID = R_objSW.DefField("ContactID").Value
                    R_objSW.DefField("LBL_LINK_CLIENT").Value = IIf(R_objSW.DefField("ContactID").Value = 0, " ", Lookup_Label_Info(Sys, "CONTACT", "NAME_PHONE", _
                                    R_objSW.DefField("ContactID").Value, R_objSW.DefField("ContactID").DefWhereClause))
                    R_objSW.DefField("LBL_LINK_CLIENT").Changed = True
                    R_objSW.DefField("ASSOCIATEID").Value = 0
                    R_objSW.DefField("ASSOCIATEID").Changed = True
                    R_objSW.DefField("LBL_LINK_ASSOCIATE").Value = ""
                    R_objSW.DefField("LBL_LINK_ASSOCIATE").Changed = True
                    ' Repeats the opening-pass code rule, so that picking a contact on an added
                    ' opportunity rebuilds Code at once. It runs after the associate reset, and
                    ' outside ADD or NEW the Code is left unchanged.
                    If (V_strActivity = "ADD" Or V_strActivity = "NEW") _
                        AndAlso (Not (Sys.Value("CFG_SALESOPPCODEDEFAULT") Is Nothing) _
                        AndAlso Len(Sys.Value("CFG_SALESOPPCODEDEFAULT").ToString) > 0) _
                        AndAlso InStr(UCase(Sys.Value("CFG_SALESOPPCODEDEFAULT").ToString), "CONTACTID") > 0 Then
                        Dim l_Start As Integer = InStr(UCase(Sys.Value("CFG_SALESOPPCODEDEFAULT").ToString), "CONTACTID")
                        R_objSW.DefField("Code").Value = Left(R_objSW.DefField("Code").Value.ToString, l_Start - 1) & R_objSW.DefField("ContactID").Value.ToString
                        R_objSW.DefField("Code").Changed = True
                    End If

                ' Only the associate label is refreshed. The open-associate button is recalculated
                ' only when the screen is opened.
                Case "ASSOCIATEID"
                    If R_objSW.DefField("ASSOCIATEID").Value > 0 Then
                        R_objSW.DefField("LBL_LINK_ASSOCIATE").Value = Lookup_Label_Info(Sys, "ASSOCIATE", "NAME_PHONE", R_objSW.DefField("AssociateID").Value, "")
                        R_objSW.DefField("LBL_LINK_ASSOCIATE").Changed = True
                    Else
                        R_objSW.DefField("LBL_LINK_ASSOCIATE").Value = ""
                        R_objSW.DefField("LBL_LINK_ASSOCIATE").Changed = True
                    End If

            End Select
        End If

        ' Same Notes date stamp as in RecalcProjects, applied after either mode, so each
        ' qualifying call prepends a further stamp.
        Select Case Utility.CC(GetCgiValue(Sys, "DT"))
            Case "Date" 'Add the date and log in time on focus event
                R_objSW.DefField("Notes").Value = Now.ToShortDateString & " (" & Sys.objSecurity.UserID & ") - " & vbNewLine & vbNewLine & R_objSW.DefField("Notes").Value
                R_objSW.DefField("Notes").Changed = True
        End Select
    End Sub


#End Region
#End Region
End Module
