' Validates sales order detail lines and purchase order headers, either one column at a time as it
' is edited or all at once when v_blnCheckAll is set. Each function starts from True and folds in
' the project-code, class/project and contact checks. Its per-column or full-record rules run only
' if those checks passed. Yes/No prompts let the user accept a price below cost or an unusual
' date; answering No returns False, and for prices a consistent value is written back into r_objSW
' and marked Changed. In check-all mode the code also rounds amounts, assigns a new purchase order
' ID and inspects saved detail lines through Program.CommonDB.
Imports CrystalDecisions
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.ApplicationServices
Imports Microsoft.VisualBasic.Compatibility
Imports CrystalDecisions.CrystalReports.Engine
Imports Infragistics
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars
Imports VB = Microsoft.VisualBasic
Imports Infragistics.Win
Imports Infragistics.Excel
Imports CrystalDecisions.Shared
Imports System.Data.SqlClient
Imports System.Math
Imports LorraTia.Results.Framework.Integrations.FENMEDORMaster.JsonConversion.Models
Imports CommonDBLayer
Imports TorviLin

Partial Module SWResults

    ''' <summary>
    ''' Returns False when the line should not be accepted; any corrected values are written into
    ''' r_objSW's Fields.
    ''' </summary>
    Private Function ValidateSalesOrdersDetail(v_blnCheckAll As Boolean, ByVal v_strColumnName As String, ByRef r_objSW As clsSW, v_strActivity As String, v_lngTableNumber As Integer) As Boolean
        Dim objExtra As Arrayset = Nothing

        ' Starts as True. Each check that applies combines its result with the earlier ones.
        ValidateSalesOrdersDetail = True

        ' CategoryCode is checked on every full validation and whenever that column alone is
        ' edited.
        If v_blnCheckAll OrElse v_strColumnName = "CATEGORYCODE" Then
            ' This assigns rather than combines, but as the first check here it only sets the
            ' starting value.
            ValidateSalesOrdersDetail = IsThisProjectCodeValid(r_objSW.Fields("CategoryCode").Value)
        End If

        ' The class-and-project rule applies only in full validation and only when one of the
        ' three flags is set; And keeps any earlier False.
        If v_blnCheckAll And (isDradaVio Or isDORNEVO Or isDORLEDEX) Then
            ValidateSalesOrdersDetail = ValidateSalesOrdersDetail And CheckForClassAndProject(r_objSW, "P.O. detail line")
        End If

        ' The price and rounding rules run only if the checks above passed, so an invalid project
        ' code skips them.
        If ValidateSalesOrdersDetail Then
            If Not v_blnCheckAll Then
                Select Case v_strColumnName
                    Case "DISCOUNTRATE"
                        ' The net price is UnitPrice less discountrate percent; for example,
                        ' UnitPrice 50 and discountrate 10 give 50 - 5 = 45, which is compared
                        ' with Dbl_Cost.
                        If (r_objSW.Fields("UnitPrice").Value - (r_objSW.Fields("UnitPrice").Value * (r_objSW.Fields("discountrate").Value * 0.01))) < NumericCheck(r_objSW.Fields("Dbl_Cost").Value) Then
                            ' Yes keeps the edit and returns True; No returns False and the
                            ' discount is put back below.
                            ValidateSalesOrdersDetail = (MsgBox("Discounted Amount is below cost!" & vbCrLf & vbCrLf & _
                                                                        "Continue?", MsgBoxStyle.YesNo + MsgBoxStyle.Exclamation, "Results") = vbYes)

                            If Not ValidateSalesOrdersDetail Then
                                ' When there is no list price, or the unit price equals it, the
                                ' discount is cleared to 0.
                                If r_objSW.Fields("UnitPrice").Value = NumericCheck(r_objSW.Fields("Dbl_ProductPrice").Value) OrElse _
                                                                     NumericCheck(r_objSW.Fields("Dbl_ProductPrice").Value) = 0 Then
                                    r_objSW.Fields("discountrate").Value = 0
                                    r_objSW.Fields("discountrate").Changed = True
                                Else
                                    If NumericCheck(r_objSW.Fields("Dbl_ProductPrice").Value) = 0 Then
                                        r_objSW.Fields("discountrate").Value = 0
                                    Else
                                        ' Otherwise the discount is recomputed as the gap between
                                        ' list and unit price; for example, Dbl_ProductPrice 100
                                        ' and UnitPrice 80 give (100 - 80) / 100 * 100 = 20.00.
                                        r_objSW.Fields("discountrate").Value = Round(((NumericCheck(r_objSW.Fields("Dbl_ProductPrice").Value) - r_objSW.Fields("UnitPrice").Value) / _
                                                                        NumericCheck(r_objSW.Fields("Dbl_ProductPrice").Value)) * 100, 2)
                                    End If

                                    r_objSW.Fields("discountrate").Changed = True
                                End If
                            End If
                        End If
                    Case "UNITPRICE"
                        ' Here the unit price itself is compared with cost, with no discount
                        ' applied.
                        If (r_objSW.Fields("UnitPrice").Value < NumericCheck(r_objSW.Fields("Dbl_Cost").Value)) Then
                            ValidateSalesOrdersDetail = (MsgBox("Unit Amount is below cost!" & vbCrLf & vbCrLf & _
                                                                        "Continue?", MsgBoxStyle.YesNo + MsgBoxStyle.Exclamation, "Results") = vbYes)

                            If Not ValidateSalesOrdersDetail Then
                                ' On No, UnitPrice is rebuilt from the list price less the current
                                ' discount, to 4 places; for example, 100 with discountrate 15
                                ' gives 85.0000.
                                r_objSW.Fields("UnitPrice").Value = Round(NumericCheck(r_objSW.Fields("Dbl_ProductPrice").Value) - _
                                                                    (NumericCheck(r_objSW.Fields("Dbl_ProductPrice").Value) * _
                                                                    (r_objSW.Fields("discountrate").Value * 0.01)), 4)
                                r_objSW.Fields("UnitPrice").Changed = True
                            End If
                        End If
                End Select
            Else
                ' Full validation rounds money to 2 places and UnitPrice to 4, the same precision
                ' the edit paths above use, and flags each field Changed even when rounding left
                ' it unchanged.
                r_objSW.Fields("TotalPrice").Value = Round(r_objSW.Fields("TotalPrice").Value, 2)
                r_objSW.Fields("TotalPrice").Changed = True
                r_objSW.Fields("UnitPrice").Value = Round(r_objSW.Fields("UnitPrice").Value, 4)
                r_objSW.Fields("UnitPrice").Changed = True
                r_objSW.Fields("TaxAmount").Value = Round(r_objSW.Fields("TaxAmount").Value, 2)
                r_objSW.Fields("TaxAmount").Changed = True

                ' Description is limited to a size of 4096 only when this configuration value is
                ' "Y"; a longer value rejects the line immediately.
                If Program.Sys.Configuration.LimitFieldContentsToQuickBooksMaxSize = "Y" Then
                    If IsResultsFieldSizeGreaterThanQBMaxSize("Description", CStr(r_objSW.Fields("Description").Value), 4096) Then
                        ValidateSalesOrdersDetail = False

                        Exit Function
                    End If
                Else
                End If
            End If
        Else
        End If

    End Function


    ''' <summary>
    ''' Returns True unless a check fails or the user declines a prompt; like the detail validator,
    ''' it may also change fields on r_objSW.
    ''' </summary>
    Private Function ValidatePurchaseOrders(r_blnValid As Boolean, v_blnCheckAll As Boolean, ByVal v_strColumnName As String, ByRef r_objSW As clsSW, v_strActivity As String)
        Dim lngCheckDueDate As Integer
        Dim strExtra As String
        Dim objExtra As Arrayset = Nothing
        Dim objExtra1 As Arrayset = Nothing

        ValidatePurchaseOrders = True

        ' The closed-period check runs only for a single ORDERDATE edit; a date in a closed period
        ' rejects it.
        If Not v_blnCheckAll And v_strColumnName = "ORDERDATE" Then
            ValidatePurchaseOrders = (Not IsSWTransDateInClosedPeriod(r_objSW, "ORDERDATE"))
        End If

        If v_blnCheckAll OrElse v_strColumnName = "CATEGORYCODE" Then
            ' This assignment cannot discard the order-date result, because that check runs only
            ' when v_blnCheckAll is False and the column is ORDERDATE, which never overlaps this
            ' condition.
            ValidatePurchaseOrders = IsThisProjectCodeValid(r_objSW.Fields("CategoryCode").Value)
        End If

        ' The contact must pass the vendor list check for purchase orders; the link-contact
        ' command triggers this check as well.
        If (v_blnCheckAll OrElse v_strColumnName = "CONTACTID") Or v_strColumnName = "CMD_LINK_CONTACT" Then
            ValidatePurchaseOrders = ValidatePurchaseOrders And QBI_IsContactCorrectQBList(r_objSW.Fields("ContactID").value, "V", "Vendor", "PurchaseOrder", "PurchaseOrder")
        End If

        ' The class-and-project rule is combined with And, so an earlier failure still stands.
        If v_blnCheckAll And (isDradaVio Or isDORNEVO Or isDORLEDEX) Then
            ValidatePurchaseOrders = ValidatePurchaseOrders And CheckForClassAndProject(r_objSW, "purchase order")
        End If

        If ValidatePurchaseOrders Then
            If v_blnCheckAll Then
                ' A zero ID means the order has none yet, so NewSeqID supplies the next number
                ' before detail lines are looked up by that ID.
                If r_objSW.Fields("PurchaseOrderID").Value = 0 Then
                    r_objSW.Fields("PurchaseOrderID").Value = NewSeqID(Program.CommonDB, "Results_PurchaseOrders", "PurchaseOrderID", "SeqNumbers", "Results_PurchaseOrders", False)
                    r_objSW.Fields("PurchaseOrderID").Changed = True
                End If

                ' This block runs only for existing orders; an order being added is not checked
                ' against saved detail lines.
                If v_strActivity <> "ADD" Then
                    ' The ID passes through CLng before it is concatenated, so only a whole number
                    ' enters the query text.
                    strExtra = "SELECT COUNT(*) AS CountRecords FROM Results_PurchaseOrdersDetail WHERE PurchaseOrderID = " & CStr(CLng(r_objSW.Fields("PurchaseOrderID").Value))

                    If Program.CommonDB.OpenArraySet(strExtra, objExtra) Then
                        If objExtra.Fields("CountRecords").Value > 0 Then
                            strExtra = "SELECT SalesRep, ClassCode FROM Results_PurchaseOrdersDetail WHERE PurchaseOrderID = " & CStr(CLng(r_objSW.Fields("PurchaseOrderID").Value))

                            If Program.CommonDB.OpenArraySet(strExtra, objExtra1) Then
                                If Not objExtra1.IsEmptySet Then
                                    ' Compares the header SalesRep with the detail row the set is
                                    ' positioned on; a difference only warns and does not reject.
                                    If r_objSW.Fields("SalesRep").Value <> objExtra1.Fields("SalesRep").Value Then
                                        MsgBox("The Sales Rep. for each of the Order Detail records on this Order might need" & vbCrLf & _
                                               "to be manually changed, since this field is for default purposes only.", vbExclamation, _
                                               "Sale Rep. was Changed")
                                    End If

                                    ' When isDradaVio, isDORNEVO or isDORLEDEX is set, a detail line
                                    ' without a ClassCode blocks the save.
                                    If NullB(objExtra1.Fields("ClassCode").value) = "" And (isDradaVio Or isDORNEVO Or isDORLEDEX) Then
                                        ValidatePurchaseOrders = False

                                        MsgBox("You must enter a Class in ALL of the detail lines")

                                        Exit Function
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            Else
                Select Case v_strColumnName
                    Case "CONTACTID"
                        ' A ContactID of zero or less skips the contact defaults.
                        If r_objSW.Fields("ContactID").Value > 0 Then
                            Dim objContact As Arrayset = Nothing

                            GetContactNameFromRecID(r_objSW.Fields("ContactID").Value, ",InvTerm, ContactSalesRep", objContact)
                            ' Term is always replaced by the contact's invoice term, but SalesRep
                            ' is filled only when it is blank, so a rep chosen by hand survives a
                            ' contact change.
                            r_objSW.Fields("Term").Value = NullB(objContact.Fields("InvTerm").value)
                            r_objSW.Fields("Term").Changed = True

                            If r_objSW.Fields("SalesRep").Value = "" Then
                                r_objSW.Fields("SalesRep").Value = NullB(objContact.Fields("ContactSalesRep").value)
                                r_objSW.Fields("SalesRep").Changed = True
                            End If

                            ' If the rep is still blank after the contact lookup, it falls back to
                            ' the SalesRep of the project named by CategoryCode.
                            If r_objSW.Fields("SalesRep").Value = "" And r_objSW.Fields("CategoryCode").Value <> "" Then
                                objContact = Nothing

                                GetProjectNameFromCode(r_objSW.Fields("CategoryCode").Value, "", objContact, ",SalesRep")
                                r_objSW.Fields("SalesRep").Value = NullB(objContact.Fields("SalesRep").value)
                                r_objSW.Fields("SalesRep").Changed = True
                            End If
                        End If
                    Case "OrderDate"
                        If Program.Sys.Configuration.WarnOfSuspiciousDate = "Y" Then
                            ' DateDiff counts days from OrderDate to today, so past dates give
                            ' positive values; an order dated 31 days ago gives 31 and warns, and
                            ' one 91 days ahead gives -91 and warns.
                            lngCheckDueDate = DateDiff(DateInterval.Day, r_objSW.Fields("OrderDate").Value, VB.Today)

                            If lngCheckDueDate > 30 Then
                                ' The user's answer becomes the result, so Yes keeps the date and
                                ' No rejects it.
                                ValidatePurchaseOrders = (MsgBox("Order Date is Older than 30 days!" & vbCrLf & vbCrLf & _
                                                                 "Continue?", MsgBoxStyle.YesNo + MsgBoxStyle.Exclamation, "Results") = vbYes)
                            ElseIf lngCheckDueDate < -90 Then
                                ValidatePurchaseOrders = (MsgBox("Order Dates is greater than 90 days in the Future!" & vbCrLf & vbCrLf & _
                                                                 "Continue?", MsgBoxStyle.YesNo + MsgBoxStyle.Exclamation, "Results") = vbYes)
                            End If
                        End If
                    Case "DueDate"
                        lngCheckDueDate = DateDiff(DateInterval.Day, r_objSW.Fields("DueDate").Value, VB.Today)

                        ' Any due date before today warns; today itself gives 0 and passes.
                        If lngCheckDueDate > 0 Then
                            ValidatePurchaseOrders = (MsgBox("Due Date is in the Past!" & vbCrLf & vbCrLf & _
                                                             "Continue?", MsgBoxStyle.YesNo + MsgBoxStyle.Exclamation, "Results") = vbYes)
                        End If
                    Case "ExpectedDate"
                        lngCheckDueDate = DateDiff(DateInterval.Day, r_objSW.Fields("ExpectedDate").Value, VB.Today)

                        ' This uses the same rule as DueDate: a past expected date prompts, and
                        ' today or later passes silently.
                        If lngCheckDueDate > 0 Then
                            ValidatePurchaseOrders = (MsgBox("Expected Date is in the Past!" & vbCrLf & vbCrLf & _
                                                             "Continue?", MsgBoxStyle.YesNo + MsgBoxStyle.Exclamation, "Results") = vbYes)
                        End If
                    Case "DISCOUNTRATE", "TAXRATE"
                        ' Rates are clamped to the range 0 to 100; for example, 120 becomes 100
                        ' and -5 becomes 0, and either case returns False after the message.
                        ' Exactly 100 passes.
                        If r_objSW.Fields(v_strColumnName).Value < 0 Then
                            MsgBox("Rate Must be Greater Than or equal to Zero!", MsgBoxStyle.Exclamation, "Results")
                            r_objSW.Fields(v_strColumnName).Value = 0
                            r_objSW.Fields(v_strColumnName).Changed = True

                            ValidatePurchaseOrders = False
                        ElseIf r_objSW.Fields(v_strColumnName).Value > 100 Then
                            MsgBox("Rate Must be Less Than 100!", MsgBoxStyle.Exclamation, "Results")
                            r_objSW.Fields(v_strColumnName).Value = 100
                            r_objSW.Fields(v_strColumnName).Changed = True

                            ValidatePurchaseOrders = False
                        End If
                End Select
            End If
        End If

    End Function


End Module
