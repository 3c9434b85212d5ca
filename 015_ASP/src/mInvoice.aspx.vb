' Serves the mobile invoice screen in two ways: a page load that gates access, and a set of Shared
' page methods that client script calls to create, edit, print and email one invoice row in
' Results_Orders and manage its documents. Page_Load checks the session and the user's rights,
' then fills four values the page exposes through read-only properties. Each web method builds its
' own clsSystem from the userString argument with SetSysMobile and throws
' UnauthorizedAccessException if that fails, because a Shared method has no page state or session
' of its own. Each method logs failures to ErrorLog and rethrows them as a new Exception, so the
' client sees a prefixed message. A typical flow is CreateInvoice to get a new InvoiceID, then
' GetInvoiceDetails, then UpdateInvoice or the Set* methods to change it, and PrintInvoice or
' EmailInvoice to render it through a Crystal report.
Option Explicit On
Imports System.Net.Mail
Imports System.Web.Script.Services
Imports System.Web.Services
Imports System.Xml
Imports System.Data.SqlClient
Imports CommonSystem
Imports CrystalDecisions.CrystalReports.Engine
Imports Newtonsoft.Json
Imports System.Web.Script.Serialization

''' <summary>
''' ScriptService together with each method's ScriptMethod attribute lets client script call the
''' Shared WebMethod functions below. Each method picks its own response format: JSON for the
''' command-style calls, XML for those that return serialized DataSets.
''' </summary>
<ScriptService()>
Public Class Mobile_mInvoice
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' These four read-only properties expose the page-load results as public members of the page.
    ''' They are assigned only inside the Not IsPostBack branch of Page_Load, so on a postback they
    ''' hold their field initializer values.
    ''' </summary>
    Public ReadOnly Property blnIsEmployee() As Boolean
        Get
            Return m_blnIsEmployee
        End Get
    End Property
    Public ReadOnly Property UserID() As String
        Get
            Return m_userID
        End Get
    End Property
    Public ReadOnly Property MaxRequestLength() As Integer
        Get
            Return m_intMaxRequestLength
        End Get
    End Property
    Public ReadOnly Property blnDisableImageResize() As Boolean
        Get
            Return m_blnDisableImageResize
        End Get
    End Property
    ''' <summary>
    ''' Backing fields for the properties above. A new page instance is built for each request, so
    ''' these defaults apply whenever Page_Load does not reach its assignments.
    ''' </summary>
    Private m_blnIsEmployee As Boolean = False
    Private m_userID As String = String.Empty
    ''' <summary>
    ''' Holds the httpRuntime maxRequestLength setting, which ASP.NET measures in kilobytes. 4096 is
    ''' also that setting's framework default.
    ''' </summary>
    Private m_intMaxRequestLength As Integer = 4096
    Private m_blnDisableImageResize As Boolean = False

    ''' <summary>
    ''' Runs on every request. A user without LoggedIn = "true" in the session is redirected to the
    ''' security results page. On the first (non-postback) load, the user's rights for screen 410
    ''' are checked and the exposed values are read from configuration and system settings.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The Nothing check comes first and OrElse short-circuits, so the string comparison only
        ' runs when the session entry exists.
        If (Session("LoggedIn") Is Nothing) OrElse (Session("LoggedIn") <> "true") Then
            ' Response.Redirect with one argument ends the response, so nothing below runs for a
            ' user who is not logged in.
            Response.Redirect("../Results.aspx?activity=security")
        Else
            If Not IsPostBack Then
                Dim strUserString As String = String.Empty
                ' UserString comes from the query string; when it is absent, SetSysMobile receives
                ' an empty string.
                If Not Request.QueryString("UserString") Is Nothing Then
                    strUserString = Request.QueryString("UserString")
                End If
                Dim sys As New clsSystem
                Dim strError As String = String.Empty

                ' Or evaluates both operands, so sys.objSecurity is read even when SetSysMobile
                ' returns False. Either condition sends the user to the security page.
                If (Not SetSysMobile(strUserString, sys, strError)) Or (sys.objSecurity Is Nothing) Then
                    Response.Redirect("../Results.aspx?activity=security")
                End If

                Dim blnReadOnly As Boolean
                ' ValidUser reports access through its return value and sets blnReadOnly through
                ' the ByRef argument. A read-only user still sees the page, but the save,
                ' signature and add-item buttons are disabled.
                If sys.objSecurity.ValidUser(410, blnReadOnly) Then
                    If blnReadOnly Then
                        Me.btnSaveInvoice.Disabled = True
                        Me.btnSignatureClear.Disabled = True
                        Me.btnSignatureAccept.Disabled = True
                        Me.btnAddItem.Disabled = True
                    End If
                Else
                    ' The True argument ends the response after redirecting. The user's UserString
                    ' is passed along to the Unauthorized page.
                    Response.Redirect("../Unauthorized.aspx?UserString=" & sys.objSecurity.UserString, True)
                End If

                m_blnIsEmployee = sys.objSecurity.IsEmployee
                m_userID = sys.objSecurity.ProperUserID

                ' The httpRuntime section is held as Object, so MaxRequestLength is resolved
                ' late-bound at run time.
                Dim objHttpRuntimeSection As Object = System.Web.HttpContext.Current.GetSection("system.web/httpRuntime")
                ' TryParse converts the configured value back into the field. If parsing fails,
                ' TryParse writes 0 over the 4096 default.
                Integer.TryParse(objHttpRuntimeSection.MaxRequestLength, m_intMaxRequestLength)

                ' Any case of "Y" (for example "y") turns on blnDisableImageResize; any other
                ' value, including a missing one, leaves it False.
                If String.Equals(sys.Value("CFG_DisableMobileImageResize"), "Y", StringComparison.InvariantCultureIgnoreCase) Then
                    m_blnDisableImageResize = True
                End If

                ' When field service is not enabled, the attachments and signature sections are
                ' hidden, which disables both uploads on this screen.
                If Not sys.FieldServiceEnabled Then
                    divAttachments.Visible = False
                    divSignature.Visible = False
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Creates a new invoice for contactID and returns its new InvoiceID as a string. The method
    ''' first confirms the contact exists. It then builds a ScreenWizard record shaped like a
    ''' Results_Orders row, fills in defaults, lets DefaultOrders apply its own defaults, stamps the
    ''' audit fields and inserts the record through ResultsMobileAdd.
    ''' </summary>
    <ScriptMethod(ResponseFormat:=ResponseFormat.Json)>
    <WebMethod()>
    Public Shared Function CreateInvoice(userString As String, contactID As Integer) As String
        Dim sys As New clsSystem
        Dim strError As String = String.Empty

        If (Not SetSysMobile(userString, sys, strError)) Or (sys.objSecurity Is Nothing) Then
            Throw New UnauthorizedAccessException(strError)
        End If

        Dim int_contactID As Integer

        int_contactID = Int32.Parse(contactID)

        ' Counts matching contacts instead of loading the contact row, because only its existence
        ' matters here.
        Dim strSQL As String = "SELECT Count(ContactID) as recordCount FROM Results_Contacts WHERE ContactID = " & int_contactID
        Dim ary As New Arrayset

        ' Only a successful, non-empty count result that is not above zero raises "Invalid
        ' ContactID". If the query fails or returns no rows, creation goes ahead. This check sits
        ' outside the Try block, so its DataException reaches the caller without the "Failed To
        ' Create Invoice" prefix and without being logged.
        If sys.objCommonDB.OpenArraySet(strSQL.ToString, ary) Then
            If Not ary.IsEmptySet() Then
                If Not ary.DefField("recordCount").Value(-1) > 0 Then
                    Throw New DataException("Invalid ContactID")
                End If
            End If
        End If

        ' Any failure from here on is logged and rethrown with the "Failed To Create Invoice."
        ' prefix in front of the original message.
        Try

            Dim objNewSWClass As New ScreenWizard.clsSW
            Dim rs As New Arrayset
            Dim intCounter As Integer = 0
            Dim intTotalCount As Integer = 0
            Dim lngNewInvoiceID As Long = 0
            Dim objField As ScreenWizard.SWField

            ' Selects InvoiceID = -1 only to get the column list of Results_Orders. Each column
            ' becomes an empty ScreenWizard field with the same name and type, so the new record
            ' has one field per table column.
            Dim strSQL2 As String = "SELECT * FROM Results_Orders WHERE InvoiceID = -1"
            If Not sys.objCommonDB.OpenArraySet(strSQL2, rs) Then
                Throw New DataException("Validation Data Access Error - CreateInvoice")
            Else
                If Not IsNothing(rs) Then
                    intTotalCount = rs.Fields.Count
                    ' Arrayset fields are indexed from 1 to Count. Each field is keyed by its
                    ' column name, which is what later DefField("...") lookups rely on.
                    For intCounter = 1 To intTotalCount
                        objField = New ScreenWizard.SWField
                        objField.Name = rs.Fields(intCounter).Name
                        objField.Value = Nothing
                        objField.FieldType = rs.Fields(intCounter).FType
                        objNewSWClass.Fields.Add(objField, objField.Name, Nothing, Nothing)
                    Next intCounter
                    rs.CloseArraySet()

                    ' The two label fields are added only so they exist while the defaults below
                    ' and DefaultOrders run. They are removed again before the record is inserted,
                    ' so they never reach ResultsMobileAdd.
                    objField = New ScreenWizard.SWField
                    objField.Name = "Lbl_ShipTo_Info"
                    objField.Value = vbNull
                    objField.FieldType = "18"
                    objNewSWClass.Fields.Add(objField, objField.Name, Nothing, Nothing)

                    objField = New ScreenWizard.SWField
                    objField.Name = "Lbl_BillTo_Info"
                    objField.Value = vbNull
                    objField.FieldType = "18"
                    objNewSWClass.Fields.Add(objField, objField.Name, Nothing, Nothing)
                Else
                    Throw New DataException("Validation Data Access Error - CreateInvoice")
                End If

                ' Set some Default values
                objNewSWClass.DefField("Term").Value = String.Empty
                objNewSWClass.DefField("SalesRep").Value = String.Empty
                objNewSWClass.DefField("BillToAssociateID").Value = 0
                objNewSWClass.DefField("ShipToAssociateID").Value = 0
                ' The invoice date takes today's date with no time part. Empty terms and sales
                ' rep, plus associate IDs of 0, mean the bill-to and ship-to addresses fall back
                ' to the contact's own address (see GetInvoiceDetails).
                objNewSWClass.DefField("InvoiceDate").Value = Date.Now.Date
                objNewSWClass.DefField("ContactID").Value = int_contactID

                ' DefaultOrders runs after the explicit defaults, so any value it sets for the
                ' same fields takes precedence.
                DefaultOrders(sys, objNewSWClass)

                ' Default Code Section
                objNewSWClass.Fields.Remove("Lbl_ShipTo_Info")
                objNewSWClass.Fields.Remove("Lbl_BillTo_Info")

                Dim strUserID As String = String.Empty
                Dim strSystemID As String = String.Empty
                Dim strUserSecurityKey As String = String.Empty
                ' The user ID is taken from userString itself. It fills both AddedBy and
                ' UpdatedBy, and AddedOn and UpdatedOn are set from the same server clock.
                UnFormatUserString(userString, strUserID, strSystemID, strUserSecurityKey)

                objNewSWClass.DefField("AddedOn").Value = Now()
                objNewSWClass.DefField("AddedBy").Value = Trim(strUserID)
                objNewSWClass.DefField("UpdatedOn").Value = Now()
                objNewSWClass.DefField("UpdatedBy").Value = Trim(strUserID)

                ' ResultsMobileAdd inserts the record and returns the new InvoiceID. The number 62
                ' is passed through as given.
                lngNewInvoiceID = ResultsMobileAdd(sys, objNewSWClass, 62)

                ' The Long ID is converted implicitly to the String return type. For example, a
                ' new ID of 1057 is returned as "1057".
                CreateInvoice = lngNewInvoiceID
            End If
        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString)
            Throw New Exception("Failed To Create Invoice.  " & ex.Message)
        End Try

        Return CreateInvoice
    End Function

    ''' <summary>
    ''' Saves the header fields edited on the mobile form. All inputs arrive URL-encoded and are
    ''' decoded and trimmed here. Cross-field checks run first and throw one ArgumentException that
    ''' lists every problem. Then the stored row is loaded, only differing fields are overwritten
    ''' and flagged Changed, ValidateOrders runs, and the save hooks wrap ResultsMobileUpdate.
    ''' </summary>
    <ScriptMethod(ResponseFormat:=ResponseFormat.Json)>
    <WebMethod()>
    Public Shared Function UpdateInvoice(userString As String, invoiceID As Integer, invoiceDate As String, terms As String, invoiceClass As String, shipVia As String, PO As String, FOB As String, remarks As String, notes As String, salesRep As String, salesOpp As String) As String
        Dim sys As New clsSystem
        Dim strError As String = String.Empty

        If (Not SetSysMobile(userString, sys, strError)) Or (sys.objSecurity Is Nothing) Then
            Throw New UnauthorizedAccessException(strError)
        End If

        Dim objSW As New ScreenWizard.clsSW
        Dim rs As New Arrayset
        Dim intCounter As Integer = 0
        Dim intTotalCount As Integer = 0
        Dim objField As ScreenWizard.SWField
        Dim strSQL As String
        Dim sbErrors As New Text.StringBuilder 'Replaced clsSystem error content

        Dim _dateInvoiceDate As Date
        ' An unparsable date adds an error but does not stop the other checks, so the client gets
        ' every problem in one message.
        invoiceDate = HttpUtility.UrlDecode(invoiceDate).Trim
        If Not Date.TryParse(invoiceDate, _dateInvoiceDate) Then
            sbErrors.AppendLine("Invalid Invoice Date.")
        End If
        salesRep = HttpUtility.UrlDecode(salesRep).Trim
        ' A non-empty sales rep must match exactly one SECUSERS row. If the count query fails or
        ' returns no rows, no error is added. An empty value skips the check and clears the rep
        ' later on.
        If Not String.IsNullOrEmpty(salesRep) Then
            strSQL = "SELECT Count(UserID) as recordCount FROM SECUSERS WHERE UserID = '" & sqlEncode(salesRep) & "'"
            If sys.objCommonDB.OpenArraySet(strSQL, rs) AndAlso Not rs.IsEmptySet Then
                Dim intUsers As Integer = rs.DefField("recordCount").Value(-1)
                If intUsers <> 1 Then
                    sbErrors.AppendLine("Invalid Sales Rep.")
                End If
            End If
        End If
        salesOpp = HttpUtility.UrlDecode(salesOpp).Trim
        ' The sales opportunity code must match exactly one Results_Projects row, with the same
        ' rules as the sales rep check above.
        If Not String.IsNullOrEmpty(salesOpp) Then
            strSQL = "SELECT Count(*) as recordCount FROM Results_Projects WHERE Code = '" & sqlEncode(salesOpp) & "'"
            If sys.objCommonDB.OpenArraySet(strSQL, rs) AndAlso Not rs.IsEmptySet Then
                Dim intProjects As Integer = rs.DefField("recordCount").Value(-1)
                If intProjects <> 1 Then
                    sbErrors.AppendLine("Invalid Sales Opp.")
                End If
            End If
        End If
        ' This exception is raised before the Try block. It reaches the caller as an
        ' ArgumentException with one line per failed check, and it is not logged.
        If sbErrors.Length > 0 Then
            Throw New ArgumentException(sbErrors.ToString)
        End If

        Try
            terms = HttpUtility.UrlDecode(terms).Trim
            ' The literal "unselected" from the form's drop-downs is stored as an empty value. The
            ' same rule applies to invoiceClass below.
            If String.Equals(terms, "unselected") Then
                terms = String.Empty
            End If

            invoiceClass = HttpUtility.UrlDecode(invoiceClass).Trim
            If String.Equals(invoiceClass, "unselected") Then
                invoiceClass = String.Empty
            End If

            shipVia = HttpUtility.UrlDecode(shipVia).Trim
            PO = HttpUtility.UrlDecode(PO).Trim
            FOB = HttpUtility.UrlDecode(FOB).Trim
            remarks = HttpUtility.UrlDecode(remarks).Trim
            notes = HttpUtility.UrlDecode(notes).Trim

            ' Loads the existing row so each field starts with its stored value. This lets the
            ' comparisons below tell which fields the user actually changed.
            strSQL = "SELECT * FROM Results_Orders WHERE InvoiceID = " & invoiceID
            If Not sys.objCommonDB.OpenArraySet(strSQL, rs) Then
                Throw New DataException("Validation Data Access Error - UpdateInvoice")
            Else
                ' Copies every column of the stored row into a ScreenWizard field, keeping its
                ' value and type. This mirrors the empty template in CreateInvoice.
                If Not IsNothing(rs) Then
                    intTotalCount = rs.Fields.Count
                    For intCounter = 1 To intTotalCount
                        objField = New ScreenWizard.SWField
                        objField.Name = rs.Fields(intCounter).Name
                        objField.Value = rs.Fields(intCounter).Value
                        objField.FieldType = rs.Fields(intCounter).FType
                        objSW.Fields.Add(objField, objField.Name, Nothing, Nothing)
                    Next intCounter
                    rs.CloseArraySet()
                Else
                    Throw New DataException("Validation Data Access Error - UpdateInvoice")
                End If

                ' Compares the text form of the stored date with the parsed input, both formatted
                ' by the current culture. The field is rewritten and flagged only when they
                ' differ, for example when the stored 3/1 becomes 3/2.
                If Not objSW.DefField("InvoiceDate").Value.ToString.Equals(Trim(_dateInvoiceDate.ToString)) Then
                    objSW.DefField("InvoiceDate").Value = _dateInvoiceDate
                    objSW.DefField("InvoiceDate").Changed = True
                End If


                ' Each of the following blocks follows the same rule: a field's value is
                ' overwritten and its Changed flag set only when its stored text differs from the
                ' decoded input. Fields whose text is unchanged stay unflagged.
                If Not objSW.DefField("Term").Value.ToString.Equals(terms) Then
                    objSW.DefField("Term").Value = terms
                    objSW.DefField("Term").Changed = True
                End If

                If Not objSW.DefField("ClassCode").Value.ToString.Equals(invoiceClass) Then
                    objSW.DefField("ClassCode").Value = invoiceClass
                    objSW.DefField("ClassCode").Changed = True
                End If

                If Not objSW.DefField("ShipVia").Value.ToString.Equals(shipVia) Then
                    objSW.DefField("ShipVia").Value = shipVia
                    objSW.DefField("ShipVia").Changed = True
                End If

                If Not objSW.DefField("PurchaseOrder").Value.ToString.Equals(PO) Then
                    objSW.DefField("PurchaseOrder").Value = PO
                    objSW.DefField("PurchaseOrder").Changed = True
                End If

                If Not objSW.DefField("FOB").Value.ToString.Equals(FOB) Then
                    objSW.DefField("FOB").Value = FOB
                    objSW.DefField("FOB").Changed = True
                End If

                If Not objSW.DefField("Remarks").Value.ToString.Equals(remarks) Then
                    objSW.DefField("Remarks").Value = remarks
                    objSW.DefField("Remarks").Changed = True
                End If

                If Not objSW.DefField("Notes").Value.ToString.Equals(notes) Then
                    objSW.DefField("Notes").Value = notes
                    objSW.DefField("Notes").Changed = True
                End If

                If Not objSW.DefField("SalesRep").Value.ToString.Equals(salesRep) Then
                    objSW.DefField("SalesRep").Value = salesRep
                    objSW.DefField("SalesRep").Changed = True
                End If

                If Not objSW.DefField("CategoryCode").Value.ToString.Equals(salesOpp) Then
                    objSW.DefField("CategoryCode").Value = salesOpp
                    objSW.DefField("CategoryCode").Changed = True
                End If

                Dim strUserID As String = String.Empty
                Dim strSecurtyKey As String = String.Empty
                Dim strSystemID As String = String.Empty
                UnFormatUserString(userString, strUserID, strSecurtyKey, strSystemID)
                objSW.DefField("UpdatedOn").Value = Now()
                objSW.DefField("UpdatedOn").Changed = True
                objSW.DefField("UpdatedBy").Value = Trim(strUserID)
                objSW.DefField("UpdatedBy").Changed = True

                Dim blnValidate As Boolean = False
                Dim blnSuccessful As Boolean = False

                ' ValidateOrders checks the whole record in EDIT mode. On failure, its messages
                ' are read back from sys.m_strErrors for the exception text.
                blnValidate = ValidateOrders(sys, True, True, String.Empty, objSW, "EDIT")

                ' Now do the update if validation is successful
                If blnValidate Then
                    ' The before-save hook runs before ResultsMobileUpdate, and the after-save
                    ' hook runs after it even when the update returns False. Only after both hooks
                    ' does a False result raise "Failed To Update Invoice".
                    SWJustBeforeSave(sys, 62, objSW, "EDIT")
                    blnSuccessful = ResultsMobileUpdate(sys, objSW, 62)
                    SWJustAfterSave(sys, 62, objSW, "EDIT")
                Else
                    Throw New ArgumentException("Validation Error - " & sys.m_strErrors)
                End If


                If blnSuccessful Then
                    UpdateInvoice = "Invoice successfully updated."
                Else
                    Throw New DataException("Failed To Update Invoice")
                End If
            End If
        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString)
            ' Errors raised inside the Try block, including the validation failure, are wrapped
            ' here. For example, a rule failure reaches the client as "Failed to Update Invoice.
            ' Validation Error - ...".
            Throw New Exception("Failed to Update Invoice.  " & ex.Message)
        End Try

        Return UpdateInvoice
    End Function

    ''' <summary>
    ''' Returns the invoice header together with its lookup lists, detail lines and addresses, as
    ''' the XML of one DataSet. One batched query returns four result sets in this order: the header
    ''' joined to its contact, the invoice terms, the detail lines and the invoice classes. Bill-to
    ''' and ship-to address tables are then merged in.
    ''' </summary>
    <ScriptMethod(ResponseFormat:=ResponseFormat.Xml)>
    <WebMethod()>
    Public Shared Function GetInvoiceDetails(userString As String, invoiceID As Integer) As String
        Dim sys As New clsSystem
        Dim strError As String = String.Empty

        If (Not SetSysMobile(userString, sys, strError)) Or (sys.objSecurity Is Nothing) Then
            Throw New UnauthorizedAccessException(strError)
        End If

        Try
            Dim strXML As String = String.Empty
            Dim sbSQL As New Text.StringBuilder

            ' InvoiceDate is converted with SQL Server style 101 (mm/dd/yyyy). TaxRate is
            ' formatted by STR to three decimals in a ten-character field; for example, 0.0825
            ' becomes "     0.083".
            sbSQL.Append("SELECT Results_Orders.InvoiceID, Results_Contacts.ContactID, Results_Contacts.DisplayName, Results_Contacts.CompanyName, Results_Contacts.AddressLine1, Results_Contacts.AddressLine2, Results_Contacts.CityStateZip, Results_Contacts.Country")
            sbSQL.Append(", Results_Orders.BillToAssociateID, Results_Orders.ShipToAssociateID, Convert(varchar,Results_Orders.InvoiceDate, 101 ) as InvoiceDate, Results_Orders.SalesRep, Results_Orders.Term, Results_Orders.ClassCode")
            sbSQL.Append(", Results_Orders.TotalWeight, Results_Orders.ShipVia, Results_Orders.FOB, STR(Results_Orders.TaxRate,10,3) as TaxRate, Results_Orders.Remarks, Results_Orders.Notes, Results_Orders.PurchaseOrder, Results_Orders.CategoryCode ")

            ' Employees also get the discount rate and the money totals. Non-employees get the
            ' header without these columns.
            If sys.objSecurity.IsEmployee Then
                sbSQL.Append(", STR(Results_Orders.DiscountRate,10,3) as DiscountRate, Results_Orders.InvoiceAmount, Results_Orders.TaxAmount, Results_Orders.TaxableAmount ")
            End If
            sbSQL.Append(" FROM Results_Orders")
            sbSQL.Append(" LEFT JOIN Results_Contacts ON Results_Orders.ContactID = Results_Contacts.ContactID")
            sbSQL.Append(" WHERE InvoiceID = " & invoiceID)
            ' The statements are separated only by spaces, so they run as one batch and each
            ' SELECT adds its own table to the DataSet.
            sbSQL.Append(" SELECT Code, Description from Lookup_InvoiceTerms ")
            ' Detail lines are ordered by PrintSequence. Non-employees get no unit or total price
            ' columns, matching the header rule above.
            If sys.objSecurity.IsEmployee Then
                sbSQL.Append(" Select OrdersDetailID, Description, QTYOrdered, UnitPrice, TotalPrice From Results_OrdersDetail Where InvoiceID = " & invoiceID & " ORDER BY PrintSequence")
            Else
                sbSQL.Append(" Select OrdersDetailID, Description, QTYOrdered From Results_OrdersDetail Where InvoiceID = " & invoiceID & " ORDER BY PrintSequence")
            End If
            sbSQL.Append(" SELECT ClassCode, ClassDescription From Lookup_Class ")

            Dim dsInvoice As New DataSet
            Dim dsAssociates_BillTo As New DataSet
            Dim dsAssociates_ShipTo As New DataSet

            ' If the batch cannot be opened, "No Records" is thrown. The catch below wraps it with
            ' the "Failed To Get Invoice." prefix.
            If sys.objCommonDB.OpenDataSet(sbSQL.ToString, dsInvoice, "Invoice") Then
                Dim intContactID As Integer = 0
                Dim intBillToAssociateID As Integer = 0
                Dim intShipToAssociateID As Integer = 0
                Dim intInvoiceID As Integer = 0
                Dim int_tmp As Integer
                Dim dtInvoice As DataTable = dsInvoice.Tables(0)

                ' Addresses are added only when exactly one header row came back. For an unknown
                ' invoiceID, the XML has no address tables. A NULL or non-numeric ID leaves its
                ' variable at 0.
                If dtInvoice IsNot Nothing AndAlso dtInvoice.Rows.Count = 1 Then
                    If Int32.TryParse(dtInvoice.Rows(0)("ContactID").ToString, int_tmp) Then intContactID = int_tmp
                    If Int32.TryParse(dtInvoice.Rows(0)("BillToAssociateID").ToString, int_tmp) Then intBillToAssociateID = int_tmp
                    If Int32.TryParse(dtInvoice.Rows(0)("ShipToAssociateID").ToString, int_tmp) Then intShipToAssociateID = int_tmp

                    Dim strSQL_BillTo As String
                    ' A positive associate ID reads that associate's address. Otherwise the
                    ' contact's own address is used. The merged table is named BillTo.
                    If intBillToAssociateID > 0 Then
                        strSQL_BillTo = "SELECT AssociateID, FullName, CompanyName, JobTitle, AddressLine1, AddressLine2, CityStateZip as CityStateZip, Country FROM Results_ContactAssociates WHERE AssociateID = " & intBillToAssociateID
                    Else
                        strSQL_BillTo = "SELECT ContactID, FullName, CompanyName, JobTitle, AddressLine1, AddressLine2, CityStateZip as CityStateZip, Country FROM Results_Contacts WHERE ContactID = " & intContactID
                    End If
                    If sys.objCommonDB.OpenDataSet(strSQL_BillTo, dsAssociates_BillTo, "BillTo") Then
                        dsInvoice.Merge(dsAssociates_BillTo)
                    End If

                    ' A ShipTo table is added only when the two IDs differ. For example, IDs 0 and
                    ' 15 produce a BillTo table from the contact and a ShipTo table from associate
                    ' 15. When both are 0, there is only a BillTo table, and the client has to
                    ' treat it as the ship-to address too.
                    If intShipToAssociateID <> intBillToAssociateID Then
                        Dim strSQL_ShipTo As String
                        If intShipToAssociateID > 0 Then
                            strSQL_ShipTo = "SELECT AssociateID, FullName, CompanyName, JobTitle, AddressLine1, AddressLine2, CityStateZip as CityStateZip, Country FROM Results_ContactAssociates WHERE AssociateID = " & intShipToAssociateID
                        Else
                            strSQL_ShipTo = "SELECT ContactID, FullName, CompanyName, JobTitle, AddressLine1, AddressLine2, CityStateZip as CityStateZip, Country FROM Results_Contacts WHERE ContactID = " & intContactID
                        End If
                        If sys.objCommonDB.OpenDataSet(strSQL_ShipTo, dsAssociates_ShipTo, "ShipTo") Then
                            dsInvoice.Merge(dsAssociates_ShipTo)
                        End If
                    End If
                End If

                ' The DataSet XML is loaded into an XmlDocument and read back as OuterXml. The
                ' result is returned as a string.
                Dim xDoc As New XmlDocument
                xDoc.LoadXml(dsInvoice.GetXml)
                strXML = xDoc.OuterXml
            Else
                Throw New DataException("No Records - GetInvoiceDetails")
            End If

            GetInvoiceDetails = strXML
        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString)
            Throw New Exception("Failed To Get Invoice.  " & ex.Message)
        End Try

        Return GetInvoiceDetails
    End Function

    ''' <summary>
    ''' Points the invoice's bill-to address at associateID and stamps UpdatedBy and UpdatedOn with
    ''' the server time. The invoiceID passed in is echoed back as the result. An associateID of 0
    ''' makes GetInvoiceDetails fall back to the contact's own address. SetShipTo below does the
    ''' same for the ship-to column.
    ''' </summary>
    <WebMethod()>
    <ScriptMethod(ResponseFormat:=ResponseFormat.Json)>
    Public Shared Function SetBillTo(userString As String, invoiceID As Integer, associateID As Integer) As String
        Dim sys As New clsSystem
        Dim strError As String = String.Empty

        If (Not SetSysMobile(userString, sys, strError)) Or (sys.objSecurity Is Nothing) Then
            Throw New UnauthorizedAccessException(strError)
        End If

        Try
            Dim strUserID As String = String.Empty
            Dim strSecurityKey As String = String.Empty
            Dim strSystemID As String = String.Empty
            UnFormatUserString(userString, strUserID, strSecurityKey, strSystemID)

            Dim strSQL As String = "UPDATE Results_Orders SET BillToAssociateID = " & associateID & ", UpdatedBy='" & sqlEncode(strUserID) & "', UpdatedOn = GETDATE() WHERE invoiceID = " & invoiceID

            sys.objCommonDB.ExecuteSQL(strSQL)

            SetBillTo = invoiceID
        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString)
            Throw New Exception("Failed to SetBillTo.  " & ex.Message)
        End Try

        Return SetBillTo
    End Function

    <ScriptMethod(ResponseFormat:=ResponseFormat.Json)>
    <WebMethod()>
    Public Shared Function SetShipTo(userString As String, invoiceID As Integer, associateID As Integer) As String
        Dim sys As New clsSystem
        Dim strError As String = String.Empty

        If (Not SetSysMobile(userString, sys, strError)) Or (sys.objSecurity Is Nothing) Then
            Throw New UnauthorizedAccessException(strError)
        End If

        Try
            Dim strUserID As String = String.Empty
            Dim strSecurityKey As String = String.Empty
            Dim strSystemID As String = String.Empty
            UnFormatUserString(userString, strUserID, strSecurityKey, strSystemID)

            Dim strSQL As String = "UPDATE Results_Orders SET ShipToAssociateID = " & associateID & ", UpdatedBy='" & sqlEncode(strUserID) & "', UpdatedOn = GETDATE() WHERE invoiceID = " & invoiceID

            sys.objCommonDB.ExecuteSQL(strSQL)

            SetShipTo = invoiceID
        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString)
            Throw New Exception("Failed to SetShipTo.  " & ex.Message)
        End Try

        Return SetShipTo
    End Function

    ''' <summary>
    ''' Sets the invoice's CategoryCode from the project whose ProjectID matches. If no project
    ''' matches, the scalar subquery yields NULL, so CategoryCode becomes NULL. The invoiceID is
    ''' echoed back as the result.
    ''' </summary>
    <WebMethod()>
    <ScriptMethod(ResponseFormat:=ResponseFormat.Json)>
    Public Shared Function SetProjOpp(userString As String, invoiceID As Integer, projectID As Integer) As String
        Dim sys As New clsSystem
        Dim strError As String = String.Empty

        If (Not SetSysMobile(userString, sys, strError)) Or (sys.objSecurity Is Nothing) Then
            Throw New UnauthorizedAccessException(strError)
        End If

        Try
            Dim strUserID As String = String.Empty
            Dim strSecurityKey As String = String.Empty
            Dim strSystemID As String = String.Empty
            UnFormatUserString(userString, strUserID, strSecurityKey, strSystemID)

            Dim strSQL As String = "UPDATE Results_Orders SET CategoryCode = (SELECT code FROM Results_Projects WHERE ProjectID = " & projectID & "), UpdatedBy='" & sqlEncode(strUserID) & "', UpdatedOn = GETDATE() WHERE invoiceID = " & invoiceID

            sys.objCommonDB.ExecuteSQL(strSQL)

            SetProjOpp = invoiceID
        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString)
            Throw New Exception("Failed to SetProjOpp.  " & ex.Message)
        End Try

        Return SetProjOpp
    End Function

    <WebMethod()>
    <ScriptMethod(ResponseFormat:=ResponseFormat.Json)>
    Public Shared Function SetSalesRep(userString As String, invoiceID As Integer, ByVal salesRepID As String) As String
        Dim sys As New clsSystem
        Dim strError As String = String.Empty

        If (Not SetSysMobile(userString, sys, strError)) Or (sys.objSecurity Is Nothing) Then
            Throw New UnauthorizedAccessException(strError)
        End If

        Try
            ' The sales rep ID is decoded and trimmed first, then passed through sqlEncode before
            ' being placed inside the quoted literal.
            salesRepID = HttpUtility.UrlDecode(salesRepID).Trim
            salesRepID = sqlEncode(salesRepID)

            Dim strUserID As String = String.Empty
            Dim strSecurityKey As String = String.Empty
            Dim strSystemID As String = String.Empty
            UnFormatUserString(userString, strUserID, strSecurityKey, strSystemID)

            Dim strSQL As String = "UPDATE Results_Orders SET SalesRep = '" & salesRepID & "', UpdatedBy='" & sqlEncode(strUserID) & "', UpdatedOn = GETDATE() WHERE invoiceID = " & invoiceID

            sys.objCommonDB.ExecuteSQL(strSQL)

            SetSalesRep = invoiceID
        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString)
            Throw New Exception("Failed to SetSalesRep.  " & ex.Message)
        End Try

        Return SetSalesRep
    End Function

    ''' <summary>
    ''' Adds one unit of the product with the given code to the invoice through
    ''' AddDetailLineItemToInvoice. It returns the new detail line ID that the library returns, as a
    ''' string.
    ''' </summary>
    <ScriptMethod(ResponseFormat:=ResponseFormat.Json)>
    <WebMethod()>
    Public Shared Function AddProductItem(userString As String, invoiceID As Integer, productCode As String) As String
        Dim sys As New clsSystem
        Dim strError As String = String.Empty

        If (Not SetSysMobile(userString, sys, strError)) Or (sys.objSecurity Is Nothing) Then
            Throw New UnauthorizedAccessException(strError)
        End If

        Try
            Dim intInvoiceDetailID As Integer = 0

            productCode = HttpUtility.UrlDecode(productCode).Trim
            intInvoiceDetailID = Lib_SW_Results.AddDetailLineItemToInvoice(sys, productCode, invoiceID, 1)

            AddProductItem = intInvoiceDetailID
        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString)
            Throw New Exception("Failed To Add Product Item.  " & ex.Message)
        End Try

        Return AddProductItem
    End Function

    <ScriptMethod(ResponseFormat:=ResponseFormat.Json)>
    <WebMethod()>
    Public Shared Function DeleteInvoice(userString As String, invoiceID As Integer) As Boolean
        Dim blnStatus As Boolean = False

        Return blnStatus
    End Function

    ''' <summary>
    ''' Deletes one document row and, for documents stored on disk, its file. The caller must have
    ''' non-read-only access to screen 410; a read-only user gets an exception.
    ''' </summary>
    <WebMethod()>
    <ScriptMethod(ResponseFormat:=ResponseFormat.Json)>
    Public Shared Function DeleteInvoiceDocument(userString As String, documentID As Integer) As Boolean
        Dim sys As New clsSystem
        Dim strError As String = String.Empty

        If (Not SetSysMobile(userString, sys, strError)) Or (sys.objSecurity Is Nothing) Then
            Throw New UnauthorizedAccessException(strError)
        End If


        Dim blnReadOnly As Boolean
        If sys.objSecurity.ValidUser(410, blnReadOnly) Then
            If blnReadOnly Then
                Throw New Exception("Read Only access is assigned")
            End If
        Else
            Throw New UnauthorizedAccessException("Access denied")
        End If


        Try
            Dim rs_documents As New DataSet
            Dim strTarget As String = String.Empty
            Dim strPath As String = String.Empty

            ' Location and LocationType are read before the row is deleted, because the row is the
            ' only source of the file path. If no single row matches, strTarget stays empty and no
            ' file is touched, but the DELETE still runs.
            Dim strSQL As String = "SELECT * FROM Results_Documents WHERE DocumentID = " & documentID
            If sys.objCommonDB.OpenDataSet(strSQL.ToString, rs_documents, "Document") Then
                Dim dtProperties As DataTable = rs_documents.Tables(0)

                If dtProperties IsNot Nothing AndAlso dtProperties.Rows.Count = 1 Then
                    strPath = dtProperties.Rows(0)("Location").ToString
                    strTarget = dtProperties.Rows(0)("LocationType").ToString
                End If
            End If

            strSQL = "DELETE FROM Results_Documents WHERE DocumentID = " & documentID
            sys.objCommonDB.ExecuteSQL(strSQL)

            ' Only documents with LocationType "D" have a file removed. The stored Location is
            ' combined with the DIR_ATTACHMENTS setting. Path.Combine returns the Location
            ' unchanged if it is already a rooted path, and File.Delete does not fail when the
            ' file is already gone.
            If String.Equals(strTarget, "D") Then
                Dim strFileName As String = IO.Path.Combine(CType(sys.Value("DIR_ATTACHMENTS"), String), strPath)
                System.IO.File.Delete(strFileName)
            End If

            DeleteInvoiceDocument = True
        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString)
            Throw New Exception("Failed To Delete Document.  " & ex.Message)
        End Try

        Return DeleteInvoiceDocument
    End Function

    ''' <summary>
    ''' Replaces a document's description with the decoded, trimmed text and stamps who updated it
    ''' and when. It returns True unless the update throws.
    ''' </summary>
    <ScriptMethod(ResponseFormat:=ResponseFormat.Json)>
    <WebMethod()>
    Public Shared Function UpdateInvoiceDocument(userString As String, documentID As Integer, documentDesc As String) As Boolean
        Dim sys As New clsSystem
        Dim strError As String = String.Empty

        If (Not SetSysMobile(userString, sys, strError)) Or (sys.objSecurity Is Nothing) Then
            Throw New UnauthorizedAccessException(strError)
        End If

        Try
            documentDesc = HttpUtility.UrlDecode(documentDesc).Trim

            Dim strUserID As String = String.Empty
            Dim strSecurityKey As String = String.Empty
            Dim strSystemID As String = String.Empty
            UnFormatUserString(userString, strUserID, strSecurityKey, strSystemID)

            Dim strSQL As String = "UPDATE Results_Documents SET Description = '" & sqlEncode(documentDesc) & "', UpdatedBy='" & sqlEncode(strUserID) & "', UpdatedOn = GETDATE() WHERE documentID = " & documentID

            sys.objCommonDB.ExecuteSQL(strSQL)

            UpdateInvoiceDocument = True
        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString)
            Throw New Exception("Failed to UpdateInvoiceDocument.  " & ex.Message)
        End Try

        Return UpdateInvoiceDocument
    End Function

    ''' <summary>
    ''' Lists the invoice's documents, except signatures, as DataSet XML. A FilePath column is added
    ''' so the client can open each file through a URL. The record restrictions returned for 66 are
    ''' ANDed into the WHERE clause. If the query cannot be opened, an empty string is returned
    ''' instead of an error.
    ''' </summary>
    <ScriptMethod(ResponseFormat:=ResponseFormat.Xml)>
    <WebMethod()>
    Public Shared Function GetDocuments(userString As String, invoiceID As Integer) As String
        Dim sys As New clsSystem
        Dim strError As String = String.Empty

        If (Not SetSysMobile(userString, sys, strError)) Or (sys.objSecurity Is Nothing) Then
            Throw New UnauthorizedAccessException(strError)
        End If

        Try
            Dim strXML As String = String.Empty
            Dim sbSQL As New Text.StringBuilder

            sbSQL.Append("Select DocumentID, DocumentType, Description, Location, LocationType, Owner")
            sbSQL.Append(" FROM Results_Documents")
            sbSQL.Append(" WHERE InvoiceID = " & invoiceID)
            sbSQL.Append(" AND DocumentType <> 'SIGNATURE' ")

            Dim strRecordRestriction As String = String.Empty
            strRecordRestriction = GetRecordRestrictions(sys, 66, "", "")
            If strRecordRestriction.Length > 0 Then sbSQL.Append(" AND " & strRecordRestriction)
            Dim rs As New System.Data.DataSet
            If sys.objCommonDB.OpenDataSet(sbSQL.ToString, rs, "Documents") Then

                Dim dtDocuments As DataTable = rs.Tables(0)
                ' FilePath is a new column that exists only in the returned DataSet, not in
                ' Results_Documents.
                Dim colFilePath As DataColumn = dtDocuments.Columns.Add("FilePath", Type.GetType("System.String"))
                Dim strDocumentType As String
                Dim strLocationType As String
                Dim strLocation As String
                Dim strActualLocation As String

                For Each row As DataRow In dtDocuments.Rows

                    strDocumentType = row("DocumentType")
                    strLocationType = row("LocationType")
                    strLocation = row("Location")
                    ' Only the returned Location column gets forward slashes. strLocation keeps
                    ' the original backslashes, which the DIR_ATTACHMENTS replacement below
                    ' depends on.
                    row("Location") = strLocation.Replace("\", "/")

                    ' Documents of location types W, S and D get a real link. Any other type is
                    ' pointed at InaccessibleDocument.htm.
                    If strLocationType = "W" Or strLocationType = "S" Or strLocationType = "D" Then
                        ' A location that already starts with http (this also matches https) is
                        ' used as the link as it is.
                        If Left(strLocation, 4).ToUpper = "HTTP" Then
                            row("FilePath") = strLocation
                        Else
                            ' Strips the attachments root and turns the rest into a URL path. For
                            ' example, with DIR_ATTACHMENTS "X:\Attach\" and Location
                            ' "X:\Attach\I12\pic.jpg", this gives "I12/pic.jpg", which is appended
                            ' after "/_Attachments/".
                            strActualLocation = strLocation.Replace(CStr(sys.Value("DIR_ATTACHMENTS")), "")
                            strActualLocation = strActualLocation.Replace("\", "/")
                            ' The URL is rebuilt from the current request's scheme, host,
                            ' SERVER_PORT and application path. The port is always written
                            ' explicitly, for example ":443" for https.
                            row("FilePath") = System.Web.HttpContext.Current.Request.Url.Scheme & System.Uri.SchemeDelimiter & System.Web.HttpContext.Current.Request.Url.Host & ":" & System.Web.HttpContext.Current.Request.ServerVariables("SERVER_PORT") & System.Web.HttpContext.Current.Request.ApplicationPath & "//_Attachments/" & strActualLocation
                        End If
                    Else
                        row("FilePath") = System.Web.HttpContext.Current.Request.Url.Scheme & System.Uri.SchemeDelimiter & System.Web.HttpContext.Current.Request.Url.Host & ":" & System.Web.HttpContext.Current.Request.ServerVariables("SERVER_PORT") & System.Web.HttpContext.Current.Request.ApplicationPath & "/InaccessibleDocument.htm"
                    End If
                Next

                Dim xDoc As New XmlDocument
                xDoc.LoadXml(rs.GetXml)
                strXML = xDoc.OuterXml
            End If

            GetDocuments = strXML
        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString)
            Throw New Exception("Failed To Get Documents.  " & ex.Message)
        End Try

        Return GetDocuments
    End Function

    ''' <summary>
    ''' Returns four tables as one DataSet XML: the invoice reports not hidden from the list, the
    ''' default email subject and body from system configuration, the invoice contact's email
    ''' (EmailTo) and the current user's email (EmailFrom). The client uses these to fill its print
    ''' and email form.
    ''' </summary>
    <ScriptMethod(ResponseFormat:=ResponseFormat.Xml)>
    <WebMethod()>
    Public Shared Function GetReports(userString As String, invoiceID As Integer) As String
        Dim sys As New clsSystem
        Dim strError As String = String.Empty

        If (Not SetSysMobile(userString, sys, strError)) Or (sys.objSecurity Is Nothing) Then
            Throw New UnauthorizedAccessException(strError)
        End If

        Try
            Dim strXML As String = String.Empty
            Dim objReports As New clsReports
            objReports.GetProperties()
            objReports.Sys = sys
            objReports.Sys.objCommonDB.ContinuousConnection = False


            Dim sbSQL As New Text.StringBuilder
            'Reports and Email Templates.
            sbSQL.Append(" SELECT ReportID, ReportName, ReportNumber, ReportDescription FROM Results_Reports ")
            ' A NULL HideReportFromList counts as 'N', so such reports are listed.
            sbSQL.Append(" WHERE Results_Reports.ReportModule = 'ORDERS-INVOICES' And ISNULL(HideReportFromList, 'N') = 'N'  ")

            sbSQL.Append(" SELECT InvoiceEmailSubject as [EmailSubject], InvoiceEmailBody as [EmailBody] FROM Results_SystemConfiguration")
            ' The LEFT OUTER JOIN still returns a row when the invoice has no matching contact,
            ' with EmailTo as NULL.
            sbSQL.Append(" SELECT Results_Contacts.Email as [EmailTo] FROM Results_Orders ")
            sbSQL.Append(" Left Outer Join Results_Contacts on Results_Contacts.ContactID = Results_Orders.ContactID ")
            sbSQL.Append(" WHERE Results_Orders.InvoiceID = " & invoiceID)
            sbSQL.Append(" SELECT EmailAddress as [EmailFrom] FROM SecUsers WHERE USERID = '" & sys.objSecurity.UserID & "' ")

            Dim rs As New System.Data.DataSet
            If sys.objCommonDB.OpenDataSet(sbSQL.ToString, rs, "Reports") Then
                Dim xDoc As New XmlDocument
                xDoc.LoadXml(rs.GetXml)
                strXML = xDoc.OuterXml
            End If

            GetReports = strXML
        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString)
            Throw New Exception("Failed To Get Reports.  " & ex.Message)
        End Try

        Return GetReports
    End Function

    ''' <summary>
    ''' Exports the chosen Crystal report for the invoice, attaches the exported file and sends it
    ''' with the decoded sender, recipient, subject and body. The SmtpClient is created with no
    ''' arguments, so its host and settings come from the application configuration.
    ''' </summary>
    <ScriptMethod(ResponseFormat:=ResponseFormat.Json)>
    <WebMethod()>
    Public Shared Function EmailInvoice(userString As String, invoiceID As Integer, reportName As String, emailFrom As String, emailTo As String, emailSubject As String, emailBody As String) As String
        Dim sys As New clsSystem
        Dim strError As String = String.Empty

        If (Not SetSysMobile(userString, sys, strError)) Or (sys.objSecurity Is Nothing) Then
            Throw New UnauthorizedAccessException(strError)
        End If

        Dim objSmtpClient As New System.Net.Mail.SmtpClient
        Dim objMailMessage As New System.Net.Mail.MailMessage

        Try
            ' Handle non english characters
            reportName = HttpUtility.UrlDecode(reportName).Trim
            emailFrom = HttpUtility.UrlDecode(emailFrom).Trim
            emailTo = HttpUtility.UrlDecode(emailTo).Trim
            emailSubject = HttpUtility.UrlDecode(emailSubject).Trim
            emailBody = HttpUtility.UrlDecode(emailBody).Trim

            ' Set Mail From
            If Not String.IsNullOrEmpty(emailFrom) Then
                ' MailAddress throws on a malformed address. That exception is caught below, and
                ' only its HTML-encoded message is returned to the client.
                Dim from As New System.Net.Mail.MailAddress(emailFrom)
                objMailMessage.From = from
            End If

            ' Set Mail To
            If Not String.IsNullOrEmpty(emailTo) Then
                ' Only one recipient is added. The whole emailTo text is parsed as a single
                ' address.
                Dim recipient As New System.Net.Mail.MailAddress(emailTo)
                objMailMessage.To.Add(recipient)
            End If

            objMailMessage.Subject = emailSubject
            objMailMessage.Body = emailBody

            ' Set Attachment
            Dim lngModuleNumber As Long = Convert.ToInt32(System.Configuration.ConfigurationManager.AppSettings("Invoices").ToString)
            Dim strModule = "Invoice"
            ' The record selection formula limits the report to this invoice; for example, invoice
            ' 57 gives "{Results_Orders.InvoiceID}= 57". GetRecordRestrictionsCrystal then merges
            ' in the user's record restrictions for the module number read from the Invoices app
            ' setting.
            Dim strCriteria = "{Results_Orders.InvoiceID}= " & invoiceID
            Dim strSubReportCriteria As String = String.Empty

            ' Set record restriction criteria to pass to crystal
            strSubReportCriteria = GetRecordRestrictionsCrystal(sys, lngModuleNumber, strCriteria)

            Dim objReport As New ReportDocument
            Dim clsReport As New clsReport(objReport)
            Dim FilePath As String = String.Empty
            ' ExportReport writes the report to a file and returns its path. That path is then
            ' attached to the message.
            FilePath = clsReport.ExportReport(sys, strModule, invoiceID, reportName, strSubReportCriteria)

            Dim attachment As New System.Net.Mail.Attachment(FilePath)
            objMailMessage.Attachments.Add(attachment)

            objSmtpClient.Send(objMailMessage)
            EmailInvoice = "Email Sent"
        Catch argEx As ArgumentException
            ' Argument and format errors, such as a bad email address, are rethrown with only
            ' their HTML-encoded message. All other failures get the "Failed To Email Invoice."
            ' prefix.
            ErrorLog.WriteEvent(argEx.Source, argEx.Message, argEx.StackTrace, argEx.GetBaseException.ToString)
            Throw New Exception(HttpUtility.HtmlEncode(argEx.Message))
        Catch FormatEx As FormatException
            ErrorLog.WriteEvent(FormatEx.Source, FormatEx.Message, FormatEx.StackTrace, FormatEx.GetBaseException.ToString)
            Throw New Exception(HttpUtility.HtmlEncode(FormatEx.Message))
        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString)
            Throw New Exception("Failed To Email Invoice.  " & ex.Message)
        Finally
            ' The Finally block disposes the attachments first, which releases the exported file,
            ' then the message and the client. This happens whether or not sending succeeded.
            objMailMessage.Attachments.Dispose()
            objMailMessage.Dispose()
            objSmtpClient.Dispose()
        End Try

        Return EmailInvoice
    End Function

    ''' <summary>
    ''' Exports the chosen report for the invoice the same way as EmailInvoice. It returns a web URL
    ''' to the exported file instead of sending it.
    ''' </summary>
    <WebMethod()>
    <ScriptMethod(ResponseFormat:=ResponseFormat.Json)>
    Public Shared Function PrintInvoice(userString As String, invoiceID As Integer, reportName As String) As String
        Dim sys As New clsSystem
        Dim strError As String = String.Empty

        If (Not SetSysMobile(userString, sys, strError)) Or (sys.objSecurity Is Nothing) Then
            Throw New UnauthorizedAccessException(strError)
        End If

        Try
            ' Handle non english characters
            reportName = HttpUtility.UrlDecode(reportName).Trim
            Dim lngModuleNumber As Long = Convert.ToInt32(System.Configuration.ConfigurationManager.AppSettings("Invoices").ToString)
            ' The selection formula and restriction criteria are built exactly as in EmailInvoice,
            ' so both methods produce the same report content.
            Dim strCriteria = "{Results_Orders.InvoiceID}= " & invoiceID
            Dim strSubReportCriteria As String = String.Empty

            ' Set record restriction criteria to pass to crystal
            strSubReportCriteria = GetRecordRestrictionsCrystal(sys, lngModuleNumber, strCriteria)

            Dim objReport As New ReportDocument
            Dim clsReport As New clsReport(objReport)
            Dim FilePath As String = String.Empty
            FilePath = clsReport.ExportReport(sys, "Invoice", invoiceID, reportName, strSubReportCriteria)
            ' Only the file name is kept from the export path. The folder part of the URL is
            ' rebuilt as _Attachments/I plus the invoiceID, so the link resolves only if
            ' ExportReport wrote the file into that folder.
            Dim pdfFilename As String = IO.Path.GetFileName(FilePath)
            Dim pdfWebPath As String = System.Web.HttpContext.Current.Request.Url.Scheme & System.Uri.SchemeDelimiter & System.Web.HttpContext.Current.Request.Url.Host & ":" & System.Web.HttpContext.Current.Request.ServerVariables("SERVER_PORT") & System.Web.HttpContext.Current.Request.ApplicationPath & "//_Attachments/I" & invoiceID & "/" & pdfFilename
            PrintInvoice = pdfWebPath
        Catch argEx As ArgumentException
            ErrorLog.WriteEvent(argEx.Source, argEx.Message, argEx.StackTrace, argEx.GetBaseException.ToString)
            Throw New Exception(HttpUtility.HtmlEncode(argEx.Message))
        Catch FormatEx As FormatException
            ErrorLog.WriteEvent(FormatEx.Source, FormatEx.Message, FormatEx.StackTrace, FormatEx.GetBaseException.ToString)
            Throw New Exception(HttpUtility.HtmlEncode(FormatEx.Message))
        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString)
            Throw New Exception("Failed To Get Invoice For Print.  " & ex.Message)
        End Try

        Return PrintInvoice
    End Function

End Class
