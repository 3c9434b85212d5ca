' Validates edits to two kinds of records, purchase-order detail lines and user records, by
' reading and rewriting the fields of a clsSW object passed by reference. Each function uses its
' own name as the result, starts at True, and lets later checks overwrite it or AND into it. A
' call with v_blnCheckAll False reacts to the single column named in v_strColumnName, while a call
' with True runs the record-wide rules. Corrected values are written back with Changed set to
' True. Several checks ask the user through MsgBox, so the result can depend on their answer.
Imports System.Data.SqlClient
Imports System.Reflection
Imports CommonDBLayer
Imports TorviLin
Imports Microsoft.VisualBasic.Compatibility
Imports Legacy.Lookup
Imports System.Data.OleDb
Imports System.Drawing.Color

Partial Module SWResults

#Region "  Validation functions..."
    Private Function ValidatePurchaseOrdersDetail(ByVal v_blnCheckAll As Boolean, _
                                           ByVal v_strColumnName As String, _
                                           ByRef r_objSW As clsSW, _
                                           ByVal v_strActivity As String, _
                                           ByVal v_lngTableNumber As Integer) As Boolean
        Dim rsTemp As Arrayset = Nothing
        ValidatePurchaseOrdersDetail = True


        ' The project-code check runs on a full check or when CATEGORYCODE was edited, and its
        ' result replaces the initial True rather than combining with it.
        If v_blnCheckAll OrElse v_strColumnName = "CATEGORYCODE" Then
            ValidatePurchaseOrdersDetail = IsThisProjectCodeValid(CStr(r_objSW.Fields("CategoryCode").Value))
        End If


        ' For these systems a full check also needs the class-and-project check to pass.
        If v_blnCheckAll And (isDradaVio Or isDORNEVO Or isDORLEDEX) Then
            '-These systems use Classes and Projects!
            ValidatePurchaseOrdersDetail = ValidatePurchaseOrdersDetail And CheckForClassAndProject(r_objSW, "P.O. detail line")
        End If


        ' Column and record rules run only while the earlier checks still pass, so a bad category
        ' code skips every step below.
        If ValidatePurchaseOrdersDetail Then
            If Not (v_blnCheckAll) Then
                ' A zero ID marks a detail line that has no key yet, so the next value from
                ' NewSeqID is stored on the first per-column validation.
                If r_objSW.Fields("PurchaseOrdersDetailID").Value = 0 Then
                    r_objSW.Fields("PurchaseOrdersDetailID").Value = NewSeqID(CommonDB, "Results_PurchaseOrdersDetail", "PurchaseOrdersDetailID", "SeqNumbers", "Results_PurchaseOrdersDetails", False)
                    r_objSW.Fields("PurchaseOrdersDetailID").Changed = True
                End If

                Select Case v_strColumnName
                    Case "DISCOUNTRATE"
                        ' Compares the discounted price with cost: UnitPrice 100 and discountrate
                        ' 15 give 100 - 15 = 85, so a Dbl_Cost of 90 triggers the prompt.
                        If (r_objSW.Fields("UnitPrice").Value - (r_objSW.Fields("UnitPrice").Value * (r_objSW.Fields("discountrate").Value * 0.01))) < NumericCheck(r_objSW.Fields("Dbl_Cost").Value) Then
                            ValidatePurchaseOrdersDetail = MsgBox("Discounted Amount is below cost!" & vbCrLf & vbCrLf & "Continue?", vbCritical Or vbQuestion Or vbYesNo, "Results") = vbYes
                            If Not (ValidatePurchaseOrdersDetail) Then
                                ' If the user declines, the rate is reset to 0 when the unit price
                                ' already equals the product price or there is no product price.
                                ' Otherwise it is recalculated from the gap between the two
                                ' prices.
                                If r_objSW.Fields("UnitPrice").Value = NumericCheck(r_objSW.Fields("Dbl_ProductPrice").Value) OrElse NumericCheck(r_objSW.Fields("Dbl_ProductPrice").Value) = 0.0 Then
                                    r_objSW.Fields("discountrate").Value = 0
                                    r_objSW.Fields("discountrate").Changed = True
                                Else
                                    If NumericCheck(r_objSW.Fields("Dbl_ProductPrice").Value) = 0.0 Then
                                        r_objSW.Fields("discountrate").Value = 0
                                    Else
                                        ' Recalculates the rate as a percentage of the product
                                        ' price: product price 120 and unit price 100 give (20 /
                                        ' 120) * 100 = 16.67.
                                        r_objSW.Fields("discountrate").Value = Round(((NumericCheck(r_objSW.Fields("Dbl_ProductPrice").Value) - r_objSW.Fields("UnitPrice").Value) / NumericCheck(r_objSW.Fields("Dbl_ProductPrice").Value)) * 100, 2)
                                    End If
                                    r_objSW.Fields("discountrate").Changed = True
                                End If
                            End If
                        End If
                    Case "UNITPRICE"
                        ' If the user declines a unit price below cost, it is rebuilt from the
                        ' product price less the current discount, rounded to 4 places. For
                        ' example, 120 at 10 percent gives 108.
                        If r_objSW.Fields("UnitPrice").Value < NumericCheck(r_objSW.Fields("Dbl_Cost").Value) Then
                            ValidatePurchaseOrdersDetail = MsgBox("Unit Amount is below cost!" & vbCrLf & vbCrLf & "Continue?", vbCritical Or vbQuestion Or vbYesNo, "Results") = vbYes
                            If Not (ValidatePurchaseOrdersDetail) Then
                                r_objSW.Fields("UnitPrice").Value = Round((NumericCheck(r_objSW.Fields("Dbl_ProductPrice").Value) - (NumericCheck(r_objSW.Fields("Dbl_ProductPrice").Value) * (r_objSW.Fields("discountrate").Value * 0.01))), 4)
                                r_objSW.Fields("UnitPrice").Changed = True
                            End If
                        End If
                End Select
            Else

                ' A full check rounds the totals and tax to 2 places and the unit price to 4,
                ' marking each field changed even when rounding left the value unchanged.
                r_objSW.Fields("TotalPrice").Value = Round(r_objSW.Fields("TotalPrice").Value, 2)
                r_objSW.Fields("TotalPrice").Changed = True
                r_objSW.Fields("UnitPrice").Value = Round(r_objSW.Fields("UnitPrice").Value, 4)
                r_objSW.Fields("UnitPrice").Changed = True
                r_objSW.Fields("TaxAmount").Value = Round(r_objSW.Fields("TaxAmount").Value, 2)
                r_objSW.Fields("TaxAmount").Changed = True

                ' When the size limit is on, the description is tested against 4096. A True result
                ' from the size check fails the whole validation.
                If Program.Sys.Configuration.LimitFieldContentsToQuickBooksMaxSize = "Y" Then
                    If IsResultsFieldSizeGreaterThanQBMaxSize("Description", CStr(r_objSW.Fields("Description").Value), 4096) Then
                        ValidatePurchaseOrdersDetail = False
                    Else
                        'data pass
                    End If
                End If
            End If
        End If

    End Function

    Private Function ValidateUsers(ByVal v_blnCheckAll As Boolean, _
                                   ByVal v_strColumnName As String, _
                                   ByRef r_objSW As clsSW, _
                                   ByVal v_strActivity As String _
                                   ) As Boolean

        Dim strSQL As String = ""
        Dim rsTemp As Arrayset = Nothing

        ValidateUsers = True

        ' FullName is filled only when it is blank, from trimmed Field2, a space and Field3. For
        ' example, "Ann" and "Lee" give "Ann Lee".
        If v_strColumnName = "FULLNAME" Or v_strColumnName = "FIELD3" Or v_blnCheckAll Then
            If Len(Trim(r_objSW.Fields("FullName").Value)) = 0 Then
                r_objSW.Fields("FullName").Value = Trim(r_objSW.Fields("Field2").Value) & " " & r_objSW.Fields("Field3").Value
                r_objSW.Fields("FullName").Changed = True
            End If
        End If

        If v_blnCheckAll Then

            ' A space anywhere in UserID fails the check. Otherwise Field4 gets the trimmed,
            ' upper-cased UserID.
            If InStr(r_objSW.Fields("UserID").Value, " ") > 0 Then
                MsgBox("Empty Spaces are NOT Allowed in the UserID Field!", MsgBoxStyle.Exclamation, "Results Error")
                ValidateUsers = False
            Else
                r_objSW.Fields("Field4").Value = UCase(Trim(r_objSW.Fields("UserID").Value))
                r_objSW.Fields("Field4").Changed = True
            End If

            ' The private-flag warning and the licence count below run only when the size-limit
            ' setting is not "Y".
            If Program.Sys.Configuration.LimitFieldContentsToQuickBooksMaxSize = "Y" Then
                'do nothing
            Else
                ' This warning only informs the user and leaves the result unchanged.
                If r_objSW.Fields("OverridePrivateFlag").Value = "Y" Then
                    MsgBox("Warning: Please note that due to the 'Override (ignore) Private Flags' setting on this record," & vbCrLf & "this user will be able to view and/or edit any Private record(s) that is accessible to them.", vbExclamation, "Override Private Flag is Set")

                End If
                If r_objSW.Fields("Field5").Value = "Y" AndAlso UCase(Trim(r_objSW.Fields("UserID").Value)) = "ADMIN" Then
                End If
                'sw-677, do we already have the allowable number of "marked" Users?
                If (Program.Sys.LIC_UserCountType = ResultsSystem.UserCountType.Lic_NamedUsers) AndAlso
                r_objSW.Fields("LoginAllowed").Value = "Y" Then
                    ' Counts every user row already stored with LoginAllowed set to 'Y'. The check
                    ' applies only to named-user licences, and only when this record itself allows
                    ' login.
                    strSQL = "SELECT Count(*) As CountOfUsers FROM SecUsers WHERE LoginAllowed = 'Y'"
                    If CommonDB.OpenArraySet(strSQL, rsTemp) Then
                        ' The limit allows one extra login when the licence maximum is 1, so a
                        ' maximum of 1 accepts a count of 2. A maximum of 5 fails at a count of 6.
                        If Not rsTemp.IsEmptySet Then
                            'for transfer to new computer, allow 1 extra login!
                            If rsTemp.Fields("CountOfUsers").Value > Program.Sys.LIC_UsersCountMax + IIf(Program.Sys.LIC_UsersCountMax = 1, 1, 0) Then
                                MsgBox("This Results system is licensed for " & CStr(Program.Sys.LIC_UsersCountMax) & " Results Named-Users (number of allowed active User Logins.)" & vbCrLf & vbCrLf & "You currently have " & rsTemp.Fields("CountOfUsers").Value & " users with their records marked as allowed to log into Results." & vbCrLf & "This exceeds the number permitted with your current Results license." & vbCrLf & vbCrLf & "Please Uncheck the 'Allow User to Login to the System' option, to limit the total number of users" & vbCrLf & "that are allowed to Log into Results or contact Example Vendor at 555-0100, to acquire additional licenses.", vbExclamation, "Number of installed Results Licenses Exceeded")
                                ' Exceeding the licence count blocks the save after the message,
                                ' regardless of how the earlier UserID check ended.
                                ValidateUsers = False
                            End If
                        End If
                    End If
                End If
            End If
        End If

    End Function

#End Region


End Module
