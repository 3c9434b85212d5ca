' Backs a mobile activity screen. Page_Load admits only logged-in sessions that pass a permission
' check, then disables editing buttons or hides sections according to role and configuration. The
' Shared web methods are called from the browser to read, create and edit activities and their
' contact, associate, project and sales-rep links, products, documents, timers, notifications and
' reports. Every web method builds its own CommonSystem.clsSystem from the userString argument
' through ResultsCommon.SetSysMobile, so calls keep no state between them and each call
' authenticates itself. Reads return XML text from DataSets; writes return short strings or JSON.
' The link setters call CheckActivityAccess before writing, and UpdateActivity uses
' ActivityAccessFilter directly.
Option Explicit On
Imports CommonSystem
Imports ScreenWizard.clsSW
Imports System.Web.Services
Imports System.Web.Script.Services
Imports CommonDBLayer
Imports System.Text
Imports System.Xml
Imports System.Net.Mail
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Configuration
Imports Newtonsoft.Json.Linq

Partial Class Mobile_mActivity
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Set from the security object only inside Page_Load's first-load block. A new page instance
    ''' is built for every request, so on a postback this keeps its False default because that block
    ''' is skipped.
    ''' </summary>
    Private _blnIsEmployee As Boolean = False
    ''' <summary>
    ''' Holds ProperUserID of the signed-in user, copied in Page_Load on the first request only. It
    ''' stays empty on postbacks for the same reason as the employee flag.
    ''' </summary>
    Private _strUserName As String = String.Empty
    ''' <summary>
    ''' The 4096 initializer is replaced in Page_Load by the httpRuntime maxRequestLength value.
    ''' Integer.TryParse writes 0 into this field when the text cannot be parsed, so 4096 remains
    ''' only when that step never runs, such as on a postback.
    ''' </summary>
    Private _intMaxRequestLength As Integer = 4096
    ''' <summary>
    ''' Becomes True only when the CFG_DisableMobileImageResize setting equals "Y" in any letter
    ''' case. Otherwise it keeps the False default.
    ''' </summary>
    Private _blnDisableImageResize As Boolean = False

    ''' <summary>
    ''' Read-only accessor over the employee flag. It only reflects the user after Page_Load has run
    ''' its first-load block in the same request.
    ''' </summary>
    Public ReadOnly Property blnIsEmployee() As Boolean
        Get
            Return _blnIsEmployee
        End Get
    End Property

    ''' <summary>
    ''' Read-only accessor over the stored user name. It is empty unless Page_Load's first-load
    ''' block ran in this request.
    ''' </summary>
    Public ReadOnly Property UserName() As String
        Get
            Return _strUserName
        End Get
    End Property

    ''' <summary>
    ''' Read-only accessor over the request-length field. Its value is whatever Integer.TryParse
    ''' left there, which may be 0.
    ''' </summary>
    Public ReadOnly Property MaxRequestLength() As Integer
        Get
            Return _intMaxRequestLength
        End Get
    End Property

    ''' <summary>
    ''' Read-only accessor over the image-resize switch filled from configuration in Page_Load.
    ''' </summary>
    Public ReadOnly Property blnDisableImageResize() As Boolean
        Get
            Return _blnDisableImageResize
        End Get
    End Property

    ''' <summary>
    ''' Runs the security gate on every request, but does the setup work (permission check, button
    ''' locking, section visibility) only on the first, non-postback request. Any redirect here ends
    ''' the response, so the steps after it do not run for rejected users.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim blnIsReadOnly As Boolean
        ' OrElse makes sure the string comparison never sees Nothing. The value must be exactly
        ' "true" in lower case; any other text, including "True", sends the user to the security
        ' results page.
        If (Session("LoggedIn") Is Nothing OrElse Session("LoggedIn") <> "true") Then
            Response.Redirect("../Results.aspx?activity=security")
        Else
            ' Everything below is computed only on the initial GET. Postbacks skip it entirely, so
            ' none of these settings are re-evaluated on them.
            If Not (IsPostBack) Then
                Dim UserString As String = String.Empty
                ' When the query string has no UserString, an empty string is passed on, and
                ' SetSysMobile alone decides whether that is acceptable.
                If (Request.QueryString("UserString") IsNot Nothing) Then
                    UserString = Request.QueryString("UserString")
                End If
                Dim objSystem As New CommonSystem.clsSystem
                Dim strMessage As String = String.Empty
                ' Or (not OrElse) evaluates both sides, so the objSecurity test runs even when
                ' SetSysMobile already reported failure. Either failure redirects to the security
                ' page.
                If ResultsCommon.SetSysMobile(UserString, objSystem, strMessage) = False Or objSystem.objSecurity Is Nothing Then
                    Response.Redirect("../Results.aspx?activity=security")
                End If

                ' ValidUser returns whether the user may use this screen and sets blnIsReadOnly by
                ' reference. Read-only users still see the page, but every button that saves,
                ' links, signs or quotes is disabled. Users without access are sent to the
                ' unauthorized page.
                If (objSystem.objSecurity.ValidUser(1043, blnIsReadOnly)) Then
                    If (blnIsReadOnly) Then
                        btnSelectSalesRep.Disabled = True
                        btnSelectContactLink.Disabled = True
                        btnSelectAssociateLink.Disabled = True
                        btnSelectProjectLink.Disabled = True
                        btnAddProduct.Disabled = True
                        btnUpdateProducts.Disabled = True
                        btnSignatureAccept.Disabled = True
                        btnSignatureClear.Disabled = True
                        btnSaveActivity.Disabled = True
                        btnAddFollowupActivity.Disabled = True
                        btnAddQuote.Disabled = True
                        btnViewAssociateQuotes.Disabled = True
                        btnViewContactQuotes.Disabled = True
                        btnViewProjectQuotes.Disabled = True
                    End If
                Else
                    ' Passing True ends the response right away, so the role and visibility code
                    ' below never runs for unauthorized users.
                    Response.Redirect("../Unauthorized.aspx?UserString=" & objSystem.objSecurity.UserString, True)
                End If
                ' Copied after the permission check, so it is only set for users who were let
                ' through, read-only or not.
                _blnIsEmployee = objSystem.objSecurity.IsEmployee
                ' InvariantCultureIgnoreCase means "y" switches resizing off just as "Y" does. Any
                ' other value, including an empty one, leaves resizing enabled.
                If String.Equals(objSystem.Value("CFG_DisableMobileImageResize"), "Y", StringComparison.InvariantCultureIgnoreCase) Then
                    _blnDisableImageResize = True
                End If
                ' Keeps the properly cased user ID for the page; the web methods below read the
                ' same ProperUserID again from their own clsSystem.
                _strUserName = objSystem.objSecurity.ProperUserID

                ' GetSection returns Object, so MaxRequestLength is resolved late-bound and its
                ' value is turned into text before parsing. The httpRuntime setting is expressed
                ' in kilobytes. For example, a configured 8192 stores 8192 here.
                Integer.TryParse(System.Web.HttpContext.Current.GetSection("system.web/httpRuntime").MaxRequestLength, _intMaxRequestLength)

                ' Branches on the customer code held by clsSystem. Only one specific code changes
                ' the menus; every other code leaves them as rendered.
                Select Case (objSystem.Customer)
                    Case "ENDURE"
                        ' For that customer, users who are not ValroRix lose the associate,
                        ' contact and project related-activity menu items and the quotes menu.
                        If objSystem.objSecurity.ValroRix = False Then
                            ' FindControl returns Nothing when no control has that ID, and the
                            ' CType cast plus .Visible would then throw. The page markup must
                            ' therefore contain every ID named here.
                            CType(Me.FindControl("liAssociateActivities"), HtmlControls.HtmlGenericControl).Visible = False
                            CType(Me.FindControl("liContactActivities"), HtmlControls.HtmlGenericControl).Visible = False
                            CType(Me.FindControl("liProjectActivities"), HtmlControls.HtmlGenericControl).Visible = False
                            CType(Me.FindControl("quotesMenu"), HtmlControls.HtmlGenericControl).Visible = False
                        End If
                    Case Else
                        ' do nothing.
                End Select

                ' The vendor-activities menu item is turned on only for non-ValroRix users whose
                ' SECUSERS row has an EmployeeContactID above 0. GetVendorActivities lists
                ' activities assigned to every user sharing that EmployeeContactID, so the menu
                ' only appears when that list can have members.
                If objSystem.objSecurity.ValroRix = False Then
                    Dim objCheckAs As New CommonDBLayer.Arrayset
                    ' The user ID is passed through ResultsCommon.sqlEncode before being placed
                    ' inside the quoted literal of the SELECT.
                    Dim strCheckSQL As String = String.Format("SELECT EmployeeContactID FROM SECUSERS WHERE UserID = '{0}'", ResultsCommon.sqlEncode(objSystem.objSecurity.UserID))

                    ' AndAlso stops before DefField is read when the query fails or returns no
                    ' SECUSERS row; the menu then stays in its rendered state.
                    If objSystem.objCommonDB.OpenArraySet(strCheckSQL, objCheckAs) = True AndAlso objCheckAs.IsEmptySet = False Then
                        If CInt(objCheckAs.DefField("EmployeeContactID").Value(-1)) > 0 Then
                            CType(Me.FindControl("liVendorActivities"), HtmlControls.HtmlGenericControl).Visible = True
                        End If
                    End If
                End If

                ' The SV documents section is shown when the system configuration has a non-empty
                ' BelnoRenID. Because the field-service check below can hide it again, that check
                ' must stay after this one for a disabled field service to win.
                Dim objArrayset2 As New CommonDBLayer.Arrayset
                Dim strSQL As String = "Select BelnoRenID From Results_SystemConfiguration"
                If objSystem.objCommonDB.OpenArraySet(strSQL, objArrayset2) AndAlso objArrayset2.IsEmptySet = False AndAlso Not String.IsNullOrEmpty(objArrayset2.DefField("BelnoRenID").Value(-1)) Then
                    ' The value is only tested for being non-empty here; it is not stored or
                    ' passed anywhere.
                    divSVDocs.Visible = True
                End If

                ' With field service off, products, attachments, SV documents and signature are
                ' all hidden, overriding the SV documents decision above.
                If objSystem.FieldServiceEnabled = False Then
                    divProducts.Visible = False
                    divAttachments.Visible = False
                    divSVDocs.Visible = False
                    divSignature.Visible = False
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns one XML document holding the activity-type lookup, the activity-status lookup and a
    ''' one-row CurrentUser table describing the caller. The client uses it to fill its dropdowns.
    ''' </summary>
    <ScriptMethod(ResponseFormat:=ResponseFormat.Xml)> _
    <WebMethod()> _
    Public Shared Function GetFormData(ByVal userString As String) As String
        Dim strMessage As String = String.Empty
        Dim objSystem As New CommonSystem.clsSystem
        ' Authentication failure throws UnauthorizedAccessException outside the Try, so it reaches
        ' the caller unlogged and without the "Failed to GetFormData." prefix that errors inside
        ' the Try receive.
        If ResultsCommon.SetSysMobile(userString, objSystem, strMessage) = False Or objSystem.objSecurity Is Nothing Then
            Throw New UnauthorizedAccessException(strMessage)
        End If

        Try
            Dim strReturn As String = String.Empty
            Dim sbSQL As New System.Text.StringBuilder
            ' ValroRix users get every activity type. Everyone else gets only types whose
            ' ExcludeFromMobileTMP is 'N'.
            If (objSystem.objSecurity.ValroRix = True) Then
                'return both field and function code for who has access to everything
                sbSQL.Append(" SELECT code, description FROM LOOKUP_ACTIVITYTYPES  ORDER By Code ")
            Else
                ' only return function codes for customers
                sbSQL.Append(" SELECT code, description FROM LOOKUP_ACTIVITYTYPES  WHERE ExcludeFromMobileTMP = 'N'  ORDER By Code ")
            End If
            ' Appended to the same SQL batch, so one OpenDataSet call brings back both lookups as
            ' separate tables of a single DataSet.
            sbSQL.Append(" SELECT code, description FROM Lookup_ActivityStatus ORDER By Code ")
            Dim objDataSet As New System.Data.DataSet
            ' A False result from OpenDataSet is turned into a DataException, which the Catch logs
            ' and rethrows with the method's prefix.
            If objSystem.objCommonDB.OpenDataSet(sbSQL.ToString, objDataSet, "Data") = True Then
                ' The CurrentUser table is added after the fill, so it becomes the last table in
                ' the serialized XML.
                Dim currentTable As DataTable = objDataSet.Tables.Add("CurrentUser")
                ' All four columns are String typed, so the boolean values assigned below are
                ' stored as the text "True" or "False".
                Dim customerColumn As DataColumn = currentTable.Columns.Add("Customer", System.Type.GetType("System.String"))
                Dim isR4WColumn As DataColumn = currentTable.Columns.Add("R4WUser", System.Type.GetType("System.String"))
                Dim isInfoPortalColumn As DataColumn = currentTable.Columns.Add("InfoPortal", System.Type.GetType("System.String"))
                Dim userIDColumn As DataColumn = currentTable.Columns.Add("userID", System.Type.GetType("System.String"))
                Dim currentUserRow As DataRow = currentTable.NewRow()
                currentUserRow("Customer") = objSystem.Customer
                currentUserRow("R4WUser") = objSystem.objSecurity.ValroRix
                ' The Portal comparison is exact and case-sensitive; only the value "InfoPortal"
                ' marks the caller as an InfoPortal user.
                currentUserRow("InfoPortal") = IIf(String.Equals(objSystem.objSecurity.Portal, "InfoPortal"), True, False)
                currentUserRow("userID") = objSystem.objSecurity.ProperUserID
                currentTable.Rows.Add(currentUserRow)
                ' GetXml serializes every table, including the added CurrentUser row, into one XML
                ' string.
                strReturn = objDataSet.GetXml
            Else
                Throw New DataException("No Records - GetFormData")
            End If
            Return strReturn
        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString, Nothing)
            Throw New Exception("Failed to GetFormData.  " & ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Builds an empty activity record from the Results_Activities columns, seeds it with the
    ''' caller's type, description and notes, lets Lib_SW_Results.DefaultActivities fill in the
    ''' remaining defaults, and returns the chosen fields as a flat XML Activity element.
    ''' </summary>
    <WebMethod()> _
    <ScriptMethod(ResponseFormat:=ResponseFormat.Xml)> _
    Public Shared Function GetActivityDefaults(ByVal userString As String, ByVal activityType As String, ByVal description As String, ByVal notes As String, ByVal followupActivityID As Integer) As String
        ' Same authentication pattern as the other web methods: a failure throws before the Try
        ' and is therefore neither logged nor wrapped.
        Dim strMessage As String = String.Empty
        Dim objSystem As New CommonSystem.clsSystem
        If ResultsCommon.SetSysMobile(userString, objSystem, strMessage) = False Or objSystem.objSecurity Is Nothing Then
            Throw New UnauthorizedAccessException(strMessage)
        End If

        Dim strReturn As String
        Try
            Dim oSW As New ScreenWizard.clsSW
            Dim oArr As New CommonDBLayer.Arrayset
            Dim oFld As ScreenWizard.SWField
            Dim iLoop As Integer = 0
            Dim iFldCount As Integer = 0
            Dim strSQL As String

            ' The client sends the type URL-encoded; description and notes are decoded where they
            ' are assigned below.
            activityType = System.Web.HttpUtility.UrlDecode(activityType)

            'get screen wizard field list
            strSQL = "SELECT * FROM Results_Activities WHERE ActivityID = -1"
            ' Selecting ActivityID = -1 returns the table's column list with no data row. It
            ' serves as a template: each column becomes one SWField named after the column.
            If objSystem.objCommonDB.OpenArraySet(strSQL, oArr) <> True Then
                Throw New DataException("Validation Data Access Error - GetActivityDefaults")
            Else
                If Not IsNothing(oArr) Then
                    ' The Fields collection is read from index 1 through Count, so it is indexed
                    ' from 1 here.
                    iFldCount = oArr.Fields.Count
                    For iLoop = 1 To iFldCount
                        oFld = New ScreenWizard.SWField
                        oFld.Name = CStr(oArr.Fields(iLoop).Name)
                        ' vbNull is the VariantType constant, not a database null. Each template
                        ' field therefore starts with that placeholder until a value is assigned
                        ' to it.
                        oFld.Value = vbNull
                        oFld.FieldType = CStr(oArr.Fields(iLoop).FType)
                        ' Fields are keyed by column name, so the DefField lookups below depend on
                        ' the exact Results_Activities column names.
                        oSW.Fields.Add(oFld, oFld.Name)
                    Next
                    ' The array set is closed once its metadata has been copied, since only the
                    ' SWField collection is used from here on.
                    oArr.CloseArraySet()
                Else
                    Throw New DataException("Validation Data Access Error - GetActivityDefaults")
                End If
            End If

            'load defaults
            oSW.DefField("ActivityType").Value = Trim(activityType)
            ' Description and notes are decoded before being stored, so the defaults step and the
            ' XML below see plain text.
            oSW.DefField("Description").Value = System.Web.HttpUtility.UrlDecode(description)
            oSW.DefField("Notes").Value = System.Web.HttpUtility.UrlDecode(notes)

            ' These XSession values are written before DefaultActivities runs: the user ID, "NEW"
            ' as the activity marker, and the follow-up activity ID. Moving them after the call
            ' would mean they are not yet set while the defaults are computed.
            objSystem.WebParent.XSession("UserID") = objSystem.objSecurity.ProperUserID
            objSystem.WebParent.XSession("Activity") = "NEW"
            'set temp session variable for section context
            objSystem.WebParent.XSession("FollowupActivityID") = followupActivityID
            ' After this call the XML below reads every field back from oSW. Any field that the
            ' defaults step leaves untouched still carries the vbNull template placeholder.
            Lib_SW_Results.DefaultActivities(objSystem, oSW, 57, False, True)

            Dim objXMLdoc As New XmlDocument
            ' A fresh root Activity element is created, and each child below is appended in a
            ' fixed order that the client can rely on.
            objXMLdoc.LoadXml("<Activity></Activity>")

            ' ActivityType
            Dim activityTypeNode As XmlElement = objXMLdoc.CreateElement("ActivityType")
            ' Every value is read with .ToString before being converted, so the template
            ' placeholder shows up as its text form if no default was set.
            activityTypeNode.InnerText = Utility.CC(oSW.DefField("ActivityType").Value.ToString)
            objXMLdoc.DocumentElement.AppendChild(activityTypeNode)

            ' AssignedTo
            Dim assignedToNode As XmlElement = objXMLdoc.CreateElement("AssignedTo")
            assignedToNode.InnerText = Utility.CC(oSW.DefField("AssignedTo").Value.ToString)
            objXMLdoc.DocumentElement.AppendChild(assignedToNode)

            ' Completed
            Dim completedNode As XmlElement = objXMLdoc.CreateElement("Completed")
            completedNode.InnerText = Utility.CC(oSW.DefField("Completed").Value.ToString)
            objXMLdoc.DocumentElement.AppendChild(completedNode)

            ' Priority
            Dim priorityNode As XmlElement = objXMLdoc.CreateElement("Priority")
            priorityNode.InnerText = Utility.CC(oSW.DefField("Priority").Value.ToString)
            objXMLdoc.DocumentElement.AppendChild(priorityNode)

            ' ActivityStatus
            Dim activityStatusNode As XmlElement = objXMLdoc.CreateElement("ActivityStatus")
            activityStatusNode.InnerText = Utility.CC(oSW.DefField("ActivityStatus").Value.ToString)
            objXMLdoc.DocumentElement.AppendChild(activityStatusNode)

            ' StartDate
            Dim startDateNode As XmlElement = objXMLdoc.CreateElement("StartDate")
            ' Dates go through SOLROTIA_Date with "SHORT". The time fields below go through
            ' SOLROTIA_TimeValue and then SOLROTIA_AMPM with "tt".
            startDateNode.InnerText = Lib_SOLROTIA_Utilities.SOLROTIA_Date(oSW.DefField("StartDate").Value, "SHORT")
            objXMLdoc.DocumentElement.AppendChild(startDateNode)

            ' StartTime
            Dim startTimeNode As XmlElement = objXMLdoc.CreateElement("StartTime")
            startTimeNode.InnerText = Lib_SOLROTIA_Utilities.SOLROTIA_AMPM(Lib_SOLROTIA_Utilities.SOLROTIA_TimeValue(oSW.DefField("StartTime").Value), "tt")
            objXMLdoc.DocumentElement.AppendChild(startTimeNode)

            ' EndDate
            Dim endDateNode As XmlElement = objXMLdoc.CreateElement("EndDate")
            endDateNode.InnerText = Lib_SOLROTIA_Utilities.SOLROTIA_Date(oSW.DefField("EndDate").Value, "SHORT")
            objXMLdoc.DocumentElement.AppendChild(endDateNode)

            ' EndTime
            Dim endTimeNode As XmlElement = objXMLdoc.CreateElement("EndTime")
            endTimeNode.InnerText = Lib_SOLROTIA_Utilities.SOLROTIA_AMPM(Lib_SOLROTIA_Utilities.SOLROTIA_TimeValue(oSW.DefField("EndTime").Value), "tt")
            objXMLdoc.DocumentElement.AppendChild(endTimeNode)

            ' DurationTotal
            Dim durationTotalNode As XmlElement = objXMLdoc.CreateElement("DurationTotal")
            ' DurationTotal is returned as converted text, with no date or time formatting.
            durationTotalNode.InnerText = Utility.CC(oSW.DefField("DurationTotal").Value.ToString)
            objXMLdoc.DocumentElement.AppendChild(durationTotalNode)

            ' AllDayActivity
            Dim allDayActivityNode As XmlElement = objXMLdoc.CreateElement("AllDayActivity")
            allDayActivityNode.InnerText = Utility.CC(oSW.DefField("AllDayActivity").Value.ToString)
            objXMLdoc.DocumentElement.AppendChild(allDayActivityNode)

            ' Private
            Dim privateNode As XmlElement = objXMLdoc.CreateElement("Private")
            privateNode.InnerText = Utility.CC(oSW.DefField("Private").Value.ToString)
            objXMLdoc.DocumentElement.AppendChild(privateNode)

            ' Description
            Dim descriptionNode As XmlElement = objXMLdoc.CreateElement("Description")
            ' If the converted description is the literal text "Null", an empty string is sent
            ' instead, so the client does not show that word. IIf evaluates both branches, so the
            ' conversion runs twice either way.
            descriptionNode.InnerText = IIf(String.Equals(Utility.CC(oSW.DefField("Description").Value.ToString), "Null"), String.Empty, Utility.CC(oSW.DefField("Description").Value.ToString))
            objXMLdoc.DocumentElement.AppendChild(descriptionNode)

            ' Notes
            Dim notesNode As XmlElement = objXMLdoc.CreateElement("Notes")
            ' Notes get the same treatment: the literal text "Null" becomes empty.
            notesNode.InnerText = IIf(String.Equals(Utility.CC(oSW.DefField("Notes").Value.ToString), "Null"), String.Empty, Utility.CC(oSW.DefField("Notes").Value.ToString))
            objXMLdoc.DocumentElement.AppendChild(notesNode)

            ' AssociateID
            Dim associateIDNuId As Integer = CInt(Utility.NC(oSW.DefField("associateID").Value.ToString))
            Dim associateIDNode As XmlElement = objXMLdoc.CreateElement("AssociateID")
            associateIDNode.InnerText = associateIDNuId.ToString
            objXMLdoc.DocumentElement.AppendChild(associateIDNode)

            ' ContactID
            Dim contactIDNode As XmlElement = objXMLdoc.CreateElement("ContactID")
            ' ContactID follows the same integer conversion as AssociateID.
            Dim contactIDNuId As Integer = CInt(Utility.NC(oSW.DefField("ContactID").Value.ToString))
            contactIDNode.InnerText = contactIDNuId.ToString
            objXMLdoc.DocumentElement.AppendChild(contactIDNode)


            ' ProjectCode
            Dim projectCodeNode As XmlElement = objXMLdoc.CreateElement("ProjectCode")
            ' The ProjectCode element is filled from CategoryCode. That column holds the
            ' activity's project link, which AddActivity, UpdateActivity and SetProjOpp also
            ' write.
            projectCodeNode.InnerText = Utility.CC(oSW.DefField("CategoryCode").Value.ToString)
            objXMLdoc.DocumentElement.AppendChild(projectCodeNode)

            ' strReturn is declared without a value, but every path that reaches the Return either
            ' assigns it here or throws.
            strReturn = objXMLdoc.OuterXml

        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString, Nothing)
            Throw New Exception("Failed to GetActivityDefaults.  " & ex.Message)
        End Try

        Return strReturn

    End Function

    <ScriptMethod(ResponseFormat:=ResponseFormat.Xml)> _
    <WebMethod()> _
    Public Shared Function GetActivityDetails(ByVal userString As String, ByVal activityID As String, ByVal followupActivityID As String) As String
        Dim strMessage As String = String.Empty
        Dim objSystem As New CommonSystem.clsSystem
        If ResultsCommon.SetSysMobile(userString, objSystem, strMessage) = False Or objSystem.objSecurity Is Nothing Then
            Throw New UnauthorizedAccessException(strMessage)
        End If

        Try
            Dim strData As String = String.Empty
            ' CInt throws for non-numeric input; that happens inside the Try, so it is logged and
            ' wrapped. When the activity ID is 0 and a follow-up ID above 0 is given, the
            ' follow-up activity is loaded instead. For example, activityID "0" with
            ' followupActivityID "17" loads activity 17.
            Dim intActivityID As Integer = CInt(activityID)
            If intActivityID = 0 AndAlso CInt(followupActivityID) > 0 Then
                intActivityID = CInt(followupActivityID)
            End If
            ' The string is rewritten from the parsed integer in invariant culture, so every later
            ' concatenation into SQL uses this normalized number rather than the raw argument.
            activityID = intActivityID.ToString(System.Globalization.CultureInfo.InvariantCulture)

            Dim sbSQL As New System.Text.StringBuilder
            ' SQL Server style 101 renders StartDate and EndDate as mm/dd/yyyy text. The full
            ' StartDateTime and EndDateTime are selected as well, for the conflict check.
            sbSQL.Append("Select RA.ActivityID, RA.ActivityType, RA.Completed, RA.Priority, Convert(varchar,RA.StartDateTime, 101 ) as StartDate, RA.StartTime, RA.StartDateTime, Convert(varchar,RA.EndDateTime, 101 ) as EndDate, RA.EndTime, RA.EndDateTime, RA.AssignedTo, RA.AllDayActivity, RA.Description, RA.Location, RA.Private, RA.Notes, RA.RecurrenceID, RA.ActivityStatus, RA.InternalNotes, RA.Resolution, RA.ConvertedToPOID, RA.ActivityProgress ")
            sbSQL.Append(", RC.ContactID, RC.FullName as ContactFullName, RC.DisplayName, RC.AddressLine1 as ContactAddressLine1, RC.AddressLine2 as ContactAddressLine2, RC.CityStateZip as ContactCityStateZip, RC.PhoneWork as ContactWorkPhone, RC.Email as ContactEmail")
            sbSQL.Append(", RCA.AssociateID, RCA.DisplayName as AssociateDisplayName, RCA.AddressLine1 as AssociateAddressLine1, RCA.AddressLine2 as AssociateAddressLine2, RCA.CityStateZip as AssociateCityStateZip, RCA.PhoneWork as AssociateWorkPhone, RCA.Email as AssociateEmail")
            sbSQL.Append(", RA.DocumentID, RD.Description as DocumentDescription, RD.Location as DocumentLocation, RD.LocationType as DocumentLocationType, RD.DocumentType ")
            sbSQL.Append(", RP.ProjectID, RP.Code as ProjectCode, RP.ProjectName, RP.ProjectType, RP.ProjectStatus, RP.ProjectStage, RP.Description as ProjectDescription")
            sbSQL.Append(" From Results_Activities RA ")
            sbSQL.Append(" Left Outer Join Results_Contacts RC on RC.ContactID = RA.ContactID ")
            sbSQL.Append(" Left Outer Join Results_ContactAssociates RCA on RCA.AssociateID = RA.AssociateID ")
            sbSQL.Append(" Left Outer Join Results_Documents RD on RD.DocumentID = RA.DocumentID ")
            ' The project is joined by code: CategoryCode on the activity matches
            ' Results_Projects.Code, not ProjectID.
            sbSQL.Append(" Left Outer Join Results_Projects RP on RP.Code = RA.CategoryCode ")
            sbSQL.Append(" WHERE RA.ActivityID = " & activityID)
            ' The visibility filter depends on the caller. InfoPortal users see only activities
            ' linked to their own contact number. ValroRix users see activities assigned to them
            ' or not private, and only when the linked contact is absent or itself visible to
            ' them. All other users get the filter in the final branch.
            If String.Equals(objSystem.objSecurity.Portal, "InfoPortal") Then
                sbSQL.Append(String.Format(" AND RA.ContactID = {0} ", objSystem.objSecurity.UserNbr))
            ElseIf (objSystem.objSecurity.ValroRix) Then
                sbSQL.Append(String.Format(" AND ((RA.AssignedTo = '{0}' OR RA.Private <> 'Y') AND (RA.ContactID IS Null OR RA.ContactID = 0 OR EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts WHERE Results_Contacts.ContactID = RA.ContactID AND (Results_Contacts.AssignedTo = '{0}' OR Results_Contacts.Private <> 'Y'))))  ", ResultsCommon.sqlEncode(objSystem.objSecurity.UserID.ToString)))
            Else
                ' SQL AND binds tighter than OR, so the first group matches a null AssignedTo, or
                ' an empty AssignedTo with Private = 'N'. It also matches activities the caller is
                ' assigned to, last updated, or that are assigned to any user sharing the caller's
                ' EmployeeContactID.
                sbSQL.Append(String.Format(" AND ((RA.AssignedTo is null or RA.AssignedTo = '' and RA.Private = 'N') OR RA.AssignedTo = '{0}' OR RA.UpdatedBy = '{0}' OR RA.AssignedTo in (SELECT UserID FROM SECUSERS WHERE EmployeeContactID = (SELECT EmployeeContactID FROM SECUSERS WHERE USERID = '{0}')) ) ", ResultsCommon.sqlEncode(objSystem.objSecurity.UserID.ToString)))

            End If

            ' Non-ValroRix users normally see only types not excluded from mobile. Their list also
            ' always includes the activity's current type, so an excluded type already on the
            ' record still shows up in the dropdown.
            If (objSystem.objSecurity.ValroRix = True) Then
                'return both field and function code for who has access to everything
                sbSQL.Append(" SELECT code, description FROM LOOKUP_ACTIVITYTYPES  ORDER By Code ")
            Else
                ' only return function codes for customers
                sbSQL.Append(" SELECT code, description FROM LOOKUP_ACTIVITYTYPES ")
                sbSQL.Append(" WHERE (ExcludeFromMobileTMP = 'N' Or Code = (Select ActivityType From Results_Activities Where ActivityID = " & activityID & ")) ORDER By Code ")
            End If
            ' Status codes are returned unfiltered as the third result set.
            sbSQL.Append(" SELECT Code, Description FROM Lookup_ActivityStatus ORDER By Code ")

            ' Product lines come last. UnitPrice and TotalPrice are selected only for employees,
            ' so the XML sent to other users does not contain price columns.
            sbSQL.Append(" Select Results_ActivitiesProducts.ActivitiesProductsID, Results_ActivitiesProducts.Description, Results_ActivitiesProducts.POQtyOrdered, Results_ActivitiesProducts.PurchaseOrderID, Results_Contacts.DisplayName as POVendorName, Results_PurchaseOrders.Remarks as PORemarks, Results_ActivitiesProducts.QTYOrdered ")
            If objSystem.objSecurity.IsEmployee Then
                sbSQL.Append(", UnitPrice, TotalPrice ")
            End If

            sbSQL.Append(" From Results_ActivitiesProducts ")
            sbSQL.Append(" Left Outer Join Results_PurchaseOrders On Results_ActivitiesProducts.PurchaseOrderID = Results_PurchaseOrders.PurchaseOrderID ")
            sbSQL.Append(" Left Outer Join Results_Contacts On Results_PurchaseOrders.ContactID = Results_Contacts.ContactID ")
            ' PrintSequence sets the order in which product lines are returned.
            sbSQL.Append(" Where ActivityID = " & activityID & " ORDER BY PrintSequence ")

            Dim objDataSet As New DataSet()
            Dim strStartDateTime As String = String.Empty
            Dim strEndDateTime As String = String.Empty
            Dim strAssignedTo As String = String.Empty

            ' The first table must hold exactly one row. No row, whether from a missing ID or from
            ' the visibility filter, throws "No Records - GetActivityDetails". Tables(0) is the
            ' activity query because it comes first in the batch.
            If (objSystem.objCommonDB.OpenDataSet(sbSQL.ToString, objDataSet, "Activity")) AndAlso objDataSet IsNot Nothing AndAlso objDataSet.Tables.Count > 0 AndAlso objDataSet.Tables(0).Rows.Count = 1 Then
                ' FilePath is added to the activity table and filled only for location types W, S
                ' and D. For other types it stays empty.
                Dim filePath As DataColumn = objDataSet.Tables(0).Columns.Add("FilePath", System.Type.GetType("System.String"))
                For Each row As DataRow In objDataSet.Tables(0).Rows
                    Dim strDocumentType As String = Utility.CC(row("DocumentType"))
                    Dim strLocationType As String = Utility.CC(row("DocumentLocationType"))
                    Dim strLocation As String = Utility.CC(row("DocumentLocation"))
                    ' The row's DocumentLocation gets forward slashes, but strLocation keeps its
                    ' backslashes, so the DIR_ATTACHMENTS prefix below can still be stripped from
                    ' it.
                    row("DocumentLocation") = strLocation.Replace("\", "/")

                    If strLocationType = "W" Or strLocationType = "S" Or strLocationType = "D" Then
                        ' Locations that already start with HTTP, in any case, are used unchanged
                        ' as the link.
                        If Strings.Left(strLocation, 4).ToUpper = "HTTP" Then
                            row("FilePath") = strLocation
                        Else
                            Dim strPath As String = strLocation.Replace(objSystem.Value("DIR_ATTACHMENTS"), "")
                            strPath = strPath.Replace("\", "/")
                            row("FilePath") = System.Web.HttpContext.Current.Request.Url.Scheme & System.Uri.SchemeDelimiter & System.Web.HttpContext.Current.Request.Url.Host & ":" & System.Web.HttpContext.Current.Request _
                            .ServerVariables("SERVER_PORT") & System.Web.HttpContext.Current.Request.ApplicationPath & "//_Attachments/" & strPath
                        End If
                    End If

                Next row

                Dim objXMLdoc As New XmlDocument
                ' The conflict check runs only when CFG_Activity_CheckForConflicts is exactly "Y";
                ' this test is case-sensitive, unlike the other configuration flags in this file.
                ' CDate throws if the start or end value is empty.
                If objSystem.Value("CFG_Activity_CheckForConflicts") = "Y" Then
                    strStartDateTime = Utility.CC(objDataSet.Tables(0).Rows(0)("StartDateTime"))
                    strEndDateTime = Utility.CC(objDataSet.Tables(0).Rows(0)("EndDateTime"))
                    strAssignedTo = Utility.CC(objDataSet.Tables(0).Rows(0)("AssignedTo"))

                    ' ConflictAppt receives the activity's own ID along with its start, end and
                    ' assignee. The conflict text below is built from objSystem.m_strErrors once
                    ' this call has returned.
                    Lib_SW_Results.ConflictAppt(objSystem, CDate(strStartDateTime), CDate(strEndDateTime), CInt(activityID), strAssignedTo, False)
                End If

                Dim blnIsStartable As Boolean = False
                Dim blnIsStoppable As Boolean = False
                ' When the clsTSheets integration is enabled, it decides both flags. An activity
                ' reported as startable is never also reported as stoppable.
                Dim tsheets As New clsTSheets(objSystem)
                If tsheets.isEnabled Then
                    blnIsStartable = tsheets.GetActivityStartable(CInt(activityID))
                    If blnIsStartable Then
                        blnIsStoppable = False
                    Else
                        blnIsStoppable = tsheets.GetActivityStoppable(CInt(activityID))
                    End If
                Else
                    ' Without that integration, the flags come from ActivityProgress and
                    ' Completed. Completed counts as done when it is "Y" in any case, or when it
                    ' parses as the boolean True.
                    Dim strProgress As String = Utility.CC(objDataSet.Tables(0).Rows(0)("ActivityProgress"))
                    Dim strCompleted As String = Utility.CC(objDataSet.Tables(0).Rows(0)("Completed"))
                    Dim completedActivity As Boolean = False
                    If ("Y").Equals(strCompleted, StringComparison.InvariantCultureIgnoreCase) Then
                        completedActivity = True
                    Else
                        Boolean.TryParse(strCompleted, completedActivity)
                    End If

                    If Not completedActivity Then
                        ' Empty progress or 0 means never started, and "2" means stopped, so both
                        ' can be started; 1 means running, so it can be stopped. StartTime writes
                        ' 1 and StopTime writes 2. The empty check comes first so CDbl never sees
                        ' an empty string; any other non-numeric text makes CDbl throw.
                        If String.IsNullOrEmpty(strProgress) OrElse CDbl(strProgress) = 0 Then
                            blnIsStartable = True
                        ElseIf strProgress = "2" Then
                            blnIsStartable = True
                        ElseIf CDbl(strProgress) = 1 Then
                            blnIsStoppable = True
                        End If
                    End If
                End If

                ' ValidUser's return value is not used here; only the read-only flag it sets
                ' becomes the ViewOnly attribute below.
                Dim blnIsReadOnly As Boolean = False
                objSystem.objSecurity.ValidUser(1043, blnIsReadOnly)

                ' The DataSet XML is loaded into an XmlDocument so that attributes can be set on
                ' its root element. All of them are written as text, with booleans as "True" or
                ' "False".
                objXMLdoc.LoadXml(objDataSet.GetXml)
                objXMLdoc.DocumentElement.SetAttribute("Customer", objSystem.Customer)
                objXMLdoc.DocumentElement.SetAttribute("R4WUser", objSystem.objSecurity.ValroRix)
                objXMLdoc.DocumentElement.SetAttribute("InfoPortal", IIf(String.Equals(objSystem.objSecurity.Portal, "InfoPortal"), True, False))
                objXMLdoc.DocumentElement.SetAttribute("userID", objSystem.objSecurity.ProperUserID)
                objXMLdoc.DocumentElement.SetAttribute("ViewOnly", blnIsReadOnly.ToString)
                objXMLdoc.DocumentElement.SetAttribute("IsStartable", blnIsStartable.ToString)
                objXMLdoc.DocumentElement.SetAttribute("IsStoppable", blnIsStoppable.ToString)

                Dim conflictMessage As String = String.Empty
                ' m_strErrors is split on "|", and the loop stops one short of the last segment.
                ' For "101,9:00,10:00|102,1:00,2:00|" the trailing empty segment is skipped,
                ' giving "Conflict with:  (Activity 101 : 9:00 - 10:00)  (Activity 102 : 1:00 -
                ' 2:00) ". Each segment needs at least three comma-separated parts, or pieces(2)
                ' throws.
                If Not String.IsNullOrEmpty(objSystem.m_strErrors) Then
                    Dim segments() As String = objSystem.m_strErrors.Split("|"c)
                    conflictMessage = "Conflict with: "
                    For i As Integer = 0 To segments.Count - 2
                        Dim pieces() As String = segments(i).Split(","c)
                        conflictMessage = conflictMessage & String.Format(" (Activity {0} : {1} - {2}) ", pieces(0), pieces(1), pieces(2))
                    Next
                End If

                ' The attribute is always present; it is an empty string when m_strErrors is
                ' empty.
                objXMLdoc.DocumentElement.SetAttribute("ConflictMessage", conflictMessage)

                strData = objXMLdoc.OuterXml

            Else
                Throw New DataException("No Records - GetActivityDetails")
            End If

            Return strData

        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString, Nothing)
            Throw New Exception("Failed to GetActivityDetails.  " & ex.Message)
        End Try


    End Function

    ''' <summary>
    ''' Creates an activity in two steps. After checking the linked records, it fills a template
    ''' record from the arguments and validates it, inserts a row through ResultsCommon.AddActivity,
    ''' then writes the full record to the new ID and runs the after-save hook. It returns the new
    ''' ActivityID as text.
    ''' </summary>
    <ScriptMethod(ResponseFormat:=ResponseFormat.Json)> _
    <WebMethod()> _
    Public Shared Function AddActivity(ByVal userString As String, ByVal isCompleted As Boolean, ByVal activityType As String, ByVal priority As String, ByVal startDate As String, ByVal startTime As String, ByVal endDate As String, ByVal endTime As String, _
                                       ByVal isAllDay As Boolean, ByVal description As String, ByVal location As String, ByVal status As String, ByVal assignedTo As String, ByVal isPrivate As Boolean, ByVal notes As String, _
                                       ByVal internalNotes As String, ByVal resolution As String, ByVal contactLink As String, ByVal associateLink As String, ByVal projectLink As String, ByVal followupActivity As String) As String

        Dim strMessage As String = String.Empty
        Dim objSystem As New CommonSystem.clsSystem
        If ResultsCommon.SetSysMobile(userString, objSystem, strMessage) = False Or objSystem.objSecurity Is Nothing Then
            Throw New UnauthorizedAccessException(strMessage)
        End If

        'start validation
        Dim sSQL As String
        Dim objArr As New CommonDBLayer.Arrayset
        Dim intCount As Integer
        Dim sbMessage As New System.Text.StringBuilder

        ' This validation runs before the Try. Its combined ArgumentException therefore reaches
        ' the client with its own message, unlogged and without the "Failed to AddActivity."
        ' prefix.
        assignedTo = System.Web.HttpUtility.UrlDecode(assignedTo).Trim()
        If Not String.IsNullOrEmpty(assignedTo) Then
            ' The assignee must match exactly one SECUSERS row; a count of 0 or more than 1 adds
            ' "Invalid Assigned To". No message is added when the count query fails or returns
            ' nothing.
            sSQL = "SELECT Count(UserID) as recordCount FROM SECUSERS WHERE UserID = '" & ResultsCommon.sqlEncode(assignedTo) & "'"
            If objSystem.objCommonDB.OpenArraySet(sSQL, objArr) = True AndAlso objArr.IsEmptySet = False Then
                intCount = CInt(objArr.DefField("recordCount").Value(-1))
                If intCount <> 1 Then
                    sbMessage.AppendLine("Invalid Assigned To")
                End If
            End If
        End If

        contactLink = System.Web.HttpUtility.UrlDecode(contactLink).Trim()
        ' "0" and an empty string both mean no contact link and skip the lookup. The same rule
        ' applies to the associate and project links below.
        If Not String.IsNullOrEmpty(contactLink) AndAlso Not String.Equals(contactLink, "0") Then
            sSQL = "SELECT Count(ContactID) as recordCount FROM Results_Contacts WHERE ContactID = '" & ResultsCommon.sqlEncode(contactLink) & "'"
            If objSystem.objCommonDB.OpenArraySet(sSQL, objArr) = True AndAlso objArr.IsEmptySet = False Then
                intCount = CInt(objArr.DefField("recordCount").Value(-1))
                If intCount <> 1 Then
                    sbMessage.AppendLine("Invalid Contact Link")
                End If
            End If
        End If

        associateLink = System.Web.HttpUtility.UrlDecode(associateLink).Trim()
        If Not String.IsNullOrEmpty(associateLink) AndAlso Not String.Equals(associateLink, "0") Then
            sSQL = "SELECT Count(AssociateID) as recordCount FROM Results_ContactAssociates WHERE AssociateID = '" & ResultsCommon.sqlEncode(associateLink) & "'"
            If objSystem.objCommonDB.OpenArraySet(sSQL, objArr) = True AndAlso objArr.IsEmptySet = False Then
                intCount = CInt(objArr.DefField("recordCount").Value(-1))
                If intCount <> 1 Then
                    sbMessage.AppendLine("Invalid Associate Link")
                End If
            End If
        End If

        projectLink = System.Web.HttpUtility.UrlDecode(projectLink).Trim()
        If Not String.IsNullOrEmpty(projectLink) AndAlso Not String.Equals(projectLink, "0") Then
            ' Projects are checked by Code, since the link is stored as a code in CategoryCode,
            ' not as ProjectID.
            sSQL = "SELECT Count(*) as recordCount FROM Results_Projects WHERE Code = '" & ResultsCommon.sqlEncode(projectLink) & "'"
            If objSystem.objCommonDB.OpenArraySet(sSQL, objArr) = True AndAlso objArr.IsEmptySet = False Then
                intCount = CInt(objArr.DefField("recordCount").Value(-1))
                If intCount <> 1 Then
                    sbMessage.AppendLine("Invalid Project Link")
                End If
            End If
        End If
        'end validation

        If sbMessage.Length > 0 Then
            ' Each failure added its own line, so the client gets every invalid link in a single
            ' exception, for example "Invalid Contact Link" and "Invalid Project Link" together.
            Throw New ArgumentException(sbMessage.ToString)
        End If


        Try
            Dim oSW As New ScreenWizard.clsSW
            Dim oArr As New CommonDBLayer.Arrayset
            Dim oFld As ScreenWizard.SWField
            Dim iLoop As Integer = 0
            Dim iFldCount As Integer = 0

            'get screen wizard field list
            Dim strSQL As String
            Dim lngActivityId As Integer
            Dim dtmStartDate As DateTime
            Dim dtmEndDate As DateTime
            Dim tsDuration As TimeSpan

            Dim strCompleted As String
            Dim blnReturn As Boolean
            Dim strLoginUserID As String
            Dim strLoginPassword As String
            Dim strLoginIPAddress As String

            'init boolean
            blnReturn = False

            'format vars
            description = System.Web.HttpUtility.UrlDecode(description)
            location = System.Web.HttpUtility.UrlDecode(location)
            notes = System.Web.HttpUtility.UrlDecode(notes)
            internalNotes = System.Web.HttpUtility.UrlDecode(internalNotes)
            resolution = System.Web.HttpUtility.UrlDecode(resolution)
            activityType = System.Web.HttpUtility.UrlDecode(activityType)
            status = System.Web.HttpUtility.UrlDecode(status)


            'get screen wizard field list
            strSQL = "SELECT * FROM Results_Activities WHERE ActivityID = -1"
            ' Builds the same ActivityID = -1 template used by GetActivityDefaults, so every field
            ' starts with the vbNull placeholder.
            If objSystem.objCommonDB.OpenArraySet(strSQL, oArr) <> True Then
                Throw New DataException("Validation Data Access Error - AddActivity")
            Else
                If Not IsNothing(oArr) Then
                    iFldCount = oArr.Fields.Count
                    For iLoop = 1 To iFldCount
                        oFld = New ScreenWizard.SWField
                        oFld.Name = CStr(oArr.Fields(iLoop).Name)
                        oFld.Value = vbNull
                        oFld.FieldType = CStr(oArr.Fields(iLoop).FType)
                        oSW.Fields.Add(oFld, oFld.Name)
                    Next
                    oArr.CloseArraySet()
                Else
                    Throw New DataException("Validation Data Access Error - AddActivity")
                End If
            End If

            'set defaults
            oSW.DefField("ActivityID").Value = 0
            strCompleted = IIf(isCompleted = True, "Y", "N")
            oSW.DefField("Completed").Value = strCompleted
            ' The comparison with vbNull only matches because the template loop stored exactly
            ' that constant. It turns the placeholder into an empty string and leaves any other
            ' value as it is.
            oSW.DefField("AlarmIsSet").Value = IIf(oSW.DefField("AlarmIsSet").Value = vbNull, "", oSW.DefField("AlarmIsSet").Value)

            'load defaults
            oSW.DefField("ActivityType").Value = Trim(activityType)
            oSW.DefField("StartDate").Value = Trim(startDate)
            oSW.DefField("StartTime").Value = Trim(startTime)
            oSW.DefField("AllDayActivity").Value = IIf(isAllDay = True, "Y", "N")
            oSW.DefField("EndDate").Value = Trim(endDate)
            oSW.DefField("EndTime").Value = Trim(endTime)
            oSW.DefField("Description").Value = Trim(description)
            oSW.DefField("AssignedTo").Value = Trim(assignedTo)
            oSW.DefField("Private").Value = IIf(isPrivate = True, "Y", "N")
            oSW.DefField("Notes").Value = Trim(notes)
            ' Notes, InternalNotes, Resolution, Location, ActivityStatus and Priority are marked
            ' Changed here. ContactID, AssociateID and CategoryCode are marked only when a link
            ' was supplied.
            oSW.DefField("Notes").Changed = True
            oSW.DefField("InternalNotes").Value = Trim(internalNotes)
            oSW.DefField("InternalNotes").Changed = True
            oSW.DefField("Resolution").Value = Trim(resolution)
            oSW.DefField("Resolution").Changed = True
            oSW.DefField("Location").Value = Trim(location)
            oSW.DefField("Location").Changed = True
            status = status.Trim()
            ' The client sends "unselected" or "null" for an empty dropdown. Both are stored as an
            ' empty status; the match is case-sensitive.
            If String.Equals(status, "unselected") OrElse String.Equals(status, "null") Then
                status = String.Empty
            End If
            oSW.DefField("ActivityStatus").Value = Trim(status)
            oSW.DefField("ActivityStatus").Changed = True
            priority = priority.Trim()
            ' Priority is normalized with the same placeholder rule as the status.
            If String.Equals(priority, "unselected") OrElse String.Equals(priority, "null") Then
                priority = String.Empty
            End If
            oSW.DefField("Priority").Value = priority
            oSW.DefField("Priority").Changed = True

            'set start date and time
            If (DateTime.TryParse(Trim(startDate) & " " & Trim(startTime), dtmStartDate)) Then
                'set end date and time
                If (DateTime.TryParse(Trim(endDate) & " " & Trim(endTime), dtmEndDate)) Then
                    'check dates for greater than start date
                    If (dtmEndDate.Date < dtmStartDate.Date) Then
                        Throw New ArgumentException("Invalid End Date - it must be greater than the Start Date.")
                    End If
                    'check dates for greater than start date and time
                    If (dtmEndDate < dtmStartDate) Then
                        Throw New ArgumentException("Invalid End Time - it must be greater than Start Time")
                    End If

                    'load duration
                    tsDuration = dtmEndDate.Subtract(dtmStartDate)
                    ' The TimeSpan is split into components. From 9:00 to 10:30 gives
                    ' DurationTotal 90, DurationDays 0, DurationHours 1 and DurationMinutes 30.
                    oSW.DefField("DurationTotal").Value = tsDuration.TotalMinutes
                    oSW.DefField("DurationDays").Value = tsDuration.Days
                    oSW.DefField("DurationHours").Value = tsDuration.Hours
                    oSW.DefField("DurationMinutes").Value = tsDuration.Minutes

                    'convert to variant date
                    oSW.DefField("StartDateTime").Value = CObj(dtmStartDate)
                    oSW.DefField("EndDateTime").Value = CObj(dtmEndDate)

                Else
                    Throw New ArgumentException("Invalid End Date and Time")
                End If
            Else
                Throw New ArgumentException("Invalid Start Date and Time")
            End If

            ' An empty contact link becomes "0", written as ContactID 0 and not marked Changed.
            ' The normalized contactLink, associateLink and projectLink values are the ones passed
            ' to ResultsCommon.AddActivity below.
            If Not String.IsNullOrEmpty(contactLink) Then
                oSW.DefField("ContactID").Value = Trim(contactLink)
                oSW.DefField("ContactID").Changed = True
            Else
                contactLink = "0"
                oSW.DefField("ContactID").Value = 0
                oSW.DefField("ContactID").Changed = False
            End If

            If Not String.IsNullOrEmpty(associateLink) Then
                oSW.DefField("AssociateID").Value = Trim(associateLink)
                oSW.DefField("AssociateID").Changed = True
            Else
                associateLink = "0"
                oSW.DefField("AssociateID").Value = 0
                oSW.DefField("AssociateID").Changed = False
            End If

            If Not String.IsNullOrEmpty(projectLink) Then
                oSW.DefField("CategoryCode").Value = Trim(projectLink)
                oSW.DefField("CategoryCode").Changed = True
            Else
                ' An empty project link stays an empty string rather than "0", because projects
                ' are linked by code.
                projectLink = String.Empty
                oSW.DefField("CategoryCode").Value = String.Empty
                oSW.DefField("CategoryCode").Changed = False
            End If

            ' The follow-up ID is stored as received, without URL decoding or trimming.
            oSW.DefField("Followup_ActivityID").Value = followupActivity
            oSW.DefField("Followup_ActivityID").Changed = True

            oSW.DefField("BillableActivity").Value = "N"
            oSW.DefField("DocumentID").Value = 0
            oSW.DefField("ProductCode").Value = String.Empty

            'declare variables
            strLoginUserID = String.Empty
            strLoginPassword = String.Empty
            strLoginIPAddress = String.Empty
            ' UnFormatUserString splits userString into login ID, password and IP address. Only
            ' the login ID is used here, for AddedBy and UpdatedBy.
            SecurityHTML.UnFormatUserString(userString, strLoginUserID, strLoginPassword, strLoginIPAddress)

            oSW.DefField("AddedOn").Value = Now
            oSW.DefField("AddedBy").Value = Trim(strLoginUserID)
            oSW.DefField("UpdatedOn").Value = Now
            oSW.DefField("UpdatedBy").Value = Trim(strLoginUserID)

            'do added validation here incase something isnt processed correctly
            blnReturn = Lib_SW_Results.ActivitiesValidInput(objSystem, oSW, True, 0, String.Empty, "ADD")

            ' The record has already been checked by ActivitiesValidInput in "ADD" mode. A failure
            ' throws with objSystem.m_strErrors as the detail, and the Catch prefixes it with
            ' "Failed to AddActivity.".
            lngActivityId = 0
            If (blnReturn) Then
                ' ResultsCommon.AddActivity inserts the row and returns its new ID; 0 is treated
                ' as failure. The project link is passed through sqlEncode, while the other
                ' strings are passed as they are.
                lngActivityId = ResultsCommon.AddActivity(objSystem, "INSERT_ACTIVITY", 0, String.Empty, assignedTo, CStr(dtmStartDate), contactLink, description, notes, 0, associateLink, "", ResultsCommon.sqlEncode(projectLink), activityType, 0, strLoginUserID, 0, followupActivity, tsDuration.Minutes, strCompleted, False, String.Empty, String.Empty, 0, isAllDay, String.Empty)
            Else
                Throw New ArgumentException("Validation Error - " & objSystem.m_strErrors)
            End If

            If (lngActivityId <> 0) Then
                'update it with new id
                oSW.DefField("ActivityID").Value = lngActivityId
                oSW.DefField("Priority").Changed = True
                blnReturn = (ResultsCommon.UpdateResultsActivities(objSystem, oSW) <> 0)
                Call Lib_SW_Results.SWJustAfterSave(objSystem, 57, oSW, "ADD")
                Return oSW.DefField("ActivityID").Value.ToString
            Else
                Throw New DataException("Failed To Add Activity")
            End If

        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString, Nothing)
            Throw New Exception("Failed to AddActivity.  " & ex.Message)
        End Try

    End Function

    <WebMethod()> _
    <ScriptMethod(ResponseFormat:=ResponseFormat.Json)> _
    Public Shared Function UpdateActivity(ByVal userString As String, ByVal activityID As Integer, ByVal isCompleted As Boolean, ByVal activityType As String, ByVal priority As String, ByVal startDate As String, ByVal startTime As String, ByVal endDate As String, ByVal endTime As String, _
                                           ByVal isAllDay As Boolean, ByVal description As String, ByVal location As String, ByVal status As String, ByVal assignedTo As String, ByVal isPrivate As Boolean, ByVal notes As String, _
                                           ByVal internalNotes As String, ByVal resolution As String, ByVal contactLink As String, ByVal associateLink As String, ByVal projectLink As String, ByVal recurrenceID As String) As String
        Dim strMessage As String = String.Empty
        Dim objSystem As New CommonSystem.clsSystem
        If ResultsCommon.SetSysMobile(userString, objSystem, strMessage) = False Or objSystem.objSecurity Is Nothing Then
            Throw New UnauthorizedAccessException(strMessage)
        End If

        'start validation
        assignedTo = System.Web.HttpUtility.UrlDecode(assignedTo).Trim()
        contactLink = System.Web.HttpUtility.UrlDecode(contactLink).Trim()
        associateLink = System.Web.HttpUtility.UrlDecode(associateLink).Trim()
        projectLink = System.Web.HttpUtility.UrlDecode(projectLink).Trim()

        'format vars
        description = System.Web.HttpUtility.UrlDecode(description)
        location = System.Web.HttpUtility.UrlDecode(location)
        notes = System.Web.HttpUtility.UrlDecode(notes)
        internalNotes = System.Web.HttpUtility.UrlDecode(internalNotes)
        resolution = System.Web.HttpUtility.UrlDecode(resolution)
        activityType = System.Web.HttpUtility.UrlDecode(activityType)
        status = System.Web.HttpUtility.UrlDecode(status)

        Dim sbMessage As New System.Text.StringBuilder
        Dim sSQL As String
        Dim objArr As New CommonDBLayer.Arrayset
        Dim intCount As Integer

        ' Non-ValroRix callers must be able to see the activity under ActivityAccessFilter,
        ' meaning the count must be exactly 1. ValroRix callers skip this check here.
        If Not objSystem.objSecurity.ValroRix Then
            sSQL = "SELECT Count(activityID) as recordCount FROM Results_Activities WHERE Results_Activities.ActivityID = " & activityID.ToString & ActivityAccessFilter(objSystem)
            If objSystem.objCommonDB.OpenArraySet(sSQL, objArr) = True AndAlso objArr.IsEmptySet = False Then
                intCount = CInt(objArr.DefField("recordCount").Value(-1))
                If intCount <> 1 Then
                    Throw New UnauthorizedAccessException("Invalid access")
                End If
            End If
        End If

        If Not String.IsNullOrEmpty(assignedTo) Then
            sSQL = "SELECT Count(UserID) as recordCount FROM SECUSERS WHERE UserID = '" & ResultsCommon.sqlEncode(assignedTo) & "'"
            If objSystem.objCommonDB.OpenArraySet(sSQL, objArr) = True AndAlso objArr.IsEmptySet = False Then
                intCount = CInt(objArr.DefField("recordCount").Value(-1))
                If intCount <> 1 Then
                    sbMessage.AppendLine("Invalid Assigned To")
                End If
            End If
        End If

        ' The link checks work as in AddActivity: empty or "0" contact and associate links are not
        ' looked up, and each failure adds one line to the combined message.
        If Not String.IsNullOrEmpty(contactLink) AndAlso Not String.Equals(contactLink, "0") Then
            sSQL = "SELECT Count(ContactID) as recordCount FROM Results_Contacts WHERE ContactID = '" & ResultsCommon.sqlEncode(contactLink) & "'"
            If objSystem.objCommonDB.OpenArraySet(sSQL, objArr) = True AndAlso objArr.IsEmptySet = False Then
                intCount = CInt(objArr.DefField("recordCount").Value(-1))
                If intCount <> 1 Then
                    sbMessage.AppendLine("Invalid Contact Link")
                End If
            End If
        End If

        If Not String.IsNullOrEmpty(associateLink) AndAlso Not String.Equals(associateLink, "0") Then
            sSQL = "SELECT Count(AssociateID) as recordCount FROM Results_ContactAssociates WHERE AssociateID = '" & ResultsCommon.sqlEncode(associateLink) & "'"
            If objSystem.objCommonDB.OpenArraySet(sSQL, objArr) = True AndAlso objArr.IsEmptySet = False Then
                intCount = CInt(objArr.DefField("recordCount").Value(-1))
                If intCount <> 1 Then
                    sbMessage.AppendLine("Invalid Associate Link")
                End If
            End If
        End If

        If Not String.IsNullOrEmpty(projectLink) Then
            sSQL = "SELECT Count(*) as recordCount FROM Results_Projects WHERE Code = '" & ResultsCommon.sqlEncode(projectLink) & "'"
            If objSystem.objCommonDB.OpenArraySet(sSQL, objArr) = True AndAlso objArr.IsEmptySet = False Then
                intCount = CInt(objArr.DefField("recordCount").Value(-1))
                If intCount <> 1 Then
                    sbMessage.AppendLine("Invalid Project Link")
                End If
            End If
        End If

        ' Throwing before the Try keeps the validation message intact and unwrapped for the
        ' client.
        If sbMessage.Length > 0 Then
            Throw New ArgumentException(sbMessage.ToString)
        End If
        'end validation

        Try
            Dim oSW As New ScreenWizard.clsSW
            Dim oArr As New CommonDBLayer.Arrayset
            Dim oFld As ScreenWizard.SWField
            Dim iLoop As Integer = 0
            Dim iFldCount As Integer = 0
            Dim strSQL As String

            Dim dtmStartDate As DateTime
            Dim dtmEndDate As DateTime
            Dim tsDuration As TimeSpan

            Dim strCompleted As String
            Dim blnSaveSuccess As Boolean = False
            Dim blnSaved As Boolean = False

            ' Unlike the ActivityID = -1 template, this loads the stored row's values. The
            ' comparisons below therefore detect real changes, and unchanged fields are left
            ' unflagged.
            strSQL = "SELECT * FROM Results_Activities WHERE ActivityID = " & activityID
            If objSystem.objCommonDB.OpenArraySet(strSQL, oArr) <> True Then
                Throw New DataException("Validation Data Access Error - UpdateActivity")
            Else
                If Not IsNothing(oArr) Then
                    iFldCount = oArr.Fields.Count
                    For iLoop = 1 To iFldCount
                        oFld = New ScreenWizard.SWField
                        oFld.Name = CStr(oArr.Fields(iLoop).Name)
                        ' Values are copied as stored, so database nulls are carried into the
                        ' record as whatever the array set returns for them.
                        oFld.Value = oArr.Fields(iLoop).Value
                        oFld.FieldType = CStr(oArr.Fields(iLoop).FType)
                        oSW.Fields.Add(oFld, oFld.Name)
                    Next
                    oArr.CloseArraySet()
                Else
                    Throw New DataException("Validation Data Access Error - UpdateActivity")
                End If
            End If

            'set start date and time
            If (DateTime.TryParse(Trim(startDate) & " " & Trim(startTime), dtmStartDate)) Then
                'set end date and time
                If (DateTime.TryParse(Trim(endDate) & " " & Trim(endTime), dtmEndDate)) Then
                    'check dates for greater than start date
                    If (dtmEndDate.Date < dtmStartDate.Date) Then
                        Throw New ArgumentException("Invalid End Date - it must be greater than the Start Date.")
                    End If
                    'check dates for greater than start date and time
                    If (dtmEndDate < dtmStartDate) Then
                        Throw New ArgumentException("Invalid End Time - it must be greater than Start Time")
                    End If

                    'load duration
                    tsDuration = dtmEndDate.Subtract(dtmStartDate)
                    ' Duration fields are rewritten only when the total in minutes changed. For
                    ' example, moving the end from 10:30 to 11:00 after a 9:00 start changes 90 to
                    ' 120 and sets DurationHours 2 and DurationMinutes 0.
                    If (oSW.DefField("DurationTotal").Value <> tsDuration.TotalMinutes) Then
                        oSW.DefField("DurationTotal").Value = tsDuration.TotalMinutes
                        oSW.DefField("DurationTotal").Changed = True
                        oSW.DefField("DurationDays").Value = tsDuration.Days
                        oSW.DefField("DurationDays").Changed = True
                        oSW.DefField("DurationHours").Value = tsDuration.Hours
                        oSW.DefField("DurationHours").Changed = True
                        oSW.DefField("DurationMinutes").Value = tsDuration.Minutes
                        oSW.DefField("DurationMinutes").Changed = True
                    End If

                    ' The stored value is an Object, so <> is a late-bound comparison. On a
                    ' change, StartDate gets the date part while StartTime keeps the client's
                    ' trimmed string.
                    If (oSW.DefField("StartDateTime").Value <> dtmStartDate) Then
                        oSW.DefField("StartDateTime").Value = dtmStartDate
                        oSW.DefField("StartDateTime").Changed = True
                        oSW.DefField("StartDate").Value = dtmStartDate.Date
                        oSW.DefField("StartDate").Changed = True
                        oSW.DefField("StartTime").Value = Trim(startTime)
                        oSW.DefField("StartTime").Changed = True
                    End If

                    ' The end fields follow the same rule: the date part goes into EndDate and the
                    ' client's trimmed time string into EndTime.
                    If (oSW.DefField("EndDateTime").Value <> dtmEndDate) Then
                        oSW.DefField("EndDateTime").Value = dtmEndDate
                        oSW.DefField("EndDateTime").Changed = True
                        oSW.DefField("EndDate").Value = dtmEndDate.Date
                        oSW.DefField("EndDate").Changed = True
                        oSW.DefField("EndTime").Value = Trim(endTime)
                        oSW.DefField("EndTime").Changed = True
                    End If
                Else
                    Throw New ArgumentException("Invalid End Date and Time")
                End If
            Else
                Throw New ArgumentException("Invalid Start Date and Time")
            End If

            Dim notifyPM As Boolean = False
            strCompleted = IIf(isCompleted = True, "Y", "N")
            ' A PM notification is queued only when Completed actually changes and the new value
            ' is "Y" for one specific customer code. Re-saving an already completed activity does
            ' not notify again.
            If Not ((oSW.DefField("Completed").Value).ToString.Equals(strCompleted)) Then
                If String.Equals(strCompleted, "Y") AndAlso String.Equals(objSystem.Customer, "TNS") Then
                    notifyPM = True
                End If
                oSW.DefField("Completed").Value = strCompleted
                oSW.DefField("Completed").Changed = True
            End If

            If Not ((oSW.DefField("ActivityType").Value).ToString.Equals(Trim(activityType))) Then
                oSW.DefField("ActivityType").Value = Trim(activityType)
                oSW.DefField("ActivityType").Changed = True
            End If

            priority = priority.Trim()
            If String.Equals(priority, "unselected") OrElse String.Equals(priority, "null") Then
                priority = String.Empty
            End If
            ' Priority and status use the same "unselected"/"null" normalization as AddActivity
            ' before being compared.
            If Not ((oSW.DefField("Priority").Value).ToString.Equals(Trim(priority))) Then
                oSW.DefField("Priority").Value = Trim(priority)
                oSW.DefField("Priority").Changed = True
            End If

            Dim strAllDay As String = IIf(isAllDay = True, "Y", "N")
            If Not ((oSW.DefField("AllDayActivity").Value).ToString.Equals(strAllDay)) Then
                oSW.DefField("AllDayActivity").Value = strAllDay
                oSW.DefField("AllDayActivity").Changed = True
            End If

            'Description
            If Not ((oSW.DefField("Description").Value).ToString.Equals(Trim(description))) Then
                oSW.DefField("Description").Value = Trim(description)
                oSW.DefField("Description").Changed = True
            End If

            'Location
            If Not ((oSW.DefField("Location").Value).ToString.Equals(Trim(location))) Then
                oSW.DefField("Location").Value = Trim(location)
                oSW.DefField("Location").Changed = True
            End If

            status = status.Trim()
            If String.Equals(status, "unselected") OrElse String.Equals(status, "null") Then
                status = String.Empty
            End If
            If Not ((oSW.DefField("ActivityStatus").Value).ToString.Equals(Trim(status))) Then
                oSW.DefField("ActivityStatus").Value = Trim(status)
                oSW.DefField("ActivityStatus").Changed = True
            End If

            'AssignedTo
            If Not ((oSW.DefField("AssignedTo").Value).ToString.Equals(Trim(assignedTo))) Then
                oSW.DefField("AssignedTo").Value = Trim(assignedTo)
                oSW.DefField("AssignedTo").Changed = True
            End If

            'Private
            Dim strPrivate As String = IIf(isPrivate = True, "Y", "N")
            If Not ((oSW.DefField("Private").Value).ToString.Equals(strPrivate)) Then
                oSW.DefField("Private").Value = strPrivate
                oSW.DefField("Private").Changed = True
            End If

            'Notes
            If Not ((oSW.DefField("Notes").Value).ToString.Equals(Trim(notes))) Then
                oSW.DefField("Notes").Value = Trim(notes)
                oSW.DefField("Notes").Changed = True
            End If
            'InternalNotes
            If Not ((oSW.DefField("InternalNotes").Value).ToString.Equals(Trim(internalNotes))) Then
                oSW.DefField("InternalNotes").Value = Trim(internalNotes)
                oSW.DefField("InternalNotes").Changed = True
            End If
            'Resolution
            If Not ((oSW.DefField("Resolution").Value).ToString.Equals(Trim(resolution))) Then
                oSW.DefField("Resolution").Value = Trim(resolution)
                oSW.DefField("Resolution").Changed = True
            End If

            ' Empty contact and associate links become "0" before comparing, so a stored 0
            ' compares equal and is not flagged as changed.
            If String.IsNullOrEmpty(contactLink) Then
                contactLink = "0"
            End If
            If Not ((oSW.DefField("ContactID").Value).ToString.Equals(Trim(contactLink))) Then
                oSW.DefField("ContactID").Value = Trim(contactLink)
                oSW.DefField("ContactID").Changed = True
            End If

            If String.IsNullOrEmpty(associateLink) Then
                associateLink = "0"
            End If
            If Not ((oSW.DefField("AssociateID").Value).ToString.Equals(Trim(associateLink))) Then
                oSW.DefField("AssociateID").Value = Trim(associateLink)
                oSW.DefField("AssociateID").Changed = True
            End If

            ' An empty project link is compared and stored as an empty string, not as "0".
            If Not ((oSW.DefField("CategoryCode").Value).ToString.Equals(Trim(projectLink))) Then
                oSW.DefField("CategoryCode").Value = Trim(projectLink)
                oSW.DefField("CategoryCode").Changed = True
            End If

            ' When recurrenceID is Nothing, the field is emptied. VB's Trim(Nothing) returns an
            ' empty string, so the comparison below then finds the values equal and does not mark
            ' RecurrenceID as changed.
            If IsNothing(recurrenceID) Then
                oSW.DefField("RecurrenceID").Value = String.Empty
            End If
            If Not ((oSW.DefField("RecurrenceID").Value).ToString.Equals(Trim(recurrenceID))) Then
                oSW.DefField("RecurrenceID").Value = Trim(recurrenceID)
                oSW.DefField("RecurrenceID").Changed = True
            End If

            'declare variables
            Dim strLoginUserID As String = String.Empty
            Dim strLoginPassword As String = String.Empty
            Dim strLoginIPAddress As String = String.Empty
            ' Only the login ID is taken from userString; it goes into UpdatedBy together with the
            ' current server time.
            SecurityHTML.UnFormatUserString(userString, strLoginUserID, strLoginPassword, strLoginIPAddress)
            oSW.DefField("UpdatedOn").Value = Now()
            oSW.DefField("UpdatedOn").Changed = True
            oSW.DefField("UpdatedBy").Value = Trim(strLoginUserID)
            oSW.DefField("UpdatedBy").Changed = True

            ' ActivitiesValidInput is called with an empty mode here, where AddActivity passes
            ' "ADD". A False result throws with objSystem.m_strErrors as the detail.
            blnSaved = Lib_SW_Results.ActivitiesValidInput(objSystem, oSW, True, 0, String.Empty, String.Empty)

            If blnSaved Then
                ' The order is before-save hook, update, then after-save hook, each hook in "EDIT"
                ' mode. The after-save hook runs even when the update reports 0; the failure is
                ' thrown only after it.
                Call Lib_SW_Results.SWJustBeforeSave(objSystem, 57, oSW, "EDIT")
                blnSaveSuccess = (ResultsCommon.UpdateResultsActivities(objSystem, oSW) <> 0)
                Call Lib_SW_Results.SWJustAfterSave(objSystem, 57, oSW, "EDIT")
            Else
                Throw New ArgumentException("Validation Error - " & objSystem.m_strErrors)
            End If

            ' A leading "*" in the reply tells the client that the PM notification email could not
            ' be sent. Whatever text objSystem.m_strErrors holds is appended to every success
            ' message.
            If blnSaveSuccess Then
                If notifyPM Then
                    ' AutoNotifyPMActivityCompleted builds its own clsSystem from userString,
                    ' sends the email, and returns False rather than throwing when sending fails.
                    If Not AutoNotifyPMActivityCompleted(userString, activityID) Then
                        Return "*Activity successfully updated.  " & objSystem.m_strErrors
                    Else
                        Return "Activity successfully updated.  " & objSystem.m_strErrors
                    End If
                Else
                    Return "Activity successfully updated.  " & objSystem.m_strErrors
                End If
            Else
                Throw New DataException("Failed To Update Activity")
            End If

        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString, Nothing)
            Throw New Exception("Failed to Update Activity.  " & ex.Message)
        End Try

    End Function

    <ScriptMethod(ResponseFormat:=ResponseFormat.Json)> _
    <WebMethod()> _
    Public Shared Function SetContact(ByVal userString As String, ByVal activityID As Integer, ByVal contactID As Integer) As String
        Dim strMessage As String = String.Empty
        Dim objSystem As New CommonSystem.clsSystem
        If ResultsCommon.SetSysMobile(userString, objSystem, strMessage) = False Or objSystem.objSecurity Is Nothing Then
            Throw New UnauthorizedAccessException(strMessage)
        End If

        ' CheckActivityAccess runs before the Try, so its UnauthorizedAccessException reaches the
        ' client unlogged and unwrapped.
        CheckActivityAccess(objSystem, activityID)

        Dim strSQL As String
        Try
            Dim strLoginUserID As String = String.Empty
            Dim strLoginPassword As String = String.Empty
            Dim strLoginIPAddress As String = String.Empty
            SecurityHTML.UnFormatUserString(userString, strLoginUserID, strLoginPassword, strLoginIPAddress)

            ' contactID and activityID are typed Integer, so they are concatenated as numbers;
            ' only the login ID goes through sqlEncode. UpdatedOn uses the database server's
            ' GETDATE.
            strSQL = "UPDATE Results_Activities SET ContactID = " & contactID & ", UpdatedBy='" & ResultsCommon.sqlEncode(strLoginUserID) & "', UpdatedOn = GETDATE() WHERE ActivityID = " & activityID
            objSystem.objCommonDB.ExecuteSQL(strSQL)
            ' The change-log entry is written only when CFG_LogActivityUpdates is "Y" in any case.
            ' It records the method name and passes empty strings for the last two arguments.
            If String.Equals(objSystem.Value("CFG_LogActivityUpdates"), "Y", StringComparison.InvariantCultureIgnoreCase) Then
                Lib_SW_Results.WriteFieldChangeLogEntry(objSystem, 57, CStr(activityID), "Mobile - SetContact", "E"c, "", "")
            End If
            Return activityID.ToString

        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString, Nothing)
            Throw New Exception("Failed to SetShipTo.  " & ex.Message)
        End Try

    End Function

    <ScriptMethod(ResponseFormat:=ResponseFormat.Json)> _
    <WebMethod()> _
    Public Shared Function SetAssociate(ByVal userString As String, ByVal activityID As Integer, ByVal associateID As Integer) As String
        Dim strMessage As String = String.Empty
        Dim objSystem As New CommonSystem.clsSystem
        If ResultsCommon.SetSysMobile(userString, objSystem, strMessage) = False Or objSystem.objSecurity Is Nothing Then
            Throw New UnauthorizedAccessException(strMessage)
        End If

        CheckActivityAccess(objSystem, activityID)

        Try
            Dim strLoginUserID As String = String.Empty
            Dim strLoginPassword As String = String.Empty
            Dim strLoginIPAddress As String = String.Empty
            SecurityHTML.UnFormatUserString(userString, strLoginUserID, strLoginPassword, strLoginIPAddress)

            Dim ds As DataSet
            Dim sbSQL As New System.Text.StringBuilder
            Dim iActContactID As Integer
            Dim iAssContactID As Integer

            ' Get current Contact ID for activity
            sbSQL.Append(" SELECT ContactID FROM Results_Activities WHERE ActivityID = " & activityID)
            ' Get default Contact ID associated with Account
            sbSQL.Append(" SELECT ContactID as ContactIDDefault FROM Results_ContactAssociates WHERE AssociateID = " & associateID)
            ds = New DataSet()

            If objSystem.objCommonDB.OpenDataSet(sbSQL.ToString, ds, "Results") Then
                Dim dt As DataTable = ds.Tables("Results")
                ' A null ContactID on the activity gives an empty string here, so iActContactID
                ' keeps its default 0.
                If dt IsNot Nothing AndAlso dt.Rows.Count = 1 AndAlso Not String.IsNullOrEmpty(dt.Rows(0)("ContactID").ToString) Then
                    iActContactID = CInt(dt.Rows(0)("ContactID"))

                End If

                dt = ds.Tables("Results1")
                If dt IsNot Nothing AndAlso dt.Rows.Count = 1 AndAlso Not String.IsNullOrEmpty(dt.Rows(0)("ContactIDDefault").ToString) Then
                    iAssContactID = CInt(dt.Rows(0)("ContactIDDefault"))
                End If
            Else
                Throw New DataException("No Records - SetAssociate")
            End If

            Dim sb As New System.Text.StringBuilder

            sb.Append("UPDATE Results_Activities SET AssociateID = " & associateID)
            ' The contact is filled only when the activity's ContactID is 0 or null. For example,
            ' an activity with no contact linked to associate 15, whose default contact is 300,
            ' gets ContactID=300. If the associate has no default contact, ContactID=0 is written.
            If iActContactID = 0 Then
                sb.Append(", ContactID=" & iAssContactID)
            End If
            sb.Append(", UpdatedBy='" & ResultsCommon.sqlEncode(strLoginUserID) & "', UpdatedOn = GETDATE() WHERE ActivityID = " & activityID)
            objSystem.objCommonDB.ExecuteSQL(sb.ToString)
            If String.Equals(objSystem.Value("CFG_LogActivityUpdates"), "Y", StringComparison.InvariantCultureIgnoreCase) Then
                Lib_SW_Results.WriteFieldChangeLogEntry(objSystem, 57, CStr(activityID), "Mobile - SetAssociate", "E"c, "", "")
            End If
            Return activityID.ToString

        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString, Nothing)
            Throw New Exception("Failed to SetAssociate.  " & ex.Message)
        End Try

    End Function

    <WebMethod()> _
    <ScriptMethod(ResponseFormat:=ResponseFormat.Json)> _
    Public Shared Function SetProjOpp(ByVal userString As String, ByVal activityID As Integer, ByVal projectID As Integer) As String
        Dim strMessage As String = String.Empty
        Dim objSystem As New CommonSystem.clsSystem
        If ResultsCommon.SetSysMobile(userString, objSystem, strMessage) = False Or objSystem.objSecurity Is Nothing Then
            Throw New UnauthorizedAccessException(strMessage)
        End If

        CheckActivityAccess(objSystem, activityID)

        Try
            Dim strLoginUserID As String = String.Empty
            Dim strLoginPassword As String = String.Empty
            Dim strLoginIPAddress As String = String.Empty
            SecurityHTML.UnFormatUserString(userString, strLoginUserID, strLoginPassword, strLoginIPAddress)

            Dim ds As DataSet
            Dim sbSQL As New System.Text.StringBuilder
            Dim iActContactID As Integer
            Dim iActAssociateID As Integer
            Dim iOppContactID As Integer
            Dim iOppAssociateID As Integer

            ' Get current Contact and Associate ID's for activity
            sbSQL.Append(" SELECT ContactID, AssociateID FROM Results_Activities WHERE ActivityID = " & activityID)
            ' Get default Contact and Associate ID's for Opportunity
            sbSQL.Append(" SELECT ContactID as ContactIDDefault, AssociateID as AssociateIDDefault FROM Results_Projects WHERE ProjectID = " & projectID)
            ds = New DataSet()
            ' All four IDs start at 0, so a missing row or a null column counts as "no link".
            iActContactID = 0
            iActAssociateID = 0
            iOppContactID = 0
            iOppAssociateID = 0
            If objSystem.objCommonDB.OpenDataSet(sbSQL.ToString, ds, "Results") Then
                Dim dt As DataTable = ds.Tables("Results")
                If dt IsNot Nothing AndAlso dt.Rows.Count = 1 Then
                    If Not String.IsNullOrEmpty(dt.Rows(0)("ContactID").ToString) Then
                        iActContactID = CInt(dt.Rows(0)("ContactID"))
                    End If
                    If Not String.IsNullOrEmpty(dt.Rows(0)("AssociateID").ToString) Then
                        iActAssociateID = CInt(dt.Rows(0)("AssociateID"))
                    End If
                End If

                dt = ds.Tables("Results1")
                If dt IsNot Nothing AndAlso dt.Rows.Count = 1 Then
                    If Not String.IsNullOrEmpty(dt.Rows(0)("ContactIDDefault").ToString) Then
                        iOppContactID = CInt(dt.Rows(0)("ContactIDDefault"))
                    End If
                    If Not String.IsNullOrEmpty(dt.Rows(0)("AssociateIDDefault").ToString) Then
                        iOppAssociateID = CInt(dt.Rows(0)("AssociateIDDefault"))
                    End If
                End If
            Else
                Throw New DataException("No Records - SetProjOpp")
            End If

            Dim sb As New System.Text.StringBuilder
            ' The code is taken from a subquery. An unknown projectID makes the subquery return
            ' NULL, and CategoryCode is then set to NULL.
            sb.Append("UPDATE Results_Activities SET CategoryCode = (SELECT code FROM Results_Projects WHERE ProjectID = " & projectID & ")")
            ' Each link is filled independently. An activity with contact 40 but no associate,
            ' linked to a project whose defaults are contact 55 and associate 9, keeps contact 40
            ' and gets AssociateID=9.
            If iActContactID = 0 Then
                sb.Append(", ContactID=" & iOppContactID)
            End If
            If iActAssociateID = 0 Then
                sb.Append(", AssociateID=" & iOppAssociateID)
            End If
            sb.Append(", UpdatedBy='" & ResultsCommon.sqlEncode(strLoginUserID) & "', UpdatedOn = GETDATE() WHERE ActivityID = " & activityID)
            objSystem.objCommonDB.ExecuteSQL(sb.ToString)
            If String.Equals(objSystem.Value("CFG_LogActivityUpdates"), "Y", StringComparison.InvariantCultureIgnoreCase) Then
                Lib_SW_Results.WriteFieldChangeLogEntry(objSystem, 57, CStr(activityID), "Mobile - SetProjOpp", "E"c, "", "")
            End If
            Return activityID.ToString

        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString, Nothing)
            Throw New Exception("Failed to SetProjOpp.  " & ex.Message)
        End Try

    End Function

    <WebMethod()> _
    <ScriptMethod(ResponseFormat:=ResponseFormat.Json)> _
    Public Shared Function SetSalesRep(ByVal userString As String, ByVal activityID As Integer, ByVal salesRepID As String) As String
        Dim strMessage As String = String.Empty
        Dim objSystem As New CommonSystem.clsSystem
        If ResultsCommon.SetSysMobile(userString, objSystem, strMessage) = False Or objSystem.objSecurity Is Nothing Then
            Throw New UnauthorizedAccessException(strMessage)
        End If

        CheckActivityAccess(objSystem, activityID)

        Dim strSQL As String
        Try
            salesRepID = System.Web.HttpUtility.UrlDecode(salesRepID).Trim()

            Dim strLoginUserID As String = String.Empty
            Dim strLoginPassword As String = String.Empty
            Dim strLoginIPAddress As String = String.Empty
            SecurityHTML.UnFormatUserString(userString, strLoginUserID, strLoginPassword, strLoginIPAddress)

            strSQL = "UPDATE Results_Activities SET AssignedTo = '" & ResultsCommon.sqlEncode(salesRepID) & "', UpdatedBy='" & ResultsCommon.sqlEncode(strLoginUserID) & "', UpdatedOn = GETDATE() WHERE ActivityID = " & activityID
            objSystem.objCommonDB.ExecuteSQL(strSQL)
            If String.Equals(objSystem.Value("CFG_LogActivityUpdates"), "Y", StringComparison.InvariantCultureIgnoreCase) Then
                Lib_SW_Results.WriteFieldChangeLogEntry(objSystem, 57, CStr(activityID), "Mobile - SetSalesRep", "E"c, "", "")
            End If
            Return activityID.ToString

        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString, Nothing)
            Throw New Exception("Failed to SetSalesRep.  " & ex.Message)
        End Try

    End Function

    <ScriptMethod(ResponseFormat:=ResponseFormat.Json)> _
    <WebMethod()> _
    Public Shared Function DeleteActivityDocument(ByVal userString As String, ByVal documentID As Integer) As Boolean
        Dim strMessage As String = String.Empty
        Dim objSystem As New CommonSystem.clsSystem
        If ResultsCommon.SetSysMobile(userString, objSystem, strMessage) = False Or objSystem.objSecurity Is Nothing Then
            Throw New UnauthorizedAccessException(strMessage)
        End If

        Dim blnIsReadOnly As Boolean
        ' The permission check mirrors Page_Load: read-only access throws a plain Exception, and
        ' no access throws UnauthorizedAccessException. Both happen before the Try, so neither is
        ' logged or wrapped.
        If (objSystem.objSecurity.ValidUser(1043, blnIsReadOnly)) Then
            If (blnIsReadOnly) Then
                Throw New Exception("Read Only access is assigned")
            End If
        Else
            Throw New UnauthorizedAccessException("Invalid access")
        End If

        Try
            Dim ds As DataSet = New DataSet()
            Dim locationType As String = String.Empty
            Dim location As String = String.Empty
            ' The location is read before the DELETE because the row, and the path it holds, is
            ' gone afterwards.
            Dim sbSQL As String = "SELECT * FROM Results_Documents WHERE DocumentID = " & documentID
            If objSystem.objCommonDB.OpenDataSet(sbSQL.ToString, ds, "Document") Then
                Dim dt As DataTable = ds.Tables(0)
                If dt IsNot Nothing AndAlso dt.Rows.Count = 1 Then
                    location = dt.Rows(0)("Location").ToString
                    locationType = dt.Rows(0)("LocationType").ToString
                End If
            End If

            sbSQL = "DELETE FROM Results_Documents WHERE DocumentID = " & documentID
            objSystem.objCommonDB.ExecuteSQL(sbSQL)

            ' Only location type "D" deletes a file. An unknown document leaves locationType
            ' empty, so the DELETE matches nothing and no file is touched. Path.Combine returns
            ' the second path unchanged when it is already rooted.
            If String.Equals(locationType, "D") Then
                Dim filePath As String = System.IO.Path.Combine(objSystem.Value("DIR_ATTACHMENTS"), location)
                ' File.Delete does not throw when the file is already missing, but it does throw
                ' for an invalid path or missing permissions; that exception is caught and
                ' wrapped.
                System.IO.File.Delete(filePath)
            End If
            ' True is returned on success; every failure reaches the caller as an exception, never
            ' as False.
            Return True
        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString, Nothing)
            Throw New Exception("Failed To Delete Document.  " & ex.Message)

        End Try
    End Function

    <ScriptMethod(ResponseFormat:=ResponseFormat.Json)> _
    <WebMethod()> _
    Public Shared Function UpdateActivityDocument(ByVal userString As String, ByVal documentID As Integer, ByVal documentDesc As String) As String
        Dim strMessage As String = String.Empty
        Dim objSystem As New CommonSystem.clsSystem
        If ResultsCommon.SetSysMobile(userString, objSystem, strMessage) = False Or objSystem.objSecurity Is Nothing Then
            Throw New UnauthorizedAccessException(strMessage)
        End If

        Dim strSQL As String
        Try
            ' The description is decoded and trimmed, then sqlEncoded when it is placed into the
            ' quoted UPDATE value.
            documentDesc = System.Web.HttpUtility.UrlDecode(documentDesc).Trim()

            Dim strLoginUserID As String = String.Empty
            Dim strLoginPassword As String = String.Empty
            Dim strLoginIPAddress As String = String.Empty
            SecurityHTML.UnFormatUserString(userString, strLoginUserID, strLoginPassword, strLoginIPAddress)

            strSQL = "UPDATE Results_Documents SET Description = '" & ResultsCommon.sqlEncode(documentDesc) & "', UpdatedBy='" & ResultsCommon.sqlEncode(strLoginUserID) & "', UpdatedOn = GETDATE() WHERE documentID = " & documentID
            objSystem.objCommonDB.ExecuteSQL(strSQL)

            Return "File successfully updated."

        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString, Nothing)
            Throw New Exception("Failed to UpdateActivityDocument.  " & ex.Message)
        End Try

    End Function

    <WebMethod()> _
    <ScriptMethod(ResponseFormat:=ResponseFormat.Xml)> _
    Public Shared Function GetDocuments(ByVal userString As String, ByVal activityID As Integer) As String
        ' A non-positive activity ID returns an empty string before authentication or any query
        ' runs.
        If activityID <= 0 Then
            Return String.Empty
        End If

        Dim strMessage As String = String.Empty
        Dim objSystem As New CommonSystem.clsSystem

        If ResultsCommon.SetSysMobile(userString, objSystem, strMessage) = False Or objSystem.objSecurity Is Nothing Then
            Throw New UnauthorizedAccessException(strMessage)
        End If

        Try
            Dim strXMLReturn As String = String.Empty
            Dim sbSQL As New System.Text.StringBuilder

            sbSQL.Append("Select DocumentID, DocumentType, Description, Location, LocationType, Owner")
            sbSQL.Append(" FROM Results_Documents")
            sbSQL.Append(" WHERE ActivityID = " & activityID)
            ' Signature documents are excluded, so a captured signature never appears in this
            ' list.
            sbSQL.Append(" AND DocumentType <> 'SIGNATURE' ")

            Dim strRecordRestrictions As String = String.Empty
            strRecordRestrictions = SecurityHTML.GetRecordRestrictions(objSystem, 66, "", "")
            ' GetRecordRestrictions returns an SQL fragment, which is appended with AND only when
            ' it is not empty.
            If strRecordRestrictions.Length > 0 Then
                sbSQL.Append(" AND " & strRecordRestrictions)
            End If

            Dim objDataSet As New DataSet

            If objSystem.objCommonDB.OpenDataSet(sbSQL.ToString(), objDataSet, "Documents") = True Then
                Dim dt As DataTable = objDataSet.Tables(0)
                Dim filePath As DataColumn = dt.Columns.Add("FilePath", System.Type.GetType("System.String"))

                For Each row As DataRow In dt.Rows
                    ' Column values are assigned straight to String variables, so each of these
                    ' columns must hold text for the row.
                    Dim strDocumentType As String = row("DocumentType")
                    Dim strLocatonType As String = row("LocationType")
                    Dim strLocation As String = row("Location")
                    row("Location") = strLocation.Replace("\", "/")

                    ' W, S and D locations become links the same way as in GetActivityDetails:
                    ' HTTP locations are used as they are, and others are mapped under
                    ' _Attachments.
                    If strLocatonType = "W" Or strLocatonType = "S" Or strLocatonType = "D" Then
                        If Strings.Left(strLocation, 4).ToUpper = "HTTP" Then
                            row("FilePath") = strLocation
                        Else
                            Dim strPath As String = strLocation.Replace(objSystem.Value("DIR_ATTACHMENTS"), "")
                            strPath = strPath.Replace("\", "/")
                            row("FilePath") = System.Web.HttpContext.Current.Request.Url.Scheme & System.Uri.SchemeDelimiter & System.Web.HttpContext.Current.Request.Url.Host & ":" & System.Web.HttpContext.Current.Request _
                                .ServerVariables("SERVER_PORT") & System.Web.HttpContext.Current.Request.ApplicationPath & "//_Attachments/" & strPath
                        End If
                    Else
                        ' Every other location type points to InaccessibleDocument.htm in the
                        ' application root, so every row gets a FilePath.
                        row("FilePath") = System.Web.HttpContext.Current.Request.Url.Scheme & System.Uri.SchemeDelimiter & System.Web.HttpContext.Current.Request.Url.Host & ":" & System.Web.HttpContext.Current.Request _
                            .ServerVariables("SERVER_PORT") & System.Web.HttpContext.Current.Request.ApplicationPath & "/InaccessibleDocument.htm"
                    End If
                Next row

                Dim xmlDoc As New XmlDocument
                xmlDoc.LoadXml(objDataSet.GetXml)
                strXMLReturn = xmlDoc.OuterXml
            End If

            ' When OpenDataSet returns False, an empty string is returned rather than an error.
            Return strXMLReturn

        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString, Nothing)
            Throw New Exception("Failed To Get Documents.  " & ex.Message)
        End Try

    End Function

    <WebMethod()> _
    <ScriptMethod(ResponseFormat:=ResponseFormat.Xml)> _
    Public Shared Function GetRelatedQuotes(userString As String, associateID As String, contactID As String, projectID As String) As String
        Dim strMessage As String = String.Empty
        Dim objSystem As New CommonSystem.clsSystem
        If ResultsCommon.SetSysMobile(userString, objSystem, strMessage) = False Or objSystem.objSecurity Is Nothing Then
            Throw New UnauthorizedAccessException(strMessage)
        End If

        associateID = System.Web.HttpUtility.UrlDecode(associateID).Trim()
        contactID = System.Web.HttpUtility.UrlDecode(contactID).Trim()
        projectID = System.Web.HttpUtility.UrlDecode(projectID).Trim()

        Dim result As String
        Dim objWhere As String = String.Empty

        ' Only one criterion is used, in this order of priority: associate above 0, then contact
        ' above 0, then any project code. The CInt calls run outside the Try, so non-numeric IDs
        ' throw unwrapped.
        If Not String.IsNullOrEmpty(associateID) AndAlso CInt(associateID) > 0 Then
            objWhere &= " WHERE Results_Quotes.ShipToAssociateID = " & associateID
        ElseIf Not String.IsNullOrEmpty(contactID) AndAlso CInt(contactID) > 0 Then
            objWhere &= " WHERE Results_Quotes.ContactID = " & contactID
        ElseIf Not String.IsNullOrEmpty(projectID) Then
            objWhere &= " WHERE Results_Quotes.CategoryCode = '" & ResultsCommon.sqlEncode(projectID) & "'"
        Else
            ' With no usable criterion, an ArgumentException with no message is thrown before any
            ' query.
            Throw New ArgumentException()
        End If

        Try
            Dim strFrom As String
            Dim sbSQL As New System.Text.StringBuilder
            Dim strWhere As String
            Dim strOrderBy As String
            Dim strUserID As String = String.Empty
            Dim strPassword As String = String.Empty
            Dim strIPAddress As String = String.Empty
            Dim intRecordCount As Integer
            Dim objArrayset As New Arrayset
            Dim intMaxRecords As Integer

            result = String.Empty
            strFrom = " FROM Results_Quotes "
            strFrom &= " LEFT OUTER JOIN Results_Contacts ON Results_Quotes.ContactID = Results_Contacts.ContactID "
            strFrom &= " LEFT OUTER JOIN Results_ContactAssociates ON  Results_Quotes.ShipToAssociateID =  Results_ContactAssociates.AssociateID "

            strOrderBy = " ORDER BY Results_Quotes.QuoteDate DESC "

            strWhere = String.Empty
            ' WAM users who are not ValroRix see only quotes they added, or quotes where they are
            ' a resource whose Effective and Expire window includes now; a null bound counts as
            ' open.
            If (objSystem.objSecurity.WAM = True) AndAlso (objSystem.objSecurity.ValroRix = False) Then
                strFrom &= " LEFT OUTER JOIN Results_QuoteResources on Results_Quotes.QuoteID = Results_QuoteResources.QuoteID "

                SecurityHTML.UnFormatUserString(userString, strUserID, strPassword, strIPAddress)
                objWhere &= " And (Results_Quotes.AddedBy = '" & ResultsCommon.sqlEncode(Trim(strUserID)) & "' OR (Results_QuoteResources.UserID = '" & ResultsCommon.sqlEncode(Trim(strUserID)) & "' AND (Results_QuoteResources.Effective is null OR Results_QuoteResources.Effective <= GETDATE()) AND (Results_QuoteResources.Expire is null OR Results_QuoteResources.Expire >= GETDATE())))"
            End If
            ' Get record restrictions & add them to the WHERE clause
            strWhere = SecurityHTML.GetRecordRestrictions(objSystem, 109, "", "")
            ' Record restrictions are appended for every caller, after any WAM condition.
            If strWhere.Length > 0 Then
                objWhere &= " AND " & strWhere
            End If

            intRecordCount = 0
            sbSQL = New System.Text.StringBuilder
            ' The count query uses the same FROM and WHERE text as the data query, so Count
            ' reflects the full matching set and not the TOP-limited one.
            sbSQL.Append("SELECT Count(Results_Quotes.QuoteID) as recordCount")
            sbSQL.Append(strFrom)
            sbSQL.Append(objWhere)

            objArrayset = New Arrayset
            If objSystem.objCommonDB.OpenArraySet(sbSQL.ToString, objArrayset) = True AndAlso objArrayset.IsEmptySet = False Then
                intRecordCount = CInt(objArrayset.DefField("recordCount").Value(-1))
            End If

            If intRecordCount > 0 Then
                sbSQL = New System.Text.StringBuilder
                ' MobileMaxResults is read from appSettings. A missing key or non-integer text
                ' falls back to 50, so a value "abc" gives TOP 50.
                If ConfigurationManager.AppSettings.AllKeys.Contains("MobileMaxResults") Then
                    Dim tempMax As String = System.Configuration.ConfigurationManager.AppSettings("MobileMaxResults").ToString()
                    If Integer.TryParse(tempMax, intMaxRecords) = False Then
                        intMaxRecords = 50
                    End If
                Else
                    intMaxRecords = 50
                End If
                sbSQL.Append("SELECT TOP " & intMaxRecords)
                sbSQL.Append(" Results_Quotes.QuoteID, convert(varchar, Results_Quotes.QuoteDate, 101) as QuoteDate, Results_Quotes.QuoteStatus, Results_Quotes.ContactID, Results_Quotes.CategoryCode ")
                ' QuoteAmount is selected only for employees, like prices in the activity product
                ' list.
                If objSystem.objSecurity.IsEmployee Then
                    sbSQL.Append(", Results_Quotes.QuoteAmount ")
                End If
                sbSQL.Append(" , Results_Contacts.DisplayName, Results_Contacts.LastName, Results_Contacts.FullName, Results_Contacts.CompanyName, Results_Contacts.JobTitle, Results_Contacts.AddressLine1, Results_Contacts.AddressLine2, Results_Contacts.CityStateZip, Results_Contacts.Country ")
                sbSQL.Append(" , Results_ContactAssociates.AssociateID as AssociateID, Results_ContactAssociates.FullName as AssociateFullName, Results_ContactAssociates.CompanyName as AssociateCompanyName, Results_ContactAssociates.JobTitle as AssociateJobTitle, Results_ContactAssociates.AddressLine1 as AssociateAddress1, Results_ContactAssociates.AddressLine2 as AssociateAddressLine2, Results_ContactAssociates.CityStateZip as AssociateCityStateZip, Results_ContactAssociates.Country as AssociateCountry ")
                sbSQL.Append(strFrom)
                sbSQL.Append(objWhere)
                sbSQL.Append(strOrderBy)

                Dim ds As DataSet = New DataSet()
                If objSystem.objCommonDB.OpenDataSet(sbSQL.ToString, ds, "Quote") Then
                    Dim xmlDoc As New XmlDocument
                    xmlDoc.LoadXml(ds.GetXml)
                    ' Count and MaxRecords are set on the root. For example, Count 120 with
                    ' MaxRecords 50 tells the client that 50 of 120 quotes were returned.
                    xmlDoc.DocumentElement.SetAttribute("Count", intRecordCount.ToString)
                    xmlDoc.DocumentElement.SetAttribute("MaxRecords", intMaxRecords.ToString)
                    result = xmlDoc.OuterXml
                End If
            Else
                ' No matches produce a NoRecords element instead of an empty dataset document.
                result = "<NoRecords></NoRecords>"
            End If

            Return result

        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString, Nothing)
            Throw New Exception("Failed to GetQuoteSearchResults.  " & ex.Message)
        End Try

    End Function

    <WebMethod()> _
    <ScriptMethod(ResponseFormat:=ResponseFormat.Xml)> _
    Public Shared Function GetRelatedActivities(userString As String, associateID As String, contactID As String, projectID As String, pendingOnly As Boolean) As String
        Dim strMessage As String = String.Empty
        Dim objSystem As New CommonSystem.clsSystem
        If ResultsCommon.SetSysMobile(userString, objSystem, strMessage) = False Or objSystem.objSecurity Is Nothing Then
            Throw New UnauthorizedAccessException(strMessage)
        End If

        associateID = System.Web.HttpUtility.UrlDecode(associateID).Trim()
        contactID = System.Web.HttpUtility.UrlDecode(contactID).Trim()
        projectID = System.Web.HttpUtility.UrlDecode(projectID).Trim()

        Dim objWhere As String = String.Empty
        ' Criterion priority and the outside-Try CInt conversions are the same as in
        ' GetRelatedQuotes.
        If Not String.IsNullOrEmpty(associateID) AndAlso CInt(associateID) > 0 Then
            objWhere &= " WHERE Results_Activities.AssociateID = " & associateID
        ElseIf Not String.IsNullOrEmpty(contactID) AndAlso CInt(contactID) > 0 Then
            objWhere &= " WHERE Results_Activities.ContactID = " & contactID
        ElseIf Not String.IsNullOrEmpty(projectID) Then
            objWhere &= " WHERE Results_Activities.CategoryCode = '" & ResultsCommon.sqlEncode(projectID) & "'"
        Else
            Throw New ArgumentException()
        End If

        Dim objArrayset As CommonDBLayer.Arrayset
        Dim intMaxRecords As Integer

        Try
            Dim sbFromWhere As New System.Text.StringBuilder
            Dim sbSQL As New System.Text.StringBuilder
            Dim intRecordCount As Integer
            Dim result As String = String.Empty

            sbFromWhere.Append(" FROM Results_Activities ")
            sbFromWhere.Append(" LEFT OUTER JOIN Results_Contacts ON Results_Activities.ContactID = Results_Contacts.ContactID ")
            sbFromWhere.Append(" LEFT OUTER JOIN Results_ContactAssociates ON Results_Activities.AssociateID = Results_ContactAssociates.AssociateID ")
            sbFromWhere.Append(objWhere)

            ' The pending filter follows the WHERE already in objWhere, so it is joined with AND
            ' and keeps only rows with Completed = 'N'.
            If pendingOnly Then
                sbFromWhere.Append(" AND Results_Activities.Completed = 'N' ")
            End If

            ' InfoPortal users see only activities on their own contact. Everyone else, ValroRix
            ' or not, gets the assigned-or-not-private filter including the linked-contact
            ' visibility test.
            If String.Equals(objSystem.objSecurity.Portal, "InfoPortal") Then
                sbFromWhere.Append(String.Format(" AND Results_Activities.ContactID = {0} ", objSystem.objSecurity.UserNbr))
            Else
                sbFromWhere.Append(String.Format(" AND ((Results_Activities.AssignedTo = '{0}' OR Results_Activities.Private <> 'Y') AND (Results_Activities.ContactID IS Null OR Results_Activities.ContactID = 0 OR EXISTS (SELECT Results_Contacts.ContactID FROM Results_Contacts WHERE Results_Contacts.ContactID = Results_Activities.ContactID AND (Results_Contacts.AssignedTo = '{0}' OR Results_Contacts.Private <> 'Y'))))  ", ResultsCommon.sqlEncode(objSystem.objSecurity.UserID.ToString)))
            End If

            intRecordCount = 0
            sbSQL.Append("SELECT Count(Results_Activities.ActivityID) as recordCount")
            sbSQL.Append(sbFromWhere.ToString)

            objArrayset = New CommonDBLayer.Arrayset
            If objSystem.objCommonDB.OpenArraySet(sbSQL.ToString, objArrayset) = True AndAlso objArrayset.IsEmptySet = False Then
                intRecordCount = CInt(objArrayset.DefField("recordCount").Value(-1))
            End If

            If intRecordCount > 0 Then
                Dim ds As DataSet
                sbSQL = New System.Text.StringBuilder
                ' The row cap is read only when at least one row matched.
                If ConfigurationManager.AppSettings.AllKeys.Contains("MobileMaxResults") Then
                    Dim tempMax As String = System.Configuration.ConfigurationManager.AppSettings("MobileMaxResults").ToString()
                    If Integer.TryParse(tempMax, intMaxRecords) = False Then
                        intMaxRecords = 50
                    End If
                Else
                    intMaxRecords = 50
                End If
                sbSQL.Append("SELECT TOP " & intMaxRecords & " Results_Activities.ActivityID, Results_Activities.ProductCode, Results_Activities.ActivityType, convert(varchar, Results_Activities.StartDateTime, 101) as StartDate, convert(varchar, Results_Activities.EndDateTime, 101) as EndDate, Results_Activities.StartTime, Results_Activities.EndTime, Results_Activities.[Description], ")
                sbSQL.Append(" Results_Contacts.DisplayName, COALESCE(LTRIM(RTRIM(Results_Activities.CategoryCode)), '') as Project, COALESCE(Results_ContactAssociates.DisplayName,'') as AssociateDisplayName ")
                sbSQL.Append(sbFromWhere.ToString)
                sbSQL.Append(" Order By Results_Activities.StartDateTime ASC")

                ds = New DataSet()
                If objSystem.objCommonDB.OpenDataSet(sbSQL.ToString, ds, "Task") Then
                    Dim xmlDoc As New XmlDocument
                    xmlDoc.LoadXml(ds.GetXml)
                    xmlDoc.DocumentElement.SetAttribute("Count", intRecordCount.ToString)
                    xmlDoc.DocumentElement.SetAttribute("MaxRecords", intMaxRecords.ToString)
                    result = xmlDoc.OuterXml
                End If
            Else
                ' In the zero-row reply MaxRecords is 0, because intMaxRecords is assigned only in
                ' the branch that found rows.
                result = "<NewDataSet Count=""0"" MaxRecords=""" & intMaxRecords & """></NewDataSet>"
            End If

            Return result

        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString, Nothing)
            ' Failures are logged, but the client receives only this fixed text, without the
            ' underlying message.
            Throw New Exception("Failed to GetTasks")
        End Try

    End Function

    <ScriptMethod(ResponseFormat:=ResponseFormat.Xml)> _
    <WebMethod()> _
    Public Shared Function GetVendorActivities(userString As String, pendingOnly As Boolean) As String
        Dim strMessage As String = String.Empty
        Dim objSystem As New CommonSystem.clsSystem
        If ResultsCommon.SetSysMobile(userString, objSystem, strMessage) = False Or objSystem.objSecurity Is Nothing Then
            Throw New UnauthorizedAccessException(strMessage)
        End If

        ' If the caller's EmployeeContactID is NULL, the equality comparison matches no user, and
        ' the list comes back empty with Count 0.
        Dim objWhere As String = String.Format(" WHERE Results_Activities.AssignedTo IN (SELECT UserID FROM SECUSERS WHERE EmployeeContactID = (SELECT EmployeeContactID FROM SECUSERS WHERE UserID = '{0}'))", ResultsCommon.sqlEncode(objSystem.objSecurity.UserID))

        Dim objArrayset As CommonDBLayer.Arrayset
        Dim intMaxRecords As Integer

        Try
            Dim sbFromWhere As New System.Text.StringBuilder
            Dim sbSQL As New System.Text.StringBuilder
            Dim intRecordCount As Integer
            Dim result As String = String.Empty

            sbFromWhere.Append(" FROM Results_Activities ")
            sbFromWhere.Append(" LEFT OUTER JOIN Results_Contacts ON Results_Activities.ContactID = Results_Contacts.ContactID ")
            sbFromWhere.Append(" LEFT OUTER JOIN Results_ContactAssociates ON Results_Activities.AssociateID = Results_ContactAssociates.AssociateID ")
            sbFromWhere.Append(objWhere)


            ' pendingOnly adds Completed = 'N' after the WHERE already built above.
            If pendingOnly Then
                sbFromWhere.Append(" AND Results_Activities.Completed = 'N' ")
            End If

            intRecordCount = 0
            sbSQL.Append("SELECT Count(Results_Activities.ActivityID) as recordCount")
            sbSQL.Append(sbFromWhere.ToString)

            objArrayset = New CommonDBLayer.Arrayset
            If objSystem.objCommonDB.OpenArraySet(sbSQL.ToString, objArrayset) = True AndAlso objArrayset.IsEmptySet = False Then
                intRecordCount = CInt(objArrayset.DefField("recordCount").Value(-1))
            End If

            If intRecordCount > 0 Then
                Dim ds As DataSet
                sbSQL = New System.Text.StringBuilder
                If ConfigurationManager.AppSettings.AllKeys.Contains("MobileMaxResults") Then
                    Dim tempMax As String = System.Configuration.ConfigurationManager.AppSettings("MobileMaxResults").ToString()
                    If Integer.TryParse(tempMax, intMaxRecords) = False Then
                        intMaxRecords = 50
                    End If
                Else
                    intMaxRecords = 50
                End If
                sbSQL.Append("SELECT TOP " & intMaxRecords & " Results_Activities.ActivityID, Results_Activities.ProductCode, Results_Activities.ActivityType, convert(varchar, Results_Activities.StartDateTime, 101) as StartDate, convert(varchar, Results_Activities.EndDateTime, 101) as EndDate, Results_Activities.StartTime, Results_Activities.EndTime, Results_Activities.[Description], ")
                sbSQL.Append(" Results_Contacts.DisplayName, COALESCE(LTRIM(RTRIM(Results_Activities.CategoryCode)), '') as Project, COALESCE(Results_ContactAssociates.DisplayName,'') as AssociateDisplayName ")
                sbSQL.Append(sbFromWhere.ToString)
                sbSQL.Append(" Order By Results_Activities.StartDateTime ASC")

                ds = New DataSet()
                If objSystem.objCommonDB.OpenDataSet(sbSQL.ToString, ds, "Task") Then
                    Dim xmlDoc As New XmlDocument
                    xmlDoc.LoadXml(ds.GetXml)
                    xmlDoc.DocumentElement.SetAttribute("Count", intRecordCount.ToString)
                    xmlDoc.DocumentElement.SetAttribute("MaxRecords", intMaxRecords.ToString)
                    result = xmlDoc.OuterXml
                End If
            Else
                result = "<NewDataSet Count=""0"" MaxRecords=""" & intMaxRecords & """></NewDataSet>"
            End If

            Return result

        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString, Nothing)
            Throw New Exception("Failed to GetTasks")
        End Try

    End Function

    <ScriptMethod(ResponseFormat:=ResponseFormat.Json)> _
    <WebMethod()> _
    Public Shared Function AddProductItem(ByVal userString As String, ByVal activityID As Integer, ByVal contactID As Integer, ByVal productCode As String) As String
        Dim strMessage As String = String.Empty
        Dim objSystem As New CommonSystem.clsSystem
        If ResultsCommon.SetSysMobile(userString, objSystem, strMessage) = False Or objSystem.objSecurity Is Nothing Then
            Throw New UnauthorizedAccessException(strMessage)
        End If

        Try
            Dim intRecID As Integer = 0
            productCode = System.Web.HttpUtility.UrlDecode(productCode).Trim()

            intRecID = Lib_SW_Results.AddDetailLineItemToActivity(objSystem, productCode, activityID, contactID, 1)

            Return intRecID.ToString

        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString, Nothing)
            Throw New Exception("Failed To Add Product Item.  " & ex.Message)

        End Try
    End Function

    <ScriptMethod(ResponseFormat:=ResponseFormat.Json)> _
    <WebMethod()> _
    Public Shared Function GetNotifyAssigned(userString As String, activityID As Integer) As Object
        Dim strMessage As String = String.Empty
        Dim objSystem As New CommonSystem.clsSystem
        If ResultsCommon.SetSysMobile(userString, objSystem, strMessage) = False Or objSystem.objSecurity Is Nothing Then
            Throw New UnauthorizedAccessException(strMessage)
        End If

        Try
            Dim message As New System.Net.Mail.MailMessage
            Dim success As Boolean = Lib_SW_Results.ActivityNotification(objSystem, activityID, False, message, False)

            If success = False Then
                Throw New Exception("Failed To generate email.")
            End If

            Return message

        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString, Nothing)
            Throw New Exception("Failed To generate email, " & ex.Message)
        End Try
    End Function

    <WebMethod()> _
    <ScriptMethod(ResponseFormat:=ResponseFormat.Json)> _
    Public Shared Function GetNotifyPM(userString As String, activityID As Integer) As Object
        Dim strMessage As String = String.Empty
        Dim objSystem As New CommonSystem.clsSystem
        If ResultsCommon.SetSysMobile(userString, objSystem, strMessage) = False Or objSystem.objSecurity Is Nothing Then
            Throw New UnauthorizedAccessException(strMessage)
        End If

        ' GetNotifyPMEmail is called outside any Try here, so its wrapped exception reaches the
        ' client as it is.
        Return GetNotifyPMEmail(userString, activityID)

    End Function

    <ScriptMethod(ResponseFormat:=ResponseFormat.Xml)> _
    <WebMethod()> _
    Public Shared Function GetPOStatus(userString As String, activityID As Integer) As String
        Dim strMessage As String = String.Empty
        Dim objSystem As New CommonSystem.clsSystem
        If ResultsCommon.SetSysMobile(userString, objSystem, strMessage) = False Or objSystem.objSecurity Is Nothing Then
            Throw New UnauthorizedAccessException(strMessage)
        End If

        Try
            Dim strReturn As String = String.Empty
            Dim sbSQL As New System.Text.StringBuilder

            sbSQL.Append(" Select RA.ActivityID, RA.ConvertedToPOID, RC.DisplayName as VendorName, RP.PurchaseOrderID, RP.TotalAMOUNT, convert(varchar, RP.ExpectedDate, 101) as ExpectedDate, RP.Remarks as VendorMessage ")

            sbSQL.Append(" From Results_Activities RA ")
            sbSQL.Append(" Left Outer Join Results_PurchaseOrders RP On RA.ConvertedToPOID = RP.PurchaseOrderID ")
            sbSQL.Append(" Left Outer Join Results_Contacts RC On RP.ContactID = RC.ContactID ")
            ' An unknown activity ID returns a document with no rows; an empty string is returned
            ' only when OpenDataSet itself fails.
            sbSQL.Append(String.Format("  Where activityID = {0} ", activityID))

            Dim objDataSet As New DataSet()
            If objSystem.objCommonDB.OpenDataSet(sbSQL.ToString, objDataSet, "Data") = True Then
                strReturn = objDataSet.GetXml
            End If

            Return strReturn

        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString, Nothing)
            Throw New Exception("Failed to GetPOStatus")

        End Try
    End Function

    <WebMethod()> _
    <ScriptMethod(ResponseFormat:=ResponseFormat.Xml)> _
    Public Shared Function UpdateProducts(ByVal userString As String, ByVal activityID As Integer, ByVal products As String) As String
        Dim strMessage As String = String.Empty
        Dim objSystem As New CommonSystem.clsSystem
        If ResultsCommon.SetSysMobile(userString, objSystem, strMessage) = False Or objSystem.objSecurity Is Nothing Then
            Throw New UnauthorizedAccessException(strMessage)
        End If

        Dim result As String
        Try
            Dim productArray As String() = products.Split(","c)
            Dim productIDstring As String
            Dim productIDFinal As Integer
            For Each productIDstring In productArray
                Dim productSplit As String() = productIDstring.Split(";"c)
                Dim qtyFinal As Double
                If productSplit.Count = 2 Then
                    If productSplit(0).StartsWith("ID") Then
                        Dim idData As String() = productSplit(0).Split(":"c)
                        ' An entry such as "ID" with no colon has no idData(1), so the indexing
                        ' throws, and the Catch wraps it.
                        If Not Integer.TryParse(idData(1), productIDFinal) Then
                            Throw New ArgumentException("Invalid Product ID - it must be a numeric value.")
                        End If
                    Else
                        Throw New ArgumentException("Invalid Product ID.")
                    End If
                    If productSplit(1).StartsWith("QTY") Then
                        Dim qtyData As String() = productSplit(1).Split(":"c)
                        If Not Double.TryParse(qtyData(1), qtyFinal) Then
                            Throw New ArgumentException("Invalid Product Quantity - it must be a numeric value.")
                        End If
                    Else
                        Throw New ArgumentException("Invalid Product Quantity.")
                    End If
                Else
                    Throw New ArgumentException("Invalid Product Data.")
                End If

                Dim oSW As New ScreenWizard.clsSW
                Dim oArr As New CommonDBLayer.Arrayset
                Dim oFld As ScreenWizard.SWField
                Dim iLoop As Integer = 0
                Dim iFldCount As Integer = 0
                Dim blnSaveSuccess As Boolean

                Dim dblProductPrice As Double = 0
                Dim dblWeight As Double = 0

                Dim objSQL As New System.Text.StringBuilder
                ' The line is joined to its product for the current Price and Weight. A line whose
                ' ProductCode has no matching product returns no row.
                objSQL.Append("SELECT AP.*, P.Price, P.Weight ")
                objSQL.Append("FROM Results_ActivitiesProducts AP ")
                objSQL.Append("Inner Join Results_Products P on AP.ProductCode = P.ProductCode ")
                objSQL.Append("WHERE ActivitiesProductsID = " & productIDFinal)

                'get screen wizard field list
                If objSystem.objCommonDB.OpenArraySet(objSQL.ToString, oArr) <> True Then
                    Throw New DataException("Validation Data Access Error - UpdateActivityProduct")
                Else
                    If Not IsNothing(oArr) Then
                        iFldCount = oArr.Fields.Count
                        For iLoop = 1 To iFldCount
                            ' Price and Weight are kept out of the record, so they are not saved
                            ' as activity-product columns; every other column becomes a field.
                            If (String.Equals(oArr.Fields(iLoop).Name.ToString, "Price")) Then
                                dblProductPrice = oArr.Fields(iLoop).Value
                            ElseIf (String.Equals(oArr.Fields(iLoop).Name.ToString, "Weight")) Then
                                dblWeight = oArr.Fields(iLoop).Value
                            Else
                                oFld = New ScreenWizard.SWField
                                oFld.Name = oArr.Fields(iLoop).Name
                                oFld.Value = oArr.Fields(iLoop).Value
                                oFld.FieldType = oArr.Fields(iLoop).FType
                                oSW.Fields.Add(oFld, oFld.Name)
                            End If
                        Next
                        oArr.CloseArraySet()
                    Else
                        Throw New DataException("Validation Data Access Error - UpdateActivityProduct")
                    End If
                End If

                ' Price, weight and the old total and tax are added as temporary fields for
                ' ValidateOrdersDetail to use. They are removed again before saving.
                oFld = New ScreenWizard.SWField
                oFld.Name = "Dbl_ProductPrice"
                oFld.Value = dblProductPrice
                oFld.FieldType = "15"
                oSW.Fields.Add(oFld, oFld.Name)

                oFld = New ScreenWizard.SWField
                oFld.Name = "Dbl_Weight"
                oFld.Value = dblWeight
                oFld.FieldType = "14"
                oSW.Fields.Add(oFld, oFld.Name)

                'PRODUCT ITEM CODE
                If Not ((oSW.DefField("QTYOrdered").Value).Equals(qtyFinal)) Then
                    oSW.DefField("QTYOrdered").Value = qtyFinal
                    oSW.DefField("QTYOrdered").Changed = True
                End If

                ' AddedOn and AddedBy are assigned on every update without being marked Changed.
                oSW.DefField("AddedOn").Value = Now
                oSW.DefField("AddedBy").Value = Trim(objSystem.objSecurity.UserID)

                'field is virtual and does not always get set - so preload each time
                oFld = New ScreenWizard.SWField
                oFld.Name = "Dbl_OldTotalPrice"
                oFld.Value = oSW.DefField("TotalPrice").Value
                oFld.FieldType = "15"
                oSW.Fields.Add(oFld, oFld.Name)

                'TAX AMOUNT
                oFld = New ScreenWizard.SWField
                oFld.Name = "Dbl_OldTaxAmount"
                oFld.Value = oSW.DefField("TaxAmount").Value
                oFld.FieldType = "14"
                oSW.Fields.Add(oFld, oFld.Name)

                ' ValidateOrdersDetail works on the record with the new quantity and the temporary
                ' fields. A False result throws with objSystem.m_strErrors as the detail.
                Dim blnValidated As Boolean = Lib_SW_Results.ValidateOrdersDetail(objSystem, True, String.Empty, oSW, String.Empty)

                'be sure to remove fields or they will be saved
                oSW.Fields.Remove("Dbl_ProductPrice")
                oSW.Fields.Remove("Dbl_Weight")
                oSW.Fields.Remove("Dbl_OldTotalPrice")
                oSW.Fields.Remove("Dbl_OldTaxAmount")

                If (blnValidated = True) Then
                    ' The record is saved through ResultsMobileUpdate with 137. A False result
                    ' stops the loop with "Failed To Update Activity Products".
                    blnSaveSuccess = ResultsCommon.ResultsMobileUpdate(objSystem, oSW, 137)
                Else
                    Throw New ArgumentException("Validation Error - " & objSystem.m_strErrors)
                End If

                If (blnSaveSuccess <> True) Then
                    Throw New DataException("Failed To Update Activity Products")
                End If

            Next

            Dim strData As String = String.Empty

            Dim sbSQL As New System.Text.StringBuilder

            ' The reply uses the same product query as GetActivityDetails, including price columns
            ' for employees only.
            sbSQL.Append(" Select Results_ActivitiesProducts.ActivitiesProductsID, Results_ActivitiesProducts.Description, Results_ActivitiesProducts.POQtyOrdered, Results_ActivitiesProducts.PurchaseOrderID, Results_Contacts.DisplayName as POVendorName, Results_PurchaseOrders.Remarks as PORemarks, Results_ActivitiesProducts.QTYOrdered ")
            If objSystem.objSecurity.IsEmployee Then
                sbSQL.Append(", UnitPrice, TotalPrice ")
            End If

            sbSQL.Append(" From Results_ActivitiesProducts ")
            sbSQL.Append(" Left Outer Join Results_PurchaseOrders On Results_ActivitiesProducts.PurchaseOrderID = Results_PurchaseOrders.PurchaseOrderID ")
            sbSQL.Append(" Left Outer Join Results_Contacts On Results_PurchaseOrders.ContactID = Results_Contacts.ContactID ")
            sbSQL.Append(" Where ActivityID = " & activityID & " ORDER BY PrintSequence ")

            Dim objDataSet As New DataSet()
            ' The rows come back under the name Activity3. An empty string is returned when the
            ' query fails.
            If (objSystem.objCommonDB.OpenDataSet(sbSQL.ToString, objDataSet, "Activity3")) Then
                strData = objDataSet.GetXml
            End If

            result = strData

        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString, Nothing)
            Throw New Exception("Failed to Update Activity Products.  " & ex.Message)
        End Try

        Return result
    End Function

    <ScriptMethod(ResponseFormat:=ResponseFormat.Json)> _
    <WebMethod()> _
    Public Shared Function StartTime(ByVal userString As String, ByVal activityID As Integer, ByVal startDateTime As String, ByVal accuracy As String, ByVal latitude As String, ByVal longitude As String, ByVal altitude As String) As String
        Dim strMessage As String = String.Empty
        Dim objSystem As New CommonSystem.clsSystem
        If ResultsCommon.SetSysMobile(userString, objSystem, strMessage) = False Or objSystem.objSecurity Is Nothing Then
            Throw New UnauthorizedAccessException(strMessage)
        End If

        Dim startDate As DateTime
        ' A start time that cannot be parsed throws before the Try, so the ArgumentException
        ' reaches the client unwrapped.
        If (DateTime.TryParse(startDateTime, startDate) = False) Then
            Throw New ArgumentException("Invalid start date/time.")
        End If

        Try
            Dim objJSON As New JObject()

            Dim tsheets As New clsTSheets(objSystem)
            If tsheets.isEnabled Then
                Dim dictionaryStart As New Dictionary(Of String, String)
                dictionaryStart = tsheets.ActivityStart(objSystem.objSecurity.ProperUserID, activityID, startDate)
                ' The JSON fields are copied from the dictionary only when it has entries;
                ' otherwise the reply is "{}".
                If dictionaryStart.Count > 0 Then
                    objJSON.Add("StartDate", dictionaryStart.Item("startDate"))
                    objJSON.Add("StartTime", dictionaryStart.Item("startTime"))
                    objJSON.Add("EndDate", dictionaryStart.Item("endDate"))
                    objJSON.Add("EndTime", dictionaryStart.Item("endTime"))
                End If

                ' Location is sent unless latitude and longitude are both exactly "0". The result
                ' of AddGeolocation is stored but not used.
                If Not (latitude.Equals("0") AndAlso longitude.Equals("0")) Then
                    Dim geoResult As Integer = tsheets.AddGeolocation(objSystem.objSecurity.UserID, accuracy, latitude, longitude, altitude)
                End If
            Else
                'Screen variables
                Dim strSQL As String
                strSQL = String.Format("SELECT ActivityID, RA.DurationTotal, TimerHasRun " &
                                       "FROM Results_Activities RA " &
                                       "WHERE RA.ActivityID = {0}", activityID)
                Dim oArr As New CommonDBLayer.Arrayset
                If objSystem.objCommonDB.OpenArraySet(strSQL, oArr) = True AndAlso oArr.IsEmptySet = False Then
                    Dim DurationTotal As Integer
                    ' DurationTotal is the planned length in minutes. CInt throws if the column is
                    ' null, which surfaces as "Failed to StartTime.".
                    DurationTotal = CInt(oArr.Fields("DurationTotal").Value)

                    Dim strCurrtime As String
                    Dim strCurrdate As String
                    Dim strSavetime As String
                    Dim strSavedate As String
                    Dim dateSaveEndvalue As Date
                    Dim hasRun As Boolean

                    strCurrtime = Lib_SOLROTIA_Utilities.SOLROTIA_AMPM(startDate.ToString("HH:mm"), "tt")
                    strCurrdate = DateValue(startDate)
                    ' The new end is the start plus DurationTotal minutes. A start at 2:00 PM with
                    ' DurationTotal 90 gives an end at 3:30 PM on the same date.
                    Dim sampleTimeSpan As New TimeSpan(0, DurationTotal, 0)
                    dateSaveEndvalue = startDate.Add(sampleTimeSpan)
                    strSavetime = Lib_SOLROTIA_Utilities.SOLROTIA_AMPM(dateSaveEndvalue.ToString("HH:mm"), "tt")
                    strSavedate = DateValue(dateSaveEndvalue)
                    hasRun = CBool(oArr.Fields("TimerHasRun").Value)

                    ' On the first start (TimerHasRun false), the start and end fields are
                    ' rewritten, ActivityProgress is set to 1 and TimerHasRun to 1. On later
                    ' starts only TimerStart is set to now, and the stored times stay as they are.
                    If (hasRun = False) Then
                        strSQL = String.Format("UPDATE Results_Activities SET StartDateTime = Convert(varchar,'{0}', 101), StartDate = '{1}', StartTime = '{2}', EndDateTime = Convert(varchar,'{3}', 101), EndDate = '{4}', EndTime = '{5}', ActivityProgress = 1, UpdatedBy = '{6}', UpdatedOn = '{7}', TimerStart = '{8}', TimerHasRun = 1 WHERE ActivityID = {9}", startDate, strCurrdate, strCurrtime, dateSaveEndvalue, strSavedate, strSavetime, ResultsCommon.sqlEncode(objSystem.objSecurity.ProperUserID), Now, Now, activityID)
                    Else
                        strSQL = String.Format("UPDATE Results_Activities SET TimerStart = '{0}' WHERE ActivityID = {1}", Now, activityID)
                    End If

                    ' The JSON reports the start and end values computed here, and is filled only
                    ' when the UPDATE succeeds; otherwise the reply is "{}".
                    If objSystem.objCommonDB.ExecuteSQL(strSQL) Then
                        objJSON.Add("StartDate", strCurrdate)
                        objJSON.Add("StartTime", strCurrtime)
                        objJSON.Add("EndDate", strSavedate)
                        objJSON.Add("EndTime", strSavetime)

                        If String.Equals(objSystem.Value("CFG_LogActivityUpdates"), "Y", StringComparison.InvariantCultureIgnoreCase) Then
                            Lib_SW_Results.WriteFieldChangeLogEntry(objSystem, 57, CStr(activityID), "Mobile - StartTime", "E"c, "", "")
                        End If
                    End If
                End If
            End If

            Return objJSON.ToString

        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString, Nothing)
            ' Error text from the time-sheet integration starts with "Not Acceptable:", and that
            ' prefix is replaced with a clearer label for the client.
            Throw New Exception("Failed to StartTime.  " & ex.Message.Replace("Not Acceptable:", "TSheets error reported:"))
        End Try

    End Function

    <WebMethod()> _
    <ScriptMethod(ResponseFormat:=ResponseFormat.Json)> _
    Public Shared Function StopTime(ByVal userString As String, ByVal activityID As Integer, ByVal endDateTime As String, ByVal accuracy As String, ByVal latitude As String, ByVal longitude As String, ByVal altitude As String) As String
        Dim strMessage As String = String.Empty
        Dim objSystem As New CommonSystem.clsSystem
        If ResultsCommon.SetSysMobile(userString, objSystem, strMessage) = False Or objSystem.objSecurity Is Nothing Then
            Throw New UnauthorizedAccessException(strMessage)
        End If

        Dim endDate As DateTime
        ' An unparseable end time throws before the Try, unwrapped.
        If (DateTime.TryParse(endDateTime, endDate) = False) Then
            Throw New ArgumentException("Invalid end date/time.")
        End If

        Try
            Dim objJSON As New JObject()

            Dim tsheets As New clsTSheets(objSystem)
            If tsheets.isEnabled Then
                ' The end time is formatted with a K offset and parsed back with CDate before
                ' being passed to ActivityStop.
                tsheets.ActivityStop(activityID, 0, CDate(endDate.ToString("yyyy-MM-ddTHH:mm:ssK")), True)
                Dim endTime As String = Lib_SOLROTIA_Utilities.SOLROTIA_AMPM(endDate.ToString("HH:mm"), "tt")
                Dim endDateString As String = DateValue(CStr(endDate))
                objJSON.Add("Date", endDateString)
                objJSON.Add("Time", endTime)

                If Not (latitude.Equals("0") AndAlso longitude.Equals("0")) Then
                    Dim geoResult As Integer = tsheets.AddGeolocation(objSystem.objSecurity.UserID, accuracy, latitude, longitude, altitude)
                End If
            Else
                Dim strCurrentTime As String = Lib_SOLROTIA_Utilities.SOLROTIA_AMPM(endDate.ToString("HH:mm"), "tt")
                Dim strCurrentDate As String = DateValue(CStr(endDate))
                Dim strSQL As String
                Dim oArr As CommonDBLayer.Arrayset
                Dim isSameDay As Boolean = False

                Dim span As TimeSpan = New TimeSpan()
                Dim days As Double
                Dim hours As Double
                Dim minutes As Double
                Dim originalStartDate As Date
                Dim parsedStartDate As Date
                Dim timerStart As Date
                Dim durationHours As Integer
                Dim durationResults As TimeSpan

                oArr = New CommonDBLayer.Arrayset
                'Gather data to calculate the minutes difference
                strSQL = String.Format("SELECT StartDateTime, TimerStart, DurationTotal FROM Results_Activities WHERE ActivityID = {0}", activityID)
                If objSystem.objCommonDB.OpenArraySet(strSQL, oArr) = True AndAlso oArr.IsEmptySet = False Then
                    ' Despite its name, durationHours holds DurationTotal, which is used as
                    ' minutes in the TimeSpan below.
                    timerStart = CDate(oArr.Fields("TimerStart").Value)
                    durationHours = CInt(oArr.Fields("DurationTotal").Value)
                    originalStartDate = CDate(oArr.Fields("StartDateTime").Value)
                    ' When TimerStart equals StartDateTime, the whole run is measured from the
                    ' start. Otherwise the time since TimerStart is added to the stored
                    ' DurationTotal. For example, stored 30 minutes with TimerStart 10:00 and end
                    ' 10:45 gives 75 minutes.
                    If (oArr.Fields("TimerStart").Value = oArr.Fields("StartDateTime").Value) Then
                        isSameDay = True
                    End If
                    If (isSameDay = False) Then
                        durationResults = endDate.Subtract(timerStart)
                        Dim secondSpan As TimeSpan = New TimeSpan(0, durationHours, 0)
                        span = durationResults.Add(secondSpan)
                    End If
                End If
                ' The original start goes through a CStr/TryParse round trip. It is used only in
                ' the branch where TimerStart equals the start.
                DateTime.TryParse(CStr(originalStartDate), parsedStartDate)
                If isSameDay = True Then
                    span = endDate.Subtract(parsedStartDate)
                End If

                ' Each part is floored separately. A span of 1 day 3 h 25 m gives days 1, hours
                ' 27.4 mod 24 = 3, minutes 1645 mod 60 = 25, and DurationTotal 1645.
                days = Math.Floor(span.TotalDays)
                hours = Math.Floor(span.TotalHours Mod 24)
                minutes = Math.Floor(span.TotalMinutes Mod 60)

                'Save the data with the minutes difference
                strSQL = String.Format("UPDATE Results_Activities SET EndDateTime = Convert(varchar,'{0}', 101), EndDate = '{1}', EndTime = '{2}', ActivityProgress = 2, UpdatedBy = '{3}', UpdatedOn = '{4}', TimerStart = NULL, DurationDays = {5}, DurationHours = {6}, DurationMinutes = {7}, DurationTotal = {8} WHERE ActivityID = {9}", endDate, strCurrentDate, strCurrentTime, ResultsCommon.sqlEncode(objSystem.objSecurity.ProperUserID), Now, days, hours, minutes, Math.Floor(span.TotalMinutes), activityID)
                ' The UPDATE result is not checked, so the JSON and the change-log entry follow
                ' even when no row changed.
                objSystem.objCommonDB.ExecuteSQL(strSQL)

                objJSON.Add("Date", strCurrentDate)
                objJSON.Add("Time", strCurrentTime)
                If String.Equals(objSystem.Value("CFG_LogActivityUpdates"), "Y", StringComparison.InvariantCultureIgnoreCase) Then
                    Lib_SW_Results.WriteFieldChangeLogEntry(objSystem, 57, CStr(activityID), "Mobile - StopTime", "E"c, "", "")
                End If
            End If

            Return objJSON.ToString

        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString, Nothing)
            Throw New Exception("Failed to StopTime.  " & ex.Message)
        End Try

    End Function

    <WebMethod()> _
    <ScriptMethod(ResponseFormat:=ResponseFormat.Xml)> _
    Public Shared Function GetReports(ByVal userString As String, ByVal activityID As Integer) As String
        Dim strMessage As String = String.Empty
        Dim objSystem As New CommonSystem.clsSystem
        If ResultsCommon.SetSysMobile(userString, objSystem, strMessage) = False Or objSystem.objSecurity Is Nothing Then
            Throw New UnauthorizedAccessException(strMessage)
        End If

        Try
            Dim strResult As String = String.Empty
            Dim objDocument As clsReports
            objDocument = New clsReports
            objDocument.GetProperties()
            objDocument.Sys = objSystem
            ' clsReports receives objSystem as its Sys, and ContinuousConnection is switched off
            ' on that object's database layer.
            objDocument.Sys.objCommonDB.ContinuousConnection = False

            Dim sbSQL As New System.Text.StringBuilder
            sbSQL.Append(" SELECT ReportID, ReportName, ReportNumber, ReportDescription FROM Results_Reports ")
            ' Reports flagged HideReportFromList = 'Y' are left out; a NULL flag counts as 'N'.
            sbSQL.Append(" WHERE Results_Reports.ReportModule = 'SERVICE-ORDERS' And ISNULL(HideReportFromList, 'N') = 'N'  ")
            sbSQL.Append(" SELECT ActivityEmailSubject as [EmailSubject], ActivityEmailBody as [EmailBody] FROM Results_SystemConfiguration")
            sbSQL.Append(" SELECT Results_Contacts.Email as [EmailTo] FROM Results_Activities ")
            sbSQL.Append(" Left Outer Join Results_Contacts on Results_Contacts.ContactID = Results_Activities.ContactID ")
            sbSQL.Append(" WHERE Results_Activities.ActivityID = " & activityID)
            sbSQL.Append(" SELECT EmailAddress as [EmailFrom] FROM SecUsers WHERE USERID = '" & ResultsCommon.sqlEncode(CStr(objSystem.objSecurity.UserID)) & "' ")


            Dim objDataSet As New DataSet()
            If objSystem.objCommonDB.OpenDataSet(sbSQL.ToString, objDataSet, "Reports") = True Then
                Dim xmlDoc As New XmlDocument
                xmlDoc.LoadXml(objDataSet.GetXml)
                strResult = xmlDoc.OuterXml
            End If

            Return strResult

        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString, Nothing)
            Throw New Exception("Failed To Get Reports.  " & ex.Message)
        End Try

    End Function

    <ScriptMethod(ResponseFormat:=ResponseFormat.Json)> _
    <WebMethod()> _
    Public Shared Function EmailReport(ByVal userString As String, ByVal activityID As Integer, ByVal reportName As String, ByVal emailFrom As String, ByVal emailTo As String, ByVal emailSubject As String, ByVal emailBody As String) As String
        Dim strMessage As String = String.Empty
        Dim objSystem As New CommonSystem.clsSystem
        If ResultsCommon.SetSysMobile(userString, objSystem, strMessage) = False Or objSystem.objSecurity Is Nothing Then
            Throw New UnauthorizedAccessException(strMessage)
        End If

        ' SmtpClient is created with its default constructor, so the host and other settings come
        ' from the application's mail settings configuration.
        Dim smtp As New SmtpClient
        Dim emailMessage As New MailMessage

        Try
            reportName = System.Web.HttpUtility.UrlDecode(reportName).Trim()
            emailFrom = System.Web.HttpUtility.UrlDecode(emailFrom).Trim()
            emailTo = System.Web.HttpUtility.UrlDecode(emailTo).Trim()
            emailSubject = System.Web.HttpUtility.UrlDecode(emailSubject).Trim()
            emailBody = System.Web.HttpUtility.UrlDecode(emailBody).Trim()

            ' An empty sender leaves From unset on the message, so the sender must then come from
            ' the SMTP configuration for Send to succeed.
            If Not String.IsNullOrEmpty(emailFrom) Then
                Dim addFrom As New MailAddress(emailFrom)
                emailMessage.From = addFrom
            End If

            If Not String.IsNullOrEmpty(emailTo) Then
                ' Only one recipient is accepted. A malformed address makes MailAddress throw
                ' FormatException, which the matching Catch returns as an HTML-encoded message.
                Dim addTo As New MailAddress(emailTo)
                emailMessage.To.Add(addTo)
            End If

            emailMessage.Subject = emailSubject
            emailMessage.Body = emailBody

            Dim crColumnLiteral As Long = 57

            ' The Crystal selection formula limits the report to this activity; for activity 12 it
            ' reads "{Results_Activities.ActivityID}= 12". GetRecordRestrictionsCrystal merges the
            ' caller's restrictions into it, using 57.
            Dim crRecordRestrictionsString As String = "{Results_Activities.ActivityID}= " & activityID
            Dim crRecordRestrictions As String = String.Empty

            crRecordRestrictions = SecurityHTML.GetRecordRestrictionsCrystal(objSystem, crColumnLiteral, crRecordRestrictionsString)
            Dim rptDoc As New ReportDocument()
            Dim rptReport As New clsReport(rptDoc)
            Dim TempPath As String = String.Empty

            ' ExportReport returns the path of the exported file, which is attached by path.
            TempPath = rptReport.ExportReport(objSystem, "Activity", activityID, reportName, crRecordRestrictions)
            Dim attachment As New Attachment(TempPath)
            emailMessage.Attachments.Add(attachment)
            smtp.Send(emailMessage)

            Return "Email Sent"

        Catch ex As ArgumentException
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString, Nothing)
            Throw New Exception(HttpUtility.HtmlEncode(ex.Message))
        Catch ex As FormatException
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString, Nothing)
            Throw New Exception(HttpUtility.HtmlEncode(ex.Message))
        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString, Nothing)
            Throw New Exception("Failed To Email Report.  " & ex.Message)
        Finally
            ' The Finally disposes the attachments, the message and the client on every path,
            ' releasing the exported file handle whether or not sending succeeded.
            emailMessage.Attachments.Dispose()
            emailMessage.Dispose()
            smtp.Dispose()
        End Try

    End Function

    <WebMethod()> _
    <ScriptMethod(ResponseFormat:=ResponseFormat.Json)> _
    Public Shared Function PrintReport(ByVal userString As String, ByVal activityID As Integer, ByVal reportName As String) As String
        Dim strMessage As String = String.Empty
        Dim objSystem As New CommonSystem.clsSystem
        If ResultsCommon.SetSysMobile(userString, objSystem, strMessage) = False Or objSystem.objSecurity Is Nothing Then
            Throw New UnauthorizedAccessException(strMessage)
        End If

        Try
            reportName = System.Web.HttpUtility.UrlDecode(reportName).Trim()

            Dim crColumnLiteral As Long = 57
            Dim crRecordRestrictionsString As String = "{Results_Activities.ActivityID}= " & activityID
            Dim crRecordRestrictions As String = String.Empty

            crRecordRestrictions = SecurityHTML.GetRecordRestrictionsCrystal(objSystem, crColumnLiteral, crRecordRestrictionsString)

            Dim rptDoc As New ReportDocument()
            Dim rptReport As New clsReport(rptDoc)

            Dim reportFilePath As String = rptReport.ExportReport(objSystem, "Activity", activityID, reportName, crRecordRestrictions)
            Dim reportFileName As String = System.IO.Path.GetFileName(reportFilePath)
            ' The URL assumes the exported file sits in a folder named "A" plus the activity ID.
            ' For activity 12 and file "Invoice.pdf" it ends in "//_Attachments/A12/Invoice.pdf",
            ' with the scheme, host and SERVER_PORT of the current request in front.
            Dim reporturl As String = System.Web.HttpContext.Current.Request.Url.Scheme & System.Uri.SchemeDelimiter & System.Web.HttpContext.Current.Request.Url.Host & ":" & System.Web.HttpContext.Current.Request.ServerVariables("SERVER_PORT") & System.Web.HttpContext.Current.Request.ApplicationPath & "//_Attachments/A" & activityID & "/" & reportFileName

            Return reporturl
        Catch ex As ArgumentException
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString, Nothing)
            Throw New Exception(HttpUtility.HtmlEncode(ex.Message))
        Catch ex As FormatException
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString, Nothing)
            Throw New Exception(HttpUtility.HtmlEncode(ex.Message))
        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString, Nothing)
            Throw New Exception("Failed To Get Report For Print.  " & ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Sends the project-manager email for a completed activity and reports success as a Boolean.
    ''' It is not a web method; UpdateActivity calls it after a save in which Completed became "Y".
    ''' </summary>
    Public Shared Function AutoNotifyPMActivityCompleted(userString As String, activityID As Integer) As Boolean
        Dim completedSuccess As Boolean = False

        Dim strMessage As String = String.Empty
        Dim objSystem As New CommonSystem.clsSystem
        ' Authentication failure still throws here, before the Try; only errors while building or
        ' sending the email are turned into False.
        If ResultsCommon.SetSysMobile(userString, objSystem, strMessage) = False Or objSystem.objSecurity Is Nothing Then
            Throw New UnauthorizedAccessException(strMessage)
        End If

        Dim smtp As New SmtpClient
        Dim emailMessage As New MailMessage

        Try
            ' The MailMessage created above is replaced by the one GetNotifyPMEmail returns, and
            ' the Finally disposes whichever one the variable then holds.
            emailMessage = GetNotifyPMEmail(userString, activityID)
            smtp.Send(emailMessage)
            completedSuccess = True
        Catch ex As Exception
            ' The failure is logged and swallowed, so the caller only sees False, which
            ' UpdateActivity turns into the "*" prefix.
            ErrorLog.WriteEvent(ex.Source, "Failed to Notify PM Activity Completete.  " & ex.Message, ex.StackTrace, ex.GetBaseException.ToString, Nothing)
            'nop
        Finally
            emailMessage.Dispose()
            smtp.Dispose()
        End Try

        Return completedSuccess
    End Function

    ''' <summary>
    ''' Builds the project-manager notification. It starts from ActivityNotification's message, then
    ''' replaces the recipients with the user assigned to the activity's project and sets the sender
    ''' to the activity's assigned user.
    ''' </summary>
    Private Shared Function GetNotifyPMEmail(userString As String, activityID As Integer) As MailMessage
        Dim strMessage As String = String.Empty
        Dim objSystem As New CommonSystem.clsSystem
        If ResultsCommon.SetSysMobile(userString, objSystem, strMessage) = False Or objSystem.objSecurity Is Nothing Then
            Throw New UnauthorizedAccessException(strMessage)
        End If

        Try
            Dim message As New System.Net.Mail.MailMessage
            Dim success As Boolean = Lib_SW_Results.ActivityNotification(objSystem, activityID, False, message, False)

            If success = False Then
                Throw New Exception("Failed To generate email.")
            End If

            ' All recipients set by ActivityNotification are removed, so only the project's
            ' assigned user can receive the message.
            message.To.Clear()
            Dim objArr As CommonDBLayer.Arrayset = Nothing
            Dim strLookup As String = String.Empty
            Dim strSQL As String
            ' EmailTo is the address of the user assigned to the project whose Code equals the
            ' activity's CategoryCode. EmailFrom is the address of the user assigned to the
            ' activity. With no project or no such user there is no row, and the message keeps no
            ' recipient.
            strSQL = String.Format("Select EmailAddress As EmailTo, USERID As EmailToID, (Select EmailAddress FROM SECUSERS Where USERID = (Select AssignedTo  From Results_Activities Where ActivityID = {0})) as EmailFrom From SECUSERS Where USERID = (Select Assignedto from Results_Projects Where Code = (Select CategoryCode From Results_Activities Where ActivityID = {0}))", activityID)
            If (objSystem.objCommonDB.OpenArraySet(strSQL, objArr) = True AndAlso objArr.IsEmptySet = False) Then
                Dim strEmailTo As String = objArr.Fields("EmailTo").Value
                If Not String.IsNullOrEmpty(strEmailTo) Then
                    Try
                        ' An address that MailAddress cannot parse is skipped without an error, so
                        ' the message may go out with no recipient.
                        Dim addTo As New MailAddress(strEmailTo)
                        message.To.Add(addTo)
                    Catch ex As Exception
                        'nop invalid sales rep email address
                    End Try
                End If

                Dim strEmailFrom As Object = objArr.Fields("EmailFrom").Value
                ' The sender address is handled the same way; an invalid one leaves the From that
                ' ActivityNotification set.
                If Not String.IsNullOrEmpty(strEmailFrom) Then
                    Try
                        Dim addFrom As New MailAddress(strEmailFrom)
                        message.From = addFrom
                    Catch ex As Exception
                        'nop invalid sales rep email address
                    End Try
                End If
            End If

            ' The message is returned unsent and may have no recipient.
            ' AutoNotifyPMActivityCompleted's send then fails, and it reports False.
            Return message

        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString, Nothing)
            Throw New Exception("Failed To generate email, " & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Throws UnauthorizedAccessException unless the activity exists and passes
    ''' ActivityAccessFilter for the caller, meaning the count must be exactly 1. A failed or empty
    ''' count query is treated as no access. The link setters call it before they write.
    ''' </summary>
    Private Shared Sub CheckActivityAccess(ByVal objSystem As CommonSystem.clsSystem, ByVal activityID As Integer)
        Dim objCheckArr As New CommonDBLayer.Arrayset
        Dim strCheckSQL As String = "SELECT Count(ActivityID) as recordCount FROM Results_Activities WHERE Results_Activities.ActivityID = " & activityID & ActivityAccessFilter(objSystem)
        If Not (objSystem.objCommonDB.OpenArraySet(strCheckSQL, objCheckArr) = True AndAlso objCheckArr.IsEmptySet = False AndAlso CInt(objCheckArr.DefField("recordCount").Value(-1)) = 1) Then
            Throw New UnauthorizedAccessException("Invalid access")
        End If
    End Sub

    ''' <summary>
    ''' Returns an SQL fragment starting with AND that limits Results_Activities rows to those the
    ''' caller may touch. It is appended straight after a WHERE on ActivityID by CheckActivityAccess
    ''' and by UpdateActivity.
    ''' </summary>
    Private Shared Function ActivityAccessFilter(ByVal objSystem As CommonSystem.clsSystem) As String
        Dim strUser As String = ResultsCommon.sqlEncode(objSystem.objSecurity.UserID.ToString)
        If String.Equals(objSystem.objSecurity.Portal, "InfoPortal") Then
            ' InfoPortal users are limited to activities whose ContactID equals their own user
            ' number.
            Return String.Format(" AND Results_Activities.ContactID = {0} ", objSystem.objSecurity.UserNbr)
        ElseIf objSystem.objSecurity.ValroRix Then
            ' ValroRix users may touch activities assigned to them or not private. Unlike the
            ' GetActivityDetails filter, this does not check the linked contact's visibility.
            Return String.Format(" AND (Results_Activities.AssignedTo = '{0}' OR Results_Activities.Private <> 'Y') ", strUser)
        End If
        ' All other users match unassigned activities (null AssignedTo, or empty with Private =
        ' 'N', since AND binds tighter than OR), plus activities assigned to them, last updated by
        ' them, or assigned to a user sharing their EmployeeContactID.
        Return String.Format(" AND ((Results_Activities.AssignedTo is null or Results_Activities.AssignedTo = '' and Results_Activities.Private = 'N') OR Results_Activities.AssignedTo = '{0}' OR Results_Activities.UpdatedBy = '{0}' OR Results_Activities.AssignedTo in (SELECT UserID FROM SECUSERS WHERE EmployeeContactID = (SELECT EmployeeContactID FROM SECUSERS WHERE USERID = '{0}')) ) ", strUser)
    End Function

End Class
