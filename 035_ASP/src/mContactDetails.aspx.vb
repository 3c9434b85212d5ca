' Serves a mobile contact-details page and a set of script-callable web methods that read and
' update one contact. Page_Load only gates access on the first request and may disable the save
' button. Each shared web method rebuilds its own CommonSystem.clsSystem from the caller's
' userString through ResultsCommon.SetSysMobile, so nothing is kept between calls except what that
' string carries. Read methods return DataSet XML, and UpdateContact loads the stored row,
' overlays the decoded inputs, validates, and saves between before-save and after-save hooks. The
' two Set methods each run one UPDATE statement, and failures inside every method are logged and
' rethrown with a method-specific prefix.
Imports System.Web.Script.Services
Imports System.Web.Services

<ScriptService()>
Partial Class Mobile_mContactDetails
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Redirects to the security results page unless the session flag "LoggedIn" equals "true". On
    ''' the first request only, it builds the system object from the UserString query value and
    ''' applies the ValidUser access result to the save button.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Starts False, so the save button is disabled only if the ValidUser call below sets this
        ' to True.
        Dim hasSalesRepControlAccess As Boolean

        ' OrElse skips the string comparison when the session value is Nothing.
        If Session("LoggedIn") Is Nothing OrElse Session("LoggedIn") <> "true" Then
            Response.Redirect("../Results.aspx?activity=security")
        Else 'If Session("LoggedIn") Is Nothing Then
            If Not IsPostBack Then
                Dim sUserString As String = String.Empty
                If Not Request.QueryString("UserString") Is Nothing Then
                    sUserString = Request.QueryString("UserString")
                End If

                Dim objSystem As New CommonSystem.clsSystem
                Dim sError As String = String.Empty
                ' Because Or does not short-circuit, both checks are evaluated.
                ' Response.Redirect(url) ends the response, so the ValidUser call is not reached
                ' when setup fails.
                If Not ResultsCommon.SetSysMobile(sUserString, objSystem, sError) Or objSystem.objSecurity Is Nothing Then
                    Response.Redirect("../Results.aspx?activity=security")
                End If

                ' The save button is disabled only when ValidUser returns True and
                ' hasSalesRepControlAccess comes back True as well. If either is False, the button
                ' keeps its markup state.
                If objSystem.objSecurity.ValidUser(1020, hasSalesRepControlAccess) Then
                    If hasSalesRepControlAccess Then
                        btnSaveContact.Disabled = True
                    End If
                End If
            End If

        End If 'If Session("LoggedIn") Is Nothing Then

    End Sub

    ''' <summary>
    ''' Returns the contact and its data as XML. One batch of three SELECTs yields these result
    ''' sets: contact rows joined to activities, the contact-type lookup, and the contact's
    ''' categories. The root element also carries the caller's user id.
    ''' </summary>
    <WebMethod()>
    <ScriptMethod(ResponseFormat:=ResponseFormat.Xml)>
    Public Shared Function GetContactDetails(userString As String, contactID As String) As String

        Dim objSystem As New CommonSystem.clsSystem
        Dim sError As String = String.Empty

        ' This check sits outside the Try, so an UnauthorizedAccessException reaches the caller
        ' unlogged and unwrapped.
        If Not ResultsCommon.SetSysMobile(userString, objSystem, sError) Or objSystem.objSecurity Is Nothing Then
            Throw New UnauthorizedAccessException(sError)
        End If

        Try

            Dim sReturn As String = String.Empty
            Dim sbSQL As New System.Text.StringBuilder
            ' Convert style 101 returns dates as mm/dd/yyyy text. Because of the left outer joins
            ' there is one row per activity, or a single row with null activity columns when the
            ' contact has none.
            sbSQL.Append(" SELECT RC.ContactID, RC.FirstName, RC.LastName, RC.CompanyName, RC.JobTitle, RC.AddressLine1, RC.AddressLine2, RC.City, RC.State, RC.ZipCode, RC.PhoneWork, RC.PhoneWorkExt, RC.PhoneHome, RC.PhoneHomeExt, RC.PhoneFax, RC.PhoneFaxExt, RC.PhoneMobile, RC.PhoneMobileExt, RC.Email, RC.Email2, RC.Remarks, RC.ContactType, RC.Notes, RC.AssignedTo, RC.ContactSalesRep, LAT.Description as ActivityType, RA.ActivityID, RA.Description, RA.StartTime, Convert(varchar,RA.StartDateTime, 101 ) as StartDate, RA.EndTime, Convert(varchar,RA.EndDateTime, 101 ) as EndDate, RA.AssignedTo ")
            sbSQL.Append(" FROM Results_Contacts RC ")
            sbSQL.Append(" Left Outer Join Results_Activities RA on RA.ContactID = RC.ContactID ")
            sbSQL.Append(" Left Outer Join Lookup_ActivityTypes LAT on LAT.Code = RA.ActivityType ")
            ' Long.Parse makes the id numeric before it is placed in the SQL. For example, "42"
            ' gives "WHERE RC.ContactID = 42", while "abc" throws a FormatException that the Catch
            ' below wraps.
            sbSQL.Append(" WHERE RC.ContactID = " & Long.Parse(contactID).ToString)
            sbSQL.Append(" Order By RA.StartDateTime Desc")

            ' Statements are separated only by the leading spaces, so the batch returns several
            ' result sets in a single call.
            sbSQL.Append(" SELECT Code, Description FROM Lookup_ContactTypes")

            sbSQL.Append(" SELECT CategoryID, CategoryCode, Convert(varchar,EffectiveDate, 101 ) as EffectiveDate , Convert(varchar,ExpirationDate, 101 ) as ExpirationDate, Remarks")
            sbSQL.Append(" FROM Results_ContactCategories")
            sbSQL.Append(" WHERE ContactID = " & Long.Parse(contactID).ToString)

            Dim rstResults As New DataSet
            If objSystem.objCommonDB.OpenDataSet(sbSQL.ToString, rstResults, "Contact") Then
                Dim xDoc As New System.Xml.XmlDocument
                ' The DataSet XML is parsed into a document so a userID attribute holding
                ' ProperUserID can be added to its root element.
                xDoc.LoadXml(rstResults.GetXml)
                xDoc.DocumentElement.SetAttribute("userID", objSystem.objSecurity.ProperUserID)
                sReturn = xDoc.OuterXml
            Else
                ' A False result from OpenDataSet becomes a DataException. Since it is thrown
                ' inside the Try, it is also logged and wrapped below.
                Throw New DataException("No Records - GetContactDetails")
            End If

            Return sReturn

        Catch ex As Exception
            ' Every exception from the Try is logged first. The caller then receives a plain
            ' Exception whose message is the method prefix followed by the original message.
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString, Nothing)
            Throw New Exception("Failed to GetContactDetails.  " & ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Returns the contact's projects as raw DataSet XML, without the userID attribute. Rows
    ''' flagged as opportunities are excluded; only IsOpportunity 'N' or NULL is kept, sorted by
    ''' PercentComplete ascending.
    ''' </summary>
    <WebMethod()>
    <ScriptMethod(ResponseFormat:=ResponseFormat.Xml)>
    Public Shared Function GetContactProjects(userString As String, contactID As String) As String

        Dim objSystem As New CommonSystem.clsSystem
        Dim sError As String = String.Empty

        If Not ResultsCommon.SetSysMobile(userString, objSystem, sError) Or objSystem.objSecurity Is Nothing Then
            Throw New UnauthorizedAccessException(sError)
        End If

        Try
            Dim sReturn As String = String.Empty
            Dim sbSQL As New System.Text.StringBuilder
            sbSQL.Append(" SELECT Code, ProjectName, ProjectStatus, PercentComplete")
            sbSQL.Append(" FROM Results_Projects")
            sbSQL.Append(" WHERE ((Results_Projects.IsOpportunity = 'N') OR (Results_Projects.IsOpportunity Is Null)) And ContactID = " & Long.Parse(contactID).ToString)
            sbSQL.Append(" ORDER BY PercentComplete")

            Dim rstResults As New DataSet
            If objSystem.objCommonDB.OpenDataSet(sbSQL.ToString, rstResults, "Projects") Then
                sReturn = rstResults.GetXml

            Else
                Throw New DataException("No Records - GetContactProjects")
            End If

            Return sReturn

        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString, Nothing)
            Throw New Exception("Failed to GetContactProjects.  " & ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Updates a contact in several steps. It decodes the inputs and checks that any given assignee
    ''' and sales rep match exactly one SECUSERS user. It then copies the stored row into a
    ''' ScreenWizard field set and overwrites the editable fields. Finally it runs
    ''' ValidateContactsNew and saves. It returns a fixed success message or throws.
    ''' </summary>
    <WebMethod()>
    <ScriptMethod(ResponseFormat:=ResponseFormat.Json)>
    Public Shared Function UpdateContact(userString As String, contactID As String, firstName As String, lastName As String, companyName As String, title As String, addressLine1 As String _
                                         , addressLine2 As String, city As String, state As String, zip As String, workPhone As String, workPhoneExt As String, mobilePhone As String _
                                         , mobilePhoneExt As String, faxPhone As String, faxPhoneExt As String, homePhone As String, homePhoneExt As String, email As String _
                                         , email2 As String, remarks As String, contactType As String, notes As String, assignedTo As String, salesRep As String) As String

        Dim objSystem As New CommonSystem.clsSystem
        Dim sError As String = String.Empty

        If Not ResultsCommon.SetSysMobile(userString, objSystem, sError) Or objSystem.objSecurity Is Nothing Then
            Throw New UnauthorizedAccessException(sError)
        End If

        Try


            Dim oSW As New ScreenWizard.clsSW()
            Dim m_rsSource As New CommonDBLayer.Arrayset
            Dim bSaved As Boolean
            Dim sReturn As String

            Dim iCnt As Integer 'used as a counter
            Dim iRecordCount As Integer 'Total fields in the object
            Dim iCurrentPosition As Integer
            Dim sSQL As String
            Dim sProperUserId As String, sUserId As String, sPrimaryGroup As String
            Dim bValidated As Boolean
            Dim field As ScreenWizard.SWField

            iCnt = 0
            iRecordCount = 0
            iCurrentPosition = 0
            bValidated = False

            ' The client sends URL-encoded values, so each text argument is decoded; UrlDecode
            ' also turns "+" into a space. For example, "O%27Brien" becomes "O'Brien". contactType
            ' is the one text argument not decoded here, so it is only trimmed further down.
            contactID = System.Web.HttpUtility.UrlDecode(contactID)
            firstName = System.Web.HttpUtility.UrlDecode(firstName)
            lastName = System.Web.HttpUtility.UrlDecode(lastName)
            companyName = System.Web.HttpUtility.UrlDecode(companyName)
            title = System.Web.HttpUtility.UrlDecode(title)
            addressLine1 = System.Web.HttpUtility.UrlDecode(addressLine1)
            addressLine2 = System.Web.HttpUtility.UrlDecode(addressLine2)
            city = System.Web.HttpUtility.UrlDecode(city)
            state = System.Web.HttpUtility.UrlDecode(state)
            zip = System.Web.HttpUtility.UrlDecode(zip)
            workPhone = System.Web.HttpUtility.UrlDecode(workPhone)
            workPhoneExt = System.Web.HttpUtility.UrlDecode(workPhoneExt)
            mobilePhone = System.Web.HttpUtility.UrlDecode(mobilePhone)
            mobilePhoneExt = System.Web.HttpUtility.UrlDecode(mobilePhoneExt)
            faxPhone = System.Web.HttpUtility.UrlDecode(faxPhone)
            faxPhoneExt = System.Web.HttpUtility.UrlDecode(faxPhoneExt)
            homePhone = System.Web.HttpUtility.UrlDecode(homePhone)
            homePhoneExt = System.Web.HttpUtility.UrlDecode(homePhoneExt)
            email = System.Web.HttpUtility.UrlDecode(email)
            email2 = System.Web.HttpUtility.UrlDecode(email2)
            remarks = System.Web.HttpUtility.UrlDecode(remarks)
            notes = System.Web.HttpUtility.UrlDecode(notes)
            ' These two are trimmed at this point so the emptiness tests and user lookups below
            ' work on the trimmed value.
            assignedTo = System.Web.HttpUtility.UrlDecode(assignedTo).Trim
            salesRep = System.Web.HttpUtility.UrlDecode(salesRep).Trim

            Dim sErrors As New Text.StringBuilder
            Dim rstTemp As New CommonDBLayer.Arrayset
            'Validations

            If Not String.IsNullOrEmpty(assignedTo) Then
                ' A non-empty assignedTo must match exactly one SECUSERS row; a count of 0, or
                ' more than 1, adds an error line. An empty value skips the check. If the query
                ' fails or returns no rows, no error is added.
                sSQL = "SELECT Count(UserID) as recordCount FROM SECUSERS WHERE UserID = '" & ResultsCommon.sqlEncode(assignedTo) & "'"
                If objSystem.objCommonDB.OpenArraySet(sSQL, rstTemp) Then
                    If Not rstTemp.IsEmptySet() Then
                        ' The count comes from the recordCount column of the single aggregate row.
                        Dim iCount As Integer = CType(rstTemp.DefField("recordCount").Value(-1), Integer)

                        If iCount <> 1 Then sErrors.AppendLine("Invalid Assigned To")
                    End If
                End If
            End If

            ' Uses the same rule as for assignedTo and reuses rstTemp, which OpenArraySet refills
            ' for this query.
            If Not String.IsNullOrEmpty(salesRep) Then
                sSQL = "SELECT Count(UserID) as recordCount FROM SECUSERS WHERE UserID = '" & ResultsCommon.sqlEncode(salesRep) & "'"
                If objSystem.objCommonDB.OpenArraySet(sSQL, rstTemp) Then
                    If Not rstTemp.IsEmptySet() Then
                        Dim iCount As Integer = CType(rstTemp.DefField("recordCount").Value(-1), Integer)

                        If iCount <> 1 Then sErrors.AppendLine("Invalid Sales Rep")
                    End If
                End If
            End If

            ' Both checks run before this throw, so the caller sees every failed field, one per
            ' line.
            If sErrors.Length > 0 Then Throw New ArgumentException(sErrors.ToString)

            'Convert Arrayset into SW format
            'Grab proper fields
            sSQL = "SELECT * FROM Results_Contacts WHERE ContactID = " & Long.Parse(contactID).ToString
            ' Loads the stored row so that every column becomes a ScreenWizard field. Columns not
            ' overwritten below therefore keep their stored values when the record is saved.
            If Not objSystem.objCommonDB.OpenArraySet(sSQL, m_rsSource) Then
                Throw New DataException("Validation Data Access Error - UpdateContact")
            Else
                If Not IsNothing(m_rsSource) Then
                    iRecordCount = m_rsSource.Fields.Count

                    ' Fields are indexed from 1 to Count, and any column named BLANKPLACEHOLDER,
                    ' in any letter case, is left out.
                    For iCnt = 1 To iRecordCount
                        If m_rsSource.Fields(iCnt).Name.ToString.ToUpper <> "BLANKPLACEHOLDER" Then

                            field = New ScreenWizard.SWField
                            field.Name = CType(m_rsSource.Fields(iCnt).Name, String)
                            field.Value = m_rsSource.Fields(iCnt).Value
                            field.FieldType = CType(m_rsSource.Fields(iCnt).FType, String)

                            oSW.Fields.Add(field, field.Name, Nothing, Nothing)
                        End If
                    Next

                    ' The arrayset is closed once its values have been copied into oSW.
                    m_rsSource.CloseArraySet()
                Else
                    Throw New DataException("Validation Data Access Error - UpdateContact")
                End If
            End If

            ' Every overwritten value is trimmed except FullName. FullName joins the untrimmed
            ' first and last names with one space, so "Ann" and "Lee" give "Ann Lee".
            oSW.DefField("ContactID").Value = Trim(contactID)
            oSW.DefField("FirstName").Value = Trim(firstName)
            oSW.DefField("LastName").Value = Trim(lastName)
            oSW.DefField("FullName").Value = firstName & " " & lastName
            oSW.DefField("CompanyName").Value = Trim(companyName)
            oSW.DefField("JobTitle").Value = Trim(title)
            oSW.DefField("AddressLine1").Value = Trim(addressLine1)
            oSW.DefField("AddressLine2").Value = Trim(addressLine2)
            oSW.DefField("City").Value = Trim(city)
            oSW.DefField("State").Value = Trim(state)
            oSW.DefField("ZipCode").Value = Trim(zip)
            oSW.DefField("PhoneWork").Value = Trim(workPhone)
            oSW.DefField("PhoneWorkExt").Value = Trim(workPhoneExt)
            oSW.DefField("PhoneMobile").Value = Trim(mobilePhone)
            oSW.DefField("PhoneMobileExt").Value = Trim(mobilePhoneExt)
            oSW.DefField("PhoneFax").Value = Trim(faxPhone)
            oSW.DefField("PhoneFaxExt").Value = Trim(faxPhoneExt)
            oSW.DefField("PhoneHome").Value = Trim(homePhone)
            oSW.DefField("PhoneHomeExt").Value = Trim(homePhoneExt)
            oSW.DefField("Email").Value = Trim(email)
            oSW.DefField("Email2").Value = Trim(email2)
            oSW.DefField("Remarks").Value = Trim(remarks)
            oSW.DefField("Notes").Value = Trim(notes)
            oSW.DefField("ContactType").Value = Trim(contactType)
            ' Country is cleared to an empty string on every update from this screen.
            oSW.DefField("Country").Value = String.Empty
            oSW.DefField("AssignedTo").Value = Trim(assignedTo)
            oSW.DefField("ContactSalesRep").Value = Trim(salesRep)

            sProperUserId = String.Empty
            sUserId = String.Empty
            sPrimaryGroup = String.Empty
            ' Only the proper user id taken from userString is used, and it is stamped into
            ' UpdatedBy.
            SecurityHTML.UnFormatUserString(userString, sProperUserId, sUserId, sPrimaryGroup)
            ' UpdatedOn takes the web server's local time from Now.
            oSW.DefField("UpdatedOn").Value = Now
            oSW.DefField("UpdatedBy").Value = Trim(sProperUserId)

            ' Validation failures are not thrown by this call. It returns False and leaves its
            ' messages in objSystem.m_strErrors, which is read below.
            bValidated = Lib_SW_Results.ValidateContactsNew(objSystem, oSW, True, String.Empty, String.Empty, 64)

            If bValidated Then
                ' Hooks run in the order before-save, UpdateResultsContact, then after-save, where
                ' a nonzero save result counts as saved. The after-save hook runs even when the
                ' save returns 0, and the DataException further down is thrown only after it.
                Lib_SW_Results.SWJustBeforeSave(objSystem, 64, oSW, "EDIT")
                bSaved = ResultsCommon.UpdateResultsContact(objSystem, oSW) <> 0
                Lib_SW_Results.SWJustAfterSave(objSystem, 64, oSW, "EDIT")
            Else 'If bValidated
                ' The display-name message is replaced with a user-facing hint, while any other
                ' validation text is passed through unchanged.
                If objSystem.m_strErrors.Contains("Display Name cannot be blank") Then
                    Throw New ArgumentException("Validation Error - Please enter an Individual and/or Company name.")
                Else
                    Throw New ArgumentException("Validation Error - " & objSystem.m_strErrors)
                End If
            End If 'If bValidated

            If bSaved Then
                sReturn = "Contact successfully updated."
            Else 'If bSaved
                Throw New Data.DataException("Failed To Update Contact")
            End If 'If bSaved

            Return sReturn

        Catch ex As Exception
            ' The ArgumentException and DataException thrown above are also logged here, then
            ' rethrown under the "Failed to Update Contact." prefix.
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString, Nothing)
            Throw New Exception("Failed to Update Contact.  " & ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Writes only AssignedTo, UpdatedBy and UpdatedOn. UpdatedOn comes from GETDATE(), which is
    ''' database server time, unlike the Now used in UpdateContact. No SECUSERS lookup is done here.
    ''' The integer id is returned converted to a string, so 42 gives "42".
    ''' </summary>
    <WebMethod()>
    <ScriptMethod(ResponseFormat:=ResponseFormat.Json)>
    Public Shared Function SetAssignedTo(userString As String, contactID As Integer, salesRepID As String) As String

        Dim objSystem As New CommonSystem.clsSystem
        Dim sError As String = String.Empty

        If Not ResultsCommon.SetSysMobile(userString, objSystem, sError) Or objSystem.objSecurity Is Nothing Then
            Throw New UnauthorizedAccessException(sError)
        End If

        Try
            ' The decoded value is trimmed, and a blank result is written as an empty string.
            salesRepID = System.Web.HttpUtility.UrlDecode(salesRepID).Trim
            Dim sProperUserId As String = String.Empty
            Dim sUserId As String = String.Empty
            Dim sPrimaryGroup As String = String.Empty
            SecurityHTML.UnFormatUserString(userString, sProperUserId, sUserId, sPrimaryGroup)

            Dim sSQL As String = "UPDATE Results_Contacts SET AssignedTo = '" & ResultsCommon.sqlEncode(salesRepID) & "', UpdatedBy='" & ResultsCommon.sqlEncode(sProperUserId) & "', UpdatedOn = GETDATE() WHERE ContactID = " & contactID
            ' The return value of ExecuteSQL is not examined; only an exception sends control to
            ' the Catch.
            objSystem.objCommonDB.ExecuteSQL(sSQL)
            Return contactID

        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString, Nothing)
            Throw New Exception("Failed to SetAssignedTo.  " & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Follows the same steps as SetAssignedTo, but writes the ContactSalesRep column instead of
    ''' AssignedTo.
    ''' </summary>
    <WebMethod()>
    <ScriptMethod(ResponseFormat:=ResponseFormat.Json)>
    Public Shared Function SetSalesRep(userString As String, contactID As Integer, salesRepID As String) As String

        Dim objSystem As New CommonSystem.clsSystem
        Dim sError As String = String.Empty

        If Not ResultsCommon.SetSysMobile(userString, objSystem, sError) Or objSystem.objSecurity Is Nothing Then
            Throw New UnauthorizedAccessException(sError)
        End If

        Try
            salesRepID = System.Web.HttpUtility.UrlDecode(salesRepID).Trim
            Dim sProperUserId As String = String.Empty
            Dim sUserId As String = String.Empty
            Dim sPrimaryGroup As String = String.Empty
            SecurityHTML.UnFormatUserString(userString, sProperUserId, sUserId, sPrimaryGroup)

            Dim sSQL As String = "UPDATE Results_Contacts SET ContactSalesRep = '" & ResultsCommon.sqlEncode(salesRepID) & "', UpdatedBy='" & ResultsCommon.sqlEncode(sProperUserId) & "', UpdatedOn = GETDATE() WHERE ContactID = " & contactID
            ' As in SetAssignedTo, only an exception thrown by ExecuteSQL changes the outcome;
            ' otherwise the contact id is returned.
            objSystem.objCommonDB.ExecuteSQL(sSQL)
            Return contactID

        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString, Nothing)
            Throw New Exception("Failed to SetSalesRep.  " & ex.Message)
        End Try
    End Function

End Class
