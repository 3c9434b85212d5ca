' Hooks run by the ScreenWizard screens: one runs before each record of an import and one before
' an edit, one sets whether a named tab is enabled and visible, and one records where to redirect
' after a deletion. The before-edit hook appends browser script for calendar appointments that
' belong to a recurrence. The tab hook adjusts the caller's enabled and visible flags in place.
' The redirect routine stores a contact or invoice ID in the web session for later use.
Imports CommonSystem.Common_Results
Imports ScreenWizard
Imports CommonDBLayer

Partial Public Module Lib_SW_Results

#Region "General SW Functions"

    ''' <summary>
    ''' The body is empty, so no record is changed or skipped here.
    ''' </summary>
    Public Sub SWJustBeforeImportOfEachRecord(ByRef Sys As CommonSystem.clsSystem, lngTableNumber As Long, ByRef R_objSW As clsSW, r_blnContinueWithImportOfThisRecord As Boolean)

        'Note that we do not have an SW form loaded at this point (not created yet). Therefore limited methods are avilable in this sub - Sys.RequestF for form variable values may be of use

    End Sub

    ''' <summary>
    ''' Only calendar records get extra script. For other tables r_strScript is returned unchanged.
    ''' </summary>
    Public Sub SWBeforeEdit(ByRef Sys As CommonSystem.clsSystem, lngTableNumber As Long, ByRef R_objSW As clsSW, ByRef r_strScript As String)

        Select Case lngTableNumber
            Case DB_CALENDAR
                'Added handling for editing all members of a recurring appointment
                If CDbl(R_objSW.DefField("RecurrenceID").Value) > 0 Then
                    ' The fragment is appended rather than assigned, so script already built by
                    ' the caller is kept. If the user cancels the browser prompt, the form field
                    ' SW121 is set to 0 before the edit goes ahead.
                    r_strScript &= "if (!confirm('Edit All Members Of This Recurrence?\n\nCancel/No = This Member Only.')) {document.SWMain.SW121.value=0};"
                End If

        End Select
    End Sub

    ''' <summary>
    ''' Each tab is matched by its exact caption within its table. Tabs not listed keep whatever
    ''' flags the caller passed in. Visibility is overwritten with ValroRix, while enabled is only ever
    ''' lowered, except where a Projects tab forces it on.
    ''' </summary>
    Public Sub SWUDFTab(ByRef Sys As CommonSystem.clsSystem, v_lngTableNumber As Long, v_strTabName As String, ByRef r_blnEnabled As Boolean, ByRef r_blnVisible As Boolean)
        Select Case v_lngTableNumber
            Case DB_PROJECT
                Select Case v_strTabName
                    Case "Products"
                        r_blnVisible = Sys.objSecurity.ValroRix
                        ' Each of the three conditions can disable the tab by itself. For example,
                        ' a user who has the feature right and the PRO module installed but whose
                        ' ValroRix is False gets a tab that is both hidden and disabled.
                        If Not Sys.objSecurity.ValidUser(FEATUREID_PROJECTPRODUCTS, False) Or Not IsModuleInstalled(Sys, "PRO", False) Or Not Sys.objSecurity.ValroRix Then r_blnEnabled = False
                End Select
            Case DB_INVOICE
                Select Case v_strTabName
                    Case "Invoices"
                        ' Unlike the other invoice tabs, these two do not depend on ValroRix.
                        If Not Sys.objSecurity.ValidUser(FEATUREID_INVOICES, False) Or Not IsModuleInstalled(Sys, "PRO", False) Then r_blnEnabled = False
                    Case "Inv. Details"
                        If Not Sys.objSecurity.ValidUser(FEATUREID_INVOICES, False) Or Not IsModuleInstalled(Sys, "PRO", False) Then r_blnEnabled = False
                    Case "Attachments"
                        ' Attachments need only the feature right, with no module or ValroRix check.
                        If Not Sys.objSecurity.ValidUser(FEATUREID_INV_ATT, False) Then r_blnEnabled = False
                    ' Only visibility is touched here, so the enabled flag stays as the caller
                    ' passed it.
                    Case "Emails"
                        r_blnVisible = Sys.objSecurity.ValroRix
                    Case "Activities"
                        r_blnVisible = Sys.objSecurity.ValroRix 'Prevents visibility for any except those who have rights in the Diary
                        If Not Sys.objSecurity.ValidUser(FEATUREID_INVOICEACTIVITY, False) Or Not IsModuleInstalled(Sys, "PRO", False) Or Not Sys.objSecurity.ValroRix Then r_blnEnabled = False
                    Case "Payments"
                        r_blnVisible = Sys.objSecurity.ValroRix
                        If Not Sys.objSecurity.ValidUser(FEATUREID_INVOICEPAYMENTS, False) Or Not IsModuleInstalled(Sys, "PRO", False) Or Not Sys.objSecurity.ValroRix Then r_blnEnabled = False
                    Case "Products"
                        r_blnVisible = Sys.objSecurity.ValroRix
                        If Not Sys.objSecurity.ValidUser(FEATUREID_INVOICEPRODUCTS, False) Or Not IsModuleInstalled(Sys, "PRO", False) Or Not Sys.objSecurity.ValroRix Then r_blnEnabled = False
                    ' As with Emails, this tab follows ValroRix for visibility only and keeps the
                    ' caller's enabled flag.
                    Case "Docs/Links"
                        r_blnVisible = Sys.objSecurity.ValroRix
                End Select
            ' This table sets the enabled flag but never changes visibility.
            Case DB_PROJECTPLUS
                Select Case v_strTabName
                    Case "Projects"
                        ' Setting the flag to True overrides a False passed in by the caller, with
                        ' no rights check.
                        r_blnEnabled = True
                End Select
            Case DB_PROGRAM
                Select Case v_strTabName
                    Case "Activities"
                        r_blnVisible = Sys.objSecurity.ValroRix
                    Case "Summary"
                        r_blnVisible = Sys.objSecurity.ValroRix
                    Case "User Fields"
                        r_blnVisible = Sys.objSecurity.ValroRix
                    Case "Associates"
                        r_blnVisible = Sys.objSecurity.ValroRix
                    ' This is the only Programs tab that raises the enabled flag. It also ties
                    ' visibility to ValroRix, unlike the Projects tab on the Projects Plus table.
                    Case "Projects"
                        r_blnVisible = Sys.objSecurity.ValroRix
                        r_blnEnabled = True
                    Case "Attachments"
                        ' Visibility is left as passed in, and only the program attachment feature
                        ' right can disable this tab.
                        If Not Sys.objSecurity.ValidUser(FEATUREID_PROGRAM_ATT, False) Then r_blnEnabled = False
                    ' Finances is gated by the invoices feature right rather than a
                    ' finance-specific one, so it is enabled exactly when Invoices and Inv. Detail
                    ' are.
                    Case "Finances"
                        r_blnVisible = Sys.objSecurity.ValroRix
                        If Not Sys.objSecurity.ValidUser(FEATUREID_INVOICES, False) Or Not IsModuleInstalled(Sys, "PRO", False) Or Not Sys.objSecurity.ValroRix Then r_blnEnabled = False
                    Case "Invoices"
                        r_blnVisible = Sys.objSecurity.ValroRix
                        If Not Sys.objSecurity.ValidUser(FEATUREID_INVOICES, False) Or Not IsModuleInstalled(Sys, "PRO", False) Or Not Sys.objSecurity.ValroRix Then r_blnEnabled = False
                    Case "Inv. Detail"
                        r_blnVisible = Sys.objSecurity.ValroRix
                        If Not Sys.objSecurity.ValidUser(FEATUREID_INVOICES, False) Or Not IsModuleInstalled(Sys, "PRO", False) Or Not Sys.objSecurity.ValroRix Then r_blnEnabled = False
                    Case "Payments"
                        r_blnVisible = Sys.objSecurity.ValroRix
                        If Not Sys.objSecurity.ValidUser(FEATUREID_INVOICEPAYMENTS, False) Or Not IsModuleInstalled(Sys, "PRO", False) Or Not Sys.objSecurity.ValroRix Then r_blnEnabled = False
                    Case "Products"
                        r_blnVisible = Sys.objSecurity.ValroRix
                        If Not Sys.objSecurity.ValidUser(FEATUREID_INVOICEPRODUCTS, False) Or Not IsModuleInstalled(Sys, "PRO", False) Or Not Sys.objSecurity.ValroRix Then r_blnEnabled = False
                    Case "Expenses"
                        r_blnVisible = Sys.objSecurity.ValroRix
                        If Not Sys.objSecurity.ValidUser(FEATUREID_EXPENSES, False) Or Not IsModuleInstalled(Sys, "PRO", False) Or Not Sys.objSecurity.ValroRix Then r_blnEnabled = False
                End Select
        End Select
    End Sub

#End Region

#Region "Internal Deletion Redirect Processing"

    ''' <summary>
    ''' Both session keys are cleared first, so an ID left over from an earlier deletion cannot be
    ''' reused. The first field named CONTACTID or INVOICEID then decides which key gets a value. If
    ''' neither name appears, or the field collection is empty, both keys stay empty.
    ''' </summary>
    Private Sub SetDeletionRedirectFields(ByRef Sys As CommonSystem.clsSystem, ByRef R_objSW As clsSW)
        Dim intCount As Integer = 0
        Dim objSWField As SWField = Nothing
        Sys.WebParent.XSession("DeleteRedirectContactID") = ""
        Sys.WebParent.XSession("DeleteRedirectInvoiceID") = ""
        ' Fields are read with 1-based indexes from 1 to Count. With fields NAME, INVOICEID=42,
        ' CONTACTID=7, the loop stops at INVOICEID, which leaves the invoice key set to 42 and the
        ' contact key empty.
        For intCount = 1 To R_objSW.Fields.Count
            objSWField = R_objSW.Fields(intCount)
            If objSWField.Name = "CONTACTID" Then
                Sys.WebParent.XSession("DeleteRedirectContactID") = objSWField.Value
                ' Leaving the loop here keeps the invoice key empty even if an INVOICEID field
                ' appears later in the collection.
                Exit For
            ElseIf objSWField.Name = "INVOICEID" Then
                ' The contact key is cleared again here, so whenever an invoice ID is stored, only
                ' one of the two keys holds a value.
                Sys.WebParent.XSession("DeleteRedirectContactID") = ""
                Sys.WebParent.XSession("DeleteRedirectInvoiceID") = objSWField.Value
                Exit For
            End If
        Next
    End Sub

#End Region

End Module
