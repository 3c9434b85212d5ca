' Finishes an event registration once payment has been taken. On the first non-postback request it
' loads the event's settings row and writes the contact or associates, the invoice header and one
' detail line per product to the database. It then links the payment to them and sends HTML
' confirmation e-mails. Registration data arrives through Session values, and per-guest lists are
' loaded from disk files and cached in Session when absent. SetStyleSheetAndImage must run after
' InitializeCommonDB and before LoadMyControls or the mailers, because it fills the member fields
' holding contact types, class code, mail text and landing URL. A Session("State") marker limits
' the database writes and e-mails to one run per session, and the visitor is then forwarded to the
' landing URL by a timed refresh or by the Go button.
Imports System.Net.Mail
Imports System.Web

Partial Class Events_Events_Completed
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    ''' <summary>
    ''' Welcome text shown in lblWelcome; filled from the 'lblWelcome:' entry of the event style
    ''' sheet's custom text, and left empty when there is none.
    ''' </summary>
    Public EVENT_WELCOME As String = String.Empty
    Public GUEST_NUMBER As Integer
    Public g_intProdCellNo As Integer = 1
    Public g_intContCellNo As Integer = 2
    ''' <summary>
    ''' Created in Page_Init on the first request and again in CmdGo_Click on a postback, since page
    ''' fields do not survive between requests; every database call goes through its objCommonDB.
    ''' </summary>
    Public sys As CommonSystem.clsSystem = Nothing

    ''' <summary>
    ''' Most of these per-event settings are filled from the event row by SetStyleSheetAndImage;
    ''' until that runs they hold Nothing or False.
    ''' </summary>
    Dim m_ContactType_Main As String
    Dim m_ContactType_Secondary As String
    ''' <summary>
    ''' When True, guests 2 and up become associate rows linked to the main contact instead of
    ''' separate contacts.
    ''' </summary>
    Dim m_blnSecondaryAreAssociates As Boolean
    Dim m_Remarks_Main As String
    Dim m_Remarks_Secondary As String
    Dim m_ClassCode As String
    ''' <summary>
    ''' When True, each guest's display text is appended on a new line to that guest's invoice line
    ''' descriptions.
    ''' </summary>
    Dim m_blnAppendGuestToDescription As Boolean
    Dim m_strSendNotificationEMailsTo As String
    Dim m_strEMailSubject As String
    Dim m_strEMailPreamble As String
    Dim m_strEMailPostscript As String
    Dim m_strEMailFrom As String
    ''' <summary>
    ''' Where the visitor is sent afterwards; an empty value turns off the timed refresh.
    ''' </summary>
    Dim m_strLandingURL As String
    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        ' All setup and the registration writes run only on the first GET; a postback from CmdGo
        ' is handled in CmdGo_Click instead.
        If Not IsPostBack Then
            ' Instantiate the system object
            sys = New CommonSystem.clsSystem
            ' Connect to the database
            InitializeCommonDB()
            ' Must run before LoadMyControls and the mailers because it loads the event settings
            ' they read; its return value is not used here.
            Dim strCustomText As String = SetStyleSheetAndImage()
            ' A Nothing URL compares equal to "" in VB string comparison, so a missing event row
            ' also takes the Else branch.
            If m_strLandingURL <> "" Then
                ' The browser reloads to the landing page after 15 seconds without any click.
                Response.AddHeader("REFRESH", "15;URL=" & m_strLandingURL)
            Else
                CmdGo.ViewStateMode = Web.UI.ViewStateMode.Inherit
            End If
            ' After the first pass the session holds "InvCreate", so refreshing this page shows
            ' the confirmation again without creating duplicate contacts, invoices or e-mails.
            If Session("State") <> "InvCreate" Then
                Session("State") = "InvCreate"
                LoadMyControls()
                ' Up to two separate messages go out, one to the event's notification address and
                ' one to guest 1, both with the same body.
                If m_strSendNotificationEMailsTo <> "" Then
                    SendMailConfirmation(m_strSendNotificationEMailsTo)
                End If
                Dim strG1Email As String = GetGuest1EmailAddr()
                If strG1Email <> "" Then
                    SendMailConfirmation(strG1Email)
                End If
            End If
            If EVENT_WELCOME <> "" Then
                lblWelcome.Text = EVENT_WELCOME
            End If

            ' Set outside the guard so the number still shows on repeat visits in the same
            ' session.
            lblConfirmationNumber.Text = "Confirmation number: " & Session("AuthorizationCode")
        End If
    End Sub

    Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
    End Sub

    Protected Sub CmdGo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdGo.Click
        ' On a postback sys is Nothing because Page_Init skipped setup, so the event row is reread
        ' to obtain m_strLandingURL before redirecting.
        If sys Is Nothing Then
            sys = New CommonSystem.clsSystem
            InitializeCommonDB()
            SetStyleSheetAndImage()
        End If
        Dim strLandURL As String = m_strLandingURL
        Response.Redirect(strLandURL)
    End Sub

    ''' <summary>
    ''' Wires sys to the common database and a new security object, with the connection set
    ''' non-continuous; must run before any method that queries through sys.objCommonDB.
    ''' </summary>
    Public Sub InitializeCommonDB()
        ResultsCommon.SetCommonDBConnection(sys, sys.objCommonDB, sys.objRefCommonDB, False)
        sys.WebParent = Me
        sys.g_blnQueryBuilder = sys.LIC_OptionsPack
        sys.objSecurity = New CommonSystem.clsSecurity
        sys.objSecurity.objCommonDB = sys.objCommonDB
        sys.objCommonDB.ContinuousConnection = False
    End Sub
    ''' <summary>
    ''' Writes the whole registration in order: main contact, invoice header, guest 1's product
    ''' lines, then each further guest's person record and lines, an optional promo discount line,
    ''' and finally the payment link. lngPromoCodeDiscount starts at 0 and is passed ByRef as the
    ''' running print sequence, so lines number 10, 20, 30 and so on across all guests.
    ''' </summary>
    Public Sub LoadMyControls()
        Dim strQuery As String
        Dim strUserID As String = GetERPIniUserID(sys)

        ' Initialize our objSecurity object with the userID
        sys.objSecurity.ProperUserID = strUserID
        ' Set the display name configuration value.
        sys.Value("CFG_SetDefaultDisplayName") = "hiDMA"

        sys.ReadPersonalConfiguration()

        Dim v_intContactID As Integer
        Dim v_intInvoiceID As Integer

        Dim v_intGuestNo As Integer
        Dim lngPromoCodeDiscount As Integer
        ' A contact ID already in Session is reused; otherwise guest 1's data becomes a new
        ' contact.
        If NullZ(Session("ContactID")) > 0 Then
            v_intContactID = Val(Session("ContactID"))
        Else
            v_intContactID = CreateContact(1)
            FixData(v_intContactID, sys, "_EventRegistration_", "Nada")
        End If
        v_intInvoiceID = CreateInvoiceHeader(v_intContactID)
        CreateInvoiceDetailsForAGuest(1, v_intInvoiceID, v_intContactID, lngPromoCodeDiscount)
        ' For NoOfGuests of 1 or less the body never runs; for 3 guests it runs for guests 2 and
        ' 3.
        For v_intGuestNo = 2 To Val(Session("NoOfGuests"))
            If m_blnSecondaryAreAssociates Then
                CreateAssociate(v_intGuestNo, v_intContactID)
            Else
                ' The new contact's ID is discarded, so invoice lines still carry the main
                ' contact's ID.
                CreateContact(v_intGuestNo)
            End If
            CreateInvoiceDetailsForAGuest(v_intGuestNo, v_intInvoiceID, v_intContactID, lngPromoCodeDiscount)
        Next v_intGuestNo
        ' Guest number -1 tells CreateInvoiceDetailsForAGuest to build the discount line from
        ' Session rather than from a product list.
        If NullZ(Session("DiscountAmount")) <> 0 Then
            CreateInvoiceDetailsForAGuest(-1, v_intInvoiceID, v_intContactID, lngPromoCodeDiscount)
        End If
        UpdatePaymentRecord(Session("PaymentID"), v_intContactID, v_intInvoiceID)
    End Sub
    ''' <summary>
    ''' Reads the event row chosen by Session("EventCode") and stores its settings in the member
    ''' fields. It sets the page's style sheet link, event image and welcome text, and returns the
    ''' style sheet's .ReviewCustomText text, which is empty when no row matches.
    ''' </summary>
    Public Function SetStyleSheetAndImage() As String
        Dim strStyleSheet As String
        Dim rsCSS As DataSet = Nothing
        Dim strCSSFileName As String
        Dim strImageFileName As String
        Dim strSQL As String
        Dim strTemp As String
        Dim strLoadCustomText As String = ""

        ' Single quotes are doubled so an event code containing ' stays inside the SQL literal.
        strSQL = "Select * from Results_ERP_Events where EventCode = '" & Replace(CStr(Session("EventCode")), "'", "''") & "'"
        sys.objCommonDB.OpenDataSet(strSQL, rsCSS, "hi")
        ' With no matching row only the style link is blanked; every setting field keeps its
        ' default, which leaves the notification e-mail and the landing redirect off.
        If rsCSS.Tables(0).Rows.Count = 0 Then
            CType(Me.FindControl("FinalStyle"), Web.UI.HtmlControls.HtmlLink).Href = ""
        Else

            With rsCSS.Tables(0).Rows(0)
                strCSSFileName = NullB(.Item("CSSFileName"))
                m_ContactType_Main = NullB(.Item("ContactTypeMain"))
                m_ContactType_Secondary = NullB(.Item("ContactTypeSecondary"))
                ' Y/N flags ignore case: only "Y" or "y" gives True, and anything else, including
                ' empty, gives False.
                m_blnSecondaryAreAssociates = NullB(.Item("SecondaryAreAssocYN")).ToUpper = "Y"
                m_ClassCode = NullB(.Item("InvoiceClassCode"))
                m_blnAppendGuestToDescription = NullB(.Item("AppendGuestToDescrYN")).ToUpper = "Y"
                m_strSendNotificationEMailsTo = NullB(.Item("SendNotificationEMailsTo"))
                m_strEMailSubject = NullB(.Item("EMailSubject"))
                m_strEMailPreamble = NullB(.Item("EMailPreambleHTML"))
                m_strEMailPostscript = NullB(.Item("EMailPostscriptHTML"))
                m_strEMailFrom = NullB(.Item("EMailFrom"))
                m_strLandingURL = NullB(.Item("LandingURL"))
            End With

            If strCSSFileName <> "" Then
                If InStr(strCSSFileName, "\") = 0 And InStr(strCSSFileName, "/") = 0 Then   'in a logic sense (so far) it's UNC <> vbnullstring, but does not contain a / or \?
                    ' A bare file name such as blue.css becomes ../Events/StyleSheets/blue.css; a
                    ' value containing either slash is used as given.
                    strCSSFileName = "../Events/StyleSheets/" & strCSSFileName
                End If
            End If
            CType(Me.FindControl("FinalStyle"), Web.UI.HtmlControls.HtmlLink).Href = strCSSFileName
            strImageFileName = Trim(NullB(rsCSS.Tables(0).Rows(0)("ReviewImageFileName")))
            If strImageFileName <> "" Then
                ' Only a backslash keeps the value as given here, so both logo.png and
                ' img/logo.png get the ~/Events/Images/ prefix.
                If InStr(strImageFileName, "\") = 0 Then   'in a logic sense (so far) it's UNC <> vbnullstring, but does not contain a / or \?
                    strImageFileName = "~/Events/Images/" & strImageFileName
                End If
            End If
            ' An empty image name leaves the image control's URL unchanged.
            If strImageFileName <> "" Then
                CType(Me.FindControl("imgEvent"), Web.UI.WebControls.Image).ImageUrl = strImageFileName
            End If
            strStyleSheet = GetCustomTextFromCSS(strCSSFileName, ".ReviewCustomText")
            strLoadCustomText = strStyleSheet
            If strStyleSheet <> "" Then
                ' Takes the text after 'lblWelcome:' up to the end of that line, trimmed, as the
                ' welcome message.
                strTemp = Trim(TextBetween(strStyleSheet, "lblWelcome:", vbNewLine, False))
                If strTemp <> "" Then
                    EVENT_WELCOME = strTemp
                End If
            End If
        End If
        Return strLoadCustomText
    End Function
    ''' <summary>
    ''' Inserts one Results_Contacts row from a guest's stored form data and returns its new
    ''' ContactID. Guest 1 gets the main contact type and the others get the secondary type. An
    ''' insert error shows a message and is re-raised with the same number, source and description,
    ''' so the caller's registration stops.
    ''' </summary>
    Public Function CreateContact(ByVal GuestNo As Integer) As Integer
        Dim v_strAddr1 As String = ""
        Dim v_strAddr2 As String = ""
        Dim v_strCity As String = ""
        Dim v_strState As String = ""
        Dim v_strZip As String = ""
        Dim v_strCountry As String = ""
        Dim v_strWorkPhone As String = ""
        Dim v_strEmail As String = ""
        Dim strContactType As String
        Dim strInsertSQL As String = ""
        Dim strFirstName As String = ""
        Dim strLastName As String = ""
        Dim strRemarks As String

        Dim lstGuestData As SortedList
        Dim strGuestCellID As String
        Dim strAddr1 As String
        Dim strAddr2 As String
        Dim strCity As String
        Dim strCountry As String
        Dim strEmail As String
        Dim strFirst As String
        Dim strLast As String
        Dim strPhone As String
        Dim strState As String
        Dim strZip As String
        Dim intContactID As Integer
        Dim v_strGuestDataNameInSessionObj As String
        ' Trim turns the number into text, so guest 2 reads Session key GuestData_2_, loaded from
        ' GData_2.txt when it is not yet cached.
        v_strGuestDataNameInSessionObj = "GuestData_" & Trim(GuestNo) & "_"
        If Session(v_strGuestDataNameInSessionObj) Is Nothing Then
            Session(v_strGuestDataNameInSessionObj) = ReadListFromDisk("GData_" & Trim(GuestNo) & ".txt")
        End If
        lstGuestData = Session("GuestData_" & Trim(GuestNo) & "_")
        Dim strCurrentDateTime As String = SQLDate(sys.DBType, Now(), Now())
        ' Form values are keyed by the guest cell prefix plus the control ID, e.g. C2_txtFirstName
        ' for guest 2.
        strGuestCellID = "C" & Trim(GuestNo) & "_"
        strFirst = GuestDataFromList("txtFirstName", lstGuestData, strGuestCellID)
        strLast = GuestDataFromList("txtLastName", lstGuestData, strGuestCellID)
        strAddr1 = GuestDataFromList("txtAddr1", lstGuestData, strGuestCellID)
        strAddr2 = GuestDataFromList("txtAddr2", lstGuestData, strGuestCellID)
        strCity = GuestDataFromList("txtCity", lstGuestData, strGuestCellID)
        strState = GuestDataFromList("txtState", lstGuestData, strGuestCellID)
        strZip = GuestDataFromList("txtZip", lstGuestData, strGuestCellID)
        strCountry = GuestDataFromList("txtCountry", lstGuestData, strGuestCellID)
        strPhone = GuestDataFromList("txtPhone", lstGuestData, strGuestCellID)
        strEmail = GuestDataFromList("txtEmail", lstGuestData, strGuestCellID)
        If GuestNo = 1 Then
            strContactType = Me.m_ContactType_Main
            strRemarks = Me.m_Remarks_Main
        Else
            strContactType = Me.m_ContactType_Secondary
            strRemarks = Me.m_Remarks_Secondary
        End If
        ' The ID comes from NewSeqID before the insert and is written explicitly into ContactID.
        intContactID = NewSeqID(sys.objCommonDB, "Results_Contacts", "ContactID", "SeqNumbers", "Results_Contacts", False)

        strInsertSQL = "INSERT INTO Results_Contacts "
        strInsertSQL = strInsertSQL & " (ContactID, FirstName, LastName, AddressLine1, AddressLine2, City, State, ZipCode, Country, PhoneWork, Email, ContactType, Remarks, "
        strInsertSQL = strInsertSQL & " AddedBy, UpdatedBy, UpdatedOn, AddedOn)"
        ' Text values are quoted with single quotes doubled; remarks go through SQLString instead.
        strInsertSQL = strInsertSQL & " VALUES (" & intContactID & ", '" & Replace(strFirst, "'", "''") & "', '" & Replace(strLast, "'", "''") & "', '"
        strInsertSQL = strInsertSQL & Replace(strAddr1, "'", "''") & "', '" & Replace(strAddr2, "'", "''") & "', '" & Replace(strCity, "'", "''") & "', '" & Replace(strState, "'", "''") & "', '" & Replace(strZip, "'", "''") & "', '" & Replace(strCountry, "'", "''") & "', '" & Replace(strPhone, "'", "''") & "', '" & Replace(strEmail, "'", "''") & "', '" & Replace(strContactType, "'", "''") & "', "
        strInsertSQL = strInsertSQL & SQLString(strRemarks) & ", '_EventRegistration_', '_EventRegistration_'," & strCurrentDateTime & "," & strCurrentDateTime
        strInsertSQL = strInsertSQL & ")"
        ' The error handler covers only the insert; the label below is reached only on failure,
        ' because Return leaves first on success.
        On Error GoTo CannotadCont
        sys.objCommonDB.ExecuteSQL(strInsertSQL)
        On Error GoTo 0

        Return intContactID

CannotadCont:
        MesgBox("Unable to executel SQL: " & Err.Description)
        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Function
    ''' <summary>
    ''' Looks up one control's stored value for a guest by prefix plus control ID and returns the
    ''' text between its ^ markers, so a value stored as x^Leeds^ gives Leeds.
    ''' </summary>
    Public Function GuestDataFromList(ByVal strControlID As String, ByVal lstGuest As SortedList, ByVal strStart As String) As String
        Dim strTemp As String
        strTemp = lstGuest.Item(strStart & strControlID)
        GuestDataFromList = TextBetween(strTemp, "^", "^", False)
    End Function
    ''' <summary>
    ''' Follows the same data flow as CreateContact, but writes a Results_ContactAssociates row tied
    ''' to ContactID. The guest's type is stored as AssociateType, and the new AssociateID is
    ''' returned.
    ''' </summary>
    Public Function CreateAssociate(ByVal GuestNo As Integer, ByVal ContactID As Integer) As Integer
        Dim v_strAddr1 As String = ""
        Dim v_strAddr2 As String = ""
        Dim v_strCity As String = ""
        Dim v_strState As String = ""
        Dim v_strZip As String = ""
        Dim v_strCountry As String = ""
        Dim v_strWorkPhone As String = ""
        Dim v_strEmail As String = ""
        Dim strContactType As String
        Dim strInsertSQL As String
        Dim strCurrentDateTime As String = SQLDate(sys.DBType, Now(), Now())
        Dim strFirstName As String = ""
        Dim strLastName As String = ""
        Dim strRemarks As String

        Dim lstGuestData As SortedList
        Dim strGuestCellID As String
        Dim strAddr1 As String
        Dim strAddr2 As String
        Dim strCity As String
        Dim strCountry As String
        Dim strEmail As String
        Dim strFirst As String
        Dim strLast As String
        Dim strPhone As String
        Dim strState As String
        Dim strZip As String
        Dim intAssociateID As Integer
        Dim v_strGuestDataNameInSessionObj As String
        v_strGuestDataNameInSessionObj = "GuestData_" & Trim(GuestNo) & "_"
        If Session(v_strGuestDataNameInSessionObj) Is Nothing Then
            Session(v_strGuestDataNameInSessionObj) = ReadListFromDisk("GData_" & Trim(GuestNo) & ".txt")
        End If
        lstGuestData = Session("GuestData_" & Trim(GuestNo) & "_")
        intAssociateID = NewSeqID(sys.objCommonDB, "Results_ContactAssociates", "AssociateID", "SeqNumbers", "Results_ContactAssociates", False)
        strGuestCellID = "C" & Trim(GuestNo) & "_"
        strFirst = GuestDataFromList("txtFirstName", lstGuestData, strGuestCellID)
        strLast = GuestDataFromList("txtLastName", lstGuestData, strGuestCellID)
        strAddr1 = GuestDataFromList("txtAddr1", lstGuestData, strGuestCellID)
        strAddr2 = GuestDataFromList("txtAddr2", lstGuestData, strGuestCellID)
        strCity = GuestDataFromList("txtCity", lstGuestData, strGuestCellID)
        strState = GuestDataFromList("txtState", lstGuestData, strGuestCellID)
        strZip = GuestDataFromList("txtZip", lstGuestData, strGuestCellID)
        strCountry = GuestDataFromList("txtCountry", lstGuestData, strGuestCellID)
        strPhone = GuestDataFromList("txtPhone", lstGuestData, strGuestCellID)
        strEmail = GuestDataFromList("txtEmail", lstGuestData, strGuestCellID)
        If GuestNo = 1 Then
            strContactType = Me.m_ContactType_Main
            strRemarks = Me.m_Remarks_Main
        Else
            strContactType = Me.m_ContactType_Secondary
            strRemarks = Me.m_Remarks_Secondary
        End If

        strInsertSQL = "INSERT INTO Results_ContactAssociates "
        strInsertSQL = strInsertSQL & " (AssociateID, ContactID, FirstName, LastName, AddressLine1, AddressLine2, City, State, ZipCode, Country, PhoneWork, Email, AssociateType, Remarks, "
        strInsertSQL = strInsertSQL & " AddedBy, UpdatedBy, UpdatedOn, AddedOn, FullName, DisplayName)"
        strInsertSQL = strInsertSQL & " VALUES (" & intAssociateID & "," & ContactID & ",'" & Replace(strFirst, "'", "''") & "', '" & Replace(strLast, "'", "''") & "', '"
        strInsertSQL = strInsertSQL & Replace(strAddr1, "'", "''") & "', '" & Replace(strAddr2, "'", "''") & "', '" & Replace(strCity, "'", "''") & "', '" & Replace(strState, "'", "''") & "', '" & Replace(strZip, "'", "''") & "', '" & Replace(strCountry, "'", "''") & "', '" & Replace(strPhone, "'", "''") & "', '" & Replace(strEmail, "'", "''") & "', '" & Replace(strContactType, "'", "''") & "', "
        strInsertSQL = strInsertSQL & SQLString(strRemarks) & ", '_EventRegistration_', '_EventRegistration_'," & strCurrentDateTime & "," & strCurrentDateTime & ","
        ' FullName is first then last, and DisplayName is last, comma, first: Ann and Lee give
        ' 'Ann Lee' and 'Lee, Ann'.
        strInsertSQL = strInsertSQL & SQLString(strFirst & " " & strLast) & "," & SQLString(strLast & ", " & strFirst)
        strInsertSQL = strInsertSQL & ")"

        On Error GoTo CannotadCont
        sys.objCommonDB.ExecuteSQL(strInsertSQL)
        On Error GoTo 0
        ' Exit Function keeps the success path from falling into the error handler below.
        CreateAssociate = intAssociateID
        Exit Function
CannotadCont:
        MesgBox("CrAssoc Unable to executel SQL: " & Err.Description)
        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Function
    ''' <summary>
    ''' Inserts the Results_Orders header for the contact and returns its new InvoiceID, which every
    ''' detail line and the payment update then reference.
    ''' </summary>
    Public Function CreateInvoiceHeader(ByVal ContactID As Integer) As Integer

        ' The date-only value fills InvoiceDate; the date-time value fills the audit columns.
        Dim strDate As String = SQLDate(sys.DBType, Now(), Nothing)
        Dim strDateTime As String = SQLDate(sys.DBType, Now(), Now())
        Dim dblInvoiceAmount As Double
        Dim strInsertSQL As String
        Dim lngLocalInvoiceID As Integer
        Dim v_strClassCode As String

        ' Invoice and payment amounts are both Session FinalPrice with a balance of 0, recording
        ' the order as already paid under term RECEIPT; 150 gives InvoiceAmount 150, PaymentAmount
        ' 150 and BalanceDueAmount 0.
        dblInvoiceAmount = Session("FinalPrice")
        v_strClassCode = m_ClassCode

        'Insert header
        lngLocalInvoiceID = NewSeqID(sys.objCommonDB, "Results_Orders", "InvoiceID", "SeqNumbers", "Results_Orders", False)
        strInsertSQL = "INSERT INTO Results_Orders "
        strInsertSQL = strInsertSQL & "(ContactID, InvoiceID, InvoiceDate, Term, SalesRep, CategoryCode, ClassCode, TaxRate, DiscountRate, InvoiceAmount, PaymentAmount, BalanceDueAmount, "
        strInsertSQL = strInsertSQL & " AddedBy, UpdatedBy, UpdatedOn, AddedOn) VALUES "
        strInsertSQL = strInsertSQL & "(" & ContactID & "," & lngLocalInvoiceID & "," & strDate & ", 'RECEIPT', " &
            "'_EventRegistration_', "
        strInsertSQL = strInsertSQL & "'',"
        strInsertSQL = strInsertSQL & SQLString(v_strClassCode) & ", 0, 0, " & dblInvoiceAmount & ", " & dblInvoiceAmount & ", 0, '_EventRegistration_', '_EventRegistration_', " & strDateTime & ", " & strDateTime & ")"
        On Error GoTo CannotAddOrder
        sys.objCommonDB.ExecuteSQL(strInsertSQL)
        On Error GoTo 0
        Return lngLocalInvoiceID

CannotAddOrder:
        MesgBox("CIH SQL Error " & Err.Description & vbCrLf & strInsertSQL)
        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Function
    ''' <summary>
    ''' Writes one Results_OrdersDetail row per product entry for a guest, or a single promo
    ''' discount row when the guest number is -1. theSequence grows by 10 for each entry, including
    ''' skipped ones, so print order continues across calls.
    ''' </summary>
    Public Sub CreateInvoiceDetailsForAGuest(v_intGuestNo As Integer, v_intInvoiceID As Integer, v_intContactID As Integer, ByRef theSequence As Integer)
        ' purpose: store each product on the one invoice

        Dim strInsertSQL As String
        Dim strGuestCellID As String
        Dim lstProductsForGuest As SortedList
        Dim v_strProdCellContent As String
        Dim v_strProdCellID As String
        Dim lngProductPrice As Single
        Dim v_strProductNumber As String
        Dim v_intActivityID As Integer
        Dim v_intCategoryID As Integer
        Dim v_strCategoryCode As String
        Dim v_strClassCode As String
        Dim v_blnStockedItem As Boolean
        Dim v_strItemNumberForStockedItems As String
        Dim v_strDescription As String
        Dim v_strUnitOfMeasure As String
        Dim v_strItemWeight As String
        Dim v_intActualQty As Integer
        Dim v_strPrintDescriptionOnInvoice As String
        Dim v_strPrintDescriptionOnProgram As String
        Dim v_strPostingAccountNumber As String
        Dim v_strPurchasingAccountNumber As String
        Dim v_intQuantity As String
        Dim v_strSKU As String
        Dim v_strLocalJobNo As String
        Dim v_intLocalJobLineNumer As Integer
        Dim v_blnApplySalesTax As Boolean
        Dim strGuestDataNameInSessionObj As String
        Dim strGuestDisplay As String = ""
        Dim lstGuestDisplay As SortedList
        Dim strCurrentDate As String = SQLDate(sys.DBType, Now(), Nothing)
        Dim strCurrentDateTime As String = SQLDate(sys.DBType, Now(), Now())
        Dim v_strPriceDescription As String
        Dim blnLoadErrMsg As String
        Dim dblLineTotal As Single

        If v_intGuestNo <> -1 Then
            ' Guest products come from Session key Prod_N_, loaded from ProdA_N.txt when absent.
            strGuestDataNameInSessionObj = "Prod_" & Trim(v_intGuestNo) & "_"
            If Session(strGuestDataNameInSessionObj) Is Nothing Then
                Session(strGuestDataNameInSessionObj) = ReadListFromDisk("ProdA_" & Trim(v_intGuestNo) & ".txt")
            End If
            lstProductsForGuest = Session(strGuestDataNameInSessionObj)
            If m_blnAppendGuestToDescription Then
                'for mode: Need to retrieve guestDisplay value
                strGuestDataNameInSessionObj = "GuestDisplay_" & Trim(v_intGuestNo) & "_"
                If Session(strGuestDataNameInSessionObj) Is Nothing Then
                    Session(strGuestDataNameInSessionObj) = ReadListFromDisk("GDisp_" & Trim(v_intGuestNo) & ".txt")
                End If
                lstGuestDisplay = Session(strGuestDataNameInSessionObj)

                ' Only the first display entry is used; appending ^ lets a value with a single ^
                ' still yield the text after it, and the leading new line places it under the
                ' description.
                strGuestDisplay = vbNewLine & TextBetween(lstGuestDisplay.Values(0) & "^", "^", "^", False)
            End If
        Else
            ' the promo code discount 
            'creating a psuedo array so we have same processing logic after.
            v_strPriceDescription = Session("PromoCode") & "^1{-" & Session("DiscountAmount") & "}" & "Promo code " & Session("PromoCode") & " discount"
            lstProductsForGuest = New SortedList
            lstProductsForGuest.Add("whatever", v_strPriceDescription)
        End If

        ' SortedList values come in key order, which fixes the order of the lines and their
        ' sequence numbers.
        For Each v_strProdCellContent In lstProductsForGuest.Values
            ' this is comprised of ProductCode^Qty{Unit Price}Description 
            theSequence = theSequence + 10
            ' Prefixing a backtick lets the between-markers call pick up the code before the first
            ' ^.
            v_strProductNumber = TextBetween("`" & v_strProdCellContent, "`", "^", False)
            ' The number after ^ is stored as UnitPrice and the braced number as QtyOrdered, and
            ' their product rounded to 2 places becomes TotalPrice; for the SAVE example, 1 times
            ' -25 gives -25.
            lngProductPrice = Val(TextBetween(v_strProdCellContent, "^", "{", False))
            v_intQuantity = MyVal(TextBetween(v_strProdCellContent, "{", "}", False))
            dblLineTotal = Math.Round(lngProductPrice * CDbl(v_intQuantity), 2)
            ' Appending a backtick makes the description run from } to the end of the entry.
            v_strDescription = TextBetween(v_strProdCellContent & "`", "}", "`", False)
            v_strClassCode = Me.m_ClassCode
            ' Entries whose number after ^ is zero write no row, but they have already taken a
            ' sequence number.
            If lngProductPrice <> 0.0# Then
                v_intActivityID = NewSeqID(sys.objCommonDB, "Results_OrdersDetail", "OrdersDetailID", "SeqNumbers", "Results_OrdersDetails", False)
                strInsertSQL = "INSERT INTO Results_OrdersDetail "
                strInsertSQL = strInsertSQL & "   (OrdersDetailID, InvoiceID, ContactID, ActivityID, CategoryID, CategoryCode, ClassCode, ProductCode, PrintSequence, OrderedDate, Description, "
                strInsertSQL = strInsertSQL & " UnitofMeasure, TotalWeight, QtyOrdered, QtyShipped, DiscountRate, UnitPrice, CostAtPOS, TotalPrice, Taxable, TaxRate, TaxAmount, SalesRep, AddedOn, "
                strInsertSQL = strInsertSQL & " UpdatedBy, UpdatedOn, AddedBy) VALUES " & vbNewLine
                ' The description gets the guest display text appended when that mode is on, with
                ' single quotes doubled.
                strInsertSQL = strInsertSQL & "(" & v_intActivityID & "," & v_intInvoiceID & "," & v_intContactID & ", 0, 0, ''," & SQLString(v_strClassCode) & "," & SQLString(v_strProductNumber) & ", " & theSequence & ", " & strCurrentDate & ", '" & Replace(v_strDescription & strGuestDisplay, "'", "''") & "', " & "'', 0,"
                strInsertSQL = strInsertSQL & "  " & vbTab & vbTab & vbTab & vbTab & lngProductPrice & ", " & lngProductPrice & ", 0, " & v_intQuantity & ", 0, " & dblLineTotal & ", 'N', 0, 0, '_EventRegistration_', " & strCurrentDateTime & ", "
                strInsertSQL = strInsertSQL & "'_EventRegistration_', " & strCurrentDateTime & ", '_EventRegistration_')"
                On Error GoTo CannotAddOrder
                sys.objCommonDB.ExecuteSQL(strInsertSQL)
                On Error GoTo 0
            End If
        Next
        Exit Sub

CannotAddOrder:
        MesgBox("CID SQL Error " & Err.Description & vbCrLf & strInsertSQL)
        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Sub
    ''' <summary>
    ''' Points the payment row taken earlier at the new contact and invoice; the IDs are numbers, so
    ''' they go into the SQL unquoted.
    ''' </summary>
    Public Sub UpdatePaymentRecord(v_intPaymentID As Integer, v_intContactID As Integer, v_intInvoiceID As Integer)
        Dim v_strSQL As String
        v_strSQL = "Update Results_Payments SET "
        v_strSQL = v_strSQL & " ContactID = " & v_intContactID & ", InvoiceID = " & v_intInvoiceID
        v_strSQL = v_strSQL & " Where PaymentID = " & v_intPaymentID
        sys.objCommonDB.ExecuteSQL(v_strSQL)
    End Sub
    ''' <summary>
    ''' Sends one HTML confirmation to the given address, built from the event preamble, the
    ''' confirmation number, the saved review page and the postscript.
    ''' </summary>
    Public Sub SendMailConfirmation(v_strEMailTo As String)
        ' The default constructor takes host and credentials from the application's mail
        ' configuration.
        Dim m_MySMTPClient As System.Net.Mail.SmtpClient = New System.Net.Mail.SmtpClient
        Dim strBodyText As String
        Dim m_MyMailMessage As System.Net.Mail.MailMessage = New System.Net.Mail.MailMessage

        Dim v_strEMailMessage As String
        Dim v_strEMailFrom As String
        Dim strEMailTo As String
        Dim v_strEMailSubject As String
        Dim v_strReviewHTML As String
        Dim v_strConfirmationNumber As String
        v_strConfirmationNumber = "Confirmation number: " & Session("AuthorizationCode") & "<br />"
        v_strEMailFrom = m_strEMailFrom
        strEMailTo = v_strEMailTo
        v_strEMailSubject = m_strEMailSubject

        ' The review HTML is cached in Session from review.html, so a second message in the same
        ' request reuses it.
        If Session("ReviewHTML") Is Nothing Then
            Session("ReviewHTML") = ReadStringFromDisk("review.html")
        End If
        strBodyText = m_strEMailPreamble & v_strConfirmationNumber & Session("ReviewHTML") & m_strEMailPostscript
        ' Stored addresses and subject are URL-decoded and then trimmed, so Thank%20you becomes
        ' 'Thank you'.
        v_strEMailFrom = HttpUtility.UrlDecode(v_strEMailFrom).Trim
        strEMailTo = HttpUtility.UrlDecode(strEMailTo).Trim
        v_strEMailSubject = HttpUtility.UrlDecode(v_strEMailSubject).Trim

        ' An empty From or To is skipped rather than passed to MailAddress, which rejects an empty
        ' string; the message is still sent with whatever address fields remain.
        If Not String.IsNullOrEmpty(v_strEMailFrom) Then
            Dim m_ObjMailAddressFrom As MailAddress = New MailAddress(v_strEMailFrom)
            '' Set the from address
            m_MyMailMessage.From = m_ObjMailAddressFrom
        End If
        If Not String.IsNullOrEmpty(strEMailTo) Then
            Dim m_ObjNewAddress As MailAddress = New MailAddress(strEMailTo)
            m_MyMailMessage.To.Add(m_ObjNewAddress)
        End If
        m_MyMailMessage.Subject = v_strEMailSubject
        m_MyMailMessage.Body = strBodyText
        m_MyMailMessage.IsBodyHtml = True

        ' Finally disposes the message and the client whether or not Send succeeds; a send error
        ' still propagates to Page_Init.
        Try
            m_MySMTPClient.Send(m_MyMailMessage)
        Finally
            m_MyMailMessage.Dispose()
            m_MySMTPClient.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Returns guest 1's e-mail from the stored form data, or an empty string when the value has no
    ''' ^ after its first character.
    ''' </summary>
    Public Function GetGuest1EmailAddr() As String
        Dim strA As String
        Dim strSessionVar As String
        Dim strCellID As String
        Dim lstProductsForGuest As SortedList

        strSessionVar = "GuestData_1_"
        If Session(strSessionVar) Is Nothing Then
            Session(strSessionVar) = ReadListFromDisk("GData_1.txt")
        End If
        lstProductsForGuest = Session("GuestData_1_")
        strCellID = "C1_" & "txtEMail"
        strA = lstProductsForGuest(strCellID)
        ' InStr is 1-based and returns 0 for no match or a Nothing value: x^name^ gives name,
        ' while ^name^ (match at position 1) or a missing key gives an empty string.
        If InStr(strA, "^") > 1 Then 'normally is >0 - here it's more like a junky value
            strA = TextBetween(strA, "^", "^", False)
        Else
            strA = ""
        End If
        GetGuest1EmailAddr = strA
    End Function
End Class
