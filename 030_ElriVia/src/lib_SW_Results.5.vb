' Turns a click on a named button of a record form into the action the browser should take. The
' result comes back through the ByRef g_strAction as a javascript: script, a mailto: address or a
' server page URL. SWButtonClick first handles CMDRETURN for every table, then dispatches on the
' table number and the button column; both blocks write the same variable, so a later assignment
' replaces an earlier one. Navigation targets are built from Sys.SWServerName, Sys.WebForm and
' Sys.objSecurity.UserString, with ids read from the current record in R_objSW and context values
' such as NDFCONTACTID copied forward from the current request. Restricted buttons check
' Sys.objSecurity.ValidUser, and report buttons also check IsModuleInstalled; a failed check
' returns an alert script instead of a link.
Imports ElriVia.SecurityHTML
Imports CommonSystem
Imports CommonDBLayer
Imports System.Web
Imports WebPlanner


Partial Module Lib_SW_Results

    '************************************************************************************************
    '***********************DEFINE ALL THE SERVER WAM'S FUNTION HERE*********************************
    '************************************************************************************************
    '**************************ACTIVITY WAM BEGIN FIELD COMMENTS, HERE*******************************

    Public Sub SWButtonClick(ByRef Sys As clsSystem, ByVal lngTableNumber As Long, ByVal strColumnName As String, ByRef R_objSW As Object, ByRef r_strWhereClause As String, ByRef g_strAction As String, Optional ByVal v_varTag As Object = Nothing, Optional ByRef r_blnRefresh As Boolean = False)
        ' Starts False. In the add/edit cases it is handed to ValidUser together with the function
        ' being checked and read right after that call, so when it holds True the target form is
        ' opened with ViewOnly=Y appended.
        Dim blnViewOnly As Boolean
        Dim strActivityTab As String = "1" ' Activity defaults to Tab 1.  It may change, below.
        ' Tab number sent as UDFTab when an add/edit contact button opens the Contacts form. It
        ' stays "1" unless the configuration check below supplies a value greater than zero.
        Dim strContactTab As String = "1"
        ' Holds the record restriction text returned by GetRecordRestrictions in the project and
        ' contact navigation cases. An empty result means no WHERECLAUSE is appended and the URL
        ' is left as built.
        Dim strWhere As String = ""

        ' Only a configured value that passes the greater-than-zero test replaces the default, so
        ' a zero or negative setting keeps tab "1". The setting is read a second time to copy its
        ' own text into the variable.
        If Utility.NC(Sys.Value("CFG_DEFAULTACTIVITYTAB")) > 0 Then
            strActivityTab = CStr(Sys.Value("CFG_DEFAULTACTIVITYTAB"))  'check config tables for tab to configure as default initial activity tab
        End If
        ' Same rule for the contact tab. For example, a CFG_DEFAULTCONTACTTAB of 3 makes the
        ' add/edit contact buttons send UDFTab=3, while a setting of 0 leaves UDFTab=1.
        If Utility.NC(Sys.Value("CFG_DEFAULTCONTACTTAB")) > 0 Then
            strContactTab = CStr(Sys.Value("CFG_DEFAULTCONTACTTAB"))  'check config tables for tab to configure as default initial contact tab
        End If
        ' Upper-casing the column name lets CMDRETURN match in any letter case. This block runs
        ' for every table before the table-specific block, so a table case that also handles
        ' CMDRETURN, as table 74 does, overwrites what is built here.
        Select Case strColumnName.ToUpper
            Case "CMDRETURN"
                ' On the Activities table the button's current value decides the target. When it
                ' reads exactly "Return to WAM", the activities page is reloaded in place of the
                ' whole window instead of closing a popup.
                If lngTableNumber = 57 And R_objSW("CMDReturn").Value = "Return to WAM" Then
                    ' The _top target replaces the full browser window, frames included, with the
                    ' activities page for the same user string.
                    g_strAction = "javascript:window.open('" & Sys.SWServerName & "WAMActivities.aspx?UserString=" & Sys.objSecurity.UserString & "', '_top');"
                Else
                    ' Closes a popup after making the window that opened it post its first form,
                    ' so that window refreshes. It tries window.opener first, then parent.opener
                    ' for a popup shown inside a frame, and when neither exists it simply closes
                    ' the top window.
                    g_strAction = "javascript:if (window.opener){window.opener.document.forms[0].submit();window.close();} else if (parent.opener) {parent.opener.document.forms[0].submit();top.close();} else {top.close();};"
                    g_strAction &= "javascript:document.cookie='NoMenu=false;expires=;path=/;'" ' Clear the NoMenu settings from a cookie.  It doesn't matter what the value is, just the presence of it.
                End If
                ' A non-empty Message value in the request replaces both branches above with a
                ' script that only clears the cookie and closes the window, without posting the
                ' opener's form. An empty Message keeps the script that was built.
                If Utility.CC(UtilityWeb.GetCgiValue(Sys, "Message")) = "" Then
                Else
                    g_strAction = "javascript:document.cookie='NoMenu=false;expires=;path=/';top.close();"
                End If
        End Select ' end of cases for standard screen buttons

        ' Dispatch on the numeric table id, then on the button column. A button that matches no
        ' case leaves g_strAction as it was, whether set by the CMDRETURN block above or passed in
        ' by the caller.
        Select Case lngTableNumber
            Case 64 ' Contacts
                Select Case strColumnName
                    Case "CMDGOEMAIL"
                        ' The address is trimmed before the length test and before the mailto:
                        ' link is built, so an email made only of spaces gets the alert instead of
                        ' an empty mail link.
                        If Len(Trim(R_objSW("email").Value)) > 0 Then g_strAction = "mailto:" & Trim(R_objSW("email").Value) Else g_strAction = "javascript:alert('Please enter an email address before using this button.')"
                    Case "CMDGOWEB"
                        If Len(Trim(R_objSW("WebSite").Value)) > 0 Then g_strAction = "javascript:window.open('" & ScriptStringText(CStr(IIf(Left(UCase(R_objSW("website").Value), 4) = "HTTP", "", "HTTP://")) & CStr(R_objSW("WebSite").Value)) & "');" Else g_strAction = "javascript:alert('Please Enter a Website address before using this button.')"
                    Case "CMD_MAP_ADDR"
                        ' Each address part is URL-encoded on its own, so spaces and symbols in
                        ' the street, city, state or zip code cannot break the query string of the
                        ' external map request.
                        g_strAction = "http://www.mapquest.com/maps/map.adp?country=US&countryid=250&address=" & System.Web.HttpUtility.UrlEncode(CStr(R_objSW("AddressLine1").Value)) & "&city=" & System.Web.HttpUtility.UrlEncode(CStr(R_objSW("city").Value)) & "&state=" & System.Web.HttpUtility.UrlEncode(CStr(R_objSW("State").Value)) & "&zipcode=" & System.Web.HttpUtility.UrlEncode(R_objSW("zipCode").Value) & "&submit=Get+Map"
                        ' The finished map URL is wrapped in a window.open script so the map opens
                        ' in a new window rather than replacing the form.
                        g_strAction = "javascript:window.open('" & Replace(g_strAction, " ", "%20") & "');"
                    Case "CMDPRINT"
                        ' Prints the current page in the browser. No server call or record value
                        ' is involved.
                        g_strAction = "javascript:window.print()"
                    Case "CMD_REPORTS"
                        ' Permission is checked on each click. A user without the reports right
                        ' gets an alert script instead of the report URL.
                        If Not Sys.objSecurity.ValidUser(eFunction.RESULTS_REPORTS) Then
                            g_strAction = "javascript:alert('You do not have Access Rights. \n\nContact your System Administrator.')"
                        Else
                            ' GetContactsRowID converts the record's ContactID into the value sent
                            ' as SysRowID, which is what the Reports page receives for the
                            ' CONTACTS module.
                            g_strAction = Sys.SWServerName & "Reports.aspx?ReportsModule=CONTACTS&SysRowID=" & GetContactsRowID(Sys, R_objSW("ContactID").Value) & "&UserString=" & Sys.objSecurity.UserString
                        End If
                    Case "CMDLETTERS"
                        If Not Sys.objSecurity.ValidUser(eFunction.DOCUMENTS_LETTERS) Then
                            g_strAction = "javascript:alert('You do not have Access Rights. \n\nContact your System Administrator.')"
                        Else
                            ' The letters filter is set with the same table number and row id as
                            ' the SWLetters URL built next, and before the browser is sent there,
                            ' so both refer to the same contact.
                            SWDocumentsCode.SetLettersFilter(Sys, ConvertToCS(eTable.Contacts), GetContactsRowID(Sys, R_objSW("ContactID").Value))
                            g_strAction = Sys.SWServerName & "SWLetters.aspx?TableNumber=" & ConvertToCS(eTable.Contacts) & "&SysRowID=" & GetContactsRowID(Sys, R_objSW("ContactID").Value) & "&UserString=" & Sys.objSecurity.UserString
                            ' When the current request carries a non-empty NDFCONTACTID, it is
                            ' passed on as ContactID so the letters page receives the caller's
                            ' contact context.
                            If Utility.CC(UtilityWeb.GetCgiValue(Sys, "NDFCONTACTID")).Length > 0 Then
                                g_strAction &= "&ContactID=" & Utility.CC(UtilityWeb.GetCgiValue(Sys, "NDFCONTACTID"))
                            End If
                        End If
                    Case "CMD_NOTES_DATE"
                        ' CustomMenus returns a URL that already has a query string, which is why
                        ' the extra settings are appended with "&". The two notes buttons differ
                        ' only in DT=Date versus DT=Time.
                        g_strAction = CustomMenus(Sys, "", 1, GetContactsRowID(Sys, R_objSW("ContactID").Value), "") & "&UDFTab=8&Activity=NOACT&DT=Date"
                    Case "CMD_NOTES_TIME"
                        g_strAction = CustomMenus(Sys, "", 1, GetContactsRowID(Sys, R_objSW("ContactID").Value), "") & "&UDFTab=8&Activity=NOACT&DT=Time"
                    Case "CMDEMAIL"
                        ' The email list page gets the contact's row id, from GetContactsRowID, as
                        ' SysRowId.
                        g_strAction = Sys.SWServerName & "EmailList.aspx?TableNumber=" & eTable.Contacts & "&SysRowId=" & GetContactsRowID(Sys, R_objSW("ContactID").Value) & "&UserString=" & Sys.objSecurity.UserString
                    Case "CMDEVENT"
                        ' ContactID is sent as read from the record, without the row-id conversion
                        ' used by the other contact links.
                        g_strAction = Sys.SWServerName & "AutoEvent.aspx?ContactID=" & R_objSW("ContactID").Value & "&UserString=" & Sys.objSecurity.UserString
                        ' Spaces become %20 before the URL is embedded in the script. The feature
                        ' string opens a 400 by 200 popup placed near the top-left corner of the
                        ' screen.
                        g_strAction = "javascript:window.open('" & Replace(g_strAction, " ", "%20") & "', '', 'width=400,height=200,top=10,left=10');"
                    Case "CMDNAMEDDROPDOWN"
                        ' act_WAM_toolbar_NamedSearch_w_Text BEGIN CODING
                        g_strAction = Sys.SWServerName & "NamedSearch.aspx?TableNumber=" & ConvertToCS(eTable.Contacts) & "&UserString=" & Sys.objSecurity.UserString & "&QBRedirect=" & ConvertToCS(eTable.Contacts)
                        ' QBRedirect repeats the Contacts table number. The named search opens in
                        ' a 500 by 200 popup with a status bar.
                        g_strAction = "javascript:window.open('" & Replace(g_strAction, " ", "%20") & "', '', 'width=500,height=200,status=1');"
                        ' act_WAM_toolbar_NamedSearch_w_Text END
                    Case "CMDSOUNDEX"
                        ' act_WAM_toolbar_BasicSearch BEGIN CODING
                        g_strAction = Sys.SWServerName & "BasicSearch.aspx?TableNumber=" & eTable.Contacts & "&UserString=" & Sys.objSecurity.UserString
                        ' The basic search popup is larger, 550 by 450 at position 200,100, and
                        ' allows scrolling.
                        g_strAction = "javascript:window.open('" & Replace(g_strAction, " ", "%20") & "', '', 'left=200,top=100,width=550,height=450,status=1,scrollbars');"
                        ' act_WAM_toolbar_BasicSearch END

                End Select
            Case 61 ' Payments
                Select Case strColumnName
                    Case "CMDCONTACT"
                        ' A ContactID of zero or less means the payment has no contact, so an
                        ' alert is returned instead of a link.
                        If R_objSW("ContactID").Value > 0 Then
                            ' Every table's CMDCONTACT builds the same contact link and differs
                            ' only in the UDFTab value appended; for payments it is 12.
                            g_strAction = CustomMenus(Sys, "", 1, GetContactsRowID(Sys, R_objSW("ContactID").Value), "") & "&UDFTab=12"
                        Else
                            g_strAction = "javascript:alert('No Contact Selected.')"
                        End If
                    Case "CMDINVOICE"
                        ' The invoice link converts InvoiceID through GetInvoicesRowID before
                        ' handing it to CustomMenus, and opens on UDFTab=2.
                        g_strAction = CustomMenus(Sys, "", 3, GetInvoicesRowID(Sys, R_objSW("InvoiceID").Value), "") & "&UDFTab=2"
                    Case "CMD_REPORT"
                        ' Two gates in a fixed order: the deliverables reporting right first, then
                        ' the PRO module. A user who lacks both sees only the access-rights alert.
                        If Not Sys.objSecurity.ValidUser(eFunction.RESULTS_REPORTS_DELIVERABLES) Then
                            g_strAction = "javascript:alert('You do not have Access Rights. \n\nContact your System Administrator.')"
                        Else
                            ' When the PRO module check fails, an edition alert is returned
                            ' instead of the report URL.
                            If Not IsModuleInstalled(Sys, "PRO", True) Then
                                g_strAction = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
                            Else
                                ' Payments are reported by their PaymentID directly. Any invoice
                                ' and contact context from the request is then appended, so the
                                ' report page receives the same context as the current screen.
                                g_strAction = Sys.SWServerName & "Reports.aspx?ReportsModule=PAYMENTS&SysRowID=" & R_objSW("PaymentID").Value & "&UserString=" & Sys.objSecurity.UserString
                                If Utility.CC(UtilityWeb.GetCgiValue(Sys, "NDFINVOICEID")).Length > 0 Then
                                    g_strAction &= "&InvoiceID=" & Utility.CC(UtilityWeb.GetCgiValue(Sys, "NDFINVOICEID"))
                                End If
                                If Utility.CC(UtilityWeb.GetCgiValue(Sys, "NDFCONTACTID")).Length > 0 Then
                                    g_strAction &= "&ContactID=" & Utility.CC(UtilityWeb.GetCgiValue(Sys, "NDFCONTACTID"))
                                End If
                            End If
                        End If
                    Case "CMDLETTERS"
                        If Not Sys.objSecurity.ValidUser(eFunction.DOCUMENTS_LETTERS) Then
                            g_strAction = "javascript:alert('You do not have Access Rights. \n\nContact your System Administrator.')"
                        Else
                            ' Same order as the contact letters: the filter is set first with
                            ' PaymentID, then the SWLetters URL is built for the same row.
                            SWDocumentsCode.SetLettersFilter(Sys, ConvertToCS(eTable.Payments), R_objSW("PaymentID").Value)
                            g_strAction = Sys.SWServerName & "SWLetters.aspx?TableNumber=" & ConvertToCS(eTable.Payments) & "&SysRowID=" & R_objSW("PaymentID").Value & "&UserString=" & Sys.objSecurity.UserString
                            ' Invoice and contact context can both be appended; each is added only
                            ' when its request value is non-empty.
                            If Utility.CC(UtilityWeb.GetCgiValue(Sys, "NDFINVOICEID")).Length > 0 Then
                                g_strAction &= "&InvoiceID=" & Utility.CC(UtilityWeb.GetCgiValue(Sys, "NDFINVOICEID"))
                            End If
                            If Utility.CC(UtilityWeb.GetCgiValue(Sys, "NDFCONTACTID")).Length > 0 Then
                                g_strAction &= "&ContactID=" & Utility.CC(UtilityWeb.GetCgiValue(Sys, "NDFCONTACTID"))
                            End If
                        End If
                End Select
            Case 62 ' Invoices
                Select Case strColumnName
                    Case "CMDCONTACT"
                        ' A ContactID of zero or less yields the alert; otherwise the contact
                        ' opens on UDFTab=10.
                        If R_objSW("ContactID").Value > 0 Then
                            g_strAction = CustomMenus(Sys, "", 1, GetContactsRowID(Sys, R_objSW("ContactID").Value), "") & "&UDFTab=10"
                        Else
                            g_strAction = "javascript:alert('No Contact Selected.')"
                        End If
                    Case "CMD_REPORT"
                        ' The financial reporting right guards both the invoice report and the
                        ' print-invoice button, each followed by the PRO module check.
                        If Not Sys.objSecurity.ValidUser(eFunction.RESULTS_REPORTS_FINANCIAL) Then
                            g_strAction = "javascript:alert('You do not have Access Rights. \n\nContact your System Administrator.')"
                        Else
                            If Not IsModuleInstalled(Sys, "PRO", True) Then
                                g_strAction = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
                            Else
                                ' Invoices use ReportsModule=ORDERS. The project code carried in
                                ' NDFCATEGORYCODE is sent to the report page under the name
                                ' ProjectCode.
                                g_strAction = Sys.SWServerName & "Reports.aspx?ReportsModule=ORDERS&SysRowID=" & GetInvoicesRowID(Sys, R_objSW("InvoiceID").Value) & "&UserString=" & Sys.objSecurity.UserString
                                If Utility.CC(UtilityWeb.GetCgiValue(Sys, "NDFCATEGORYCODE")).Length > 0 Then
                                    g_strAction &= "&ProjectCode=" & Utility.CC(UtilityWeb.GetCgiValue(Sys, "NDFCATEGORYCODE"))
                                End If
                                If Utility.CC(UtilityWeb.GetCgiValue(Sys, "NDFCONTACTID")).Length > 0 Then
                                    g_strAction &= "&ContactID=" & Utility.CC(UtilityWeb.GetCgiValue(Sys, "NDFCONTACTID"))
                                End If
                            End If
                        End If
                    Case "CMD_PRINT_INVOICE"
                        If Not Sys.objSecurity.ValidUser(eFunction.RESULTS_REPORTS_FINANCIAL) Then
                            g_strAction = "javascript:alert('You do not have Access Rights. \n\nContact your System Administrator.')"
                        Else
                            If Not IsModuleInstalled(Sys, "PRO", True) Then
                                g_strAction = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
                            Else
                                ' Built like the invoice report except for
                                ' ReportsModule=ORDERS-INVOICES and the added PRINT=Y.
                                g_strAction = Sys.SWServerName & "Reports.aspx?ReportsModule=ORDERS-INVOICES&SysRowID=" & GetInvoicesRowID(Sys, R_objSW("InvoiceID").Value) & "&UserString=" & Sys.objSecurity.UserString & "&PRINT=Y"
                                If Utility.CC(UtilityWeb.GetCgiValue(Sys, "NDFCATEGORYCODE")).Length > 0 Then
                                    g_strAction &= "&ProjectCode=" & Utility.CC(UtilityWeb.GetCgiValue(Sys, "NDFCATEGORYCODE"))
                                End If
                                If Utility.CC(UtilityWeb.GetCgiValue(Sys, "NDFCONTACTID")).Length > 0 Then
                                    g_strAction &= "&ContactID=" & Utility.CC(UtilityWeb.GetCgiValue(Sys, "NDFCONTACTID"))
                                End If
                            End If
                        End If
                    Case "CMDPROJECTS"
                        ' A blank or whitespace-only CategoryCode means no project is linked,
                        ' which yields the "No Project Selected" alert.
                        If Len(Trim(R_objSW("CategoryCode").Value)) > 0 Then
                            ' The project form is opened for the record's CategoryCode, while
                            ' NDFCATEGORYCODE repeats whatever the current request carried, which
                            ' may be empty.
                            g_strAction = Sys.SWServerName & Sys.WebForm & "?TableNumber=" & eTable.Projects & "&SysRowID=" & R_objSW("CategoryCode").Value & "&UserString=" & Sys.objSecurity.UserString & "&UDFTab=5&NDFCATEGORYCODE=" & Utility.CC(UtilityWeb.GetCgiValue(Sys, "NDFCATEGORYCODE"))
                            ' Record restrictions for Projects are fetched with empty extra
                            ' arguments. Only when they are non-empty is a WHERECLAUSE added and
                            ' are spaces in the whole URL turned into %20.
                            strWhere = SecurityHTML.GetRecordRestrictions(Sys, eTable.Projects, "", "", "")
                            If strWhere.Length > 0 Then
                                g_strAction &= "&WHERECLAUSE=" & strWhere
                                g_strAction = Replace(g_strAction, " ", "%20")
                            End If
                        Else
                            g_strAction = "javascript:alert('No Project Selected.')"
                        End If
                    Case "CMDADDORDERSDETAIL"
                        ' Opens a new line-item form with the search hidden, preset to this
                        ' invoice both through NDFINVOICEID and a WHERECLAUSE. For example,
                        ' InvoiceID 42 gives WHERECLAUSE=Results_OrdersDetail.InvoiceID=42.
                        g_strAction = Sys.SWServerName & Sys.WebForm & "?TableNumber=" & eTable.OrdersDetail & "&Activity=NEW&HideSearch=Y" & "&NDFINVOICEID=" & R_objSW("InvoiceID").Value & "&UserString=" & Sys.objSecurity.UserString & "&WHERECLAUSE=Results_OrdersDetail.InvoiceID=" & R_objSW("InvoiceID").Value
                        ' The request decides which context applies, but the value sent comes from
                        ' the record. A project context wins over a contact context, and at most
                        ' one of them is appended.
                        If Utility.CC(UtilityWeb.GetCgiValue(Sys, "NDFCATEGORYCODE")).Length > 0 Then
                            g_strAction &= "&NDFCATEGORYCODE=" & Utility.CC(R_objSW("CategoryCode").Value)
                        ElseIf Utility.CC(UtilityWeb.GetCgiValue(Sys, "NDFCONTACTID")).Length > 0 Then
                            g_strAction &= "&NDFCONTACTID=" & Utility.CC(R_objSW("ContactID").Value)
                        End If
                        ' Spaces are encoded last, so every appended part, including the record
                        ' values, is covered.
                        g_strAction = Replace(g_strAction, " ", "%20")
                    Case "CMD_LOAD_BILLABLE_ACTIVITIES"
                        ' The billing popup receives the record's contact, invoice, tax rate and
                        ' discount rate exactly as read from the record.
                        g_strAction = Sys.SWServerName & "TimeBilling.aspx?UserString=" & Sys.objSecurity.UserString & "&ContactID=" & R_objSW("ContactID").Value & "&InvoiceID=" & R_objSW("InvoiceID").Value & "&TaxRate=" & R_objSW("TaxRate").Value & "&DiscountRate=" & R_objSW("DiscountRate").Value
                        ' Opened as a resizable, scrollable 750 by 550 window with a status bar,
                        ' offset 50,25 from the corner.
                        g_strAction = "javascript:window.open('" & Replace(g_strAction, " ", "%20") & "', '', 'width=750,height=550,scrollbars,resizable,top=25,left=50,status=1');"
                End Select
            Case 63 ' Orders Detail
                Select Case strColumnName
                    Case "CMDCONTACT"
                        If R_objSW("ContactID").Value > 0 Then
                            ' From a line item, a positive ContactID opens the contact on
                            ' UDFTab=11.
                            g_strAction = CustomMenus(Sys, "", 1, GetContactsRowID(Sys, R_objSW("ContactID").Value), "") & "&UDFTab=11"
                        Else
                            g_strAction = "javascript:alert('No Contact Selected.')"
                        End If
                    Case "CMDINVOICE"
                        ' Opens the parent invoice in the main form, using the row id returned by
                        ' GetInvoicesRowID.
                        g_strAction = Sys.SWServerName & Sys.WebForm & "?TableNumber=" & eTable.Invoices & "&SysRowID=" & GetInvoicesRowID(Sys, R_objSW("InvoiceID").Value) & "&UserString=" & Sys.objSecurity.UserString
                        If Utility.CC(UtilityWeb.GetCgiValue(Sys, "NDFCONTACTID")).Length > 0 Then
                            ' When the caller was working within a contact, the invoice list is
                            ' limited to that contact's orders and the contact context is kept.
                            ' Both use the record's ContactID, not the request value.
                            g_strAction &= "&WHERECLAUSE=Results_Orders.CONTACTID=" & R_objSW("ContactID").Value & "&NDFCONTACTID=" & R_objSW("ContactID").Value
                        End If
                        ' Encoding runs whether or not the contact filter was added.
                        g_strAction = Replace(g_strAction, " ", "%20")
                    Case "CMD_REPORT"
                        If Not Sys.objSecurity.ValidUser(eFunction.RESULTS_REPORTS_LINEITEMS) Then
                            g_strAction = "javascript:alert('You do not have Access Rights. \n\nContact your System Administrator.')"
                        Else
                            If Not IsModuleInstalled(Sys, "PRO", True) Then
                                g_strAction = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
                            Else
                                ' Line items are reported by OrdersDetailID, with invoice, project
                                ' and contact context appended in that order when present.
                                g_strAction = Sys.SWServerName & "Reports.aspx?ReportsModule=ORDERSDETAIL&SysRowID=" & R_objSW("OrdersDetailID").Value & "&UserString=" & Sys.objSecurity.UserString
                                If Utility.CC(UtilityWeb.GetCgiValue(Sys, "NDFINVOICEID")).Length > 0 Then
                                    g_strAction &= "&InvoiceID=" & Utility.CC(UtilityWeb.GetCgiValue(Sys, "NDFINVOICEID"))
                                End If
                                If Utility.CC(UtilityWeb.GetCgiValue(Sys, "NDFCATEGORYCODE")).Length > 0 Then
                                    g_strAction &= "&ProjectCode=" & Utility.CC(UtilityWeb.GetCgiValue(Sys, "NDFCATEGORYCODE"))
                                End If
                                If Utility.CC(UtilityWeb.GetCgiValue(Sys, "NDFCONTACTID")).Length > 0 Then
                                    g_strAction &= "&ContactID=" & Utility.CC(UtilityWeb.GetCgiValue(Sys, "NDFCONTACTID"))
                                End If
                            End If
                        End If
                End Select
            Case 65 ' Contact Associates
                Select Case strColumnName
                    Case "CMDGOEMAIL"
                        ' Same trimming rule as the contact email button: an address of only
                        ' spaces gets the alert.
                        If Len(Trim(R_objSW("email").Value)) > 0 Then
                            g_strAction = "mailto:" & Trim(R_objSW("email").Value)
                        Else
                            g_strAction = "javascript:alert('Please Enter an E-Mail, before using this button.')"
                        End If
                    Case "CMDGOWEB"
                        If Len(Trim(R_objSW("WebSite").Value)) > 0 Then
                            ' Same scheme rule and script encoding as the contact web button,
                            ' applied to the associate's WebSite field.
                            g_strAction = "javascript:window.open('" & ScriptStringText(CStr(IIf(Left(UCase(R_objSW("website").Value), 4) = "HTTP", "", "HTTP://")) & CStr(R_objSW("WebSite").Value)) & "');"
                        Else
                            g_strAction = "javascript:alert('Please Enter a Website address, before using this button.')"
                        End If
                    Case "CMD_MAP_ADDR"
                        ' Same map request as for contacts, built from the associate record's
                        ' address fields.
                        g_strAction = "http://www.mapquest.com/maps/map.adp?country=US&countryid=250&address=" & System.Web.HttpUtility.UrlEncode(CStr(R_objSW("AddressLine1").Value)) & "&city=" & System.Web.HttpUtility.UrlEncode(CStr(R_objSW("city").Value)) & "&state=" & System.Web.HttpUtility.UrlEncode(CStr(R_objSW("State").Value)) & "&zipcode=" & System.Web.HttpUtility.UrlEncode(R_objSW("zipCode").Value) & "&submit=Get+Map"
                        g_strAction = "javascript:window.open('" & Replace(g_strAction, " ", "%20") & "');"
                    Case "CMDCONTACT"
                        If R_objSW("ContactID").Value > 0 Then
                            ' From an associate, a positive ContactID opens the contact on
                            ' UDFTab=7.
                            g_strAction = CustomMenus(Sys, "", 1, GetContactsRowID(Sys, R_objSW("ContactID").Value), "") & "&UDFTab=7"
                        Else
                            g_strAction = "javascript:alert('No Contact Selected.')"
                        End If
                    Case "CMDLETTERS"
                        If Not Sys.objSecurity.ValidUser(eFunction.DOCUMENTS_LETTERS) Then
                            g_strAction = "javascript:alert('You do not have Access Rights. \n\nContact your System Administrator.')"
                        Else
                            ' Associates use AssociateID directly as the row for both the letters
                            ' filter and the SWLetters URL, with no row-id conversion.
                            SWDocumentsCode.SetLettersFilter(Sys, ConvertToCS(eTable.ContactAssociates), R_objSW("AssociateID").Value)
                            g_strAction = Sys.SWServerName & "SWLetters.aspx?TableNumber=" & ConvertToCS(eTable.ContactAssociates) & "&SysRowID=" & R_objSW("AssociateID").Value & "&UserString=" & Sys.objSecurity.UserString
                            If Utility.CC(UtilityWeb.GetCgiValue(Sys, "NDFCONTACTID")).Length > 0 Then
                                g_strAction &= "&ContactID=" & Utility.CC(UtilityWeb.GetCgiValue(Sys, "NDFCONTACTID"))
                            End If
                        End If
                    Case "CMDEMAIL"
                        ' The email list receives the associate's own id as SysRowId.
                        g_strAction = Sys.SWServerName & "EmailList.aspx?TableNumber=" & eTable.ContactAssociates & "&SysRowId=" & R_objSW("AssociateID").Value & "&UserString=" & Sys.objSecurity.UserString
                End Select
            Case 26
                Select Case strColumnName
                    Case "CMDCONTACT"
                        ' FORMONLY=Y in the request means this form runs as a popup. The button
                        ' then refreshes the opener and closes instead of navigating to the
                        ' contact.
                        If Utility.CC(UtilityWeb.GetCgiValue(Sys, "FORMONLY")) = "Y" Then
                            g_strAction = "javascript:if (window.opener){window.opener.document.forms[0].submit();window.close();} else if (parent.opener){parent.opener.document.forms[0].submit();top.close();}else{top.close();};"
                        Else
                            If R_objSW("ContactID").Value > 0 Then
                                ' Outside a popup, a positive ContactID opens the contact on
                                ' UDFTab=4; otherwise an alert is returned.
                                g_strAction = CustomMenus(Sys, "", 1, GetContactsRowID(Sys, R_objSW("ContactID").Value), "") & "&UDFTab=4"
                            Else
                                g_strAction = "javascript:alert('No Contact Selected.')"
                            End If
                        End If
                End Select
            Case 66 ' Attachments
                Select Case strColumnName
                    Case "CMDCONTACT"
                        If R_objSW("ContactID").Value > 0 Then
                            g_strAction = CustomMenus(Sys, "", 1, GetContactsRowID(Sys, R_objSW("ContactID").Value), "") & "&UDFTab=6"
                        Else
                            g_strAction = "javascript:alert('No Contact Selected.')"
                        End If
                    Case "CMD_OPEN_DOC"
                        ' The record's location type, location and document id are all handed to
                        ' OpenAttachment, and its returned string becomes the action unchanged.
                        g_strAction = OpenAttachment(Sys, R_objSW("LocationType").Value, R_objSW("Location").Value, R_objSW("DocumentID").Value)
                    Case "CMD_UPLOAD_DOC"
                        g_strAction = Sys.SWServerName & "Attachments.aspx"
                        ' The script calls the page's DisableButtons function before opening the
                        ' upload page in a new window.
                        g_strAction = "javascript:DisableButtons();window.open('" & g_strAction & "');"
                    Case "CMDPROJECTS"
                        If Len(Trim(R_objSW("CategoryCode").Value)) > 0 Then
                            ' Same project link as from invoices, but opening on UDFTab=4.
                            g_strAction = Sys.SWServerName & Sys.WebForm & "?TableNumber=" & eTable.Projects & "&SysRowID=" & R_objSW("CategoryCode").Value & "&UserString=" & Sys.objSecurity.UserString & "&UDFTab=4&NDFCATEGORYCODE=" & Utility.CC(UtilityWeb.GetCgiValue(Sys, "NDFCATEGORYCODE"))
                            strWhere = SecurityHTML.GetRecordRestrictions(Sys, eTable.Projects, "", "", "")
                            If strWhere.Length > 0 Then
                                g_strAction &= "&WHERECLAUSE=" & strWhere
                                g_strAction = Replace(g_strAction, " ", "%20")
                            End If
                        Else
                            g_strAction = "javascript:alert('No Project Selected.')"
                        End If
                End Select
            Case 60 ' Products
                Select Case strColumnName
                    Case "CMDCONTACT"
                        ' From a product, a positive ContactID opens the contact on UDFTab=13.
                        If R_objSW("ContactID").Value > 0 Then
                            g_strAction = CustomMenus(Sys, "", 1, GetContactsRowID(Sys, R_objSW("ContactID").Value), "") & "&UDFTab=13"
                        Else
                            g_strAction = "javascript:alert('No Contact Selected.')"
                        End If
                    Case "CMD_REPORT"
                        If Not Sys.objSecurity.ValidUser(eFunction.RESULTS_REPORTS_PRODUCTS) Then
                            g_strAction = "javascript:alert('You do not have Access Rights. \n\nContact your System Administrator.')"
                        Else
                            If Not IsModuleInstalled(Sys, "PRO", True) Then
                                g_strAction = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
                            Else
                                ' Products are reported by ProductCode, with only the contact
                                ' context appended.
                                g_strAction = Sys.SWServerName & "Reports.aspx?ReportsModule=PRODUCTS&SysRowID=" & R_objSW("ProductCode").Value & "&UserString=" & Sys.objSecurity.UserString
                                If Utility.CC(UtilityWeb.GetCgiValue(Sys, "NDFCONTACTID")).Length > 0 Then
                                    g_strAction &= "&ContactID=" & Utility.CC(UtilityWeb.GetCgiValue(Sys, "NDFCONTACTID"))
                                End If
                            End If
                        End If
                End Select
            Case 59 ' Expenses
                Select Case strColumnName
                    Case "CMDCONTACT"
                        If R_objSW("ContactID").Value > 0 Then
                            ' From an expense, a positive ContactID opens the contact on
                            ' UDFTab=14.
                            g_strAction = CustomMenus(Sys, "", 1, GetContactsRowID(Sys, R_objSW("ContactID").Value), "") & "&UDFTab=14"
                        Else
                            g_strAction = "javascript:alert('No Contact Selected.')"
                        End If
                    Case "CMD_REPORT"
                        If Not Sys.objSecurity.ValidUser(eFunction.RESULTS_REPORTS_EXPENSES) Then
                            g_strAction = "javascript:alert('You do not have Access Rights. \n\nContact your System Administrator.')"
                        Else
                            If Not IsModuleInstalled(Sys, "PRO", True) Then
                                g_strAction = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
                            Else
                                ' Expenses are reported by ExpenseID, with only the contact
                                ' context appended.
                                g_strAction = Sys.SWServerName & "Reports.aspx?ReportsModule=EXPENSES&SysRowID=" & R_objSW("ExpenseID").Value & "&UserString=" & Sys.objSecurity.UserString
                                If Utility.CC(UtilityWeb.GetCgiValue(Sys, "NDFCONTACTID")).Length > 0 Then
                                    g_strAction &= "&ContactID=" & Utility.CC(UtilityWeb.GetCgiValue(Sys, "NDFCONTACTID"))
                                End If
                            End If
                        End If
                End Select
            Case 73
                Select Case strColumnName
                    Case "CMD_LINK_ATTACHMENT"
                        ' This right is checked by a text name instead of an eFunction value.
                        If Sys.objSecurity.ValidUser("Maintain &Documents && Attachments") Then
                            ' Opens the Attachments form on its own, marked FormOnly=Y.
                            g_strAction = Sys.SWServerName & Sys.WebForm & "?TableNumber=" & eTable.Attachments & "&UserString=" & Sys.objSecurity.UserString & "&FormOnly=Y"
                            ' A DocumentID of zero or less omits SysRowID, so the form opens with
                            ' no document selected.
                            If R_objSW("DocumentID").Value > 0 Then g_strAction &= "&SysRowID=" & R_objSW("DocumentID").Value
                            If blnViewOnly Then g_strAction &= "&ViewOnly=Y"
                        Else
                            g_strAction = "javascript:alert('You do not have Access Rights. \n\nContact your System Administrator.')"
                        End If
                    Case "CMD_COLORSELECT" ' Do Nothing
                End Select
            Case 81 ' PROJECTS WAM
                Select Case strColumnName
                    Case "CMD_REPORTS"
                        If Not Sys.objSecurity.ValidUser(eFunction.RESULTS_REPORTS_PROJECTS) Then
                            g_strAction = "javascript:alert('You do not have Access Rights. \n\nContact your System Administrator.')"
                        Else
                            If Not IsModuleInstalled(Sys, "PRO", True) Then
                                g_strAction = "javascript:alert('The Results Business Suite Edition is required for this Feature.')"
                            Else
                                ' Projects are reported by their Code field, with the contact
                                ' context appended when present.
                                g_strAction = Sys.SWServerName & "Reports.aspx?ReportsModule=PROJECTS&SysRowID=" & R_objSW("Code").Value & "&UserString=" & Sys.objSecurity.UserString
                                If Utility.CC(UtilityWeb.GetCgiValue(Sys, "NDFCONTACTID")).Length > 0 Then
                                    g_strAction &= "&ContactID=" & Utility.CC(UtilityWeb.GetCgiValue(Sys, "NDFCONTACTID"))
                                End If
                            End If
                        End If
                    Case "CMD_ADDEDIT_CONTACT"
                        If Sys.objSecurity.ValidUser(eFunction.CONTACTS_ADDEDIT_CONTACT, blnViewOnly) Then
                            ' The Contacts form is filtered by WhereClause to this ContactID and
                            ' opened on the tab held in strContactTab, as a form-only window.
                            g_strAction = Sys.SWServerName & Sys.WebForm & "?TableNumber=" & eTable.Contacts & "&WhereClause=Results_Contacts.ContactID=" & R_objSW("ContactID").Value & "&UserString=" & Sys.objSecurity.UserString & "&UDFTab=" & strContactTab & "&FormOnly=Y"
                            ' A ContactID of 0 switches the form to NEW mode. For example,
                            ' ContactID 0 gives WhereClause=Results_Contacts.ContactID=0 followed
                            ' by &Activity=NEW.
                            If R_objSW("ContactID").Value = 0 Then g_strAction &= "&Activity=NEW"
                            If blnViewOnly Then g_strAction &= "&ViewOnly=Y"
                        Else
                            g_strAction = "javascript:alert('You do not have Access Rights. \n\nContact your System Administrator.')"
                        End If
                    Case "CMD_NOTES_DATE"
                        ' Project notes pass the project's Code straight to CustomMenus, without a
                        ' row-id conversion, and open on UDFTab=7.
                        g_strAction = CustomMenus(Sys, "", 49, R_objSW("Code").Value, "") & "&UDFTab=7&Activity=NOACT&DT=Date"
                    Case "CMD_NOTES_TIME"
                        g_strAction = CustomMenus(Sys, "", 49, R_objSW("Code").Value, "") & "&UDFTab=7&Activity=NOACT&DT=Time"
                    Case "CMDCONTACT"
                        If R_objSW("ContactID").Value > 0 Then
                            g_strAction = CustomMenus(Sys, "", 1, GetContactsRowID(Sys, R_objSW("ContactID").Value), "") & "&UDFTab=2"
                        Else
                            g_strAction = "javascript:alert('No Contact Selected.')"
                        End If
                    Case "CMDEVENT"
                        ' The event popup from a project gets both the project code and the
                        ' project's contact.
                        g_strAction = Sys.SWServerName & "AutoEvent.aspx?CategoryCode=" & R_objSW("Code").Value & "&ContactID=" & R_objSW("ContactID").Value & "&UserString=" & Sys.objSecurity.UserString
                        g_strAction = "javascript:window.open('" & Replace(g_strAction, " ", "%20") & "', '', 'width=400,height=200,top=10,left=10');"
                    Case "CMDNAMEDDROPDOWN"
                        ' act_WAM_toolbar_NamedSearch_w_Text BEGIN CODING
                        g_strAction = Sys.SWServerName & "NamedSearch.aspx?TableNumber=" & ConvertToCS(eTable.Projects) & "&UserString=" & Sys.objSecurity.UserString & "&QBRedirect=" & ConvertToCS(eTable.Projects)
                        ' Same named search popup as on Contacts, pointed at the Projects table.
                        g_strAction = "javascript:window.open('" & Replace(g_strAction, " ", "%20") & "', '', 'width=500,height=200,status=1');"
                        ' act_WAM_toolbar_NamedSearch_w_Text END
                End Select
            Case 57 ' Activities
                Select Case strColumnName
                    Case "CMDPRINT"
                        g_strAction = "javascript:window.print()"
                    Case "CMDADDFOLLOWUP"
                        ' Opens a new activity form as a follow-up of this one. ActivityID is sent
                        ' as SysRowID, NDFACTIVITYID and Followup_ActivityID, and the request's
                        ' own WhereClause is passed along unchanged so the current list filter
                        ' carries over.
                        g_strAction = Sys.SWServerName & Sys.WebForm & "?TableNumber=" & eTable.Activities & "&SysRowID=" & R_objSW("ActivityID").Value & "&Activity=NEW&HideSearch=Y" & "&NDFACTIVITYID=" & R_objSW("ActivityID").Value & "&WhereClause=" & Utility.CC(UtilityWeb.GetCgiValue(Sys, "WhereClause")) & "&UserString=" & Sys.objSecurity.UserString & "&Followup_ActivityID=" & R_objSW("ActivityID").Value & "&UDFTab=1"
                        If Utility.CC(UtilityWeb.GetCgiValue(Sys, "NDFCONTACTID")).Length > 0 Then
                            g_strAction &= "&ContactID=" & Utility.CC(UtilityWeb.GetCgiValue(Sys, "NDFCONTACTID"))
                        End If
                        If Utility.CC(UtilityWeb.GetCgiValue(Sys, "NDFCATEGORYCODE")).Length > 0 Then
                            g_strAction &= "&ProjectCode=" & Utility.CC(UtilityWeb.GetCgiValue(Sys, "NDFCATEGORYCODE"))
                        End If
                        ' Spaces are encoded after all context is appended, which also covers
                        ' spaces in the passed-through WhereClause.
                        g_strAction = Replace(g_strAction, " ", "%20")
                    Case "CMDADDPRODUCT"
                        ' Adds a product line to this activity, with the new form limited by
                        ' WHERECLAUSE to this activity's rows.
                        g_strAction = Sys.SWServerName & Sys.WebForm & "?TableNumber=" & eTable.ActivitiesProducts & "&Activity=NEW&HideSearch=Y&NDFACTIVITYID=" & R_objSW("ActivityID").Value & "&UserString=" & Sys.objSecurity.UserString & "&WHERECLAUSE=Results_ActivitiesProducts.ActivityID=" & R_objSW("ActivityID").Value
                        ' Project context from the request wins. Otherwise the record's ContactID
                        ' is used when it is greater than zero, and with neither no context is
                        ' added.
                        If Utility.CC(UtilityWeb.GetCgiValue(Sys, "NDFCATEGORYCODE")).Length > 0 Then
                            g_strAction &= "&NDFCATEGORYCODE=" & Utility.CC(UtilityWeb.GetCgiValue(Sys, "NDFCATEGORYCODE"))
                        ElseIf R_objSW("ContactID").Value > 0 Then
                            g_strAction &= "&NDFCONTACTID=" & R_objSW("ContactID").Value
                        End If
                        g_strAction = Replace(g_strAction, " ", "%20")
                    Case "CMDMASTER"
                        Dim strParentProjectCode As String = ""
                        Dim strParentContactCode As String = ""
                        ' Both lookups take the record's FollowUp_ActivityID; their results decide
                        ' which filter the target activity list gets.
                        strParentProjectCode = ResultsCommon.GetParentProjectCode(Sys, R_objSW("FollowUp_ActivityID").Value)
                        strParentContactCode = ResultsCommon.GetParentID(Sys, eTable.Activities, R_objSW("FollowUp_ActivityID").Value)
                        ' The project takes priority over the contact. The chosen value is placed
                        ' in an N'...' literal with single quotes doubled, so a code such as AB'C
                        ' becomes N'AB''C' inside the condition passed to GetRecordRestrictions.
                        If strParentProjectCode.Length > 0 Then
                            g_strAction = Sys.SWServerName & Sys.WebForm & "?TableNumber=" & eTable.Activities & "&SysRowID=" & R_objSW("Followup_ActivityID").Value & "&HideSearch=Y" & "&NDFCATEGORYCODE=" & strParentProjectCode & "&WHERECLAUSE=" & GetRecordRestrictions(Sys, eTable.Activities, "", "Results_Activities.CATEGORYCODE=N'" & strParentProjectCode.Replace("'", "''") & "'", "") & "&UserString=" & Sys.objSecurity.UserString & "&UDFTab=1"
                        ElseIf strParentContactCode.Length > 0 Then
                            g_strAction = Sys.SWServerName & Sys.WebForm & "?TableNumber=" & eTable.Activities & "&SysRowID=" & R_objSW("Followup_ActivityID").Value & "&HideSearch=Y" & "&NDFCONTACTID=" & strParentContactCode & "&WHERECLAUSE=" & GetRecordRestrictions(Sys, eTable.Activities, "", "Results_Activities.ContactID=N'" & strParentContactCode.Replace("'", "''") & "'", "") & "&UserString=" & Sys.objSecurity.UserString & "&UDFTab=1"
                        Else
                            ' With neither value found, the record's own ContactID goes into the
                            ' argument position that the other two calls fill with an empty
                            ' string, and no extra condition is given.
                            g_strAction = Sys.SWServerName & Sys.WebForm & "?TableNumber=" & eTable.Activities & "&SysRowID=" & R_objSW("Followup_ActivityID").Value & "&HideSearch=Y&WhereClause=" & GetRecordRestrictions(Sys, eTable.Activities, R_objSW("ContactID").Value, "", "") & "&UserString=" & Sys.objSecurity.UserString & "&UDFTab=1"
                        End If
                        g_strAction = Replace(g_strAction, " ", "%20")
                    Case "CMD_RECURRING"
                        ' An activity needs a real start date before it can be made recurring. Any
                        ' date before 1/1/1900, which reads the same in day-first and month-first
                        ' cultures, returns an alert and leaves the method at once.
                        If R_objSW("StartDate").Value < DateValue("1/1/1900") Then
                            g_strAction = "javascript:alert('An activity date is required.')"
                            Exit Sub
                        End If
                        ' In a form-only popup the recurrence page gets FORMONLY=Y and no project
                        ' or contact context. Otherwise that context is copied from the request.
                        If Utility.CC(UtilityWeb.GetCgiValue(Sys, "FORMONLY")) = "Y" Then
                            g_strAction = Sys.SWServerName & "Recurrence.aspx?RecurrenceID=" & R_objSW("RecurrenceID").Value & "&ActivityID=" & R_objSW("ActivityID").Value & "&FORMONLY=Y&UserString=" & Sys.objSecurity.UserString
                        Else
                            g_strAction = Sys.SWServerName & "Recurrence.aspx?RecurrenceID=" & R_objSW("RecurrenceID").Value & "&ActivityID=" & R_objSW("ActivityID").Value & "&UserString=" & Sys.objSecurity.UserString
                            If Utility.CC(UtilityWeb.GetCgiValue(Sys, "NDFCATEGORYCODE")).Length > 0 Then
                                g_strAction &= "&ProjectCode=" & Utility.CC(UtilityWeb.GetCgiValue(Sys, "NDFCATEGORYCODE"))
                            End If
                            If Utility.CC(UtilityWeb.GetCgiValue(Sys, "NDFCONTACTID")).Length > 0 Then
                                g_strAction &= "&ContactID=" & Utility.CC(UtilityWeb.GetCgiValue(Sys, "NDFCONTACTID"))
                            End If
                        End If

                    Case "CMDCONTACT"
                        ' The request flag is trimmed and upper-cased before the test, so " y "
                        ' also matches and the button goes to the activity summary instead of the
                        ' contact.
                        If Utility.CC(UtilityWeb.GetCgiValue(Sys, "TS")).ToUpper.Trim = "Y" Then
                            g_strAction = Sys.SWServerName & "ActivitySummary.aspx" & "?UserString=" & Sys.objSecurity.UserString & "&TS=Y" 'TS=Y for TimeSheet link
                            g_strAction = g_strAction.Replace(" ", "%20")
                        Else
                            If R_objSW("ContactID").Value > 0 Then
                                ' Otherwise a positive ContactID opens the contact on UDFTab=1,
                                ' limited by the Contacts record restrictions when there are any.
                                g_strAction = CustomMenus(Sys, "", 1, GetContactsRowID(Sys, R_objSW("ContactID").Value), "") & "&UDFTab=1"
                                strWhere = SecurityHTML.GetRecordRestrictions(Sys, eTable.Contacts, "", "", "")
                                If strWhere.Length > 0 Then
                                    g_strAction &= "&WHERECLAUSE=" & strWhere
                                    g_strAction = Replace(g_strAction, " ", "%20")
                                End If
                            Else
                                g_strAction = "javascript:alert('No Contact Selected.')"
                            End If
                        End If
                    Case "CMDPROJECT"
                        If Len(Trim(R_objSW("CategoryCode").Value)) > 0 Then
                            ' Same project link as elsewhere, opening on UDFTab=1.
                            g_strAction = Sys.SWServerName & Sys.WebForm & "?TableNumber=" & eTable.Projects & "&SysRowID=" & R_objSW("CategoryCode").Value & "&UserString=" & Sys.objSecurity.UserString & "&UDFTab=1&NDFCATEGORYCODE=" & Utility.CC(UtilityWeb.GetCgiValue(Sys, "NDFCATEGORYCODE"))
                            strWhere = SecurityHTML.GetRecordRestrictions(Sys, eTable.Projects, "", "", "")
                            If strWhere.Length > 0 Then
                                g_strAction &= "&WHERECLAUSE=" & strWhere
                                g_strAction = Replace(g_strAction, " ", "%20")
                            End If
                        Else
                            g_strAction = "javascript:alert('No Project Selected.')"
                        End If
                    Case "CMD_ADDEDIT_CONTACT"
                        If Sys.objSecurity.ValidUser(eFunction.CONTACTS_ADDEDIT_CONTACT, blnViewOnly) Then
                            ' Same add/edit contact link as from a project: the configured contact
                            ' tab, NEW mode for ContactID 0 and ViewOnly when the flag is set.
                            g_strAction = Sys.SWServerName & Sys.WebForm & "?TableNumber=" & eTable.Contacts & "&WhereClause=Results_Contacts.ContactID=" & R_objSW("ContactID").Value & "&UserString=" & Sys.objSecurity.UserString & "&UDFTab=" & strContactTab & "&FormOnly=Y"
                            If R_objSW("ContactID").Value = 0 Then g_strAction &= "&Activity=NEW"
                            If blnViewOnly Then g_strAction &= "&ViewOnly=Y"
                        Else
                            g_strAction = "javascript:alert('You do not have Access Rights. \n\nContact your System Administrator.')"
                        End If
                    Case "CMD_ADDEDIT_ASSOCIATE"
                        If Sys.objSecurity.ValidUser(eFunction.CONTACTS_ADDEDIT_CONTACT, blnViewOnly) Then
                            ' Opens the associate form for AssociateID within the record's
                            ' contact, and an AssociateID of 0 switches it to NEW mode. Like the
                            ' other add/edit buttons on activities, it checks the add/edit contact
                            ' right.
                            g_strAction = Sys.SWServerName & Sys.WebForm & "?TableNumber=" & eTable.ContactAssociates & "&SysRowID=" & R_objSW("AssociateID").Value & "&WhereClause=Results_ContactAssociates.ContactID=" & R_objSW("ContactID").Value & "&UserString=" & Sys.objSecurity.UserString & "&NDFContactID=" & R_objSW("ContactID").Value & "&FormOnly=Y"
                            If R_objSW("AssociateID").Value = 0 Then g_strAction &= "&Activity=NEW"
                            If blnViewOnly Then g_strAction &= "&ViewOnly=Y"
                        Else
                            g_strAction = "javascript:alert('You do not have Access Rights. \n\nContact your System Administrator.')"
                        End If
                    Case "CMD_ADDEDIT_ATTACHMENT"
                        If Sys.objSecurity.ValidUser(eFunction.CONTACTS_ADDEDIT_CONTACT, blnViewOnly) Then
                            ' Attachments are opened through Results_Documents filtered on the
                            ' record's contact; a DocumentID of 0 opens a new one.
                            g_strAction = Sys.SWServerName & Sys.WebForm & "?TableNumber=" & eTable.Attachments & "&SysRowID=" & R_objSW("DocumentID").Value & "&WhereClause=Results_Documents.ContactID=" & R_objSW("ContactID").Value & "&UserString=" & Sys.objSecurity.UserString & "&NDFContactID=" & R_objSW("ContactID").Value & "&FormOnly=Y"
                            If R_objSW("DocumentID").Value = 0 Then g_strAction &= "&Activity=NEW"
                            If blnViewOnly Then g_strAction &= "&ViewOnly=Y"
                        Else
                            g_strAction = "javascript:alert('You do not have Access Rights. \n\nContact your System Administrator.')"
                        End If
                    Case "CMD_ADDEDIT_PROJECT"
                        If Sys.objSecurity.ValidUser(eFunction.CONTACTS_ADDEDIT_CONTACT, blnViewOnly) Then
                            ' FormOnly=Y is appended only when the current request is not already
                            ' form-only.
                            g_strAction = Sys.SWServerName & Sys.WebForm & "?TableNumber=" & eTable.Projects & "&SysRowID=" & R_objSW("CategoryCode").Value & "&WhereClause=Results_Projects.ContactID=" & R_objSW("ContactID").Value & "&NDFContactID=" & R_objSW("ContactID").Value & "&UserString=" & Sys.objSecurity.UserString & "&NDFContactID=" & R_objSW("ContactID").Value & IIf(Utility.CC(UtilityWeb.GetCgiValue(Sys, "FormOnly")) = "Y", "", "&FormOnly=Y")
                            ' A CategoryCode that is blank after trimming switches the project
                            ' form to NEW mode.
                            If Len(R_objSW("CategoryCode").Value.Trim) = 0 Then g_strAction &= "&Activity=NEW"
                            If blnViewOnly Then g_strAction &= "&ViewOnly=Y"
                            If Utility.CC(UtilityWeb.GetCgiValue(Sys, "NDFCATEGORYCODE")).Length > 0 Then
                                g_strAction &= "&ProjectCode=" & Utility.CC(UtilityWeb.GetCgiValue(Sys, "NDFCATEGORYCODE"))
                            End If
                            If Utility.CC(UtilityWeb.GetCgiValue(Sys, "NDFCONTACTID")).Length > 0 Then
                                g_strAction &= "&ContactID=" & Utility.CC(UtilityWeb.GetCgiValue(Sys, "NDFCONTACTID"))
                            End If
                        Else
                            g_strAction = "javascript:alert('You do not have Access Rights. \n\nContact your System Administrator.')"
                        End If
                    Case "CMDASSOCIATE"
                        If R_objSW("AssociateID").Value > 0 Then
                            ' A positive AssociateID opens that associate on UDFTab=1, limited to
                            ' the associates of the record's contact.
                            g_strAction = Sys.SWServerName & Sys.WebForm & "?TableNumber=" & eTable.ContactAssociates & "&SysRowID=" & R_objSW("AssociateID").Value & "&UDFTab=1" & "&UserString=" & Sys.objSecurity.UserString & "&NDFContactID=" & R_objSW("ContactID").Value & "&Whereclause=Results_ContactAssociates.ContactID=" & R_objSW("ContactID").Value
                        Else
                            g_strAction = "javascript:alert('No Associate Selected.')"
                        End If
                    Case "CMD_REPORTS"
                        If Not Sys.objSecurity.ValidUser(eFunction.RESULTS_REPORTS) Then
                            g_strAction = "javascript:alert('You do not have Access Rights. \n\nContact your System Administrator.')"
                        Else
                            ' Activity reports also carry the billed invoice from
                            ' NDFBILLEDINVOICEID as InvoiceID and the associate from
                            ' NDFASSOCIATEID as AssociateID, alongside project and contact.
                            g_strAction = Sys.SWServerName & "Reports.aspx?ReportsModule=ACTIVITIES&SysRowID=" & R_objSW("ActivityID").Value & "&UserString=" & Sys.objSecurity.UserString
                            If Utility.CC(UtilityWeb.GetCgiValue(Sys, "NDFCATEGORYCODE")).Length > 0 Then
                                g_strAction &= "&ProjectCode=" & Utility.CC(UtilityWeb.GetCgiValue(Sys, "NDFCATEGORYCODE"))
                            End If
                            If Utility.CC(UtilityWeb.GetCgiValue(Sys, "NDFCONTACTID")).Length > 0 Then
                                g_strAction &= "&ContactID=" & Utility.CC(UtilityWeb.GetCgiValue(Sys, "NDFCONTACTID"))
                            End If
                            If Utility.CC(UtilityWeb.GetCgiValue(Sys, "NDFBILLEDINVOICEID")).Length > 0 Then
                                g_strAction &= "&InvoiceID=" & Utility.CC(UtilityWeb.GetCgiValue(Sys, "NDFBILLEDINVOICEID"))
                            End If
                            If Utility.CC(UtilityWeb.GetCgiValue(Sys, "NDFASSOCIATEID")).Length > 0 Then
                                g_strAction &= "&AssociateID=" & Utility.CC(UtilityWeb.GetCgiValue(Sys, "NDFASSOCIATEID"))
                            End If
                        End If
                    ' Buttons with an empty case, here and below, leave g_strAction holding
                    ' whatever value it had on entry.
                    Case "CMD_COLORSELECT"
                        ' Do Nothing
                    Case "CMDLETTERS"
                        If Not Sys.objSecurity.ValidUser(eFunction.DOCUMENTS_LETTERS) Then
                            g_strAction = "javascript:alert('You do not have Access Rights. \n\nContact your System Administrator.')"
                        Else
                            ' Same filter-then-URL order as the other letters buttons, keyed by
                            ' ActivityID, followed by the same four context values as the activity
                            ' report.
                            SWDocumentsCode.SetLettersFilter(Sys, ConvertToCS(eTable.Activities), R_objSW("ActivityID").Value)
                            g_strAction = Sys.SWServerName & "SWLetters.aspx?TableNumber=" & ConvertToCS(eTable.Activities) & "&SysRowID=" & R_objSW("ActivityID").Value & "&UserString=" & Sys.objSecurity.UserString
                            If Utility.CC(UtilityWeb.GetCgiValue(Sys, "NDFCATEGORYCODE")).Length > 0 Then
                                g_strAction &= "&ProjectCode=" & Utility.CC(UtilityWeb.GetCgiValue(Sys, "NDFCATEGORYCODE"))
                            End If
                            If Utility.CC(UtilityWeb.GetCgiValue(Sys, "NDFCONTACTID")).Length > 0 Then
                                g_strAction &= "&ContactID=" & Utility.CC(UtilityWeb.GetCgiValue(Sys, "NDFCONTACTID"))
                            End If
                            If Utility.CC(UtilityWeb.GetCgiValue(Sys, "NDFBILLEDINVOICEID")).Length > 0 Then
                                g_strAction &= "&InvoiceID=" & Utility.CC(UtilityWeb.GetCgiValue(Sys, "NDFBILLEDINVOICEID"))
                            End If
                            If Utility.CC(UtilityWeb.GetCgiValue(Sys, "NDFASSOCIATEID")).Length > 0 Then
                                g_strAction &= "&AssociateID=" & Utility.CC(UtilityWeb.GetCgiValue(Sys, "NDFASSOCIATEID"))
                            End If
                        End If
                    Case "CMD_NOTES_DATE"
                        ' Only the request's WhereClause is space-encoded here; the CustomMenus
                        ' part is appended as returned.
                        g_strAction = CustomMenus(Sys, "", 47, R_objSW("ActivityID").Value, "") & "&Activity=NOACT&DT=Date&UDFTab=5&WhereClause=" & Utility.CC(UtilityWeb.GetCgiValue(Sys, "WhereClause")).Replace(" ", "%20")
                    Case "CMD_NOTES_TIME"
                        g_strAction = CustomMenus(Sys, "", 47, R_objSW("ActivityID").Value, "") & "&Activity=NOACT&DT=Time&UDFTab=5&WhereClause=" & Utility.CC(UtilityWeb.GetCgiValue(Sys, "WhereClause")).Replace(" ", "%20")
                    Case "CMDNOWSTART" ' do nothing
                    Case "CMDNOWEND" ' do nothing
                    Case "CMDEVENT"
                        ' Same event popup as from Contacts, built from the activity's ContactID.
                        g_strAction = Sys.SWServerName & "AutoEvent.aspx?ContactID=" & R_objSW("ContactID").Value & "&UserString=" & Sys.objSecurity.UserString
                        g_strAction = "javascript:window.open('" & Replace(g_strAction, " ", "%20") & "', '', 'width=400,height=200,top=10,left=10');"
                    Case "CMD_MAP_ASSOC_ADDR"
                        ' MapAddress receives the whole record and a mode string that selects the
                        ' associate's or the contact's address; spaces in its result are then
                        ' encoded.
                        g_strAction = MapAddress(Sys, R_objSW, "FROM_ACTIVITY_ASSOCIATE")
                        g_strAction = Replace(g_strAction, " ", "%20")
                    Case "CMD_MAP_CNTCT_ADDR"
                        g_strAction = MapAddress(Sys, R_objSW, "FROM_ACTIVITY_CONTACT")
                        g_strAction = Replace(g_strAction, " ", "%20")
                    Case "CMD_OPEN_ATTACHMENT"
                        ' Only DocumentID is given to OpenAttachment; the location arguments are
                        ' empty, unlike the Attachments table button.
                        g_strAction = OpenAttachment(Sys, "", "", R_objSW("DocumentID").Value)
                End Select
            Case 83
                Select Case strColumnName
                    Case "CMDEVENT"
                        ' The event button opens table 82 by its literal number, for the record's
                        ' EventID.
                        g_strAction = Sys.SWServerName & Sys.WebForm & "?TableNumber=" & 82 & "&SysRowID=" & R_objSW("EventID").Value & "&UserString=" & Sys.objSecurity.UserString
                End Select
            Case 74 ' Activities / Products
                Select Case strColumnName
                    Case "CMDRETURN"
                        Dim strReturnWhere As String = ""
                        ' The return filter follows the request context. A contact id is forced
                        ' numeric with Val and CLng, so "15" gives CONTACTID=15 and a non-numeric
                        ' value gives 0. Otherwise a category code is quoted with its single
                        ' quotes doubled, and with neither the extra condition stays empty.
                        If Utility.CC(UtilityWeb.GetCgiValue(Sys, "NDFCONTACTID")).Length > 0 Then
                            strReturnWhere &= "Results_Activities.CONTACTID=" & CLng(Val(Utility.CC(UtilityWeb.GetCgiValue(Sys, "NDFCONTACTID"))))
                        ElseIf Utility.CC(UtilityWeb.GetCgiValue(Sys, "NDFCATEGORYCODE")).Length > 0 Then
                            strReturnWhere &= "Results_Activities.CategoryCode='" & Utility.CC(UtilityWeb.GetCgiValue(Sys, "NDFCATEGORYCODE")).Replace("'", "''") & "'"
                        End If
                        ' Returns to the parent activity named by NDFACTIVITYID on UDFTab=4, with
                        ' the Activities restrictions combined with the return filter built above.
                        g_strAction = CustomMenus(Sys, "", 47, UtilityWeb.GetCgiValue(Sys, "NDFACTIVITYID"), "") & "&WHERECLAUSE=" & GetRecordRestrictions(Sys, eTable.Activities, "", strReturnWhere, "") & "&UDFTab=4"
                        g_strAction = Replace(g_strAction, " ", "%20")
                End Select

        End Select ' end of cases for main tables
    End Sub

    Private Function ScriptStringText(ByVal strValue As String) As String
        Return HttpUtility.JavaScriptStringEncode(strValue).Replace("%", "\u0025")
    End Function
End Module
