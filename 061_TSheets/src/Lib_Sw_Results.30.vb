' Refreshes the derived parts of a contact screen during recalculation. It sets a
' country-dependent address caption and visibility, fills billed and paid totals from sums over
' the order and payment tables, and fills bill-to, ship-to and referred-by info labels. It also
' applies record restrictions to child grids and sets the user and event field captions. Some
' steps run only on a full pass (V_blnCheckAll), some only when V_strColumnName names a relevant
' column, and the rest on every call. Each field edit is paired with setting that field's Changed
' flag. SetSalutation separately builds a two-column array of salutation choices.
Imports CommonSystem
Imports CommonDBLayer
Imports ScreenWizard
Public Partial Module Lib_SW_Results

    ''' <summary>
    ''' Recalculates the contact screen in place through R_objSW; a full pass is requested with
    ''' V_blnCheckAll, while V_strColumnName narrows the bill-to/ship-to and contact-type steps to
    ''' edits of those columns.
    ''' </summary>
    Private Sub ContactsRecalc(ByRef Sys As clsSystem, ByVal V_blnCheckAll As Boolean, ByVal V_strColumnName As String, ByRef R_objSW As clsSW, ByVal V_strActivity As String)
        Dim strSQL As String = ""
        Dim objRefArrayset As New Arrayset
        Dim intCount As Integer = 0
        Dim objRefColumns As New Arrayset
        Dim dblInvHTDBilledTotal As Double = 0
        Dim dblInvProjYTDBillledTotal As Double = 0
        Dim DFld As SWField
        Dim dblProjInvHTDBilledTotal As Double = 0
        Dim dblProjInvYTDBillledTotal As Double = 0
        Dim objInvRS As New Arrayset

        ' Only the exact value "UK" hides State and the tax rate and relabels the address line;
        ' any other country shows both.
        If Sys.Value("CFG_COUNTRY").ToString.Equals("UK") = True Then
            R_objSW.DefField("LBL_CITYSTATEZIP").Value = "City/PostCode"
            R_objSW.DefField("LBL_CITYSTATEZIP").Changed = True
            R_objSW.DefField("STATE").Visible = False
            R_objSW.DefField("STATE").Changed = True

            R_objSW.DefField("INVTAXRATE").Visible = False
            R_objSW.DefField("INVTAXRATE").Changed = True
        Else
            R_objSW.DefField("LBL_CITYSTATEZIP").Value = "City/State/Zip"
            R_objSW.DefField("LBL_CITYSTATEZIP").Changed = True
            R_objSW.DefField("STATE").Visible = True
            R_objSW.DefField("STATE").Changed = True
            R_objSW.DefField("INVTAXRATE").Visible = True
            R_objSW.DefField("INVTAXRATE").Changed = True
        End If

        ' Val turns the contact ID into a number before it is embedded, so "42" gives contactID=42
        ' and a blank or non-numeric ID gives contactID=0.
        strSQL = "select sum(Invoiceamount) as InvHTDBilled " & _
        " from results_orders where contactID=" & CStr(Val(R_objSW.DefField("contactID").Value))
        ' objInvRS is reused by all four total queries; each OpenArraySet reloads it, so each
        ' value must be read before the next query runs.
        Sys.objCommonDB.OpenArraySet(strSQL, objInvRS)
        If objInvRS.IsEmptySet = False Then
            dblInvHTDBilledTotal = objInvRS.DefField("InvHtdbilled").Value(-1)
        End If

        ' Despite its name, dblProjInvHTDBilledTotal receives the all-time payment sum, and the
        ' screen shows it as INVHTDPAID.
        strSQL = "select sum(Paymentamount) as totPay from results_payments where contactID=" & CStr(Val(R_objSW.DefField("contactID").Value))
        Sys.objCommonDB.OpenArraySet(strSQL, objInvRS)
        If objInvRS.IsEmptySet = False Then
            dblProjInvHTDBilledTotal = objInvRS.DefField("totPay").Value(-1)
        End If

        Dim strYear As String
        ' Access accepts Year(Now) directly, while other databases get the ODBC escape {fn Now()};
        ' either way the current year is taken from the database's clock.
        If (Sys.DBType = clsSystem.DBTypeType.DBAccess) Then
            strYear = "Year(Now)"
        Else
            strYear = "Year({fn Now()})"
        End If
        strSQL = "select sum(Invoiceamount) as InvHtdbilled from results_orders where Year(Invoicedate)=" & strYear & " and contactID=" & CStr(Val(R_objSW.DefField("contactID").Value))
        Sys.objCommonDB.OpenArraySet(strSQL, objInvRS)
        If objInvRS.IsEmptySet = False Then
            dblInvProjYTDBillledTotal = objInvRS.DefField("InvHtdbilled").Value(-1)
        End If

        ' Current-year payments are filtered on Paymentdate, just as current-year billing is
        ' filtered on Invoicedate.
        strSQL = "select sum(paymentamount) as totpay " & _
        " from results_Payments" & _
        " where year(Paymentdate)=" & strYear & _
        " and contactID=" & CStr(Val(R_objSW.DefField("contactID").Value))
        Sys.objCommonDB.OpenArraySet(strSQL, objInvRS)
        If objInvRS.IsEmptySet = False Then
            dblProjInvYTDBillledTotal = objInvRS.DefField("totPay").Value(-1)
        End If

        R_objSW.DefField("INVHTDPAID").Value = dblProjInvHTDBilledTotal
        R_objSW.DefField("INVHTDPAID").Changed = True
        R_objSW.DefField("INVHTDBILLED").Value = dblInvHTDBilledTotal
        R_objSW.DefField("INVHTDBILLED").Changed = True
        R_objSW.DefField("INVYTDBILLED").Value = dblInvProjYTDBillledTotal
        R_objSW.DefField("INVYTDBILLED").Changed = True
        R_objSW.DefField("INVYTDPAID").Value = dblProjInvYTDBillledTotal
        R_objSW.DefField("INVYTDPAID").Changed = True
        ' The balance uses only the all-time figures, so billed 1500 and paid 1200 gives 300; the
        ' current-year sums do not enter it.
        R_objSW.DefField("INVBALANCEDUe").Value = (dblInvHTDBilledTotal - dblProjInvHTDBilledTotal)
        R_objSW.DefField("INVBALANCEDUe").Changed = True

        ' InStr does a case-insensitive substring search in the pipe-joined list, so any part of
        ' either name also matches, and an empty column name matches because InStr returns 1 for
        ' an empty search string.
        If V_blnCheckAll Or InStr(1, "INVBILLTOASSOCIATEID|INVSHIPTOASSOCIATEID", V_strColumnName, vbTextCompare) > 0 Then
            If R_objSW.DefField("InvBillToAssociateID").Value > 0 Then
                R_objSW.DefField("Lbl_BillTo_Info").Value = Lookup_Label_Info(Sys, "ASSOCIATE", _
                    "NAME_FULL_ADDRESS", R_objSW.DefField("InvBillToAssociateID").Value, "")
            Else
                ' A single space, not an empty string, clears the label.
                R_objSW.DefField("Lbl_BillTo_Info").Value = " "
            End If
            R_objSW.DefField("Lbl_BillTo_Info").Changed = True

            If R_objSW.DefField("InvShipToAssociateID").Value > 0 Then
                R_objSW.DefField("Lbl_ShipTo_Info").Value = Lookup_Label_Info(Sys, "ASSOCIATE", _
                    "NAME_FULL_ADDRESS", R_objSW.DefField("InvShipToAssociateID").Value, "")
            Else
                R_objSW.DefField("Lbl_ShipTo_Info").Value = " "
            End If
            R_objSW.DefField("Lbl_ShipTo_Info").Changed = True
        End If

        ' The referred-by label is refreshed on every call, whatever the pass type or column.
        If R_objSW.DefField("ReferredByID").Value > 0 Then
            R_objSW.DefField("LBL_REFERREDBY_INFO").Value = Lookup_Label_Info(Sys, "CONTACT", _
                "NAME_NO_ID", R_objSW.DefField("ReferredByID").Value, "")
        Else
            R_objSW.DefField("LBL_REFERREDBY_INFO").Value = " "
        End If
        R_objSW.DefField("LBL_REFERREDBY_INFO").Changed = True

        ' When the user lacks the override, the Activities and Documents filters are replaced with
        ' fresh restrictions.
        If Not Sys.objSecurity.OverridePrivateFlag Then
            R_objSW.DefField("Activities").GridSQLWhere = SecurityHTML.GetRecordRestrictions(Sys, 57, "", "")
            R_objSW.DefField("Activities").Changed = True
            R_objSW.DefField("Documents").GridSQLWhere = SecurityHTML.GetRecordRestrictions(Sys, 66, "", "")
            R_objSW.DefField("Documents").Changed = True
        End If
        'Company Contacts
        If V_blnCheckAll Then
            DFld = R_objSW.DefField("Tab_Contacts")
            ' Unlike the grids above, the contacts tab appends the restriction to its existing
            ' filter instead of replacing it.
            DFld.GridSQLWhere = DFld.GridSQLWhere & SecurityHTML.GetRecordRestrictions(Sys, 57, "", "")
            R_objSW.DefField("Tab_Contacts").Changed = True
        End If
        If V_blnCheckAll Then
        End If
        If V_blnCheckAll Or V_strColumnName = "CONTACTTYPE" Then
            ' Single quotes in the type code are doubled before embedding, so O'Neil becomes
            ' O''Neil inside the literal.
            strSQL = "SELECT * FROM Lookup_ContactTypes WHERE Code = '" & Replace(CC(R_objSW.DefField("ContactType").Value), "'", "''") & "'"
            If Sys.objCommonDB.OpenArraySet(strSQL, objRefArrayset) Then
                If Not objRefArrayset.IsEmptySet Then
                    R_objSW.Fields("Event01Date").Changed = True
                    ' Only an exact "Y" uses the type's own descriptions; any other value falls
                    ' back to the default captions read below.
                    If objRefArrayset.DefField("OverwriteDefaultLabels").Value(-1) = "Y" Then

                        ' Builds User01 through User20 by zero-padding the counter, so 7 gives
                        ' "User07", captioned from the "User07Desc" column with a trailing space
                        ' added.
                        For intCount = 1 To 20
                            R_objSW.Fields("User" & PadLeft(Trim(Str(intCount)), 2, "0")).Label = objRefArrayset.Fields("User" & PadLeft(Trim(Str(intCount)), 2, "0") & "Desc").Value & " "
                            R_objSW.Fields("User" & PadLeft(Trim(Str(intCount)), 2, "0")).Changed = True
                        Next intCount
                        R_objSW.Fields("Event01Date").Label = objRefArrayset.Fields("Event01Desc").Value & " "
                        R_objSW.Fields("Event01Date").Changed = True
                        R_objSW.Fields("Event02Date").Label = objRefArrayset.Fields("Event02Desc").Value & " "
                        R_objSW.Fields("Event02Date").Changed = True
                        R_objSW.Fields("Event03Date").Label = objRefArrayset.Fields("Event03Desc").Value & " "
                        R_objSW.Fields("Event03Date").Changed = True
                        R_objSW.Fields("Event04Date").Label = objRefArrayset.Fields("Event04Desc").Value & " "
                        R_objSW.Fields("Event04Date").Changed = True
                    Else
                        ' Default captions come from the reference database rather than
                        ' objCommonDB, and only columns whose stored names start with uppercase
                        ' "USER" or "EVENT" are applied, because the Left comparison is
                        ' case-sensitive.
                        strSQL = "SELECT CName, SLabel FROM RefColumn WHERE Tab_LinkID = " & 64
                        If Sys.objRefCommonDB.OpenArraySet(strSQL, objRefColumns) Then
                            With objRefColumns
                                If Not .IsEmptySet Then
                                    .MoveFirst()
                                    While Not .EOF
                                        If Left(CStr(.DefField("CName").Value(-1)), 4) = "USER" Or Left(CStr(.DefField("CName").Value(-1)), 5) = "EVENT" Then
                                            R_objSW.Fields(.DefField("CName").Value(-1)).Label = .DefField("SLabel").Value(-1)
                                            R_objSW.Fields(.DefField("CName").Value(-1)).Changed = True
                                        End If
                                        .MoveNext()
                                    End While
                                End If
                            End With
                        End If
                    End If
                End If
            End If
        End If

        If V_blnCheckAll Then
            ' On a full pass with this security flag set, the five totals that the code above
            ' computes become editable.
            If Sys.objSecurity.BackDoorPasswordUsed Then
                R_objSW.DefField("INVYTDBILLED").Enabled = True
                R_objSW.DefField("INVYTDBILLED").Changed = True
                R_objSW.DefField("INVYTDPAID").Enabled = True
                R_objSW.DefField("INVYTDPAID").Changed = True
                R_objSW.DefField("INVHTDBILLED").Enabled = True
                R_objSW.DefField("INVHTDBILLED").Changed = True
                R_objSW.DefField("INVHTDPAID").Enabled = True
                R_objSW.DefField("INVHTDPAID").Changed = True

                R_objSW.DefField("INVBalanceDue").Enabled = True
                R_objSW.DefField("INVBalanceDue").Changed = True
            End If
            IsResultsDisplayName(R_objSW, True)
        End If

        ' When the request's DT value is "Date", the notes get a header of today's short date, the
        ' user ID and a blank line above the existing text.
        Select Case Utility.CC(UtilityWeb.GetCgiValue(Sys, "DT"))
            Case "Date"
                R_objSW.DefField("Notes").Value = Now.ToShortDateString & " (" & Sys.objSecurity.UserID & ") - " & vbCrLf & vbCrLf & R_objSW.DefField("Notes").Value
                R_objSW.DefField("Notes").Changed = True
        End Select

        ' Blank-name filling runs only when the last name holds something other than spaces.
        If Utility.CC(R_objSW.DefField("LastName").Value).Trim.Length > 0 Then
            UpdateAnyBlankNamesNew(Sys, R_objSW, True)
        End If
        ' Without the ValroRix right, the Reports button is hidden, the query builder is turned off
        ' and Projects is disabled.
        If Not Sys.objSecurity.ValroRix Then
            R_objSW.DefField("CMD_Reports").Visible = False
            R_objSW.DefField("CMD_Reports").Changed = True
            Sys.g_blnQueryBuilder = False
            R_objSW.DefField("Projects").Enabled = False
            R_objSW.DefField("Projects").Changed = True
        End If
    End Sub

    ''' <summary>
    ''' Narrower recalculation. On a full pass it restricts the Activities grid for users who do not
    ''' hold the override and do not own the contact, then runs the display-name step; blank-name
    ''' filling runs whenever a last name exists.
    ''' </summary>
    Private Sub RecalcContactAssociates(ByRef Sys As clsSystem, ByVal V_blnCheckAll As Boolean, _
                    ByVal V_strColumnName As String, _
                    ByRef R_objSW As clsSW, ByVal V_strActivity As String)

        Dim strSQL As String

        If V_blnCheckAll Then
            If Not Sys.objSecurity.OverridePrivateFlag Then
                Dim objRS As New Arrayset
                Dim strAssignedTo As String

                strSQL = ""
                ' The owner is read back from Results_Contacts by the numeric contact ID; if no
                ' row comes back, no restriction is applied.
                strSQL = "SELECT AssignedTo FROM Results_Contacts WHERE ContactID = " & Val(R_objSW.DefField("ContactID").Value)
                If Sys.objCommonDB.OpenArraySet(strSQL, objRS) Then
                    If Not objRS.IsEmptySet Then
                        strAssignedTo = CC(objRS.DefField("AssignedTo").Value(-1))
                        ' The comparison is case-insensitive, so the assigned user sees the
                        ' Activities grid with no restriction.
                        If strAssignedTo.ToUpper <> Sys.objSecurity.ProperUserID.ToUpper Then
                            R_objSW.DefField("Activities").GridSQLWhere = SecurityHTML.GetRecordRestrictions(Sys, 65, "", "")
                            R_objSW.DefField("Activities").Changed = True
                        End If
                    End If
                End If
            End If
            IsResultsDisplayName(R_objSW, True)
        End If
        If CC(R_objSW.DefField("LastName").Value).Trim.Length > 0 Then
            UpdateAnyBlankNamesNew(Sys, R_objSW, True)
        End If
    End Sub

    ''' <summary>
    ''' Returns an array whose rows hold a salutation choice and an empty second column; the default
    ''' salutation always fills the first row.
    ''' </summary>
    Private Function SetSalutation(ByRef R_objSW As clsSW) As Object
        Dim varLabels As Object = Nothing
        ' Each AddRow call is followed by writes at UBound(varLabels, 1), the last row index, so
        ' every new choice lands in the row just added.
        varLabels = AddRow(varLabels, 1)
        varLabels(UBound(varLabels, 1), 0) = SetDefaultSalutation(R_objSW)
        varLabels(UBound(varLabels, 1), 1) = ""

        ' The length test counts spaces, so a first name of only spaces still adds a row, and
        ' RTrim leaves that row's text empty.
        If Len(R_objSW.DefField("firstname").Value) > 0 Then
            varLabels = AddRow(varLabels, 1)
            varLabels(UBound(varLabels, 1), 0) = RTrim(R_objSW.DefField("firstname").Value)
            varLabels(UBound(varLabels, 1), 1) = ""
        End If

        ' The full name is added after the first name, so choices keep the order: default, first
        ' name, full name.
        If Len(R_objSW.DefField("FullName").Value) > 0 Then
            varLabels = AddRow(varLabels, 1)
            varLabels(UBound(varLabels, 1), 0) = RTrim(R_objSW.DefField("FullName").Value)
            varLabels(UBound(varLabels, 1), 1) = ""
        End If

        If Len(R_objSW.DefField("DisplayName").Value) > 0 Then
        End If

        SetSalutation = varLabels
    End Function

End Module
