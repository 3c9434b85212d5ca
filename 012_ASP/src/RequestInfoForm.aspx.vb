' Backs a public information-request page and its two script-callable page methods. Page_Load runs
' only on the first request: it shows or hides the back link and the header from query-string
' flags, then checks that the configured users and type codes each match exactly one database row.
' SubmitInfo takes the posted form fields, builds a contact record from the Results_Contacts
' column list, validates and saves it, then builds, validates and saves an activity linked to the
' new ContactID. The contact must be saved first because the activity takes its ContactID from
' that save. GetFormData returns the country and state lookup lists as one XML document.
Imports System.Web
Imports System.Web.Script.Services
Imports System.Web.Services
Imports System.Web.Services.Protocols

Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports Microsoft.VisualBasic

Imports System.Text
Imports ScreenWizard
Imports CommonDBLayer
Imports CommonSystem

<ScriptService()> _
Partial Class RequestInfoForm
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' All of the work sits inside the IsPostBack test, so postbacks re-render the page without
    ''' reading the flags or checking the configuration again.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        If (Not IsPostBack) Then
            ' -- Check for backbutton argument
            Dim strBackButton As String = Request.QueryString("backbutton")
            ' The default is True, so the back link shows when the "backbutton" argument is
            ' absent.
            Dim bBackButton As Boolean = True
            If Not IsNothing(strBackButton) Then
                ' CBool accepts True/False or numeric text, where "0" hides the link; other text
                ' leaves the link visible.
                Try
                    bBackButton = CBool(strBackButton)
                Catch ex As InvalidCastException
                End Try
            End If
            If bBackButton Then
                Me.backbuttonLink.Visible = True
            Else
                Me.backbuttonLink.Visible = False
            End If

            ' -- Check for header argument
            Dim strRemoveHeader As String = Request.QueryString("header")
            ' Parsed the same way as "backbutton": "False" or "0" hides the header, and text CBool
            ' rejects leaves it shown.
            Dim bShowHeader As Boolean = True
            If Not IsNothing(strRemoveHeader) Then
                Try
                    bShowHeader = CBool(strRemoveHeader)
                Catch ex As InvalidCastException
                End Try
            End If
            If bShowHeader Then
                Me.divHeader.Visible = True
            Else
                Me.divHeader.Visible = False
            End If

            Dim objSystem As New CommonSystem.clsSystem
            ' Opens the database connections on objSystem that the validation query below runs
            ' through objCommonDB.
            SetCommonDBConnection(objSystem, objSystem.objCommonDB, objSystem.objRefCommonDB)

            ' This key string is read again in SubmitInfo, so the two spellings must stay
            ' identical for the check to cover the user that is actually assigned.
            Dim strAssignedToUserID As String = objSystem.Value("CFG_RequestInfo_ConactAssignedTo_UserID")
            Dim strContactType As String = objSystem.Value("CFG_RequestInfo_ContactType_Code")
            'Activity
            Dim strActivityAssignedToUserID As String = objSystem.Value("CFG_RequestInfo_ActivityAssignedTo_UserID")
            Dim strActivityType As String = objSystem.Value("CFG_RequestInfo_ActivityType_Code")
            Dim strDefaultAssignedTo As String = objSystem.Value("CFG_DefaultAssignedTo")


            ' Starts True and is cleared when any of the counted lookups does not find exactly one
            ' row.
            Dim bConfigSetupValid As Boolean = True
            Try

                Dim strSQL As New StringBuilder
                ' Several SELECTs are batched into one command, and each returns its own result
                ' table in tempDS, in order. Single quotes are doubled so a value stays inside its
                ' string literal, e.g. O'Brien becomes 'O''Brien'.
                strSQL.Append("SELECT Count(UserID) as recordCount FROM SecUsers WHERE UserID = '" & Replace(strAssignedToUserID, "'", "''") & "' ")
                strSQL.Append("SELECT Count(*) as recordCount FROM Lookup_ContactTypes WHERE Code = '" & Replace(strContactType, "'", "''") & "' ")

                strSQL.Append("SELECT Count(UserID) as recordCount FROM SecUsers WHERE UserID = '" & Replace(strActivityAssignedToUserID, "'", "''") & "' ")
                Dim bDefaultAssignedTo As Boolean = False
                ' Boolean.TryParse accepts only "True" or "False" in any letter case. For example,
                ' "true" adds the activity-type check, while "1" or an empty value fails to parse
                ' and the check is left out.
                If Boolean.TryParse(strDefaultAssignedTo, bDefaultAssignedTo) Then
                    If bDefaultAssignedTo Then
                        strSQL.Append("SELECT Count(*) as recordCount FROM Lookup_ActivityTypes WHERE Code = '" & Replace(strActivityType, "'", "''") & "' ")
                    End If
                End If

                Dim tempDS As New DataSet
                ' -- Text Note on Limit, Offset Compatibility 
                If (objSystem.objCommonDB.OpenDataSet(strSQL.ToString, tempDS, "Validate") = True) Then
                    For Each currentTable As DataTable In tempDS.Tables
                        ' Each batched SELECT returns one row holding the count. For example,
                        ' counts of 1, 1 and 0 clear the flag because a code is missing, and a
                        ' count of 2 clears it because of a duplicate.
                        Dim iRecordCount As Integer = currentTable.Rows(0)("recordCount")
                        If iRecordCount <> 1 Then
                            bConfigSetupValid = False
                        End If
                    Next
                Else
                    ' A failed query reaches the catch below, where it is only logged, so the page
                    ' still renders.
                    Throw New DataException("Initialization Error")
                End If
                If bConfigSetupValid Then

                Else

                End If

            Catch ex As Exception
                ' Errors are logged and not rethrown, so a configuration problem never stops the
                ' page from loading.
                ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString)
            End Try
        End If

    End Sub

    ''' <summary>
    ''' A static page method that client script calls with JSON. It returns the confirmation text on
    ''' success and raises an exception on any failure.
    ''' </summary>
    <ScriptMethod(ResponseFormat:=ResponseFormat.Json)> _
    <WebMethod(EnableSession:=True)> _
    Public Shared Function SubmitInfo(ByVal firstName As String, ByVal lastName As String, ByVal companyName As String, ByVal jobTitle As String, ByVal addressLine1 As String, ByVal addressLine2 As String, ByVal country As String, ByVal city As String, ByVal state As String, ByVal zip As String, ByVal workPhone As String, ByVal workPhoneExt As String, ByVal mobilePhone As String, ByVal mobilePhoneExt As String, ByVal website As String, ByVal email As String, ByVal remarks As String) As String
        Dim objSystem As New clsSystem
        Dim strMessage As String = String.Empty
        ' Or evaluates both sides, so objSecurity is tested even when SetSysAnonymous fails.
        ' Either failure raises UnauthorizedAccessException carrying the message SetSysAnonymous
        ' filled in.
        If Not SetSysAnonymous(objSystem, strMessage) Or objSystem.objSecurity Is Nothing Then
            Throw New UnauthorizedAccessException(strMessage)
        Else
            ' -- Set IsMobile
            objSystem.WebParent.Session("IsMobile") = True

            ' -- Comment Header
            '***********************************************************************************
            ' Procedure:    SubmitInfo
            ' Description:  Save Lead
            '***********************************************************************************

            ' -- End Comment Header
            Dim bIsOK As Boolean

            ' Every exception below is logged and replaced by a generic one, so the caller never
            ' sees validation or database details.
            Try
                Dim objSW As clsSW
                Dim objSelectArray As CommonDBLayer.Arrayset
                Dim x, iCount, iFields As Integer
                objSW = New clsSW
                objSelectArray = New CommonDBLayer.Arrayset
                x = 0
                iCount = 0
                iFields = 0
                Dim bValid As Boolean = False

                '   Declare Variables
                Dim strFirstName As String = HttpUtility.UrlDecode(firstName).Trim
                ' Each argument is URL-decoded and then trimmed before it is stored.
                Dim strLastName As String = HttpUtility.UrlDecode(lastName).Trim
                Dim strCompanyName As String = HttpUtility.UrlDecode(companyName).Trim
                Dim strJobTitle As String = HttpUtility.UrlDecode(jobTitle).Trim
                Dim strAddressLine1 As String = HttpUtility.UrlDecode(addressLine1).Trim
                Dim strAddressLine2 As String = HttpUtility.UrlDecode(addressLine2).Trim
                Dim strCountry As String = HttpUtility.UrlDecode(country).Trim
                ' The "unselected" value, in any letter case, is stored as an empty country.
                If strCountry.ToLower.Equals("unselected") Then
                    strCountry = String.Empty
                End If
                Dim strCity As String = HttpUtility.UrlDecode(city).Trim
                ' Unlike country, state is tested against "unselected" before URL decoding and
                ' trimming, so only the raw argument is compared.
                If state.ToLower.Equals("unselected") Then
                    state = String.Empty
                End If
                Dim strState As String = HttpUtility.UrlDecode(state).Trim
                Dim strZIP As String = HttpUtility.UrlDecode(zip).Trim
                Dim strPhoneWork As String = HttpUtility.UrlDecode(workPhone).Trim
                Dim strPhoneWorkExt As String = HttpUtility.UrlDecode(workPhoneExt).Trim
                Dim strPhoneMobile As String = HttpUtility.UrlDecode(mobilePhone).Trim
                Dim strPhoneMobileExt As String = HttpUtility.UrlDecode(mobilePhoneExt).Trim
                Dim strWebsite As String = HttpUtility.UrlDecode(website).Trim
                Dim strEmail As String = HttpUtility.UrlDecode(email).Trim
                Dim strRemarks As String = HttpUtility.UrlDecode(remarks).Trim

                Dim sSQL As String

                '   Get Base FieldList from table
                ' -- Text Note on Limit, Offset Compatibility 
                sSQL = "SELECT * FROM Results_Contacts WHERE ContactID = -1"
                ' The ContactID = -1 filter is meant to return no rows. Only the column list is
                ' used, as a template for the fields of objSW.
                If objSystem.objCommonDB.OpenArraySet(sSQL, objSelectArray) = False Then
                    Throw New DataException("Validation Data Access Error - SubmitInfo")
                End If

                '   Loop Through fields & add to SW.Fields
                If Not IsNothing(objSelectArray) Then
                    ' Fields are indexed from 1 to Count. Each column becomes a keyed SWField, so
                    ' every name passed to DefField below must be a Results_Contacts column.
                    iFields = objSelectArray.Fields.Count
                    For iCount = 1 To iFields
                        If (objSelectArray.Fields(iCount).Name.ToString.ToUpper = "BLANKPLACEHOLDER") Then
                            ' DO NOT LOAD BLANKPLACEHOLDER FIELD INTO SW  {Place Holder For Temp SQL Recordsets}
                        Else
                            Dim objSWField As New SWField
                            objSWField.Name = objSelectArray.Fields(iCount).Name
                            objSWField.Value = Nothing
                            objSWField.FieldType = objSelectArray.Fields(iCount).FType
                            objSW.Fields.Add(objSWField, objSWField.Name)
                        End If
                    Next
                    ' The array set is closed only on this path. The exception branches leave it
                    ' as it is.
                    objSelectArray.CloseArraySet()
                Else
                    Throw New DataException("Validation Data Access Error - SubmitInfo")
                End If

                ' -- Set Field Values

                '   Should we worry about max length here?  Javascript should have validated, but you can never be too sure.

                objSW.DefField("ContactID").Value = 0
                ' ContactID starts at 0 and is read back from this same field after
                ' AddResultsContact, to link the activity.
                objSW.DefField("FirstName").Value = strFirstName
                objSW.DefField("LastName").Value = strLastName
                objSW.DefField("CompanyName").Value = strCompanyName
                objSW.DefField("JobTitle").Value = strJobTitle
                objSW.DefField("AddressLine1").Value = strAddressLine1
                objSW.DefField("AddressLine2").Value = strAddressLine2
                objSW.DefField("Country").Value = strCountry
                objSW.DefField("City").Value = strCity
                objSW.DefField("State").Value = strState
                objSW.DefField("ZipCode").Value = strZIP
                objSW.DefField("PhoneWork").Value = strPhoneWork
                objSW.DefField("PhoneWorkExt").Value = strPhoneWorkExt
                objSW.DefField("PhoneMobile").Value = strPhoneMobile
                objSW.DefField("PhoneMobileExt").Value = strPhoneMobileExt
                objSW.DefField("Website").Value = strWebsite
                objSW.DefField("Email").Value = strEmail
                objSW.DefField("Remarks").Value = strRemarks

                objSW.DefField("Prefix").Value = String.Empty
                objSW.DefField("DisplayName").Value = String.Empty
                ' FullName joins the names with one space, so a first name "Ann" with an empty
                ' last name gives "Ann ".
                objSW.DefField("FullName").Value = strFirstName & " " & strLastName


                ' The owner and all four audit fields come from the same configured user. The two
                ' Now() calls are separate, so AddedOn and UpdatedOn can differ slightly.
                Dim strAssignedTo As String = objSystem.Value("CFG_RequestInfo_ConactAssignedTo_UserID")
                objSW.DefField("AssignedTo").Value = strAssignedTo
                objSW.DefField("AddedBy").Value = strAssignedTo
                objSW.DefField("AddedOn").Value = Now()
                objSW.DefField("UpdatedBy").Value = strAssignedTo
                objSW.DefField("UpdatedOn").Value = Now()
                ' -- Assign correct security context so UI is used for this action
                objSystem.objSecurity.UserID = strAssignedTo
                ' The security identity stays on this user through contact validation and save,
                ' until the activity section switches it to the activity user.
                objSystem.objSecurity.ProperUserID = strAssignedTo


                Dim strContactType As String = objSystem.Value("CFG_RequestInfo_ContactType_Code")
                objSW.DefField("ContactType").Value = strContactType
                Dim strContactSrcCode As String = objSystem.Value("CFG_RequestInfo_ContactSource_Code")
                objSW.DefField("ContactSource").Value = strContactSrcCode
                ' The same 64 is passed to both save hooks around the contact save, and the
                ' activity steps use 57 instead. A failed validation raises ArgumentException with
                ' the errors collected in m_strErrors.
                bValid = ValidateContactsNew(objSystem, objSW, True, String.Empty, String.Empty, 64)
                If (bValid) Then


                    ' The hooks wrap the save in this order: before-save, save, after-save. The
                    ' after-save hook runs even when AddResultsContact returns False, and that
                    ' case then fails with "Failed To Submit Info".
                    SWJustBeforeSave(objSystem, 64, objSW, "ADD")

                    bIsOK = ResultsCommon.AddResultsContact(objSystem, objSW)

                    SWJustAfterSave(objSystem, 64, objSW, "ADD")

                Else
                    Throw New ArgumentException("Validation Error - " & objSystem.m_strErrors)
                End If


                If bIsOK Then

                    ' This is the ContactID the save left in the field. It becomes the activity's
                    ' ContactID.
                    Dim strContactId As String = objSW.DefField("ContactID").Value.ToString()


                    ' -- Add New Activity

                    Dim objActivitySW As clsSW
                    Dim objActivitySelectArray As CommonDBLayer.Arrayset
                    Dim iXFields, iCXFields, iIXCount As Integer
                    Dim bAValid As Boolean = False

                    objActivitySW = New clsSW
                    objActivitySelectArray = New CommonDBLayer.Arrayset
                    iXFields = 0
                    iCXFields = 0
                    iIXCount = 0


                    '   Get Base FieldList from table
                    ' -- Text Note on Limit, Offset Compatibility 
                    sSQL = "SELECT * FROM Results_Activities WHERE ActivityID = -1"

                    ' The same schema-template query, this time for Results_Activities. No
                    ' BLANKPLACEHOLDER column is skipped here.
                    If objSystem.objCommonDB.OpenArraySet(sSQL, objActivitySelectArray) = False Then
                        Throw New DataException("Validation Data Access Error - SubmitInfoActivity")
                    End If

                    '   Loop Through fields & add to SW.Fields

                    If Not IsNothing(objActivitySelectArray) Then
                        iCXFields = objActivitySelectArray.Fields.Count

                        For iIXCount = 1 To iCXFields
                            Dim objSWField As New SWField
                            objSWField.Name = objActivitySelectArray.Fields(iIXCount).Name
                            objSWField.Value = Nothing
                            objSWField.FieldType = objActivitySelectArray.Fields(iIXCount).FType
                            objActivitySW.Fields.Add(objSWField, objSWField.Name)
                        Next

                        objActivitySelectArray.CloseArraySet()
                    Else
                        Throw New DataException("Validation Data Access Error - SubmitInfoActivity")
                    End If

                    ' -- Set Field Values

                    objActivitySW.DefField("ActivityID").Value = 0

                    objActivitySW.DefField("Description").Value = "Website request for information"

                    ' ContactID (Input String)
                    If (String.IsNullOrEmpty(strContactId)) Then
                        ' An empty ContactID stores 0 with Changed False. Otherwise the trimmed ID
                        ' is stored with Changed True.
                        strContactId = "0"
                        objActivitySW.DefField("ContactID").Value = 0
                        objActivitySW.DefField("ContactID").Changed = False
                    Else
                        objActivitySW.DefField("ContactID").Value = Trim(strContactId)
                        objActivitySW.DefField("ContactID").Changed = True
                    End If

                    'BillableActivity

                    objActivitySW.DefField("BillableActivity").Value = "N"

                    ' DocumentID
                    objActivitySW.DefField("DocumentID").Value = 0

                    ' ProductCode

                    objActivitySW.DefField("ProductCode").Value = String.Empty

                    ' Notes string

                    objActivitySW.DefField("Notes").Value = String.Empty


                    ' AssignedTo
                    ' Get from config
                    Dim strAAssignedTo As String = objSystem.Value("CFG_RequestInfo_ActivityAssignedTo_UserID")
                    ' The activity owner and audit users come from a separate configuration key
                    ' from the contact's, so they can name a different user.
                    objActivitySW.DefField("AssignedTo").Value = strAAssignedTo
                    objActivitySW.DefField("AddedBy").Value = strAAssignedTo
                    objActivitySW.DefField("AddedOn").Value = Now()
                    objActivitySW.DefField("UpdatedBy").Value = strAAssignedTo
                    objActivitySW.DefField("UpdatedOn").Value = Now()

                    ' Assign correct security context so UI is used for this action
                    objSystem.objSecurity.UserID = strAAssignedTo
                    ' From here on, validation and saves run as the activity-assigned user.
                    objSystem.objSecurity.ProperUserID = strAAssignedTo

                    Dim strAActivityType As String = objSystem.Value("CFG_RequestInfo_ActivityType_Code")
                    objActivitySW.DefField("ActivityType").Value = strAActivityType

                    ' This overwrites the empty Notes value set above with the visitor's remarks.
                    objActivitySW.DefField("Notes").Value = strRemarks

                    ' Both session values are set before the defaults and validation steps run.
                    objSystem.WebParent.XSession("UserID") = objSystem.objSecurity.UserID
                    objSystem.WebParent.XSession("Activity") = "NEW"

                    ' -- Establish Defaults and No Response Limit Date (AKA Due Date)
                    DefaultActivities(objSystem, objActivitySW, 57, False, True)

                    ' StartDate is never assigned in this method. AddActivity receives whatever
                    ' DefaultActivities leaves in that field.
                    bAValid = ActivitiesValidInput(objSystem, objActivitySW, True, 0, String.Empty, "ADD")
                    Dim iACTID As Integer = 0
                    ' AddActivity receives individual field values instead of the record and
                    ' returns the new ActivityID, which is 0 on failure.
                    If (bAValid) Then
                        ' Add New Activity
                        iACTID = ResultsCommon.AddActivity(objSystem, "INSERT_ACTIVITY", 0, "", objActivitySW.DefField("AssignedTo").Value, objActivitySW.DefField("StartDate").Value, objActivitySW.DefField("ContactID").Value, objActivitySW.DefField("Description").Value, "", 0, 0, "", "", objActivitySW.DefField("ActivityType").Value, 0, objActivitySW.DefField("AddedBy").Value, 0, 0, 0, "", False, "", "", 0, False, "")
                    Else
                        Throw New ArgumentException("Validation Error - " & objSystem.m_strErrors)
                    End If

                    ' -- Check iACTID > 0 (No Errors)

                    If (iACTID <> 0) Then
                        ' setting sort order to default (null sort would put activity at top of the grid)
                        objActivitySW.DefField("ActivityID").Value = iACTID
                        objActivitySW.DefField("Priority").Changed = True
                        ' After the insert, the record carries the new ActivityID and is written
                        ' again through UpdateResultsActivities, and then the after-save hook runs
                        ' with 57.
                        Dim bIsOK2 As Boolean = ResultsCommon.UpdateResultsActivities(objSystem, objActivitySW)

                        SWJustAfterSave(objSystem, 57, objActivitySW, "ADD")

                    Else
                        ' When no activity ID comes back, the request fails, but the contact saved
                        ' earlier is left in place.
                        Throw New DataException("Failed To Add Activity")
                    End If

                    Dim strRequestReceived As String
                    strRequestReceived = objSystem.Value("CFG_RequestInfo_RequestReceived")

                    ' A non-empty configured message replaces the built-in thank-you text.
                    SubmitInfo = IIf(String.IsNullOrEmpty(strRequestReceived), "Thank you for your request.  Someone will follow up with you shortly.", strRequestReceived)
                Else
                    Throw New DataException("Failed To Submit Info")
                End If

            Catch ex As Exception
                ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString)
                ' Only this fixed message reaches the caller. The real cause is in the error log.
                Throw New Exception("Failed To Submit Info.  ")
            End Try
        End If
    End Function
    ''' <summary>
    ''' A static page method returning XML. Unlike SubmitInfo, it sets up no anonymous security
    ''' context before querying.
    ''' </summary>
    <ScriptMethod(ResponseFormat:=ResponseFormat.Xml)> _
    <WebMethod(EnableSession:=True)> _
    Public Shared Function GetFormData() As String
        Dim objSystem As New clsSystem
        SetCommonDBConnection(objSystem, objSystem.objCommonDB, objSystem.objRefCommonDB)

        Try
            Dim strError As String = String.Empty
            ' The two SELECTs are batched, so tempDS receives one table of countries and one of
            ' states. GetXml serializes both into a single document.
            Dim strSQL As String = "SELECT Code, Description FROM Lookup_Countries "
            strSQL += "SELECT Code, Description FROM Lookup_States "
            Dim tempDS As New DataSet
            If objSystem.objCommonDB.OpenDataSet(strSQL.ToString, tempDS, "GetFormData") Then
                Dim strXml As String = tempDS.GetXml
                GetFormData = strXml
            Else
                Throw New DataException("No Records - GetFormData")
            End If
        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString)
            ' Unlike SubmitInfo, this method passes the original exception message on to the
            ' caller.
            Throw New Exception("Failed To GetFormData.  " & ex.Message)
        End Try

    End Function

End Class
