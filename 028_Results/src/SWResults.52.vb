' Validates quote-detail and sales-order records held in an r_objSW record object, either for one
' edited column (v_blnCheckAll False, with v_strColumnName naming the column) or for a full check
' before saving. Each function starts at True and builds its result from shared checks such as
' project code and class/project. Column or save-time work runs only while that result is still
' True. When a column check fails, the user is asked with MsgBox, and on refusal the field is
' reset and flagged Changed so the corrected value is written. The save-time path rounds money
' fields, and for sales orders it also assigns a sequence ID.
Imports System.Runtime.InteropServices.Marshal
Imports System.Web.HttpUtility
Imports CefSharp
Imports CommonDBLayer
Imports Newtonsoft.Json
Imports System.Environment
Imports VB = Microsoft.VisualBasic

Partial Module SWResults

    Private Function ValidateQuotesDetail(ByVal v_blnCheckAll As Boolean, ByVal v_strColumnName As String, ByRef r_objSW As TorviLin.clsSW, ByVal v_strActivity As String, ByVal v_lngTableNumber As Integer) As Boolean

        ' Purpose :  This function validates Quotes Detail records
        Dim objRS As ArraySet = Nothing
        ' Defaulting to True means the record passes when no check applies to the given column.
        ValidateQuotesDetail = True

        ' Each check below combines its result with earlier
        ' results.
        If (v_blnCheckAll = True) OrElse (v_strColumnName = "CATEGORYCODE") Then
            ' This is the first check that can run, so it assigns the result directly; later
            ' checks AND onto it.
            ValidateQuotesDetail = IsThisProjectCodeValid(r_objSW.Fields("CategoryCode").Value)
        End If

        ' The class/project check runs only on a full check, and only when one of these
        ' module-level flags is set.
        If v_blnCheckAll And (isDradaVio Or isDORNEVO Or isDORLEDEX) Then
            ValidateQuotesDetail = ValidateQuotesDetail And CheckForClassAndProject(r_objSW, "Quote detail line")
        End If

        ' Column-specific prompts and save-time rounding are skipped entirely once any earlier
        ' check has failed.
        If ValidateQuotesDetail = True Then

            If v_blnCheckAll = False Then
                Select Case v_strColumnName


                    ' The discounted price is UnitPrice minus UnitPrice × rate × 0.01. For
                    ' example, 100 at 15 gives 85; with a cost of 90 the user is prompted,
                    ' otherwise GoTo JustLeave skips the prompt and leaves the result True.
                    Case "DISCOUNTRATE"
                        'If Prompt... was selected for Price Level, the User will need to recalculate
                        'before saving this record.....

                        If Not (((r_objSW.Fields("UnitPrice").Value) - ((r_objSW.Fields("UnitPrice").Value) * ((r_objSW.Fields("discountrate").Value) * 0.01))) < NumericCheck(r_objSW.Fields("Dbl_Cost").Value)) Then GoTo JustLeave
                        ValidateQuotesDetail = (MsgBox("Discounted Amount is below cost!" & vbCrLf & vbCrLf & _
                                       "Continue?", MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, "Results") = MsgBoxResult.Yes)
                        If ValidateQuotesDetail = False Then
                            ' When the user declines, the discount is reset to 0 if the unit price
                            ' equals the product price or the product price is zero. Otherwise it
                            ' is recomputed from the gap between them: product 120 and unit 90
                            ' give (120−90)/120×100 = 25.
                            If (r_objSW.Fields("UnitPrice").Value = NumericCheck(r_objSW.Fields("Dbl_ProductPrice").Value)) Or (NumericCheck(r_objSW.Fields("Dbl_ProductPrice").Value) = 0) Then
                                r_objSW.Fields("discountrate").Value = 0
                                r_objSW.Fields("discountrate").Changed = True
                            Else
                                If NumericCheck(r_objSW.Fields("Dbl_ProductPrice").Value) = 0 Then
                                    r_objSW.Fields("discountrate").Value = 0
                                Else
                                    r_objSW.Fields("discountrate").Value = Round(((NumericCheck(r_objSW.Fields("Dbl_ProductPrice").Value) - r_objSW.Fields("UnitPrice").Value) / NumericCheck(r_objSW.Fields("Dbl_ProductPrice").Value)) * 100, 2)
                                End If

                                r_objSW.Fields("discountrate").Changed = True
                            End If
                        End If
                    ' The user is prompted only when the cost is strictly greater than the unit
                    ' price; an equal cost passes silently.
                    Case "UNITPRICE"

                        ' CHECK TO MAKE SURE STANDARD COST IS NOT BELOW QUOTE PRICE
                        If Not (NumericCheck(r_objSW.Fields("Dbl_Cost").Value) > r_objSW.Fields("UnitPrice").Value) Then GoTo JustLeave
                        ValidateQuotesDetail = (MsgBox("Unit Amount is below cost!" & vbCrLf & vbCrLf & _
                                           "Continue?", MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, "Results") = MsgBoxResult.Yes)

                        If Not ValidateQuotesDetail Then
                            ' On refusal, the unit price is rebuilt from the product price and the
                            ' current discount, to 4 decimals. For example, product 120 with a 25
                            ' discount gives 120 − 30 = 90.
                            r_objSW.Fields("UnitPrice").Value = Round(NumericCheck(r_objSW.Fields("Dbl_ProductPrice").Value) - (NumericCheck(r_objSW.Fields("Dbl_ProductPrice").Value) * ((r_objSW.Fields("discountrate").Value) * 0.01)), 4)
                            r_objSW.Fields("UnitPrice").Changed = True
                        End If
                End Select
' Both the GoTo skips and normal completion of the Select land here with the result unchanged.
JustLeave:
            Else
                ' On a full check, totals and tax are rounded to 2 decimals and the unit price to
                ' 4. Each field is flagged Changed so the rounded values are the ones saved.
                r_objSW.Fields("TotalPrice").Value = Round(r_objSW.Fields("TotalPrice").Value, 2)
                r_objSW.Fields("TotalPrice").Changed = True
                r_objSW.Fields("UnitPrice").Value = Round(r_objSW.Fields("UnitPrice").Value, 4)
                r_objSW.Fields("UnitPrice").Changed = True
                r_objSW.Fields("TaxAmount").Value = Round(r_objSW.Fields("TaxAmount").Value, 2)
                r_objSW.Fields("TaxAmount").Changed = True

                ' Under the QuickBooks size limit setting, a Description longer than 4096 fails
                ' validation, and the function returns False immediately.
                If Sys.Configuration.LimitFieldContentsToQuickBooksMaxSize = "Y" Then
                    If IsResultsFieldSizeGreaterThanQBMaxSize("Description", r_objSW.Fields("Description").Value, 4096) Then
                        ValidateQuotesDetail = False
                        Exit Function
                    End If
                End If
            End If
        End If

        Exit Function

    End Function

    ''' <summary>
    ''' Works like ValidateQuotesDetail, but also checks closed periods and the customer contact,
    ''' assigns a new SalesOrderID, and warns about a changed sales rep. The result is assigned
    ''' Boolean values throughout.
    ''' </summary>
    Private Function ValidateSalesOrders(ByVal r_blnValid As Boolean, ByVal v_blnCheckAll As Boolean, ByVal v_strColumnName As String, ByRef r_objSW As TorviLin.clsSW, ByVal v_strActivity As String)

        ' Purpose :  This function validates Sales Order records

        Dim objRS As ArraySet = Nothing
        Dim lngDateCheck As Integer
        Dim strSelect As String
        Dim objRS2 As ArraySet = Nothing

        ValidateSalesOrders = True

        ' The user can change dates on the main screen, change it back if it is in a
        ' closed period, when doing a check all.
        If (v_blnCheckAll = False And v_strColumnName = "ORDERDATE") Then
            ' On an OrderDate edit, the result fails when the date falls in a closed period. This
            ' branch and the category check below never run in the same call, because one needs
            ' v_blnCheckAll False and the other fires only when it is True or the column is
            ' CATEGORYCODE.
            ValidateSalesOrders = Not IsSWTransDateInClosedPeriod(r_objSW, "ORDERDATE")
        End If

        If v_blnCheckAll = True OrElse v_strColumnName = "CATEGORYCODE" Then
            ValidateSalesOrders = IsThisProjectCodeValid(r_objSW.Fields("CategoryCode").Value)
        End If

        If (v_blnCheckAll = True OrElse v_strColumnName = "CONTACTID") Or v_strColumnName = "CMD_LINK_CONTACT" Then
            ' The contact must belong to the customer list. The check runs on a full check, a
            ' ContactID edit, or the link-contact command, and is ANDed so an earlier failure
            ' sticks.
            ValidateSalesOrders = ValidateSalesOrders And QBI_IsContactCorrectQBList(r_objSW.Fields("ContactID").value, "C", "Customer", "SalesOrder", "SalesOrder")
        End If

        If v_blnCheckAll And (isDradaVio Or isDORNEVO Or isDORLEDEX) Then
            ValidateSalesOrders = ValidateSalesOrders And CheckForClassAndProject(r_objSW, "quote")
        End If

        If ValidateSalesOrders = True Then
            If v_blnCheckAll = True Then
                ' A zero SalesOrderID means none has been assigned yet, so a new one is drawn from
                ' the sequence table before saving.
                If r_objSW.Fields("SalesOrderID").Value = 0 Then
                    r_objSW.Fields("SalesOrderID").Value = NewSeqID(CommonDB, "Results_SalesOrders", "SalesOrderID", "SeqNumbers", "Results_SalesOrders", False)
                    r_objSW.Fields("SalesOrderID").Changed = True
                End If

                r_objSW.Fields("TotalAmount").Value = Round(r_objSW.Fields("TotalAmount").Value, 2)
                r_objSW.Fields("TotalAmount").Changed = True
                r_objSW.Fields("TaxAmount").Value = Round(r_objSW.Fields("TaxAmount").Value, 2)
                r_objSW.Fields("TaxAmount").Changed = True
                r_objSW.Fields("TaxableAmount").Value = Round(r_objSW.Fields("TaxableAmount").Value, 2)
                r_objSW.Fields("TaxableAmount").Changed = True


                ' For activities other than ADD, the code checks whether the order already has
                ' detail lines. If it does and the SalesRep differs from the stored one, the user
                ' is only warned, because detail lines keep their own rep. The result is not
                ' affected.
                If v_strActivity <> "ADD" Then
                    'this is just for saving
                    strSelect = "SELECT COUNT(*) AS CountRecords FROM Results_SalesOrdersDetail WHERE SalesOrderID = " & Val(r_objSW.Fields("SalesOrderID").Value)
                    If CommonDB.OpenArraySet(strSelect, objRS2) Then
                        If objRS2.Fields("CountRecords").Value > 0 Then
                            strSelect = "SELECT SalesRep FROM Results_SalesOrders WHERE SalesOrderID = " & Val(r_objSW.Fields("SalesOrderID").Value)
                            If CommonDB.OpenArraySet(strSelect, objRS) Then
                                If Not objRS.IsEmptySet Then
                                    If r_objSW.Fields("SalesRep").Value <> objRS.Fields("SalesRep").Value Then
                                        MsgBox("The Sales Rep. for each of the Order Detail records on this Order might need" & vbCrLf & _
                                               "to be manually changed, since this field is for default purposes only.", _
                                               MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, _
                                               "Sale Rep. was Changed")
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            Else
                Select Case v_strColumnName

                    ' These tests are not necessary, since DateChange event tests for ACTIVITY DATES...
                    Case "OrderDate"
                        If Sys.Configuration.WarnOfSuspiciousDate = "Y" Then

                            ' The Order Date must be no older than 30 days or more than 90 days in the future
                            lngDateCheck = VB.DateDiff(VB.DateInterval.Day, CDate(r_objSW.Fields("OrderDate").Value), VB.Today)

                            If lngDateCheck > 30 Then          ' Datecheck is positive (in the past)
                                ValidateSalesOrders = (MsgBox("Order Date is Older than 30 days!" & vbCrLf & vbCrLf & _
                                       "Continue?", MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, "Results") = MsgBoxResult.Yes)
                            ElseIf lngDateCheck < -90 Then  ' Datecheck is negative (in the future)
                                ValidateSalesOrders = (MsgBox("Order Dates is greater than 90 days in the Future!" & vbCrLf & vbCrLf & _
                                       "Continue?", MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, "Results") = MsgBoxResult.Yes)
                            End If

                        End If
                    ' The rate is clamped to the range 0 to 100: a negative value becomes 0 and
                    ' 120 becomes 100. The field is flagged Changed and validation fails after the
                    ' message, while 0 and 100 themselves are accepted.
                    Case "DISCOUNTRATE", "TAXRATE"
                        ' Test Rate for less than 0% or greater than 100% (validate)
                        If r_objSW.Fields(v_strColumnName).Value < 0 Then
                            MsgBox("Rate Must be Greater Than or equal to Zero!", MsgBoxStyle.Exclamation, "Results")
                            r_objSW.Fields(v_strColumnName).Value = 0
                            r_objSW.Fields(v_strColumnName).Changed = True
                            ValidateSalesOrders = False
                        ElseIf r_objSW.Fields(v_strColumnName).Value > 100 Then
                            MsgBox("Rate Must be Less Than 100!", MsgBoxStyle.Exclamation, "Results")
                            r_objSW.Fields(v_strColumnName).Value = 100
                            r_objSW.Fields(v_strColumnName).Changed = True
                            ValidateSalesOrders = False
                        End If

                End Select
            End If
        End If

        Exit Function

    End Function

End Module
