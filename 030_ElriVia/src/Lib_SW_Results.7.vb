' Applies the side effects of saving a payment record to running totals in the contact, product
' and order tables. SavePayments reads current fields and their Old counterparts from the record
' object, then issues UPDATE statements in order: last-payment marker, product sold counts,
' contact paid, billed and balance totals, a reversal on a previous contact, and invoice payment
' and balance amounts. When a key is unchanged each step adjusts by the new-minus-old difference.
' Otherwise it adds the full new amount to the new target and backs the old amount out of the old
' one, so the Old fields must hold the values as last saved.
#Region " Imports "

Imports System.Web
Imports pinComLib.WebFormUtilities
Imports CommonSystem.UtilityClasses.Names
Imports CommonSystem.UtilityClasses.Types.ProductCodes
Imports CommonSystem.UtilityClasses.Types.Reports
Imports CommonSystem.UtilityClasses.Types.Contacts

#End Region

Partial Friend Module Lib_SW_Results

#Region " Global Functions Used in Data Replacement "

    ''' <summary>
    ''' R_objSW is read by field name, each field through .Value, and is never written here.
    ''' V_strActivity matters only for ADD and COPY.
    ''' </summary>
    Private Sub SavePayments(ByRef Sys As CommonSystem.clsSystem, ByRef R_objSW As Object, ByVal V_strActivity As String)

        Dim V_strSQL As String = "", V_strExtraSQL As String = ""
        Dim V_dblPaymentAmount As Double = 0

        '// Record Last Payment Added if New record
        If V_strActivity = "ADD" Or V_strActivity = "COPY" Then
            ' Only new or copied records move the contact's last-payment marker. Edits leave it
            ' pointing at whatever payment set it before.
            V_strSQL = "UPDATE Results_Contacts SET InvLastPaymentAdded = " _
            & CLng(R_objSW("Paymentid").Value) _
            & " WHERE ContactID = " & CLng(R_objSW("ContactID").Value)
            Sys.objCommonDB.ExecuteSQL(V_strSQL)
        End If

        '// Reversing Old Product Code Information if New Product
        If Trim(R_objSW("ProductCode").Value) > "" _
            Or Trim(R_objSW("Str_OldProductCode").Value) > "" Then
            ' An unchanged code, empty or not, touches no product counts, so re-saving a payment
            ' does not count the same sale twice.
            If Trim(R_objSW("ProductCode").Value) <> Trim(R_objSW("Str_OldProductCode").Value) Then
                ' The new code gains one sale and is stamped with the current time. Stock falls by
                ' one only when Str_TrackQty is exactly "Y".
                If Trim(R_objSW("ProductCode").Value) > "" Then
                    V_strSQL = _
                     "UPDATE Results_Products SET SoldQtyToDate = SoldQtyToDate + 1" _
                      & IIf(R_objSW("Str_TrackQty").Value = "Y", ", QtyOnHand = QtyOnHand - 1", "") _
                      & ", SoldLastDate = " _
                      & SQLDate(Sys.DBType, Now) & " WHERE ProductCode = '" _
                      & ApConv(R_objSW("ProductCode").Value) & "'"
                    Sys.objCommonDB.ExecuteSQL(V_strSQL)
                End If
                ' The old code loses one sale and regains stock under that same Str_TrackQty flag.
                ' Its SoldLastDate is left as it was.
                If Trim(R_objSW("Str_OldProductCode").Value) > "" Then
                    V_strSQL = _
                      "UPDATE Results_Products SET SoldQtyToDate = SoldQtyToDate - 1" _
                      & IIf(R_objSW("Str_TrackQty").Value = "Y", ", QtyOnHand = QtyOnHand + 1", "") _
                      & " WHERE ProductCode = '" & ApConv(R_objSW("Str_OldProductCode").Value) & "'"
                    Sys.objCommonDB.ExecuteSQL(V_strSQL)
                End If
            End If
        End If

        '// Get PaymentAmount Difference
        If NC(R_objSW("Lng_OldContactID").Value) = R_objSW("ContactID").Value Then
            ' Same contact, so only the change is applied. For example, an old amount of 100 and a
            ' new one of 120 give 20.
            V_dblPaymentAmount = R_objSW("PaymentAmount").Value - NC(R_objSW("Dbl_oldPaymentAmount").Value)
        Else
            V_dblPaymentAmount = R_objSW("PaymentAmount").Value
        End If
        ' Rounding to cents keeps accumulated float error out of the SQL text built from this
        ' value.
        V_dblPaymentAmount = Math.Round(V_dblPaymentAmount, 2)

        '// Adding New or Current Product Code Information
        If Trim(R_objSW("ProductCode").Value) > "" _
            Or Trim(R_objSW("Str_OldProductCode").Value) > "" Then
            If Trim(R_objSW("ProductCode").Value) > "" _
                And Trim(R_objSW("Str_OldProductCode").Value) > "" Then

                ' With codes on both sides, billed moves by the same difference as paid, so
                ' InvBalanceDue is not touched for this contact.
                V_strExtraSQL = ", InvYTDBilled = InvYTDBilled + " & V_dblPaymentAmount _
                 & ", InvHTDBilled = InvHTDBilled + " & V_dblPaymentAmount

            Else
                If Trim(R_objSW("ProductCode").Value) > "" Then
                    ' Billed gains the full new amount while paid gains only the difference, and
                    ' the old amount is added back to balance. For example, old 100 without a code
                    ' and new 120 with one gives paid +20, billed +120, balance +100.
                    V_strExtraSQL = ", InvYTDBilled = InvYTDBilled + " _
                    & CDbl(R_objSW("PaymentAmount").Value) & ", " _
                     & "InvHTDBilled = InvHTDBilled + " & CDbl(R_objSW("PaymentAmount").Value) & ", " _
                     & "InvBalanceDue = InvBalanceDue + " & CDbl(NC(R_objSW("Dbl_oldPaymentAmount").Value))
                Else
                    ' With only an old code, the old amount comes off billed and the new amount off
                    ' balance only for the same contact. A different contact is reversed in the
                    ' move-to-another-contact block.
                    If Trim(R_objSW("Str_OldProductCode").Value) > "" _
                        And NC(R_objSW("Lng_OldContactID").Value) = R_objSW("ContactID").Value Then
                        ' For a different contact this stays empty, so only the paid totals change
                        ' here.
                        V_strExtraSQL = ", InvYTDBilled = InvYTDBilled - " & CDbl(NC(R_objSW("Dbl_oldPaymentAmount").Value)) _
                        & ", InvHTDBilled = InvHTDBilled - " & CDbl(NC(R_objSW("Dbl_oldPaymentAmount").Value)) _
                        & ", InvBalanceDue = InvBalanceDue - " & Math.Round(CDbl(R_objSW("PaymentAmount").Value), 2)
                    End If
                End If
            End If

            ' Any code present means balance changes come only from V_strExtraSQL, which may be
            ' empty.
            V_strSQL = "UPDATE Results_Contacts SET InvYTDPaid = InvYTDPaid + " _
              & V_dblPaymentAmount _
              & ", InvHTDPaid = InvHTDPaid + " & V_dblPaymentAmount _
              & V_strExtraSQL & " WHERE ContactID = " _
              & CLng(R_objSW("ContactID").Value)
            Sys.objCommonDB.ExecuteSQL(V_strSQL)
        Else
            ' Without product codes a payment only reduces the balance. V_strExtraSQL is still
            ' empty on this path, so appending it adds nothing.
            V_strSQL = "UPDATE Results_Contacts SET InvYTDPaid = InvYTDPaid + " _
             & V_dblPaymentAmount _
             & ", InvHTDPaid = InvHTDPaid + " & V_dblPaymentAmount _
             & ", InvBalanceDue = InvBalanceDue - " & V_dblPaymentAmount _
             & V_strExtraSQL & " WHERE ContactID = " _
             & CLng(R_objSW("ContactID").Value)
            Sys.objCommonDB.ExecuteSQL(V_strSQL)
        End If

        ' Cleared so billed adjustments built for the current contact are not repeated against the
        ' old one.
        V_strExtraSQL = ""

        If NC(R_objSW("Lng_OldContactID").Value) <> R_objSW("ContactID").Value _
         And NC(R_objSW("Lng_OldContactID").Value) > 0 Then
            '// Accomodate Moving of Payment To Another Contact
            V_dblPaymentAmount = Math.Round(NC(R_objSW("Dbl_oldPaymentAmount").Value), 2)
            ' A zero old contact, as on a new record, skips this reversal. Otherwise the old
            ' amount comes fully off paid, and back onto balance, for the previous contact.
            If Trim(R_objSW("Str_OldProductCode").Value) > "" Then
                V_strExtraSQL = ", InvYTDBilled = InvYTDBilled - " & V_dblPaymentAmount _
                & ", InvHTDBilled = InvHTDBilled - " & V_dblPaymentAmount
            End If
            V_strSQL = "UPDATE Results_Contacts SET InvYTDPaid = InvYTDPaid - " & V_dblPaymentAmount _
              & ", InvHTDPaid = InvHTDPaid - " & V_dblPaymentAmount _
              & ", InvBalanceDue = InvBalanceDue + " & V_dblPaymentAmount _
              & V_strExtraSQL & " WHERE ContactID = " _
              & CLng(NC(R_objSW("Lng_OldContactID").Value))
            Sys.objCommonDB.ExecuteSQL(V_strSQL)
        End If

        '// Accomodate Moving of Payment To Another Invoice
        If R_objSW("InvoiceID").Value > 0 Or NC(R_objSW("lng_OldInvoiceID").Value) > 0 Then
            ' Unlike the contact difference, this amount is not rounded before it goes into the
            ' SQL.
            If R_objSW("InvoiceID").Value > 0 Then
                If NC(R_objSW("lng_OldInvoiceID").Value) = R_objSW("InvoiceID").Value Then
                    V_dblPaymentAmount = R_objSW("PaymentAmount").Value - NC(R_objSW("Dbl_oldPaymentAmount").Value)
                Else
                    V_dblPaymentAmount = R_objSW("PaymentAmount").Value
                End If

                ' The invoice's paid and balance-due amounts move in opposite directions by the
                ' same value, keeping their sum fixed.
                V_strSQL = "UPDATE Results_Orders SET PaymentAmount = PaymentAmount + " & V_dblPaymentAmount _
                  & ", BalanceDueAmount = BalanceDueAmount - " & V_dblPaymentAmount _
                  & " WHERE InvoiceID = " & CLng(R_objSW("InvoiceID").Value)
                Sys.objCommonDB.ExecuteSQL(V_strSQL)
            End If
            ' A payment moved off an invoice, or taken off one entirely when InvoiceID is now
            ' zero, returns its rounded old amount to that invoice's balance.
            If NC(R_objSW("lng_OldInvoiceID").Value) > 0 And NC(R_objSW("lng_OldInvoiceID").Value) <> R_objSW("InvoiceID").Value Then
                V_dblPaymentAmount = Math.Round(NC(R_objSW("Dbl_oldPaymentAmount").Value), 2)
                V_strSQL = "UPDATE Results_Orders SET PaymentAmount = PaymentAmount - " & V_dblPaymentAmount _
                  & ", BalanceDueAmount = BalanceDueAmount + " & NC(V_dblPaymentAmount) _
                  & " WHERE InvoiceID = " & CLng(NC(R_objSW("lng_OldInvoiceID").Value))
                Sys.objCommonDB.ExecuteSQL(V_strSQL)
            End If
        End If

    End Sub

#End Region

End Module
