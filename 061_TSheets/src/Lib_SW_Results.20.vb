' Adjusts screens after they are initialised by changing field properties such as Visible,
' Enabled, Value and Label on the screen object, which is passed by reference and changed in
' place. Almost every property change is followed by Changed = True on the same field. The first
' routine reads request values, session values, configuration and security checks to decide which
' fields to lock, hide or fill. The other routines mostly hide or disable fixed sets of command
' buttons and labels, fill name labels from linked IDs, or show the current user ID.
Imports CommonSystem
Imports ScreenWizard
Imports System.Data.SqlClient

Imports System.Net.Mail
Imports System.Web.Hosting
Imports System.Web
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls

Partial Public Module Lib_SW_Results

    ''' <summary>
    ''' Sets up the screen for tables 57 and 112. It formats recurring items, picks a starting tab,
    ''' locks the end date and time, and locks or hides buttons based on the child-window and TS
    ''' flags, the security checks and the Message request value.
    ''' </summary>
    Private Sub ActivitiesLoadAfterInit(ByRef Sys As clsSystem, ByRef R_objSW As clsSW, ByVal v_lngTableNumber As String)

        ' Only records with a positive RecurrenceID go through RecurrenceScreenFormat. New or
        ' non-recurring records skip it.
        If R_objSW.DefField("RecurrenceID").Value > 0 Then
            RecurrenceScreenFormat(Sys, R_objSW, True)

        End If

        ' A missing or zero UDFTab request value means no tab was asked for, so a default is
        ' chosen. For example, CFG_DEFAULTACTIVITYTAB = 3 converts tab 3. If that setting is empty
        ' or 0, tab 1 is converted instead.
        If NC(GetCgiValue(Sys, "UDFTab")) = 0 Then
            R_objSW.DefField("TabGeneral").Value = ConvertDesktopActivityTabToWeb(IIf(NC(Sys.Value("CFG_DEFAULTACTIVITYTAB")) > 0, Sys.Value("CFG_DEFAULTACTIVITYTAB"), 1))
            R_objSW.DefField("TabGeneral").Changed = True
        End If

        ' The table number arrives as a String and is compared with numeric cases, so "57" matches
        ' Case 57. Any other value leaves Sys.Title as it was.
        Select Case v_lngTableNumber
            Case 57 'Activity
                Sys.Title = "Activity"
            Case 112
                Sys.Title = "Service Orders"
        End Select

        ' EndDate and EndTime are always locked here, whatever the record or the user.
        R_objSW.DefField("EndDate").Enabled = False
        R_objSW.DefField("EndDate").Changed = True

        R_objSW.DefField("EndTime").Enabled = False
        R_objSW.DefField("EndTime").Changed = True

        Dim blnValidUser As Boolean = False


        ' The table number 57 is passed as a literal, so table 112 screens use the same
        ' child-window settings as activities.
        If ApplyChildWindowSettings(Sys, 57, False, True) Then
            ' TS can come from the request or from the session, and either one set to "Y" is
            ' enough. Both sides of Or are always evaluated.
            If CC(GetCgiValue(Sys, "TS")).ToUpper.Trim = "Y" Or Sys.WebParent.XSession("TS") = "Y" Then
                ' CMD_Reports is checked for Nothing, while the add/edit buttons are checked with
                ' Fields.Contains. Fields read without either guard, such as ContactID, EndDate
                ' and TabGeneral, must exist on every screen that uses this routine.
                If R_objSW.DefField("CMD_Reports") IsNot Nothing Then
                    R_objSW.DefField("CMD_Reports").Visible = False
                    R_objSW.DefField("CMD_Reports").Changed = True
                End If
                If R_objSW.Fields.Contains("CMD_AddEdit_Associate") Then
                    R_objSW.DefField("CMD_AddEdit_Associate").Enabled = False
                    R_objSW.DefField("CMD_AddEdit_Associate").Changed = True
                End If
                If R_objSW.Fields.Contains("CMD_AddEdit_Contact") Then
                    R_objSW.DefField("CMD_AddEdit_Contact").Enabled = False
                    R_objSW.DefField("CMD_AddEdit_Contact").Changed = True
                End If
                If R_objSW.Fields.Contains("CMD_AddEdit_Attachment") Then
                    R_objSW.DefField("CMD_AddEdit_Attachment").Enabled = False
                    R_objSW.DefField("CMD_AddEdit_Attachment").Changed = True
                End If
                If R_objSW.Fields.Contains("CMD_AddEdit_Project") Then
                    R_objSW.DefField("CMD_AddEdit_Project").Enabled = False
                    R_objSW.DefField("CMD_AddEdit_Project").Changed = True
                End If


            End If
        Else

            If Sys.WebParent.XSession("WAM") <> "TRUE" Then
                If UCase(Sys.WebParent.XSession("CalendarIsParent")) <> "TRUE" Then
                End If

            Else
                If CC(Sys.WebParent.XSession("NewActivityWindow")) = "Y" Then

                Else
                End If
            End If


        End If


        'disable windows based on security

        If Not Sys.objSecurity.ValidUser("&Contacts Management", blnValidUser) OrElse blnValidUser Then
            R_objSW.DefField("ContactID").Enabled = False
            R_objSW.DefField("ContactID").Changed = True
            If R_objSW.Fields.Contains("CMD_AddEdit_Contact") Then
                R_objSW.DefField("CMD_AddEdit_Contact").Enabled = False
                R_objSW.DefField("CMD_AddEdit_Contact").Changed = True
            End If

            R_objSW.DefField("AssociateID").Enabled = False
            R_objSW.DefField("AssociateID").Changed = True
            If R_objSW.Fields.Contains("CMD_AddEdit_Associate") Then
                R_objSW.DefField("CMD_AddEdit_Associate").Enabled = False
                R_objSW.DefField("CMD_AddEdit_Associate").Changed = True
            End If
        End If

        ' The same lock rule applies to documents. It covers the DocumentID picker and both
        ' attachment buttons.
        If Not Sys.objSecurity.ValidUser("&Documents Management", blnValidUser) OrElse blnValidUser Then
            R_objSW.DefField("DocumentID").Enabled = False
            R_objSW.DefField("DocumentID").Changed = True
            If R_objSW.Fields.Contains("CMD_AddEdit_Attachment") Then
                R_objSW.DefField("CMD_AddEdit_Attachment").Enabled = False
                R_objSW.DefField("CMD_AddEdit_Attachment").Changed = True
            End If
            If R_objSW.Fields.Contains("CMD_OPEN_ATTACHMENT") Then
                R_objSW.DefField("CMD_OPEN_ATTACHMENT").Enabled = False
                R_objSW.DefField("CMD_OPEN_ATTACHMENT").Changed = True
            End If
        End If

        ' The same lock rule applies to projects. It covers CategoryCode and the project add/edit
        ' button.
        If Not Sys.objSecurity.ValidUser("&Projects && Contracts Management", blnValidUser) OrElse blnValidUser Then
            R_objSW.DefField("CategoryCode").Enabled = False
            R_objSW.DefField("CategoryCode").Changed = True
            If R_objSW.Fields.Contains("CMD_AddEdit_Project") Then
                R_objSW.DefField("CMD_AddEdit_Project").Enabled = False
                R_objSW.DefField("CMD_AddEdit_Project").Changed = True
            End If
        End If

        If Sys.WebParent.XSession("WAM") = "TRUE" Then
        End If

        ' A Message request value of "Y" hides the reports button, even if the TS branch above
        ' already did. The AndAlso stops DefField from being used when the field is absent.
        If CC(GetCgiValue(Sys, "Message")) = "Y" AndAlso Not R_objSW.DefField("CMD_Reports") Is Nothing Then
            R_objSW.DefField("CMD_Reports").Visible = False
            R_objSW.DefField("CMD_Reports").Changed = True
        End If

        ' The "now" buttons for start and end are hidden on every load.
        R_objSW.DefField("CMDNOWStart").Visible = False
        R_objSW.DefField("CMDNOWStart").Changed = True

        R_objSW.DefField("CMDNOWEnd").Visible = False
        R_objSW.DefField("CMDNOWEnd").Changed = True


        ' The invoice field is editable only when security check 410 passes and the PRO module is
        ' installed. And evaluates both calls every time.
        R_objSW.DefField("BILLEDINVOICEID").Enabled = Sys.objSecurity.ValidUser(410, False) And IsModuleInstalled(Sys, "PRO", False)

        ' When the invoice field is locked, its label is changed to "Invoice Number".
        If Not R_objSW.DefField("BILLEDINVOICEID").Enabled Then
            R_objSW.DefField("Billedinvoiceid").Label = "Invoice Number"
        End If

        R_objSW.DefField("BILLEDINVOICEID").Changed = True

        ' The invoice info label depends only on security check 410, not on the PRO module. It can
        ' therefore be visible while the invoice field is locked.
        R_objSW.DefField("LBL_INVOICE_INFO").Visible = Sys.objSecurity.ValidUser(410, False)
        R_objSW.DefField("LBL_INVOICE_INFO").Changed = True

        If CC(GetCgiValue(Sys, "TS")).ToUpper.Trim <> "Y" And Sys.WebParent.XSession("TS") <> "Y" Then
            If Sys.WebParent.XSession("WAM") = "TRUE" Or Len(Trim(Sys.WebParent.XSession("CalendarIsParent"))) > 0 Or CC(GetCgiValue(Sys, "Message")).Length > 0 Then

            End If

        End If

        ' The current user's ID is written into a read-only label.
        R_objSW.DefField("LBL_UserID").Value = Sys.objSecurity.UserID
        R_objSW.DefField("LBL_UserID").Enabled = False
        R_objSW.DefField("LBL_UserID").Changed = True

    End Sub

    ''' <summary>
    ''' Hides the sales frame, the user-field frame with USER01DESC to USER20DESC, and the summary
    ''' frame with EVENT01DESC to EVENT04DESC. Nothing here depends on record data, so these stay
    ''' hidden on every load.
    ''' </summary>
    Private Sub LoadAfterContactTypes(ByRef Sys As clsSystem, ByRef R_objSW As clsSW, ByVal v_lngTableNumber As String)


        R_objSW.DefField("FRA_SALES").Visible = False
        R_objSW.DefField("FRA_SALES").Changed = True


        R_objSW.DefField("FRA_USERFILEDS").Visible = False
        R_objSW.DefField("FRA_USERFILEDS").Changed = True
        R_objSW.DefField("USER01DESC").Visible = False
        R_objSW.DefField("USER01DESC").Changed = True


        R_objSW.DefField("USER02DESC").Visible = False
        R_objSW.DefField("USER02DESC").Changed = True


        R_objSW.DefField("USER03DESC").Visible = False
        R_objSW.DefField("USER03DESC").Changed = True


        R_objSW.DefField("USER04DESC").Visible = False
        R_objSW.DefField("USER04DESC").Changed = True


        R_objSW.DefField("USER05DESC").Visible = False
        R_objSW.DefField("USER05DESC").Changed = True


        R_objSW.DefField("USER06DESC").Visible = False
        R_objSW.DefField("USER06DESC").Changed = True


        R_objSW.DefField("USER07DESC").Visible = False
        R_objSW.DefField("USER07DESC").Changed = True


        R_objSW.DefField("USER08DESC").Visible = False
        R_objSW.DefField("USER08DESC").Changed = True


        R_objSW.DefField("USER09DESC").Visible = False
        R_objSW.DefField("USER09DESC").Changed = True


        R_objSW.DefField("USER10DESC").Visible = False
        R_objSW.DefField("USER10DESC").Changed = True


        R_objSW.DefField("USER11DESC").Visible = False
        R_objSW.DefField("USER11DESC").Changed = True


        R_objSW.DefField("USER12DESC").Visible = False
        R_objSW.DefField("USER12DESC").Changed = True


        R_objSW.DefField("USER13DESC").Visible = False
        R_objSW.DefField("USER13DESC").Changed = True


        R_objSW.DefField("USER14DESC").Visible = False
        R_objSW.DefField("USER14DESC").Changed = True


        R_objSW.DefField("USER15DESC").Visible = False
        R_objSW.DefField("USER15DESC").Changed = True


        R_objSW.DefField("USER16DESC").Visible = False
        R_objSW.DefField("USER16DESC").Changed = True


        R_objSW.DefField("USER17DESC").Visible = False
        R_objSW.DefField("USER17DESC").Changed = True


        R_objSW.DefField("USER18DESC").Visible = False
        R_objSW.DefField("USER18DESC").Changed = True


        R_objSW.DefField("USER19DESC").Visible = False
        R_objSW.DefField("USER19DESC").Changed = True


        R_objSW.DefField("USER20DESC").Visible = False
        R_objSW.DefField("USER20DESC").Changed = True


        R_objSW.DefField("FRA_SUMMARY").Visible = False
        R_objSW.DefField("FRA_SUMMARY").Changed = True


        R_objSW.DefField("EVENT01DESC").Visible = False
        R_objSW.DefField("EVENT01DESC").Changed = True


        R_objSW.DefField("EVENT02DESC").Visible = False
        R_objSW.DefField("EVENT02DESC").Changed = True


        R_objSW.DefField("EVENT03DESC").Visible = False
        R_objSW.DefField("EVENT03DESC").Changed = True


        R_objSW.DefField("EVENT04DESC").Visible = False
        R_objSW.DefField("EVENT04DESC").Changed = True




    End Sub

    ''' <summary>
    ''' Fills the client and associate name labels from the linked IDs, looking the names up with
    ''' Lookup_Label_Info.
    ''' </summary>
    Private Sub LoadAfterInitProjectAndContracts(ByRef Sys As clsSystem, ByRef R_objSW As clsSW, ByVal v_lngTableNumber As String)

        ' Without a positive ContactID, both labels are blanked even if an associate is set. For
        ' example, ContactID 0 with AssociateID 5 still gives an empty associate label.
        If R_objSW.DefField("ContactID").Value > 0 Then
            ' The lookup uses the contact field's own DefWhereClause. The associate lookup below
            ' passes an empty clause.
            R_objSW.DefField("LBL_LINK_CLIENT").Value = IIf(R_objSW.DefField("ContactID").Value = 0, " ", Lookup_Label_Info(Sys, "CONTACT", "NAME_ONLY", R_objSW.DefField("ContactID").Value, R_objSW.DefField("ContactID").DefWhereClause))
            R_objSW.DefField("LBL_LINK_CLIENT").Changed = True

            If R_objSW.DefField("ASSOCIATEID").Value > 0 Then
                R_objSW.DefField("LBL_LINK_ASSOCIATE").Value = Lookup_Label_Info(Sys, "ASSOCIATE", "NAME_ONLY", R_objSW.DefField("AssociateID").Value, "")
                R_objSW.DefField("LBL_LINK_ASSOCIATE").Changed = True
            Else
                R_objSW.DefField("LBL_LINK_ASSOCIATE").Value = ""
                R_objSW.DefField("LBL_LINK_ASSOCIATE").Changed = True
            End If
        Else
            ' The client label is set to a single space, while the associate label gets an empty
            ' string.
            R_objSW.DefField("LBL_LINK_CLIENT").Value = " "
            R_objSW.DefField("LBL_LINK_CLIENT").Changed = True

            R_objSW.DefField("LBL_LINK_ASSOCIATE").Value = ""
            R_objSW.DefField("LBL_LINK_ASSOCIATE").Changed = True


        End If


    End Sub

    ''' <summary>
    ''' Hides every contact and associate button (edit, add, email, map, link) along with the
    ''' documents and notes buttons. It then shows the current user ID read-only.
    ''' </summary>
    Private Sub LoadAfterInitProjects(ByRef Sys As clsSystem, ByRef R_objSW As clsSW, ByVal v_lngTableNumber As String)


        R_objSW.DefField("CMD_EDIT_CONTACT").Visible = False
        R_objSW.DefField("CMD_EDIT_CONTACT").Changed = True


        R_objSW.DefField("CMD_ADD_CONTACT").Visible = False
        R_objSW.DefField("CMD_ADD_CONTACT").Changed = True


        R_objSW.DefField("CMD_EMAIL_CONTACT").Visible = False
        R_objSW.DefField("CMD_EMAIL_CONTACT").Changed = True


        R_objSW.DefField("CMD_MAP_CNTCT_ADDR").Visible = False
        R_objSW.DefField("CMD_MAP_CNTCT_ADDR").Changed = True


        R_objSW.DefField("CMD_EDIT_ASSOCIATE").Visible = False
        R_objSW.DefField("CMD_EDIT_ASSOCIATE").Changed = True


        R_objSW.DefField("CMD_ADD_ASSOCIATE").Visible = False
        R_objSW.DefField("CMD_ADD_ASSOCIATE").Changed = True


        R_objSW.DefField("CMD_EMAIL_ASSOCIATE").Visible = False
        R_objSW.DefField("CMD_EMAIL_ASSOCIATE").Changed = True


        R_objSW.DefField("CMD_MAP_ASSOC_ADDR").Visible = False
        R_objSW.DefField("CMD_MAP_ASSOC_ADDR").Changed = True



        R_objSW.DefField("CMD_SV_DOCS").Visible = False
        R_objSW.DefField("CMD_SV_DOCS").Changed = True


        R_objSW.DefField("CMD_SV_NOTES").Visible = False
        R_objSW.DefField("CMD_SV_NOTES").Changed = True


        R_objSW.DefField("CMD_LINK_ASSOCIATE").Visible = False
        R_objSW.DefField("CMD_LINK_ASSOCIATE").Changed = True


        R_objSW.DefField("CMD_LINK_CONTACT").Visible = False
        R_objSW.DefField("CMD_LINK_CONTACT").Changed = True


        R_objSW.DefField("LBL_UserID").Value = Sys.objSecurity.UserID
        R_objSW.DefField("LBL_UserID").Enabled = False
        R_objSW.DefField("LBL_UserID").Changed = True


    End Sub


    ''' <summary>
    ''' Hides the contact edit, add and find buttons. The print button is both disabled and hidden,
    ''' so it stays inactive even if something later makes it visible again.
    ''' </summary>
    Private Sub LoadAfterInitPurchaseOrders(ByRef Sys As clsSystem, ByRef R_objSW As clsSW, ByVal v_lngTableNumber As String)


        R_objSW.DefField("CMD_EDIT_CONTACT").Visible = False
        R_objSW.DefField("CMD_EDIT_CONTACT").Changed = True


        R_objSW.DefField("CMD_ADD_CONTACT").Visible = False
        R_objSW.DefField("CMD_ADD_CONTACT").Changed = True


        R_objSW.DefField("CMD_FIND_CONTACT").Visible = False
        R_objSW.DefField("CMD_FIND_CONTACT").Changed = True


        R_objSW.DefField("CMD_PRINT_PO").Enabled = False
        R_objSW.DefField("CMD_PRINT_PO").Visible = False
        R_objSW.DefField("CMD_PRINT_PO").Changed = True


    End Sub


    ''' <summary>
    ''' Hides the linked-contact and invoice-history buttons on every load.
    ''' </summary>
    Private Sub LoadAfterInitPurchaseOrderDetails(ByRef Sys As clsSystem, ByRef R_objSW As clsSW, ByVal v_lngTableNumber As String)


        R_objSW.DefField("CMD_OPEN_LINKED_CONTACT").Visible = False
        R_objSW.DefField("CMD_OPEN_LINKED_CONTACT").Changed = True


        R_objSW.DefField("CMD_VIEW_INVOICE_HISTORY").Visible = False
        R_objSW.DefField("CMD_VIEW_INVOICE_HISTORY").Changed = True


    End Sub


    ''' <summary>
    ''' Hides the contact, duplicate, update and project-link buttons. The bill-to and ship-to link
    ''' buttons are both disabled and hidden.
    ''' </summary>
    Private Sub LoadAfterInitSalesOrders(ByRef Sys As clsSystem, ByRef R_objSW As clsSW, ByVal v_lngTableNumber As String)


        R_objSW.DefField("CMD_EDIT_CONTACT").Visible = False
        R_objSW.DefField("CMD_EDIT_CONTACT").Changed = True

        R_objSW.DefField("CMD_ADD_CONTACT").Visible = False
        R_objSW.DefField("CMD_ADD_CONTACT").Changed = True

        R_objSW.DefField("CMD_FIND_CONTACT").Visible = False
        R_objSW.DefField("CMD_FIND_CONTACT").Changed = True

        R_objSW.DefField("CMD_LINK_CONTACT").Visible = False
        R_objSW.DefField("CMD_LINK_CONTACT").Changed = True

        R_objSW.DefField("CMD_DUPLICATE").Visible = False
        R_objSW.DefField("CMD_DUPLICATE").Changed = True

        R_objSW.DefField("CMD_UPDATE").Visible = False
        R_objSW.DefField("CMD_UPDATE").Changed = True

        R_objSW.DefField("CMD_LINK_BILLTO").Enabled = False
        R_objSW.DefField("CMD_LINK_BILLTO").Visible = False
        R_objSW.DefField("CMD_LINK_BILLTO").Changed = True

        R_objSW.DefField("CMD_LINK_SHIPTO").Enabled = False
        R_objSW.DefField("CMD_LINK_SHIPTO").Visible = False
        R_objSW.DefField("CMD_LINK_SHIPTO").Changed = True

        R_objSW.DefField("CMD_LINK_PROJECT").Visible = False
        R_objSW.DefField("CMD_LINK_PROJECT").Changed = True

        Dim blnValidUser As Boolean
        ' Order-to-invoice conversion is enabled only when the invoices security check passes and
        ' the PRO module is installed. This line goes through Fields rather than DefField and sets
        ' no Changed flag.
        R_objSW.Fields("CMD_CONVERTORDER2INVOICE").Enabled = Sys.objSecurity.ValidUser("&Invoices Management", blnValidUser) And IsModuleInstalled(Sys, "PRO", False)


    End Sub


    ''' <summary>
    ''' Hides the my-products checkbox and the linked-contact and invoice-history buttons.
    ''' </summary>
    Private Sub LoadAfterInitSalesOrderDetails(ByRef Sys As clsSystem, ByRef R_objSW As clsSW, ByVal v_lngTableNumber As String)

        R_objSW.DefField("CHKMYPRODUCTS").Visible = False
        R_objSW.DefField("CHKMYPRODUCTS").Changed = True


        R_objSW.DefField("CMD_OPEN_LINKED_CONTACT").Visible = False
        R_objSW.DefField("CMD_OPEN_LINKED_CONTACT").Changed = True


        R_objSW.DefField("CMD_VIEW_INVOICE_HISTORY").Visible = False
        R_objSW.DefField("CMD_VIEW_INVOICE_HISTORY").Changed = True

        ' Clears g_blnQueryBuilder on the shared system object, so anything that reads Sys
        ' afterwards sees it as False.
        Sys.g_blnQueryBuilder = False

    End Sub

End Module
