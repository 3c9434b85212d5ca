' Validates fields on two custom screens, payments and quotes. Each function takes a screen
' object, a column name and a flag that picks one of two modes. With the flag off, only the named
' field is checked as it changes. A failing value is often reset on the screen object and marked
' Changed so the screen shows the new value. With the flag on, the whole record is checked before
' saving. Both functions build SQL from field values and return False when a check fails or a
' query cannot be opened.
Imports CefSharp
Imports Infragistics.Shared
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win
Imports ResultsFramework

Imports System.ServiceProcess
Imports System.Math
Imports System.Environment
Imports Infragistics.Win.UltraWinToolbars
Partial Module SWResults


#Region " CheckFields functions for Custom Screens "

#Region " Payments Screen CheckFields "
    ''' <summary>
    ''' Returns True when the payment passes. In per-field mode, the PAYMENTDATE and INVOICEID
    ''' closed-period checks set the result first. The Select block then only lowers it to False. In
    ''' full mode, each Yes/No prompt can only keep or lower the result, never raise it.
    ''' </summary>
    Private Function ValidatePayments(ByVal v_blnCheckAll As Boolean, ByVal v_strColumnName As String, ByRef r_objSW As TorviLin.clsSW, ByVal v_strActivity As String) As Boolean

        Dim v_strSQL As String
        Dim v_rstTmp As CommonDBLayer.Arrayset = Nothing
        Dim v_blnCheckField As Boolean = True
        Dim v_objTemp As Object

        '' Lock down activity closed in an accounting period. 09/17/08
        If Not (v_blnCheckAll) And v_strColumnName = "PAYMENTDATE" Then
            ' A payment date inside a closed accounting period makes the field invalid. No message
            ' is shown here and the value is left as entered.
            v_blnCheckField = Not (IsSWTransDateInClosedPeriod(r_objSW, "PAYMENTDATE"))
        End If

        If Not v_blnCheckAll And v_strColumnName = "INVOICEID" Then
            If r_objSW.Fields("InvoiceId").value > 0 Then
                v_objTemp = Nothing
                ' Only v_objTemp is filled. Its first row, column 9, is read as the invoice date.
                ' If that value is not an array or not a date, the closed-period check is skipped
                ' and the field stays valid.
                GetInvoiceInfo(r_objSW.Fields("InvoiceId").value, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, v_objTemp, "Invoice", ",InvoiceDate")
                If IsArray(v_objTemp) AndAlso IsDate(v_objTemp(0, 9)) Then
                    v_blnCheckField = Not IsTransacInClosedPeriod(v_objTemp(0, 9), True, 2)
                    If Not (v_blnCheckField) Then
                        ' Clearing InvoiceID here means the INVOICEID case below sees zero and
                        ' skips its lookup, so the False result stands.
                        r_objSW.Fields("InvoiceID").value = 0
                        r_objSW.Fields("InvoiceID").changed = True
                    End If
                End If
            End If

        End If

        If Not v_blnCheckAll Then
            Select Case v_strColumnName
                Case "PAYMENTREFERENCE"
                    r_objSW.Fields("PaymentReference").PasswordChar = "*"
                    r_objSW.Fields("PaymentReference").Changed = True
                Case "CONTACTID"
                    If r_objSW.Fields("ContactID").Value > 0 Then
                        ' A count of zero means the contact does not exist. The count query always
                        ' returns one row, so the lookup itself only fails when the query cannot
                        ' open.
                        v_strSQL = "SELECT COUNT(*) AS ContactRecs FROM Results_Contacts WHERE ContactID = " & r_objSW.Fields("ContactID").Value
                        If CommonDB.OpenArraySet(v_strSQL, v_rstTmp) = True Then
                            If v_rstTmp.Fields("ContactRecs").Value = 0 Then
                                v_blnCheckField = False
                                MsgBox("Unable to find Contact!", vbExclamation, "Results")
                                r_objSW.Fields("ContactID").Value = 0
                                r_objSW.Fields("ContactID").Changed = True
                            Else
                                ' A valid contact clears any linked invoice and blanks the invoice
                                ' info label, so the invoice must be entered again after the
                                ' contact changes.
                                r_objSW.Fields("InvoiceID").Value = 0
                                r_objSW.Fields("InvoiceID").Changed = True
                                'Just entering ContactID has no changes to Invoice Info
                                r_objSW.Fields("Lbl_Invoice_Info").Value = " "
                                r_objSW.Fields("Lbl_Invoice_Info").Changed = True

                            End If
                        Else
                            ' A failed query returns False without any message and without
                            ' resetting the field.
                            v_blnCheckField = False
                        End If
                    End If
                Case "INVOICEID"
                    If r_objSW.Fields("InvoiceID").Value > 0 Then
                        ' With a contact selected, the invoice must also belong to it. For
                        ' example, InvoiceID 1001 and ContactID 55 give "... WHERE InvoiceID =
                        ' 1001 AND ContactID = 55".
                        v_strSQL = "SELECT COUNT(*) AS InvoiceRecs FROM Results_Orders WHERE InvoiceID = " & r_objSW.Fields("InvoiceID").Value
                        If r_objSW.Fields("ContactID").Value > 0 Then
                            v_strSQL = v_strSQL & " AND ContactID = " & r_objSW.Fields("ContactID").Value
                        End If
                        '-----------------------------------------------------------------------------------------------------------
                        ' Validate Invoice exists
                        '-----------------------------------------------------------------------------------------------------------
                        If CommonDB.OpenArraySet(v_strSQL, v_rstTmp) = True Then
                            If v_rstTmp.Fields("InvoiceRecs").Value = 0 Then
                                v_blnCheckField = False
                                If r_objSW.Fields("ContactID").Value > 0 Then
                                    MsgBox("Unable to find Invoice for selected Contact!", vbExclamation, "Results")
                                Else
                                    MsgBox("Unable to find Invoice!", vbExclamation, "Results")
                                End If
                                r_objSW.Fields("InvoiceID").Value = 0
                                r_objSW.Fields("InvoiceID").Changed = True
                            End If
                        Else
                            v_blnCheckField = False
                        End If

                    End If
            End Select
        Else

            '-----------------------------------------------------------------------------------------------------------
            ' Validate Invoice# or Product Code is entered
            '-----------------------------------------------------------------------------------------------------------
            If (r_objSW.Fields("InvoiceID").Value = 0 And Len(Trim(r_objSW.Fields("ProductCode").Value)) = 0 And (r_objSW.Fields("IsUnapplied").Value) = "N") Then
                ' For example, InvoiceID 0 with a blank ProductCode and IsUnapplied "N" fails. Any
                ' IsUnapplied value other than exactly "N" lets the record pass this check.
                MsgBox("Warning: The Invoice # or a Product Code must be specified. Otherwise, the Payment needs to be marked as Unapplied.  The payment record cannot be saved unless one these three fields is specified.", vbOKOnly, "Payment Validation")
                v_blnCheckField = False
            End If

            '-----------------------------------------------------------------------------------------------------------
            ' Validate both Invoice# and Product Code are not entered
            '-----------------------------------------------------------------------------------------------------------
            If r_objSW.Fields("InvoiceID").Value > 0 And Len(Trim(r_objSW.Fields("ProductCode").Value)) > 0 Then
                ' Both checks can fail together, which shows two messages in a row.
                MsgBox("The Invoice & Product fields cannot both be specified at the same time.  A payment has to be applied to either one of the two.", vbOKOnly, "Payment Validation")
                v_blnCheckField = False
            End If
            ' The amount is rounded to cents and written back even when earlier checks have
            ' failed. The comparisons below therefore use the rounded value.
            r_objSW.Fields("PaymentAmount").Value = Round(r_objSW.Fields("PaymentAmount").Value, 2)
            r_objSW.Fields("PaymentAmount").Changed = True
            If r_objSW.Fields("InvoiceID").Value > 0 Then
                ' The subquery sums every other payment on the invoice, excluding this PaymentID,
                ' so editing a saved payment does not count its own amount twice.
                v_strSQL = "SELECT InvoiceAmount, InvoiceDate, BalanceDueAmount, " & _
                            "(SELECT SUM(PaymentAmount) FROM Results_Payments WHERE InvoiceID = " & _
                                r_objSW.Fields("InvoiceID").Value & " AND PaymentID <> " & _
                                r_objSW.Fields("Paymentid").Value & ") AS PaymentAmount " & _
                            "FROM Results_Orders WHERE InvoiceID = " & r_objSW.Fields("InvoiceID").Value
                '--------------------------------------------------------------------------------------------
                ' Validate that Payment Amount does not exceed Invoice Balance
                '--------------------------------------------------------------------------------------------
                If CommonDB.OpenArraySet(v_strSQL, v_rstTmp) = True Then
                    ' For example, with an invoice amount of 100.00, other payments of 60.00 and
                    ' this payment of 50.00, 110.00 exceeds 100.00 and the user is asked whether
                    ' to continue.
                    If Round(v_rstTmp.Fields("InvoiceAmount").Value, 2) < _
                        Round(v_rstTmp.Fields("PaymentAmount").Value + r_objSW.Fields("PaymentAmount").Value, 2) Then
                        ' VB's And evaluates both sides, so the prompt appears even when an
                        ' earlier check already failed. Answering No forces False.
                        v_blnCheckField = v_blnCheckField And (MsgBox("Payment Amount exceeds Invoice Balance Due!" & vbCrLf & vbCrLf & _
                                "Continue?", vbCritical Or vbExclamation Or vbYesNo, "Results") = vbYes)

                    End If
                    '-----------------------------------------------------------------------------------------------------------
                    ' Validate Payment Date
                    '-----------------------------------------------------------------------------------------------------------
                    If Program.Sys.Configuration.WarnOfSuspiciousDate = "Y" Then
                        ' This check only runs when an invoice is linked and the configuration
                        ' flag is "Y". It compares against the invoice date read by the same
                        ' query.
                        If r_objSW.Fields("PaymentDate").Value < v_rstTmp.Fields("InvoiceDate").Value Then
                            v_blnCheckField = v_blnCheckField And (MsgBox("Payment Date is earlier than the Invoice Date!" & vbCrLf & vbCrLf & _
                                    "Continue?", vbCritical Or vbExclamation Or vbYesNo, "Results") = vbYes)
                        End If
                    End If
                End If
            End If

            '-----------------------------------------------------------------------------------------------------------
            ' Validate Qty Shipped vs. Qty On-Hand
            '-----------------------------------------------------------------------------------------------------------
            If r_objSW.Fields("Str_TrackQty").Value = "Y" Then
                ' The prompt appears whenever the on-hand value, after NumericCheck, is below 1.
                ' No quantity is compared directly here.
                If NumericCheck(r_objSW.Fields("Dbl_QtyOnHand").Value) < 1 Then
                    v_blnCheckField = v_blnCheckField And (MsgBox("Quantity Shipped exceeds Quantity On-Hand!" & vbCrLf & vbCrLf & _
                            "Continue?", vbCritical Or vbExclamation Or vbYesNo, "Results") = vbYes)
                End If
            End If

        End If

        Return v_blnCheckField

    End Function
#End Region

#Region " Quotes Screen CheckFields "
    ''' <summary>
    ''' The result starts as True and passes through a chain of checks. Each check runs only while
    ''' every earlier one has passed, so the first failure decides the result. r_blnValid is not
    ''' read or set in the shown code.
    ''' </summary>
    Private Function ValidateQuotes(ByRef r_blnValid As Boolean, _
                         ByVal v_blnCheckAll As Boolean, _
                         ByVal v_strColumnName As String, _
                         ByRef r_objSW As TorviLin.clsSW, _
                         ByVal v_strActivity As String)

        Dim v_rstTmp As CommonDBLayer.Arrayset = Nothing
        Dim v_rstTmp2 As CommonDBLayer.Arrayset = Nothing

        ValidateQuotes = True

        If v_blnCheckAll OrElse v_strColumnName = "CATEGORYCODE" Then
            ' Runs in full mode or when CATEGORYCODE changes. The function's result replaces the
            ' current one outright.
            ValidateQuotes = IsThisProjectCodeValid(r_objSW.Fields("CategoryCode").Value)
        End If

        '' Require checking of valid contact on validating CMD_LINK_CONTACT also.
        If CBool(ValidateQuotes) AndAlso (v_blnCheckAll OrElse v_strColumnName = "CONTACTID" Or v_strColumnName = "CMD_LINK_CONTACT") Then
            ' Runs in full mode or for CONTACTID and CMD_LINK_CONTACT. Or binds tighter than
            ' OrElse, so both column names are grouped against the full-mode flag.
            ValidateQuotes = QBIGlobals.QBI_IsContactCorrectQBList(r_objSW.Fields("ContactID").value, "C", "Customer", "Quote", "Quote")
        End If

        If CBool(ValidateQuotes) AndAlso (v_blnCheckAll And (Program.isDradaVio Or Program.isDORNEVO Or Program.isDORLEDEX)) Then
            ' Runs only in full mode and only when one of the Program flags is set.
            ValidateQuotes = CheckForClassAndProject(r_objSW, "quote")
        End If

        If CBool(ValidateQuotes) Then
            If v_blnCheckAll Then
                If r_objSW.Fields("QuoteID").Value = 0 Then
                    ' A new quote gets its ID from the sequence table only at full validation. A
                    ' nonzero QuoteID is never replaced.
                    r_objSW.Fields("QuoteID").Value = NewSeqID(CommonDB, "Results_Quotes", "QuoteID", "SeqNumbers", "Results_Quotes", False)
                    r_objSW.Fields("QuoteID").Changed = True
                End If
            Else
                Select Case v_strColumnName
                    Case "VALIDFOR"
                        '' Calculate the expiration date. 08/21/08
                        If r_objSW.Fields("ValidFor").Value <> G_IntLastQuoteValidFor Then

                            ' The last value handled is kept in a module-level variable shared by
                            ' every quote. Entering the same ValidFor again does not recompute
                            ' ValidThru.
                            G_IntLastQuoteValidFor = r_objSW.Fields("ValidFor").Value
                            ' Now() keeps the current time of day. For example, ValidFor 30 sets
                            ' ValidThru to exactly 30 days from this moment.
                            r_objSW.Fields("ValidThru").Value = DateAdd(DateInterval.Day, CDbl(G_IntLastQuoteValidFor), Now())
                            r_objSW.Fields("ValidThru").Changed = True

                        End If

                    Case "VALIDTHRU"
                        '' Set Valid For to the days between today and Valid Thru

                        If r_objSW.Fields("ValidThru").Value <> G_dteLastQuoteValidThru Then
                            G_dteLastQuoteValidThru = CDate(r_objSW.Fields("ValidThru").Value)
                            ' This counts whole days from today's date. For example, a ValidThru
                            ' 10 days ahead gives ValidFor 10, and a past date gives a negative
                            ' number.
                            r_objSW.Fields("ValidFor").Value = DateDiff(DateInterval.Day, Today(), G_dteLastQuoteValidThru)
                            r_objSW.Fields("ValidFor").Changed = True

                        End If


                    Case "DISCOUNTRATE", "TAXRATE"

                        '' MIN validation for tax and discount rate
                        If r_objSW.Fields(v_strColumnName).Value < 0 Then
                            ' Rates are clamped to the range 0 to 100 and the field returns False.
                            ' For example, -5 becomes 0 and 150 becomes 100, while exactly 100
                            ' passes.
                            MsgBox("Rate Must be Greater Than or equal to Zero!", vbExclamation, "Results")
                            r_objSW.Fields(v_strColumnName).Value = 0
                            r_objSW.Fields(v_strColumnName).Changed = True
                            ValidateQuotes = False
                        ElseIf r_objSW.Fields(v_strColumnName).Value > 100 Then
                            MsgBox("Rate Must be Less Than 100!", vbExclamation, "Results")
                            r_objSW.Fields(v_strColumnName).Value = 100
                            r_objSW.Fields(v_strColumnName).Changed = True

                            ValidateQuotes = False
                        End If

                End Select

            End If

        End If

    End Function
#End Region

#End Region
End Module
