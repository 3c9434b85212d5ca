' Refreshes fields on ScreenWizard screens held in a clsSW object and builds the browser action
' strings for their buttons. RecalcProjectTracking fills a project screen's client label, hours,
' billable and invoiced totals, grid record restrictions, a date stamp on Notes and the stage and
' status lookup filters. ContactsButtonClick maps a clicked contact-screen button name to a URL,
' mailto link or javascript snippet returned through g_strAction. LoadRelatedContact returns a
' javascript redirect to the related associate or contact record. Most field writes are followed
' by setting that field's Changed flag to True.
Imports System.Web
Imports CommonSystem
Imports ScreenWizard

Partial Public Module Lib_SW_Results

    ''' <summary>
    ''' The two note-stamp buttons are hidden on every call; all other work runs only when
    ''' V_blnCheckAll is True.
    ''' </summary>
    Private Sub RecalcProjectTracking(ByRef Sys As clsSystem, V_blnCheckAll As Boolean, V_strColumnName As String, ByRef R_objSW As clsSW, V_strActivity As String)
        Dim V_strSQLString As String = ""
        Dim V_objActivity As CommonDBLayer.Arrayset
        Dim V_objInvoiced As CommonDBLayer.Arrayset
        Dim V_objContract As CommonDBLayer.Arrayset
        V_objActivity = New CommonDBLayer.Arrayset
        V_objInvoiced = New CommonDBLayer.Arrayset
        V_objContract = New CommonDBLayer.Arrayset

        R_objSW.DefField("CMD_NOTES_DATE").Visible = False
        R_objSW.DefField("CMD_NOTES_DATE").Changed = True
        R_objSW.DefField("CMD_NOTES_TIME").Visible = False
        R_objSW.DefField("CMD_NOTES_TIME").Changed = True

        If V_blnCheckAll Then
            R_objSW.DefField("CMD_OPEN_ATTACH").Visible = False
            R_objSW.DefField("CMD_OPEN_ATTACH").Changed = True
            'Load label projects client label
            If R_objSW.DefField("ContactID").Value > 0 Then
                ' A ContactID above zero selects the contact's name label; otherwise the label is
                ' set to a single space.
                R_objSW.DefField("Lbl_Link_Client").Value = Lookup_Label_Info(Sys, "CONTACT", "NAME_ONLY", R_objSW.DefField("ContactID").Value, "")
            Else
                R_objSW.DefField("Lbl_Link_Client").Value = " "
            End If
            R_objSW.DefField("Lbl_Link_Client").Changed = True

            ' Totals are computed only for a non-blank Code; the code is placed in a SQL literal
            ' with each single quote doubled.
            If Len(Trim(R_objSW.DefField("Code").Value)) > 0 Then

                V_strSQLString = "SELECT Sum(DurationTotal) As TotalDuration, Sum(BillQuantity) As TotalBill " & _
                "FROM Results_Activities " & _
                "WHERE CategoryCode = '" & Replace(CStr(R_objSW.DefField("Code").Value), "'", "''") & "'"

                ' If the query fails or returns no rows, LBL_TOTAL_HOURS keeps its earlier value.
                If Sys.objCommonDB.OpenArraySet(V_strSQLString, V_objActivity) Then
                    If Not V_objActivity.IsEmptySet Then
                        ' DurationTotal is divided by 60 to show hours, so a sum of 150 shows
                        ' "2.50"; the "#,##0.00" format turns 1234.5 into "1,234.50", and
                        ' non-breaking spaces separate the two figures.
                        R_objSW.DefField("LBL_TOTAL_HOURS").Value = "Total Hours: " & Format(V_objActivity.DefField("TotalDuration").Value(-1) / 60, "#,##0.00") & _
                            "&nbsp;&nbsp;&nbsp;&nbsp;Billable: " & Format(V_objActivity.DefField("TotalBill").Value(-1), "#,##0.00")
                        R_objSW.DefField("LBL_TOTAL_HOURS").Changed = True
                    End If
                End If

                V_strSQLString = "SELECT Sum(TotalPrice) As TotalInvoiced " & _
                 "FROM Results_OrdersDetail " & _
                 "WHERE CategoryCode = '" & Replace(CStr(R_objSW.DefField("Code").Value), "'", "''") & "'"

                If Sys.objCommonDB.OpenArraySet(V_strSQLString, V_objInvoiced) Then
                    If Not V_objInvoiced.IsEmptySet Then
                        ' The "Currency" format follows the current culture's currency symbol and
                        ' separators.
                        R_objSW.DefField("TOTAL_INVOICED").Value = "Total Invoiced To-Date: " & Format(V_objInvoiced.DefField("TotalInvoiced").Value(-1), "Currency")
                        R_objSW.DefField("TOTAL_INVOICED").Changed = True
                    End If
                End If

            Else
                ' With no Code, both total labels are reset to a single space.
                R_objSW.DefField("LBL_TOTAL_HOURS").Value = " "
                R_objSW.DefField("TOTAL_INVOICED").Value = " "
            End If

            ' Changed is set for both totals whichever branch ran, including when a query failed
            ' and the value was left as before.
            R_objSW.DefField("LBL_TOTAL_HOURS").Changed = True
            R_objSW.DefField("TOTAL_INVOICED").Changed = True

            'Check Private
            If Not Sys.objSecurity.OverridePrivateFlag() Then
                ' Record restrictions are applied to the Activities and Attachments grids only
                ' when the user cannot override the private flag.
                R_objSW.DefField("Activities").GridSQLWhere = SecurityHTML.GetRecordRestrictions(Sys, 57, "", "")
                R_objSW.DefField("Activities").Changed = True
                R_objSW.DefField("Attachments").GridSQLWhere = SecurityHTML.GetRecordRestrictions(Sys, 66, "", "")
                R_objSW.DefField("Attachments").Changed = True
            End If

            ' The DT request value "Date" is the one the CMD_NOTES_DATE button action adds to its
            ' URL.
            Select Case Utility.CC(UtilityWeb.GetCgiValue(Sys, "DT"))
                Case "Date"
                    ' The stamp is the short date and user ID, then two CR LF pairs, placed before
                    ' the existing Notes text.
                    R_objSW.DefField("Notes").Value = Now.ToShortDateString & " (" & Sys.objSecurity.UserID & ") - " & Chr(13) & Chr(10) & Chr(13) & Chr(10) & R_objSW.DefField("Notes").Value
                    R_objSW.DefField("Notes").Changed = True
            End Select


            ' Both filters are cleared first, so a blank ProjectType leaves the stage and status
            ' lookups unfiltered; a set type limits both lookups to rows of that type.
            R_objSW.DefField("ProjectStage").DefWhereClause = ""
            R_objSW.DefField("ProjectStatus").DefWhereClause = ""
            If Len(Trim(R_objSW.DefField("ProjectType").Value)) > 0 Then
                R_objSW.DefField("ProjectStage").DefWhereClause = "Lookup_ProjectStage.ProjectType = '" & Replace(CStr(R_objSW.DefField("ProjectType").Value), "'", "''") & "'"
                R_objSW.DefField("ProjectStatus").DefWhereClause = "Lookup_ProjectStatus.ProjectType = '" & Replace(CStr(R_objSW.DefField("ProjectType").Value), "'", "''") & "'"
            End If
            R_objSW.DefField("ProjectStage").Changed = True
            R_objSW.DefField("ProjectStatus").Changed = True
        End If
    End Sub
    ''' <summary>
    ''' strColumnName selects the button; a name that matches no case leaves g_strAction unchanged.
    ''' </summary>
    Private Sub ContactsButtonClick(ByRef Sys As clsSystem, ByVal lngTableNumber As Long, ByVal strColumnName As String, ByRef R_objSW As clsSW, ByRef r_strWhereClause As String, ByRef g_strAction As String)
        Select Case strColumnName
            Case "CMD_FULL_NAME"
                ' Each name field is URL-encoded separately, so spaces and ampersands in a name
                ' cannot split the query string.
                g_strAction = Sys.SWServerName & "SubmitFullNameforContact.aspx?prefix=" & HttpUtility.UrlEncode(Convert.ToString(R_objSW.DefField("Prefix").Value)) & "&firstName=" & HttpUtility.UrlEncode(Convert.ToString(R_objSW.DefField("FIRSTNAME").Value)) & "&MiddleName=" & HttpUtility.UrlEncode(Convert.ToString(R_objSW.DefField("MIDDLENAME").Value)) & "&LastName=" & HttpUtility.UrlEncode(Convert.ToString(R_objSW.DefField("LastName").Value)) & "&Suffix=" & HttpUtility.UrlEncode(Convert.ToString(R_objSW.DefField("Suffix").Value)) & "&FullName=" & HttpUtility.UrlEncode(Convert.ToString(R_objSW.DefField("FULLNAME").Value)) & "&Salutation=" & HttpUtility.UrlEncode(Convert.ToString(R_objSW.DefField("SALUTATION").Value)) & "&DisplayName=" & HttpUtility.UrlEncode(Convert.ToString(R_objSW.DefField("DisplayName").Value)) & "&Company=" & HttpUtility.UrlEncode(Convert.ToString(R_objSW.DefField("CompanyName").Value))

                ' Spaces left in the URL become %20, and JavaScriptStringEncode keeps quotes in
                ' the URL from ending the window.open string literal.
                g_strAction = "javascript:window.open('" & HttpUtility.JavaScriptStringEncode(Replace(g_strAction, Chr(32), "%20")) & "', '', 'width=700,height=550');"
            Case "CMDGOPRIMARYEMAIL"
                ' The address is trimmed before use; a blank address gives an alert instead of a
                ' mailto link.
                If Len(Trim(R_objSW.DefField("email").Value)) > 0 Then
                    g_strAction = "mailto:" & Trim(R_objSW.DefField("email").Value)
                Else
                    g_strAction = "javascript:alert('Please enter an email address before using this button.')"
                End If
            Case "CMDGOEMAIL"
                If Len(Trim(R_objSW.DefField("email2").Value)) > 0 Then
                    g_strAction = "mailto:" & Trim(R_objSW.DefField("email2").Value)
                Else
                    g_strAction = "javascript:alert('Please enter an email address before using this button.')"
                End If
            Case "CMDGOWEB"
                If Len(Trim(R_objSW.DefField("WebSite").Value)) > 0 Then
                    g_strAction = "javascript:window.open('" & _
                        HttpUtility.JavaScriptStringEncode(IIf(Left(UCase(R_objSW.DefField("website").Value), 4) = "HTTP", "", "HTTP://") & _
                        Convert.ToString(R_objSW.DefField("WebSite").Value)) & "');"
                Else
                    g_strAction = "javascript:alert('Please Enter a Website address before using this button.')"
                End If

            Case "CMD_MAP_ADDR"
                ' The address is joined as "line1 line2,city,state zip" and URL-encoded as one
                ' saddr value.
                g_strAction = "http://maps.google.com/maps?saddr=" & HttpUtility.UrlEncode( _
                R_objSW.DefField("AddressLine1").Value.ToString & " " & _
                R_objSW.DefField("AddressLine2").Value.ToString & "," & _
                R_objSW.DefField("city").Value.ToString & "," & _
                R_objSW.DefField("State").Value.ToString & " " + _
                R_objSW.DefField("zipCode").Value.ToString)
                g_strAction = "javascript:window.open('" & HttpUtility.JavaScriptStringEncode(Replace(g_strAction, Chr(32), "%20")) & "');"
            Case "CMDPRINT"
                g_strAction = "javascript:window.print()"
            Case "CMD_REPORTS"
                ' The reports page is opened only when ValidUser(510, False) succeeds; otherwise
                ' the user gets an access-rights alert.
                If Not Sys.objSecurity.ValidUser(510, False) Then
                    g_strAction = "javascript:alert('You do not have Access Rights. \n\nContact your System Administrator.')"
                Else
                    g_strAction = Sys.SWServerName & "Reports.aspx?ReportsModule=" & "CONTACTS" & _
                        "&ActType=RESET" & _
                        "&SysRowID=" & R_objSW.DefField("ContactID").Value & "&UserString=" & Sys.objSecurity.UserString
                End If
            Case "CMDLETTERS"

                ' The letters filter is set before the URL is built, and both use the row ID
                ' returned by GetContactsRowID for the same ContactID.
                SWDocumentsCode.SetLettersFilter(Sys, ConvertToCS(64), GetContactsRowID(Sys, R_objSW.DefField("ContactID").Value))

                g_strAction = Sys.SWServerName & CStr("SWLetters.aspx?TableNumber=") & ConvertToCS(64) & CStr("&SysRowID=") & GetContactsRowID(Sys, R_objSW.DefField("ContactID").Value) & CStr("&UserString=") & Sys.objSecurity.UserString
                ' ContactID is added to the URL only when it is greater than zero.
                If R_objSW.DefField("CONTACTID").Value > 0 Then
                    g_strAction = g_strAction & "&ContactID=" & R_objSW.DefField("CONTACTID").Value
                End If


            Case "CMD_NOTES_DATE"
                ' The appended DT=Date is what makes RecalcProjectTracking put a date stamp on
                ' Notes.
                g_strAction = SecurityHTML.CustomMenus(Sys, "", 101, GetContactsRowID(Sys, R_objSW.DefField("ContactID").Value), "", 0) & "&UDFTab=8&Activity=NOACT&DT=Date"
            Case "CMD_NOTES_TIME"
                ' This runs in the browser: it builds a month/day/year plus local-time stamp with
                ' the text of the LBL_USERID element, puts it in front of the SW600 field's text,
                ' and places the caret right after the stamp.
                g_strAction = "javascript:var now = new Date();" & _
                "var dateTime = (now.getMonth() + 1) + '/' + now.getDate() + '/' + now.getFullYear() + '  ' + now.toLocaleTimeString();" & _
                "var dateTimeStamp = dateTime + ' ( ' + document.getElementById('LBL_USERID').innerHTML + ') - '; " & _
                "document.getElementById('SW600').value = dateTimeStamp + '\r\n\r\n' + document.getElementById('SW600').value; " & _
                "document.getElementById('SW600').setSelectionRange(dateTimeStamp.length,dateTimeStamp.length); "

            Case "CMDEMAIL"
                g_strAction = Sys.SWServerName & CStr("EmailList.aspx?TableNumber=") & CStr(64) & CStr("&SysRowId=") & GetContactsRowID(Sys, R_objSW.DefField("ContactID").Value) & CStr("&UserString=") & Sys.objSecurity.UserString
            Case "CMDEVENT"
                ' Single quotes in XFormsParameters become backticks so they cannot end the
                ' javascript string literal that wraps this URL.
                g_strAction = Sys.SWServerName & "AutoEvent.aspx?ContactID=" & R_objSW.DefField("ContactID").Value & "&UserString=" & Sys.objSecurity.UserString & Replace(Sys.WebParent.XFormsParameters, "'", "`")
                g_strAction = "javascript:window.open('" & Replace(g_strAction, Chr(32), "%20") & "', '', 'width=400,height=200,top=10,left=10');"
            Case "CMD_LOAD_GROUPS"
                g_strAction = Sys.SWServerName & "ContCatAdd.aspx?ContactID=" & R_objSW.DefField("ContactID").Value & "&UserString=" & Sys.objSecurity.UserString & Replace(Sys.WebParent.XFormsParameters, "'", "`")
                g_strAction = "javascript:window.open('" & Replace(g_strAction, Chr(32), "%20") & "', '', 'width=550,height=350');"
            Case "CMDNAMEDDROPDOWN"
                g_strAction = Sys.SWServerName & "NamedSearch.aspx?TableNumber=" & ConvertToCS(64) & "&UserString=" & Sys.objSecurity.UserString & "&QBRedirect=" & ConvertToCS(64) & Replace(Sys.WebParent.XFormsParameters, "'", "`")
                g_strAction = "javascript:window.open('" & Replace(g_strAction, Chr(32), "%20") & "', '', 'width=500,height=200,status=1');"
            Case "CMDSOUNDEX"

                g_strAction = Sys.SWServerName & "BasicSearch.aspx?TableNumber=" & CStr(64) & "&UserString=" & Sys.objSecurity.UserString & Replace(Sys.WebParent.XFormsParameters, "'", "`")
                g_strAction = "javascript:window.open('" & Replace(g_strAction, Chr(32), "%20") & "', '', 'left=200,top=100,width=550,height=450,status=1,scrollbars');"
            Case "TAB_CONTACTS"
                ' This button stores the selected tab in g_intCurrentContactTab and builds no
                ' action string.
                g_intCurrentContactTab = R_objSW.DefField("Tab_Contacts").Value
        End Select
    End Sub
    ''' <summary>
    ''' RelationWithAssociate is checked first, so when both relations are set the associate record
    ''' (table 65) opens rather than the contact (table 64).
    ''' </summary>
    Public Function LoadRelatedContact(ByRef Sys As clsSystem, ByRef r_objSW As clsSW) As String
        Dim v_strFunctionValue As String = String.Empty

        If r_objSW.DefField("RelationWithAssociate").Value > 0 Then
            v_strFunctionValue = CStr("Results.aspx?TableNumber=") & (65).ToString() & _
                "&WhereClause=(Results_ContactAssociates.AssociateID=" & r_objSW.DefField("RelationWithAssociate").Value & ")" & "&UserString=" & _
                Sys.objSecurity.UserString & "&ActType=Edit&FormOnly=Y"
            ' location.replace opens the record in the current window in edit mode with
            ' FormOnly=Y.
            v_strFunctionValue = "javascript:window.location.replace('" & Replace(v_strFunctionValue, Chr(32), "%20") & "');"

        ElseIf r_objSW.DefField("RelationWith").Value > 0 Then
            v_strFunctionValue = CStr("Results.aspx?TableNumber=") & (64).ToString() & _
                "&WhereClause=(Results_Contacts.ContactID=" & r_objSW.DefField("RelationWith").Value & ")" & "&UserString=" & _
                Sys.objSecurity.UserString & "&ActType=Edit&FormOnly=Y"
            v_strFunctionValue = "javascript:window.location.replace('" & Replace(v_strFunctionValue, Chr(32), "%20") & "');"

        Else
            ' Neither relation ID is above zero, so the return value is an alert instead of a
            ' redirect.
            v_strFunctionValue = "javascript:alert('Open Related Contact/Associate not found.')"
        End If
        Return v_strFunctionValue
    End Function
End Module
