' Prepares a new record's fields before it is first saved, with one routine each for documents,
' orders and payments. Each routine takes the record object by reference, writes straight into its
' Fields collection, and sets Changed to True after every write. Missing contact and category
' values are filled from related activity, project, quote or order rows read through
' Program.CommonDB.OpenArraySet; a lookup that fails or returns no row leaves the fields as they
' were. In the order and payment routines, the replicate flag decides whether the QBI_ fields are
' reset, while the amount and authorization fields are reset either way.
Imports System.Diagnostics
Imports CommonDBLayer
Imports ResultsFramework
Imports System.Data.SqlClient
Imports System.Data.SqlDbType

Partial Module SWResults

    ''' <summary>
    ''' Stamps the current user and time, fills the contact from one related record, then builds the
    ''' contact label.
    ''' </summary>
    Private Sub BeforeNewDocument(v_lngTableNumber As Integer, ByRef r_objSW As TorviLin.clsSW, v_blnReplicate As Boolean)

        Dim l_strSQL As String
        Dim l_rsResults As Arrayset

            l_rsResults = Nothing
            
            ' Owner and DocumentDate are overwritten unconditionally, so no pre-filled value
            ' survives into the new document.
            r_objSW.Fields("Owner").Value = Program.Security.ProperUserID
            r_objSW.Fields("Owner").Changed = True
            r_objSW.Fields("DocumentDate").Value = Now
            r_objSW.Fields("DocumentDate").Changed = True
            
            ' The ElseIf chain tries the activity, then the project code, then the quote, and
            ' stops at the first branch whose key is set. Each branch also requires ContactID to
            ' still be 0, so a contact already on the record is kept. Example: ActivityID 12 with
            ' QuoteID 7 reads only the activity row, even if that row is missing.
            If r_objSW.Fields("ActivityID").Value > 0 And r_objSW.Fields("ContactID").Value = 0 Then
                'get contact from activity
                l_strSQL = "SELECT ContactID, AssociateID, CategoryCode FROM Results_Activities WHERE ActivityID = " & r_objSW.Fields("ActivityID").Value
                      If Program.CommonDB.OpenArraySet(l_strSQL, l_rsResults) = True Then
                         If l_rsResults.IsEmptySet = False Then
                            r_objSW.Fields("ContactID").Value = l_rsResults.Fields("ContactID").Value
                            r_objSW.Fields("ContactID").Changed = True
                            ' The activity's CategoryCode replaces any code the document already
                            ' had.
                            r_objSW.Fields("CategoryCode").Value = l_rsResults.Fields("CategoryCode").Value
                            r_objSW.Fields("CategoryCode").Changed = True
                     End If
                   End If
            ElseIf Len(r_objSW.Fields("CategoryCode").Value) > 0 And r_objSW.Fields("ContactID").Value = 0 Then
                'get contact from project

                l_strSQL = "SELECT ContactID FROM Results_Projects WHERE Code = " & WinAPIUtilities.SQLString(r_objSW.Fields("CategoryCode").Value)
                    If Program.CommonDB.OpenArraySet(l_strSQL, l_rsResults) = True Then
                    If l_rsResults.IsEmptySet = False Then
                        r_objSW.Fields("ContactID").Value = l_rsResults.Fields("ContactID").Value
                        r_objSW.Fields("ContactID").Changed = True
                    End If
                End If

            ElseIf r_objSW.Fields("QuoteID").Value > 0 And r_objSW.Fields("ContactID").Value = 0 Then

                'get contact from quote
                l_strSQL = "SELECT ContactID, CategoryCode FROM Results_Quotes WHERE QuoteID = " & r_objSW.Fields("QuoteID").Value
                          ' As with activities, the quote's CategoryCode replaces any existing one
                          ' when the row is found.
                          If Program.CommonDB.OpenArraySet(l_strSQL, l_rsResults) = True Then
                     If l_rsResults.IsEmptySet = False Then
                        r_objSW.Fields("ContactID").Value = l_rsResults.Fields("ContactID").Value
                        r_objSW.Fields("ContactID").Changed = True
                        r_objSW.Fields("CategoryCode").Value = l_rsResults.Fields("CategoryCode").Value
                        r_objSW.Fields("CategoryCode").Changed = True
                     End If
                 End If

            End If
            
            ' A single space is written when there is no contact. IIf evaluates both arguments, so
            ' LookupLabelInfo is called even when ContactID is 0, and its result is then
            ' discarded.
            r_objSW.Fields("Lbl_Contact_Info").Value = IIf(r_objSW.Fields("ContactID").Value = 0, " ", LookupLabelInfo("CONTACT", "NAME_ADDRESS", r_objSW.Fields("ContactID").Value))
            r_objSW.Fields("Lbl_Contact_Info").Changed = True
        
    End Sub


    ''' <summary>
    ''' Unless replicating, detaches the order from any invoice and clears the QBI_ and converted
    ''' fields. The five amount fields are zeroed in both cases, so no totals carry over.
    ''' </summary>
    Private Sub BeforeNewOrders(ByRef r_objSW As TorviLin.clsSW, v_blnReplicate As Boolean)

        Dim l_strSQL As String
        Dim l_rsTemp As Arrayset
        Dim l_rsResults As Arrayset
        Dim l_strTime As String
    
            l_rsTemp = Nothing
            l_rsResults = Nothing
            
        If Not v_blnReplicate Then
        
            r_objSW.Fields("InvoiceID").Value = 0
            r_objSW.Fields("InvoiceID").Changed = True
            
            r_objSW.Fields("QBI_TxnID").Value = " "
            r_objSW.Fields("QBI_TxnID").Changed = True
            r_objSW.Fields("QBI_QBInvoiceNO").Value = " "
            r_objSW.Fields("QBI_QBInvoiceNO").Changed = True
            r_objSW.Fields("QBI_ImportBy").Value = " "
            r_objSW.Fields("QBI_ImportBy").Changed = True
            r_objSW.Fields("QBI_ImportOn").Value = l_strTime
            r_objSW.Fields("QBI_ImportOn").Changed = True
            r_objSW.Fields("QBI_ExportBy").Value = " "
            r_objSW.Fields("QBI_ExportBy").Changed = True
            r_objSW.Fields("QBI_ExportOn").Value = l_strTime
            r_objSW.Fields("QBI_ExportOn").Changed = True
            
            ' Runs only on the non-replicate path, so a replicated order keeps its converted
            ' fields.
            ClearConvertedFields(r_objSW)
            
        End If

            'clear amount fields
            r_objSW.Fields("PaymentAmount").Value = 0
            r_objSW.Fields("PaymentAmount").Changed = True
            r_objSW.Fields("InvoiceAmount").Value = 0
            r_objSW.Fields("InvoiceAmount").Changed = True
            r_objSW.Fields("TaxableAmount").Value = 0
            r_objSW.Fields("TaxableAmount").Changed = True
            r_objSW.Fields("TaxAmount").Value = 0
            r_objSW.Fields("TaxAmount").Changed = True
            r_objSW.Fields("BalanceDueAmount").Value = 0
            r_objSW.Fields("BalanceDueAmount").Changed = True

        ' Skipped when Program.isWelleTra is set. Unlike the document routine, this overwrites an
        ' existing ContactID, but only when the project row's contact is above 0. The code is
        ' trimmed first, so a code of spaces is ignored.
        If Not Program.isWelleTra Then
            If Len(Trim$(r_objSW.Fields("CategoryCode").Value)) > 0 Then
                l_strSQL = "SELECT ContactID FROM Results_Projects WHERE Code = " & WinAPIUtilities.SQLString(r_objSW.Fields("CategoryCode").Value)
                    If Program.CommonDB.OpenArraySet(l_strSQL, l_rsResults) = True Then
                    If l_rsResults.IsEmptySet = False Then
                        If l_rsResults.Fields("ContactID").Value > 0 Then
                            r_objSW.Fields("ContactID").Value = l_rsResults.Fields("ContactID").Value
                            r_objSW.Fields("ContactID").Changed = True
                        End If
                    End If
                End If
            End If
        End If

    End Sub


    ''' <summary>
    ''' Clears the card authorization, defaults the payment from the linked order, then falls back
    ''' to the project for the contact.
    ''' </summary>
    Private Sub BeforeNewPayments(v_lngTableNumber As Integer, ByRef r_objSW As TorviLin.clsSW, v_blnReplicate As Boolean)

        Dim l_strSQL As String
        Dim l_rsTemp As Arrayset
        Dim l_rsResults As Arrayset
        Dim l_strTime As String
    
            l_rsTemp = Nothing
            l_rsResults = Nothing
    
        If Not v_blnReplicate Then
        
            r_objSW.Fields("QBI_TxnID").Value = " "
            r_objSW.Fields("QBI_TxnID").Changed = True
            r_objSW.Fields("QBI_ImportBy").Value = " "
            r_objSW.Fields("QBI_ImportBy").Changed = True
            r_objSW.Fields("QBI_ImportOn").Value = l_strTime
            r_objSW.Fields("QBI_ImportOn").Changed = True
            r_objSW.Fields("QBI_ExportBy").Value = " "
            r_objSW.Fields("QBI_ExportBy").Changed = True
            r_objSW.Fields("QBI_ExportOn").Value = l_strTime
            r_objSW.Fields("QBI_ExportOn").Changed = True
            
        End If

            'clear authorization field
            r_objSW.Fields("CCAuthorization").Value = ""
            r_objSW.Fields("CCAuthorization").Changed = True
            
            ' Example: an order with BalanceDueAmount 150, ContactID 0 and CategoryCode "P1" sets
            ' PaymentAmount to 150 and CategoryCode to "P1" and leaves ContactID alone. The
            ' project lookup below then supplies the contact.
            If r_objSW.Fields("InvoiceID").Value > 0 Then
                l_strSQL = "SELECT ContactID, BalanceDueAmount, CategoryCode FROM Results_Orders WHERE InvoiceID = " & r_objSW.Fields("InvoiceID").Value
                    If Program.CommonDB.OpenArraySet(l_strSQL, l_rsResults) = True Then
                    If l_rsResults.IsEmptySet = False Then
                        r_objSW.Fields("PaymentAmount").Value = l_rsResults.Fields("BalanceDueAmount").Value
                        r_objSW.Fields("PaymentAmount").Changed = True
                        If l_rsResults.Fields("ContactID").Value > 0 Then
                            r_objSW.Fields("ContactID").Value = l_rsResults.Fields("ContactID").Value
                            r_objSW.Fields("ContactID").Changed = True
                        End If
                            
                        ' Copied without a check, so an order with an empty code clears the
                        ' payment's code and the project fallback is skipped.
                        r_objSW.Fields("CategoryCode").Value = l_rsResults.Fields("CategoryCode").Value
                        r_objSW.Fields("CategoryCode").Changed = True
                        End If
                    End If
            End If

            ' Runs after the order lookup so it sees the category the order supplied. Here the
            ' project's ContactID is written even when it is 0.
            If Len(r_objSW.Fields("CategoryCode").Value) > 0 And r_objSW.Fields("ContactID").Value = 0 Then
                l_strSQL = "SELECT ContactID FROM Results_Projects WHERE Code = " & WinAPIUtilities.SQLString(r_objSW.Fields("CategoryCode").Value)
                    If Program.CommonDB.OpenArraySet(l_strSQL, l_rsResults) = True Then
                    If l_rsResults.IsEmptySet = False Then
                            r_objSW.Fields("ContactID").Value = l_rsResults.Fields("ContactID").Value
                            r_objSW.Fields("ContactID").Changed = True
                        End If
                    End If
            End If
        
    End Sub

End Module
