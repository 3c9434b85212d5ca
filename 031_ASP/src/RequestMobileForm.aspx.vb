' Runs a public request form that creates a contact, an activity and category records from one
' submission, with its fixed settings read from App_Data/RequestCustom.xml. On first load,
' Page_Load points every lookup data source at one connection string, binds them, and lets
' PullXMLData hide the form unless the four configured ids each match exactly one row. On submit,
' rbSubmit_Click calls SubmitInfo, which builds and saves the contact, then calls CreateActivity
' and CreateContactGroups with the new ContactID. The _Sys object carries the database connection
' and the security identity through every step. SubmitInfo returns the new id as a string, or 0
' after a logged failure, and the click handler turns that into a message and a browser alert.
Imports Telerik.Web.UI
Imports System.Xml
Imports System.Text
Imports CommonSystem

#Region " Class RequestCustomForm - Sales Custom Form "

''' -----------------------------------------------------------------------------
''' Class	 : RequestCustomForm
''' -----------------------------------------------------------------------------
Partial Class RequestCustomForm
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

#Region " Web Form Designer Generated Code "

    ''' <summary>
    ''' A new instance is made in Page_Load on every request, postbacks included, so nothing carries
    ''' between requests through it. Every database call and each change of the security identity in
    ''' SubmitInfo and CreateActivity goes through this one object.
    ''' </summary>
    Private _Sys As clsSystem

#End Region

#Region " Private Methods "

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Handles the page-level <see cref="E:Load" /> event.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="T:System.EventArgs" /> instance containing the event data.</param>
    ''' -----------------------------------------------------------------------------
    Protected Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' This runs before the postback test so that rbSubmit_Click finds _Sys set. On a postback
        ' only this line runs, and the connection setup below is skipped.
        _Sys = New clsSystem


        If Page.IsPostBack = False Then
            ' Connection setup, data binding and the setup check happen only on the first request
            ' for the page.
            SetCommonDBConnection(_Sys, _Sys.objCommonDB, _Sys.objRefCommonDB, False)
            ' One connection string is shared by all ten lookup data sources below.
            Dim strConnectionString As String = BuildRENVARELConnectionString(_Sys)

            SqlDataSourceState.ConnectionString = strConnectionString
            SqlDataSourceState.DataBind()

            ' Each data source gets its connection string before its DataBind call, and DataBind
            ' fails without one.
            SqlDataSourceCountries.ConnectionString = strConnectionString
            SqlDataSourceCountries.DataBind()

            SqlDataSourceRequiredDate.ConnectionString = strConnectionString
            SqlDataSourceStructureType.ConnectionString = strConnectionString
            SqlDataSourceElevatorType.ConnectionString = strConnectionString
            SqlDataSourceBuildingType.ConnectionString = strConnectionString
            SqlDataSourceElevatorStops.ConnectionString = strConnectionString
            SqlDataSourceLanding.ConnectionString = strConnectionString
            SqlDataSourceInstallationArea.ConnectionString = strConnectionString
            SqlDataSourceFoundUs.ConnectionString = strConnectionString

            ' These binds come after all eight assignments above, so each source already has its
            ' connection string when it binds.
            SqlDataSourceRequiredDate.DataBind()
            SqlDataSourceStructureType.DataBind()
            SqlDataSourceElevatorType.DataBind()
            SqlDataSourceBuildingType.DataBind()
            SqlDataSourceElevatorStops.DataBind()
            SqlDataSourceLanding.DataBind()
            SqlDataSourceInstallationArea.DataBind()
            SqlDataSourceFoundUs.DataBind()

            ' The setup check runs last. If the configuration is bad, it hides the form after the
            ' lookups are bound.
            PullXMLData()

        End If
    End Sub

    ''' <summary>
    ''' Hides the form and shows divInvalidSetup unless each of the four ids configured in
    ''' RequestCustom.xml matches exactly one row. If the query call itself fails, the exception is
    ''' logged by the Catch below and the form is hidden in the same way.
    ''' </summary>
    Private Sub PullXMLData()
        ' Declare variables
        Dim validSetup As Boolean

        ' These five lines sit before the Try. A missing file or missing root attribute raises
        ' here and leaves Page_Load without going through the Catch below.
        Dim xmlDoc As XDocument = XDocument.Load(Server.MapPath("~/App_Data/RequestCustom.xml"))

        Dim contactAssignedTo As String = xmlDoc.Root.Attribute("contactAssignedTo").Value
        Dim contactTypeCode As String = xmlDoc.Root.Attribute("contactTypeCode").Value
        Dim activtyAssignedTo As String = xmlDoc.Root.Attribute("activtyAssignedToUserID").Value
        Dim activityTypeCode As String = xmlDoc.Root.Attribute("activityTypeCode").Value

        ' The flag starts True, and any result table whose count is not 1 sets it to False.
        ' Nothing sets it back to True.
        validSetup = True

        Dim strSQL As StringBuilder
        Dim objDS As DataSet
        Dim ValTable As DataTable
        Try

            strSQL = New StringBuilder
            ' The four SELECTs are joined with spaces into one batch. Each returns its own one-row
            ' table, in the order they are appended: contact user, contact type, activity user,
            ' activity type. Each value passes through sqlEncode before it is quoted.
            strSQL.Append("SELECT Count(UserID) as recordCount FROM SecUsers WHERE UserID = '" & sqlEncode(contactAssignedTo) & "' ")
            strSQL.Append("SELECT Count(*) as recordCount FROM Lookup_ContactTypes WHERE Code = '" & sqlEncode(contactTypeCode) & "' ")
            strSQL.Append("SELECT Count(UserID) as recordCount FROM SecUsers WHERE UserID = '" & sqlEncode(activtyAssignedTo) & "' ")
            strSQL.Append("SELECT Count(*) as recordCount FROM Lookup_ActivityTypes WHERE Code = '" & sqlEncode(activityTypeCode) & "' ")

            objDS = New DataSet
            ' A False return is turned into an exception, so the Catch below hides the form just
            ' as a bad count would.
            If _Sys.objCommonDB.OpenDataSet(strSQL.ToString, objDS, "Validate") Then

                ' A missing id (count 0) and a duplicated id (count 2 or more) both fail. For
                ' example, counts 1, 1, 0, 1 leave validSetup False and hide the form.
                For Each ValTable In objDS.Tables
                    ' Rows(0) is always there because an aggregate COUNT with no GROUP BY returns
                    ' exactly one row, even when nothing matches.
                    Dim recordCount As Integer = CInt(ValTable.Rows(0).Item("recordCount"))

                    If Not recordCount = 1 Then
                        'We have a problem, do not allow the form to display
                        validSetup = False
                    End If
                Next

            Else
                'We have a problem, immediately throw an erro and do not allow the form to display
                Throw New DataException("Initialization Error")
            End If

            ' Only the invalid case changes visibility. A valid setup keeps whatever the markup
            ' declares.
            If Not validSetup Then
                divInvalidSetup.Visible = True
                divValidSetup.Visible = False
            End If

        Catch ex As Exception
            ' The exception is logged first, and then the form is hidden just as for a bad count.
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString, Nothing)
            divInvalidSetup.Visible = True
            divValidSetup.Visible = False
        End Try
    End Sub

    ''' <summary>
    ''' Clears any earlier message, submits, then chooses the success or the error text from
    ''' RequestCustom.xml. Both outcomes show the text in the message row and as a browser alert.
    ''' </summary>
    Protected Sub rbSubmit_Click(sender As Object, e As EventArgs) Handles rbSubmit.Click

        ClearMessage()
        ' SubmitInfo returns "0" after any failure it catches. The UnauthorizedAccessException it
        ' throws before its Try is not caught there and leaves this handler too.
        Dim contactResult As Integer = CInt(SubmitInfo())

        Dim strResponseMessage As String = String.Empty
        ' newContactID is set as soon as the contact is saved. A later failure in the activity or
        ' category inserts is logged, but still counts as success here.
        If contactResult > 0 Then

            Dim xmlDoc As XDocument = XDocument.Load(Server.MapPath("~/App_Data/RequestCustom.xml"))

            strResponseMessage = xmlDoc.Root.Attribute("requestRecievedMessage").Value
            ShowMessage(strResponseMessage)
            ' Disabling the button keeps the rendered page from sending the same request a second
            ' time.
            rbSubmit.Enabled = False

            ' Single quotes are removed so the text can sit inside the single-quoted JavaScript
            ' string. For example, "We've got it" becomes "Weve got it".
            Dim script As String = String.Format("<script>alert('{0}');</script>", strResponseMessage.Replace("'", ""))

            Page.ClientScript.RegisterClientScriptBlock(Me.Page.GetType(), "showMessage", script)

        Else
            ' The error text comes from the same configuration file as the success text, under
            ' requestErrorMessage.
            Dim xmlDoc As XDocument = XDocument.Load(Server.MapPath("~/App_Data/RequestCustom.xml"))

            strResponseMessage = xmlDoc.Root.Attribute("requestErrorMessage").Value
            ShowError(strResponseMessage)

            Dim script As String = String.Format("<script>alert('{0}');</script>", strResponseMessage.Replace("'", ""))

            Page.ClientScript.RegisterClientScriptBlock(Me.Page.GetType(), "showError", script)

        End If

    End Sub

    ''' <summary>
    ''' Builds a ScreenWizard field set from the Results_Contacts columns and fills it from the form
    ''' and the configuration. It then validates and saves the contact, adds its activity and
    ''' category rows, and returns the new ContactID as text, or "0" on failure.
    ''' </summary>
    Private Function SubmitInfo() As String
        Dim newContactID As Integer = 0
        Dim strMessage As String = String.Empty
        Dim result As String

        ' Or, not OrElse, is used here, so SetSysAnonymous always runs even if objSecurity is
        ' already set. This check is outside the Try, so the exception is not logged here.
        If (Not SetSysAnonymous(_Sys, strMessage)) Or (_Sys.objSecurity Is Nothing) Then
            Throw New UnauthorizedAccessException(strMessage)
        End If

        'Set Session variable, flags the contact as coming from the mobile form
        _Sys.WebParent.Session("IsMobile") = True

        ' Every failure from here down is logged by the Catch at the end, and the method still
        ' returns a value.
        Try
            Dim objSW As ScreenWizard.clsSW = New ScreenWizard.clsSW
            Dim objResultsSet As CommonDBLayer.Arrayset = New CommonDBLayer.Arrayset
            Dim i As Integer = 0
            Dim cnt As Integer = 0
            Dim createContact As Boolean = False
            Dim contactSaved As Boolean
            Dim Field As ScreenWizard.SWField
            Dim strSQL As String

            Dim firstName As String
            Dim lastName As String
            Dim phoneMobile As String
            Dim phoneMobileExt As String
            Dim address1 As String
            Dim address2 As String

            Dim city As String
            Dim state As String
            Dim zipCode As String
            Dim phoneWork As String
            Dim phoneWorkExt As String
            Dim email As String
            Dim companyName As String
            Dim instructions As String

            Dim xmlDoc As XDocument
            Dim contactAssignedTo As String
            Dim contactTypeCode As String
            Dim contactSourceCode As String

            Dim jobCity As String
            Dim jobState As String
            Dim jobLocation As String
            Dim floorThickness As String
            Dim heightSecond As String
            Dim heightThird As String
            Dim heightFourth As String
            Dim heightCeiling As String

            'Load data into very basic SW Object for contact creation

            firstName = rtbFirstName.Text
            lastName = rtbLastName.Text
            companyName = rtbCompanyName.Text
            address1 = rtbAddressLine1.Text
            address2 = rtbAddressLine2.Text
            city = rtbCity.Text
            state = String.Empty

            ' A SelectedIndex of -1 means no choice was made, and state stays empty.
            If rcbState.SelectedIndex >= 0 Then
                state = rcbState.SelectedValue
            End If

            zipCode = rtbZip.Text
            phoneWork = rtbPhone.Text
            phoneWorkExt = rtbPhoneExtension.Text
            phoneMobile = rtbMobile.Text
            phoneMobileExt = rtbMobileExtension.Text
            email = rtbEmail.Text
            instructions = rtbInstructions.Text

            ' The query is used only for its column list, which becomes the field set of objSW.
            strSQL = "SELECT * FROM Results_Contacts WHERE ContactID = -1"
            If Not _Sys.objCommonDB.OpenArraySet(strSQL, objResultsSet) Then
                Throw New DataException("Validation Data Access Error - SubmitInfo")
            End If

            If IsNothing(objResultsSet) = False Then
                cnt = objResultsSet.Fields.Count
                ' Arrayset fields are numbered from 1 to Count. Columns named BLANKPLACEHOLDER, in
                ' any letter case, are left out.
                For i = 1 To cnt
                    If objResultsSet.Fields(i).Name.ToString.ToUpper <> "BLANKPLACEHOLDER" Then
                        Field = New ScreenWizard.SWField
                        Field.Name = objResultsSet.Fields(i).Name
                        Field.Value = Nothing
                        Field.FieldType = objResultsSet.Fields(i).FType
                        ' Each field is keyed by its column name, so DefField and Fields(name)
                        ' below can look it up. A name with no matching column fails there and
                        ' ends the submission through the Catch.
                        objSW.Fields.Add(Item:=Field, Key:=Field.Name, Before:=Nothing, After:=Nothing)
                    End If
                Next

                objResultsSet.CloseArraySet()
            Else
                Throw New DataException("Validation Data Access Error - SubmitInfo")
            End If

            ' ContactID starts at 0 and is read back after AddResultsContact, so the save must
            ' write the new id into this field.
            objSW.DefField("ContactID").Value = 0
            objSW.DefField("FirstName").Value = firstName
            objSW.DefField("LastName").Value = lastName
            objSW.DefField("CompanyName").Value = companyName
            objSW.DefField("AddressLine1").Value = address1
            objSW.DefField("AddressLine2").Value = address2

            objSW.DefField("Country").Value = String.Empty
            objSW.DefField("City").Value = city
            objSW.DefField("State").Value = state
            objSW.DefField("ZipCode").Value = zipCode
            objSW.DefField("PhoneWork").Value = phoneWork
            objSW.DefField("PhoneWorkExt").Value = phoneWorkExt
            objSW.DefField("PhoneMobile").Value = phoneMobile
            objSW.DefField("PhoneMobileExt").Value = phoneMobileExt
            objSW.DefField("Email").Value = email
            objSW.DefField("Notes").Value = instructions
            objSW.DefField("Prefix").Value = String.Empty
            objSW.DefField("DisplayName").Value = String.Empty

            'Setting the full name using the First Name and Last Name
            objSW.DefField("FullName").Value = firstName & " " & lastName

            ' The configuration file is read again on every submit, so edits to it take effect
            ' without a restart.
            xmlDoc = XDocument.Load(Server.MapPath("~/App_Data/RequestCustom.xml"))
            'Setting records And fields that are required.
            contactAssignedTo = xmlDoc.Root.Attribute("contactAssignedTo").Value

            ' The configured user is recorded as assignee, adder and updater. AddedOn and
            ' UpdatedOn each call Now separately.
            objSW.DefField("AssignedTo").Value = contactAssignedTo
            objSW.DefField("AddedBy").Value = contactAssignedTo
            objSW.DefField("AddedOn").Value = Now
            objSW.DefField("UpdatedBy").Value = contactAssignedTo
            objSW.DefField("UpdatedOn").Value = Now

            ' Must populate these other form fields on which field validation actually occurrswhile saving
            _Sys.objSecurity.UserID = contactAssignedTo
            ' From here the request's security identity is the configured contact user.
            ' CreateActivity later replaces it with the activity user.
            _Sys.objSecurity.ProperUserID = contactAssignedTo
            contactTypeCode = xmlDoc.Root.Attribute("contactTypeCode").Value
            objSW.DefField("ContactType").Value = contactTypeCode
            contactSourceCode = xmlDoc.Root.Attribute("contactSourceCode").Value
            objSW.DefField("ContactSource").Value = contactSourceCode

            ' If there is a valid section in the XML for the Field "JobLocation" this sets up the 
            ' object and sets the value
            jobCity = rtbJobCity.Text
            jobState = String.Empty

            If rcbJobState.SelectedIndex >= 0 Then
                jobState = rcbJobState.SelectedValue
            End If
            ' The result always contains ", ", so the test below always passes. With an empty city
            ' and no state, the value is ", ", and it is still written.
            jobLocation = String.Concat(jobCity, ", ", jobState)

            If Not String.IsNullOrEmpty(jobLocation) Then
                Dim locationField As String
                ' Picks the mapsTo attribute of every TextBox element in the file whose id is
                ' jobLocation. First throws if there is no such element, and since this block
                ' always runs, every submission then fails through the Catch.
                Dim jobLocationElement = From el In xmlDoc...<TextBox>
                                         Where el.@id = "jobLocation"
                                         Select el.Attribute("mapsTo")

                locationField = jobLocationElement.First.Value
                ' The target column name comes from the configuration, so Fields(name) is used
                ' here instead of a fixed DefField name.
                objSW.Fields(locationField).Value = jobLocation

            End If

            ' Each height field is mapped only when filled in. A missing TextBox entry in the
            ' configuration matters only when the user types a value.
            heightSecond = rtbHeightToSecond.Text
            If Not String.IsNullOrEmpty(heightSecond) Then
                Dim secondToTopField As String
                Dim heightSecondElement = From el In xmlDoc...<TextBox>
                                          Where el.@id = "heightSecond"
                                          Select el.Attribute("mapsTo")

                secondToTopField = heightSecondElement.First.Value
                objSW.Fields(secondToTopField).Value = heightSecond
            End If

            ' Same lookup pattern as above, using the configuration entry with id heightThird.
            heightThird = rtbHeightToThird.Text
            If Not String.IsNullOrEmpty(heightThird) Then
                Dim thirdToTopField As String
                Dim heightThirdElement = From el In xmlDoc...<TextBox>
                                         Where el.@id = "heightThird"
                                         Select el.Attribute("mapsTo")

                thirdToTopField = heightThirdElement.First.Value
                objSW.Fields(thirdToTopField).Value = heightThird
            End If

            ' Same lookup pattern, using the configuration entry with id heightFourth.
            heightFourth = rtbHeightToFourth.Text
            If Not String.IsNullOrEmpty(heightFourth) Then
                Dim fourthToTopField As String
                Dim heightFourthElement = From el In xmlDoc...<TextBox>
                                          Where el.@id = "heightFourth"
                                          Select el.Attribute("mapsTo")

                fourthToTopField = heightFourthElement.First.Value
                objSW.Fields(fourthToTopField).Value = heightFourth
            End If

            ' Same lookup pattern, using the configuration entry with id heightCeiling.
            heightCeiling = rtbHeightToCeiling.Text
            If Not String.IsNullOrEmpty(heightCeiling) Then
                Dim ceilingHeightField As String
                Dim heightCeilingElement = From el In xmlDoc...<TextBox>
                                           Where el.@id = "heightCeiling"
                                           Select el.Attribute("mapsTo")

                ceilingHeightField = heightCeilingElement.First.Value
                objSW.Fields(ceilingHeightField).Value = heightCeiling
            End If

            ' Same lookup pattern, using the configuration entry with id floorThickness.
            floorThickness = rtbFloorThickness.Text
            If Not String.IsNullOrEmpty(floorThickness) Then

                Dim landingField As String
                Dim floorThicknessElement = From el In xmlDoc...<TextBox>
                                            Where el.@id = "floorThickness"
                                            Select el.Attribute("mapsTo")

                landingField = floorThicknessElement.First.Value
                objSW.Fields(landingField).Value = floorThickness

            End If

            ' Section number 64 is passed to validation and to both save hooks below, so all three
            ' calls must use the same value.
            createContact = Lib_SW_Results.ValidateContactsNew(_Sys, objSW, True, String.Empty, String.Empty, 64)

            'Create the contact
            If createContact = True Then

                ' The order is fixed: the before-save hook, then the insert, then the after-save
                ' hook.
                Lib_SW_Results.SWJustBeforeSave(_Sys, 64, objSW, "ADD")

                contactSaved = CBool(AddResultsContact(_Sys, objSW))

                ' The after-save hook runs whatever AddResultsContact returned. Only afterwards
                ' does contactSaved decide whether to go on.
                Lib_SW_Results.SWJustAfterSave(_Sys, 64, objSW, "ADD")

            Else
                ' _Sys.m_strErrors holds the validation text, which reaches the log through the
                ' Catch below.
                Throw New ArgumentException("Validation Error - " & _Sys.m_strErrors)
            End If

            'Create the activity
            If contactSaved = True Then

                ' Get/Set the new contact for future use
                newContactID = CInt(objSW.DefField("ContactID").Value.ToString)

                Dim activtyAssignedTo As String
                Dim activityTypeCode As String

                activtyAssignedTo = xmlDoc.Root.Attribute("activtyAssignedToUserID").Value
                activityTypeCode = xmlDoc.Root.Attribute("activityTypeCode").Value

                ' The activity is created before the category rows. If CreateActivity throws, no
                ' category rows are written, but newContactID is already non-zero.
                CreateActivity(newContactID, activityTypeCode, activtyAssignedTo)
                CreateContactGroups(newContactID, contactAssignedTo)

            Else
                ' The Catch below logs this, and since newContactID is still 0, the caller shows
                ' the error message.
                Throw New DataException("Failed To Submit Info")
            End If


        Catch ex As Exception
            ' Nothing is rethrown. The caller learns of a failure only through a returned id of 0.
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString, Nothing)
        End Try

        ' The id is returned as text, and rbSubmit_Click converts it back with CInt.
        result = CStr(newContactID)
        Return result
    End Function

    ''' <summary>
    ''' For each of eight dropdowns that has a selection, inserts one category row whose code is the
    ''' selected value. Dropdowns with nothing selected are skipped, and the same value chosen in
    ''' two dropdowns gives two rows.
    ''' </summary>
    Private Sub CreateContactGroups(contactID As Integer, assignedTo As String)

        Dim requiredDate As String = String.Empty
        If rcbRequiredDate.SelectedIndex >= 0 Then
            requiredDate = rcbRequiredDate.SelectedValue
            CreateGroup(requiredDate, contactID, assignedTo)
        End If

        Dim structureType As String = String.Empty
        If rcbStructureType.SelectedIndex >= 0 Then
            structureType = rcbStructureType.SelectedValue
            CreateGroup(structureType, contactID, assignedTo)
        End If

        Dim elevatorType As String = String.Empty
        If rcbElevatorType.SelectedIndex >= 0 Then
            elevatorType = rcbElevatorType.SelectedValue
            CreateGroup(elevatorType, contactID, assignedTo)
        End If

        Dim buildingType As String = String.Empty
        If rcbBuildingType.SelectedIndex >= 0 Then
            buildingType = rcbBuildingType.SelectedValue
            CreateGroup(buildingType, contactID, assignedTo)
        End If

        Dim elevatorStops As String = String.Empty
        If rcbElevatorStops.SelectedIndex >= 0 Then
            elevatorStops = rcbElevatorStops.SelectedValue
            CreateGroup(elevatorStops, contactID, assignedTo)
        End If

        Dim landing As String = String.Empty
        If rcbLanding.SelectedIndex >= 0 Then
            landing = rcbLanding.SelectedValue
            CreateGroup(landing, contactID, assignedTo)
        End If

        Dim installationArea As String = String.Empty
        If rcbInstallationArea.SelectedIndex >= 0 Then
            installationArea = rcbInstallationArea.SelectedValue
            CreateGroup(installationArea, contactID, assignedTo)
        End If

        Dim foundUs As String = String.Empty
        If rcbFoundUs.SelectedIndex >= 0 Then
            foundUs = rcbFoundUs.SelectedValue
            CreateGroup(foundUs, contactID, assignedTo)
        End If

    End Sub

    ''' <summary>
    ''' Inserts one Results_ContactCategories row, using a new CategoryID taken from the SeqNumbers
    ''' sequence. The return value is always 0, and CreateContactGroups ignores it.
    ''' </summary>
    Private Function CreateGroup(ByVal categoryCode As String, contactID As Integer, addedBy As String) As Integer
        Dim Result As Integer = 0
        Dim sb As Text.StringBuilder
        Dim BaseID As Long
        Dim UpdatedOn As DateTime
        sb = New System.Text.StringBuilder()

        ' A new id is drawn on every call, even when the INSERT below then fails.
        BaseID = UtilityDB.NewSeqID(_Sys.objCommonDB, "Results_ContactCategories", "CategoryID", "SeqNumbers", "Results_ContactCategories", True)

        UpdatedOn = Date.Now

        sb.Append("INSERT INTO Results_ContactCategories")
        sb.Append(" (CategoryID,CategoryCode,ContactID,AssociateID,AddedBy,AddedOn,UpdatedBy,UpdatedOn)")
        ' For code "ABC", contact 42 and user "u1", the values are
        ' (BaseID,'ABC','42',NULL,'u1',time,'u1',time). The timestamp is the default string form
        ' of the DateTime, so the database must accept that text.
        sb.Append(String.Format(" Values ({0},'{1}','{2}',NULL,'{3}','{4}','{3}','{4}')", BaseID, sqlEncode(categoryCode), contactID, sqlEncode(addedBy), UpdatedOn))
        _Sys.objCommonDB.ExecuteSQL(sb.ToString)

        Return Result
    End Function

    ''' <summary>
    ''' Builds a ScreenWizard field set from the Results_Activities columns and fills fixed values
    ''' and the given type and user. It then applies defaults for section 57, validates, inserts the
    ''' core columns through AddActivity, and updates the record with the full field set. Failures
    ''' throw to SubmitInfo.
    ''' </summary>
    Private Function CreateActivity(contactID As Integer, activityType As String, assignedTo As String) As Integer
        Dim Result As Integer = 0

        Dim strContactId As String = CStr(contactID)
        ' Section 57 is passed to both DefaultActivities and the after-save hook.
        Const intSection As Integer = 57
        Dim Field As ScreenWizard.SWField
        Dim strSQL As String

        Dim objSW As ScreenWizard.clsSW = New ScreenWizard.clsSW

        Dim objResultsSet As CommonDBLayer.Arrayset = New CommonDBLayer.Arrayset
        Dim i As Integer = 0
        Dim cnt As Integer = 0

        Dim blnValidInput As Boolean = False

        Dim bSaved As Boolean

        strSQL = "SELECT * FROM Results_Activities WHERE ActivityID = -1"

        If Not _Sys.objCommonDB.OpenArraySet(strSQL, objResultsSet) Then
            Throw New DataException("Validation Data Access Error - SubmitInfoActivity")
        End If

        If IsNothing(objResultsSet) = False Then
            cnt = objResultsSet.Fields.Count
            ' Unlike the contact path, no column is skipped here, and every field starts as
            ' vbNull.
            For i = 1 To cnt
                Field = New ScreenWizard.SWField
                Field.Name = objResultsSet.Fields(i).Name
                Field.Value = vbNull
                Field.FieldType = objResultsSet.Fields(i).FType
                objSW.Fields.Add(Item:=Field, Key:=Field.Name, Before:=Nothing, After:=Nothing)
            Next
            objResultsSet.CloseArraySet()
        Else
            Throw New DataException("Validation Data Access Error - SubmitInfoActivity")
        End If

        objSW.DefField("ActivityID").Value = 0
        objSW.DefField("Description").Value = "Website request for information"

        ' Code is added to check if there is a valid ContactID before adding the Activity.
        ' If you forget to set the contact up right before the Call to this function 
        ' with this objSW.DefField("ContactID").Value = contactID then you will get a nice foreign key violation exception when you call 
        ' this function without a valid ContactID.
        If (Not String.IsNullOrEmpty(strContactId)) Then
            ' CStr of an Integer is never empty, so this branch always runs and the Else branch
            ' never does. ContactID is taken from the argument and marked as changed.
            objSW.DefField("ContactID").Value = Trim(strContactId)
            objSW.DefField("ContactID").Changed = True
        Else
            strContactId = "0"
            objSW.DefField("ContactID").Value = 0
            objSW.DefField("ContactID").Changed = False
        End If

        objSW.DefField("BillableActivity").Value = "N"
        objSW.DefField("DocumentID").Value = 0
        objSW.DefField("ProductCode").Value = String.Empty
        objSW.DefField("Notes").Value = String.Empty
        ' The activity user is recorded as assignee, adder and updater.
        objSW.DefField("AssignedTo").Value = assignedTo
        objSW.DefField("AddedBy").Value = assignedTo
        objSW.DefField("AddedOn").Value = Now
        objSW.DefField("UpdatedBy").Value = assignedTo
        objSW.DefField("UpdatedOn").Value = Now

        ' Must populate these other form fields on which field validation actually happens while saving
        _Sys.objSecurity.UserID = assignedTo
        ' The security identity now becomes the activity user, replacing the contact user set in
        ' SubmitInfo.
        _Sys.objSecurity.ProperUserID = assignedTo
        objSW.DefField("ActivityType").Value = activityType

        ' Saying this is an Activity in the New and Edit case
        _Sys.WebParent.XSession()("UserID") = _Sys.objSecurity.UserID
        ' Both session entries are written before defaulting and validation, so they are already
        ' set when those calls run.
        _Sys.WebParent.XSession()("Activity") = "NEW"

        'In this scenario We are filling in the default Priority, This value would normally be manually key in on the Contact Maintenance page.
        Lib_SW_Results.DefaultActivities(_Sys, objSW, intSection, False, True)

        ' A False result raises the collected errors as an ArgumentException, which SubmitInfo's
        ' Catch logs.
        blnValidInput = Lib_SW_Results.ActivitiesValidInput(_Sys, objSW, True, 0, String.Empty, "ADD")

        If blnValidInput Then
            ' StartDate is not assigned in this method, so it passes whatever the field holds
            ' after DefaultActivities. The call returns the new ActivityID, and 0 is treated as
            ' failure below.
            Result = CInt(ResultsCommon.AddActivity(_Sys, "INSERT_ACTIVITY", 0, "", CStr(objSW.DefField("AssignedTo").Value),
                    CStr(objSW.DefField("StartDate").Value), CLng(objSW.DefField("ContactID").Value), CStr(objSW.DefField("Description").Value), "", 0, 0, "", "",
                    CStr(objSW.DefField("ActivityType").Value), 0, CStr(objSW.DefField("AddedBy").Value), 0, 0, Decimal.Zero,
                    String.Empty, False, "", "", 0, False, ""))
        Else
            Throw New ArgumentException("Validation Error - " & _Sys.m_strErrors)
        End If

        ' The insert only sets the core columns. Marking Priority as changed lets
        ' UpdateResultsActivities write the defaulted priority to the new record. Its return
        ' value, bSaved, is not checked.
        If Result <> 0 Then
            objSW.DefField("ActivityID").Value = Result
            objSW.DefField("Priority").Changed = True
            bSaved = CBool(ResultsCommon.UpdateResultsActivities(_Sys, objSW))
            Lib_SW_Results.SWJustAfterSave(_Sys, intSection, objSW, "ADD")

        Else
            Throw New DataException("Failed To Add Activity")

        End If

        Return Result
    End Function

    ''' <summary>
    ''' Shows the message row with the information style. ShowError below differs only in its CSS
    ''' class.
    ''' </summary>
    Private Sub ShowMessage(ByVal message As String)
        rowMessages.Visible = True
        lblMessages.Text = message
        lblMessages.CssClass = "Info_Messages"
    End Sub

    Private Sub ShowError(ByVal message As String)
        rowMessages.Visible = True
        lblMessages.Text = message
        lblMessages.CssClass = "Error_Messages"
    End Sub

    ''' <summary>
    ''' Hides the message row and empties the label before each submit, so an earlier message does
    ''' not stay on screen.
    ''' </summary>
    Private Sub ClearMessage()
        lblMessages.Text = String.Empty
        lblMessages.ForeColor = Drawing.Color.Black

        rowMessages.Visible = False
    End Sub

#End Region

End Class

#End Region
