' Validation routines for sales order detail and purchase order screens, driven through a clsSW
' record whose values are read and written via Fields and DefField. Each routine works in one of
' two modes. When V_blnCheckAll is set, the whole record is checked and derived values are filled
' in. Otherwise only the single edited column named by V_strColumnName is checked, usually with a
' Yes/No prompt. Every value the code rewrites is also flagged Changed = True, so the screen
' treats it as an edit. The routines return False when a check fails or the user answers No.
Imports CommonSystem
Imports ScreenWizard
Imports CommonDBLayer
Imports System.Math
Imports Telerik.Web.UI


Partial Public Module Lib_SW_Results

    ''' <summary>
    ''' The result starts True and is overwritten by each later check, so the last check that runs
    ''' decides it. In check-all mode the project code result stands unless the description size
    ''' check sets False.
    ''' </summary>
    Private Function ValidateSalesOrdersDetail(ByRef sys As clsSystem, ByVal V_blnCheckAll As Boolean, ByVal V_strColumnName As String, ByRef R_objSW As clsSW, ByVal V_strActivity As String) As Boolean
        Dim l_strSQL As String
        Dim l_tblArrayset As Arrayset = Nothing

        ValidateSalesOrdersDetail = True

        If V_blnCheckAll OrElse V_strColumnName = "CATEGORYCODE" Then
            ValidateSalesOrdersDetail = IsThisProjectCodeValid(sys, R_objSW.DefField("CategoryCode").Value)
        End If

        If Not V_blnCheckAll Then
            Select Case V_strColumnName
                Case "DISCOUNTRATE"
                    ' The discounted price is compared with cost. For example, UnitPrice 50 with
                    ' discountrate 20 gives 50 - 10 = 40, which prompts when Dbl_Cost is 45.
                    If R_objSW.Fields("UnitPrice").Value - (R_objSW.Fields("UnitPrice").Value * (R_objSW.Fields("discountrate").Value * 0.01)) < NC(R_objSW.Fields("Dbl_Cost").Value) Then
                        ValidateSalesOrdersDetail = MsgBox("Discounted Amount is below cost!" & vbCrLf & vbCrLf & "Continue?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.Critical, "Results") = MsgBoxResult.Yes
                        If Not ValidateSalesOrdersDetail Then

                            ' On No, the discount is rebuilt from the product price instead of
                            ' keeping the rejected rate. When the unit price equals the product
                            ' price, or the product price is zero, the discount becomes 0.
                            ' Otherwise, product price 100 and unit price 80 give (100 - 80) / 100
                            ' * 100 = 20.00.
                            If R_objSW.Fields("UnitPrice").Value = NC(R_objSW.Fields("Dbl_ProductPrice").Value) OrElse NC(R_objSW.Fields("Dbl_ProductPrice").Value) = 0 Then
                                R_objSW.Fields("discountrate").Value = 0
                                R_objSW.Fields("discountrate").Changed = True
                            Else
                                If NC(R_objSW.Fields("Dbl_ProductPrice").Value) = 0 Then
                                    R_objSW.Fields("discountrate").Value = 0
                                Else
                                    R_objSW.Fields("discountrate").Value = Round(((NC(R_objSW.Fields("Dbl_ProductPrice").Value) - R_objSW.Fields("UnitPrice").Value) / NC(R_objSW.Fields("Dbl_ProductPrice").Value)) * 100, 2)
                                End If

                                R_objSW.Fields("discountrate").Changed = True
                            End If

                        End If
                    End If

                Case "UNITPRICE"
                    ' The unit price itself is compared with cost. On No, it is recalculated from
                    ' product price and discount, rounded to 4 places. For example, 100 with 15
                    ' percent gives 85.0000.
                    If R_objSW.Fields("UnitPrice").Value < NC(R_objSW.Fields("Dbl_Cost").Value) Then
                        ValidateSalesOrdersDetail = MsgBox("Unit Amount is below cost!" & vbCrLf & vbCrLf & "Continue?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.Critical, "Results") = MsgBoxResult.Yes

                        If Not ValidateSalesOrdersDetail Then
                            R_objSW.Fields("UnitPrice").Value = Round((NC(R_objSW.Fields("Dbl_ProductPrice").Value) - (NC(R_objSW.Fields("Dbl_ProductPrice").Value) * (R_objSW.Fields("discountrate").Value * 0.01))), 4)
                            R_objSW.Fields("UnitPrice").Changed = True
                        End If
                    End If

            End Select
        Else
            ' A unit price is derived only when a positive product price exists. Otherwise the
            ' unit price already on the record is kept and used for the totals below.
            If NC(R_objSW.DefField("Dbl_ProductPrice").Value) > 0 Then
                R_objSW.DefField("UnitPrice").Value = Round(NC(R_objSW.DefField("Dbl_ProductPrice").Value) - (NC(R_objSW.DefField("Dbl_ProductPrice").Value) * (R_objSW.DefField("discountRate").Value * 0.01)), 4)
                R_objSW.DefField("UnitPrice").Changed = True
            End If

            ' TotalPrice must be computed before the tax step, which reads it. For example, 85 * 3
            ' gives 255.00.
            R_objSW.DefField("TotalPrice").Value = Round(R_objSW.DefField("UnitPrice").Value * R_objSW.DefField("QtyOrdered").Value, 2)
            R_objSW.DefField("TotalPrice").Changed = True

            R_objSW.DefField("TotalWeight").Value = Round(NC(R_objSW.DefField("Dbl_Weight").Value) * R_objSW.DefField("QtyOrdered").Value, 2)
            R_objSW.DefField("TotalWeight").Changed = True

            l_strSQL = ""
            l_tblArrayset = Nothing

            ' A Nothing Taxable value leaves TaxAmount untouched. Only an exact "Y" looks up a
            ' rate, and any other value zeroes the tax.
            If Not R_objSW.DefField("Taxable").Value Is Nothing Then
                If R_objSW.DefField("Taxable").Value.ToString.Equals("Y") Then
                    ' The rate comes from the parent sales order row. Val turns the ID into a
                    ' number before it is joined into the SQL text. If the query fails or returns
                    ' no row, TaxAmount keeps its previous value.
                    l_strSQL = "Select TaxRate from Results_SalesOrders where SalesOrderID=" & Val(CStr(R_objSW.DefField("SalesOrderID").Value))
                    If sys.objCommonDB.OpenArraySet(l_strSQL, l_tblArrayset) AndAlso Not l_tblArrayset.IsEmptySet Then
                        ' For example, TotalPrice 255 with TaxRate 8 gives 255 * 0.08 = 20.40.
                        R_objSW.DefField("TaxAmount").Value = Round(R_objSW.DefField("TotalPrice").Value * (l_tblArrayset.DefField("TaxRate").Value(-1) * 0.01), 2)
                        R_objSW.DefField("TaxAmount").Changed = True
                    End If
                Else
                    R_objSW.DefField("TaxAmount").Value = 0
                    R_objSW.DefField("TaxAmount").Changed = True
                End If
            End If

            ' This check runs only when the configuration flag is "Y". It fails validation when
            ' the helper reports that the description exceeds the 4096 limit passed to it.
            If (sys.Value("CFG_LimitFieldContentsToQuickBooksMaxSize") = "Y" AndAlso IsResultsFieldSizeGreaterThanQBMaxSize("Description", CStr(R_objSW.Fields("Description").Value), 4096)) Then
                ValidateSalesOrdersDetail = False
            End If
        End If

    End Function

    ''' <summary>
    ''' No return type is declared, so the result is held in an Object and returned once at the end.
    ''' </summary>
    Private Function ValidatePurchaseOrders(ByRef sys As clsSystem, ByVal V_blnCheckAll As Boolean, ByVal V_strColumnName As String, ByRef R_objSW As clsSW, ByVal V_strActivity As String)
        Dim l_intNumDays As Integer
        Dim l_strSQL As String
        Dim l_tblArrayset As Arrayset = Nothing
        Dim l_tblPurchaseOrders As Arrayset = Nothing
        Dim l_blnReturnValue As Object = True

        If V_blnCheckAll OrElse V_strColumnName = "CATEGORYCODE" Then
            l_blnReturnValue = IsThisProjectCodeValid(sys, CStr(R_objSW.Fields("CategoryCode").Value))
        End If

        If V_blnCheckAll Then
            ' An ID of 0 means no ID has been assigned yet. A new ID is taken from the sequence
            ' table so the saved record has a key.
            If R_objSW.Fields("PurchaseOrderID").Value = 0 Then
                R_objSW.Fields("PurchaseOrderID").Value = UtilityDB.NewSeqID(sys.objCommonDB, "Results_PurchaseOrders", "PurchaseOrderID", "SeqNumbers", "Results_PurchaseOrders", False)
                R_objSW.Fields("PurchaseOrderID").Changed = True
            End If

            ' For an existing order with detail rows, the stored SalesRep is compared with the
            ' edited one. The warning only informs the user and does not change the result.
            If V_strActivity <> "ADD" Then
                l_strSQL = "SELECT COUNT(*) AS CountRecords FROM Results_PurchaseOrdersDetail WHERE PurchaseOrderID = " & Val(CStr(R_objSW.Fields("PurchaseOrderID").Value))
                If sys.objCommonDB.OpenArraySet(l_strSQL, l_tblPurchaseOrders) Then
                    If l_tblPurchaseOrders.Fields("CountRecords").Value > 0 Then
                        l_strSQL = "SELECT SalesRep FROM Results_PurchaseOrders WHERE PurchaseOrderID = " & Val(CStr(R_objSW.Fields("PurchaseOrderID").Value))
                        If sys.objCommonDB.OpenArraySet(l_strSQL, l_tblArrayset) Then
                            If Not l_tblArrayset.IsEmptySet Then
                                If R_objSW.Fields("SalesRep").Value <> l_tblArrayset.Fields("SalesRep").Value Then
                                    MsgBox("The Sales Rep. for each of the Order Detail records on this Order might need" & vbCrLf &
                                                   "to be manually changed, since this field " &
                                                   "is for default purposes only.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Sale Rep. was Changed")
                                End If
                            End If
                        End If
                    End If
                End If
            End If

        Else
            Select Case V_strColumnName
                Case "OrderDate"
                    If sys.Value("CFG_WARNOFSUSPICIOUSDATE") = "Y" Then
                        ' DateDiff counts days from OrderDate to today, so past dates are
                        ' positive. An order 40 days old gives 40 and prompts. A date 100 days
                        ' ahead gives -100, which is below -90 and prompts.
                        l_intNumDays = DateDiff(DateInterval.Day, R_objSW.Fields("OrderDate").Value, Today)

                        If l_intNumDays > 30 Then
                            l_blnReturnValue = MsgBox("Order Date is Older than 30 days!" & vbCrLf & vbCrLf & "Continue?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.Critical, "Results") = MsgBoxResult.Yes
                        ElseIf l_intNumDays < -90 Then
                            ' If number of days is less than 0 then order date is greater than today's date meaning the order date is in the future.
                            l_blnReturnValue = MsgBox("Order Dates is greater than 90 days in the Future!" & vbCrLf & vbCrLf & "Continue?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.Critical, "Results") = MsgBoxResult.Yes
                        End If
                    End If

                Case "DueDate"
                    ' Any due date before today prompts. A due date of today gives 0 and passes.
                    l_intNumDays = DateDiff(DateInterval.Day, R_objSW.Fields("DueDate").Value, Today)
                    If l_intNumDays > 0 Then
                        l_blnReturnValue = MsgBox("Due Date is in the Past!" & vbCrLf & vbCrLf & "Continue?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.Critical, "Results") = MsgBoxResult.Yes
                    End If

                Case "ExpectedDate"
                    l_intNumDays = DateDiff(DateInterval.Day, R_objSW.Fields("ExpectedDate").Value, Today)
                    If l_intNumDays > 0 Then
                        l_blnReturnValue = MsgBox("Expected Date is in the Past!" & vbCrLf & vbCrLf & "Continue?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.Critical, "Results") = MsgBoxResult.Yes
                    End If

                ' Both rates are clamped into the range 0 to 100, for example -5 becomes 0. The
                ' result is still False, so the corrected value must be checked again.
                Case "DISCOUNTRATE", "TAXRATE"
                    If R_objSW.Fields(V_strColumnName).Value < 0 Then
                        MsgBox("Rate Must be Greater Than or equal to Zero!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Results")

                        R_objSW.Fields(V_strColumnName).Value = 0
                        R_objSW.Fields(V_strColumnName).Changed = True

                        l_blnReturnValue = False
                    ElseIf R_objSW.Fields(V_strColumnName).Value > 100 Then
                        MsgBox("Rate Must be Less Than 100!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Results")

                        R_objSW.Fields(V_strColumnName).Value = 100
                        R_objSW.Fields(V_strColumnName).Changed = True

                        l_blnReturnValue = False
                    End If

            End Select

        End If

        ' This is the only assignment to the function result, so every path returns the value last
        ' stored in l_blnReturnValue.
        ValidatePurchaseOrders = l_blnReturnValue

    End Function

End Module
