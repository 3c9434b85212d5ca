Imports Microsoft.VisualBasic
Imports System
Imports System.IO
Imports System.Data.OleDb
Imports System.Diagnostics
Imports System.Drawing.Color
Imports Telerik.Web.UI
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Imports CommonSystem
Imports ScreenWizard
Imports System.Web
Imports System.Web.HttpApplicationState
Imports System.Web.UI
Imports System.Web.UI.WebControls

Partial Public Module Lib_SW_Results

    Private Sub ActivitiesButtonClick(ByRef Sys As clsSystem, ByVal v_lngTableNumber As Long, ByVal strColumnName As String, ByRef R_objSW As clsSW, ByRef r_strWhereClause As String, ByRef g_strAction As String, ByRef r_strConUDFTab As String)

        Dim strTempAction As String
        Dim blnResult As Boolean
        Dim strContactID As String
        Dim strParentProjectCode As String
        Dim objMailMessage As System.Net.Mail.MailMessage
        Dim strReturnAddress As String

        Select Case strColumnName

            Case "CMDPRINT"
                g_strAction = "javascript:window.print()"

            Case "CMDADDFOLLOWUP"
                g_strAction = Sys.SWServerName & Sys.WebForm & "?TableNumber=" & CmTab.Activities & "&SysRowID=" & R_objSW.DefField("ActivityID").Value & "&Activity=NEW&HideSearch=Y&NDFACTIVITYID=" & R_objSW.DefField("ActivityID").Value & "&WhereClause=" & R_objSW.WhereClause & "&UserString=" & Sys.objSecurity.UserString & "&Followup_ActivityID=" & R_objSW.DefField("ActivityID").Value & "&UDFTab=1"
                If R_objSW.DefField("CONTACTID").Value > 0 Then
                    g_strAction = g_strAction & "&ContactID=" & R_objSW.DefField("CONTACTID").Value
                End If
                If Len(Trim(R_objSW.DefField("CATEGORYCODE").Value)) > 0 Then
                    g_strAction = g_strAction & "&ProjectCode=" & R_objSW.DefField("CATEGORYCODE").Value
                End If

                ' check to see if there are any spaces and replace them with %20     
                g_strAction = Replace(g_strAction, " ", "%20")

            Case "CMDADDPRODUCT"

                g_strAction = Sys.SWServerName & Sys.WebForm & "?TableNumber=" & CmTab.ActivitiesProducts & "&Activity=NEW&HideSearch=Y&NDFACTIVITYID=" & R_objSW.DefField("ActivityID").Value & "&UserString=" & Sys.objSecurity.UserString & "&WHERECLAUSE=Results_ActivitiesProducts.ActivityID=" & R_objSW.DefField("ActivityID").Value

                If Len(Trim(R_objSW.DefField("CATEGORYCODE").Value)) > 0 Then
                    g_strAction = g_strAction & "&NDFCATEGORYCODE=" & R_objSW.DefField("CATEGORYCODE").Value
                End If
                If R_objSW.DefField("ContactID").Value > 0 Then
                    g_strAction = g_strAction & "&NDFCONTACTID=" & R_objSW.DefField("ContactID").Value
                End If

                ' check to see if there are any spaces and replace them with %20     
                g_strAction = Replace(g_strAction, " ", "%20")

            Case "CMDCALENDAR"

                g_strAction = SecurityHTML.CustomMenus(Sys, "", 46) & "&CALDATE=" & Format(R_objSW.DefField("StartDate").Value, "yyyy-MM-dd") & "&CALUSERID=" & R_objSW.DefField("AssignedTo").Value

            Case "CMDMASTER"

                strParentProjectCode = ""
                strParentProjectCode = GetParentProjectCode(Sys, R_objSW.DefField("FollowUp_ActivityID").Value)

                strContactID = ""
                strContactID = GetParentID(Sys, CmTab.Activities, R_objSW.DefField("FollowUp_ActivityID").Value)

                If strParentProjectCode.Length > 0 Then
                    g_strAction = Sys.SWServerName & Sys.WebForm & "?TableNumber=" & CmTab.Activities & "&SysRowID=" & R_objSW.DefField("Followup_ActivityID").Value & "&HideSearch=Y&NDFCATEGORYCODE=" & strParentProjectCode & "&WHERECLAUSE=" & SecurityHTML.GetRecordRestrictions(Sys, CmTab.Activities, "", "Results_Activities.CATEGORYCODE=N'" & Replace(strParentProjectCode, "'", "''") & "'") & "&UserString=" & Sys.objSecurity.UserString & "&UDFTab=1"
                ElseIf strContactID.Length > 0 Then
                    g_strAction = Sys.SWServerName & Sys.WebForm & "?TableNumber=" & CmTab.Activities & "&SysRowID=" & R_objSW.DefField("Followup_ActivityID").Value & "&HideSearch=Y&NDFCONTACTID=" & strContactID & "&WHERECLAUSE=" & SecurityHTML.GetRecordRestrictions(Sys, CmTab.Activities, "", "Results_Activities.ContactID=N'" & Replace(strContactID, "'", "''") & "'") & "&UserString=" & Sys.objSecurity.UserString & "&UDFTab=1"
                Else
                    g_strAction = Sys.SWServerName & Sys.WebForm & "?TableNumber=" & CmTab.Activities & "&SysRowID=" & R_objSW.DefField("Followup_ActivityID").Value & "&HideSearch=Y&WhereClause=" & SecurityHTML.GetRecordRestrictions(Sys, CmTab.Activities, R_objSW.DefField("ContactID").Value) & "&UserString=" & Sys.objSecurity.UserString & "&UDFTab=1"
                End If

                ' check to see if there are any spaces and replace them with %20     
                g_strAction = Replace(g_strAction, " ", "%20")

            Case "CMD_RECURRING"

                If R_objSW.DefField("StartDate").Value < DateValue("1/1/1900") Then

                    g_strAction = "javascript:alert('An activity date is required.')"

                Else

                    If Not Sys.FormOnly Then

                        g_strAction = Sys.SWServerName & "Recurrence.aspx?RecurrenceID=" & R_objSW.DefField("RecurrenceID").Value & "&ActivityID=" & R_objSW.DefField("ActivityID").Value & "&UserString=" & Sys.objSecurity.UserString

                        If Len(Trim(R_objSW.DefField("CATEGORYCODE").Value)) > 0 Then
                            g_strAction = g_strAction & "&ProjectCode=" & R_objSW.DefField("CATEGORYCODE").Value
                        End If

                        If R_objSW.DefField("CONTACTID").Value > 0 Then
                            g_strAction = g_strAction & "&ContactID=" & R_objSW.DefField("CONTACTID").Value
                        End If

                    Else

                        g_strAction = Sys.SWServerName & "Recurrence.aspx?RecurrenceID=" & R_objSW.DefField("RecurrenceID").Value & "&ActivityID=" & R_objSW.DefField("ActivityID").Value & "&FORMONLY=Y&UserString=" & Sys.objSecurity.UserString

                    End If

                End If

            Case "CMDCONTACT"

                If CC(UtilityWeb.GetCgiValue(Sys, "TS")).ToUpper.Trim = "Y" Or _
                        Sys.WebParent.XSession("TS") = "Y" Then

                    g_strAction = Sys.SWServerName & "ActivitySummary.aspx?UserString=" & Sys.objSecurity.UserString & "&TS=Y"

                    ' check to see if there are any spaces and replace them with %20     
                    g_strAction = g_strAction.Replace(" ", "%20")

                Else

                    If R_objSW.DefField("ContactID").Value > 0 Then

                        ' set the action to open sw contact
                        g_strAction = SecurityHTML.CustomMenus(Sys, "", 1, GetContactsRowID(Sys, R_objSW.DefField("ContactID").Value), "", CmWin.wSWContacts)

                        ' get the record restrictions
                        strTempAction = SecurityHTML.GetRecordRestrictions(Sys, CmTab.Contacts)

                        ' See if any record restrictions came back
                        If strTempAction.Length > 0 Then

                            ' add to the action
                            g_strAction = g_strAction & "&WHERECLAUSE=" & strTempAction

                            ' check to see if there are any spaces and replace them with %20     
                            g_strAction = Replace(g_strAction, " ", "%20")

                        End If

                    Else

                        ' set the action
                        g_strAction = "javascript:alert('No Contact Selected.')"

                    End If

                End If

            Case "CMDPROJECT"

                ' Check if a project has been selected
                If Len(Trim(R_objSW.DefField("CategoryCode").Value)) > 0 Then
                    g_strAction = Sys.SWServerName & Sys.WebForm & "?TableNumber=" & CmTab.Projects & "&SysRowID=" & R_objSW.DefField("CategoryCode").Value & "&UserString=" & Sys.objSecurity.UserString & "&UDFTab=1&NDFCATEGORYCODE=" & R_objSW.DefField("CategoryCode").Value

                    ' get the record restrictions
                    strTempAction = SecurityHTML.GetRecordRestrictions(Sys, CmTab.Projects)

                    ' See if any record restrictions came back
                    If strTempAction.Length > 0 Then

                        ' add to the action
                        g_strAction = g_strAction & "&WHERECLAUSE=" & strTempAction

                        ' check to see if there are any spaces and replace them with %20     
                        g_strAction = Replace(g_strAction, " ", "%20")

                    End If

                Else

                    ' set the action
                    g_strAction = "javascript:alert('No Project Selected.')"

                End If

            Case "CMD_ADDEDIT_CONTACT"

                ' Check permissions
                If Sys.objSecurity().ValidUser(110, blnResult) = True Then

                    ' Create new action
                    g_strAction = Sys.SWServerName & Sys.WebForm & "?TableNumber=" & CmTab.Contacts & "&WhereClause=Results_Contacts.ContactID=" & R_objSW.DefField("ContactID").Value & "&UserString=" & Sys.objSecurity.UserString & "&UDFTab=" & r_strConUDFTab & "&FormOnly=Y"

                    ' Check if a new row was selected and if so show a blank form
                    If R_objSW.DefField("ContactID").Value = 0 Then

                        g_strAction = g_strAction & "&Activity=NEW"

                    End If

                    ' Check if only allowed to view and set the form to view mode
                    If blnResult = True Then

                        g_strAction = g_strAction & "&ViewOnly=Y"

                    End If

                Else

                    g_strAction = "javascript:alert('You do not have Access Rights. \n\nContact your System Administrator.')"

                End If

            Case "CMD_ADDEDIT_ASSOCIATE"

                ' Check permissions
                If Sys.objSecurity().ValidUser(110, blnResult) = True Then

                    ' Check that a contact is selected
                    If R_objSW.DefField("ContactID").Value > 0 Then

                        ' Create new action
                        g_strAction = Sys.SWServerName & Sys.WebForm & "?TableNumber=" & CmTab.Associates & "&SysRowID=" & R_objSW.DefField("AssociateID").Value & "&WhereClause=Results_ContactAssociates.ContactID=" & R_objSW.DefField("ContactID").Value & "&UserString=" & Sys.objSecurity.UserString & "&NDFContactID=" & R_objSW.DefField("ContactID").Value & "&FormOnly=Y"

                        ' Check if a new row was selected and if so show a blank form
                        If R_objSW.DefField("AssociateID").Value = 0 Then

                            g_strAction = g_strAction & "&Activity=NEW"

                        End If

                        ' Check if only allowed to view and set the form to view mode
                        If blnResult = True Then

                            g_strAction = g_strAction & "&ViewOnly=Y"

                        End If

                    Else

                        ' No contact set so return an error
                        g_strAction = "javascript:alert('Please select a contact before selecting an assoicate!')"

                    End If

                Else

                    g_strAction = "javascript:alert('You do not have Access Rights. \n\nContact your System Administrator.')"

                End If

            Case "CMD_ADDEDIT_ATTACHMENT"

                ' Check permissions
                If Sys.objSecurity().ValidUser(110, blnResult) = True Then

                    ' Check that a contact is selected
                    If R_objSW.DefField("ContactID").Value > 0 Then

                        ' Set the session variable and open to a new document window
                        Sys.WebParent.XSession("XDocActivity") = IIf(R_objSW.DefField("DocumentID").Value = 0, "NEW", "")

                        ' Create new action
                        g_strAction = Sys.SWServerName & Sys.WebForm & "?TableNumber=" & CmTab.Documents & "&SysRowID=" & R_objSW.DefField("DocumentID").Value & "&WhereClause=Results_Documents.ContactID=" & R_objSW.DefField("ContactID").Value & "&UserString=" & Sys.objSecurity.UserString & "&NDFContactID=" & R_objSW.DefField("ContactID").Value & "&FormOnly=Y"

                        ' Check if a new row was selected and if so show a blank form
                        If R_objSW.DefField("ContactID").Value = 0 Then

                            g_strAction = g_strAction & "&Activity=NEW"

                        End If

                        ' Check if only allowed to view and set the form to view mode
                        If blnResult = True Then

                            g_strAction = g_strAction & "&ViewOnly=Y"

                        End If

                    Else

                        ' No contact set so return an error
                        g_strAction = "javascript:alert('Please select a contact before selecting a document!')"

                    End If

                Else

                    g_strAction = "javascript:alert('You do not have Access Rights. \n\nContact your System Administrator.')"

                End If

            Case "CMD_ADDEDIT_PROJECT"

                ' Check permissions
                If Sys.objSecurity().ValidUser(110, blnResult) = True Then

                    ' Check that a contact is selected
                    If R_objSW.DefField("ContactID").Value > 0 Then

                        ' Create new action
                        g_strAction = Sys.SWServerName & Sys.WebForm & "?TableNumber=" & CmTab.Projects & "&SysRowID=" & R_objSW.DefField("CategoryCode").Value & "&WhereClause=Results_Projects.ContactID=" & R_objSW.DefField("ContactID").Value & "&NDFContactID=" & R_objSW.DefField("ContactID").Value & "&UserString=" & Sys.objSecurity.UserString & IIf(Sys.FormOnly, "", "&FormOnly=Y")

                        ' Check if a new row was selected and if so show a blank form
                        If Len(R_objSW.DefField("CategoryCode").Value.Trim) = 0 Then

                            g_strAction = g_strAction & "&Activity=NEW"

                        End If

                        ' Check if only allowed to view and set the form to view mode
                        If blnResult = True Then

                            g_strAction = g_strAction & "&ViewOnly=Y"

                        End If

                        ' Check if a project is selected and if so add the ability to show a related activity tab
                        If Len(Trim(R_objSW.DefField("CATEGORYCODE").Value)) > 0 Then

                            g_strAction = g_strAction & "&ProjectCode=" & R_objSW.DefField("CATEGORYCODE").Value

                        End If

                        ' set the action to automatically open to the correct contact if one is selected
                        If R_objSW.DefField("CONTACTID").Value > 0 Then
                            g_strAction = g_strAction & "&ContactID=" & R_objSW.DefField("CONTACTID").Value
                        End If

                    Else

                        ' No contact set so return an error
                        g_strAction = "javascript:alert('Please select a contact before selecting a project!')"

                    End If

                Else

                    g_strAction = "javascript:alert('You do not have Access Rights. \n\nContact your System Administrator.')"

                End If

            Case "CMDASSOCIATE"

                ' Check that an associate has been selected
                If R_objSW.DefField("AssociateID").Value > 0 Then
                    g_strAction = Sys.SWServerName & Sys.WebForm & "?TableNumber=" & CmTab.Associates & "&SysRowID=" & R_objSW.DefField("AssociateID").Value & "&UDFTab=1" & "&UserString=" & Sys.objSecurity.UserString & "&NDFContactID=" & R_objSW.DefField("ContactID").Value & "&Whereclause=Results_ContactAssociates.ContactID=" & R_objSW.DefField("ContactID").Value
                Else
                    g_strAction = "javascript:alert('No Associate Selected.')"
                End If

            Case "CMDINVOICE"

                ' Check that an invoice has been selected
                If R_objSW.DefField("BilledInvoiceID").Value > 0 Then

                    g_strAction = Sys.SWServerName & Sys.WebForm & "?TableNumber=" & CmTab.Invoices & "&SysRowID=" & GetInvoicesRowID(Sys, R_objSW.DefField("BilledInvoiceID").Value) & "&UserString=" & Sys.objSecurity.UserString & "&NDFContactID=" & R_objSW.DefField("ContactID").Value & "&Whereclause=Results_Orders.ContactID=" & R_objSW.DefField("ContactID").Value

                Else

                    ' No invoice set so return an error
                    g_strAction = "javascript:alert('No Invoice Selected.')"

                End If

            Case "CMD_REPORTS"

                ' Determine which reports to call
                If v_lngTableNumber = CmTab.Activities Then

                    ' Check that permission is granted for the ativities module
                    If Sys.objSecurity.ValidUser(510) = False Then

                        g_strAction = "javascript:alert('You do not have Access Rights. \n\nContact your System Administrator.')"

                    Else

                        ' Set the action for reporting
                        g_strAction = Sys.SWServerName & "Reports.aspx?ReportsModule=ACTIVITIES&ActType=RESET&SysRowID=" & R_objSW.DefField("ActivityID").Value & "&UserString=" & Sys.objSecurity.UserString

                        If Len(Trim(R_objSW.DefField("CATEGORYCODE").Value)) > 0 Then
                            g_strAction = g_strAction & "&ProjectCode=" & R_objSW.DefField("CATEGORYCODE").Value
                        End If

                        If R_objSW.DefField("CONTACTID").Value > 0 Then
                            g_strAction = g_strAction & "&ContactID=" & R_objSW.DefField("CONTACTID").Value
                        End If

                        If R_objSW.DefField("BILLEDINVOICEID").Value > 0 Then
                            g_strAction = g_strAction & "&InvoiceID=" & R_objSW.DefField("BILLEDINVOICEID").Value
                        End If

                        If R_objSW.DefField("ASSOCIATEID").Value > 0 Then
                            g_strAction = g_strAction & "&AssociateID=" & R_objSW.DefField("ASSOCIATEID").Value
                        End If

                    End If

                ElseIf v_lngTableNumber = CmTab.ServiceOrders Then

                    ' Check that permission is granted for the service orders module
                    If Sys.objSecurity.ValidUser(1078) = False Then

                        g_strAction = "javascript:alert('You do not have Access Rights. \n\nContact your System Administrator.')"

                    Else

                        ' Set the action for reporting
                        g_strAction = Sys.SWServerName & "Reports.aspx?ReportsModule=SERVICE-ORDERS&ActType=RESET&SysRowID=" & R_objSW.DefField("ActivityID").Value & "&UserString=" & Sys.objSecurity.UserString

                        If Len(Trim(R_objSW.DefField("CATEGORYCODE").Value)) > 0 Then
                            g_strAction = g_strAction & "&ProjectCode=" & R_objSW.DefField("CATEGORYCODE").Value
                        End If

                        If R_objSW.DefField("CONTACTID").Value > 0 Then
                            g_strAction = g_strAction & "&ContactID=" & R_objSW.DefField("CONTACTID").Value
                        End If

                        If R_objSW.DefField("BILLEDINVOICEID").Value > 0 Then
                            g_strAction = g_strAction & "&InvoiceID=" & R_objSW.DefField("BILLEDINVOICEID").Value
                        End If

                        If R_objSW.DefField("ASSOCIATEID").Value > 0 Then
                            g_strAction = g_strAction & "&AssociateID=" & R_objSW.DefField("ASSOCIATEID").Value
                        End If

                    End If

                End If

            Case "CMD_COLORSELECT"

                ' do nothing for now

            Case "CMDLETTERS"

                ' Set the letters Filter
                SWDocumentsCode.SetLettersFilter(Sys, ConvertToCS(CInt(v_lngTableNumber)), R_objSW.DefField("ActivityID").Value)

                ' Set the action for reporting
                g_strAction = Sys.SWServerName & "SWLetters.aspx?TableNumber=" & ConvertToCS(CmTab.Activities) & "&SysRowID=" & R_objSW.DefField("ActivityID").Value & "&UserString=" & Sys.objSecurity.UserString

                If Len(Trim(R_objSW.DefField("CATEGORYCODE").Value)) > 0 Then
                    g_strAction = g_strAction & "&ProjectCode=" & R_objSW.DefField("CATEGORYCODE").Value
                End If

                If R_objSW.DefField("CONTACTID").Value > 0 Then
                    g_strAction = g_strAction & "&ContactID=" & R_objSW.DefField("CONTACTID").Value
                End If

                If R_objSW.DefField("BILLEDINVOICEID").Value > 0 Then
                    g_strAction = g_strAction & "&InvoiceID=" & R_objSW.DefField("BILLEDINVOICEID").Value
                End If

                If R_objSW.DefField("ASSOCIATEID").Value > 0 Then
                    g_strAction = g_strAction & "&AssociateID=" & R_objSW.DefField("ASSOCIATEID").Value
                End If

                g_strAction = g_strAction & "&FormOnly=" & IIf(Sys.FormOnly, "Y", "N")

            Case "CMD_NOTES_DATE"

                ' Put today's date into the notes field on the form
                g_strAction = SecurityHTML.CustomMenus(Sys, "", 47, R_objSW.DefField("ActivityID").Value) & "&Activity=NOACT" & "&DT=Date" & "&UDFTab=8"

            Case "CMD_NOTES_TIME"

                ' RFC 161
                ' Pop current date and time in Notes field and add username to the end
                ' The notes field that initiates the button MUST be marked 'onkeydown' in the design with
                ' the height being the same or less than the textbox

                ' RFC 1656 - gone through some finer tuning to set the cursor to the correct place in the notes field
                ' and to resolve challenges with entering notes at the top of the notes file.  To track this back
                ' the script must be checked on all modules to try and be kept consistent for entries.

                g_strAction = "javascript:var now = new Date();" & _
                          "var dateTime = (now.getMonth() + 1) + '/' + now.getDate() + '/' + now.getFullYear() + '  ' + now.toLocaleTimeString();" & _
                          "var dateTimeStamp = dateTime + ' ( ' + document.getElementById('LBL_USERID').innerHTML + ') - '; " & _
                          "document.getElementById('SW101').value = dateTimeStamp + '\r\n\r\n' + document.getElementById('SW101').value; " & _
                          "document.getElementById('SW101').setSelectionRange(dateTimeStamp.length,dateTimeStamp.length); "

            Case "CMDNOWSTART"

                ' do nothing for now

            Case "CMDNOWEND"

                ' do nothing for now

            Case "CMDEVENT"

                ' Display popup for automatic emailing
                g_strAction = Sys.SWServerName & "AutoEvent.aspx?ContactID=" & R_objSW.DefField("ContactID").Value & "&UserString=" & Sys.objSecurity.UserString
                g_strAction = "javascript:window.open('" & Replace(g_strAction, " ", "%20") & "', '', 'width=400,height=200,top=10,left=10');"

                ' RFC 2507 - Init action to produce correct link for address field
            Case "CMD_MAP_ASSOC_ADDR"
                g_strAction = MapAddress(Sys, R_objSW, "FROM_ACTIVITY_ASSOCIATE")

            Case "CMD_MAP_CNTCT_ADDR"
                g_strAction = MapAddress(Sys, R_objSW, "FROM_ACTIVITY_CONTACT")

            Case "CMD_OPEN_ATTACHMENT"

                ' Call the procedure to open the attachment
                g_strAction = OpenAttachment(Sys, "", "", R_objSW.DefField("DocumentID").Value)

            Case "CMD_NOTIFY"

                ' RFC 2921
                objMailMessage = New System.Net.Mail.MailMessage

                ' create new mail message
                If ActivityNotification(Sys, R_objSW.DefField("ActivityID").Value, False, objMailMessage) Then

                    ' initialize the return address
                    strReturnAddress = String.Empty

                    ' get the return address
                    If objMailMessage.To.Count > 0 Then
                        strReturnAddress = objMailMessage.To.Item(0).Address.ToString
                    End If

                    ' generate new return link
                    g_strAction = "mailto:" & strReturnAddress & "?subject=" & Uri.EscapeDataString(objMailMessage.Subject) & "&body=" & Uri.EscapeDataString(objMailMessage.Body)

                End If

            Case Else

                ' do nothing for now

        End Select


    End Sub

End Module
