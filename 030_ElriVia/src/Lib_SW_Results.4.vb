' Supplies screen event handlers for several tables: a check before an edit starts, tab enabling,
' field setup after the screen loads, and the screen's initial filter and deletion redirect. Some
' handlers work on one table only, chosen by a Select Case on the table number. The handlers share
' state through web session keys: SetDeletionRedirectFields, run from SWLoadAfterInit, stores a
' contact or invoice id. SWLoad reads those keys to build the URL stored in SWDeletionRedirect.
' Several load cases also query the matching Results table to flag records owned by QuickBooks in
' the screen title.
Imports CommonDBLayer.CommonDBFunctions

Partial Module Lib_SW_Results

    Private m_strValue As String

#Region "ReadOnly and UDFTab Event Handling"
    Public Sub SWBeforeEdit(ByRef Sys As CommonSystem.clsSystem, _
        ByVal lngTableNumber As Long, _
        ByRef R_objSW As Object, _
        ByRef r_strScript As String)

        'This procedure is called just before the record is locked during Edit screen load before ScreenWizard is invoked, or before the record
        'is saved during Edit screen save.  This procedure can also be called by certain triggers during Insert screen save.  To determine which
        'part of the screen lifecycle you are in use the Activity variable.
        'You can set r_strScript to prevent the locking or saving of the current record.  When used in conjunction with the JavaScript alert,
        'you can provide the end-user a message instructing him to correct a screen before he can complete his task.

        Select Case lngTableNumber

            Case Tables.Activity

                With R_objSW
                    ' Only recurring activities get a script; every other table and non-recurring
                    ' activities leave r_strScript as the caller passed it.
                    If !RecurrenceID.Value > 0 Then
                        ' If the user presses Cancel, the script writes 0 into form field SW121,
                        ' so the one prompt both asks the question and records the answer for the
                        ' request.
                        r_strScript = "if (!confirm('Edit All Members Of This Recurrence?\n\nCancel/No = This Member Only.')) {document.SWMain.SW121.value=0};"
                    End If
                End With

        End Select
    End Sub

    Public Sub SWUDFTab(ByRef Sys As CommonSystem.clsSystem, _
         ByVal v_lngTableNumber As Long, _
         ByVal v_strTabName As String, _
         ByRef r_blnEnabled As Boolean)

        'This procedure is called before any tab - regardless of whether it contains a User-Defined Form or not is activated or
        'reloaded for the first time.  If FORM_ALWAYS_LOAD = 2 then This procedure will never be called for tabs which cover a
        'User-Defined Form.  In this case, use the SWUDFTab procedure.

        'Set r_blnEnabled = True by default.  However, if the user doesn't have access to the form (based on permission level) then
        'disable the tab by setting this variable to False.
        '<NOTE> If r_blnEnabled is set to False the tab will be disabled.  It will show up, but clicking won't activate it.

        Select Case v_lngTableNumber

            ' A tab name that no Case matches leaves r_blnEnabled at whatever value the caller
            ' passed in.
            Case Tables.Companies

                Select Case v_strTabName
                    Case "Orders"
                        ' Or, not OrElse, is used here, so IsModuleInstalled is evaluated even
                        ' when the permission check has already failed; the tab is disabled if
                        ' either test fails.
                        If Not Sys.objSecurity.ValidUser(Permissions.Invoices, False) _
                            Or Not IsModuleInstalled(Sys, "PRO", False) Then
                            r_blnEnabled = False
                        End If
                    ' Tab names must match exactly: Companies uses "Orders Detail" while Contacts
                    ' below uses "Order Detail".
                    Case "Orders Detail"
                        If Not Sys.objSecurity.ValidUser(Permissions.Invoices, False) _
                            Or Not IsModuleInstalled(Sys, "PRO", False) Then
                            r_blnEnabled = False
                        End If
                    Case "Attachments"
                        If Not Sys.objSecurity.ValidUser(Permissions.Attachments, False) Then
                            r_blnEnabled = False
                        End If
                End Select

            Case Tables.Projects

                Select Case v_strTabName
                    Case "Projects"
                        ' Sets True outright, overriding any False the caller may have passed for
                        ' this tab.
                        r_blnEnabled = True
                End Select

            Case Tables.Contacts

                Select Case v_strTabName
                    Case "Projects"
                        r_blnEnabled = True
                    Case "Attachments"
                        If Not Sys.objSecurity.ValidUser(Permissions.Attachments, False) Then
                            r_blnEnabled = False
                        End If
                    Case "Finances"
                        If Not Sys.objSecurity.ValidUser(Permissions.Invoices, False) _
                            Or Not IsModuleInstalled(Sys, "PRO", False) Then
                            r_blnEnabled = False
                        End If
                    Case "Orders"
                        If Not Sys.objSecurity.ValidUser(Permissions.Invoices, False) _
                            Or Not IsModuleInstalled(Sys, "PRO", False) Then
                            r_blnEnabled = False
                        End If
                    Case "Order Detail"
                        If Not Sys.objSecurity.ValidUser(Permissions.Invoices, False) _
                            Or Not IsModuleInstalled(Sys, "PRO", False) Then
                            r_blnEnabled = False
                        End If
                    Case "Payments"
                        If Not Sys.objSecurity.ValidUser(Permissions.Payments, False) _
                            Or Not IsModuleInstalled(Sys, "PRO", False) Then
                            r_blnEnabled = False
                        End If
                    Case "Products"
                        If Not Sys.objSecurity.ValidUser(Permissions.Products, False) _
                            Or Not IsModuleInstalled(Sys, "PRO", False) Then
                            r_blnEnabled = False
                        End If
                    Case "Expenses"
                        If Not Sys.objSecurity.ValidUser(Permissions.Expenses, False) _
                            Or Not IsModuleInstalled(Sys, "PRO", False) Then
                            r_blnEnabled = False
                        End If
                End Select

        End Select
    End Sub
#End Region

    ''' <summary>
    ''' Records which parent record a deleted row belongs to, so SWLoad can send the user back to
    ''' that contact or order.
    ''' </summary>
    Private Sub SetDeletionRedirectFields(ByRef Sys As CommonSystem.clsSystem, ByRef R_objSW As Object)
        Dim intCount As Integer
        Dim objField As ScreenWizard.SWField

        ' Both keys are cleared first so ids left from an earlier screen in the same session
        ' cannot steer the redirect.
        Sys.WebParent.Session("DeleteRedirectContactID") = ""
        Sys.WebParent.Session("DeleteRedirectInvoiceID") = ""

        ' Fields are indexed from 1. The first CONTACTID or INVOICEID field found decides the
        ' result, and the loop stops there, so at most one key ends up non-empty.
        For intCount = 1 To R_objSW.Fields.Count
            objField = R_objSW.Fields(intCount)
            Select Case objField.Name
                Case "CONTACTID"
                    Sys.WebParent.Session("DeleteRedirectContactID") = objField.Value
                    Exit For
                Case "INVOICEID"
                    ' Clearing the contact key here keeps the invoice path alone in charge of the
                    ' redirect.
                    Sys.WebParent.Session("DeleteRedirectContactID") = ""
                    Sys.WebParent.Session("DeleteRedirectInvoiceID") = objField.Value
                    Exit For
            End Select
        Next
    End Sub


    Public Sub SWLoadAfterInit(ByRef Sys As CommonSystem.clsSystem, _
        ByVal v_lngTableNumber As Long, _
        ByRef R_objSW As Object)

        Dim strSQL As String = ""
        Dim objArray As New CommonDBLayer.Arrayset

        ' Redirect fields are captured before SetLookups runs, using the field values as loaded.
        SetDeletionRedirectFields(Sys, R_objSW)
        SetLookups(Sys, v_lngTableNumber, R_objSW)

        Select Case v_lngTableNumber

            Case Tables.Contacts

                With R_objSW
                    ' Opens tab 3 only on EDIT, and only when either the source or the territory
                    ' setting is "Y".
                    If CC(GetCgiValue(Sys, "Activity")) = "EDIT" And (Sys.Value("CFG_SourceReq") = "Y" OrElse Sys.Value("CFG_TerritoryReq") = "Y") Then
                        !Tab_Contacts.Value = 3
                    End If

                    !Tab_Contacts.Changed = True
                    !LBL_PRIVATE_DESC.Visible = False
                    !LBL_PRIVATE_DESC.Changed = True
                    !PRIVATEVIEWSUMMARY.Visible = False
                    !PRIVATEVIEWSUMMARY.Changed = True
                End With

            Case Tables.Activity

                With R_objSW

                    If !RecurrenceID.Value > 0 Then RecurrenceScreenFormat(Sys, R_objSW, True)

                    ' With no UDFTab in the request, the configured default tab is used if it is
                    ' above zero; for example, a setting of 0 or blank selects tab 1.
                    If NC(GetCgiValue(Sys, "UDFTab")) = 0 Then
                        !TabGeneral.Value = IIf(NC(Sys.Value("CFG_DEFAULTACTIVITYTAB")) > 0, Sys.Value("CFG_DEFAULTACTIVITYTAB"), 1)
                        !TabGeneral.Changed = True
                    End If
                    Sys.Title = "Activity Detail"

                    !EndDate.Enabled = False
                    !EndDate.Changed = True

                    !EndTime.Enabled = False
                    !EndTime.Changed = True

                End With

            Case Tables.Products

                With R_objSW

                    !Cost.PasswordChar = "*"
                    !Cost.Changed = True

                    Sys.Title = "Products/Inventory Maintenance"

                    'Check whether record is owned by QuickBooks
                    strSQL = "SELECT QBI_ImportOn FROM Results_Products WHERE ProductCode = '" & Replace(Convert.ToString(!ProductCode.Value), "'", "''") & "'"

                    ' The product code is quoted with each single quote doubled, so a code O'Neil
                    ' becomes 'O''Neil'. A failed query or an empty result leaves the plain title
                    ' in place.
                    If (Sys.objCommonDB.OpenArraySet(strSQL, objArray)) _
                        AndAlso Not objArray.IsEmptySet Then

                        ' Only the first returned row is checked; a non-empty import date marks
                        ' the product as QuickBooks-owned.
                        If Not IsEmptyDate(objArray.DefField("QBI_ImportOn").Value(0)) Then
                            Sys.Title = "* Product/Inventory owned by QuickBooks *"
                        End If
                    End If

                End With

            Case Tables.Payments

                With R_objSW

                    !PaymentReference.PasswordChar = "*"
                    !PaymentReference.Changed = True

                    Sys.Title = "Payments Maintenance"

                    'Check whether record is owned by QuickBooks
                    strSQL = "SELECT QBI_ImportOn, QBI_ExportOn FROM Results_Payments WHERE PaymentID = " & !PaymentID.Value

                    If (Sys.objCommonDB.OpenArraySet(strSQL, objArray)) _
                        AndAlso Not objArray.IsEmptySet Then

                        ' Either a non-empty import date or a non-empty export date is enough to
                        ' mark the payment as owned.
                        If Not IsEmptyDate(objArray.DefField("QBI_ImportOn").Value(0)) _
                            Or Not IsEmptyDate(objArray.DefField("QBI_ExportOn").Value(0)) Then
                            Sys.Title = "* Payment owned by QuickBooks *"
                        End If
                    End If
                End With

            Case Tables.Orders

                Sys.Title = "Orders/Invoices Maintenance"

                'Check whether record is owned by QuickBooks
                strSQL = "SELECT QBI_ImportOn FROM Results_Orders WHERE InvoiceID = " & R_objSW!InvoiceID.Value

                ' The order header is looked up by the InvoiceID field on the screen, which is
                ' inserted into the SQL unquoted.
                If (Sys.objCommonDB.OpenArraySet(strSQL, objArray)) _
                    AndAlso Not objArray.IsEmptySet Then

                    If Not IsEmptyDate(objArray.DefField("QBI_ImportOn").Value(0)) Then
                        Sys.Title = "* Order/Invoice owned by QuickBooks *"
                    End If
                End If

            Case Tables.OrdersDetail

                Sys.Title = "Orders Detail Maintenance"

                'Check whether record is owned by QuickBooks
                strSQL = "SELECT QBI_ImportOn, ContactID FROM Results_Orders WHERE InvoiceID = " & R_objSW!InvoiceID.Value

                If (Sys.objCommonDB.OpenArraySet(strSQL, objArray)) _
                    AndAlso Not objArray.IsEmptySet Then

                    If Not IsEmptyDate(objArray.DefField("QBI_ImportOn").Value(0)) Then
                        Sys.Title = "* Orders Detail owned by QuickBooks *"
                    End If

                    ' Copies the order's ContactID onto the detail screen and limits that field's
                    ' lookup to the same contact, so detail lines stay tied to the header's
                    ' contact.
                    R_objSW!ContactID.Value = objArray.DefField("ContactID").Value(0)
                    R_objSW!ContactID.DefWhereClause = "ContactID = " & R_objSW!ContactID.Value
                    R_objSW!ContactID.Changed = True
                End If

        End Select
    End Sub

    Public Sub SWLoad(ByRef Sys As CommonSystem.clsSystem, _
        ByVal v_lngTableNumber As Long, _
        ByRef r_Title As String, ByRef r_objSWInit As ScreenWizard.clsSWInit)

        ' Only where clauses shorter than 45 characters get record restrictions added. For
        ' example, a 44-character clause is passed through GetRecordRestrictions, while a
        ' 45-character one is kept as is.
        If Len(r_objSWInit.WhereClause) < 45 Then
            r_objSWInit.WhereClause = SecurityHTML.GetRecordRestrictions(Sys, v_lngTableNumber, "", r_objSWInit.WhereClause, "")
        End If

        ' Default target after a delete is the activities page; the branches below replace it when
        ' a parent id was stored.
        Sys.WebParent.Session("SWDeletionRedirect") = Sys.SWServerName & _
              "WAMActivities.aspx?UserString=" & Sys.objSecurity.UserString

        ' The contact id is checked before the invoice id; each is turned into that record's row
        ' id so the redirect reopens the parent screen.
        If NC(Sys.WebParent.Session("DeleteRedirectContactID")) > 0 Then
            Sys.WebParent.Session("SWDeletionRedirect") = Sys.SWServerName & Sys.WebForm _
                & "?TableNumber=" & Tables.Contacts & "&SysRowID=" & GetContactsRowID(Sys, Sys.WebParent.Session("DeleteRedirectContactID")) _
                & "&UserString=" & Sys.objSecurity.UserString

        ElseIf NC(Sys.WebParent.Session("DeleteRedirectInvoiceID")) > 0 Then
            Sys.WebParent.Session("SWDeletionRedirect") = Sys.SWServerName & Sys.WebForm _
                & "?TableNumber=" & Tables.Orders & "&SysRowID=" & GetInvoicesRowID(Sys, Sys.WebParent.Session("DeleteRedirectInvoiceID")) _
                & "&UserString=" & Sys.objSecurity.UserString
        End If
    End Sub

End Module
