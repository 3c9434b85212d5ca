' Recalculates the derived values of one quote detail row held in a TorviLin.clsSW field set, and
' sets which of its fields the user may see or edit. In a whole-row pass it snapshots or resets
' the row's "Old" baseline fields, refreshes catalog data from Results_Products and applies
' security rules. In a single-column pass it reacts to the edited column by re-deriving
' description, prices, discount, totals and weight. Tax is then recomputed from the quote header
' rate or, in the UK, from a VAT code. Every field written is also flagged Changed, so the field
' set records which values this routine touched.
Partial Module SWResults

    ''' <summary>
    ''' Runs in one of two modes: with v_blnCheckAll True it refreshes the whole row for the
    ''' activity in v_strActivity ("ADD", "COPY" or "LOAD"); with it False it handles one edited
    ''' column named in upper case by v_strColumnName. Country settings, product lookups and quote
    ''' lookups all feed the same field set, and the local v_strVATCode carries the effective VAT
    ''' code from the product steps into the tax step.
    ''' </summary>
    Private Sub RecalcQuotesDetail(ByVal v_blnCheckAll As Boolean, _
                                   ByVal v_strColumnName As String, _
                                   ByRef r_objSW As TorviLin.clsSW, _
                                   ByVal v_strActivity As String, _
                                   Optional ByVal v_lngTableNumber As Short = 0)

        Dim v_blnUpdateNotAllowed As Boolean
        Dim v_strSql As String
        Dim v_adoProducts As CommonDBLayer.Arrayset
        Dim v_adoQuotes As CommonDBLayer.Arrayset
        Dim v_dblTaxRate As Double
        Dim v_strVATCode As String
        Dim v_blnCountryUK As Boolean

        ' In the UK, the row's existing VAT code is read under an error trap. If reading it fails,
        ' the handler at LocalError clears v_blnCountryUK and resumes after the read, so all UK
        ' VAT handling is skipped for this call.
        If Sys.Configuration.Country = "UK" Then
            v_blnCountryUK = True
            On Error GoTo LocalError
            v_strVATCode = r_objSW.Fields.Item("VATCode").Value
            On Error GoTo 0
        Else
            v_blnCountryUK = False
            v_strVATCode = ""
        End If

        ' New or copied rows have no stored history, so the baseline fields start at zero
        ' quantity, zero price, not taxable, zero tax and an unchanged description.
        If v_strActivity = "ADD" Or v_strActivity = "COPY" Then
            If v_blnCheckAll Then
                r_objSW.Fields.Item("Dbl_OldQtyOrdered").Value = 0
                r_objSW.Fields.Item("Dbl_OldQtyOrdered").Changed = True
                r_objSW.Fields.Item("Dbl_OldTotalPrice").Value = 0
                r_objSW.Fields.Item("Dbl_OldTotalPrice").Changed = True
                r_objSW.Fields.Item("Str_OldTaxable").Value = "N"
                r_objSW.Fields.Item("Str_OldTaxable").Changed = True
                r_objSW.Fields.Item("Dbl_OldTaxAmount").Value = 0
                r_objSW.Fields.Item("Dbl_OldTaxAmount").Changed = True
                r_objSW.Fields.Item("Str_DescChgd").Value = "N"
                r_objSW.Fields.Item("Str_DescChgd").Changed = True
            End If
        End If

        ' A loaded row snapshots its current quantity, total, taxable flag and tax amount into the
        ' Old fields, giving a baseline to compare against after later edits.
        If v_strActivity = "LOAD" Then
            If v_blnCheckAll Then
                r_objSW.Fields.Item("Dbl_OldQtyOrdered").Value = _
                    IIf(v_strActivity = "LOAD", r_objSW.Fields.Item("QtyOrdered").Value, 0)
                r_objSW.Fields.Item("Dbl_OldQtyOrdered").Changed = True
                r_objSW.Fields.Item("Dbl_OldTotalPrice").Value = r_objSW.Fields.Item("TotalPrice").Value
                r_objSW.Fields.Item("Dbl_OldTotalPrice").Changed = True
                r_objSW.Fields.Item("Str_OldTaxable").Value = r_objSW.Fields.Item("Taxable").Value
                r_objSW.Fields.Item("Str_OldTaxable").Changed = True
                r_objSW.Fields.Item("Dbl_OldTaxAmount").Value = r_objSW.Fields.Item("TaxAmount").Value
                r_objSW.Fields.Item("Dbl_OldTaxAmount").Changed = True
                r_objSW.Fields.Item("Str_DescChgd").Value = "N"
                r_objSW.Fields.Item("Str_DescChgd").Changed = True
            End If
        End If

        ' For a loaded row, catalog data is refreshed from Results_Products by product code. If
        ' the query fails or finds no product, the row's fields keep their stored values.
        If v_strActivity = "LOAD" Then
            If v_blnCheckAll Then
                v_strSql = "SELECT ProductDescription, Price, Cost, Weight, QtyOnHand, TrackQtyOnHand, VATCode " & _
                    "FROM Results_Products " & _
                    "WHERE ProductCode = '" & ApostropheConvert(r_objSW.Fields.Item("ProductCode").Value) & "'"
                If CommonDB.OpenArraySet(v_strSql, v_adoProducts) Then
                    With v_adoProducts
                        If Not .IsEmptySet Then
                            ' The description counts as user-modified ("Y") only when it is
                            ' non-blank and differs from the catalog text. For example, a blank
                            ' description or one equal to ProductDescription gives "N".
                            r_objSW.Fields.Item("Str_DescChgd").Value = _
                                IIf(r_objSW.Fields.Item("Description").Value = _
                                    .Fields.Item("ProductDescription").Value _
                                    Or r_objSW.Fields.Item("Description").Value = "", "N", "Y")
                            r_objSW.Fields.Item("Str_DescChgd").Changed = True
                            ' Dbl_ProductPrice holds the undiscounted base price returned by
                            ' QBIDAO.GetPrice for this contact and product. The DISCOUNTRATE and
                            ' UNITPRICE cases below derive from it.
                            r_objSW.Fields.Item("Dbl_ProductPrice").Value = _
                                QBIDAO.GetPrice(r_objSW.Fields.Item("ContactID").Value, _
                                                                  r_objSW.Fields.Item("ProductCode").Value, _
                                                                  .Fields.Item("Price").Value)
                            r_objSW.Fields.Item("Dbl_ProductPrice").Changed = True
                            r_objSW.Fields.Item("Dbl_Cost").Value = .Fields.Item("Cost").Value
                            r_objSW.Fields.Item("Dbl_Cost").Changed = True
                            r_objSW.Fields.Item("Dbl_Weight").Value = .Fields.Item("Weight").Value
                            r_objSW.Fields.Item("Dbl_Weight").Changed = True
                            r_objSW.Fields.Item("Dbl_QtyOnHand").Value = .Fields.Item("QtyOnHand").Value
                            r_objSW.Fields.Item("Dbl_QtyOnHand").Changed = True
                            r_objSW.Fields.Item("Str_TrackQty").Value = .Fields.Item("TrackQtyOnHand").Value
                            r_objSW.Fields.Item("Str_TrackQty").Changed = True
                            ' On load, the product's VAT code is copied only when the row has
                            ' none, so a VAT code already stored on the row is kept.
                            If v_blnCountryUK Then
                                If String.IsNullOrWhiteSpace(v_strVATCode) Then
                                    r_objSW.Fields.Item("VATCode").Value = .Fields.Item("VATCode").Value
                                    v_strVATCode = .Fields.Item("VATCode").Value
                                    r_objSW.Fields.Item("VATCode").Changed = True
                                End If
                            End If
                        End If
                    End With
                End If
            End If
        End If

        ' Single-column path: only the edited column's dependents are recalculated, then totals
        ' are recalculated for the columns that affect them.
        If Not v_blnCheckAll Then

            Select Case v_strColumnName

                Case "PRODUCTCODE"

                    ' A blank or whitespace-only product code leaves the row untouched, with no
                    ' lookup made.
                    If Len(Trim(r_objSW.Fields.Item("ProductCode").Value)) > 0 Then
                        v_strSql = "SELECT ProductDescription, Price, Cost, Taxable, " & _
                                    "UnitOfMeasure, Weight, QtyOnHand, TrackQtyOnHand, Service "
                        ' The VATCode column is selected only in the UK. The UK block below reads
                        ' it, so this column list and that branch must stay in step.
                        If v_blnCountryUK Then
                            v_strSql = v_strSql & ", VATCode "
                        End If
                        v_strSql = v_strSql & _
                            "FROM Results_Products " & _
                            "WHERE ProductCode = '" & ApostropheConvert(r_objSW.Fields.Item("ProductCode").Value) & "'"
                        If CommonDB.OpenArraySet(v_strSql, v_adoProducts) Then
                            With v_adoProducts
                                If Not .IsEmptySet Then
                                    ' If the user had edited the description, they are asked
                                    ' before it is replaced. Answering Yes resets the flag so the
                                    ' next check copies in the catalog text; answering No keeps
                                    ' the user's text.
                                    If r_objSW.Fields.Item("Str_DescChgd").Value = "Y" Then
                                        If MsgBox("Description has been modified!" & vbCrLf & vbCrLf & _
                                            "Overwrite?", vbCritical + vbYesNo + vbQuestion, "Results") _
                                                = vbYes Then
                                            r_objSW.Fields.Item("Str_DescChgd").Value = "N"
                                            r_objSW.Fields.Item("Str_DescChgd").Changed = True
                                        End If
                                    End If
                                    If r_objSW.Fields.Item("Str_DescChgd").Value = "N" Then
                                        r_objSW.Fields.Item("Description").Value = .Fields.Item("ProductDescription").Value
                                        r_objSW.Fields.Item("Description").Changed = True
                                    End If
                                    ' Despite its name, v_dblTaxRate holds the contact-specific
                                    ' base price here. The unit price applies the row's discount
                                    ' percentage to it, rounded to 4 places; for example, a price
                                    ' of 50 with discountrate 10 gives 50 - 5 = 45.
                                    v_dblTaxRate = QBIDAO.GetPrice(r_objSW.Fields.Item("ContactID").Value, _
                                                                  r_objSW.Fields.Item("ProductCode").Value, _
                                                                  .Fields.Item("Price").Value)
                                    r_objSW.Fields.Item("UnitPrice").Value = _
                                        Round(v_dblTaxRate - _
                                                (v_dblTaxRate * (r_objSW.Fields.Item("discountrate").Value * 0.01)), 4)
                                    r_objSW.Fields.Item("UnitPrice").Changed = True
                                    r_objSW.Fields.Item("Dbl_ProductPrice").Value = v_dblTaxRate
                                    r_objSW.Fields.Item("Dbl_ProductPrice").Changed = True
                                    r_objSW.Fields.Item("Dbl_Cost").Value = .Fields.Item("Cost").Value
                                    r_objSW.Fields.Item("Dbl_Cost").Changed = True
                                    ' CostAtPOS captures the product cost at the moment the
                                    ' product is chosen, alongside the working Dbl_Cost.
                                    r_objSW.Fields.Item("CostAtPOS").Value = .Fields.Item("Cost").Value
                                    r_objSW.Fields.Item("CostAtPOS").Changed = True
                                    r_objSW.Fields.Item("Taxable").Value = .Fields.Item("Taxable").Value
                                    r_objSW.Fields.Item("Taxable").Changed = True
                                    ' UK: the product's VAT code is taken first, and any non-empty
                                    ' code forces Taxable to "Y". ContactVATCodeOverride then
                                    ' decides the final code for this contact, and that result is
                                    ' kept in v_strVATCode for the tax calculation further down.
                                    If v_blnCountryUK Then
                                        r_objSW.Fields.Item("VATCode").Value = .Fields.Item("VATCode").Value
                                        v_strVATCode = r_objSW.Fields.Item("VATCode").Value
                                        r_objSW.Fields.Item("VATCode").Changed = True
                                        If r_objSW.Fields.Item("VATCode").Value <> "" Then
                                            r_objSW.Fields.Item("Taxable").Value = "Y"
                                        End If
                                        v_strVATCode = ContactVATCodeOverride(r_objSW.Fields.Item("ContactID").Value, v_strVATCode)
                                        r_objSW.Fields.Item("VATCode").Value = v_strVATCode
                                    End If
                                    r_objSW.Fields.Item("UnitOfMeasure").Value = .Fields.Item("UnitOfMeasure").Value
                                    r_objSW.Fields.Item("UnitOfMeasure").Changed = True
                                    r_objSW.Fields.Item("Dbl_Weight").Value = .Fields.Item("Weight").Value
                                    r_objSW.Fields.Item("Dbl_Weight").Changed = True
                                    r_objSW.Fields.Item("Dbl_QtyOnHand").Value = .Fields.Item("QtyOnHand").Value
                                    r_objSW.Fields.Item("Dbl_QtyOnHand").Changed = True
                                    r_objSW.Fields.Item("Str_TrackQty").Value = .Fields.Item("TrackQtyOnHand").Value
                                    r_objSW.Fields.Item("Str_TrackQty").Changed = True
                                End If
                            End With
                        End If
                    End If

                ' Manual description edits set the flag that triggers the overwrite prompt on a
                ' later product code change.
                Case "DESCRIPTION"
                    r_objSW.Fields.Item("Str_DescChgd").Value = "Y"
                    r_objSW.Fields.Item("Str_DescChgd").Changed = True

                ' A changed discount re-prices from the stored base price. For example, a base of
                ' 80 with discount 25 gives a unit price of 80 - 20 = 60.
                Case "DISCOUNTRATE"
                    r_objSW.Fields.Item("UnitPrice").Value = _
                        Round(NumericCheck(r_objSW.Fields.Item("Dbl_ProductPrice").Value) _
                            - (NumericCheck(r_objSW.Fields.Item("Dbl_ProductPrice").Value) * _
                                (r_objSW.Fields.Item("discountrate").Value * 0.01)), 4)
                    r_objSW.Fields.Item("UnitPrice").Changed = True

                ' A typed unit price derives the discount back from the base. If it equals the
                ' base, or the base is zero, the discount is set to 0 and the jump skips the
                ' division.
                Case "UNITPRICE"
                    If r_objSW.Fields.Item("UnitPrice").Value = NumericCheck(r_objSW.Fields.Item("Dbl_ProductPrice").Value) _
                        Or NumericCheck(r_objSW.Fields.Item("Dbl_ProductPrice").Value) = 0 Then
                        r_objSW.Fields.Item("discountrate").Value = 0
                        r_objSW.Fields.Item("discountrate").Changed = True
                        GoTo SkipLoadNEW
                    End If
                    If NumericCheck(r_objSW.Fields.Item("Dbl_ProductPrice").Value) = 0 Then
                        r_objSW.Fields.Item("discountrate").Value = 0
                    Else
                        ' For example, a base of 50 and a unit price of 45 give (50 - 45) / 50 *
                        ' 100 = 10.00 percent, rounded to 2 places.
                        r_objSW.Fields.Item("discountrate").Value = Round((NumericCheck(r_objSW.Fields.Item("Dbl_ProductPrice").Value) _
                            - r_objSW.Fields.Item("UnitPrice").Value) / NumericCheck(r_objSW.Fields.Item("Dbl_ProductPrice").Value) * 100, 2)
                    End If
                    r_objSW.Fields.Item("discountrate").Changed = True
SkipLoadNEW:

            End Select

            ' Line totals depend only on unit price and quantity ordered. QTYSHIPPED and
            ' QTYBACKORDERED also trigger this step, but only QtyOrdered enters the products.
            If v_strColumnName = "PRODUCTCODE" _
                Or v_strColumnName = "UNITPRICE" _
                Or v_strColumnName = "DISCOUNTRATE" _
                Or v_strColumnName = "QTYORDERED" _
                Or v_strColumnName = "QTYSHIPPED" _
                Or v_strColumnName = "QTYBACKORDERED" Then

                ' For example, a unit price of 45 and QtyOrdered 3 give TotalPrice 135.00. With a
                ' Dbl_Weight of 1.25, the same quantity gives TotalWeight 3.75.
                r_objSW.Fields.Item("TotalPrice").Value = _
                    Round(r_objSW.Fields.Item("UnitPrice").Value * _
                        r_objSW.Fields.Item("QtyOrdered").Value, 2)
                r_objSW.Fields.Item("TotalPrice").Changed = True
                r_objSW.Fields.Item("TotalWeight").Value = _
                    Round(NumericCheck(r_objSW.Fields.Item("Dbl_Weight").Value) * _
                            r_objSW.Fields.Item("QtyOrdered").Value, 2)
                r_objSW.Fields.Item("TotalWeight").Changed = True

            End If

        End If

        ' By De Morgan this reads as: recompute tax on any whole-row pass, or when the edited
        ' column is PRODUCTCODE, UNITPRICE, DISCOUNTRATE, QTYORDERED, TOTALPRICE or VATCODE.
        ' Editing DESCRIPTION, QTYSHIPPED or QTYBACKORDERED leaves TaxAmount as it was.
        If Not (v_strColumnName <> "PRODUCTCODE" _
            And v_strColumnName <> "UNITPRICE" _
            And v_strColumnName <> "DISCOUNTRATE" _
            And v_strColumnName <> "QTYORDERED" _
            And v_strColumnName <> "TOTALPRICE" _
            And Not v_blnCheckAll) _
            Or v_strColumnName = "VATCODE" Then

            ' Tax is charged when the row is taxable or carries a non-empty VAT code. Otherwise
            ' the Else branch zeroes TaxAmount.
            If r_objSW.Fields.Item("Taxable").Value = "Y" _
                OrElse v_strVATCode > "" Then
                ' The quote's TaxRate is looked up even in the VAT branch, so a missing quote
                ' record leaves TaxAmount unchanged in both branches.
                v_strSql = "SELECT TaxRate FROM Results_Quotes " & _
                    "WHERE QuoteID = " & r_objSW.Fields.Item("QuoteID").Value
                If CommonDB.OpenArraySet(v_strSql, v_adoQuotes) Then
                    With v_adoQuotes
                        If Not .IsEmptySet Then
                            ' Without a VAT code, or outside the UK, the header TaxRate is a
                            ' percentage. For example, a TotalPrice of 200 at TaxRate 7.5 gives
                            ' 200 * 0.075 = 15.0000.
                            If v_strVATCode = "" _
                                Or Sys.Configuration.Country <> "UK" Then
                                r_objSW.Fields.Item("TaxAmount").Value = _
                                    Round(r_objSW.Fields.Item("TotalPrice").Value * _
                                        (.Fields.Item("TaxRate").Value * 0.01), 4)
                            Else
                                ' With a UK VAT code, the value from QBIGlobals.GetVATPct
                                ' multiplies the total directly, without the 0.01 scaling applied
                                ' to TaxRate, and the result is rounded to 4 places.
                                r_objSW.Fields.Item("TaxAmount").Value = _
                                    Round(r_objSW.Fields.Item("TotalPrice").Value * _
                                        QBIGlobals.GetVATPct(True, v_strVATCode), 4)
                            End If
                            r_objSW.Fields.Item("TaxAmount").Changed = True
                        End If
                    End With
                End If
            Else
                r_objSW.Fields.Item("TaxAmount").Value = 0
                r_objSW.Fields.Item("TaxAmount").Changed = True
            End If
        End If

        ' Determine appropriate permissions.
        If v_blnCheckAll Then
            ' CostAtPOS is hidden and locked by default. It is revealed only when the user passes
            ' the products-and-pricing check and ValidUser reports that updates are allowed.
            r_objSW.Fields.Item("CostAtPOS").Enabled = False
            r_objSW.Fields.Item("CostAtPOS").Visible = False
            r_objSW.Fields.Item("CostAtPOS").Changed = True
            If Security.ValidUser("P&roducts && Pricing Management", v_blnUpdateNotAllowed) Then
                If Not v_blnUpdateNotAllowed Then
                    r_objSW.Fields.Item("CostAtPOS").Enabled = True
                    r_objSW.Fields.Item("CostAtPOS").Visible = True
                    r_objSW.Fields.Item("CostAtPOS").Changed = True
                End If
            End If
            ' When the back-door password is in use, TaxAmount and TotalPrice become editable, so
            ' computed values can be overridden by hand.
            If Security.BackDoorPasswordUsed Then
                r_objSW.Fields.Item("TaxAmount").Enabled = True
                r_objSW.Fields.Item("TaxAmount").Changed = True

                r_objSW.Fields.Item("TotalPrice").Enabled = True
                r_objSW.Fields.Item("TotalPrice").Changed = True
            End If

            ' This uses the field set's own Activity, not v_strActivity, so the check box is
            ' enabled only for rows in "ADD" mode.
            r_objSW.Fields.Item("chkMyProducts").Enabled = (r_objSW.Activity = "ADD")
            r_objSW.Fields.Item("chkMyProducts").Changed = True

            ' v_blnUpdateNotAllowed is refilled by this second ValidUser call. ViewOnly is changed
            ' only when that call succeeds, and is otherwise left as it was.
            If Security.ValidUser("&Quotes Management", v_blnUpdateNotAllowed) Then r_objSW.ViewOnly = v_blnUpdateNotAllowed

        End If

        ' Exit Sub keeps normal flow from falling into the error handler below.
        Exit Sub
' Reached only from the trapped VAT code read. Resume Next continues after the failing statement,
' with UK handling turned off.
LocalError:
        v_blnCountryUK = False
        Resume Next

    End Sub

End Module
