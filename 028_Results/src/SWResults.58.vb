' Turns the quote held in r_objSW into a new purchase order. The user chooses a partial or full
' conversion. When isSolsanexRugs is set, the user must also confirm and re-enter their password.
' A vendor is then chosen by ID or by search, and its term (and, under isDradaVio, its sales rep)
' is copied onto r_objSW before the header row is inserted from r_objSW's fields. The chosen lines
' travel as one string of alternating detail ID and quantity, each followed by Chr(255), and that
' string is then consumed line by line into QuoteDetailLineToPurchaseOrder.
Imports CommonDBLayer
Imports Microsoft.VisualBasic.Compatibility
Imports TorviLin.clsSW

Partial Module SWResults
    ''' <summary>
    ''' r_objSW is passed ByRef and its Term, ShipVia, FOB, SalesRep and RefreshGrid members are
    ''' overwritten here; parentForm is used only as the owner when the linked project grid is
    ''' opened at the end.
    ''' </summary>
    Private Sub ConvertQuote2PurchaseOrder(ByRef r_objSW As TorviLin.clsSW, parentForm as System.Windows.Forms.Form)

        'create a PO for this Quote
        'who enters that vendor ID

        Dim loc_SQL As String
        Dim loc_rsContact As Arrayset = Nothing
        Dim loc_rsItems As Arrayset = Nothing
        Dim loc_NewPurchaseOrderID As Integer

        ' Stays empty unless the quote was already converted, so it doubles as the flag that later
        ' decides whether linked documents move to the new order.
        Dim strMissingFields As String = ""

        Dim intReply As Integer
        Dim strPassword As String = ""

        Dim strTerm As String

        Dim blnSolsanexAsked As Boolean

        Dim intVendorID As Integer
        Dim intFoundPos As Integer
        Dim singlePrice As Single
        Dim strSalesRep As String = ""
        Dim intQuoteID As Integer

        Dim strCategory As String
        Dim strSONum As String = ""
        Dim strPartialInfo As String

        Dim strItemID As String
        Dim sngItemQuantity As Single

        intQuoteID = r_objSW.Fields("QuoteID").Value
        loc_SQL = "Select ConvertedToPurchaseOrderID from Results_Quotes where QuoteID = " & intQuoteID

        CommonDB.OpenArraySet(loc_SQL, loc_rsContact)

        ' A positive ConvertedToPurchaseOrderID means an earlier conversion exists; the prompt
        ' then warns and the document relink is skipped.
        If loc_rsContact.Fields("ConvertedToPurchaseOrderID").Value > 0 Then
            strPartialInfo = "This Quote has already been converted to a Purchase Order." & vbNewLine & vbNewLine & _
                             "If you continue with the conversion, w"

            strMissingFields = "(Note: Any documents linked to the quote will remain linked to the original PO, not to this one.)" & vbNewLine & vbNewLine
        Else
            ' The prompt's first word is split across branches: "W" plus "ould you like..." reads
            ' "Would you like...", while the already-converted text ends in "w" to continue
            ' mid-sentence.
            strPartialInfo = "W"
        End If

        loc_rsContact = Nothing  'Close Recordset

        strPartialInfo = strPartialInfo & "ould you like to create a partial p.o. from Quote ID " & intQuoteID & "?" & vbNewLine & vbNewLine
        strPartialInfo = strPartialInfo & strMissingFields
        strPartialInfo = strPartialInfo & "Click 'Yes' to create a partial p.o., 'No' to create a full p.o, or 'Cancel' to exit"
        ' Yes leads to a partial conversion through the item form, No converts every detail line,
        ' and Cancel skips the whole block so nothing is written.
        intReply = MsgBox(strPartialInfo, MsgBoxStyle.YesNoCancel, "Convert a Quote to a Purchase Order")


        If intReply = vbYes Or intReply = vbNo Then

            If isSolsanexRugs Then

                ' A non-blank CategoryCode is the link to a sales opportunity, so the confirmation
                ' either promises a project or warns that none will be created.
                If Len(Trim(r_objSW.Fields("CategoryCode").Value)) > 0 Then
                    strPartialInfo = "Has all necessary paperwork been received?" & vbCr & vbCr & "This quote will become a Purchase Order and the Sales Opportunity will become a Project." & vbCr & vbCr & "Do you wish to proceed?"""
                Else
                    strPartialInfo = "Has all necessary paperwork been received?" & vbCr & vbCr & "WARNING: This quote does NOT have a Sales Opportunity linked to it.  If it is converted to a Purchase Order no project will be automatically created for it." & vbCr & vbCr & "Do you wish to proceed?"""
                End If

                If MsgBox(strPartialInfo, vbYesNo, "Convert a Quote") = vbYes Then

                    ' The entry is checked against the user's password, as the login checks it. Any
                    ' other entry cancels before anything is written.
                    If UCase(InputBox("To proceed with the Conversion, please Enter your Password.", "", strPassword)) <> UCase(QBIDAO.GetSecUserPassword(Program.Security.ProperUserID, False)) Then
                        MsgBox("The Password is invalid and the Conversion will be cancelled.")
                        Exit Sub
                    End If

                Else

                    MsgBox("The Conversion has been cancelled.")
                    Exit Sub

                End If

            End If

            'ok.  ready to create the Purchase Order....

            'get the vendor ID for the purchase order


            intVendorID = Val(InputBox("Select the Vendor for the P.O. " & vbNewLine & vbNewLine & _
                                          "If you know the Vendor's contact ID, enter it in the box below -- otherwise leave the box empty and click OK to start the search", "Convert Quote to P.O. - Vendor Select"))

            ' Val yields 0 for an empty or non-numeric entry, so both cases fall through to the
            ' contact search.
            If intVendorID = 0 Then

                intVendorID = SelectFromContacts()

            End If


            'as long as Vendor is set then forge ahead
            If intVendorID > 0 Then

                loc_SQL = "Select InvTaxRate, InvTerm, ContactSalesRep from Results_Contacts where ContactID = " & intVendorID

                CommonDB.OpenArraySet(loc_SQL, loc_rsContact)

                ' An unknown contact ID exits here, before any ID is allocated or any row is
                ' written.
                If loc_rsContact.eof Then

                    MsgBox("Invalid Contact ID.  Please try again " & intVendorID)
                    Exit Sub


                Else


                    singlePrice = 0.0
                    ' Column 1 is InvTerm by its position in the SELECT. singlePrice stays 0 and
                    ' is later used both as the inserted TaxRate and as the line price.
                    strTerm = NullB(loc_rsContact.Fields(1).value)

                    If isDradaVio Then
                        strSalesRep = NullB(loc_rsContact.Fields("ContactSalesRep").value)
                    End If

                    loc_rsContact = Nothing


                    'Now get the items(s) that will be converted
                    If intReply = vbYes Then

                        'new way to Add Items

                        Using frmAddItems As New ContactCategoriesAddForm
                            frmAddItems.RecIDIn = intQuoteID
                            frmAddItems.AddWhat = "QtoAny"
                            frmAddItems.ShowDialog()
                            strSONum = frmAddItems.SOIdQty
                            frmAddItems.Close()


                            If strSONum = "" Then

                                MsgBox("Nothing was selected to convert.  No Purchase Order to Create.")
                                Exit Sub

                            End If

                        End Using

                    ElseIf intReply = vbNo Then

                        'convert all items on quote
                        loc_SQL = "SELECT QuotesDetailID as DetailID, QtyOrdered  AS ToInv From Results_QuotesDetail where QuoteID = " & intQuoteID
                        CommonDB.OpenArraySet(loc_SQL, loc_rsItems)
                        While Not loc_rsItems.EOF
                            ' For detail 12 with quantity 3 and detail 15 with quantity 1, this
                            ' builds "12", Chr(255), "3", Chr(255), "15", Chr(255), "1", Chr(255).
                            strSONum = strSONum & loc_rsItems.Fields("DetailId").Value & Chr(255) & loc_rsItems.Fields("ToInv").Value & Chr(255)
                            loc_rsItems.MoveNext()
                        End While

                        If strSONum = "" Then

                            MsgBox("There are no Line Items in the Quote.  No Purchase Order to Create.")
                            Exit Sub

                        End If

                    End If

                End If

                ' The ID is taken from the sequence before the insert, and the same value ties
                ' together the header row, the quote update, the document relink and every line.
                loc_NewPurchaseOrderID = NewSeqID(CommonDB, "Results_PurchaseOrders", "PurchaseOrderID", "SeqNumbers", "Results_PurchaseOrders")


                ' The INSERT below reads these values back from r_objSW, so they must be assigned
                ' first; ShipVia and FOB are cleared rather than taken from the quote.
                r_objSW.Fields("Term").Value = strTerm
                r_objSW.Fields("ShipVia").Value = ""
                r_objSW.Fields("FOB").Value = ""

                ' The vendor's sales rep replaces the quote's only when isDradaVio is set and the
                ' vendor has one.
                If strSalesRep <> "" Then
                    r_objSW.Fields("SalesRep").Value = strSalesRep
                End If

                ' The header starts open ('Y') with weight, discount and every amount at zero.
                ' Dates use SQLDate for the current DB_Type, and user fields are escaped through
                ' SQLString.
                loc_SQL = "INSERT INTO Results_PurchaseOrders (PurchaseOrderID, OpenPurchaseOrder, " & _
                         "ContactID, " & _
                         "OrderDate, CategoryCode, SalesRep, Term, ShipVia, FOB, " & _
                         "TaxRate, TotalWeight, DiscountRate, " & _
                         "TotalAmount, TaxableAmount, TaxAmount, PaymentAmount, BalanceDueAmount, " & _
                         "BillToAssociateID, ShipToAssociateID," & _
                         "LinkedContactID, " & _
                         "Remarks, " & _
                         "Notes, ClassCode, " & _
                         "AddedBy, AddedOn, UpdatedBy, UpdatedOn, ConvertedFromQuoteID, ConvertedFromQuoteOn, ConvertedFromQuoteBy ) " & _
                         "VALUES (" & loc_NewPurchaseOrderID & ", 'Y', " & intVendorID & ", " & _
                                  SQLDate(Sys.DB_Type, Today) & ", " & WinAPIUtilities.SQLString(r_objSW.Fields("CategoryCode").Value) & ", " & _
                                  WinAPIUtilities.SQLString(r_objSW.Fields("SalesRep").Value) & ", " & WinAPIUtilities.SQLString(r_objSW.Fields("Term").Value) & ", " & _
                                  WinAPIUtilities.SQLString(r_objSW.Fields("ShipVia").Value) & ", " & _
                                  WinAPIUtilities.SQLString(r_objSW.Fields("FOB").Value) & ", " & _
                                  singlePrice & ", " & _
                                  " 0, 0, 0, 0, 0, 0, 0, " & _
                                  r_objSW.Fields("BillToAssociateID").Value & ", " & r_objSW.Fields("ShipToAssociateID").Value & "," & _
                                  r_objSW.Fields("ContactID").Value & ", " & WinAPIUtilities.SQLString(r_objSW.Fields("Remarks").Value) & ", " & WinAPIUtilities.SQLString(r_objSW.Fields("Notes").Value) & ", " & WinAPIUtilities.SQLString(r_objSW.Fields("ClassCode").Value) & ", " & _
                                  WinAPIUtilities.SQLString(Security.ProperUserID) & ", " & _
                                  SQLDate(Sys.DB_Type, Now, Now) & ", " & _
                                  WinAPIUtilities.SQLString(Security.ProperUserID) & ", " & _
                                  SQLDate(Sys.DB_Type, Now, Now) & ", " & _
                                  r_objSW.Fields("QuoteID").Value & ", " & _
                                  SQLDate(Sys.DB_Type, Now, Now) & ", " & _
                                  WinAPIUtilities.SQLString(Security.ProperUserID) & " )"

                CommonDB.ExecuteSQL(loc_SQL)


                ' Recording the new ID on the quote is what makes a later run over the same quote
                ' take the already-converted branch.
                loc_SQL = "UPDATE Results_Quotes SET ConvertedToPurchaseOrderID = " & loc_NewPurchaseOrderID & ", " & _
                         "ConvertedToPurchaseOrderBy = '" & ApostropheConvert(Security.ProperUserID) & "', " & _
                         "ConvertedToPurchaseOrderOn = " & SQLDate(Sys.DB_Type, Now, Now) & ", " & _
                         "UpdatedBy = '" & ApostropheConvert(Security.ProperUserID) & "', " & _
                         "UpdatedOn = " & SQLDate(Sys.DB_Type, Now, Now) & " WHERE QuoteID = " & r_objSW.Fields("QuoteID").Value
                CommonDB.ExecuteSQL(loc_SQL)

                ' Documents move only on a first conversion. On a re-conversion they stay with the
                ' earlier purchase order, as the prompt told the user.
                If strMissingFields = "" Then
                    loc_SQL = "Update Results_Documents set PurchaseOrderID = " & loc_NewPurchaseOrderID & " WHERE "
                    loc_SQL = loc_SQL & "QuoteID = " & r_objSW.Fields("QuoteID").Value

                    CommonDB.ExecuteSQL(loc_SQL)


                End If

                ' Each pass consumes one ID and one quantity. Tracing "12", Chr(255), "3",
                ' Chr(255): the first InStr gives 3, the ID is "12" and the rest is "3" plus
                ' Chr(255); then the quantity is 3 and the string becomes empty, which ends the
                ' loop.
                Do While Len(strSONum) > 1

                    'get the QuotesDetailID from the selection

                    'each value will always be followed by the Chr(255) Character

                    intFoundPos = InStr(strSONum & Chr(255), Chr(255))

                    ' Val strips anything non-numeric, and the number is stored back as text in
                    ' strItemID for the call below.
                    strItemID = Val(Strings.Left(strSONum, intFoundPos - 1))

                    strSONum = Mid(strSONum, intFoundPos + 1)


                    'then get the quantity for that line item

                    intFoundPos = InStr(strSONum & Chr(255), Chr(255))

                    sngItemQuantity = Val(Strings.Left(strSONum, intFoundPos - 1))

                    strSONum = Mid(strSONum, intFoundPos + 1)


                    ' Every line gets the same new order ID, vendor and price argument
                    ' (singlePrice, still 0).
                    QuoteDetailLineToPurchaseOrder(loc_NewPurchaseOrderID, strItemID, sngItemQuantity, singlePrice, intVendorID)

                Loop

                strCategory = r_objSW.Fields("CategoryCode").Value

                If isSolsanexRugs Or blnSolsanexAsked Then

                    If Len(Trim(strCategory)) > 0 Then

                        ' The project whose CODE equals the quote's category stops being an
                        ' opportunity; the update is stamped with the current user and time.
                        loc_SQL = "UPDATE Results_Projects SET IsOpportunity = 'N', UpdatedBy = '" & ApostropheConvert(Security.ProperUserID) & "', " & _
                                 "UpdatedOn = " & SQLDate(Sys.DB_Type, Now, Now) & " WHERE " & _
                                 "CODE = '" & ApostropheConvert(strCategory) & "'"
                        CommonDB.ExecuteSQL(loc_SQL)

                        MsgBox("The Sales Opportuntity that this Quote is Linked to has been Converted to a Project.")

                    End If

                End If


                MsgBox("Purchase Order " & loc_NewPurchaseOrderID & " has been added!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Conversion is Complete")


                ' Both branches set RefreshGrid. Only the isSolsanexRugs branch also opens the
                ' matching project.
                If isSolsanexRugs Then

                    r_objSW.RefreshGrid = True

                    If Len(Trim(strCategory)) > 0 Then

                        ' Opens the Projects grid filtered to the converted project's code; the
                        ' flag passed depends on whether OpenMultipleFormsFromRENVAREL is "Y".
                        OpenDataGridForm(parentForm, "Projects", "", "CODE = '" & ApostropheConvert(strCategory) & "'", True, Sys.Configuration.OpenMultipleFormsFromRENVAREL <> "Y", True, 0, True)

                    End If

                Else

                    r_objSW.RefreshGrid = True


                End If

            Else

                ' Reached when the typed ID or the search result is zero or negative; by then
                ' nothing has been written.
                MsgBox("No vendor selected -- conversion cancelled")

            End If

        End If


    End Sub
End Module
