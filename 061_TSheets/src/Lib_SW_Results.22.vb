' Turns a click on a record-form button, or a change to a few lookup fields, into the next browser
' action, and returns it through the ByRef g_strAction string. The action takes one of four forms:
' a plain page URL, a mailto link, a javascript: snippet that opens a popup or shows an alert, or,
' for field changes, direct edits to other fields of the current record. SWButtonClick first reads
' two drill-down tab settings, then branches on the table number and, within each table, on the
' upper-case column name of the control. Each URL is built by string concatenation from the
' record's DefField values, the server name and the user's UserString. Contacts and activities are
' handed off to their own routines. A table or column that matches no case leaves g_strAction
' exactly as the caller passed it in.
Imports Microsoft.VisualBasic
Imports System
Imports System.Web
Imports System.Math
Imports System.Security.Cryptography
Imports System.Net.Mail
Imports System.Configuration.ConfigurationManager
Imports System.Web.HttpUtility
Imports System.Web.Mail
Imports crystaldecisions.crystalreports.engine
Imports devBiz.Net
Imports devBiz.Net.Mail
Imports Telerik.Web.UI
Imports BelnoRen.Rest


Partial Public Module Lib_SW_Results

#Region "Button Click - buttons that navigate"
    '------------------------------------------------------
    'START OF CONTACTS BUTTONS
    '------------------------------------------------------
    Public Sub SWButtonClick( _
        ByRef Sys As clsSystem, _
        ByVal lngTableNumber As Long, _
        ByVal strColumnName As String, _
        ByRef R_objSW As clsSW, _
        ByRef r_strWhereClause As String, _
        ByRef g_strAction As String, _
        Optional ByVal v_varTag As Object = Nothing, _
        Optional ByRef r_blnRefresh As Boolean = False _
    )

        ' Stays False unless a ValidUser call that receives it sets it; whenever it is True after
        ' a rights check, "&ViewOnly=Y" is appended so the target form opens read-only.
        Dim blnButtonView As Boolean
        ' Holds either a record-restriction clause from GetRecordRestrictions or a WHERE fragment
        ' built locally; it starts empty so that the Length checks further down work when nothing
        ' is found.
        Dim strRestrictions As String = ""
        ' Tab numbers for the activity and contact drill-down links, kept as strings because they
        ' are concatenated straight into URLs; "1" is the fallback when no usable setting exists.
        Dim strActivitiesDrillDown As String = "1"
        Dim strContactsDrillDown As String = "1"

        'Get the Drill down field numbers for the Activities and Contacts drill down link
        If NC(Sys.Value("CFG_DEFAULTACTIVITYTAB")) > 0 Then
            strActivitiesDrillDown = Sys.Value("CFG_DEFAULTACTIVITYTAB")
        End If
        If NC(Sys.Value("CFG_DEFAULTCONTACTTAB")) > 0 Then
            strContactsDrillDown = Sys.Value("CFG_DEFAULTCONTACTTAB")
        End If
        ' The table number picks the branch, and strColumnName then picks the control within it.
        ' Button names start with CMD, while names such as CONTACTID or PRODUCTCODE are
        ' field-change events on the same route.
        Select Case lngTableNumber
            Case 64 '------------------------------------CONTACTS
                ' Contact-table buttons go to a separate routine, which receives the same ByRef
                ' where clause and action strings so it can set them itself.
                ContactsButtonClick(Sys, lngTableNumber, strColumnName, R_objSW, r_strWhereClause, g_strAction)

            Case 65 '------------------------------------CONTACT ASSOCIATES
                Select Case strColumnName
                    Case "CMDGOPRIMARYEMAIL"
                        ' Trim is applied both in the test and in the link, so an address made
                        ' only of spaces counts as empty, and padding never reaches the mailto
                        ' target.
                        If Len(Trim(R_objSW.DefField("email").Value)) > 0 Then
                            g_strAction = "mailto:" & Trim(R_objSW.DefField("email").Value)
                        Else
                            ' The alert text sits inside a javascript: URL, so the browser runs it
                            ' when the action is followed instead of navigating anywhere.
                            g_strAction = "javascript:alert('Please enter an email address before using this button.')"
                        End If
                    Case "CMDGOEMAIL"
                        ' Same as the primary email button, but it reads the second email field.
                        If Len(Trim(R_objSW.DefField("email2").Value)) > 0 Then
                            g_strAction = "mailto:" & Trim(R_objSW.DefField("email2").Value)
                        Else
                            g_strAction = "javascript:alert('Please enter an email address before using this button.')"
                        End If
                    Case "CMDGOWEB"
                        If Len(Trim(R_objSW.DefField("WebSite").Value)) > 0 Then
                            g_strAction = "javascript:" & RTWin_Extension & "('" & HttpUtility.JavaScriptStringEncode(IIf(Left(UCase(R_objSW.DefField("website").Value), 4) = "HTTP", "", "HTTP://") & Convert.ToString(R_objSW.DefField("WebSite").Value)) & "');"
                        Else
                            g_strAction = "javascript:alert('Please Enter a Website address, before using this button.')"
                        End If
                    Case "CMD_MAP_ADDR" 'GOOGLE MAPS
                        g_strAction = "http://maps.google.com/maps?saddr=" & HttpUtility.UrlEncode( _
                            R_objSW.DefField("AddressLine1").Value.ToString & " " & _
                            R_objSW.DefField("AddressLine2").Value.ToString & "," & _
                            R_objSW.DefField("city").Value.ToString & "," & _
                            R_objSW.DefField("State").Value.ToString & " " & _
                            R_objSW.DefField("zipCode").Value.ToString)
                        ' The map URL is wrapped in window.open so it opens in a new browser
                        ' window. JavaScriptStringEncode protects the single-quoted JS string that
                        ' holds it.
                        g_strAction = "javascript:window.open('" & HttpUtility.JavaScriptStringEncode(Replace(g_strAction, " ", "%20")) & "');"
                    Case "CMDCONTACT"
                        ' A ContactID of zero or less is treated as "no contact", and the user
                        ' gets an alert instead of a link.
                        If R_objSW.DefField("ContactID").Value > 0 Then
                            ' GetContactsRowID turns the ContactID into the row id that
                            ' CustomMenus expects, and whatever CustomMenus returns becomes the
                            ' action unchanged.
                            g_strAction = CustomMenus(Sys, "", 1, GetContactsRowID(Sys, R_objSW.DefField("ContactID").Value))
                        Else
                            g_strAction = "javascript:alert('No Contact Selected.')"
                        End If

                    Case "CMDLETTERS" 'All Letters
                        ' The letters filter is set with the same table code and row id that go
                        ' into the URL on the next line, so both must stay in step if either
                        ' changes.
                        SetLettersFilter(Sys, ConvertToCS(65), R_objSW.DefField("AssociateID").Value)
                        g_strAction = Sys.SWServerName & "SWLetters.aspx?TableNumber=" & ConvertToCS(65) & "&SysRowID=" & R_objSW.DefField("AssociateID").Value & "&UserString=" & Sys.objSecurity.UserString & ""

                        ' ContactID is added only when it is positive, so associates with no
                        ' parent contact open the letters page without that parameter.
                        If R_objSW.DefField("ContactID").Value > 0 Then
                            g_strAction = g_strAction & "&ContactID=" & R_objSW.DefField("ContactID").Value
                        End If
                    Case "CMDEMAIL" '-------------------------------------------------EMAIL LOG
                        ' Email log for the associate, keyed by AssociateID under the same
                        ' ConvertToCS(65) table code as the letters link.
                        g_strAction = Sys.SWServerName & "EmailList.aspx?TableNumber=" & ConvertToCS(65) & "&SysRowId=" & R_objSW.DefField("AssociateID").Value & "&UserString=" & Sys.objSecurity.UserString & ""

                    Case "CMD_FULL_NAME"
                        ' Every name part passes through Convert.ToString, which turns Nothing or
                        ' DBNull into an empty string, and then through UrlEncode. Blank fields
                        ' therefore still produce their parameter, just with no value.
                        g_strAction = Sys.SWServerName & "SubmitFullNameforContactAssociate.aspx?PrefixforAssoc=" & System.Web.HttpUtility.UrlEncode(Convert.ToString(R_objSW.DefField("Prefix").Value)) & "&FirstNameforAssoc=" & System.Web.HttpUtility.UrlEncode(Convert.ToString(R_objSW.DefField("FIRSTNAME").Value)) & "&MiddleNameforAssoc=" & System.Web.HttpUtility.UrlEncode(Convert.ToString(R_objSW.DefField("MIDDLENAME").Value)) & "&LastNameforAssoc=" & System.Web.HttpUtility.UrlEncode(Convert.ToString(R_objSW.DefField("LastName").Value)) & "&SuffixforAssoc=" & System.Web.HttpUtility.UrlEncode(Convert.ToString(R_objSW.DefField("Suffix").Value)) & "&FullNameforAssoc=" & System.Web.HttpUtility.UrlEncode(Convert.ToString(R_objSW.DefField("FULLNAME").Value)) & "&SalutationforAssoc=" & System.Web.HttpUtility.UrlEncode(Convert.ToString(R_objSW.DefField("SALUTATION").Value)) & "&DisplayNameforAssoc=" & System.Web.HttpUtility.UrlEncode(Convert.ToString(R_objSW.DefField("DisplayName").Value)) & "&CompanyforAssoc=" & System.Web.HttpUtility.UrlEncode(Convert.ToString(R_objSW.DefField("CompanyName").Value)) & ""
                        ' The page opens in a 700 by 550 popup through RTWin_Extension. The URL is
                        ' placed inside a single-quoted JS literal, which is why the space
                        ' replacement is done here.
                        g_strAction = "javascript:" & RTWin_Extension & "('" & Replace(g_strAction, " ", "%20") & "', '', 'width=700,height=550');"

                End Select
            ' Tables 57 and 112 share one handler, and only this handler receives the activities
            ' drill-down tab.
            Case 57, 112 '----------------------------------ACTIVITIES
                ActivitiesButtonClick(Sys, lngTableNumber, strColumnName, R_objSW, r_strWhereClause, g_strAction, strActivitiesDrillDown)

            ' Payments: each report or letter link is keyed by PaymentID and carries the invoice
            ' and contact only when their ids are positive.
            Case 61 'Payments  '----------------------------------PAYMENTS
                Select Case strColumnName
                    Case "CMDCONTACT"
                        If R_objSW.DefField("ContactID").Value > 0 Then
                            ' Payments pass no extra trailing arguments to CustomMenus, unlike the
                            ' order, expense, contract, product and job branches, which each pass
                            ' their own number after the empty string.
                            g_strAction = CustomMenus(Sys, "", 1, GetContactsRowID(Sys, R_objSW.DefField("ContactID").Value))
                        Else
                            g_strAction = "javascript:alert('No Contact Selected.')"
                        End If
                    Case "CMDINVOICE"
                        ' The string CustomMenus returns must accept another query parameter,
                        ' because "&UDFTab=2" is appended to it directly.
                        g_strAction = CustomMenus(Sys, "", 3, GetInvoicesRowID(Sys, R_objSW.DefField("InvoiceID").Value)) & "&UDFTab=2"
                    Case "CMD_REPORTS" 'Reports for Orders
                        ' Every report button follows the same order: rights check first, then the
                        ' PRO module check, then the URL. A user without the right sees the access
                        ' message even when the module is also missing.
                        If Not Sys.objSecurity.ValidUser(560) Then
                            g_strAction = "javascript:alert('You do not have Access Rights. \n\nContact your System Administrator.')"
                        ElseIf Not IsModuleInstalled(Sys, "PRO") Then
                            g_strAction = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
                        Else
                            ' The report opens with ActType=RESET for this payment. InvoiceID and
                            ' ContactID are added only when they are greater than zero, so a zero
                            ' id never reaches the report as a filter.
                            g_strAction = Sys.SWServerName & "Reports.aspx?ReportsModule=PAYMENTS&ActType=RESET&SysRowID=" & R_objSW.DefField("PaymentID").Value & "&UserString=" & Sys.objSecurity.UserString & ""
                            If R_objSW.DefField("INVOICEID").Value > 0 Then
                                g_strAction = g_strAction & "&InvoiceID=" & R_objSW.DefField("INVOICEID").Value
                            End If
                            If R_objSW.DefField("CONTACTID").Value > 0 Then
                                g_strAction = g_strAction & "&ContactID=" & R_objSW.DefField("CONTACTID").Value
                            End If
                        End If

                    Case "CMDLETTERS" 'Letters
                        ' Letters for a payment use the same optional InvoiceID and ContactID
                        ' rules as the payment report.
                        SetLettersFilter(Sys, ConvertToCS(61), R_objSW.DefField("PaymentID").Value)
                        g_strAction = Sys.SWServerName & "SWLetters.aspx?TableNumber=" & ConvertToCS(61) & "&SysRowID=" & R_objSW.DefField("PaymentID").Value & "&UserString=" & Sys.objSecurity.UserString & ""
                        If R_objSW.DefField("INVOICEID").Value > 0 Then
                            g_strAction = g_strAction & "&InvoiceID=" & R_objSW.DefField("INVOICEID").Value
                        End If
                        If R_objSW.DefField("CONTACTID").Value > 0 Then
                            g_strAction = g_strAction & "&ContactID=" & R_objSW.DefField("CONTACTID").Value
                        End If
                End Select
            ' Orders (invoice headers) are keyed by InvoiceID; several of their actions also carry
            ' CATEGORYCODE as a project code.
            Case 62 '----------------------------------------Orders
                Select Case strColumnName
                    Case "CMDCONTACT"
                        If R_objSW.DefField("ContactID").Value > 0 Then
                            ' The trailing 10 is specific to this branch; other tables pass 11, 4,
                            ' 6, 13, 14 or 2 in the same position.
                            g_strAction = CustomMenus(Sys, "", 1, GetContactsRowID(Sys, R_objSW.DefField("ContactID").Value), "", 10)
                        Else
                            g_strAction = "javascript:alert('No Contact Selected.')"
                        End If
                    Case "CMD_REPORTS" 'Reports for Orders
                        ' Orders reports check right 550, the same right as the invoice print
                        ' button below.
                        If Not Sys.objSecurity.ValidUser(550) Then
                            g_strAction = "javascript:alert('You do not have Access Rights. \n\nContact your System Administrator.')"
                        ElseIf Not IsModuleInstalled(Sys, "PRO") Then
                            g_strAction = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
                        Else
                            g_strAction = Sys.SWServerName & "Reports.aspx?ReportsModule=ORDERS&ActType=RESET&SysRowID=" & R_objSW.DefField("InvoiceID").Value & "&UserString=" & Sys.objSecurity.UserString & ""
                            ' ProjectCode is added only when the CC result for CATEGORYCODE is
                            ' non-empty, and it is URL-encoded because category codes are free
                            ' text.
                            If CC(R_objSW.DefField("CATEGORYCODE").Value).Length > 0 Then
                                g_strAction = g_strAction & "&ProjectCode=" & HttpUtility.UrlEncode(Convert.ToString(R_objSW.DefField("CATEGORYCODE").Value))
                            End If
                            If R_objSW.DefField("CONTACTID").Value > 0 Then
                                g_strAction = g_strAction & "&ContactID=" & R_objSW.DefField("CONTACTID").Value
                            End If
                        End If
                    Case "CMD_PRINT_INVOICE" 'Print Invoice
                        If Not Sys.objSecurity.ValidUser(550) Then
                            g_strAction = "javascript:alert('You do not have Access Rights. \n\nContact your System Administrator.')"
                        ElseIf Not IsModuleInstalled(Sys, "PRO") Then
                            g_strAction = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
                        Else
                            ' Differs from CMD_REPORTS only in the ORDERS-INVOICES module and the
                            ' PRINT=Y flag; the optional project and contact parameters follow the
                            ' same rules.
                            g_strAction = Sys.SWServerName & "Reports.aspx?ReportsModule=ORDERS-INVOICES&ActType=RESET&SysRowID=" & R_objSW.DefField("InvoiceID").Value & "&UserString=" & Sys.objSecurity.UserString & "&PRINT=Y"
                            If CC(R_objSW.DefField("CATEGORYCODE").Value).Length > 0 Then
                                g_strAction = g_strAction & "&ProjectCode=" & HttpUtility.UrlEncode(Convert.ToString(R_objSW.DefField("CATEGORYCODE").Value))
                            End If
                            If R_objSW.DefField("CONTACTID").Value > 0 Then
                                g_strAction = g_strAction & "&ContactID=" & R_objSW.DefField("CONTACTID").Value
                            End If
                        End If
                    Case "CMDPROJECTS" '------------------------------------------------------Project Jump
                        ' The project jump opens the table-81 form at the record whose SysRowID is
                        ' the encoded category code itself, and it passes the same code as a
                        ' new-record default. It opens on UDFTab 5.
                        If Len(Trim(R_objSW.DefField("CategoryCode").Value)) > 0 Then
                            g_strAction = Sys.SWServerName & Sys.WebForm & "?TableNumber=" & ConvertToCS(81) & "&SysRowID=" & HttpUtility.UrlEncode(Convert.ToString(R_objSW.DefField("CategoryCode").Value)) & "&UserString=" & Sys.objSecurity.UserString & "&UDFTab=5&NDFCATEGORYCODE=" & HttpUtility.UrlEncode(Convert.ToString(R_objSW.DefField("CATEGORYCODE").Value))
                            ' Restrictions for table 81 are appended as WHERECLAUSE. Spaces are
                            ' replaced with %20 only on this path, because the part built before
                            ' it has no literal spaces.
                            strRestrictions = GetRecordRestrictions(Sys, 81)
                            If strRestrictions.Length > 0 Then
                                g_strAction = g_strAction & "&WHERECLAUSE=" & strRestrictions
                                g_strAction = Replace(g_strAction, " ", "%20")
                            End If
                        Else
                            g_strAction = "javascript:alert('No Project Selected.')"
                        End If

                    Case "CMDADDORDERSDETAIL" '--------------------------------ADD LINE ITEM
                        ' Opens a blank line-item form for table 63 with the search hidden. The
                        ' new row defaults to this InvoiceID, and the list is restricted to lines
                        ' whose InvoiceID matches.
                        g_strAction = Sys.SWServerName & Sys.WebForm & "?TableNumber=" & ConvertToCS(63) & "&Activity=NEW" & "&HideSearch=Y" & "&NDFINVOICEID=" & R_objSW.DefField("InvoiceID").Value & "&UserString=" & Sys.objSecurity.UserString & "&WHERECLAUSE=Results_OrdersDetail.InvoiceID=" & R_objSW.DefField("InvoiceID").Value
                        ' Only one default is passed: a category code wins over a contact. For
                        ' category "ABC" with ContactID 7, only NDFCATEGORYCODE=ABC is added.
                        ' NDFCONTACTID is used only when there is no category.
                        If CC(R_objSW.DefField("CATEGORYCODE").Value).Length > 0 Then
                            g_strAction = g_strAction & "&NDFCATEGORYCODE=" & HttpUtility.UrlEncode(Convert.ToString(R_objSW.DefField("CATEGORYCODE").Value))
                        ElseIf R_objSW.DefField("CONTACTID").Value > 0 Then
                            g_strAction = g_strAction & "&NDFCONTACTID=" & R_objSW.DefField("CONTACTID").Value
                        End If
                        ' The replacement runs over the whole URL, including any spaces in the
                        ' WHERECLAUSE text.
                        g_strAction = Replace(g_strAction, " ", "%20")

                    Case "CMD_LOAD_BILLABLE_ACTIVITIES"
                        ' Time billing receives the invoice's tax and discount rates as raw field
                        ' values, alongside the contact and invoice ids.
                        g_strAction = Sys.SWServerName & "TimeBilling.aspx?UserString=" & Sys.objSecurity.UserString & "&ContactID=" & R_objSW.DefField("ContactID").Value & "&InvoiceID=" & R_objSW.DefField("InvoiceID").Value & "&TaxRate=" & R_objSW.DefField("TaxRate").Value & "&DiscountRate=" & R_objSW.DefField("DiscountRate").Value
                        g_strAction = "javascript:" & RTWin_Extension & "('" & Replace(g_strAction, " ", "%20") & "', '', 'width=750,height=550,scrollbars,resizable,top=25,left=50,status=1');"

                    Case "CMD_RAPID_ADD"
                        ' Single quotes in the XForms parameters are turned into backticks,
                        ' because the URL is about to be placed inside a single-quoted JS string
                        ' where a stray quote would end the literal.
                        g_strAction = Sys.SWServerName & "InvoiceRapidAdd.aspx?InvoiceID=" & R_objSW.DefField("InvoiceID").Value & "&UserString=" & Sys.objSecurity.UserString & Replace(Sys.WebParent.XFormsParameters, "'", "`")
                        ' The '_top' target makes the rapid-add page replace the whole window
                        ' rather than open a popup.
                        g_strAction = "javascript:" & RTWin_Extension & "('" & Replace(g_strAction, " ", "%20") & "', '_top');"

                    Case "CMD_SIGNATURE"
                        ' type=i marks an invoice signature. The CategoryCode goes through
                        ' UrlEncode directly, without Convert.ToString, so it must be a string
                        ' value.
                        g_strAction = Sys.SWServerName & "SignaturePage.aspx?type=i&id=" & R_objSW.DefField("InvoiceID").Value & "&cid=" & R_objSW.DefField("ContactID").Value & "&cat=" & HttpUtility.UrlEncode(R_objSW.DefField("CategoryCode").Value) & "&UserString=" & Sys.objSecurity.UserString & Replace(Sys.WebParent.XFormsParameters, "'", "`")
                        g_strAction = "javascript:" & RTWin_Extension & "('" & Replace(g_strAction, " ", "%20") & "', '', 'width=700,height=550');"
                End Select
            Case 63 '-----------------------------------------------Orders Detail
                Select Case strColumnName
                    Case "CMDCONTACT"
                        If R_objSW.DefField("ContactID").Value > 0 Then
                            ' Order detail lines jump to the contact with trailing code 11.
                            g_strAction = CustomMenus(Sys, "", 1, GetContactsRowID(Sys, R_objSW.DefField("ContactID").Value), "", 11)
                        Else
                            g_strAction = "javascript:alert('No Contact Selected.')"
                        End If
                    Case "CMDINVOICE" '--------------------------------Jump to the Invoice Header with an existing filter
                        ' The jump opens the parent invoice by row id. When the line has a
                        ' contact, a WHERECLAUSE on Results_Orders.CONTACTID keeps the header list
                        ' to that contact's orders and sets it as a default for new rows.
                        g_strAction = Sys.SWServerName & Sys.WebForm & "?TableNumber=" & ConvertToCS(62) & "&SysRowID=" & GetInvoicesRowID(Sys, R_objSW.DefField("InvoiceID").Value) & "&UserString=" & Sys.objSecurity.UserString & ""
                        If R_objSW.DefField("CONTACTID").Value > 0 Then
                            g_strAction = g_strAction & "&WHERECLAUSE=Results_Orders.CONTACTID=" & R_objSW.DefField("ContactID").Value & "&NDFCONTACTID=" & R_objSW.DefField("ContactID").Value
                        End If
                        g_strAction = Replace(g_strAction, " ", "%20")

                    Case "CMD_REPORT" 'Reports for Orders
                        ' Detail reports use right 555 and are keyed by OrdersDetailID; invoice,
                        ' project and contact are each added only when present.
                        If Not Sys.objSecurity.ValidUser(555) Then
                            g_strAction = "javascript:alert('You do not have Access Rights. \n\nContact your System Administrator.')"
                        ElseIf Not IsModuleInstalled(Sys, "PRO") Then
                            g_strAction = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
                        Else

                            g_strAction = Sys.SWServerName & "Reports.aspx?ReportsModule=ORDERSDETAIL&ActType=RESET&SysRowID=" & R_objSW.DefField("OrdersDetailID").Value & "&UserString=" & Sys.objSecurity.UserString & ""
                            If R_objSW.DefField("INVOICEID").Value > 0 Then
                                g_strAction = g_strAction & "&InvoiceID=" & R_objSW.DefField("INVOICEID").Value
                            End If
                            If CC(R_objSW.DefField("CATEGORYCODE").Value).Length > 0 Then
                                g_strAction = g_strAction & "&ProjectCode=" & HttpUtility.UrlEncode(Convert.ToString(R_objSW.DefField("CATEGORYCODE").Value))
                            End If
                            If R_objSW.DefField("CONTACTID").Value > 0 Then
                                g_strAction = g_strAction & "&ContactID=" & R_objSW.DefField("CONTACTID").Value
                            End If
                        End If
                    Case "PRODUCTCODE"
                        ' A PRODUCTCODE change is a field event rather than a button. It
                        ' recalculates the current detail line in place using the record's own
                        ' Activity, and it leaves g_strAction untouched.
                        RecalcOrdersDetail(Sys, lngTableNumber, False, "PRODUCTCODE", R_objSW, R_objSW.Activity)
                End Select
            Case 26 '--------------------------------------------EXPENSES
                Select Case strColumnName
                    Case "CMDCONTACT" 'Jump to CONTACTS
                        ' When the form runs as a FORMONLY popup, the button submits the opener's
                        ' first form and closes the popup. It tries window.opener, then
                        ' parent.opener, and otherwise just closes the window. This check comes
                        ' before the ContactID test.
                        If CC(GetCgiValue(Sys, "FORMONLY")) = "Y" Then
                            'POPUP WINDOW
                            g_strAction = "javascript:if (window.opener){window.opener.document.forms[0].submit();window.close();} else if (parent.opener){parent.opener.document.forms[0].submit();top.close();}else{top.close();};"
                        ElseIf R_objSW.DefField("ContactID").Value > 0 Then
                            g_strAction = CustomMenus(Sys, "", 1, GetContactsRowID(Sys, R_objSW.DefField("ContactID").Value), "", 4)
                        Else
                            g_strAction = "javascript:alert('No Contact Selected.')"
                        End If
                End Select
            Case 66 'CONTRACTS
                Select Case strColumnName
                    Case "CMDCONTACT" 'Jump to CONTACTS
                        ' Contracts jump to the contact with trailing code 6.
                        If R_objSW.DefField("ContactID").Value > 0 Then
                            g_strAction = CustomMenus(Sys, "", 1, GetContactsRowID(Sys, R_objSW.DefField("ContactID").Value), "", 6)
                        Else
                            g_strAction = "javascript:alert('No Contact Selected.')"
                        End If
                    Case "CMD_OPEN_DOC"
                        ' Len of an empty or Nothing location is 0, so a document with no stored
                        ' location gets the upload message instead of an OpenAttachment call.
                        If Len(R_objSW.DefField("Location").Value) > 0 Then
                            g_strAction = OpenAttachment(Sys, R_objSW.DefField("LocationType").Value, R_objSW.DefField("Location").Value, R_objSW.DefField("DocumentID").Value)
                        Else
                            g_strAction = "javascript:alert('Document needs to be uploaded before it can be opened.')"
                        End If
                    Case "CMD_UPLOAD_DOC"
                        ' Opens the attachments page through RTWin_Extension after calling
                        ' DisableButtons, so the hosting page must define that JS function.
                        g_strAction = Sys.SWServerName & "Attachments.aspx?UserString=" & Sys.objSecurity.UserString
                        g_strAction = "javascript:DisableButtons();" & RTWin_Extension & "('" & g_strAction & "');"

                    Case "CMDPROJECTS" '------------------------------------------------------Project Jump
                        If Len(Trim(R_objSW.DefField("CategoryCode").Value)) > 0 Then
                            ' Same project jump as on orders, except that it opens on UDFTab 4.
                            g_strAction = Sys.SWServerName & Sys.WebForm & "?TableNumber=" & ConvertToCS(81) & "&SysRowID=" & HttpUtility.UrlEncode(Convert.ToString(R_objSW.DefField("CategoryCode").Value)) & "&UserString=" & Sys.objSecurity.UserString & "&UDFTab=4&NDFCATEGORYCODE=" & HttpUtility.UrlEncode(Convert.ToString(R_objSW.DefField("CATEGORYCODE").Value))
                            strRestrictions = GetRecordRestrictions(Sys, 81)
                            If strRestrictions.Length > 0 Then
                                g_strAction = g_strAction & "&WHERECLAUSE=" & strRestrictions
                                g_strAction = Replace(g_strAction, " ", "%20")
                            End If
                        Else
                            g_strAction = "javascript:alert('No Project Selected.')"
                        End If

                End Select

            Case 60  '---------------------------------PRODUCTS
                Select Case strColumnName
                    Case "CMDCONTACT"
                        If R_objSW.DefField("ContactID").Value > 0 Then
                            ' Products jump to the contact with trailing code 13.
                            g_strAction = CustomMenus(Sys, "", 1, GetContactsRowID(Sys, R_objSW.DefField("ContactID").Value), "", 13)
                        Else
                            g_strAction = "javascript:alert('No Contact Selected.')"
                        End If

                    Case "CMD_REPORTS" 'Reports for Products
                        If Not Sys.objSecurity.ValidUser(570) Then
                            g_strAction = "javascript:alert('You do not have Access Rights. \n\nContact your System Administrator.')"
                        ElseIf Not IsModuleInstalled(Sys, "PRO") Then
                            g_strAction = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
                        Else
                            ' For products the report row id is the URL-encoded ProductCode, not a
                            ' numeric id, and only ContactID is optional here.
                            g_strAction = Sys.SWServerName & "Reports.aspx?ReportsModule=PRODUCTS&ActType=RESET&SysRowID=" & HttpUtility.UrlEncode(R_objSW.DefField("ProductCode").Value) & "&UserString=" & Sys.objSecurity.UserString & ""
                            If R_objSW.DefField("CONTACTID").Value > 0 Then
                                g_strAction = g_strAction & "&ContactID=" & R_objSW.DefField("CONTACTID").Value
                            End If
                        End If
                End Select

            Case 59 '------------------------EXPENSE
                Select Case strColumnName
                    Case "CMDCONTACT"
                        If R_objSW.DefField("ContactID").Value > 0 Then
                            ' Table 59 jumps to the contact with trailing code 14 and checks
                            ' reports against right 565, with ExpenseID as the row id.
                            g_strAction = CustomMenus(Sys, "", 1, GetContactsRowID(Sys, R_objSW.DefField("ContactID").Value), "", 14)
                        Else
                            g_strAction = "javascript:alert('No Contact Selected.')"
                        End If
                    Case "CMD_REPORTS"
                        If Not Sys.objSecurity.ValidUser(565) Then
                            g_strAction = "javascript:alert('You do not have Access Rights. \n\nContact your System Administrator.')"
                        ElseIf Not IsModuleInstalled(Sys, "PRO") Then
                            g_strAction = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
                        Else
                            g_strAction = Sys.SWServerName & "Reports.aspx?ReportsModule=EXPENSES&ActType=RESET&SysRowID=" & R_objSW.DefField("ExpenseID").Value & "&UserString=" & Sys.objSecurity.UserString & ""
                            If R_objSW.DefField("CONTACTID").Value > 0 Then
                                g_strAction = g_strAction & "&ContactID=" & R_objSW.DefField("CONTACTID").Value
                            End If
                        End If
                End Select

            Case 73 '----------------------------------DOCUMENT MANAGEMENT
                Select Case strColumnName
                    Case "CMD_LINK_ATTACHMENT"
                        ' This rights check passes a menu caption string instead of a right
                        ' number.
                        If Not Sys.objSecurity.ValidUser("&Documents Management") Then
                            g_strAction = "javascript:alert('You do not have Access Rights. \n\nContact your System Administrator.')"
                        Else
                            ' Opens the table-66 form as a bare FormOnly view. SysRowID is added
                            ' only for a positive DocumentID, so without one the form opens with
                            ' no row selected.
                            g_strAction = Sys.SWServerName & Sys.WebForm & "?TableNumber=" & ConvertToCS(66) & "&UserString=" & Sys.objSecurity.UserString & "&FormOnly=Y"

                            If R_objSW.DefField("DocumentID").Value > 0 Then
                                g_strAction = g_strAction & "&SysRowID=" & R_objSW.DefField("DocumentID").Value
                            End If

                            If blnButtonView Then g_strAction = g_strAction & "&ViewOnly=Y"
                        End If

                    Case "CMD_COLORSELECT"

                End Select
            Case 81 'JOBS
                Select Case strColumnName
                    Case "CMD_REPORTS"
                        ' Job reports use right 997 and the job's Code, URL-encoded, as the row
                        ' id.
                        If Not Sys.objSecurity.ValidUser(997) Then
                            g_strAction = "javascript:alert('You do not have Access Rights. \n\nContact your System Administrator.')"
                        ElseIf Not IsModuleInstalled(Sys, "PRO") Then
                            g_strAction = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
                        Else
                            g_strAction = Sys.SWServerName & "Reports.aspx?ReportsModule=PROJECTS&ActType=RESET&SysRowID=" & HttpUtility.UrlEncode(Convert.ToString(R_objSW.DefField("Code").Value)) & "&UserString=" & Sys.objSecurity.UserString & ""
                            If R_objSW.DefField("CONTACTID").Value > 0 Then
                                g_strAction = g_strAction & "&ContactID=" & R_objSW.DefField("CONTACTID").Value
                            End If
                        End If

                    Case "CMD_ADDEDIT_CONTACT"
                        If Sys.objSecurity.ValidUser(110, blnButtonView) Then
                            ' The contact form is filtered by ContactID and opens on the
                            ' configured contact drill-down tab.
                            g_strAction = Sys.SWServerName & Sys.WebForm & "?TableNumber=" & ConvertToCS(64) & "&WhereClause=Results_Contacts.ContactID=" & R_objSW.DefField("ContactID").Value & "&UserString=" & Sys.objSecurity.UserString & "&UDFTab=" & strContactsDrillDown & "&FormOnly=Y"
                            ' Only a ContactID of exactly zero switches the form to adding a new
                            ' contact.
                            If R_objSW.DefField("ContactID").Value = 0 Then
                                'Adding a new record
                                g_strAction = g_strAction & "&Activity=NEW"
                            End If
                            If blnButtonView Then g_strAction = g_strAction & "&ViewOnly=Y"
                        Else
                            g_strAction = "javascript:alert('You do not have Access Rights. \n\nContact your System Administrator.')"
                        End If

                    Case "CMD_NOTES_DATE"
                        ' The notes-by-date view comes from CustomMenus with menu 49 and the job
                        ' Code. It is then forced to UDFTab 7 with no activity and DT=Date.
                        g_strAction = CustomMenus(Sys, "", 49, R_objSW.DefField("Code").Value) & "&UDFTab=7&Activity=NOACT&DT=Date"

                    Case "CMD_NOTES_TIME"
                        'HTML Date/time Entry
                        g_strAction = "javascript:var now = new Date();var dateTime = (now.getMonth() + 1) + '/' + now.getDate() + '/' + now.getFullYear() + '  ' + now.toLocaleTimeString();var dateTimeStamp = dateTime + ' ( ' + document.getElementById('LBL_USERID').innerHTML + ') - '; document.getElementById('SW1188').value = dateTimeStamp + '\r\n\r\n' + document.getElementById('SW1188').value; document.getElementById('SW1188').setSelectionRange(dateTimeStamp.length,dateTimeStamp.length); "
                    Case "CMDCONTACT"
                        If R_objSW.DefField("ContactID").Value > 0 Then
                            ' Jobs jump to the contact with trailing code 2.
                            g_strAction = CustomMenus(Sys, "", 1, GetContactsRowID(Sys, R_objSW.DefField("ContactID").Value), "", 2)
                        Else
                            g_strAction = "javascript:alert('No Contact Selected.')"
                        End If
                    Case "CMDEVENT"
                        ' The AutoEvent popup (400 by 200) receives the job Code as CategoryCode
                        ' together with the job's ContactID.
                        g_strAction = Sys.SWServerName & "AutoEvent.aspx?CategoryCode=" & HttpUtility.UrlEncode(Convert.ToString(R_objSW.DefField("Code").Value)) & "&ContactID=" & R_objSW.DefField("ContactID").Value & "&UserString=" & Sys.objSecurity.UserString
                        g_strAction = "javascript:" & RTWin_Extension & "('" & Replace(g_strAction, " ", "%20") & "', '', 'width=400,height=200,top=10,left=10');"
                    Case "CMDNAMEDDROPDOWN"
                        'Popup window to chose from the dropdown by searching the name.
                        g_strAction = Sys.SWServerName & "NamedSearch.aspx?TableNumber=" & ConvertToCS(81) & "&UserString=" & Sys.objSecurity.UserString & "&QBRedirect=" & ConvertToCS(81)
                        g_strAction = "javascript:" & RTWin_Extension & "('" & Replace(g_strAction, " ", "%20") & "', '', 'width=500,height=200,status=1');"
                End Select
            Case 121 'EVENTS
                Select Case strColumnName
                    Case "CMDEVENT"
                        ' An event row opens the form of table 120 at its EventID.
                        g_strAction = Sys.SWServerName & Sys.WebForm & "?TableNumber=" & ConvertToCS(120) & "&SysRowID=" & R_objSW.DefField("EventID").Value & "&UserString=" & Sys.objSecurity.UserString
                End Select
            Case 137 '------------------------------------------Proposals
                Select Case strColumnName
                    Case "CMDRETURN"
                        ' The base filter is the ContactID when it is positive, otherwise the
                        ' quoted CategoryCode. If neither is set it stays empty. For ContactID 12
                        ' it becomes "Results_Activities.CONTACTID=12".
                        If R_objSW.DefField("ContactID").Value > 0 Then
                            strRestrictions = "Results_Activities.CONTACTID=" & R_objSW.DefField("ContactID").Value
                        ElseIf Len(Trim(R_objSW.DefField("CategoryCode").Value)) > 0 Then
                            strRestrictions = "Results_Activities.CategoryCode='" & R_objSW.DefField("CategoryCode").Value & "'"
                        End If

                        ' GetRecordRestrictions for the activities table receives the base filter,
                        ' and its return value replaces strRestrictions entirely.
                        strRestrictions = GetRecordRestrictions(Sys, 57, , strRestrictions)
                        If strRestrictions.Length > 0 Then
                            ' Only a non-empty result becomes a WHERECLAUSE parameter, so with no
                            ' filter the menu URL is used bare.
                            strRestrictions = "&WHERECLAUSE=" & strRestrictions
                            strRestrictions = Replace(strRestrictions, " ", "%20")
                        End If
                        ' The menu-47 link is keyed by the ACTIVITYID with trailing code 4. The
                        ' optional WHERECLAUSE is appended before a final pass over the whole URL.
                        g_strAction = CustomMenus(Sys, "", 47, R_objSW.DefField("ACTIVITYID").Value, "", 4) & strRestrictions
                        g_strAction = Replace(g_strAction, " ", "%20")

                    Case "PRODUCTCODE"
                        ' A product change on a proposal recalculates through the same routine as
                        ' order detail lines, with this table number passed through.
                        RecalcOrdersDetail(Sys, lngTableNumber, False, "PRODUCTCODE", R_objSW, R_objSW.Activity)

                End Select
            Case 107 '-------------------------------------------------------oppurtunities
                Select Case strColumnName
                    Case "CMD_NOTES_DATE"
                        ' Notes-by-date for opportunities uses ActType=NOACT and UDFTab 7. The
                        ' project version below uses Activity=NOACT and UDFTab 6. The Code is
                        ' URL-encoded inside a quoted WHERE value.
                        g_strAction = Sys.SWServerName & "Results.aspx?TableNumber=" & ConvertToCS(107) & "&WhereClause=(Results_Projects.Code='" & HttpUtility.UrlEncode(R_objSW.DefField("Code").Value) & "')&UserString=" & Sys.objSecurity.UserString & "&ActType=NOACT&FormOnly=Y&UDFTab=7&DT=Date"

                    Case "CMD_NOTES_TIME"
                        'HTML Date/time Entry
                        g_strAction = "javascript:var now = new Date();var dateTime = (now.getMonth() + 1) + '/' + now.getDate() + '/' + now.getFullYear() + '  ' + now.toLocaleTimeString();var dateTimeStamp = dateTime + ' ( ' + document.getElementById('LBL_USERID').innerHTML + ') - '; document.getElementById('SW1188').value = dateTimeStamp + '\r\n\r\n' + document.getElementById('SW1188').value; document.getElementById('SW1188').setSelectionRange(dateTimeStamp.length,dateTimeStamp.length); "

                    Case "CMD_REPORTS"
                        ' Opportunities, quotes, proposals and purchase orders all check reports
                        ' and prints against right 1066.
                        If Not Sys.objSecurity.ValidUser(1066) Then
                            g_strAction = "javascript:alert('You do not have Access Rights. \n\nContact your System Administrator.')"
                        ElseIf Not IsModuleInstalled(Sys, "PRO") Then
                            g_strAction = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
                        Else
                            g_strAction = Sys.SWServerName & "Reports.aspx?ReportsModule=SALES-OPPORTUNITIES&ActType=RESET&SysRowID=" & HttpUtility.UrlEncode(Convert.ToString(R_objSW.DefField("Code").Value)) & "&UserString=" & Sys.objSecurity.UserString & ""
                            If R_objSW.DefField("CONTACTID").Value > 0 Then
                                g_strAction = g_strAction & "&ContactID=" & R_objSW.DefField("CONTACTID").Value
                            End If
                            ' Opportunity reports are the only ones here that can also pass an
                            ' AssociateID.
                            If R_objSW.DefField("ASSOCIATEID").Value > 0 Then
                                g_strAction = g_strAction & "&AssociateID=" & R_objSW.DefField("ASSOCIATEID").Value
                            End If
                        End If

                    Case "CMDEVENT"
                        g_strAction = Sys.SWServerName & "AutoEvent.aspx?CategoryCode=" & HttpUtility.UrlEncode(Convert.ToString(R_objSW.DefField("Code").Value)) & "&ContactID=" & R_objSW.DefField("ContactID").Value & "&UserString=" & Sys.objSecurity.UserString
                        g_strAction = "javascript:" & RTWin_Extension & "('" & Replace(g_strAction, " ", "%20") & "', '', 'width=400,height=200,top=10,left=10');"

                    Case "TABSUBMISSION"
                        'Tab the focus to the Control of interest.
                        g_intCurrentProjectTab = R_objSW.DefField("TABSUBMISSION").Value

                    Case "CMD_OPEN_CONTACT"
                        If Sys.objSecurity.ValidUser(110, blnButtonView) Then
                            ' When there is no contact, nothing is assigned and g_strAction keeps
                            ' its incoming value; there is no alert on this path.
                            If R_objSW.DefField("ContactID").Value > 0 Then
                                g_strAction = Sys.SWServerName & Sys.WebForm & "?TableNumber=" & ConvertToCS(64) & "&WhereClause=Results_Contacts.ContactID=" & R_objSW.DefField("ContactID").Value & "&UserString=" & Sys.objSecurity.UserString & "&UDFTab=" & strContactsDrillDown & "&FormOnly=Y"
                                If blnButtonView Then g_strAction = g_strAction & "&ViewOnly=Y"
                            End If
                        Else
                            g_strAction = "javascript:alert('You do not have Access Rights. \n\nContact your System Administrator.')"
                        End If

                    Case "CMD_OPEN_ASSOCIATE"
                        If Sys.objSecurity.ValidUser(110, blnButtonView) Then
                            If R_objSW.DefField("AssociateID").Value > 0 Then
                                ' The associate form gets the id twice, as SysRowID and in the
                                ' WhereClause. It also gets the ContactID as a default for new
                                ' rows.
                                g_strAction = Sys.SWServerName & Sys.WebForm & "?TableNumber=" & ConvertToCS(65) & "&SysRowID=" & R_objSW.DefField("AssociateID").Value & _
                                    "&WhereClause=Results_ContactAssociates.AssociateID=" & R_objSW.DefField("AssociateID").Value & _
                                    "&UserString=" & Sys.objSecurity.UserString & "&NDFContactID=" & R_objSW.DefField("ContactID").Value & "&FormOnly=Y"
                                If blnButtonView Then g_strAction = g_strAction & "&ViewOnly=Y"
                            End If
                        Else
                            g_strAction = "javascript:alert('You do not have Access Rights. \n\nContact your System Administrator.')"
                        End If

                End Select
            Case 109 '------------------------------------------Quotes
                Select Case strColumnName
                    Case "CONTACTID"
                        ' The contact change on a quote triggers BeforeNewQuote only for an ADD or
                        ' NEW record with a positive ContactID. The test reads Fields rather than
                        ' DefField.
                        If (R_objSW.Activity = "ADD" Or R_objSW.Activity = "NEW") And R_objSW.Fields("ContactID").Value > 0 Then
                            BeforeNewQuote(Sys, R_objSW, lngTableNumber)
                        End If

                    Case "CMD_RAPID_ADD"
                        g_strAction = Sys.SWServerName & "QuoteRapidAdd.aspx?QuoteID=" & R_objSW.DefField("QuoteID").Value & "&UserString=" & Sys.objSecurity.UserString & Replace(Sys.WebParent.XFormsParameters, "'", "`")
                        g_strAction = "javascript:" & RTWin_Extension & "('" & Replace(g_strAction, " ", "%20") & "', '_top');"

                    Case "CMD_EDIT_CONTACT"
                        If Sys.objSecurity.ValidUser(110, blnButtonView) Then
                            ' Same as the job contact button, but without the UDFTab drill-down
                            ' parameter.
                            g_strAction = Sys.SWServerName & Sys.WebForm & "?TableNumber=" & ConvertToCS(64) & "&WhereClause=Results_Contacts.ContactID=" & R_objSW.DefField("ContactID").Value & "&UserString=" & Sys.objSecurity.UserString & "&FormOnly=Y"
                            If R_objSW.DefField("ContactID").Value = 0 Then
                                'Adding a new record
                                g_strAction = g_strAction & "&Activity=NEW"
                            End If
                            If blnButtonView Then g_strAction = g_strAction & "&ViewOnly=Y"
                        Else
                            g_strAction = "javascript:alert('You do not have Access Rights. \n\nContact your System Administrator.')"
                        End If

                    Case "CMD_REPORTS"
                        If Not Sys.objSecurity.ValidUser(1066) Then
                            g_strAction = "javascript:alert('You do not have Access Rights. \n\nContact your System Administrator.')"
                        ElseIf Not IsModuleInstalled(Sys, "PRO") Then
                            g_strAction = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
                        Else
                            g_strAction = Sys.SWServerName & "Reports.aspx?ReportsModule=QUOTES&ActType=RESET&SysRowID=" & R_objSW.DefField("QuoteID").Value & "&UserString=" & Sys.objSecurity.UserString & ""
                            If R_objSW.DefField("CONTACTID").Value > 0 Then
                                g_strAction = g_strAction & "&ContactID=" & R_objSW.DefField("CONTACTID").Value
                            End If
                            If CC(R_objSW.DefField("CATEGORYCODE").Value).Length > 0 Then
                                g_strAction = g_strAction & "&ProjectCode=" & HttpUtility.UrlEncode(Convert.ToString(R_objSW.DefField("CATEGORYCODE").Value))
                            End If
                        End If

                    Case "CMD_EDIT_PROJECT"


                    Case "CMD_EDIT_ASSOCIATE"
                        ' AttachAssociate receives the raw table number and the quote's ContactID,
                        ' and opens through RTWin_Extension with no window features.
                        g_strAction = Sys.SWServerName & "AttachAssociate.aspx?contactID=" & R_objSW.DefField("ContactID").Value & "&TableNumber=" & lngTableNumber
                        g_strAction = "javascript:" & RTWin_Extension & "('" & Replace(g_strAction, " ", "%20") & "');"

                    Case "CMD_CONVERT2INVOICE"
                        ' Conversion replaces the whole window ('_top') and carries the XForms
                        ' parameters with quotes swapped for backticks, as for rapid add.
                        g_strAction = Sys.SWServerName & "ConvertToInvoice.aspx?QuoteID=" & R_objSW.DefField("QuoteID").Value & "&UserString=" & Sys.objSecurity.UserString & Replace(Sys.WebParent.XFormsParameters, "'", "`")
                        g_strAction = "javascript:" & RTWin_Extension & "('" & Replace(g_strAction, " ", "%20") & "', '_top');"


                    Case "CMD_PRINT_QUOTE"
                        If Not Sys.objSecurity.ValidUser(1066) Then
                            g_strAction = "javascript:alert('You do not have Access Rights. \n\nContact your System Administrator.')"
                        ElseIf Not IsModuleInstalled(Sys, "PRO") Then
                            g_strAction = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
                        Else
                            ' Quote printing uses the QUOTES_PRINT module with the same optional
                            ' contact and project code as the quote report.
                            g_strAction = Sys.SWServerName & "Reports.aspx?ReportsModule=QUOTES_PRINT&ActType=RESET&SysRowID=" & R_objSW.DefField("QuoteID").Value & "&UserString=" & Sys.objSecurity.UserString & ""
                            If R_objSW.DefField("CONTACTID").Value > 0 Then
                                g_strAction = g_strAction & "&ContactID=" & R_objSW.DefField("CONTACTID").Value
                            End If
                            If CC(R_objSW.DefField("CATEGORYCODE").Value).Length > 0 Then
                                g_strAction = g_strAction & "&ProjectCode=" & HttpUtility.UrlEncode(Convert.ToString(R_objSW.DefField("CATEGORYCODE").Value))
                            End If
                        End If

                    Case "CMD_CONVERT2PO"

                End Select

            Case 108 '---------------------------------------------------Quotes Detail
                Select Case strColumnName
                    Case "PRODUCTCODE"
                        ' Quote detail recalculation takes the table number as its last argument,
                        ' while order detail takes it second.
                        RecalcQuotesDetail(Sys, False, "PRODUCTCODE", R_objSW, R_objSW.Activity, lngTableNumber)
                End Select

            Case 138 '-------------------------------------------------PROPOSALS DETAIL
                Select Case strColumnName
                    Case "PRODUCTCODE"
                        ' Proposal detail lines also pass the line's ContactID to the
                        ' recalculation.
                        RecalcSalesOrdersDetail(Sys, False, "PRODUCTCODE", R_objSW, R_objSW.Activity, lngTableNumber, R_objSW.DefField("ContactID").Value)
                End Select
            Case 142 '----------------------------------------------Projects
                Select Case strColumnName
                    Case "CONTACTID"
                        ' Picking a client refreshes its label: a single space when ContactID is
                        ' 0, otherwise a lookup filtered by the field's own DefWhereClause. Each
                        ' edited field is flagged Changed.
                        R_objSW.DefField("LBL_LINK_CLIENT").Value = IIf(R_objSW.DefField("ContactID").Value = 0, " ", Lookup_Label_Info(Sys, "CONTACT", "NAME_ONLY", R_objSW.DefField("ContactID").Value, R_objSW.DefField("ContactID").DefWhereClause))
                        R_objSW.DefField("LBL_LINK_CLIENT").Changed = True
                        ' Any contact change always clears the associate and its label, so an
                        ' associate picked under the previous contact is not kept.
                        R_objSW.DefField("ASSOCIATEID").Value = 0
                        R_objSW.DefField("ASSOCIATEID").Changed = True
                        R_objSW.DefField("LBL_LINK_ASSOCIATE").Value = ""
                        R_objSW.DefField("LBL_LINK_ASSOCIATE").Changed = True
                    Case "ASSOCIATEID"
                        If R_objSW.DefField("ASSOCIATEID").Value > 0 Then
                            ' Associate labels are looked up only for a positive id; the associate
                            ' lookup passes no where clause.
                            R_objSW.DefField("LBL_LINK_ASSOCIATE").Value = Lookup_Label_Info(Sys, "ASSOCIATE", "NAME_ONLY", R_objSW.DefField("AssociateID").Value)
                            R_objSW.DefField("LBL_LINK_ASSOCIATE").Changed = True
                        Else
                            R_objSW.DefField("LBL_LINK_ASSOCIATE").Value = ""
                            R_objSW.DefField("LBL_LINK_ASSOCIATE").Changed = True
                        End If

                    Case "CMDEVENT"
                        g_strAction = Sys.SWServerName & "AutoEvent.aspx?CategoryCode=" & HttpUtility.UrlEncode(Convert.ToString(R_objSW.DefField("Code").Value)) & "&ContactID=" & R_objSW.DefField("ContactID").Value & "&UserString=" & Sys.objSecurity.UserString
                        g_strAction = "javascript:" & RTWin_Extension & "('" & Replace(g_strAction, " ", "%20") & "', '', 'width=400,height=200,top=10,left=10');"
                    Case "CMD_REPORTS"
                        If Not Sys.objSecurity.ValidUser(997) Then
                            g_strAction = "javascript:alert('You do not have Access Rights. \n\nContact your System Administrator.')"
                        ElseIf Not IsModuleInstalled(Sys, "PRO") Then
                            g_strAction = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
                        Else
                            ' Projects reuse the PROJECTS report module and right 997, the same as
                            ' jobs.
                            g_strAction = Sys.SWServerName & "Reports.aspx?ReportsModule=PROJECTS&ActType=RESET&SysRowID=" & HttpUtility.UrlEncode(Convert.ToString(R_objSW.DefField("Code").Value)) & "&UserString=" & Sys.objSecurity.UserString & ""
                            If R_objSW.DefField("CONTACTID").Value > 0 Then
                                g_strAction = g_strAction & "&ContactID=" & R_objSW.DefField("CONTACTID").Value
                            End If
                        End If

                    Case "CMD_NOTES_DATE"
                        ' Notes-by-date for projects opens the Results page filtered to this
                        ' project's Code, on tab 6.
                        g_strAction = Sys.SWServerName & "Results.aspx?TableNumber=" & ConvertToCS(142) & "&WhereClause=(Results_Projects.Code='" & HttpUtility.UrlEncode(R_objSW.DefField("Code").Value) & "')&UserString=" & Sys.objSecurity.UserString & "&UDFTab=6&FormOnly=Y&Activity=NOACT&DT=Date"

                    Case "CMD_NOTES_TIME"
                        'HTML Date/time Entry
                        g_strAction = "javascript:var now = new Date();var dateTime = (now.getMonth() + 1) + '/' + now.getDate() + '/' + now.getFullYear() + '  ' + now.toLocaleTimeString();var dateTimeStamp = dateTime + ' ( ' + document.getElementById('LBL_USERID').innerHTML + ') - '; document.getElementById('SW1188').value = dateTimeStamp + '\r\n\r\n' + document.getElementById('SW1188').value; document.getElementById('SW1188').setSelectionRange(dateTimeStamp.length,dateTimeStamp.length); "

                    Case "CMD_OPEN_CONTACT"
                        If Sys.objSecurity.ValidUser(110, blnButtonView) Then
                            If R_objSW.DefField("ContactID").Value > 0 Then
                                ' Contact and associate buttons on projects follow the same rules
                                ' as on opportunities: nothing is set when the id is not positive.
                                g_strAction = Sys.SWServerName & Sys.WebForm & "?TableNumber=" & ConvertToCS(64) & "&WhereClause=Results_Contacts.ContactID=" & R_objSW.DefField("ContactID").Value & "&UserString=" & Sys.objSecurity.UserString & "&UDFTab=" & strContactsDrillDown & "&FormOnly=Y"
                                If blnButtonView Then g_strAction = g_strAction & "&ViewOnly=Y"
                            End If
                        Else
                            g_strAction = "javascript:alert('You do not have Access Rights. \n\nContact your System Administrator.')"
                        End If

                    Case "CMD_OPEN_ASSOCIATE"
                        If Sys.objSecurity.ValidUser(110, blnButtonView) Then
                            If R_objSW.DefField("AssociateID").Value > 0 Then
                                g_strAction = Sys.SWServerName & Sys.WebForm & "?TableNumber=" & ConvertToCS(65) & "&SysRowID=" & R_objSW.DefField("AssociateID").Value & _
                                    "&WhereClause=Results_ContactAssociates.AssociateID=" & R_objSW.DefField("AssociateID").Value & _
                                    "&UserString=" & Sys.objSecurity.UserString & "&NDFContactID=" & R_objSW.DefField("ContactID").Value & "&FormOnly=Y"
                                If blnButtonView Then g_strAction = g_strAction & "&ViewOnly=Y"
                            End If
                        Else
                            g_strAction = "javascript:alert('You do not have Access Rights. \n\nContact your System Administrator.')"
                        End If

                End Select

            Case 502 '--------------------CLIENT IN A QUOTE
                Select Case strColumnName
                    Case "CMD_OPEN_RELATED_CONTACT"
                        ' The client-in-quote button takes its action entirely from
                        ' LoadRelatedContact.
                        g_strAction = LoadRelatedContact(Sys, R_objSW)
                End Select

            Case 503 '--------------------------------------------PROPOSALS
                Select Case strColumnName
                    Case "CONTACTID"
                        ' On proposals any contact change runs DefaultSalesOrders, with no check
                        ' on Activity or on the id, unlike quotes.
                        DefaultSalesOrders(Sys, R_objSW, lngTableNumber)

                    Case "CMD_RAPID_ADD"
                        g_strAction = Sys.SWServerName & "SalesOrderRapidAdd.aspx?SalesOrderID=" & R_objSW.DefField("SalesOrderID").Value & "&UserString=" & Sys.objSecurity.UserString & Replace(Sys.WebParent.XFormsParameters, "'", "`")
                        g_strAction = "javascript:" & RTWin_Extension & "('" & Replace(g_strAction, " ", "%20") & "', '_top');"

                    Case "CMD_PRINT_SALESORDER"
                        If Not Sys.objSecurity.ValidUser(1066) Then
                            g_strAction = "javascript:alert('You do not have Access Rights. \n\nContact your System Administrator.')"
                        ElseIf Not IsModuleInstalled(Sys, "PRO") Then
                            g_strAction = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
                        Else
                            g_strAction = Sys.SWServerName & "Reports.aspx?ReportsModule=SALESORDER_PRINT&ActType=RESET&SysRowID=" & R_objSW.DefField("SalesOrderID").Value & "&UserString=" & Sys.objSecurity.UserString & ""
                            If R_objSW.DefField("CONTACTID").Value > 0 Then
                                g_strAction = g_strAction & "&ContactID=" & R_objSW.DefField("CONTACTID").Value
                            End If
                        End If

                    Case "CMD_SIGNATURE"
                        ' type=so marks a sales-order signature, keyed by SalesOrderID.
                        g_strAction = Sys.SWServerName & "SignaturePage.aspx?type=so&id=" & R_objSW.DefField("SalesOrderID").Value & "&cid=" & R_objSW.DefField("ContactID").Value & "&cat=" & HttpUtility.UrlEncode(R_objSW.DefField("CategoryCode").Value) & "&UserString=" & Sys.objSecurity.UserString & Replace(Sys.WebParent.XFormsParameters, "'", "`")
                        g_strAction = "javascript:" & RTWin_Extension & "('" & Replace(g_strAction, " ", "%20") & "', '', 'width=700,height=550');"

                    Case "CMD_CONVERTORDER2INVOICE"
                        ' Sales-order conversion opens ConvertSalesOrderToInvoice in the top
                        ' window, following the same quote-escaping rule.
                        g_strAction = Sys.SWServerName & "ConvertSalesOrderToInvoice.aspx?SalesOrderID=" & R_objSW.DefField("SalesOrderID").Value & "&UserString=" & Sys.objSecurity.UserString & Replace(Sys.WebParent.XFormsParameters, "'", "`")
                        g_strAction = "javascript:" & RTWin_Extension & "('" & Replace(g_strAction, " ", "%20") & "', '_top');"

                End Select


            Case 126 '--------------------------------------------Purchase Orders
                Select Case strColumnName
                    Case "CONTACTID"
                        ' A contact change on a purchase order runs DefaultPurchaseOrders
                        ' unconditionally, like the proposal branch.
                        DefaultPurchaseOrders(Sys, R_objSW, lngTableNumber)

                    Case "CMD_RAPID_ADD"
                        g_strAction = Sys.SWServerName & "PurchaseOrderRapidAdd.aspx?PurchaseOrderID=" & R_objSW.DefField("PurchaseOrderID").Value & "&UserString=" & Sys.objSecurity.UserString & Replace(Sys.WebParent.XFormsParameters, "'", "`")
                        g_strAction = "javascript:" & RTWin_Extension & "('" & Replace(g_strAction, " ", "%20") & "', '_top');"

                    Case "CMD_PRINT_PO"
                        If Not Sys.objSecurity.ValidUser(1066) Then
                            g_strAction = "javascript:alert('You do not have Access Rights. \n\nContact your System Administrator.')"
                        ElseIf Not IsModuleInstalled(Sys, "PRO") Then
                            g_strAction = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
                        Else
                            ' Purchase-order printing adds the contact only when it is positive
                            ' and never adds a project code.
                            g_strAction = Sys.SWServerName & "Reports.aspx?ReportsModule=PURCHASEORDER_PRINT&ActType=RESET&SysRowID=" & R_objSW.DefField("PurchaseOrderID").Value & "&UserString=" & Sys.objSecurity.UserString & ""
                            If R_objSW.DefField("CONTACTID").Value > 0 Then
                                g_strAction = g_strAction & "&ContactID=" & R_objSW.DefField("CONTACTID").Value
                            End If
                        End If
                End Select

            Case 140 '-----------------------------------------------Purchase Detail
                Select Case strColumnName
                    Case "PRODUCTCODE"
                        ' Purchase detail recalculation also receives the line's ContactID after
                        ' the table number.
                        RecalcPurchaseOrdersDetail(Sys, False, "PRODUCTCODE", R_objSW, R_objSW.Activity, lngTableNumber, R_objSW.DefField("ContactID").Value)
                End Select

        End Select
    End Sub
#End Region
End Module
