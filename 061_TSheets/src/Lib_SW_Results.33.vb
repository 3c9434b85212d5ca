' Validates a record edited through a screen wizard object before it is saved, and picks the
' checks by a numeric table number. Most tables hand off to a table-specific validator, and its
' Boolean result becomes the ByRef valid flag. A few tables are checked inline, or only have money
' fields rounded and masked. A call either checks the whole record or a single column, and the
' inline checks run only when the column name matches. After a full check passes, the routine
' resets the private flag on unassigned or ownerless rows and stamps the update time and user on
' the record.
Imports Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports System.Web
Imports CommonSystem
Imports CommonDBLayer
Imports System.Web.HttpContext
Imports ScreenWizard
Imports WebPlanner
Imports Telerik.Web.UI
Imports System.Net.Mail
Imports devBiz.Net.Mail
Imports devBiz.Net.Mail.Imap
Imports System.Math

Partial Public Module Lib_SW_Results

    ''' <summary>
    ''' Results reach the caller through r_blnValid and through fields changed on R_objSW. The
    ''' inline branches only ever set r_blnValid to False, so for those tables, and for any table
    ''' number not listed (such as 66), the flag keeps the value the caller passed in.
    ''' </summary>
    Public Sub SWValidInput(ByRef Sys As clsSystem, ByVal v_lngTableNumber As Long, ByVal v_blnCheckAll As Boolean, ByVal v_strColumnName As String, ByRef R_objSW As clsSW, _
        ByRef r_blnValid As Boolean, ByVal v_strActivity As String)
        Dim intNo As Integer = 0
        Dim intErrorInField As Integer = 0
        Select Case v_lngTableNumber
            Case 64, 65
                ' Tables 64 and 65 share the contacts validator. The rounding below runs whatever
                ' that validator returns, so the amounts are normalised even when the check fails.
                r_blnValid = ValidateContactsNew(Sys, R_objSW, v_blnCheckAll, v_strColumnName, v_strActivity, v_lngTableNumber)
                If (v_lngTableNumber = 64 And v_blnCheckAll) Then
                    ' Math.Round with two digits and no rounding mode rounds midpoints to even, so
                    ' 1.125 becomes 1.12 rather than 1.13. Each rounded field is also flagged
                    ' Changed.
                    R_objSW.DefField("User19").Value = System.Math.Round(R_objSW.DefField("User19").Value, 2)
                    R_objSW.DefField("User19").Changed = True

                    R_objSW.DefField("User20").Value = System.Math.Round(R_objSW.DefField("User20").Value, 2)
                    R_objSW.DefField("User20").Changed = True

                    R_objSW.DefField("INVYTDBILLED").Value = System.Math.Round(R_objSW.DefField("INVYTDBILLED").Value, 2)
                    R_objSW.DefField("INVYTDBILLED").Changed = True

                    R_objSW.DefField("INVHTDBILLED").Value = System.Math.Round(R_objSW.DefField("INVHTDBILLED").Value, 2)
                    R_objSW.DefField("INVHTDBILLED").Changed = True

                    R_objSW.DefField("INVYTDPAID").Value = System.Math.Round(R_objSW.DefField("INVYTDPAID").Value, 2)
                    R_objSW.DefField("INVYTDPAID").Changed = True

                    R_objSW.DefField("INVHTDPAID").Value = System.Math.Round(R_objSW.DefField("INVHTDPAID").Value, 2)
                    R_objSW.DefField("INVHTDPAID").Changed = True

                    R_objSW.DefField("INVBalanceDue").Value = System.Math.Round(R_objSW.DefField("INVBalanceDue").Value, 2)
                    R_objSW.DefField("INVBalanceDue").Changed = True

                    R_objSW.DefField("InvCreditLimit").Value = System.Math.Round(R_objSW.DefField("InvCreditLimit").Value, 2)
                    R_objSW.DefField("InvCreditLimit").Changed = True

                End If
                ' When the configuration requires a source or a territory and a new contact fails
                ' validation, the Tab_Contacts field is set to 3. Edits and valid adds leave it
                ' alone.
                If Sys.Value("CFG_SourceReq") = "Y" Or Sys.Value("CFG_TerritoryReq") = "Y" Then
                    If v_strActivity = "ADD" Then
                        If r_blnValid = False Then
                            R_objSW.DefField("Tab_Contacts").Value = 3
                            R_objSW.DefField("Tab_Contacts").Changed = True
                        End If
                    End If
                End If

            Case 59
                If v_blnCheckAll Then
                    R_objSW.DefField("ExpenseAmount").Value = System.Math.Round(R_objSW.DefField("ExpenseAmount").Value, 2)
                    R_objSW.DefField("ExpenseAmount").Changed = True
                End If

            Case 57, 112
                r_blnValid = ActivitiesValidInput(Sys, R_objSW, v_blnCheckAll, v_lngTableNumber, v_strColumnName, v_strActivity)

            Case 62
                ' Unlike the other validators, ValidateOrders also receives the current flag as an
                ' argument.
                r_blnValid = ValidateOrders(Sys, r_blnValid, v_blnCheckAll, v_strColumnName, R_objSW, v_strActivity)

            Case 63, 137
                r_blnValid = ValidateOrdersDetail(Sys, v_blnCheckAll, v_strColumnName, R_objSW, v_strActivity)
            Case 61
                r_blnValid = ValidatePayments(Sys, v_blnCheckAll, v_strColumnName, R_objSW, v_strActivity)
                ' The payment reference is masked with asterisks on every call, whether or not
                ' validation passed or the whole record was checked.
                R_objSW.DefField("PaymentReference").PasswordChar = "*"
                R_objSW.DefField("PaymentReference").Changed = True
            Case 72
                r_blnValid = ValidateUsers(Sys, v_blnCheckAll, v_strColumnName, R_objSW, v_strActivity)
            Case 1
                r_blnValid = ValidateGroup(Sys, v_blnCheckAll, v_strColumnName, R_objSW, v_strActivity)
            Case 60
                ' Cost is masked on every call. Both Cost and Price are rounded, but only on a
                ' full check.
                R_objSW.DefField("Cost").PasswordChar = "*"
                R_objSW.DefField("Cost").Changed = True
                If v_blnCheckAll Then
                    R_objSW.DefField("Cost").Value = System.Math.Round(R_objSW.DefField("Cost").Value, 2)
                    R_objSW.DefField("Cost").Changed = True

                    R_objSW.DefField("Price").Value = System.Math.Round(R_objSW.DefField("Price").Value, 2)
                    R_objSW.DefField("Price").Changed = True
                End If
            Case 109
                r_blnValid = ValidateQuotes(Sys, v_blnCheckAll, v_strColumnName, R_objSW, v_strActivity)
            Case 108
                r_blnValid = ValidateQuotesDetail(Sys, v_blnCheckAll, v_strColumnName, R_objSW, v_strActivity, v_lngTableNumber)
            Case 503
                r_blnValid = ValidateSalesOrders(Sys, v_blnCheckAll, v_strColumnName, R_objSW, v_strActivity)
            Case 138
                r_blnValid = ValidateSalesOrdersDetail(Sys, v_blnCheckAll, v_strColumnName, R_objSW, v_strActivity)
            Case 142, 107
                ' A single-column check fires only when v_strColumnName exactly equals one of
                ' these uppercase literals, so a caller passing "ContactID" would skip it.
                If v_blnCheckAll Or v_strColumnName = "CONTACTID" Then
                    If IsThisIDValid(Sys, R_objSW.DefField("ContactID").Value, "Contact ID", "ContactID", "Results_Contacts") = False Then
                        r_blnValid = False
                    End If
                End If
                If v_blnCheckAll Or v_strColumnName = "PERCENTCOMPLETE" Then
                    If R_objSW.DefField("PercentComplete").Value < 0 Or R_objSW.DefField("PercentComplete").Value > 100 Then
                        ' Sys.m_strErrors holds a single message, so if both the percent and the
                        ' probability checks fail, the probability message overwrites this one.
                        ' The bounds are inclusive: 0 and 100 pass, while 100.5 fails.
                        Sys.m_strErrors = "Percent Complete should be between 0% and 100%! Percent Complete is not valid."

                        r_blnValid = False
                    End If
                End If
                ' The probability check applies only to table 107. Table 142 shares only the
                ' contact and percent checks.
                If v_lngTableNumber = 107 Then
                    If v_blnCheckAll Or v_strColumnName = "OPP_PROBABILITY" Then
                        If R_objSW.DefField("OPP_PROBABILITY").Value < 0 Or R_objSW.DefField("OPP_PROBABILITY").Value > 100 Then
                            Sys.m_strErrors = "Percent Probability should be between 0% and 100%! Percent Probability is not valid."

                            r_blnValid = False
                        End If
                    End If
                End If
            Case 126
                r_blnValid = ValidatePurchaseOrders(Sys, v_blnCheckAll, v_strColumnName, R_objSW, v_strActivity)
            Case 140
                r_blnValid = ValidatePurchaseOrdersDetail(Sys, v_blnCheckAll, v_strColumnName, R_objSW, v_strActivity)
            Case 136
                r_blnValid = ValidateQuoteResource(Sys, v_blnCheckAll, v_strColumnName, R_objSW, v_strActivity)
            Case 502
                If v_blnCheckAll Or v_strColumnName = "RELATIONWITH" Then
                    ' CLng converts the stored value before the lookup: "42" becomes 42, and a
                    ' non-numeric value raises an exception.
                    If IsThisIDValid(Sys, CLng(R_objSW.Fields("RelationWith").Value), "Contact ID", "ContactID", "Results_Contacts") = False Then
                        r_blnValid = False
                    End If
                End If
                If v_blnCheckAll Or v_strColumnName = "RELATIONWITHASSOCIATE" Then
                    If IsThisIDValid(Sys, CLng(R_objSW.Fields("RelationWithAssociate").Value), "Associate ID", "AssociateID", "Results_ContactAssociates") = False Then
                        r_blnValid = False
                    End If
                End If
                ' The date-order check runs on every call, not only on a full check or a matching
                ' column. It is skipped when either date is empty, and equal dates pass because
                ' only a strictly earlier expiration fails.
                If Not Utility.IsEmptyDate(R_objSW.Fields("EffectiveDate").Value) Then
                    If Not Utility.IsEmptyDate(R_objSW.Fields("ExpirationDate").Value) Then
                        If R_objSW.Fields("ExpirationDate").Value < R_objSW.Fields("EffectiveDate").Value Then
                            Sys.m_strErrors = "The Expiration Date cannot be less than the Effective Date."
                            r_blnValid = False
                        End If
                    End If
                End If
        End Select
        ' Stamping runs only after a successful full check, so single-column validation never
        ' alters the audit fields.
        If r_blnValid = True And v_blnCheckAll Then
            If v_lngTableNumber = 64 Or v_lngTableNumber = 57 Then
                ' For tables 64 and 57, a blank or whitespace-only AssignedTo forces Private to
                ' "N". Table 66 applies the same rule using Owner.
                If Len(Trim(R_objSW.DefField("AssignedTo").Value)) = 0 Then
                    R_objSW.DefField("Private").Value = "N"
                    R_objSW.DefField("Private").Changed = True
                End If
            End If
            If v_lngTableNumber = 66 Then
                If Len(Trim(R_objSW.DefField("Owner").Value)) = 0 Then
                    R_objSW.DefField("Private").Value = "N"
                    R_objSW.DefField("Private").Changed = True
                End If
            End If
            ' UpdatedOn takes the server's local time from Now, and UpdatedBy takes the current
            ' user's ID from the security object.
            R_objSW.DefField("UpdatedOn").Value = Now
            R_objSW.DefField("UpdatedOn").Changed = True
            R_objSW.DefField("UpdatedBy").Value = Sys.objSecurity.ProperUserID
            R_objSW.DefField("UpdatedBy").Changed = True
        End If
    End Sub

End Module
