' Fills and adjusts Screen Wizard fields for the Results screens, working on one shared
' ScreenWizard.clsSW object that both methods receive by reference. DefaultOrders reads invoice
' defaults first from the contact's row in Results_Contacts and then from the project matched by
' category code. The project step only fills gaps that the contact step left, so the order of
' those two reads matters. SWReCalc runs on each recalculation: it can clear the session, sets
' report commands from the licence, and then branches on the table number to a table-specific
' recalc routine before showing, hiding or masking fields. Nearly every field edit is paired with
' Changed = True, so the new value or state is flagged on that field.
#Region "Imports"
Imports Microsoft.VisualBasic
Imports System
Imports System.Web
Imports System.Web.UI
Imports System.Web.HttpContext
Imports ScreenWizard.clsSW
Imports Telerik.Web.UI
Imports System.Web.UI.WebControls

#End Region

Partial Public Module Lib_SW_Results

#Region "Default Orders on SW Screen"
    ''' <summary>
    ''' Fills order defaults in two stages. It first uses the contact row when ContactID is above
    ''' zero, then the Results_Projects row for CategoryCode when ship-to or contact is still zero.
    ''' Discount, tax, term and sales rep are overwritten by the contact stage, but bill-to and
    ''' ship-to are written only when they are still zero.
    ''' </summary>
    Public Sub DefaultOrders(ByRef Sys As CommonSystem.clsSystem, ByRef R_objSW As ScreenWizard.clsSW)
        '-----------------------------------------------------------------
        ' Description: Screen Wizard Value (Discount, Tax, Shipping, Terms, bill-to, Ship-to and Sales Rep
        '-----------------------------------------------------------------

        Dim strSQL As String = ""
        ' Separate Arraysets keep the contact result and the project result apart, because both
        ' stages can run in the same call.
        Dim objConRec As New CommonDBLayer.Arrayset
        Dim objProjectRec As New CommonDBLayer.Arrayset

        ' default from client or client/associate
        ' READ FROM Results_Contacts which returns 1 record
        If R_objSW.DefField("ContactID").Value > 0 Then
            ' ContactID is inserted as a number, and the single contact row supplies every
            ' contact-level default used below.
            strSQL = "SELECT InvDiscountRate, InvTaxRate, InvBillToAssociateID, InvShipToAssociateID, InvTerm, AssignedTo, ContactSalesRep, User01 FROM Results_Contacts WHERE ContactID = " & R_objSW.DefField("ContactID").Value
            ' If the query cannot be opened, no contact defaults are applied and execution goes
            ' straight on to the project stage.
            If Sys.objCommonDB.OpenArraySet(strSQL, objConRec) Then
                With objConRec
                    'DISCOUNT RATE-----------------------
                    R_objSW.DefField("DiscountRate").Value = .DefField("InvDiscountRate").Value(-1)
                    ' The discount and tax rates replace whatever the screen held, whether or not
                    ' the user had entered a value.
                    R_objSW.DefField("DiscountRate").Changed = True
                    'TAX RATE----------------------------
                    R_objSW.DefField("TaxRate").Value = .DefField("InvTaxRate").Value(-1)
                    R_objSW.DefField("TaxRate").Changed = True
                    'BillTo------------------------------
                    ' Del 02 420 Allow for different BillTo for each project
                    If R_objSW.DefField("BillToAssociateID").Value = 0 Then
                        ' Bill-to is taken from the contact only while the screen value is 0, so a
                        ' bill-to already chosen for this order is kept.
                        R_objSW.DefField("BillToAssociateID").Value = .DefField("InvBillToAssociateID").Value(-1)
                        R_objSW.DefField("BillToAssociateID").Changed = True
                    End If
                    'ShipTo
                    ' Del 02 420 Allow for different ShipTo for each project
                    If R_objSW.DefField("ShipToAssociateID").Value = 0 Then
                        ' Same rule as bill-to: a ship-to that is non-zero is left alone, and a
                        ' zero one takes the contact's InvShipToAssociateID.
                        R_objSW.DefField("ShipToAssociateID").Value = .DefField("InvShipToAssociateID").Value(-1)
                        R_objSW.DefField("ShipToAssociateID").Changed = True
                    End If
                    'TERMS------------------------
                    R_objSW.DefField("Term").Value = .DefField("InvTerm").Value(-1)
                    ' The term is copied unconditionally, like the discount and tax rates.
                    R_objSW.DefField("Term").Changed = True
                    'SalesRep----------------------
                    If Len(Trim(.DefField("ContactSalesRep").Value(-1))) > 0 Then
                        ' Sales rep precedence is ContactSalesRep first, when it is non-blank
                        ' after Trim.
                        R_objSW.DefField("SalesRep").Value = .DefField("ContactSalesRep").Value(-1)
                        R_objSW.DefField("SalesRep").Changed = True
                    Else
                        ' When ContactSalesRep is blank, AssignedTo is used if it is non-blank,
                        ' otherwise the current user's ProperUserID. For example, a contact with
                        ' ContactSalesRep "" and AssignedTo "JD" gives "JD". IIf evaluates both
                        ' branches, so ProperUserID is read even when AssignedTo wins.
                        R_objSW.DefField("SalesRep").Value = IIf(Len(Trim(.DefField("AssignedTo").Value(-1))) > 0, .DefField("AssignedTo").Value(-1), Sys.objSecurity.ProperUserID)
                        R_objSW.DefField("SalesRep").Changed = True
                    End If
                    ' The match on Sys.Customer ignores case under the current culture, and only
                    ' that customer value gets ShipVia from the contact's User01 column.
                    If String.Equals(Sys.Customer, "BelveRia", StringComparison.CurrentCultureIgnoreCase) Then
                        R_objSW.DefField("ShipVia").Value = objConRec.Fields("User01").Value
                        R_objSW.DefField("ShipVia").Changed = True
                    End If
                End With
            End If
        End If

        ' The project stage runs only when the category code is non-blank and either ship-to or
        ' ContactID is still 0. For example, if the contact stage produced ship-to 15 and
        ' ContactID is 7, this block is skipped. And and Or do not short-circuit, so all three
        ' tests are always evaluated.
        If Len(Trim(R_objSW.DefField("CategoryCode").Value)) > 0 And _
            (R_objSW.DefField("ShipToAssociateID").Value = 0 Or _
            R_objSW.DefField("ContactID").Value = 0) Then
            ' The category code is trimmed and passed through sqlEncode before it is placed inside
            ' the quoted literal.
            strSQL = "Select ContactID,PurchaseOrder,AssociateID,SALESREP from Results_Projects where Code='" & ResultsCommon.sqlEncode(Trim(R_objSW.DefField("CategoryCode").Value)) & "'"

            If Sys.objCommonDB.OpenArraySet(strSQL, objProjectRec) Then
                ' An empty project result changes nothing, so the values from the contact stage or
                ' the screen remain.
                If Not objProjectRec.IsEmptySet() Then
                    'ShipTo
                    If R_objSW.DefField("ShipToAssociateID").Value = 0 Then
                        ' Ship-to falls back to the project's AssociateID only if neither the
                        ' screen nor the contact stage set it.
                        R_objSW.DefField("ShipToAssociateID").Value = objProjectRec.DefField("AssociateID").Value(-1)
                        R_objSW.DefField("ShipToAssociateID").Changed = True
                    End If
                    'Contact
                    If R_objSW.DefField("ContactID").Value = 0 Then
                        ' A ContactID filled here comes from the project. The contact defaults
                        ' above were read before this point and are not re-read for the new
                        ' contact within this call.
                        R_objSW.DefField("ContactID").Value = objProjectRec.DefField("ContactID").Value(-1)
                        R_objSW.DefField("ContactID").Changed = True
                    End If
                    'SalesRep
                    If (R_objSW.DefField("SALESREP").Value Is Nothing) Then
                        ' The Nothing test comes first because calling ToString on Nothing in the
                        ' Else branch would throw. The project's sales rep is used when the field
                        ' is Nothing or blank after Trim.
                        R_objSW.DefField("SalesRep").Value = objProjectRec.DefField("SalesRep").Value(-1)
                        R_objSW.DefField("SalesRep").Changed = True
                    Else
                        If Trim(R_objSW.DefField("SalesRep").Value.ToString()).Length = 0 Then
                            R_objSW.DefField("SalesRep").Value = objProjectRec.DefField("SalesRep").Value(-1)
                            R_objSW.DefField("SalesRep").Changed = True
                        End If
                    End If
                    If (R_objSW.DefField("PurchaseOrder").Value Is Nothing) Then
                        ' PurchaseOrder follows the same rule as the sales rep: it is filled from
                        ' the project only when it is Nothing or whitespace.
                        R_objSW.DefField("PurchaseOrder").Value = objProjectRec.DefField("PurchaseOrder").Value(-1)
                        R_objSW.DefField("PurchaseOrder").Changed = True
                    Else
                        If Trim(R_objSW.DefField("PurchaseOrder").Value.ToString()).Length = 0 Then
                            R_objSW.DefField("PurchaseOrder").Value = objProjectRec.DefField("PurchaseOrder").Value(-1)
                            R_objSW.DefField("PurchaseOrder").Changed = True
                        End If
                    End If


                End If
            End If

        End If

    End Sub
#End Region

#Region "SWReCalc"
    ''' <summary>
    ''' Central recalculation for a wizard screen. v_lngTableNumber picks the branch, and
    ''' v_blnCheckAll, v_StrColumnName and v_strActivity are passed on to the table routines.
    ''' l_ContactID and l_Type are ByRef, so routines that receive them can pass values back to the
    ''' caller.
    ''' </summary>
    Public Sub SWReCalc(ByRef Sys As CommonSystem.clsSystem, ByVal v_lngTableNumber As Long, _
                        ByVal v_blnCheckAll As Boolean, ByVal v_StrColumnName As String, _
                        ByRef R_objSW As ScreenWizard.clsSW, ByVal v_strActivity As String, _
                        ByRef l_ContactID As Integer, ByRef l_Type As String)

        ' =============================================================================== 
        '   Description:    Calculates Totals and default Results Screen Wizard
        '                    and is called from lib_sw.asp
        ' =============================================================================== 


        If Utility.CC(UtilityWeb.GetCgiValue(Sys, "Session")) = "CLEAR" Then
            ' When the CGI value "Session" reads "CLEAR" after Utility.CC, the whole session is
            ' emptied before any field work, so later session reads in this call see nothing.
            Sys.WebParent.Session.RemoveAll()
        End If

        ' If the computer is not licensed to use reports, turn Reports off.
        ' REPORTS
        Dim iSWLoop As Integer
        Dim objSWField As ScreenWizard.SWField
        ' The field collection is walked 1-based up to Count. Each of the four report or print
        ' commands is shown only when Sys.LIC_Reports is true, and this happens before the table
        ' branch, which may adjust fields again.
        For iSWLoop = 1 To R_objSW.Fields.Count
            objSWField = R_objSW.Fields(iSWLoop)
            If objSWField.Name = "CMD_REPORT" Or _
                objSWField.Name = "CMD_REPORTS" Or _
                objSWField.Name = "CMD_PRINT_INVOICE" Or _
                objSWField.Name = "CMD_PRINT_QUOTE" Then
                objSWField.Visible = Sys.LIC_Reports
                objSWField.Changed = True
            End If
        Next
        'hide the reports command

        Select Case v_lngTableNumber
            Case Results.Tables.CONTACTS 'Clietns
                ' For contacts, the attachment and notes-date commands are hidden after
                ' ContactsRecalc runs.
                ContactsRecalc(Sys, v_blnCheckAll, v_StrColumnName, R_objSW, v_strActivity)
                R_objSW.DefField("CMD_OPEN_ATTACH").Visible = False
                R_objSW.DefField("CMD_OPEN_ATTACH").Changed = True
                R_objSW.DefField("CMD_NOTES_DATE").Visible = False
                R_objSW.DefField("CMD_NOTES_DATE").Changed = True
            Case Results.Tables.CONTACTS_ASSOCIATES 'Associates
                RecalcContactAssociates(Sys, v_blnCheckAll, v_StrColumnName, R_objSW, v_strActivity)

                ' The Boolean returned by ApplyChildWindowSettings leads to no action here; only
                ' the call itself has an effect. The same pattern repeats in later branches.
                If ApplyChildWindowSettings(Sys, v_lngTableNumber, False, True) = True Then
                End If
                ' When ValroRix is not True, the Projects field is disabled for associates.
                If Sys.objSecurity.ValroRix <> True Then
                    ' Associates get a disabled Projects field unless ValroRix is exactly True.
                    R_objSW.DefField("Projects").Enabled = False
                    R_objSW.DefField("Projects").Changed = True
                End If

            Case Results.Tables.ACTIVITIES, Results.Tables.CONTACTS_TODO 'Calls, ToDo
                ' Calls and to-dos share one routine, which receives the table number so it can
                ' tell them apart, and the grid is flagged for a refresh afterwards.
                ActivitiesRecalc(Sys, v_blnCheckAll, v_lngTableNumber, v_StrColumnName, R_objSW, v_strActivity, l_ContactID)

                R_objSW.DefField("CMD_NOTES_DATE").Visible = False
                R_objSW.DefField("CMD_NOTES_DATE").Changed = True

                R_objSW.RefreshGrid = True

            ' Expenses, supplier products and products share this branch, and the table number is
            ' tested again inside it for steps that apply to only one of them.
            Case Results.Tables.EXPENSES, Results.Tables.SUPPLIER_PRODUCTS, Results.Tables.PRODUCTS 'Expenses,Contacts_Products, Products(SupplierProduct)
                'ticket 34287, 39270
                If v_blnCheckAll = True Then
                    ' This runs only on a full check. ContactID 0 gives a single-space label. IIf
                    ' evaluates both branches, so Lookup_Label_Info is called even then.
                    R_objSW.DefField("Lbl_Contact_Info").Value = IIf(R_objSW.DefField("ContactID").Value = 0, " ", Lookup_Label_Info(Sys, "CONTACT", "NAME_ONLY", R_objSW.DefField("ContactID").Value, ""))
                    R_objSW.DefField("Lbl_Contact_Info").Changed = True
                End If
                If (v_lngTableNumber = Results.Tables.EXPENSES) Then
                    RecalcExpense(Sys, v_blnCheckAll, v_StrColumnName, R_objSW, v_strActivity, l_ContactID)
                End If

                If v_lngTableNumber = Results.Tables.SUPPLIER_PRODUCTS Then
                    'ticket 27870
                    R_objSW.DefField("Lbl_Supplier_Info").Value = IIf(R_objSW.DefField("SupplierID").Value = 0, " ", Lookup_Label_Info(Sys, "CONTACT", "NAME_ADDRESS_PHONE", R_objSW.DefField("SupplierID").Value, ""))
                    R_objSW.DefField("Lbl_Supplier_Info").Changed = True
                    'ticket 27834
                    R_objSW.DefField("Lbl_Project_Info").Value = IIf(R_objSW.DefField("CategoryCode").Value = "", " ", Lookup_Label_Info(Sys, "PROJECT", "PROJECT_INFO_NO_CODE", R_objSW.DefField("CategoryCode").Value, ""))
                    R_objSW.DefField("Lbl_Project_Info").Changed = True
                    ' Password
                    R_objSW.DefField("Cost").PasswordChar = "*"
                    R_objSW.DefField("Cost").Changed = True

                    'Display Product Location description rather than code
                    If Len(Trim(R_objSW.DefField("PRODUCTLOCATION").Value)) = 0 Then
                        ' A blank location code clears the label to an empty string.
                        R_objSW.DefField("LBL_LOCATION").Value = ""
                        R_objSW.DefField("LBL_LOCATION").Changed = True
                    Else
                        Dim strSQLL As String = ""
                        Dim objLocRec As CommonDBLayer.Arrayset
                        strSQLL = "SELECT Description FROM LOOKUP_PRODUCTLOCATIONS WHERE Code = '" & ResultsCommon.sqlEncode(R_objSW.DefField("PRODUCTLOCATION").Value) & "'"
                        objLocRec = New CommonDBLayer.Arrayset
                        ' The label is preset to a single space, so an unknown code or a failed
                        ' query leaves " " rather than the previous description.
                        R_objSW.DefField("LBL_LOCATION").Value = " "
                        R_objSW.DefField("LBL_LOCATION").Changed = True
                        If Sys.objCommonDB.OpenArraySet(strSQLL, objLocRec) Then
                            If Not objLocRec.IsEmptySet() Then
                                R_objSW.DefField("LBL_LOCATION").Value = objLocRec.DefField("Description").Value(-1)
                                R_objSW.DefField("LBL_LOCATION").Changed = True
                            End If
                        End If
                    End If

                End If

                '' Handle specific logic for Jalderen project
                If v_lngTableNumber = Results.Tables.PRODUCTS AndAlso Sys.FormOnly Then
                    ' Products shown in form-only mode set the NoMenu session entry instead of
                    ' applying child window settings.
                    Sys.WebParent.XSession("NoMenu") = "TRUE"
                Else
                    If ApplyChildWindowSettings(Sys, v_lngTableNumber, False, True) = True Then

                    End If

                    If Sys.objSecurity.ValroRix <> True Then
                    End If
                End If


                ' END of Jalderen logic

                If (v_lngTableNumber = Results.Tables.SUPPLIER_PRODUCTS) Then
                    ' RecalcProducts runs after the supplier, project and location labels have
                    ' been set.
                    RecalcProducts(Sys, v_blnCheckAll, v_StrColumnName, R_objSW, v_strActivity, l_ContactID)
                End If

            Case Results.Tables.SALES_ORDERS 'Orders
                ' Sales orders recalc, followed by child window settings for the same table
                ' number.
                RecalcOrders(Sys, v_blnCheckAll, v_StrColumnName, R_objSW, v_strActivity, l_ContactID)

                If ApplyChildWindowSettings(Sys, v_lngTableNumber, False, True) = True Then
                End If

            Case Results.Tables.SALES_ORDERS_DETAILS 'Order Lines
                ' Order lines and products-by-user share RecalcOrdersDetail, each passing its own
                ' table constant.
                RecalcOrdersDetail(Sys, Results.Tables.SALES_ORDERS_DETAILS, v_blnCheckAll, v_StrColumnName, R_objSW, v_strActivity)

                If ApplyChildWindowSettings(Sys, v_lngTableNumber, False, True) = True Then
                End If

            Case Results.Tables.RESULTS_PRODUCTS_BY_USER
                RecalcOrdersDetail(Sys, Results.Tables.RESULTS_PRODUCTS_BY_USER, v_blnCheckAll, v_StrColumnName, R_objSW, v_strActivity)
                'ticket 31446
                R_objSW.DefField("CMD_Report").Visible = False
                ' The last of the two assignments leaves CMD_Report visible; these lines do not
                ' set Changed.
                R_objSW.DefField("CMD_Report").Visible = True

                ' A blank OrderedDate, tested after Utility.CC, defaults to today's date with no
                ' time part.
                If Utility.CC(R_objSW.DefField("OrderedDate").Value).Length = 0 Then
                    'ticket 34576
                    R_objSW.DefField("OrderedDate").Value = Now.Date
                    R_objSW.DefField("OrderedDate").Changed = True
                End If

                R_objSW.DefField("CHKMYPRODUCTS").Visible = False
                R_objSW.DefField("CHKMYPRODUCTS").Changed = True

            Case Results.Tables.PAYMENTS 'Payments
                RecalcPayments(Sys, v_blnCheckAll, v_StrColumnName, R_objSW, v_strActivity, l_ContactID)
                ' Password
                R_objSW.DefField("PaymentReference").PasswordChar = "*"
                ' The payment reference is masked with asterisks after RecalcPayments runs.
                R_objSW.DefField("PaymentReference").Changed = True
                If ApplyChildWindowSettings(Sys, v_lngTableNumber, False, True) = True Then
                End If

            Case Results.Tables.CONTACTS_JOURNAL 'Journal, Note, Reminder
                ' Journal
                R_objSW.DefField("lbl_Contact_Info").Value = Lookup_Label_Info(Sys, "CONTACT", "NAME_ONLY", R_objSW.DefField("ContactID").Value, "") & "<br><br>"
                R_objSW.DefField("lbl_Contact_Info").Changed = True
                ' Hide those fields
                R_objSW.DefField("ContactID").Visible = False
                R_objSW.DefField("ContactID").Changed = True
                R_objSW.DefField("CMD_LINK_CONTACT").Visible = False
                R_objSW.DefField("CMD_LINK_CONTACT").Changed = True

            Case Results.Tables.ATTACHMENTS 'Attachment
                ' The attachment screen hides its colour picker, info label and link command.
                R_objSW.DefField("CMD_COLORSELECT").Visible = False
                R_objSW.DefField("CMD_COLORSELECT").Changed = True
                R_objSW.DefField("Lbl_Attachment_info").Visible = False
                R_objSW.DefField("Lbl_Attachment_info").Changed = True
                R_objSW.DefField("CMD_LINK_ATTACHMENT").Visible = False
                R_objSW.DefField("CMD_LINK_ATTACHMENT").Changed = True

            Case Results.Tables.XFILE_SECURITY_BY_USER '(User)
                ' The email password is masked and the confirmation field is hidden on the user
                ' security screen.
                R_objSW.DefField("EmailPassword").PasswordChar = "*"
                R_objSW.DefField("EmailPassword").Changed = True
                R_objSW.DefField("ConfirmPW").Visible = False
                R_objSW.DefField("ConfirmPW").Changed = True

            Case Results.Tables.PROJECT_TRACKING 'Project Tracking
                RecalcProjectTracking(Sys, v_blnCheckAll, v_StrColumnName, R_objSW, v_strActivity)
                ' Hide those fields
                R_objSW.DefField("CMD_NOTES_DATE").Visible = False
                R_objSW.DefField("CMD_NOTES_DATE").Changed = True
                R_objSW.DefField("CMD_NOTES_TIME").Visible = False
                R_objSW.DefField("CMD_NOTES_TIME").Changed = True

            Case Results.Tables.SALES_QUOTES 'Quotes
                RecalcQuotes(Sys, v_blnCheckAll, v_StrColumnName, R_objSW, v_strActivity, v_lngTableNumber, l_ContactID)
                'refresh the grid so activities are shown in grid.
                R_objSW.RefreshGrid = True

            Case Results.Tables.SALES_QUOTES_DETAILS 'Quotes Detail
                RecalcQuotesDetail(Sys, v_blnCheckAll, v_StrColumnName, R_objSW, v_strActivity, v_lngTableNumber)

            Case Results.Tables.SALES_OPPORTUNITIES
                RecalcSalesOpp(Sys, v_blnCheckAll, v_StrColumnName, R_objSW, v_strActivity, v_lngTableNumber, l_ContactID)

            Case Results.Tables.PROJECTS 'Projects
                ' Projects is the only branch that passes l_Type, so a value the routine sets can
                ' flow back through SWReCalc's ByRef parameter.
                RecalcProjects(Sys, v_blnCheckAll, v_StrColumnName, R_objSW, v_strActivity, v_lngTableNumber, l_ContactID, l_Type)
                R_objSW.DefField("CMD_NOTES_DATE").Visible = False
                R_objSW.DefField("CMD_NOTES_DATE").Changed = True

            Case Results.Tables.SALES_ORDERS_INFINITY 'Sales Orders (503)
                RecalcSalesOrders(Sys, v_blnCheckAll, v_StrColumnName, R_objSW, v_strActivity, v_lngTableNumber, l_ContactID)

            Case Results.Tables.PURCHASES_ORDERS 'Purchase Orders (126)
                RecalcPurchaseOrders(Sys, v_blnCheckAll, v_StrColumnName, R_objSW, v_strActivity, v_lngTableNumber, l_ContactID)

            Case Results.Tables.PURCHASES_ORDERS_DETAILS 'Purchase Orders Detail (140)
                RecalcPurchaseOrdersDetail(Sys, v_blnCheckAll, v_StrColumnName, R_objSW, v_strActivity, v_lngTableNumber, l_ContactID)

            Case 138, 137
                ' The numeric table codes 138 and 137 both go to RecalcSalesOrdersDetail.
                RecalcSalesOrdersDetail(Sys, v_blnCheckAll, v_StrColumnName, R_objSW, v_strActivity, v_lngTableNumber, l_ContactID)
            Case Results.Tables.XCONTACT_RELATIONS '(502)
                If v_blnCheckAll = True Then
                    ' Relation labels are built only on a full check. A RelationWith of 0 gives a
                    ' single-space contact label.
                    R_objSW.Fields("Lbl_Contact_Info2").Value = IIf(R_objSW.Fields("RelationWith").Value = 0, " ", Lookup_Label_Info(Sys, "CONTACT", "NAME_ADDRESS_PHONE", R_objSW.Fields("RelationWith").Value, ""))
                    R_objSW.Fields("Lbl_Contact_Info2").Changed = True
                    R_objSW.Fields("Lbl_Associate_Info2").Value = IIf(R_objSW.Fields("RelationWith").Value = 0, " ", Lookup_Label_Info(Sys, "ASSOCIATE", "NAME_ADDRESS_PHONE", R_objSW.Fields("RelationWithAssociate").Value, ""))
                    R_objSW.Fields("Lbl_Associate_Info2").Changed = True
                    ' The associate selector is enabled only when RelationWith is above 0. For
                    ' example, RelationWith 42 enables it and 0 disables it.
                    R_objSW.DefField("RELATIONWITHASSOCIATE").Enabled = (R_objSW.DefField("RELATIONWITH").Value > 0)
                    R_objSW.DefField("RELATIONWITHASSOCIATE").Changed = True
                End If
        End Select

    End Sub
#End Region
End Module
