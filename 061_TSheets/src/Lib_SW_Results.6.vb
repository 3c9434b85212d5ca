' Holds save-time validation helpers for the Screen Wizard records, called while a record is being
' saved. Each validator reads and writes field values on the clsSW object passed ByRef. On failure
' it either returns False after putting a message in sys.m_strErrors, or asks the user through a
' Yes/No MsgBox. The purchase-order validator works in two modes: one re-checks a single edited
' column, and the other recalculates derived amounts for the whole row. The lookup helpers build
' SQL text and rely on AtLeastOneRecordFound to decide whether any row came back.
Partial Public Module Lib_SW_Results

#Region " Common Validation Routine for private use only "

    'This is made private as it would be never used by Secured Web to directly create a record
    'This function is called during the Save process of a record for Security screens and Validating the fields
    Private Function ValidatePurchaseOrdersDetail(ByRef sys As CommonSystem.clsSystem, _
                                                   V_blnCheckAll As Boolean, _
                                                   V_strColumnName As String, _
                                                   ByRef R_objSW As ScreenWizard.clsSW, _
                                                   V_strActivity As String) As Boolean

        ' Starts True so that columns with no rule pass. The category check and the below-cost
        ' prompts can each overwrite it, and the last one to run decides the result.
        Dim blnCheckIfNeedOk As Boolean = True
        Dim arySet As CommonDBLayer.Arrayset = Nothing
        Dim ary2 As CommonDBLayer.Arrayset
        Dim sSQL As String
        Dim varFields() As Object

        ' Runs first, but a later below-cost prompt in the single-column branch replaces this
        ' result rather than combining with it.
        If V_blnCheckAll OrElse V_strColumnName = "CATEGORYCODE" Then blnCheckIfNeedOk = IsThisProjectCodeValid(sys, R_objSW.Fields("CategoryCode").Value)

        ' The single-column path reads and writes through Fields(). The check-all path reads and
        ' writes through DefField().
        If Not V_blnCheckAll Then
            ' An ID of 0 marks a new detail row. It gets the next sequence number, and Changed is
            ' set so that the new ID is written on save.
            If R_objSW.Fields("PurchaseOrdersDetailID").Value = 0 Then
                R_objSW.Fields("PurchaseOrdersDetailID").Value = NewSeqID(sys.objCommonDB, "Results_PurchaseOrdersDetail", "PurchaseOrdersDetailID", "SeqNumbers", "Results_PurchaseOrdersDetails", False)
                R_objSW.Fields("PurchaseOrdersDetailID").Changed = True
            End If

            Select Case V_strColumnName
                Case "DISCOUNTRATE"
                    ' Compares the discounted unit price with cost. For example, unit price 100 at
                    ' a discount of 10 gives 90; if the cost is 95, the user is asked whether to
                    ' continue.
                    If R_objSW.Fields("UnitPrice").Value - (R_objSW.Fields("UnitPrice").Value * (R_objSW.Fields("discountrate").Value * 0.01)) < NC(R_objSW.Fields("Dbl_Cost").Value) Then
                        blnCheckIfNeedOk = (MsgBox("Discounted Amount is below cost!" & vbNewLine & vbNewLine & "Continue?", MsgBoxStyle.Question + vbYesNo + MsgBoxStyle.Critical, "Results") = MsgBoxResult.Yes)
                        If Not blnCheckIfNeedOk Then
                            ' If the user declines and the unit price equals the list price, or
                            ' there is no list price, the discount is simply reset to 0.
                            If R_objSW.Fields("UnitPrice").Value = NC(R_objSW.Fields("Dbl_ProductPrice").Value) OrElse NC(R_objSW.Fields("Dbl_ProductPrice").Value) = 0 Then
                                R_objSW.Fields("discountrate").Value = 0
                                R_objSW.Fields("discountrate").Changed = True
                            Else
                                If NC(R_objSW.Fields("Dbl_ProductPrice").Value) = 0 Then
                                    R_objSW.Fields("discountrate").Value = 0
                                Else
                                    ' Otherwise the discount is derived back from the list price
                                    ' and the unit price. For example, list 120 and unit 100 give
                                    ' (120-100)/120*100 = 16.67.
                                    R_objSW.Fields("discountrate").Value = Math.Round((NC(R_objSW.Fields("Dbl_ProductPrice").Value) - R_objSW.Fields("UnitPrice").Value) / NC(R_objSW.Fields("Dbl_ProductPrice").Value) * 100, 2)
                                End If
                                R_objSW.Fields("discountrate").Changed = True
                            End If
                        End If
                    End If
                Case "UNITPRICE"
                    ' Compares the entered unit price directly with cost; the discount is not
                    ' applied here.
                    If R_objSW.Fields("UnitPrice").Value < NC(R_objSW.Fields("Dbl_Cost").Value) Then
                        blnCheckIfNeedOk = (MsgBox("Unit Amount is below cost!" & vbNewLine & vbNewLine & "Continue?", MsgBoxStyle.Question + vbYesNo + MsgBoxStyle.Critical, "Results") = MsgBoxResult.Yes)
                        If Not blnCheckIfNeedOk Then
                            ' If the user declines and a list price exists, the unit price is restored from the list price
                            ' less the current discount, to 4 decimals. For example, list 80 at 10
                            ' gives 72.0000.
                            If NC(R_objSW.Fields("Dbl_ProductPrice").Value) > 0 Then
                                R_objSW.Fields("UnitPrice").Value = Math.Round(NC(R_objSW.Fields("Dbl_ProductPrice").Value) - (NC(R_objSW.Fields("Dbl_ProductPrice").Value) * (R_objSW.Fields("discountrate").Value * 0.01)), 4)
                                R_objSW.Fields("UnitPrice").Changed = True
                            End If
                        End If
                    End If
                Case Else
            End Select
        Else
            ' Check-all mode recomputes the unit price from the list price first, because
            ' TotalPrice and then TaxAmount are derived from it in that order. Without a positive
            ' list price, the existing unit price is kept.
            If NC(R_objSW.DefField("Dbl_ProductPrice").Value) > 0 Then
                R_objSW.DefField("UnitPrice").Value = Math.Round(NC(R_objSW.DefField("Dbl_ProductPrice").Value) - (NC(R_objSW.DefField("Dbl_ProductPrice").Value) * (R_objSW.DefField("discountRate").Value * 0.01)), 4)
                R_objSW.DefField("UnitPrice").Changed = True
            End If

            ' TotalPrice is unit price times quantity, rounded to 2 places. For example, 72.0000
            ' times 3 gives 216.00. TotalWeight uses the same quantity with the item weight.
            R_objSW.DefField("TotalPrice").Value = Math.Round(R_objSW.DefField("UnitPrice").Value * R_objSW.DefField("QtyOrdered").Value, 2)
            R_objSW.DefField("TotalPrice").Changed = True
            R_objSW.DefField("TotalWeight").Value = Math.Round(NC(R_objSW.DefField("Dbl_Weight").Value) * R_objSW.DefField("QtyOrdered").Value, 2)
            R_objSW.DefField("TotalWeight").Changed = True

            sSQL = ""
            ary2 = Nothing
            ' Tax is touched only when Taxable has a value. If it is Nothing, TaxAmount keeps
            ' whatever it already held.
            If Not R_objSW.DefField("Taxable").Value Is Nothing Then
                If R_objSW.DefField("Taxable").Value.ToString.Equals("Y") Then
                    ' For "Y", the rate is read from the stored detail row that has this ID. If
                    ' the query fails or returns no row, TaxAmount is left unchanged.
                    sSQL = "Select TaxRate from Results_PurchaseOrdersDetail where PurchaseOrdersDetailID=" & R_objSW.DefField("PurchaseOrdersDetailID").Value
                    If sys.objCommonDB.OpenArraySet(sSQL, ary2) Then
                        If Not ary2.IsEmptySet Then
                            ' TaxAmount is TotalPrice times the rate as a percentage, rounded to 2
                            ' places. For example, 216.00 at a rate of 5 gives 10.80.
                            R_objSW.DefField("TaxAmount").Value = Math.Round(R_objSW.DefField("TotalPrice").Value * (ary2.DefField("TaxRate").Value(-1) * 0.01), 2)
                            R_objSW.DefField("TaxAmount").Changed = True
                        End If
                    End If
                Else
                    ' Any Taxable value other than "Y" clears the tax to 0.
                    R_objSW.DefField("TaxAmount").Value = 0
                    R_objSW.DefField("TaxAmount").Changed = True
                End If
            End If
        End If

        Return blnCheckIfNeedOk

    End Function


    Private Function ValidateQuoteResource(ByRef Sys As CommonSystem.clsSystem, _
                                            V_blnCheckAll As Boolean, _
                                            V_strColumnName As String, _
                                            ByRef R_objSW As ScreenWizard.clsSW, _
                                            V_strActivity As String) As Boolean

        ' All date problems are collected here so that one message lists every error; the
        ' validator does not stop at the first.
        Dim strError As New System.Text.StringBuilder
        Dim strEffectiveDate, strExpire As String
        Dim dEffDate, dtExpire As Date
        Dim aryStuff As New CommonDBLayer.Arrayset

        strEffectiveDate = R_objSW.Fields("Effective").Value
        strExpire = R_objSW.Fields("Expire").Value

        ' When Effective is empty, dEffDate keeps the default Date value, so any parsed Expire
        ' passes the ordering check below.
        If Not String.IsNullOrEmpty(strEffectiveDate) Then
            If Date.TryParse(Trim(strEffectiveDate), dEffDate) Then
            Else
                strError.AppendLine("Invalid Effective Date and Time")
            End If
        Else
            strEffectiveDate = DBNull.Value.ToString
        End If

        If Not String.IsNullOrEmpty(strExpire) Then
            If Date.TryParse(Trim(strExpire), dtExpire) Then
                ' The ordering check runs only when IsEmptyDate reports that the parsed Expire is
                ' not empty.
                If Not IsEmptyDate(dtExpire) Then
                    ' A negative Compare means Expire is earlier than Effective. An Expire equal
                    ' to Effective passes.
                    If Date.Compare(dtExpire, dEffDate) < 0 Then
                        strError.AppendLine("Invalid Expire - it must be greater than Effective")
                    End If
                End If
            Else
                strError.AppendLine("Invalid Expire Date and Time")
            End If
        Else
            strExpire = DBNull.Value.ToString
        End If

        ' The caller gets False and reads the joined messages from Sys.m_strErrors.
        If strError.Length > 0 Then
            Sys.m_strErrors = strError.ToString
            Return False
        End If

        Return True

    End Function

    Public Function IsResultsFieldSizeGreaterThanQBMaxSize(v_strFieldName As String, _
                                                           V_strFieldContents As String, _
                                                           V_intQBMaxFieldSize As Integer) As Boolean

        ' Length is measured after trimming, so leading and trailing spaces do not count against
        ' the limit.
        Dim intFieldContentLength As Integer = Len(Trim(V_strFieldContents))
        Dim intCharcontentsOver As Integer = intFieldContentLength - V_intQBMaxFieldSize

        ' For example, 35 trimmed characters against a maximum of 31 gives 4 over, so the user is
        ' warned and True is returned. At 31 or fewer, nothing is shown and the result is False.
        If intCharcontentsOver > 0 Then
            MsgBox("The contents of the '" & v_strFieldName & "' field has " & _
                   Trim(intCharcontentsOver) & " characters more than what QuickBooks can store." & _
                   vbNewLine & vbNewLine & _
                   "To avoid data truncation when this record is Exported to QuickBooks, please reduce the contents of the field by " & _
                   Trim(intCharcontentsOver) & " characters before this record can be saved.", MsgBoxStyle.Exclamation, "Field contents are too wide for QuickBooks to Hold.")

        Return True
        End If

        Return False

    End Function


#End Region

#Region " Public Validation Lookup-ID Functions "

    Public Function IsThisIDValid(ByRef sys As CommonSystem.clsSystem, _
                                  V_lngID As Long, V_strFieldDesc As String, _
                                  V_str_Field As String, _
                                  V_StrTable As String) As Boolean

        Dim v_strSQL As String = ""
        Dim v_varArray As New Object

        ' An ID of 0 is treated as a valid choice, and no query is run.
        If V_lngID = 0 Then  '-- if ID is zero, it means that NO lookup-ID has been selected -- So, Everything is OK...
            Return True         '-- Returning TRUE, meaning "Everything is OK..."
        End If

        ' The table, column and ID are joined straight into the SQL text. For example, ID 5 gives
        ' "Select X from T where X = 5".
        v_strSQL = "Select " & V_str_Field & " from " & V_StrTable & " where " & V_str_Field & " = " & V_lngID

        If AtLeastOneRecordFound(sys, v_strSQL, v_varArray) Then
            Return True         '-- Returning TRUE, meaning "Everything is OK..."
        Else
            ' The message uses the caller's field description twice, so the user sees both which
            ' lookup failed and what to pick.
            sys.m_strErrors = "The " & V_strFieldDesc & " '" & V_lngID & "' is not Valid.  Use the Lookup button to select a Valid " & V_strFieldDesc & "."
            Return False        '-- Returning FALSE, meaning "Record NOT Found"
        End If

    End Function

    Public Function AtLeastOneRecordFound(ByRef sys As CommonSystem.clsSystem, _
                                          r_strSQL As String, _
                                          Optional r_varArryReturned As Object = Nothing) As Boolean

        Dim strMessage As Object = Nothing
        Dim blnReturnStatus As Boolean = False

        ' The result is True only when OpenSQL succeeds and the value it returns is an array. A
        ' successful query that returns no array still counts as not found.
        If sys.objCommonDB.OpenSQL(r_strSQL, r_varArryReturned, strMessage, False) Then
            blnReturnStatus = IsArray(r_varArryReturned)
        End If

        Return blnReturnStatus

    End Function

#End Region

End Module
