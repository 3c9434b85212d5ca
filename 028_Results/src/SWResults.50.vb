' Validation routines for the SW record, each taking the record by reference, a flag for checking
' the whole record or only the one named column, and the current activity. Group names are checked
' for duplicates when a group is added. Contact-category dates that differ from the stored lookup
' row are logged as activity records. Orders get closed-period, project, contact and rate checks,
' and on a full check the record is changed in place: an invoice ID is assigned, amounts are
' rounded and fields are marked Changed so a later save writes them. All user interaction runs
' through MsgBox and InputBox, so these routines block on the user.
Imports System.Text.RegularExpressions
Imports CommonDBLayer
Imports TorviLin
Imports System.Math
Imports WINAPI = WinAPIUtilities
Imports Legacy.LookupFile.GlobalMembers

Partial Module SWResults

    ''' <summary>
    ''' Returns False only for an ADD with the whole-record check when some SecGroups row matches
    ''' the record's Field2; if the query fails or the table is empty, the result stays True.
    ''' </summary>
    Private Function ValidateGroup(ByVal v_blnCheckAll As Boolean, ByVal v_strColumnName As String, ByRef r_objSW As clsSW, ByVal v_strActivity As String) As Boolean

        Dim v_strSQL As String
        Dim v_objArraySet As Arrayset = Nothing

        ValidateGroup = True
        ' In any other activity, or in a single-column check, the group name is not checked at
        ' all.
        If v_strActivity = "ADD" Then
            If v_blnCheckAll Then
                v_strSQL = "SELECT * FROM SecGroups"
                If CommonDB.OpenArraySet(v_strSQL, v_objArraySet) Then
                    With v_objArraySet
                        If Not .IsEmptySet Then
                            .MoveFirst()
                            Do While .EOF = False
                                ' The stored name goes through xx_uncrypt before the comparison,
                                ' and both sides are upper-cased, so "Admin" and "ADMIN" count as
                                ' duplicates.
                                If UCase(xx_uncrypt(.Fields("Field2").Value)) = UCase(r_objSW.Fields("Field2").Value) Then
                                    MsgBox("This Group name already exists -- please select another name.", MsgBoxStyle.Exclamation, "Duplicate Group Name")
                                    ValidateGroup = False
                                End If
                                ' The loop does not stop at a match, so each matching row shows
                                ' the message again.
                                .MoveNext()
                            Loop
                        End If
                    End With
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' Only shows warnings or prompts and writes activity records; it returns nothing and never
    ''' blocks the caller's validation.
    ''' </summary>
    Private Sub ValidateTELTELINContactCategory(ByVal v_blnCheckAll As Boolean, ByVal v_strColumnName As String, ByRef r_objSW As clsSW, ByVal v_strActivity As String)
        Dim v_strSQL As String
        Dim v_objArraySet As Arrayset = Nothing
        Dim v_objArraySet2 As Arrayset = Nothing
        ' Each slot pairs a date column name with the activity reason code logged when that date
        ' changes; index 0 to 29 gives 30 pairs.
        Dim v_arrstrDate(29) As String
        Dim v_arrstrReason(29) As String
        Dim v_sintCounter As Int16
        Dim v_sintLimit As Int16
        Dim v_intContactID As Integer
        Dim v_intAssociateID As Integer
        Dim v_strReason As String

        If Not v_blnCheckAll Then
            Select Case v_strColumnName
                Case "SUBCONTRACTADDENDUM"
                    ' This warns only when the record's flag is turned on but the stored lookup
                    ' row for the same Code is not yet "Y", so a flag that was already set
                    ' produces no message.
                    If r_objSW.Fields("SubContractAddendum").Value = "Y" Then
                        v_strSQL = "SELECT SubContractAddendum FROM Lookup_ContactCategoryCodes " & "WHERE Code = " & WinAPIUtilities.SQLString(CStr(r_objSW.Fields("Code").Value))
                        If CommonDB.OpenArraySet(v_strSQL, v_objArraySet) Then
                            If Not v_objArraySet.IsEmptySet Then
                                ' The message only asks the user to add an activity record; the
                                ' value is left as it is.
                                If v_objArraySet.Fields("SubContractAddendum").Value <> "Y" Then
                                    MsgBox("Please add an activity record to explain reasons for a Sub-contract addendum.")
                                End If
                            End If
                        End If
                    End If
                Case "CLIENTADDENDUM"
                    If r_objSW.Fields("ClientAddendum").Value = "Y" Then
                        v_strSQL = "SELECT ClientAddendum FROM Lookup_ContactCategoryCodes " & "WHERE Code = " & WinAPIUtilities.SQLString(CStr(r_objSW.Fields("Code").Value))
                        If CommonDB.OpenArraySet(v_strSQL, v_objArraySet) Then
                            If Not v_objArraySet.IsEmptySet Then
                                If v_objArraySet.Fields("ClientAddendum").Value <> "Y" Then
                                    MsgBox("Please add an activity record to explain reasons for a Client addendum.")
                                End If
                            End If
                        End If
                    End If
            End Select
        Else
            'initialize arrays
            v_arrstrDate(0) = "CLIENTDUE1" : v_arrstrReason(0) = "331_CLNT_DUE"
            v_arrstrDate(1) = "CLIENTDUE2" : v_arrstrReason(1) = "332_CLNT_DUE"
            v_arrstrDate(2) = "CLIENTDUE3" : v_arrstrReason(2) = "333_CLNT_DUE"
            v_arrstrDate(3) = "CLIENTDUE4" : v_arrstrReason(3) = "334_CLNT_DUE"
            v_arrstrDate(4) = "CLIENTDUE5" : v_arrstrReason(4) = "335_CLNT_DUE"
            v_arrstrDate(5) = "DUESURVEYOR1" : v_arrstrReason(5) = "331_SRVR_DUE"
            v_arrstrDate(6) = "DUESURVEYOR2" : v_arrstrReason(6) = "332_SRVR_DUE"
            v_arrstrDate(7) = "DUESURVEYOR3" : v_arrstrReason(7) = "333_SRVR_DUE"
            v_arrstrDate(8) = "DUESURVEYOR4" : v_arrstrReason(8) = "334_SRVR_DUE"
            v_arrstrDate(9) = "DUESURVEYOR5" : v_arrstrReason(9) = "335_SRVR_DUE"
            v_arrstrDate(10) = "RECEIVED1" : v_arrstrReason(10) = "331_SRVR_RCVD"
            v_arrstrDate(11) = "RECEIVED2" : v_arrstrReason(11) = "332_SRVR_RCVD"
            v_arrstrDate(12) = "RECEIVED3" : v_arrstrReason(12) = "333_SRVR_RCVD"
            v_arrstrDate(13) = "RECEIVED4" : v_arrstrReason(13) = "334_SRVR_RCVD"
            v_arrstrDate(14) = "RECEIVED5" : v_arrstrReason(14) = "335_SRVR_RCVD"
            v_arrstrDate(15) = "RETURNED1" : v_arrstrReason(15) = "331_SRVR_RTND"
            v_arrstrDate(16) = "RETURNED2" : v_arrstrReason(16) = "332_SRVR_RTND"
            v_arrstrDate(17) = "RETURNED3" : v_arrstrReason(17) = "333_SRVR_RTND"
            v_arrstrDate(18) = "RETURNED4" : v_arrstrReason(18) = "334_SRVR_RTND"
            v_arrstrDate(19) = "RETURNED5" : v_arrstrReason(19) = "335_SRVR_RTND"
            v_arrstrDate(20) = "REVIEWED1" : v_arrstrReason(20) = "331_SRVR_RVWD"
            v_arrstrDate(21) = "REVIEWED2" : v_arrstrReason(21) = "332_SRVR_RVWD"
            v_arrstrDate(22) = "REVIEWED3" : v_arrstrReason(22) = "333_SRVR_RVWD"
            v_arrstrDate(23) = "REVIEWED4" : v_arrstrReason(23) = "334_SRVR_RVWD"
            v_arrstrDate(24) = "REVIEWED5" : v_arrstrReason(24) = "335_SRVR_RVWD"
            v_arrstrDate(25) = "CLIENTSENT1" : v_arrstrReason(25) = "331_CLNT_SENT"
            v_arrstrDate(26) = "CLIENTSENT2" : v_arrstrReason(26) = "332_CLNT_SENT"
            v_arrstrDate(27) = "CLIENTSENT3" : v_arrstrReason(27) = "333_CLNT_SENT"
            v_arrstrDate(28) = "CLIENTSENT4" : v_arrstrReason(28) = "334_CLNT_SENT"
            v_arrstrDate(29) = "CLIENTSENT5" : v_arrstrReason(29) = "335_CLNT_SENT"

            ' Reads the stored lookup row for this Code so each date can be compared with its
            ' saved value; if no row exists, nothing is logged and Activities is not marked.
            v_strSQL = "SELECT * FROM Lookup_ContactCategoryCodes " & "WHERE Code = " & WinAPIUtilities.SQLString(CStr(r_objSW.Fields("Code").Value))

            If CommonDB.OpenArraySet(v_strSQL, v_objArraySet) Then
                If Not v_objArraySet.IsEmptySet Then
                    ' The limit comes from the array bound, so adding another date/reason pair
                    ' means enlarging both Dim sizes as well.
                    v_sintLimit = UBound(v_arrstrDate)
                    For v_sintCounter = 0 To v_sintLimit
                        ' A date counts as changed when DateCheck of the stored value differs from
                        ' the record's current value; the stored value and the record are
                        ' otherwise left untouched here.
                        If DateCheck(v_objArraySet.Fields(v_arrstrDate(v_sintCounter)).Value) <> r_objSW.Fields(v_arrstrDate(v_sintCounter)).Value Then
                            ' Reason codes without "CLNT" use the surveyor IDs; for example, index
                            ' 5 "331_SRVR_DUE" takes SURVEYOR_CONTACTID, while index 0
                            ' "331_CLNT_DUE" takes CLIENT_CONTACTID.
                            If InStr(v_arrstrReason(v_sintCounter), "CLNT") = 0 Then
                                v_intContactID = r_objSW.Fields("SURVEYOR_CONTACTID").Value
                                v_intAssociateID = r_objSW.Fields("SURVEYOR_ASSOCIATEID").Value
                            Else
                                v_intContactID = r_objSW.Fields("CLIENT_CONTACTID").Value
                                v_intAssociateID = r_objSW.Fields("CLIENT_ASSOCIATEID").Value
                            End If
                            v_strReason = ""
                            ' A reason is demanded only when an existing date is replaced by
                            ' another date; setting a date that was empty, or clearing one, is
                            ' logged with an empty reason.
                            If Not IsEmptyDate(v_objArraySet.Fields(v_arrstrDate(v_sintCounter)).Value) And Not IsEmptyDate(r_objSW.Fields(v_arrstrDate(v_sintCounter)).Value) Then
                                ' The loop repeats until the text is not blank after trimming, so
                                ' cancelling the InputBox, which returns an empty string, just
                                ' asks again.
                                Do Until Len(Trim(v_strReason)) <> 0
                                    ' Colons are removed from the field's label so the prompt
                                    ' reads cleanly.
                                    v_strReason = InputBox("What is the reason for changing the field: " & Replace(r_objSW.Fields(v_arrstrDate(v_sintCounter)).Label, ":", ""))
                                    If Len(Trim(v_strReason)) = 0 Then
                                        MsgBox("A reason is required when a date is changed!", MsgBoxStyle.Exclamation, "Results Software")
                                    End If
                                Loop
                            End If
                            ' One activity record is added per changed date, carrying the reason
                            ' code, the typed reason, the new date, the chosen contact and
                            ' associate IDs, and the record's Code.
                            LoadActivityRecord(v_arrstrReason(v_sintCounter), 0, v_strReason, "", r_objSW.Fields(v_arrstrDate(v_sintCounter)).Value, v_intContactID, "", "", 0, v_intAssociateID, "", r_objSW.Fields("Code").Value, "", 0, "", 0, 0, 0, _
                                               "", "", "", 0, "", "", "", "", -9999, "", "", 0, "", "")
                        End If
                    Next v_sintCounter
                    'Change SW.Activities.Changed to true so that Save SW delta command will merge 
                    r_objSW.Fields("Activities").Changed = True
                End If
            End If
        End If
    End Sub

    ' validate Orders info
    '*************************************************************************************************
    Private Function ValidateOrders(ByRef r_blnValid As Boolean, _
                                    ByVal v_blnCheckAll As Boolean, _
                                    ByVal v_strColumnName As String, _
                                    ByRef r_objSW As clsSW, _
                                    ByVal v_strActivity As String) As Object
        '*************************************************************************************************
        ' Validates Invoice Date, Discount Rate, Category Code, ContactID, and Tax Rate
        '*************************************************************************************************
        Dim v_objArraySet1 As Arrayset = Nothing
        Dim v_objArraySet2 As Arrayset = Nothing
        Dim v_strSQL As String


        ' Each check below combines its result with the earlier ones, so when several checks run,
        ' any one that fails decides.
        ValidateOrders = True

        ' Plain assignment is enough here and for the category code below, because this
        ' closed-period check runs only in a single-column call for INVOICEDATE, which never also
        ' triggers the category check.
        If Not v_blnCheckAll And v_strColumnName = "INVOICEDATE" Then
            ValidateOrders = Not IsSWTransDateInClosedPeriod(r_objSW, "INVOICEDATE")
        End If
        If v_blnCheckAll OrElse v_strColumnName = "CATEGORYCODE" Then

            ' IsThisProjectCodeValid sets the result directly, so in a full check this is the
            ' starting value that the later checks AND into.
            ValidateOrders = IsThisProjectCodeValid(CStr(r_objSW.Fields("CategoryCode").Value))
        End If

        ' The contact check also runs after the link-contact command, not only when the ContactID
        ' column itself is edited.
        If (v_blnCheckAll OrElse v_strColumnName = "CONTACTID") Or (v_strColumnName = "CMD_LINK_CONTACT") Then

            ValidateOrders = CBool(ValidateOrders) And CBool(QBIGlobals.QBI_IsContactCorrectQBList(CInt(r_objSW.Fields("ContactID").value), "C", "Customer", "Invoice", "Invoice"))
        End If

        ' The class/project check applies only to a full check and only when one of these program
        ' flags is set.
        If v_blnCheckAll And (Program.isDradaVio Or Program.isDORNEVO Or Program.isDORLEDEX) Then
            ValidateOrders = CBool(ValidateOrders) And CBool(CheckForClassAndProject(r_objSW, "invoice"))
        End If
        ' The assignments and prompts below run only if every check that ran above passed.
        If CBool(ValidateOrders) = True Then

            If v_blnCheckAll Then
                ' if ID = 0 then add new sequence number
                If r_objSW.Fields("InvoiceID").Value = 0 Then
                    ' A new record with InvoiceID 0 gets the next sequence number before anything
                    ' else uses the ID, including the contact update for ADD below.
                    r_objSW.Fields("InvoiceID").Value = NewSeqID(CommonDB, "Results_Orders", "InvoiceID", "SeqNumbers", "Results_Orders", False)
                    r_objSW.Fields("InvoiceID").Changed = True
                End If
                ' Each amount is rounded to 2 decimals and marked Changed so the save writes it;
                ' Math.Round rounds midpoints to even, so 10.125 becomes 10.12, not 10.13.
                r_objSW.Fields("InvoiceAmount").Value = Round(r_objSW.Fields("InvoiceAmount").Value, 2)
                r_objSW.Fields("InvoiceAmount").Changed = True
                r_objSW.Fields("BalanceDueAmount").Value = Round(r_objSW.Fields("BalanceDueAmount").Value, 2)
                r_objSW.Fields("BalanceDueAmount").Changed = True
                r_objSW.Fields("TaxAmount").Value = Round(r_objSW.Fields("TaxAmount").Value, 2)
                r_objSW.Fields("TaxAmount").Changed = True
                r_objSW.Fields("PaymentAmount").Value = Round(r_objSW.Fields("PaymentAmount").Value, 2)
                r_objSW.Fields("PaymentAmount").Changed = True
                r_objSW.Fields("TaxableAmount").Value = Round(r_objSW.Fields("TaxableAmount").Value, 2)
                r_objSW.Fields("TaxableAmount").Changed = True
                ' For an ADD, the contact's InvLastInvoiceAdded is updated at once through
                ' ExecuteSQL, using the ID assigned above.
                If v_strActivity = "ADD" Then
                    Dim lastinvoiceid As String = "UPDATE Results_Contacts SET InvLastInvoiceAdded = " & r_objSW.Fields("InvoiceID").Value & " WHERE ContactID = " & r_objSW.Fields("ContactID").Value
                    CommonDB.ExecuteSQL(lastinvoiceid)
                Else
                    ' For other activities, the sales rep is compared only when the invoice
                    ' already has detail rows; otherwise a changed rep needs no warning.
                    Dim v_strSQLQuery As String = "SELECT COUNT(*) AS CountRecords FROM Results_OrdersDetail WHERE InvoiceID = " & r_objSW.Fields("InvoiceID").Value
                    If CommonDB.OpenArraySet(v_strSQLQuery, v_objArraySet2) Then
                        If v_objArraySet2.Fields("CountRecords").Value > 0 Then
                            v_strSQL = "SELECT SalesRep FROM Results_Orders WHERE InvoiceID = " & r_objSW.Fields("InvoiceID").Value
                            If CommonDB.OpenArraySet(v_strSQL, v_objArraySet1) Then
                                If Not v_objArraySet1.IsEmptySet Then
                                    ' A different sales rep only triggers a warning; the detail
                                    ' rows are not updated and validity is not affected.
                                    If r_objSW.Fields("SalesRep").Value <> v_objArraySet1.Fields("SalesRep").Value Then
                                        MsgBox("The Sales Rep. for each of the Order Detail records on this invoice might need" & vbCrLf & _
                                                    "to be manually changed, since this field is for default purposes only.", _
                                                    MsgBoxStyle.Exclamation, "Sale Rep. was Changed")
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            Else

                Select Case v_strColumnName
                    Case "INVOICEDATE"
                        Dim v_intTotalBehind As Integer
                        If Program.Sys.Configuration.WarnOfSuspiciousDate = "Y" Then

                            'how many days behind
                            v_intTotalBehind = CInt(DateDiff(DateInterval.Day, CDate(r_objSW.Fields("InvoiceDate").Value), Today))

                            ' The day count is today minus the invoice date, so a date 45 days ago
                            ' gives 45 and asks, while a date 100 days ahead gives -100 and asks;
                            ' exactly 30 days back or 90 days ahead passes silently, and answering
                            ' No makes the result False.
                            If v_intTotalBehind > 30 Then
                                ValidateOrders = MsgBox("Invoice Date is Older than 30 days!" & vbNewLine & vbNewLine & "Continue?", MsgBoxStyle.Question Or MsgBoxStyle.Critical Or MsgBoxStyle.YesNo, "Results") = MsgBoxResult.Yes
                            ElseIf v_intTotalBehind < -90 Then
                                ValidateOrders = MsgBox("Invoice Dates is greater than 90 days in the Future!" & vbNewLine & vbNewLine & "Continue?", MsgBoxStyle.Question Or MsgBoxStyle.Critical Or MsgBoxStyle.YesNo, "Results") = MsgBoxResult.Yes

                            End If

                        End If

                    Case "DISCOUNTRATE", "TAXRATE"
                        ' Rates outside 0 to 100 are clamped and marked Changed, and the result is
                        ' False; for example -5 becomes 0 and 150 becomes 100, while 100 itself is
                        ' accepted.
                        If r_objSW.Fields(v_strColumnName).Value < 0 Then
                            MsgBox("Rate Must be Greater Than or equal to Zero!", MsgBoxStyle.Exclamation, "Results")
                            r_objSW.Fields(v_strColumnName).Value = 0
                            r_objSW.Fields(v_strColumnName).Changed = True
                            ValidateOrders = False

                        ElseIf r_objSW.Fields(v_strColumnName).Value > 100 Then
                            MsgBox("Rate Must be Less Than 100!", MsgBoxStyle.Exclamation, "Results")
                            ' The record keeps the clamped value even though validation reports
                            ' failure, so the user sees the corrected rate.
                            r_objSW.Fields(v_strColumnName).Value = 100
                            r_objSW.Fields(v_strColumnName).Changed = True
                            ValidateOrders = False
                        End If

                End Select

            End If
        End If

    End Function

End Module
