' Serves a mobile quote screen: Page_Load checks the session flag and a permission, then hides or
' disables parts of the markup, and the shared web methods answer the page's script calls. Each
' web method builds its own clsSystem from the userString through SetSysMobile and rejects the
' call if that fails, so calls share no state beyond the database. New quotes are shaped from the
' Results_Quotes columns as a ScreenWizard field bag, edits flag only fields whose text differs,
' and single-column edits run as direct UPDATE statements. Reads return DataSet XML, reports are
' exported through Crystal, and failures are logged and rethrown with a short prefix.
Imports System.Web
Imports System.Web.Services
Imports System.Web.Script.Services
Imports System.Xml
Imports System.Text
Imports System.IO
Imports CrystalDecisions.CrystalReports.Engine
Imports ScreenWizard


<ScriptService()> _
Partial Class Mobile_mQuote
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Set from the security object only on the first, non-postback load; on a postback it keeps
    ''' its default of False, so any reader during a postback sees False.
    ''' </summary>
    Private _blnIsEmployee As Boolean = False
    ''' <summary>
    ''' Holds ProperUserID from the security object, filled only on the first load and left empty on
    ''' postbacks.
    ''' </summary>
    Private _userID As String = String.Empty
    ''' <summary>
    ''' Starts at 4096, but the first load overwrites it with the httpRuntime MaxRequestLength
    ''' value, or with 0 if TryParse cannot read that value; postbacks keep 4096.
    ''' </summary>
    Private _intMaxRequestLength As Integer = 4096
    ''' <summary>
    ''' Becomes True only when the configuration value CFG_DisableMobileImageResize equals Y in
    ''' either letter case, and only on the first load.
    ''' </summary>
    Private _blnDisableImageResize As Boolean = False

    ''' <summary>
    ''' These read-only properties expose the fields above; nothing outside Page_Load writes those
    ''' fields, so their values only reflect the user during the first, non-postback request.
    ''' </summary>
    Public ReadOnly Property blnIsEmployee() As Boolean
        Get
            Return _blnIsEmployee
        End Get
    End Property

    Public ReadOnly Property UserID() As String
        Get
            Return _userID
        End Get
    End Property

    Public ReadOnly Property MaxRequestLength() As Integer
        Get
            Return _intMaxRequestLength
        End Get
    End Property

    Public ReadOnly Property blnDisableImageResize() As Boolean
        Get
            Return _blnDisableImageResize
        End Get
    End Property

    ''' <summary>
    ''' Runs on every request, postbacks included; the session test comes first, so a request
    ''' without a LoggedIn value of true is redirected before any control is touched.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim blnIsReadOnlyAccess As Boolean
        ' A missing key and any value other than the text true are both treated as logged out.
        If Session("LoggedIn") Is Nothing OrElse Session("LoggedIn") <> "true" Then
            Response.Redirect("../Results.aspx?activity=security")
            Exit Sub
        End If
        ' Permission, panel visibility and the exposed fields are worked out only on the first
        ' load; postbacks rely on whatever state the controls already carry.
        If Not IsPostBack Then
            Dim sSQL As String
            Dim sUserString As String = String.Empty
            ' The query string carries the user string that identifies the mobile session; without
            ' it an empty string is handed to SetSysMobile.
            If Request.QueryString("UserString") IsNot Nothing Then
                sUserString = Request.QueryString("UserString")
            End If
            Dim objSystem As CommonSystem.clsSystem = New CommonSystem.clsSystem
            sSQL = String.Empty

            ' Or evaluates both sides, so objSecurity is also read when SetSysMobile has already
            ' failed; either failure sends the user to the security page.
            If Not ResultsCommon.SetSysMobile(sUserString, objSystem, sSQL) Or objSystem.objSecurity Is Nothing Then
                'user has been kicked out
                Response.Redirect("../Results.aspx?activity=security")
            End If
            ' ValidUser fills blnIsReadOnlyAccess by reference; a read-only user still sees the
            ' page, but every button that adds, saves, converts or signs is disabled.
            If objSystem.objSecurity.ValidUser(1081, blnIsReadOnlyAccess) Then
                If blnIsReadOnlyAccess Then
                    btnAddItem.Disabled = True
                    btnAddResource.Disabled = True
                    btnSaveQuote.Disabled = True
                    btnConvertToInvoice.Disabled = True
                    btnSignatureClear.Disabled = True
                    btnSignatureAccept.Disabled = True
                End If
            Else
                'Skip security check, go to unauthorized
                Response.Redirect("../Unauthorized.aspx?UserString=" & objSystem.objSecurity.UserString, True)
            End If

            'Disable resources control if W_A_M user set to 'R'
            If objSystem.objSecurity.WAM = True AndAlso objSystem.objSecurity.ValroRix = False Then
                ' This WAM-without-ValroRix combination is the same one that makes GetQuoteDetails
                ' join Results_QuoteResources and filter quotes to the caller.
                Me.FindControl("divResources").Visible = False
            End If

            _blnIsEmployee = objSystem.objSecurity.IsEmployee
            _userID = objSystem.objSecurity.ProperUserID
            ' GetSection is cast to Object so MaxRequestLength is read late-bound and converted to
            ' text for TryParse; on failure TryParse writes 0 into the field rather than keeping
            ' 4096.
            Int32.TryParse(CType(System.Web.HttpContext.Current.GetSection("system.web/httpRuntime"), Object).MaxRequestLength, _intMaxRequestLength)
            ' A missing configuration value converts to Nothing and does not equal Y, so image
            ' resizing stays on unless the value is explicitly Y or y.
            If String.Equals(CType(objSystem.Value("CFG_DisableMobileImageResize"), String), "Y", StringComparison.InvariantCultureIgnoreCase) Then
                _blnDisableImageResize = True
            End If
            ' Without field service the attachment, resource and signature panels are hidden
            ' together, whatever the read-only or WAM outcome above was.
            If Not objSystem.FieldServiceEnabled Then
                divAttachments.Visible = False
                divResources.Visible = False
                divSignature.Visible = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Creates a quote for an existing contact and returns the new QuoteID as text; the Long from
    ''' ResultsMobileAdd is converted to the String return type implicitly.
    ''' </summary>
    <WebMethod()> _
    <ScriptMethod(ResponseFormat:=System.Web.Script.Services.ResponseFormat.Json)> _
    Public Shared Function CreateQuote(ByVal userString As String, ByVal contactID As Integer) As String
        Dim newQuoteID As Long
        Dim blnViewOnly As Boolean = False
        Dim objSystem As CommonSystem.clsSystem = New CommonSystem.clsSystem
        Dim sSQL As String = String.Empty
        ' Every web method repeats this check at its start: being shared and stateless, each call
        ' re-authenticates from the userString it receives.
        If Not ResultsCommon.SetSysMobile(userString, objSystem, sSQL) Or objSystem.objSecurity Is Nothing Then
            'user has been kicked out
            Throw New System.UnauthorizedAccessException(sSQL) 'SetSysMobile sets sSQL to an error
        End If

        ' contactID is already an Integer; Parse round-trips it through its text form and yields
        ' the same value.
        Dim intContact As Integer = Integer.Parse(contactID)
        Dim objActivity As ScreenWizard.clsSW
        Dim objRS_ContactCheck As CommonDBLayer.Arrayset
        ' Counts matching contacts so an unknown id is refused before any quote record is
        ' assembled.
        Dim strContactCheckSql As String = "SELECT Count(ContactID) as recordCount FROM Results_Contacts WHERE ContactID = " & intContact
        objRS_ContactCheck = New CommonDBLayer.Arrayset()
        ' If the count query fails or returns no row, the check is passed over and creation
        ' continues with the given id.
        If objSystem.objCommonDB.OpenArraySet(strContactCheckSql.ToString, objRS_ContactCheck) Then
            If Not objRS_ContactCheck.IsEmptySet Then
                If Not objRS_ContactCheck.DefField("recordCount").Value > 0 Then
                    blnViewOnly = True
                    ' Thrown before the Try block, so this reaches the caller as a bare
                    ' DataException without being logged or prefixed.
                    Throw New DataException("Invalid ContactID")
                End If
            End If
        End If
        Try
            Dim objRS As CommonDBLayer.Arrayset
            Dim sQuoteSql As String
            Dim intRow As Integer
            Dim intColCount As Integer
            Dim strUserID As String
            Dim strPwd As String
            Dim strErrMsg As String

            objActivity = New clsSW
            objRS = New CommonDBLayer.Arrayset
            intRow = 0
            intColCount = 0

            newQuoteID = 0

            ' perform some setup that's in NewQuote that are not in ScreenWizard
            sQuoteSql = "SELECT * FROM Results_Quotes WHERE QuoteID = -1"
            ' QuoteID -1 matches no row, so the query returns only the column list; each column
            ' becomes an empty SWField keyed by its name, giving ScreenWizard a blank record with
            ' the table's shape.
            If Not objSystem.objCommonDB.OpenArraySet(sQuoteSql, objRS) Then
                Throw New DataException("Validation Data Access Error - CreateQuote")
            End If
            If Not IsNothing(objRS) Then
                intColCount = objRS.Fields.Count

                ' Arrayset fields are indexed from 1, so the loop runs 1 To Count; a table of 40
                ' columns yields 40 SWFields added in column order.
                For intRow = 1 To intColCount
                    Dim NewField As New SWField
                    NewField.Name = objRS.Fields(intRow).Name
                    NewField.Value = Nothing
                    NewField.FieldType = objRS.Fields(intRow).FType
                    objActivity.Fields.Add(NewField, NewField.Name)
                Next
                objRS.CloseArraySet()
                ' This is in Results 100 but not in 500 but the fields do exist in the database
                Dim LabelField As New SWField
                ' The two label fields exist only while BeforeNewQuote runs; both are removed
                ' again right after it, so they never reach ResultsMobileAdd.
                LabelField.Name = "Lbl_ShipTo_Info"
                LabelField.Value = VariantType.Null
                LabelField.FieldType = "18"
                objActivity.Fields.Add(LabelField, LabelField.Name)
                LabelField = New SWField
                LabelField.Name = "Lbl_BillTo_Info"
                LabelField.Value = VariantType.Null
                LabelField.FieldType = "18"
                objActivity.Fields.Add(LabelField, LabelField.Name)
            Else
                Throw New DataException("Validation Data Access Error - CreateQuote")
            End If

            ' These defaults are written before BeforeNewQuote so the rules there receive a record
            ' with today's date, this contact, empty term and sales rep and no bill-to or ship-to
            ' associate.
            objActivity.DefField("Term").Value = String.Empty
            objActivity.DefField("SalesRep").Value = String.Empty
            objActivity.DefField("BillToAssociateID").Value = 0
            objActivity.DefField("ShipToAssociateID").Value = 0
            ' Date.Now.Date drops the time part, so the quote date is midnight of the server's
            ' current day.
            objActivity.DefField("QuoteDate").Value = Date.Now.Date
            objActivity.DefField("ContactID").Value = intContact
            ' we need to allow for the Befor Rules a chance to set some fields before insert.
            Lib_SW_Results.BeforeNewQuote(objSystem, objActivity, 109)
            objActivity.Fields.Remove("Lbl_ShipTo_Info")
            objActivity.Fields.Remove("Lbl_BillTo_Info")
            strUserID = String.Empty
            strPwd = String.Empty
            strErrMsg = String.Empty
            ' Splits the user string to obtain the login id used for AddedBy and UpdatedBy; the
            ' password and error outputs are not read afterwards.
            SecurityHTML.UnFormatUserString(userString, strUserID, strPwd, strErrMsg)
            ' AddedOn and UpdatedOn each call Now separately, so the two stamps can differ by the
            ' time between the calls.
            objActivity.DefField("AddedOn").Value = Now
            objActivity.DefField("AddedBy").Value = Trim(strUserID)
            objActivity.DefField("UpdatedOn").Value = Now
            objActivity.DefField("UpdatedBy").Value = Trim(strUserID)
            ' The constant 109 is the same value given to BeforeNewQuote; ResultsMobileAdd inserts
            ' the field bag and its return value is handed back as the new id.
            newQuoteID = ResultsCommon.ResultsMobileAdd(objSystem, objActivity, 109)
            Return newQuoteID

        Catch ex As Exception
            ' Any failure inside the Try, including ones raised by BeforeNewQuote or the insert,
            ' is logged with source, message and stack before being rethrown with the original
            ' message appended.
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString)
            If Not blnViewOnly Then
                Throw New Exception("Failed To Create Quote.  " & ex.Message)
            Else
                Throw New Exception(ex.Message)
            End If
        End Try
    End Function

    ''' <summary>
    ''' Follows the same build-and-insert path as CreateQuote, but the contact and the CategoryCode
    ''' come from an activity row instead of from the caller.
    ''' </summary>
    <ScriptMethod(ResponseFormat:=System.Web.Script.Services.ResponseFormat.Json)> _
    <WebMethod()> _
    Public Shared Function CreateQuoteFromActivity(ByVal userString As String, ByVal activityID As Integer) As String
        Dim newQuoteID As Long
        Dim blnViewOnly As Boolean = False
        Dim objSystem As CommonSystem.clsSystem = New CommonSystem.clsSystem
        Dim sSQL As String = String.Empty
        If Not ResultsCommon.SetSysMobile(userString, objSystem, sSQL) Or objSystem.objSecurity Is Nothing Then
            'user has been kicked out
            Throw New System.UnauthorizedAccessException(sSQL) 'SetSysMobile sets sSQL to an error
        End If

        'Get Contact information from an activity
        Dim intContact As Integer = 0
        Dim strCatCode As String = String.Empty
        ' activityID is an Integer, so the concatenation places only digits in the statement.
        Dim strSQL As String = "SELECT ActivityID, ContactID, CategoryCode FROM Results_Activities WHERE ActivityID = " & activityID
        Dim dsTmp As New DataSet
        Dim dsResults As New DataSet
        ' The activity row lands in the first table of dsResults.
        If objSystem.objCommonDB.OpenDataSet(strSQL.ToString, dsResults, "Quote") Then
            Dim tblResults As DataTable = dsResults.Tables(0)
            ' Anything other than exactly one row, including no row, leaves intContact at 0 and
            ' falls through to the check after this block.
            If tblResults IsNot Nothing AndAlso tblResults.Rows.Count = 1 Then
                Dim tmpContact As Integer
                ' A NULL ContactID turns into empty text, which TryParse rejects, so the contact
                ' stays 0 and the call fails with Invalid ContactID.
                If Integer.TryParse(tblResults.Rows(0)("ContactID").ToString, tmpContact) Then
                    intContact = tmpContact
                End If
                If intContact <= 0 Then
                    Throw New DataException("Invalid ContactID")
                Else
                    strCatCode = tblResults.Rows(0)("CategoryCode").ToString
                End If
            End If
        End If
        ' Covers the cases the inner test cannot see: a failed query or a row count other than
        ' one.
        If intContact <= 0 Then
            Throw New DataException("Invalid ContactID")
        End If

        Try
            Dim objActivity As ScreenWizard.clsSW
            Dim objRS As CommonDBLayer.Arrayset
            Dim sQuoteSql As String
            Dim intRow As Integer
            Dim intColCount As Integer
            Dim strUserID As String
            Dim strPwd As String
            Dim strErrMsg As String

            objActivity = New clsSW
            objRS = New CommonDBLayer.Arrayset
            intRow = 0
            intColCount = 0

            newQuoteID = 0

            ' perform some setup that's in NewQuote that are not in ScreenWizard
            sQuoteSql = "SELECT * FROM Results_Quotes WHERE QuoteID = -1"
            If Not objSystem.objCommonDB.OpenArraySet(sQuoteSql, objRS) Then
                Throw New DataException("Validation Data Access Error - CreateQuote")
            End If
            If Not IsNothing(objRS) Then
                intColCount = objRS.Fields.Count

                For intRow = 1 To intColCount
                    Dim NewField As New SWField
                    NewField.Name = objRS.Fields(intRow).Name
                    NewField.Value = Nothing
                    NewField.FieldType = objRS.Fields(intRow).FType
                    objActivity.Fields.Add(NewField, NewField.Name)
                Next
                objRS.CloseArraySet()
                ' This is in Results 100 but not in 500 but the fields do exist in the database
                Dim LabelField As New SWField
                LabelField.Name = "Lbl_ShipTo_Info"
                LabelField.Value = VariantType.Null
                LabelField.FieldType = "18"
                objActivity.Fields.Add(LabelField, LabelField.Name)
                LabelField = New SWField
                LabelField.Name = "Lbl_BillTo_Info"
                LabelField.Value = VariantType.Null
                LabelField.FieldType = "18"
                objActivity.Fields.Add(LabelField, LabelField.Name)
            Else
                Throw New DataException("Validation Data Access Error - CreateQuote")
            End If

            objActivity.DefField("Term").Value = String.Empty
            objActivity.DefField("SalesRep").Value = String.Empty
            objActivity.DefField("BillToAssociateID").Value = 0
            objActivity.DefField("ShipToAssociateID").Value = 0
            objActivity.DefField("QuoteDate").Value = Date.Now.Date
            objActivity.DefField("ContactID").Value = intContact
            ' The only field set here beyond what CreateQuote sets; it may be empty when the
            ' activity has no category, and it is in place before BeforeNewQuote so those rules
            ' receive it.
            objActivity.DefField("CategoryCode").Value = strCatCode
            ' we need to allow for the Befor Rules a chance to set some fields before insert.
            Lib_SW_Results.BeforeNewQuote(objSystem, objActivity, 109)
            objActivity.Fields.Remove("Lbl_ShipTo_Info")
            objActivity.Fields.Remove("Lbl_BillTo_Info")
            strUserID = String.Empty
            strPwd = String.Empty
            strErrMsg = String.Empty
            SecurityHTML.UnFormatUserString(userString, strUserID, strPwd, strErrMsg)
            objActivity.DefField("AddedOn").Value = Now
            objActivity.DefField("AddedBy").Value = Trim(strUserID)
            objActivity.DefField("UpdatedOn").Value = Now
            objActivity.DefField("UpdatedBy").Value = Trim(strUserID)
            ' Returns the new id as text exactly like CreateQuote; the source activity itself is
            ' not modified.
            newQuoteID = ResultsCommon.ResultsMobileAdd(objSystem, objActivity, 109)
            Return newQuoteID

        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString)
            If Not blnViewOnly Then
                Throw New Exception("Failed To Create Quote.  " & ex.Message)
            Else
                Throw New Exception(ex.Message)
            End If
        End Try
    End Function

    ''' <summary>
    ''' Saves the edited header of one quote: input is validated first, then the stored row is
    ''' loaded, compared field by field, flagged, checked by ValidateQuotes and written by
    ''' ResultsMobileUpdate.
    ''' </summary>
    <WebMethod(), ScriptMethod(ResponseFormat:=System.Web.Script.Services.ResponseFormat.Json)> _
    Public Shared Function UpdateQuote(ByVal userString As String, ByVal quoteID As Integer, ByVal quoteDate As String, _
    ByVal status As String, ByVal validFor As String, ByVal terms As String, ByVal quoteClass As String, _
    ByVal shipVia As String, ByVal PO As String, ByVal FOB As String, ByVal remarks As String, ByVal notes As String, _
    ByVal salesRep As String, ByVal salesOpp As String) As String
        ''Update Quote
        Dim objSystem As CommonSystem.clsSystem = New CommonSystem.clsSystem
        Dim sSQL As String = String.Empty
        If Not ResultsCommon.SetSysMobile(userString, objSystem, sSQL) Or objSystem.objSecurity Is Nothing Then
            'user has been kicked out
            Throw New System.UnauthorizedAccessException(sSQL) 'SetSysMobile sets sSQL to an error
        End If

        Dim objQuote As clsSW
        Dim objRS As CommonDBLayer.Arrayset
        Dim sQuoteSql As String
        Dim intRow As Integer
        Dim intColCount As Integer
        objQuote = New clsSW
        objRS = New CommonDBLayer.Arrayset
        intRow = 0
        intColCount = 0

        'Required fields and validation
        Dim sbUpdateValidation As New System.Text.StringBuilder
        Dim dtTmpDate As DateTime
        Dim intTmpValidFor As Integer
        ' Each text argument arrives URL-encoded and is decoded and trimmed before use; UrlDecode
        ' also turns a plus sign into a space.
        quoteDate = System.Web.HttpUtility.UrlDecode(quoteDate).Trim()
        ' DateTime.TryParse uses the server's current culture, so the accepted order of day and
        ' month follows that culture.
        If Not DateTime.TryParse(quoteDate, dtTmpDate) Then sbUpdateValidation.AppendLine("Invalid Quote Date.")
        validFor = System.Web.HttpUtility.UrlDecode(validFor).Trim()
        ' An empty Valid For is allowed and leaves intTmpValidFor at 0, which later clears the
        ' stored value; text such as 30 days fails the numeric parse.
        If Not String.IsNullOrEmpty(validFor) AndAlso Not Integer.TryParse(validFor, intTmpValidFor) Then sbUpdateValidation.AppendLine("Invalid Valid For - it must be a numeric value.")
        'Validate Sales Rep ID
        salesRep = System.Web.HttpUtility.UrlDecode(salesRep).Trim()
        ' The sales rep must match exactly one SECUSERS row; an empty value skips the check and
        ' later clears the stored rep.
        If Not String.IsNullOrEmpty(salesRep) Then
            Dim intTmpUserCount As Integer
            sQuoteSql = "SELECT Count(UserID) as recordCount FROM SECUSERS WHERE UserID = '" & ResultsCommon.sqlEncode(salesRep) & "'"
            ' If the count query fails or returns no row, nothing is appended and the value is
            ' accepted as given.
            If objSystem.objCommonDB.OpenArraySet(sQuoteSql, objRS) AndAlso Not objRS.IsEmptySet Then
                intTmpUserCount = objRS.DefField("recordCount").Value
                If intTmpUserCount <> 1 Then
                    sbUpdateValidation.AppendLine("Invalid Sales Rep.")
                End If
            End If
        End If
        salesOpp = System.Web.HttpUtility.UrlDecode(salesOpp).Trim()
        If Not String.IsNullOrEmpty(salesOpp) Then
            Dim intTmpCount As Integer
            ' The sales opportunity is checked as a Results_Projects code, and the same text is
            ' later stored in the quote's CategoryCode.
            sQuoteSql = "SELECT Count(*) as recordCount FROM Results_Projects WHERE Code = '" & ResultsCommon.sqlEncode(salesOpp) & "'"
            If objSystem.objCommonDB.OpenArraySet(sQuoteSql, objRS) AndAlso Not objRS.IsEmptySet Then
                intTmpCount = objRS.DefField("recordCount").Value
                If intTmpCount <> 1 Then
                    sbUpdateValidation.AppendLine("Invalid Sales Opp.")
                End If
            End If
        End If
        ' All messages are gathered first so the caller sees every failed field at once, e.g. a
        ' bad date and a bad rep give two lines; this throw sits before the Try, so it is neither
        ' logged nor prefixed.
        If sbUpdateValidation.Length > 0 Then Throw New ArgumentException(sbUpdateValidation.ToString)

        Try
            'Decode Values
            status = System.Web.HttpUtility.UrlDecode(status).Trim()
            ' The text unselected is treated as no choice and becomes empty, which clears the
            ' stored code when one was set.
            If String.Equals(status, "unselected") Then status = String.Empty
            terms = System.Web.HttpUtility.UrlDecode(terms).Trim()
            If String.Equals(terms, "unselected") Then terms = String.Empty
            quoteClass = System.Web.HttpUtility.UrlDecode(quoteClass).Trim()
            If String.Equals(quoteClass, "unselected") Then quoteClass = String.Empty
            shipVia = System.Web.HttpUtility.UrlDecode(shipVia).Trim()
            ' Free-text fields have no sentinel value; an empty string clears the stored text when
            ' it differs.
            PO = System.Web.HttpUtility.UrlDecode(PO).Trim()
            FOB = System.Web.HttpUtility.UrlDecode(FOB).Trim()
            remarks = System.Web.HttpUtility.UrlDecode(remarks).Trim()
            notes = System.Web.HttpUtility.UrlDecode(notes).Trim()

            ' Unlike the creation methods this loads the real row, so each SWField starts with the
            ' stored value and the comparisons below can tell which fields were edited.
            sQuoteSql = "SELECT * FROM Results_Quotes WHERE QuoteID = " & quoteID
            If Not objSystem.objCommonDB.OpenArraySet(sQuoteSql, objRS) Then
                Throw New DataException("Validation Data Access Error - UpdateQuote")
            End If
            If Not IsNothing(objRS) Then
                intColCount = objRS.Fields.Count
                For intRow = 1 To intColCount
                    Dim NewField As New SWField
                    NewField.Name = objRS.Fields(intRow).Name
                    NewField.Value = objRS.Fields(intRow).Value
                    NewField.FieldType = objRS.Fields(intRow).FType
                    objQuote.Fields.Add(NewField, NewField.Name)
                Next
                objRS.CloseArraySet()
            Else
                Throw New DataException("Validation Data Access Error - UpdateQuote")
            End If
            ' Compares the stored value's default text form with the parsed date's; when both
            ' print alike the field stays unflagged, otherwise the parsed DateTime replaces it.
            If Not objQuote.DefField("QuoteDate").Value.ToString.Equals(Trim(dtTmpDate.ToString)) Then
                objQuote.DefField("QuoteDate").Value = dtTmpDate
                objQuote.DefField("QuoteDate").Changed = True
            End If
            ' Each comparison below follows one rule: the stored value is turned to text and
            ' compared case-sensitively with the decoded input, and only a difference sets Value
            ' and raises Changed.
            If Not objQuote.DefField("QuoteStatus").Value.ToString.Equals(status) Then
                objQuote.DefField("QuoteStatus").Value = status
                objQuote.DefField("QuoteStatus").Changed = True
            End If
            ' Valid For compares as text: stored 30 against input 30 is equal and untouched; input
            ' 0 or empty writes an empty string rather than 0, and any other number is stored as
            ' an Integer.
            If Not objQuote.DefField("ValidFor").Value.ToString.Equals(intTmpValidFor.ToString) Then
                If intTmpValidFor = 0 Then
                    objQuote.DefField("ValidFor").Value = String.Empty
                    objQuote.DefField("ValidFor").Changed = True
                Else
                    objQuote.DefField("ValidFor").Value = intTmpValidFor
                    objQuote.DefField("ValidFor").Changed = True
                End If
            End If
            If Not objQuote.DefField("Term").Value.ToString.Equals(terms) Then
                objQuote.DefField("Term").Value = terms
                objQuote.DefField("Term").Changed = True
            End If
            If Not objQuote.DefField("ClassCode").Value.ToString.Equals(quoteClass) Then
                objQuote.DefField("ClassCode").Value = quoteClass
                objQuote.DefField("ClassCode").Changed = True
            End If
            If Not objQuote.DefField("ShipVia").Value.ToString.Equals(shipVia) Then
                objQuote.DefField("ShipVia").Value = shipVia
                objQuote.DefField("ShipVia").Changed = True
            End If
            If Not objQuote.DefField("PurchaseOrder").Value.ToString.Equals(PO) Then
                objQuote.DefField("PurchaseOrder").Value = PO
                objQuote.DefField("PurchaseOrder").Changed = True
            End If
            If Not objQuote.DefField("FOB").Value.ToString.Equals(FOB) Then
                objQuote.DefField("FOB").Value = FOB
                objQuote.DefField("FOB").Changed = True
            End If
            If Not objQuote.DefField("Remarks").Value.ToString.Equals(remarks) Then
                objQuote.DefField("Remarks").Value = remarks
                objQuote.DefField("Remarks").Changed = True
            End If
            If Not objQuote.DefField("Notes").Value.ToString.Equals(notes) Then
                objQuote.DefField("Notes").Value = notes
                objQuote.DefField("Notes").Changed = True
            End If
            If Not objQuote.DefField("SalesRep").Value.ToString.Equals(salesRep) Then
                objQuote.DefField("SalesRep").Value = salesRep
                objQuote.DefField("SalesRep").Changed = True
            End If
            ' salesOpp feeds CategoryCode, the same column that SetProjOpp and
            ' CreateQuoteFromActivity write.
            If Not objQuote.DefField("CategoryCode").Value.ToString.Equals(salesOpp) Then
                objQuote.DefField("CategoryCode").Value = salesOpp
                objQuote.DefField("CategoryCode").Changed = True
            End If
            ' Set fields that don't require user input
            Dim strUserID As String = String.Empty
            Dim strPwd As String = String.Empty
            Dim strErrMsg As String = String.Empty
            SecurityHTML.UnFormatUserString(userString, strUserID, strPwd, strErrMsg)

            ' UpdatedOn and UpdatedBy are flagged on every call, so a save with no edited field
            ' still records who saved and when.
            objQuote.DefField("UpdatedOn").Value = Now
            objQuote.DefField("UpdatedOn").Changed = True
            objQuote.DefField("UpdatedBy").Value = Trim(strUserID)
            objQuote.DefField("UpdatedBy").Changed = True

            Dim blnValidationPass As Boolean = False
            ' ValidateQuotes receives the flagged record in EDIT mode; when it returns False its
            ' error text is read back from objSystem.m_strErrors.
            blnValidationPass = Lib_SW_Results.ValidateQuotes(objSystem, True, String.Empty, objQuote, "EDIT")
            Dim blnResult As Boolean = False
            If blnValidationPass Then
                ' SWJustAfterSave runs after ResultsMobileUpdate whatever that returned; only
                ' afterwards does a False result become Failed To Update Quote.
                blnResult = ResultsCommon.ResultsMobileUpdate(objSystem, objQuote, 109)
                Lib_SW_Results.SWJustAfterSave(objSystem, 109, objQuote, "EDIT")
            Else
                Throw New ArgumentException("Validation Error - " & objSystem.m_strErrors)
            End If

            If blnResult Then
                Return "Quote successfully updated."
            Else
                Throw New DataException("Failed To Update Quote")
            End If

        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString)
            ' The validation ArgumentException and the update DataException thrown inside the Try
            ' are caught here as well, so their messages reach the caller behind the Failed to
            ' Update Quote prefix.
            Throw New Exception("Failed to Update Quote.  " & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Returns one quote with its lookup lists as DataSet XML, built from a single batch of SELECT
    ''' statements, with separate bill-to and ship-to address queries merged into the same set.
    ''' </summary>
    <WebMethod(), ScriptMethod(ResponseFormat:=System.Web.Script.Services.ResponseFormat.Xml)> _
    Public Shared Function GetQuoteDetails(ByVal userString As String, ByVal quoteID As Integer) As String
        Dim objSystem As CommonSystem.clsSystem = New CommonSystem.clsSystem
        Dim sSQL As String = String.Empty
        If Not ResultsCommon.SetSysMobile(userString, objSystem, sSQL) Or objSystem.objSecurity Is Nothing Then
            'user has been kicked out
            Throw New System.UnauthorizedAccessException(sSQL) 'SetSysMobile sets sSQL to an error
        End If

        Try
            Dim strResults As String = String.Empty
            Dim strCriteriaColumns As New StringBuilder
            strCriteriaColumns.Append("SELECT Results_Quotes.QuoteID, Results_Contacts.ContactID, Results_Contacts.DisplayName, Results_Contacts.CompanyName, Results_Contacts.AddressLine1, Results_Contacts.AddressLine2, Results_Contacts.CityStateZip, Results_Contacts.Country")
            ' Style 101 formats dates as mm/dd/yyyy text, and STR with 10 and 3 turns the rates
            ' into right-aligned text with three decimals, so the client receives display strings
            ' rather than typed values.
            strCriteriaColumns.Append(", Results_Quotes.BillToAssociateID, Results_Quotes.ShipToAssociateID, Convert(varchar,Results_Quotes.QuoteDate, 101 ) as QuoteDate, Results_Quotes.QuoteStatus, Results_Quotes.ValidFor, Convert(varchar,Results_Quotes.ValidThru, 101 ) as ValidThru, Results_Quotes.SalesRep, Results_Quotes.Term, Results_Quotes.ClassCode")
            strCriteriaColumns.Append(", Results_Quotes.TotalWeight, Results_Quotes.ShipVia, Results_Quotes.FOB, STR(Results_Quotes.TaxRate,10,3) as TaxRate, Results_Quotes.Remarks, Results_Quotes.Notes, Results_Quotes.PurchaseOrder, Results_Quotes.QuoteStatus, Results_Quotes.CategoryCode, Results_Projects.IsOpportunity ")
            ' Pricing and discount columns are selected only for employees, so the XML for other
            ' users simply lacks those elements.
            If objSystem.objSecurity.IsEmployee = True Then
                strCriteriaColumns.Append(", STR(Results_Quotes.DiscountRate,10,3) as DiscountRate, Results_Quotes.QuoteAmount, Results_Quotes.TaxAmount, Results_Quotes.TaxableAmount ")
            End If
            strCriteriaColumns.Append(" FROM Results_Quotes")
            strCriteriaColumns.Append(" LEFT JOIN Results_Contacts ON Results_Quotes.ContactID = Results_Contacts.ContactID")
            strCriteriaColumns.Append(" LEFT OUTER JOIN Results_Projects ON Results_Quotes.CategoryCode = Results_Projects.Code")
            ' For a user with WAM set and ValroRix clear, this join and the filter below limit the
            ' result to quotes the user added or is an active resource on; other users get no such
            ' filter.
            If objSystem.objSecurity.WAM = True AndAlso objSystem.objSecurity.ValroRix = False Then
                strCriteriaColumns.Append(" LEFT OUTER JOIN Results_QuoteResources on Results_Quotes.QuoteID = Results_QuoteResources.QuoteID ")
            End If
            strCriteriaColumns.Append(" WHERE Results_Quotes.QuoteID = " & quoteID)

            If objSystem.objSecurity.WAM = True AndAlso objSystem.objSecurity.ValroRix = False Then
                Dim strUserID As String = String.Empty
                Dim strPwd As String = String.Empty
                Dim strErrMsg As String = String.Empty
                SecurityHTML.UnFormatUserString(userString, strUserID, strPwd, strErrMsg)
                ' Effective and Expire are open-ended when NULL, so a resource row with both NULL
                ' counts as active; the user id is trimmed and passed through sqlEncode before
                ' being placed in quotes.
                strCriteriaColumns.Append(" And (Results_Quotes.AddedBy = '" & ResultsCommon.sqlEncode(Trim(strUserID)) & "' OR (Results_QuoteResources.UserID = '" & ResultsCommon.sqlEncode(Trim(strUserID)) & "' AND (Results_QuoteResources.Effective is null OR Results_QuoteResources.Effective <= GETDATE()) AND (Results_QuoteResources.Expire is null OR Results_QuoteResources.Expire >= GETDATE()))) ")
            End If

            'Tax Code List
            strCriteriaColumns.Append(" SELECT Code, Description from Lookup_InvoiceTerms ")
            'Quote Status List
            strCriteriaColumns.Append(" SELECT Code, Description from Lookup_QuoteStatus ")

            ' Line items follow the same employee rule as the header: non-employees get
            ' description and quantity but no prices, ordered by PrintSequence.
            If objSystem.objSecurity.IsEmployee = True Then
                'LineItems
                strCriteriaColumns.Append(" Select QuotesDetailID, Description, QTYOrdered, UnitPrice, TotalPrice From Results_QuotesDetail Where QuoteID = " & quoteID & " ORDER BY PrintSequence")
            Else
                'LineItems
                strCriteriaColumns.Append(" Select QuotesDetailID, Description, QTYOrdered From Results_QuotesDetail Where QuoteID = " & quoteID & " ORDER BY PrintSequence")
            End If
            'Class Code List
            strCriteriaColumns.Append(" SELECT ClassCode, ClassDescription From Lookup_Class ")

            Dim dsResults As DataSet = New DataSet
            Dim dsBillToAddress As DataSet = New DataSet
            Dim dsShipToAddress As DataSet = New DataSet
            ' The batch returns several result sets; the code treats the first table as the quote
            ' header, and the remaining sets follow in the order they were appended above.
            If objSystem.objCommonDB.OpenDataSet(strCriteriaColumns.ToString, dsResults, "Quote") = True Then
                'join to get contact information
                Dim intContact As Integer = 0
                Dim intBillTo As Integer = 0
                Dim intShipTo As Integer = 0
                Dim intTmp As Integer
                Dim tblResults As DataTable = dsResults.Tables(0)
                ' With the resource join, a quote linked to several resources can come back as
                ' more than one row; the row-count test then fails and no address tables are
                ' added, though the XML is still returned.
                If tblResults IsNot Nothing AndAlso tblResults.Rows.Count = 1 Then
                    If Integer.TryParse(tblResults.Rows(0)("ContactID").ToString, intTmp) Then
                        intContact = intTmp
                    End If
                    If Integer.TryParse(tblResults.Rows(0)("BillToAssociateID").ToString, intTmp) Then
                        intBillTo = intTmp
                    End If
                    If Integer.TryParse(tblResults.Rows(0)("ShipToAssociateID").ToString, intTmp) Then
                        intShipTo = intTmp
                    End If

                    ' join for bill-to
                    Dim strAddressQuery As String
                    ' An associate id above 0 reads Results_ContactAssociates; 0 or an unparsable
                    ' value falls back to the quote's own contact, whose key column is then
                    ' ContactID instead of AssociateID.
                    If intBillTo > 0 Then
                        strAddressQuery = "SELECT AssociateID, FullName, CompanyName, JobTitle, AddressLine1, AddressLine2, CityStateZip as CityStateZip, Country FROM Results_ContactAssociates WHERE AssociateID = " & intBillTo
                    Else
                        strAddressQuery = "SELECT ContactID, FullName, CompanyName, JobTitle, AddressLine1, AddressLine2, CityStateZip as CityStateZip, Country FROM Results_Contacts WHERE ContactID = " & intContact
                    End If
                    If objSystem.objCommonDB.OpenDataSet(strAddressQuery, dsBillToAddress, "BillTo") = True Then
                        ' Merge brings the address rows into dsResults so they appear in the same
                        ' XML as the header.
                        dsResults.Merge(dsBillToAddress)
                    End If

                    ' join for shipto
                    If intShipTo <> intBillTo Then
                        If intShipTo > 0 Then
                            strAddressQuery = "SELECT AssociateID, FullName, CompanyName, JobTitle, AddressLine1, AddressLine2, CityStateZip as CityStateZip, Country FROM Results_ContactAssociates WHERE AssociateID = " & intShipTo
                        Else
                            strAddressQuery = "SELECT ContactID, FullName, CompanyName, JobTitle, AddressLine1, AddressLine2, CityStateZip as CityStateZip, Country FROM Results_Contacts WHERE ContactID = " & intContact
                        End If
                        If objSystem.objCommonDB.OpenDataSet(strAddressQuery, dsShipToAddress, "ShipTo") = True Then
                            dsResults.Merge(dsShipToAddress)
                        End If
                    End If

                End If

                Dim objDoc As New XmlDocument
                ' The DataSet XML is re-serialized through XmlDocument, so any parse problem
                ' surfaces as an exception handled by the catch below.
                objDoc.LoadXml(dsResults.GetXml)
                strResults = objDoc.OuterXml
            Else
                ' Only a failed main query is reported as No Records; a successful query that
                ' matches no quote still returns XML.
                Throw New DataException("No Records - GetQuoteDetails")
            End If
            Return strResults
        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString)
            Throw New Exception("Failed To Get Quote.  " & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Points the quote's bill-to at an associate with one UPDATE, stamping UpdatedBy with the
    ''' login id from the user string and UpdatedOn with the database clock.
    ''' </summary>
    <WebMethod(), ScriptMethod(ResponseFormat:=System.Web.Script.Services.ResponseFormat.Json)> _
    Public Shared Function SetBillTo(ByVal userString As String, ByVal quoteID As Integer, ByVal associateID As Integer) As String

        Dim objSystem As CommonSystem.clsSystem = New CommonSystem.clsSystem
        Dim sSQL As String = String.Empty
        If Not ResultsCommon.SetSysMobile(userString, objSystem, sSQL) Or objSystem.objSecurity Is Nothing Then
            'user has been kicked out
            Throw New System.UnauthorizedAccessException(sSQL) 'SetSysMobile sets sSQL to an error
        End If

        Try
            Dim strSQL As String
            Dim strUpdateUserID As String = String.Empty
            Dim strUpdatePassword As String = String.Empty
            Dim strErrMessage As String = String.Empty
            SecurityHTML.UnFormatUserString(userString, strUpdateUserID, strUpdatePassword, strErrMessage)
            ' Both ids are Integers and go into the statement as digits; the id is stored as
            ' given, and 0 makes GetQuoteDetails fall back to the contact's own address.
            strSQL = "UPDATE Results_Quotes SET BillToAssociateID = " & associateID & ", UpdatedBy='" & ResultsCommon.sqlEncode(strUpdateUserID) & "', UpdatedOn = GETDATE() WHERE quoteID = " & quoteID
            objSystem.objCommonDB.ExecuteSQL(strSQL)
            ' The return value is the quoteID converted to text, independent of how many rows the
            ' UPDATE touched.
            Return quoteID

        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString)
            Throw New Exception("Failed to SetBillTo.  " & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Same pattern as SetBillTo for ShipToAssociateID; making it equal to the bill-to id means
    ''' GetQuoteDetails returns no separate ShipTo table.
    ''' </summary>
    <WebMethod(), ScriptMethod(ResponseFormat:=System.Web.Script.Services.ResponseFormat.Json)> _
    Public Shared Function SetShipTo(ByVal userString As String, ByVal quoteID As Integer, ByVal associateID As Integer) As String

        Dim objSystem As CommonSystem.clsSystem = New CommonSystem.clsSystem
        Dim sSQL As String = String.Empty
        If Not ResultsCommon.SetSysMobile(userString, objSystem, sSQL) Or objSystem.objSecurity Is Nothing Then
            'user has been kicked out
            Throw New System.UnauthorizedAccessException(sSQL) 'SetSysMobile sets sSQL to an error
        End If

        Try
            Dim strSQL As String
            Dim strUpdateUserID As String = String.Empty
            Dim strUpdatePassword As String = String.Empty
            Dim strErrMessage As String = String.Empty
            SecurityHTML.UnFormatUserString(userString, strUpdateUserID, strUpdatePassword, strErrMessage)
            strSQL = "UPDATE Results_Quotes SET ShipToAssociateID = " & associateID & ", UpdatedBy='" & ResultsCommon.sqlEncode(strUpdateUserID) & "', UpdatedOn = GETDATE() WHERE quoteID = " & quoteID
            objSystem.objCommonDB.ExecuteSQL(strSQL)
            Return quoteID

        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString)
            Throw New Exception("Failed to SetShipTo.  " & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Stores a project's code, not its id, in the quote's CategoryCode.
    ''' </summary>
    <WebMethod(), ScriptMethod(ResponseFormat:=System.Web.Script.Services.ResponseFormat.Json)> _
    Public Shared Function SetProjOpp(ByVal userString As String, ByVal quoteID As Integer, ByVal projectID As Integer) As String

        Dim objSystem As CommonSystem.clsSystem = New CommonSystem.clsSystem
        Dim sSQL As String = String.Empty
        If Not ResultsCommon.SetSysMobile(userString, objSystem, sSQL) Or objSystem.objSecurity Is Nothing Then
            'user has been kicked out
            Throw New System.UnauthorizedAccessException(sSQL) 'SetSysMobile sets sSQL to an error
        End If

        Try
            Dim strSQL As String
            Dim strUpdateUserID As String = String.Empty
            Dim strUpdatePassword As String = String.Empty
            Dim strErrMessage As String = String.Empty
            SecurityHTML.UnFormatUserString(userString, strUpdateUserID, strUpdatePassword, strErrMessage)
            ' The subquery maps the ProjectID to its code; when no project has that id the
            ' subquery yields NULL and CategoryCode is cleared.
            strSQL = "UPDATE Results_Quotes SET CategoryCode = (SELECT code FROM Results_Projects WHERE ProjectID = " & projectID & "), UpdatedBy='" & ResultsCommon.sqlEncode(strUpdateUserID) & "', UpdatedOn = GETDATE() WHERE quoteID = " & quoteID
            objSystem.objCommonDB.ExecuteSQL(strSQL)
            Return quoteID

        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString)
            Throw New Exception("Failed to SetProjOpp.  " & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Writes the sales rep straight to the quote; unlike UpdateQuote, this method does not count
    ''' the value against SECUSERS.
    ''' </summary>
    <WebMethod(), ScriptMethod(ResponseFormat:=System.Web.Script.Services.ResponseFormat.Json)> _
    Public Shared Function SetSalesRep(ByVal userString As String, ByVal quoteID As Integer, ByVal salesRepID As String) As String

        Dim objSystem As CommonSystem.clsSystem = New CommonSystem.clsSystem
        Dim sSQL As String = String.Empty
        If Not ResultsCommon.SetSysMobile(userString, objSystem, sSQL) Or objSystem.objSecurity Is Nothing Then
            'user has been kicked out
            Throw New System.UnauthorizedAccessException(sSQL) 'SetSysMobile sets sSQL to an error
        End If

        Try
            salesRepID = System.Web.HttpUtility.UrlDecode(salesRepID).Trim()
            ' Encoding follows decoding and trimming, so the stored text is the decoded value; the
            ' encoded result is placed inside single quotes in the statement.
            salesRepID = ResultsCommon.sqlEncode(salesRepID)
            Dim strSQL As String
            Dim strUpdateUserID As String = String.Empty
            Dim strUpdatePassword As String = String.Empty
            Dim strErrMessage As String = String.Empty
            SecurityHTML.UnFormatUserString(userString, strUpdateUserID, strUpdatePassword, strErrMessage)
            strSQL = "UPDATE Results_Quotes SET SalesRep = '" & salesRepID & "', UpdatedBy='" & ResultsCommon.sqlEncode(strUpdateUserID) & "', UpdatedOn = GETDATE() WHERE quoteID = " & quoteID
            objSystem.objCommonDB.ExecuteSQL(strSQL)
            Return quoteID

        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString)
            Throw New Exception("Failed to SetSalesRep.  " & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Adds one unit of a product to the quote through AddDetailLineItemToQuote with the context
    ''' text Quote, and returns the id it reports for the new detail line as text.
    ''' </summary>
    <WebMethod(), ScriptMethod(ResponseFormat:=System.Web.Script.Services.ResponseFormat.Json)> _
    Public Shared Function AddProductItem(ByVal userString As String, ByVal quoteID As Integer, ByVal productCode As String) As String

        Dim objSystem As CommonSystem.clsSystem = New CommonSystem.clsSystem
        Dim sSQL As String = String.Empty
        If Not ResultsCommon.SetSysMobile(userString, objSystem, sSQL) Or objSystem.objSecurity Is Nothing Then
            'user has been kicked out
            Throw New System.UnauthorizedAccessException(sSQL) 'SetSysMobile sets sSQL to an error
        End If

        Try
            Dim intQuoteDetailID As Integer = 0
            productCode = System.Web.HttpUtility.UrlDecode(productCode).Trim()
            intQuoteDetailID = Lib_SW_Results.AddDetailLineItemToQuote(objSystem, productCode, quoteID, 1, "Quote")

            Return intQuoteDetailID

        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString)
            Throw New Exception("Failed To Add Product Item.  " & ex.Message)
        End Try
    End Function

    <WebMethod(), ScriptMethod(ResponseFormat:=System.Web.Script.Services.ResponseFormat.Json)> _
    Public Shared Function DeleteQuote(ByVal userString As String, ByVal quoteID As Integer) As Boolean
        Dim bResult As Boolean = False
        Return bResult
    End Function

    ''' <summary>
    ''' Deletes Quote Document from Results_Documents and deletes the file from the server if it has one
    ''' </summary>
    ''' <param name="userString"></param>
    ''' <param name="documentID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <WebMethod(), ScriptMethod(ResponseFormat:=System.Web.Script.Services.ResponseFormat.Json)> _
    Public Shared Function DeleteQuoteDocument(ByVal userString As String, ByVal documentID As Integer) As Boolean
        Dim objSystem As CommonSystem.clsSystem = New CommonSystem.clsSystem
        Dim sSQL As String = String.Empty
        If Not ResultsCommon.SetSysMobile(userString, objSystem, sSQL) Or objSystem.objSecurity Is Nothing Then
            'user has been kicked out
            Throw New System.UnauthorizedAccessException(sSQL) 'SetSysMobile sets sSQL to an error
        End If

        'Only allow users with at least Read/User access to delete document
        Dim blnIsReadOnlyAccess As Boolean
        ' The only web method here that repeats Page_Load's permission check: read-only users get
        ' a plain Exception and users without the permission an UnauthorizedAccessException, both
        ' before anything is deleted.
        If objSystem.objSecurity.ValidUser(1081, blnIsReadOnlyAccess) Then
            If blnIsReadOnlyAccess Then
                Throw New Exception("Read Only access is assigned")
            End If
        Else
            Throw New System.UnauthorizedAccessException("Access is not assigned")
        End If

        Dim deleteSuccessful As Boolean
        Try
            Dim dsCriteria As DataSet = New DataSet
            Dim strFileName As String = String.Empty
            Dim strLocationType As String = String.Empty
            Dim strTmpSql As String = "SELECT * FROM Results_Documents WHERE DocumentID = " & documentID
            ' Location and LocationType are read first because the row holding them is deleted
            ' next; if no single row matches, both stay empty and no file is touched.
            If objSystem.objCommonDB.OpenDataSet(strTmpSql.ToString, dsCriteria, "Document") = True Then
                'Get Results_Documents record
                Dim tblDoc As DataTable = dsCriteria.Tables(0)
                If tblDoc IsNot Nothing AndAlso tblDoc.Rows.Count = 1 Then
                    strFileName = tblDoc.Rows(0)("Location").ToString
                    strLocationType = tblDoc.Rows(0)("LocationType").ToString
                End If
            End If
            ' The row goes before the file, so a failure in File.Delete leaves the record removed
            ' and the file on disk while the call reports failure.
            strTmpSql = "DELETE FROM Results_Documents WHERE DocumentID = " & documentID
            objSystem.objCommonDB.ExecuteSQL(strTmpSql)
            ' Only type D entries are removed from disk; Path.Combine returns Location unchanged
            ' when it is already a rooted path, otherwise it is resolved under DIR_ATTACHMENTS.
            If String.Equals(strLocationType, "D") Then
                Dim strFullPath As String = IO.Path.Combine(CType(objSystem.Value("DIR_ATTACHMENTS"), String), strFileName)
                ' File.Delete does not throw when the file is already gone, so a missing file
                ' still ends in success.
                File.Delete(strFullPath)
            End If
            deleteSuccessful = True

        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString)
            Throw New Exception("Failed To Delete Document.  " & ex.Message)
        End Try

        Return deleteSuccessful
    End Function

    <WebMethod(), ScriptMethod(ResponseFormat:=System.Web.Script.Services.ResponseFormat.Json)> _
    Public Shared Function UpdateQuoteDocument(ByVal userString As String, ByVal documentID As Integer, ByVal documentDesc As String) As Boolean
        Dim objSystem As CommonSystem.clsSystem = New CommonSystem.clsSystem
        Dim sSQL As String = String.Empty
        If Not ResultsCommon.SetSysMobile(userString, objSystem, sSQL) Or objSystem.objSecurity Is Nothing Then
            'user has been kicked out
            Throw New System.UnauthorizedAccessException(sSQL) 'SetSysMobile sets sSQL to an error
        End If

        Try
            documentDesc = System.Web.HttpUtility.UrlDecode(documentDesc).Trim()
            Dim strSQL As String
            Dim strUpdateUserID As String = String.Empty
            Dim strUpdatePassword As String = String.Empty
            Dim strErrMessage As String = String.Empty
            SecurityHTML.UnFormatUserString(userString, strUpdateUserID, strUpdatePassword, strErrMessage)
            strSQL = "UPDATE Results_Documents SET Description = '" & ResultsCommon.sqlEncode(documentDesc) & "', UpdatedBy='" & ResultsCommon.sqlEncode(strUpdateUserID) & "', UpdatedOn = GETDATE() WHERE documentID = " & documentID
            objSystem.objCommonDB.ExecuteSQL(strSQL)
            Return True

        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString)
            Throw New Exception("Failed to UpdateQuoteDocument.  " & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Returns a list of Resources attached to a Quote, in xml format
    ''' </summary>
    ''' <param name="userString"></param>
    ''' <param name="quoteID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <WebMethod(), ScriptMethod(ResponseFormat:=System.Web.Script.Services.ResponseFormat.Xml)> _
    Public Shared Function GetResources(ByVal userString As String, ByVal quoteID As Integer) As String
        Dim objSystem As CommonSystem.clsSystem = New CommonSystem.clsSystem
        Dim sSQL As String = String.Empty
        If Not ResultsCommon.SetSysMobile(userString, objSystem, sSQL) Or objSystem.objSecurity Is Nothing Then
            'user has been kicked out
            Throw New System.UnauthorizedAccessException(sSQL) 'SetSysMobile sets sSQL to an error
        End If

        Try
            Dim strResults As String = String.Empty
            Dim dsCriteria As DataSet
            Dim strCriteriaColumns As New StringBuilder
            ' The resource's USERID is exposed as ResourceName and both dates as mm/dd/yyyy text
            ' of 10 characters; NULL dates show up as missing elements in the XML.
            strCriteriaColumns.Append("Select QuoteResourceID, USERID as ResourceName, CONVERT(varchar(10),Effective,101) as Effective, CONVERT(varchar(10),Expire,101) as Expire, Remarks")
            strCriteriaColumns.Append(" FROM Results_QuoteResources")
            strCriteriaColumns.Append(" WHERE QuoteID = " & quoteID)

            dsCriteria = New DataSet
            If objSystem.objCommonDB.OpenDataSet(strCriteriaColumns.ToString, dsCriteria, "Resources") = True Then
                ' Unlike GetQuoteDetails, the GetXml text is returned without an XmlDocument pass,
                ' and a failed query returns an empty string rather than throwing.
                strResults = dsCriteria.GetXml
            End If

            Return strResults

        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString)
            Throw New Exception("Failed To Get Resources.  " & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Returns a list of Documents attached to a Quote, in xml format
    ''' </summary>
    ''' <param name="quoteID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <WebMethod(), ScriptMethod(ResponseFormat:=System.Web.Script.Services.ResponseFormat.Xml)> _
    Public Shared Function GetDocuments(ByVal userString As String, ByVal quoteID As Integer) As String
        Dim objSystem As CommonSystem.clsSystem = New CommonSystem.clsSystem
        Dim sSQL As String = String.Empty
        If Not ResultsCommon.SetSysMobile(userString, objSystem, sSQL) Or objSystem.objSecurity Is Nothing Then
            'user has been kicked out
            Throw New System.UnauthorizedAccessException(sSQL) 'SetSysMobile sets sSQL to an error
        End If

        Try
            Dim strResults As String = String.Empty
            Dim dsCriteria As DataSet
            Dim strCriteriaDocuments As New StringBuilder
            ' Builds the document list for one quote, leaves out signature entries, applies the
            ' caller's record restrictions and adds a FilePath column holding an openable link.
            strCriteriaDocuments.Append("Select DocumentID, DocumentType, Description, Location, LocationType, Owner")
            strCriteriaDocuments.Append(" FROM Results_Documents")
            strCriteriaDocuments.Append(" WHERE QuoteID = " & quoteID)
            strCriteriaDocuments.Append(" AND DocumentType <> 'SIGNATURE' ")
            'Format record Restrictions
            Dim strRecordRestriction As String = String.Empty
            ' GetRecordRestrictions returns a condition or empty text; a non-empty one is ANDed
            ' onto the WHERE clause as it stands.
            strRecordRestriction = SecurityHTML.GetRecordRestrictions(objSystem, 66)
            If strRecordRestriction.Length > 0 Then
                strCriteriaDocuments.Append(" AND " & strRecordRestriction)
            End If

            dsCriteria = New DataSet
            If objSystem.objCommonDB.OpenDataSet(strCriteriaDocuments.ToString, dsCriteria, "Documents") = True Then
                'Update file path for mobile app
                Dim tblDocuments As DataTable = dsCriteria.Tables(0)
                ' FilePath is added after the fill, so it exists only in this response and never
                ' in Results_Documents.
                Dim Col As DataColumn = tblDocuments.Columns.Add("FilePath", System.Type.GetType("System.String"))
                For Each dRow As DataRow In tblDocuments.Rows
                    Dim strDocType As String = dRow("DocumentType")
                    Dim strLocationType As String = dRow("LocationType")
                    Dim strFileName As String = dRow("Location")
                    ' The Location sent back uses forward slashes, but strFileName keeps the
                    ' original so the DIR_ATTACHMENTS text below still matches its backslashes.
                    dRow("Location") = strFileName.Replace("\", "/")
                    ' Every other LocationType gets a link to InaccessibleDocument.htm instead of
                    ' its own location.
                    If strLocationType = "W" Or strLocationType = "S" Or strLocationType = "D" Then 'Web Link, Server Link or Document
                        ' Any Location starting with http in any letter case, https included, is
                        ' passed through unchanged as the link.
                        If Left(strFileName, 4).ToUpper = "HTTP" Then
                            'External Web Page
                            dRow("FilePath") = strFileName
                        Else
                            'add path to file
                            Dim strFilePath As String = strFileName.Replace(CType(objSystem.Value("DIR_ATTACHMENTS"), String), "")
                            ' Example: with DIR_ATTACHMENTS set to C:\Att\ and Location
                            ' C:\Att\Q5\spec.pdf, the replace leaves Q5\spec.pdf, which becomes
                            ' Q5/spec.pdf and is appended after _Attachments/ in the link.
                            strFilePath = strFilePath.Replace("\", "/")
                            ' The link is rebuilt from the incoming request's scheme, host and
                            ' SERVER_PORT plus the application path, so it points at whichever
                            ' host name the device used.
                            dRow("FilePath") = System.Web.HttpContext.Current.Request.Url.Scheme & System.Uri.SchemeDelimiter & System.Web.HttpContext.Current.Request.Url.Host & ":" & System.Web.HttpContext.Current.Request.ServerVariables("SERVER_PORT") & System.Web.HttpContext.Current.Request.ApplicationPath & "//_Attachments/" & strFilePath
                        End If
                    Else
                        'unsupported file
                        dRow("FilePath") = System.Web.HttpContext.Current.Request.Url.Scheme & System.Uri.SchemeDelimiter & System.Web.HttpContext.Current.Request.Url.Host & ":" & System.Web.HttpContext.Current.Request.ServerVariables("SERVER_PORT") & System.Web.HttpContext.Current.Request.ApplicationPath & "/InaccessibleDocument.htm"
                    End If
                Next

                Dim objDoc As New XmlDocument
                objDoc.LoadXml(dsCriteria.GetXml)
                strResults = objDoc.OuterXml
            End If

            Return strResults

        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString)
            Throw New Exception("Failed To Get Documents.  " & ex.Message)
        End Try
    End Function

    <WebMethod(), ScriptMethod(ResponseFormat:=System.Web.Script.Services.ResponseFormat.Xml)> _
    Public Shared Function GetReports(ByVal userString As String, ByVal quoteID As Integer) As String
        Dim objSystem As CommonSystem.clsSystem = New CommonSystem.clsSystem
        Dim sSQL As String = String.Empty
        If Not ResultsCommon.SetSysMobile(userString, objSystem, sSQL) Or objSystem.objSecurity Is Nothing Then
            'user has been kicked out
            Throw New System.UnauthorizedAccessException(sSQL) 'SetSysMobile sets sSQL to an error
        End If

        Try
            Dim strResults As String = String.Empty
            ' objWA is given the call's clsSystem, and ContinuousConnection is switched off on the
            ' database object reached through objWA.Sys before the report query runs.
            Dim objWA As clsReports = New clsReports
            objWA.GetProperties()
            objWA.Sys = objSystem
            objWA.Sys.objCommonDB.ContinuousConnection = False
            Dim strSQL As New StringBuilder
            ' Four SELECTs run in one batch: non-hidden QUOTES reports (a NULL HideReportFromList
            ' counts as N), the configured email subject and body, the contact's email as EmailTo,
            ' and the caller's address as EmailFrom, aliases matching the parameters of
            ' EmailQuote.
            strSQL.Append(" SELECT ReportID, ReportName, ReportNumber, ReportDescription FROM Results_Reports ")
            strSQL.Append(" WHERE Results_Reports.ReportModule = 'QUOTES' And ISNULL(HideReportFromList, 'N') = 'N'  ")
            strSQL.Append(" SELECT QuoteEmailSubject as [EmailSubject], QuoteEmailBody as [EmailBody] FROM Results_SystemConfiguration")
            strSQL.Append(" SELECT Results_Contacts.Email as [EmailTo] FROM Results_Quotes ")
            strSQL.Append(" Left Outer Join Results_Contacts on Results_Contacts.ContactID = Results_Quotes.ContactID ")
            strSQL.Append(" WHERE Results_Quotes.QuoteID = " & quoteID)
            ' The sender lookup uses objSecurity.UserID, whereas the update methods stamp the id
            ' parsed from the user string.
            strSQL.Append(" SELECT EmailAddress as [EmailFrom] FROM SecUsers WHERE USERID = '" & ResultsCommon.sqlEncode(objSystem.objSecurity.UserID) & "' ")

            Dim dsCriteria As New DataSet

            If objSystem.objCommonDB.OpenDataSet(strSQL.ToString, dsCriteria, "Reports") = True Then
                Dim objDoc As New XmlDocument
                objDoc.LoadXml(dsCriteria.GetXml)
                strResults = objDoc.OuterXml
            End If

            Return strResults

        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString)
            Throw New Exception("Failed To Get Reports.  " & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Exports the chosen report for the quote and mails it as an attachment through an SmtpClient
    ''' built from configuration defaults; Email Sent is returned only after Send completes.
    ''' </summary>
    <ScriptMethod(ResponseFormat:=System.Web.Script.Services.ResponseFormat.Json)> _
    <WebMethod()> _
    Public Shared Function EmailQuote(ByVal userString As String, ByVal quoteID As Integer, ByVal reportName As String, ByVal emailFrom As String, ByVal emailTo As String, ByVal emailSubject As String, ByVal emailBody As String) As String
        Dim objSystem As CommonSystem.clsSystem = New CommonSystem.clsSystem
        Dim sSQL As String = String.Empty
        If Not ResultsCommon.SetSysMobile(userString, objSystem, sSQL) Or objSystem.objSecurity Is Nothing Then
            'user has been kicked out
            Throw New System.UnauthorizedAccessException(sSQL) 'SetSysMobile sets sSQL to an error
        End If

        Dim client As New System.Net.Mail.SmtpClient()
        Dim mail As New System.Net.Mail.MailMessage()

        Try
            reportName = System.Web.HttpUtility.UrlDecode(reportName).Trim()

            'Set variables
            emailFrom = System.Web.HttpUtility.UrlDecode(emailFrom).Trim()
            emailTo = System.Web.HttpUtility.UrlDecode(emailTo).Trim()
            emailSubject = System.Web.HttpUtility.UrlDecode(emailSubject).Trim()
            emailBody = System.Web.HttpUtility.UrlDecode(emailBody).Trim()

            'From
            If Not String.IsNullOrEmpty(emailFrom) Then
                ' An empty From is left unset, leaving the sender to the SMTP configuration; a
                ' malformed address throws FormatException, which the HTML-encoding catch below
                ' handles.
                Dim from As New System.Net.Mail.MailAddress(emailFrom)
                mail.From = from
            End If

            'To
            If Not String.IsNullOrEmpty(emailTo) Then
                ' emailTo is treated as a single address and added as the only recipient.
                Dim recipient As New System.Net.Mail.MailAddress(emailTo)
                mail.To.Add(recipient)
            End If

            'Subject
            mail.Subject = emailSubject
            'Body
            mail.Body = emailBody

            'Attachments
            Dim att As System.Net.Mail.Attachment
            Dim myReport As clsReport
            Dim myReportDoc As ReportDocument
            Dim strFileName As String = String.Empty
            Dim strRecordRestriction As String = String.Empty
            ' The report id comes from the appSettings key Quotes and feeds only the Crystal
            ' record restrictions; the report exported is chosen by reportName.
            Dim lngReportsID As Long = Convert.ToInt32(System.Configuration.ConfigurationManager.AppSettings("Quotes").ToString)
            Dim strReportsCriteria As String

            'Format record Restrictions
            strReportsCriteria = "{Results_Quotes.QuoteID}= " & quoteID
            ' GET RECORD RESTRICTIONS, IF ANY
            strRecordRestriction = SecurityHTML.GetRecordRestrictionsCrystal(objSystem, lngReportsID, strReportsCriteria)

            ' The selection starts as the QuoteID criteria, e.g. {Results_Quotes.QuoteID}= 57, and
            ' the result of GetRecordRestrictionsCrystal, not the bare criteria, is what
            ' ExportReport receives.
            myReportDoc = New CrystalDecisions.CrystalReports.Engine.ReportDocument
            myReport = New clsReport(myReportDoc)
            ' ExportReport returns the path of the exported file, which is then attached from
            ' disk.
            strFileName = myReport.ExportReport(objSystem, "Quote", quoteID, reportName, strRecordRestriction)

            'Add attachment to message
            att = New System.Net.Mail.Attachment(strFileName)
            mail.Attachments.Add(att)

            client.Send(mail)
            Return "Email Sent"

        Catch oErr As ArgumentException
            ' Argument and format errors, such as a malformed address, are passed on with only
            ' their HTML-encoded message and no prefix; every other error gets the Failed To Email
            ' Quote prefix.
            ErrorLog.WriteEvent(oErr.Source, oErr.Message, oErr.StackTrace, oErr.GetBaseException.ToString)
            Throw New Exception(HttpUtility.HtmlEncode(oErr.Message))
        Catch oErr As FormatException
            ErrorLog.WriteEvent(oErr.Source, oErr.Message, oErr.StackTrace, oErr.GetBaseException.ToString)
            Throw New Exception(HttpUtility.HtmlEncode(oErr.Message))
        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString)
            Throw New Exception("Failed To Email Quote.  " & ex.Message)
        Finally
            ' Disposing the attachments and message here releases the exported file's handle
            ' whether or not sending succeeded, and the client is released last.
            mail.Attachments.Dispose()
            mail.Dispose()
            client.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Returns a Filepath of a printed quote form 
    ''' </summary>
    ''' <param name="quoteID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <WebMethod(), ScriptMethod(ResponseFormat:=System.Web.Script.Services.ResponseFormat.Json)> _
    Public Shared Function PrintQuote(ByVal userString As String, ByVal quoteID As Integer, ByVal reportName As String) As String
        Dim objSystem As CommonSystem.clsSystem = New CommonSystem.clsSystem
        Dim sSQL As String = String.Empty
        If Not ResultsCommon.SetSysMobile(userString, objSystem, sSQL) Or objSystem.objSecurity Is Nothing Then
            'user has been kicked out
            Throw New System.UnauthorizedAccessException(sSQL) 'SetSysMobile sets sSQL to an error
        End If

        Try
            reportName = System.Web.HttpUtility.UrlDecode(reportName).Trim()
            'Get Quote Report
            Dim myReport As clsReport
            Dim myReportDoc As ReportDocument
            Dim strFileName As String
            Dim strRecordRestriction As String = String.Empty
            Dim lngReportsID As Long = Convert.ToInt32(System.Configuration.ConfigurationManager.AppSettings("Quotes").ToString)
            Dim strReportsCriteria As String

            'Format record Restrictions
            strReportsCriteria = "{Results_Quotes.QuoteID}= " & quoteID
            ' GET RECORD RESTRICTIONS, IF ANY
            strRecordRestriction = SecurityHTML.GetRecordRestrictionsCrystal(objSystem, lngReportsID, strReportsCriteria)

            myReportDoc = New CrystalDecisions.CrystalReports.Engine.ReportDocument
            myReport = New clsReport(myReportDoc)
            ' Same export path as EmailQuote; here the file is not sent but turned into a download
            ' link.
            strFileName = myReport.ExportReport(objSystem, "Quote", quoteID, reportName, strRecordRestriction)

            'Get file name only
            Dim strCleanFile As String = Path.GetFileName(strFileName)
            'Update file path for mobile app - resulting path should be similar to this: http://localhost/Results/_Attachments/Q1008/100401_B0_V1_Q1008.pdf
            Dim strAttPath As String = System.Web.HttpContext.Current.Request.Url.Scheme & System.Uri.SchemeDelimiter & System.Web.HttpContext.Current.Request.Url.Host & ":" & System.Web.HttpContext.Current.Request.ServerVariables("SERVER_PORT") & System.Web.HttpContext.Current.Request.ApplicationPath & "//_Attachments/Q" & quoteID & "/" & strCleanFile
            ' Only the file name is kept; the folder is rebuilt as Q plus the quote id, so for
            ' quote 57 the link ends in _Attachments/Q57/ and the exported name, and it only
            ' resolves if the export wrote the file there.
            Return strAttPath

        Catch oErr As ArgumentException
            ErrorLog.WriteEvent(oErr.Source, oErr.Message, oErr.StackTrace, oErr.GetBaseException.ToString)
            Throw New Exception(HttpUtility.HtmlEncode(oErr.Message))
        Catch oErr As FormatException
            ErrorLog.WriteEvent(oErr.Source, oErr.Message, oErr.StackTrace, oErr.GetBaseException.ToString)
            Throw New Exception(HttpUtility.HtmlEncode(oErr.Message))
        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString)
            Throw New Exception("Failed To Get Quote For Print.  " & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Hands the whole conversion to Convert2Invoice, passing the caller's choice on turning the
    ''' sales opportunity into a project, and returns the invoice id it reports as text.
    ''' </summary>
    <WebMethod(), ScriptMethod(ResponseFormat:=System.Web.Script.Services.ResponseFormat.Json)> _
    Public Shared Function ConvertToInvoice(ByVal userString As String, ByVal quoteID As Integer, ByVal blnConvertSalesOppToProject As Boolean) As String
        ''Convert Quote to Invoice
        Dim objSystem As CommonSystem.clsSystem = New CommonSystem.clsSystem
        Dim sSQL As String = String.Empty
        If Not ResultsCommon.SetSysMobile(userString, objSystem, sSQL) Or objSystem.objSecurity Is Nothing Then
            'user has been kicked out
            Throw New System.UnauthorizedAccessException(sSQL) 'SetSysMobile sets sSQL to an error
        End If

        Try
            Dim lngInvoiceID As Long
            lngInvoiceID = Lib_SW_Results.Convert2Invoice(objSystem, quoteID, blnConvertSalesOppToProject)
            Return lngInvoiceID

        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString)
            Throw New Exception("Failed to Convert Quote.  " & ex.Message)
        End Try
    End Function

End Class
