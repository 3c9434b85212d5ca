' Screen-wizard load hooks that adjust record screens by table number. SWLoad works on a
' clsSWInit: it narrows short WHERE clauses with record restrictions, stores in the session the
' page to return to after a deletion, and saves the current tab for two tables in module globals.
' SWLoadAfterInit works on a loaded clsSW: it first applies deletion-redirect fields and lookups
' for every table, then hides, masks or locks fields, picks a default tab and retitles the page
' when a QuickBooks import or export date is set. MainWhereSQL and SqlNumber build SQL fragments.
Imports ScreenWizard.clsSW
Imports CommonSystem
Imports CommonDBLayer
Imports ScreenWizard
Imports devBiz.Net.Mail
Imports devBiz.Net.Mail.Imap
Imports BelnoRen.Rest

Partial Public Module Lib_SW_Results


    ''' <summary>
    ''' Per-table fixes to a loaded screen; objARS and strSQL are reused by the branches, which is
    ''' safe because exactly one Select Case branch runs per call.
    ''' </summary>
    Public Sub SWLoadAfterInit(ByRef Sys As CommonSystem.clsSystem, v_lngTableNumber As Long, ByRef R_objSW As clsSW)
        Dim objARS As New Arrayset
        Dim blnValidUser As Boolean
        Dim strSQL As String = ""
        ' These two run for every table number, including ones with no branch below, so the
        ' per-table code sees fields with lookups already set.
        SetDeletionRedirectFields(Sys, R_objSW)
        SetLookups(Sys, v_lngTableNumber, R_objSW)
        Select Case v_lngTableNumber
            Case 64
                R_objSW.DefField("CMDLETTERS").Visible = False
                ' Every property edit in this method is paired with Changed = True on the same
                ' field, so keep that pairing when adding edits.
                R_objSW.DefField("CMDLETTERS").Changed = True
                ' A default tab is chosen only when the UDFTab CGI value comes back as 0, so a tab
                ' the request already asks for is kept.
                If NC(GetCgiValue(Sys, "UDFTab")) = 0 Then
                    ' Uses CFG_DEFAULTCONTACTTAB when it is above 0, else 1; for example a setting
                    ' of 3 passes 3 to the converter, a setting of 0 passes 1. IIf evaluates both
                    ' arms before choosing.
                    R_objSW.DefField("Tab_Contacts").Value = ConvertDesktopContactTabToWeb(IIf(NC(Sys.Value("CFG_DEFAULTCONTACTTAB")) > 0, Sys.Value("CFG_DEFAULTCONTACTTAB"), 1))
                    R_objSW.DefField("Tab_Contacts").Changed = True
                End If
                ' Copies the loaded FullName into a module-level global for use outside this call.
                G_strContactFullName = R_objSW.DefField("FullName").Value
                ' Same filter MainWhereSQL returns for AllProjectsOrdersContracts: rows whose
                ' IsOpportunity is 'N' or null.
                R_objSW.DefField("Projects").GridSQLWhere = "((Results_Projects.IsOpportunity = 'N') OR (Results_Projects.IsOpportunity Is Null))"
                R_objSW.DefField("Projects").Changed = True

                If Sys.objSecurity.ValidUser(1043, blnValidUser) Then
                    If blnValidUser Then
                    End If
                End If
                ' Shows the signed-in user's ID as a read-only field.
                R_objSW.DefField("LBL_UserID").Value = Sys.objSecurity.UserID
                R_objSW.DefField("LBL_UserID").Enabled = False
                R_objSW.DefField("LBL_UserID").Changed = True
            Case 57, 112

                R_objSW.DefField("CMDLETTERS").Visible = False
                R_objSW.DefField("CMDLETTERS").Changed = True

                ActivitiesLoadAfterInit(Sys, R_objSW, v_lngTableNumber)
            Case 60
                ' Masks Cost on screen with asterisks.
                R_objSW.DefField("Cost").PasswordChar = "*"
                R_objSW.DefField("Cost").Changed = True

                Sys.Title = "Products/Pricing"
                ' The title switches only when a matching product row exists and its QBI_ImportOn
                ' date is not empty; no row or an empty date keeps "Products/Pricing".
                strSQL = "SELECT QBI_ImportOn FROM Results_Products WHERE ProductCode = '" & sqlEncode(R_objSW.DefField("ProductCode").Value) & "'"
                If Sys.objCommonDB.OpenArraySet(strSQL, objARS) Then
                    If Not objARS.IsEmptySet() Then
                        If Not IsEmptyDate(objARS.DefField("QBI_ImportOn").Value(-1)) Then
                            Sys.Title = "* Product/Inventory owned by QuickBooks *"
                        End If
                    End If
                End If

            Case 61
                R_objSW.DefField("CMDLETTERS").Visible = False
                R_objSW.DefField("CMDLETTERS").Changed = True


                'Set the REFERENCE NUMBER TO BE HIDDEN
                R_objSW.DefField("PaymentReference").PasswordChar = "*"
                R_objSW.DefField("PaymentReference").Changed = True

                Sys.Title = "Payments"
                ' PaymentID goes through SqlNumber, so a non-numeric ID yields "= NULL" in the
                ' query text.
                strSQL = "SELECT QBI_ImportOn, QBI_ExportOn FROM Results_Payments WHERE PaymentID = " & SqlNumber(R_objSW.DefField("PaymentID").Value)
                If Sys.objCommonDB.OpenArraySet(strSQL, objARS) Then
                    If Not objARS.IsEmptySet() Then
                        ' Either a QuickBooks import date or an export date is enough to mark the
                        ' payment; VB's Or evaluates both tests.
                        If Not IsEmptyDate(objARS.DefField("QBI_ImportOn").Value(-1)) Or Not IsEmptyDate(objARS.DefField("QBI_ExportOn").Value(-1)) Then
                            Sys.Title = "* Payment owned by QuickBooks *"
                        End If
                    End If
                End If

            Case 62
                Sys.Title = "Invoices"

                strSQL = "SELECT QBI_ImportOn FROM Results_Orders WHERE InvoiceID = " & SqlNumber(R_objSW.DefField("InvoiceID").Value)
                If Sys.objCommonDB.OpenArraySet(strSQL, objARS) Then
                    If Not objARS.IsEmptySet() Then
                        If Not IsEmptyDate(objARS.DefField("QBI_ImportOn").Value(-1)) Then
                            Sys.Title = "* Order/Invoice owned by QuickBooks *"
                        End If
                    End If
                End If


                ' Discount and tax rates stay editable only while the invoice has no detail rows;
                ' once any line exists both fields are locked.
                Dim objOrdersDetailARS As New Arrayset
                strSQL = "Select * from Results_OrdersDetail where InvoiceID=" & SqlNumber(R_objSW.DefField("InvoiceID").Value)
                Sys.objCommonDB.OpenArraySet(strSQL, objOrdersDetailARS)
                If objOrdersDetailARS.IsEmptySet Then
                    R_objSW.DefField("DiscountRate").Enabled = True
                    R_objSW.DefField("DiscountRate").Changed = True
                    R_objSW.DefField("TaxRate").Enabled = True
                    R_objSW.DefField("TaxRate").Changed = True
                Else
                    R_objSW.DefField("DiscountRate").Enabled = False
                    R_objSW.DefField("DiscountRate").Changed = True
                    R_objSW.DefField("TaxRate").Enabled = False
                    R_objSW.DefField("TaxRate").Changed = True
                End If

                ' Defaults the tab field to 1 when the request names no tab.
                If NC(GetCgiValue(Sys, "UDFTab")) = 0 Then
                    R_objSW.DefField("TAB_ITEMS_PAYMENT").Value = 1
                    R_objSW.DefField("TAB_ITEMS_PAYMENT").Changed = True
                End If

                ' Always hide this until they can get that stuff to work for real - see bug 868 
                If Not IsNothing(R_objSW.DefField("CMD_LOAD_BILLABLE_ACTIVITIES")) Then
                    R_objSW.DefField("CMD_LOAD_BILLABLE_ACTIVITIES").Visible = False
                    R_objSW.DefField("CMD_LOAD_BILLABLE_ACTIVITIES").Enabled = False
                    R_objSW.DefField("CMD_LOAD_BILLABLE_ACTIVITIES").Changed = True
                End If
            Case 63

                Sys.Title = "Invoice Line Items"

                ' Activity is compared in upper case. "NOACT" copies the screen's quantity, price
                ' and tax values into this user's SessionVariables row, but only when the detail
                ' row is found; "NEW" zeroes them; any other activity leaves them as they are.
                If UCase(R_objSW.Activity).Equals("NOACT") Then
                    strSQL = "Select QtyOrdered,QtyShipped,TotalPrice,TaxAmount from Results_OrdersDetail where OrdersDetailID=" & SqlNumber(R_objSW.DefField("OrdersDetailID").Value)
                    If Sys.objCommonDB.OpenArraySet(strSQL, objARS) Then
                        If Not objARS.IsEmptySet() Then
                            strSQL = "Update SessionVariables set QtyOrdered=" & SqlNumber(R_objSW.DefField("QtyOrdered").Value) & ",QtyShipped=" & _
                                                                   SqlNumber(R_objSW.DefField("QtyShipped").Value) & ", TotalPrice=" & _
                                                                    SqlNumber(R_objSW.DefField("TotalPrice").Value) & ",TaxAmount=" & _
                                                                     SqlNumber(R_objSW.DefField("TaxAmount").Value) & "  Where userID='" & sqlEncode(Sys.objSecurity.UserID) & "'"
                            Sys.objCommonDB.ExecuteSQL(strSQL)
                        End If
                    End If
                ElseIf UCase(R_objSW.Activity).Equals("NEW") Then
                    strSQL = "Update SessionVariables set QtyOrdered=0,QtyShipped=0,TotalPrice=0, TaxAmount=0  Where userID='" & sqlEncode(Sys.objSecurity.UserID) & "'"
                    Sys.objCommonDB.ExecuteSQL(strSQL)
                End If
                ' Looks up the parent order to set the title and to take its ContactID.
                strSQL = "SELECT QBI_ImportOn, ContactID FROM Results_Orders WHERE InvoiceID = " & SqlNumber(R_objSW.DefField("InvoiceID").Value)
                If Sys.objCommonDB.OpenArraySet(strSQL, objARS) Then
                    If Not objARS.IsEmptySet() Then
                        If Not IsEmptyDate(objARS.DefField("QBI_ImportOn").Value(-1)) Then
                            Sys.Title = "* Invoice line item owned by QuickBooks *"
                        End If

                        R_objSW.DefField("ContactID").Value = objARS.DefField("ContactID").Value(-1)
                        ' Restricts the ContactID field to the order's own contact; for ContactID
                        ' 42 the clause becomes "ContactID = 42".
                        R_objSW.DefField("ContactID").DefWhereClause = "ContactID = " & SqlNumber(R_objSW.DefField("ContactID").Value)
                        R_objSW.DefField("ContactID").Changed = True
                    End If
                End If
            Case 109

                Dim objQuoteARS As New Arrayset
                ' Same rule as the invoice branch: rates are editable only while the quote has no
                ' detail rows.
                strSQL = "Select * from Results_QuotesDetail where QuoteID=" & SqlNumber(R_objSW.DefField("QuoteID").Value)
                Sys.objCommonDB.OpenArraySet(strSQL, objQuoteARS)
                If objQuoteARS.IsEmptySet Then
                    R_objSW.DefField("DiscountRate").Enabled = True
                    R_objSW.DefField("DiscountRate").Changed = True
                    R_objSW.DefField("TaxRate").Enabled = True
                    R_objSW.DefField("TaxRate").Changed = True
                Else
                    R_objSW.DefField("DiscountRate").Enabled = False
                    R_objSW.DefField("DiscountRate").Changed = True
                    R_objSW.DefField("TaxRate").Enabled = False
                    R_objSW.DefField("TaxRate").Changed = True
                End If

                If NC(GetCgiValue(Sys, "UDFTab")) = 0 Then
                    R_objSW.DefField("TAB_ITEMS_PAYMENT").Value = 1
                    R_objSW.DefField("TAB_ITEMS_PAYMENT").Changed = True
                End If

            Case 107
                ' Defaults TABSUBMISSION to 4 when the request names no tab.
                If NC(GetCgiValue(Sys, "UDFTab")) = 0 Then
                    R_objSW.DefField("TABSUBMISSION").Value = 4
                    R_objSW.DefField("TABSUBMISSION").Changed = True
                End If
                R_objSW.DefField("LBL_UserID").Value = Sys.objSecurity.UserID
                R_objSW.DefField("LBL_UserID").Enabled = False
                R_objSW.DefField("LBL_UserID").Changed = True
            Case 126
                ' The remaining table numbers hand off to their own load routines with the same
                ' arguments.
                LoadAfterInitPurchaseOrders(Sys, R_objSW, v_lngTableNumber)
            Case 140
                LoadAfterInitPurchaseOrderDetails(Sys, R_objSW, v_lngTableNumber)

            Case 503
                LoadAfterInitSalesOrders(Sys, R_objSW, v_lngTableNumber)
            Case 138
                LoadAfterInitSalesOrderDetails(Sys, R_objSW, v_lngTableNumber)

            Case 142
                LoadAfterInitProjects(Sys, R_objSW, v_lngTableNumber)

            Case 104
                LoadAfterInitProjectAndContracts(Sys, R_objSW, v_lngTableNumber)
            Case 10
                LoadAfterContactTypes(Sys, R_objSW, v_lngTableNumber)
            Case 65
                ' A positive ContactID means the record is already tied to a contact, so the field
                ' is locked.
                If R_objSW.DefField("ContactID").Value > 0 Then
                    R_objSW.DefField("ContactID").Enabled = False
                    R_objSW.DefField("ContactID").Changed = True
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Formats a numeric value as a decimal string with a period separator via the invariant
    ''' culture, e.g. 1234.5 gives "1234.5". Anything IsNumeric rejects, such as "abc" or Nothing,
    ''' gives the literal NULL. A numeric value outside Decimal's range makes CDec throw.
    ''' </summary>
    Private Function SqlNumber(ByVal v_objValue As Object) As String
        If IsNumeric(v_objValue) Then
            Return CDec(v_objValue).ToString(System.Globalization.CultureInfo.InvariantCulture)
        End If
        Return "NULL"
    End Function

    ''' <summary>
    ''' Maps a list mode to a WHERE fragment on Results_Projects. The project modes keep rows whose
    ''' IsOpportunity is 'N' or null, the opportunity modes keep 'Y', and the "Active" modes also
    ''' need EXCLUDEFROMLIST = 'N' (plus IsWon and IsLost 'N' for open opportunities).
    ''' ServicesJobsWorkOrders and any unlisted value return an empty string.
    ''' </summary>
    Public Function MainWhereSQL(v_intMainWhere As MainWhereType) As String

        Dim r_SqlWhere As String = ""
        Select Case v_intMainWhere

            Case MainWhereType.AllProjectsOrdersContracts
                r_SqlWhere = "((Results_Projects.IsOpportunity = 'N') OR (Results_Projects.IsOpportunity Is Null))"

            Case MainWhereType.ActiveProjectsOrdersContracts

                r_SqlWhere = "(Results_Projects.EXCLUDEFROMLIST = 'N') and ((Results_Projects.IsOpportunity = 'N') OR (Results_Projects.IsOpportunity Is Null))"

            Case MainWhereType.AllSalesOpportunities

                r_SqlWhere = "(Results_Projects.IsOpportunity = 'Y')"

            Case MainWhereType.ActiveOpenSalesOpportunities

                r_SqlWhere = "(Results_Projects.IsOpportunity = 'Y') and (Results_Projects.IsWon = 'N') and  (Results_Projects.IsLost = 'N') and (Results_Projects.EXCLUDEFROMLIST = 'N')"

            Case MainWhereType.ServicesJobsWorkOrders
                r_SqlWhere = ""

        End Select

        MainWhereSQL = r_SqlWhere

    End Function

    Public Sub SWLoad(ByRef Sys As CommonSystem.clsSystem, _
                      v_lngTableNumber As Long, _
                      ByRef r_Title As String, _
                      ByRef r_objSWInit As ScreenWizard.clsSWInit)


        ' The prefix is exactly 30 characters long, so only clauses beginning with that ActivityID
        ' test skip restrictions for table 57.
        If v_lngTableNumber = 57 And Strings.Left(r_objSWInit.WhereClause, 30) = "Results_Activities.ActivityID=" Then
            'no restrictions -- coming from xprmctl execute section ActivityAdd
        ElseIf Len(r_objSWInit.WhereClause) < 45 Then
            r_objSWInit.WhereClause = GetRecordRestrictions(Sys, v_lngTableNumber, "", r_objSWInit.WhereClause)
        End If

        ' A default redirect is set first; the two checks below may overwrite it, with a contact
        ' ID taking precedence over an invoice ID.
        If Sys.WebParent.XSession("CalendarIsParent") = True Then
            Sys.WebParent.Session("SWDeletionRedirect") = Sys.SWServerName & "Calendar.aspx?TableNumber=" & 57 & "&UserString=" & Sys.objSecurity.UserString
        Else
            Sys.WebParent.Session("SWDeletionRedirect") = Sys.SWServerName + "WAMActivities.aspx?UserString=" + Sys.objSecurity.UserString
        End If
        If NC(Sys.WebParent.XSession("DeleteRedirectContactID")) > 0 Then
            Sys.WebParent.Session("SWDeletionRedirect") = Sys.SWServerName & Sys.WebForm & "?TableNumber=" & 64 & "&SysRowID=" & GetContactsRowID(Sys, Sys.WebParent.XSession("DeleteRedirectContactID")) & "&UserString=" & Sys.objSecurity.UserString

        ElseIf NC(Sys.WebParent.XSession("DeleteRedirectInvoiceID")) > 0 Then
            Sys.WebParent.Session("SWDeletionRedirect") = Sys.SWServerName & Sys.WebForm & "?TableNumber=" & 62 & "&SysRowID=" & GetInvoicesRowID(Sys, Sys.WebParent.XSession("DeleteRedirectInvoiceID")) & "&UserString=" & Sys.objSecurity.UserString

        End If


        Select Case v_lngTableNumber

            Case 81

                ' Adds " AND " only when the existing clause has non-blank text; an empty clause
                ' becomes just the opportunity filter.
                r_objSWInit.WhereClause &= IIf(Len(Trim(r_objSWInit.WhereClause)) > 0, " AND ", "") & "((Results_Projects.IsOpportunity = 'N') OR (Results_Projects.IsOpportunity Is Null))"

            Case 64
                ' Remembers the current UDF tab in a module global for these two table numbers.
                g_intCurrentContactTab = Sys.CurrentUDFTab
            Case 142
                g_intCurrentProjectTab = Sys.CurrentUDFTab
        End Select

    End Sub

End Module
