' Collects billing and card details for one of three checkouts chosen from session values: a
' single event registration, a list of invoices, or a donation. It charges the card, records the
' payment, and redirects to that checkout's completion page. Page_Init creates the clsSystem
' object, opens the common database, picks the stylesheet, image and welcome text, and prefills
' the form. cmdGo_Click validates the form, then calls ProcessACharge once, or once per invoice
' through ProcessAllInvoices. ProcessACharge fills m_CCInput, sends the request, and parses the
' reply into m_CCOutput through LoadResponseStructure; on approval it inserts a payment row and
' completes it with SaveCCData. The steps share the session keys EventCode, InvoicesToPay,
' FinalPrice, ContactID and PaymentID, plus the m_ fields, which live for one request only.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Xml
Imports CommonSystem

''' <summary>
''' The page needs session state because every branch, the prefill, the price and the resulting
''' payment ids are read from or written to Session.
''' </summary>
Public Class Events_Events_Payment
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    ''' <summary>
    ''' Control fields bound by id to the page markup; LoadMyControls and SetStyleSheetAndImage
    ''' fetch some of the same controls again with FindControl, which returns these instances.
    ''' </summary>
    Protected WithEvents FinalStyle As Global.System.Web.UI.HtmlControls.HtmlLink
    Protected WithEvents Head1 As Global.System.Web.UI.HtmlControls.HtmlHead
    Protected WithEvents imgEvent As Global.System.Web.UI.WebControls.Image
    Protected WithEvents lblWelcome As Global.System.Web.UI.WebControls.Label
    Protected WithEvents cboCCType As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents txtCCNumber As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents tr3 As Global.System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents txtCVV As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents tr4 As Global.System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents txtMonth As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents txtYear As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents tr1 As Global.System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents tblCCInfo As Global.System.Web.UI.HtmlControls.HtmlTable
    Protected WithEvents txtFirstName As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents txtLastName As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents trCName As Global.System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents txtAddr1 As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents txtAddr2 As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents trCAddress As Global.System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents txtCity As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents trCCity As Global.System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents txtState As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents txtZip As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents trCState As Global.System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents txtCountry As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents trCCountry As Global.System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents txtPhone As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents trCPhone As Global.System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents txtEMail As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents trCEMail As Global.System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents lblMsg As Global.System.Web.UI.WebControls.Label
    Protected WithEvents tblBillingInfo As Global.System.Web.UI.HtmlControls.HtmlTable
    Protected WithEvents cmdBack As Global.System.Web.UI.WebControls.Button
    Protected WithEvents cmdGo As Global.System.Web.UI.WebControls.Button
    Protected WithEvents cmdTest As Global.System.Web.UI.WebControls.Button
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm

    ''' <summary>
    ''' Starts empty on every request; SetStyleSheetAndImage may fill it from the stylesheet's
    ''' custom text before Page_Init falls back to the label text and appends the price.
    ''' </summary>
    Public EVENT_Payment_WELCOME As String = String.Empty
    Public GUEST_NUMBER As Integer

    ''' <summary>
    ''' Created at the start of Page_Init; every database call on the page goes through
    ''' sys.objCommonDB, so nothing may touch the database before InitializeCommonDB has run.
    ''' </summary>
    Public sys As clsSystem = Nothing
    Dim m_strPaymentType As String
    ''' <summary>
    ''' Filled from the event row's PaymentClassCode in SetStyleSheetAndImage and written to the
    ''' ClassCode column by CreatePaymentRecord; it stays Nothing when no event row is found.
    ''' </summary>
    Dim m_strClassCode As String
    ''' <summary>
    ''' Holds the reply document from the last charge request so that LoadResponseStructure, which
    ''' takes no arguments, can parse it.
    ''' </summary>
    Dim m_xmlResponse As XmlDocument
    ''' <summary>
    ''' Filled by FillInputStructure at the start of each ProcessACharge and passed to SaveCCData,
    ''' so with several invoices it holds the values of the current charge only.
    ''' </summary>
    Public m_CCInput As CreditCardInput
    ''' <summary>
    ''' Filled by LoadResponseStructure; ProcessACharge resets its status and authorization code
    ''' before each charge, so a missing reply reads as a failure.
    ''' </summary>
    Public m_CCOutput As CreditCardOuput

    ''' <summary>
    ''' A value type, so SaveCCData receives a copy. Fields that FillInputStructure never sets, such
    ''' as duty, freight and the commercial card code, keep their defaults of 0 or Nothing when
    ''' written to the database.
    ''' </summary>
    Public Structure CreditCardInput
        Dim intResultsPaymentID As Integer
        Dim strTransType, strCardType, strCardNumber, strSecurityCode, strNameOnCard, strCardAddress As String
        Dim strCardZip As String
        Dim intExpMonth, intExpYear As Integer
        Dim dblAmount, dblSalesTax As Double
        Dim blnCardPresent, blnProcessWithoutUserIntervention As Boolean
        Dim strCompanyName, strInvoiceDescription As String
        Dim strFirstName As String
        Dim strLastName As String
        Dim strCity As String
        Dim strStateProvince As String
        Dim strCountry As String
        Dim strPhoneNumber As String
        Dim strFaxNumber As String
        Dim strEMailAddress As String
        Dim dblDuty, dblFreight As Double
        Dim strPONumber As String
        Dim strCommercialCardCode As String
        Dim intResultsInvoiceNumber As Integer
        Dim intResultsContactID As Integer
    End Structure

    Public Structure CreditCardOuput
        ''' <summary>
        ''' Despite its prefix this is a String; LoadResponseStructure converts it to Double to test
        ''' for 0, and SaveCCData passes it through NullZ before writing it as a number.
        ''' </summary>
        Dim intStatusCode As String
        Dim strStatusMsg As String
        Dim strTransID As String
        Dim strAuthorizationCode As String
        Dim strAVSStreet As String
        Dim strAVSZip As String
        Dim strSecurityCodeMatch As String
        Dim strMerchantAccountNumber As String
        Dim strReconBatchID As String
        Dim strPaymentGroupingCode As String
        Dim strPaymentStatus As String
        Dim strTxnAuthorizationTime As String
        Dim strTxnAuthorizationStamp As String
        Dim strClientTransID As String
    End Structure

    Protected ReadOnly Property Profile() As Global.System.Web.Profile.DefaultProfile
        Get
            Return CType(Me.Context.Profile, Global.System.Web.Profile.DefaultProfile)
        End Get
    End Property

    Protected ReadOnly Property ApplicationInstance() As Global.ASP.global_asax
        Get
            Return CType(Me.Context.ApplicationInstance, Global.ASP.global_asax)
        End Get
    End Property

    ''' <summary>
    ''' Order matters here: sys must exist before InitializeCommonDB, the connection must be set
    ''' before SetStyleSheetAndImage and LoadMyControls query it, and SetStyleSheetAndImage may set
    ''' the welcome text that the lines below then complete.
    ''' </summary>
    Protected Sub Page_Init(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Init
        Dim intPos As Integer
        ' The sample-data button is hidden on every request, including postbacks.
        cmdTest.Visible = False
        sys = New clsSystem

        InitializeCommonDB()
        SetStyleSheetAndImage()
        LoadMyControls()

        ' Uses the markup label text only when the stylesheet supplied no welcome text.
        If EVENT_Payment_WELCOME = "" Then EVENT_Payment_WELCOME = Trim(lblWelcome.Text)
        ' The last word of the welcome text is replaced by the formatted price. For "Total Due: X"
        ' with FinalPrice "1234.5", the last space is at position 11, Left keeps "Total Due:", and
        ' the result is "Total Due: $1,234.50".
        intPos = InStrRev(EVENT_Payment_WELCOME, " ")
        ' Without a space, the whole text is kept and the price is appended to it; a missing
        ' FinalPrice gives Val 0, so " $0.00" is shown.
        If intPos = 0 Then intPos = Len(EVENT_Payment_WELCOME) + 1
        EVENT_Payment_WELCOME = Left(EVENT_Payment_WELCOME, intPos - 1) & Format(Val(Session("FinalPrice")), " $#,##0.00")

        ' For donations the phrase "Last Word Is" is swapped for "Donation", but only if the
        ' welcome text contains that exact phrase.
        If Session("EventCode") = "**Donations**" Then
            EVENT_Payment_WELCOME = Replace(EVENT_Payment_WELCOME, "Last Word Is", "Donation")
        End If

        lblWelcome.Text = EVENT_Payment_WELCOME
    End Sub

    ''' <summary>
    ''' Runs on every request, postbacks included, so focus goes to the first name until it has text
    ''' and to the last name after that.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        If String.IsNullOrEmpty(txtFirstName.Text) Then
            txtFirstName.Focus()
        Else
            txtLastName.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Validates last name, email and card type in that order, each failing with a red message. It
    ''' then tries the event, invoice and donation branches in turn. A successful Response.Redirect
    ''' ends the request, so later branches never run after a redirect. On a failed charge,
    ''' ProcessACharge has already replaced "Processing..." with the failure text.
    ''' </summary>
    Protected Sub cmdGo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdGo.Click
        Dim myQBMSInfo As ConstantContact.QBMSInfo
        Dim strMessage As String = ""
        Dim strToPage As String = ""
        Dim blnSuccess As Boolean

        If Len(Trim(txtLastName.Text)) = 0 Then
            lblMsg.Text = "Please enter your last name."
            lblMsg.ForeColor = Drawing.Color.Red
            lblMsg.Visible = True
            Exit Sub
        End If

        ' A typed email is saved to the session; an empty box is refilled from the session, so the
        ' email entered on an earlier page satisfies the check below.
        If txtEMail.Text <> "" Then Session("EMail") = txtEMail.Text
        If txtEMail.Text = "" Then txtEMail.Text = Session("EMail")
        If txtEMail.Text = "" Then
            lblMsg.Text = "Please enter your email address."
            lblMsg.ForeColor = Drawing.Color.Red
            lblMsg.Visible = True
            Exit Sub
        End If

        ' LoadMyControls adds an empty first item to this list, so empty text means the user left
        ' the card type unchosen.
        If NullB(cboCCType.Text) = "" Then
            lblMsg.Text = "Please select the credit card type."
            lblMsg.ForeColor = Drawing.Color.Red
            lblMsg.Visible = True
            Exit Sub
        End If

        lblMsg.Text = "Processing..."
        lblMsg.ForeColor = Drawing.Color.Blue
        lblMsg.Visible = True
        ' The processor settings are read once per click and reused for every charge, including
        ' each invoice in ProcessAllInvoices.
        myQBMSInfo = ConstantContact.GetQBMSInfo(sys.objCommonDB, m_strPaymentType)
        ' An event charge runs only when an event code is set, it does not begin with "**" (which
        ' marks special codes such as donations), and no invoice list is pending.
        If Session("EventCode") > "" And Left(Session("EventCode"), 2) <> "**" And Session("InvoicesToPay") = "" Then
            ' Session("FinalPrice") is converted implicitly to the Single parameter; the same
            ' value supplied the price shown in the welcome text.
            If ProcessACharge(myQBMSInfo, Session("FinalPrice")) Then
                strToPage = "Events_Completed.aspx"
                Response.Redirect(strToPage)
            End If
        End If

        ' Invoice payments take precedence whenever InvoicesToPay has content. Redirection happens
        ' only when ProcessAllInvoices reports success, which depends on the first invoice alone.
        If Session("InvoicesToPay") > "" Then
            blnSuccess = ProcessAllInvoices(myQBMSInfo)
            If blnSuccess Then
                strToPage = "..\InvoicePmt\InvPmt_Completed.aspx"
                Response.Redirect(strToPage)
            End If
        End If

        ' The donation charge uses the same FinalPrice; ProcessACharge then stores it in the
        ' donation tables rather than Results_Payments.
        If Session("EventCode") = "**Donations**" Then
            If ProcessACharge(myQBMSInfo, Session("FinalPrice")) Then
                strToPage = "..\Donations\Donations_Completed.aspx"
                Response.Redirect(strToPage)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Must run before any query on the page; it wires the shared connection into sys and into a
    ''' new clsSecurity instance so that both use the same connection object.
    ''' </summary>
    Public Sub InitializeCommonDB()
        ResultsCommon.SetCommonDBConnection(sys, sys.objCommonDB, sys.objRefCommonDB, False)
        sys.WebParent = Me
        sys.g_blnQueryBuilder = sys.LIC_OptionsPack
        sys.objSecurity = New clsSecurity()
        sys.objSecurity.objCommonDB = sys.objCommonDB
        sys.objCommonDB.ContinuousConnection = False    'turn ConnectionCounter on so debugging is easier
    End Sub

    ''' <summary>
    ''' Prefills the billing fields from the first source found: guest data stored in the session
    ''' first, else the contact row for Session("ContactID"). It then rebuilds the card-type and
    ''' year lists. Because this runs during Init, posted values loaded afterwards overwrite these
    ''' texts on a postback, so user edits are kept.
    ''' </summary>
    Public Sub LoadMyControls()
        Dim objCCTypes As DropDownList
        Dim slGuest As New SortedList
        Dim CT, Y As Integer
        Dim r As DataRow
        Dim ds As DataSet = Nothing, strSQL As String
        Dim ds2 As DataSet
        Dim itmX As ListItem

        ' Each guest value is stored with '^' delimiters and read back with TextBetween; the zip
        ' is cut to five characters, so "12345-6789" becomes "12345".
        If Session("GuestData_1_") IsNot Nothing Then
            slGuest = CType(Session("GuestData_1_"), SortedList)
            If slGuest IsNot Nothing Then
                txtFirstName.Text = TextBetween(CStr(slGuest.Item("C1_txtFirstName")), "^", "^")
                txtLastName.Text = TextBetween(CStr(slGuest.Item("C1_txtLastName")), "^", "^")
                txtAddr1.Text = TextBetween(CStr(slGuest.Item("C1_txtAddr1")), "^", "^")
                txtAddr2.Text = TextBetween(CStr(slGuest.Item("C1_txtAddr2")), "^", "^")
                txtPhone.Text = TextBetween(CStr(slGuest.Item("C1_txtPhone")), "^", "^")
                txtEMail.Text = TextBetween(CStr(slGuest.Item("C1_txtEMail")), "^", "^")
                txtCity.Text = TextBetween(CStr(slGuest.Item("C1_txtCity")), "^", "^")
                txtState.Text = TextBetween(CStr(slGuest.Item("C1_txtState")), "^", "^")
                txtZip.Text = Left(TextBetween(CStr(slGuest.Item("C1_txtZip")), "^", "^"), 5)
                txtCountry.Text = TextBetween(CStr(slGuest.Item("C1_txtCountry")), "^", "^")
            End If
        ElseIf NullZ(Session("ContactID")) > 0 Then
            'get info from Contacts table
            strSQL = "Select * from Results_Contacts where ContactID = " & CStr(NullZ(Session("ContactID")))
            ' Reads the single contact row for the session id; NullB turns database nulls into
            ' text the boxes can take.
            sys.objCommonDB.OpenDataSet(strSQL, ds, "hi")
            r = ds.Tables(0).Rows(0)
            txtFirstName.Text = NullB(r.Item("FirstName"))
            txtLastName.Text = NullB(r.Item("LastName"))
            txtAddr1.Text = NullB(r.Item("AddressLine1"))
            txtAddr2.Text = NullB(r.Item("AddressLine2"))
            txtPhone.Text = NullB(r.Item("PhoneWork"))
            txtEMail.Text = NullB(r.Item("EMail"))
            txtCity.Text = NullB(r.Item("City"))
            txtState.Text = NullB(r.Item("State"))
            txtZip.Text = Left(NullB(r.Item("ZipCode")), 5)
            txtCountry.Text = NullB(r.Item("Country"))
        End If

        ds2 = Nothing
        ' The list is cleared before refilling because Init runs on every request, and adding
        ' items again would duplicate them.
        objCCTypes = CType(FindControl("cboCCType"), DropDownList)
        objCCTypes.Items.Clear()
        ' The blank first entry lets cmdGo_Click detect that no card type was chosen.
        itmX = New ListItem
        itmX.Text = ""
        itmX.Value = ""
        objCCTypes.Items.Add(itmX)
        ' Only payment types flagged as credit cards are offered. Each item's Value is the Code,
        ' which cmdGo passes on as the PaymentType stored with the payment.
        sys.objCommonDB.OpenDataSet("Select Code, Description from Lookup_PaymentTypes where IsCreditCard = 'Y'", ds2, "hi")
        For CT = 0 To ds2.Tables(0).Rows.Count - 1
            itmX = New ListItem
            itmX.Text = ds2.Tables(0).Rows(CT).Item("Description")
            itmX.Value = ds2.Tables(0).Rows(CT).Item("Code")
            objCCTypes.Items.Add(itmX)
        Next
        ' The year list holds a "--year--" placeholder followed by the current year and the next
        ' ten, 12 entries in all. Choosing the placeholder makes Val give 0 in FillInputStructure.
        txtYear.Items.Clear()
        txtYear.Items.Add("--year--")
        For Y = Year(Now) To Year(Now) + 10
            txtYear.Items.Add(Trim(CType(Y, String)))
        Next
    End Sub

    ''' <summary>
    ''' Chooses the stylesheet and image by checkout: event-row values first, then invoice defaults
    ''' that override them, then donation values. It also pulls optional welcome text from the
    ''' stylesheet and loads custom label text from a table. The returned custom text is not used by
    ''' Page_Init.
    ''' </summary>
    Public Function SetStyleSheetAndImage() As String
        Dim ds As DataSet = Nothing
        Dim strSQL As String
        Dim strStyleSheetName As String = ""
        Dim strImageFile As String = ""
        Dim strCustomText As String
        Dim strTextAtStyle As String
        Dim CustomText As String = ""

        If Session("EventCode") > "" Then
            'get stylesheet, image
            strSQL = "Select * from Results_ERP_Events where EventCode = " & "'" & Replace(CStr(Session("EventCode")), "'", "''") & "'"
            sys.objCommonDB.OpenDataSet(strSQL, ds, "hi")
            'should have only 1
            If ds.Tables(0).Rows.Count > 0 Then
                'Sometimes there is a problem with a "Guest" event - by accident the user picks an event that has no form - so this is to avoid an ugly crash.
                m_strClassCode = NullB(ds.Tables(0).Rows(0).Item("PaymentClassCode"))
                ' A bare file name is placed under the events stylesheet folder, so "Gala.css"
                ' becomes "../Events/StyleSheets/Gala.css"; a name containing either slash is used
                ' as given.
                strStyleSheetName = NullB(ds.Tables(0).Rows(0).Item("CSSFileName"))
                If strStyleSheetName <> "" Then
                    If InStr(strStyleSheetName, "\") = 0 AndAlso InStr(strStyleSheetName, "/") = 0 Then strStyleSheetName = "../Events/StyleSheets/" & strStyleSheetName
                End If
            End If
        End If

        ' The invoice stylesheet replaces any event stylesheet chosen above.
        If Session("InvoicesToPay") > "" Then
            strStyleSheetName = "../InvoicePmt/StyleSheets/InvoicePmt.Css"
        End If

        ' The link's Href is set even when no stylesheet was found, in which case it becomes
        ' empty.
        Dim objCSS As HtmlLink = TryCast(FindControl("FinalStyle"), HtmlLink)
        objCSS.Href = strStyleSheetName

        'image
        If Session("EventCode") > "" And Left(Session("EventCode"), 2) <> "**" AndAlso ds.Tables(0).Rows.Count > 0 Then
            ' Reads the row found above, only when the event exists in Results_ERP_Events.
            strImageFile = Trim(NullB(ds.Tables(0).Rows(0).Item("ContactImageFileName")))
            ' Only a backslash counts as a path here, unlike the stylesheet test above, which also
            ' checks for "/".
            If strImageFile <> "" Then If InStr(strImageFile, "\") = 0 Then strImageFile = "~/Events/Images/" & strImageFile
        End If
        ' The invoice image replaces the event image, just as the invoice stylesheet did above.
        If Session("InvoicesToPay") > "" Then strImageFile = "~/InvoicePmt/Images/Invoices.gif"
        ' Donations use the event row's CheckOutImageFileName when that row exists, and otherwise
        ' fall back to the default donations image.
        If Session("EventCode") = "**Donations**" Then
            If ds.Tables(0).Rows.Count > 0 Then
                strImageFile = Trim(NullB(ds.Tables(0).Rows(0).Item("CheckOutImageFileName")))
                If strImageFile <> "" Then If InStr(strImageFile, "\") = 0 Then strImageFile = "~/Donations/Images/" & strImageFile
            End If
            If strImageFile = "" Then strImageFile = "~/Donations/Images/Donations.gif"
        End If
        ' When no image name was found, the image control keeps the URL set in the markup.
        If strImageFile <> "" Then
            Dim objImage As System.Web.UI.WebControls.Image = TryCast(FindControl("imgEvent"), System.Web.UI.WebControls.Image)
            objImage.ImageUrl = strImageFile
        End If

        ' The stylesheet's ".PaymentCustomText" block can carry a line such as "lblWelcome: Amount
        ' Due X". The text up to the line break becomes the welcome text, and Page_Init later
        ' replaces its last word with the price.
        strCustomText = GetCustomTextFromCSS(strStyleSheetName, ".PaymentCustomText")
        CustomText = strCustomText
        If strCustomText <> "" Then
            strTextAtStyle = Trim(TextBetween(strCustomText, "lblWelcome:", vbCrLf))
            If strTextAtStyle <> "" Then
                EVENT_Payment_WELCOME = strTextAtStyle
            End If
        End If

        ' Custom label texts come from a different table key for donations than for other
        ' payments; the page itself is passed so the helper can reach its controls.
        If Session("EventCode") = "**Donations**" Then
            GetCustomTextFromTable(sys, "R4W_Donations_Payment", Me)
        Else
            GetCustomTextFromTable(sys, "R4W_CCPayment", Me)
        End If

        Return CustomText
    End Function

    Public Sub SaveGuestDataIntoSession()
    End Sub

    ''' <summary>
    ''' Joins two hashtable entries, strSessVarGuest &amp; strVar1 and strSessVarGuest &amp;
    ''' strVar2, with strBetween, then prefixes both stored entries with a backtick. For A="Main
    ''' St", B="^Apt 2^" and ", ", it returns "Main St, Apt 2", and the entries become "`Main St"
    ''' and "`^Apt 2^". When A is empty, B is returned raw, delimiters included.
    ''' </summary>
    Public Function SessCombine(ByRef htblA As Hashtable, strSessVarGuest As String, ByVal strVar1 As String, _
                                ByVal strVar2 As String, ByVal strBetween As String) As String
        Dim strVal As String
        strVal = CType(htblA(strSessVarGuest & strVar1), String)
        If CType(htblA(strSessVarGuest & strVar2), String) > "" Then
            If strVal > "" Then
                strVal = strVal & strBetween & TextBetween(CType(htblA(strSessVarGuest & strVar2), String), "^", "^")
            Else
                strVal = CType(htblA(strSessVarGuest & strVar2), String)
            End If
        End If
        strVal = strVal.Trim
        htblA.Item(strSessVarGuest & strVar1) = "`" & htblA.Item(strSessVarGuest & strVar1)
        htblA.Item(strSessVarGuest & strVar2) = "`" & htblA.Item(strSessVarGuest & strVar2)
        Return strVal
    End Function

    ''' <summary>
    ''' The numbered labels let the error handler report through Err.Erl the last label passed.
    ''' Resume Next then continues with the following statement, so one bad field does not stop the
    ''' rest being filled.
    ''' </summary>
    Public Sub FillInputStructure(ByVal v_sngChargeAmt As Single)
        On Error GoTo MyErrorHandlerFIS
100:
        m_CCInput.strTransType = "Charge"
        m_CCInput.strCardNumber = txtCCNumber.Text
        m_CCInput.strSecurityCode = txtCVV.Text
        ' The name on the card is built from the two name boxes, while strFirstName and
        ' strLastName below are left empty, so SaveCCData stores empty CC first and last names.
        m_CCInput.strNameOnCard = txtFirstName.Text & " " & txtLastName.Text

200:
        m_CCInput.strCardAddress = txtAddr1.Text
        m_CCInput.strCardZip = Left(txtZip.Text, 5)
        ' Val reads the leading number of the list text, so "03" gives 3 and the "--year--"
        ' placeholder gives 0.
        m_CCInput.intExpMonth = Val(txtMonth.Text)
        m_CCInput.intExpYear = Val(txtYear.Text)

300:
        ' The Single amount widens to Double; SaveCCData later writes this value as the payment
        ' amount.
        m_CCInput.dblAmount = v_sngChargeAmt
        m_CCInput.dblSalesTax = 0
        m_CCInput.blnCardPresent = False
        m_CCInput.strCardType = ""

400:
        m_CCInput.blnProcessWithoutUserIntervention = False
        m_CCInput.strCompanyName = ""
        m_CCInput.strInvoiceDescription = ""

500:
        m_CCInput.strFirstName = ""
        m_CCInput.strLastName = ""
        m_CCInput.strCity = txtCity.Text
        m_CCInput.strStateProvince = txtState.Text

600:
        m_CCInput.strCountry = txtCountry.Text
        m_CCInput.strPhoneNumber = txtPhone.Text
        m_CCInput.strFaxNumber = ""

700:
        m_CCInput.strEMailAddress = txtEMail.Text
        m_CCInput.strPONumber = ""

        Exit Sub
MyErrorHandlerFIS:
        MesgBox("error in Fill Input Structure: " & Err.Description & " " & Err.Erl)
        Resume Next
    End Sub

    ''' <summary>
    ''' Runs one charge: it fills m_CCInput, builds the indexed parameter table, sends the request,
    ''' and parses the reply. On approval it inserts and completes a payment row and puts its id in
    ''' Session("PaymentID"); on failure it shows the status message. v_intInvoiceID is 0 for event
    ''' and donation charges.
    ''' </summary>
    Public Function ProcessACharge(ByVal v_QBMSInfo As ConstantContact.QBMSInfo, ByVal v_sngChargeAmt As Single, _
                                   Optional ByVal v_intInvoiceID As Integer = 0) As Boolean
        ' QBMS_SendRequest reads values by row index; only rows 8 to 26 of column 1 are filled
        ' here, and every other cell stays Nothing.
        Dim strParameters(0 To 40, 0 To 1) As String
        Dim xmlResponse As XmlDocument = Nothing
        Dim blnSuccess As Boolean
        FillInputStructure(v_sngChargeAmt)
        ' These resets make a charge with no parsed reply fail the status test below instead of
        ' reusing the previous charge's result.
        m_CCOutput.strAuthorizationCode = "NotRunYet"
        m_CCOutput.strStatusMsg = ""

        'Set parameters for QBMS_ChargeRequest.txt
        strParameters(8, 1) = txtCCNumber.Text
        strParameters(9, 1) = txtMonth.Text
        strParameters(10, 1) = txtYear.Text
        strParameters(11, 1) = "0"
        strParameters(12, 1) = v_sngChargeAmt
        strParameters(13, 1) = txtFirstName.Text & " " & txtLastName.Text
        strParameters(14, 1) = txtAddr1.Text
        strParameters(15, 1) = Left(txtZip.Text, 5)
        strParameters(16, 1) = ""
        strParameters(17, 1) = txtCVV.Text
        strParameters(18, 1) = ""
        ' Expiry as four digits: the zero-padded month followed by the last two digits of the year
        ' text, also zero-padded.
        strParameters(19, 1) = Format(Val(txtMonth.Text), "00") & _
                               Format(Val(Right(txtYear.Text, 2)), "00")
        strParameters(20, 1) = txtCity.Text
        strParameters(21, 1) = txtState.Text
        ' The invoice id, an underscore and a fresh GUID, so each attempt carries a distinct
        ' value, for example "0_" plus a GUID for event and donation charges.
        strParameters(22, 1) = txtCountry.Text
        strParameters(23, 1) = txtEMail.Text
        strParameters(24, 1) = txtPhone.Text
        strParameters(25, 1) = ""
        strParameters(26, 1) = Trim(CType(v_intInvoiceID, String)) & "_" & Guid.NewGuid.ToString

        ' The processor number is set to 1 just before the Select, so the QBMS_SendRequest branch
        ' is the one that runs.
        sys.Value("CFG_CCProcessorNo") = 1
        Select Case sys.Value("CFG_CCProcessorNo")
            Case 1
                xmlResponse = ConstantContact.QBMS_SendRequest("QBMS_ChargeRequest.txt", strParameters, v_QBMSInfo)
                m_xmlResponse = xmlResponse
                ' Parsing happens only when a reply came back; otherwise the status message stays
                ' empty and the charge counts as failed.
                If xmlResponse IsNot Nothing Then LoadResponseStructure()
            Case 2
                If xmlResponse IsNot Nothing Then
                End If
        End Select

        blnSuccess = False
        ' A charge counts as approved when the status message is exactly "Status OK" or contains
        ' "Approved" anywhere.
        If m_CCOutput.strStatusMsg = "Status OK" Or InStr(m_CCOutput.strStatusMsg, "Approved") > 0 Then
            blnSuccess = True
            ' Event and invoice payments go to Results_Payments. Donations first need a contact,
            ' created as type "temp" when the session has none, because its id is written as the
            ' donor and receipt id.
            If Session("EventCode") <> "**Donations**" Then
                Session("PaymentID") = CreatePaymentRecord(v_intInvoiceID, v_sngChargeAmt, cboCCType.SelectedValue)
                SaveCCData(Session("PaymentID"), m_CCInput, m_CCOutput)
            Else
                If NullZ(Session("ContactID")) = 0 Then Session("ContactID") = CreateContactRecord("temp")
                Session("PaymentID") = CreatePaymentRecordDORLEDEX(v_intInvoiceID, v_sngChargeAmt, cboCCType.SelectedValue)
                SaveCCData(Session("PaymentID"), m_CCInput, m_CCOutput, True)
            End If
        Else
            ' This replaces the "Processing..." text set by cmdGo_Click, and the user stays on the
            ' page to retry.
            lblMsg.Text = "Failed to process: " & m_CCOutput.strStatusMsg & "  Please try again."
            lblMsg.Visible = True
            lblMsg.ForeColor = Drawing.Color.Red
        End If

        Return blnSuccess
    End Function

    ''' <summary>
    ''' Copies the result of a charge reply into m_CCOutput: the status code and message always, and
    ''' the authorization details only when the status code is 0. Errors in the guarded sections
    ''' jump to a handler that resumes at the next statement, so a missing element leaves its field
    ''' unchanged.
    ''' </summary>
    Public Sub LoadResponseStructure()
        Dim objResponseXML As New System.Xml.XmlDocument
        Dim PayTypeResultsList As XmlNodeList
        Dim PayTypeResults As XmlNode

        ' Clearing the message first ensures a reply without a readable status fails the approval
        ' test in ProcessACharge.
        m_CCOutput.strStatusMsg = ""  'reset each time
        objResponseXML.XmlResolver = Nothing
        ' Parses the document returned to ProcessACharge. Clearing XmlResolver stops the load
        ' from fetching any external resource named in the response.
        objResponseXML.LoadXml(m_xmlResponse.OuterXml)

        On Error GoTo MyErrorHandlerLRS
        ' Status code and message are attributes of the first CustomerCreditCardChargeRs element.
        PayTypeResultsList = objResponseXML.GetElementsByTagName("CustomerCreditCardChargeRs")
        PayTypeResults = PayTypeResultsList.Item(0)
        m_CCOutput.intStatusCode = PayTypeResults.Attributes("statusCode").Value
        m_CCOutput.strStatusMsg = PayTypeResults.Attributes("statusMessage").Value
        On Error GoTo 0

        ' Only status code 0 leads to reading the authorization, AVS, transaction and batch
        ' values.
        If CType(m_CCOutput.intStatusCode, Double) = 0 Then
            On Error GoTo MyErrorHandlerLRS

            m_CCOutput.strAuthorizationCode = objResponseXML.GetElementsByTagName("AuthorizationCode").Item(0).InnerText
            ' The authorization code is also kept in the session; SaveCCData later copies it into
            ' Session("ConfirmationNumber") as well.
            Session("AuthorizationCode") = m_CCOutput.strAuthorizationCode

            m_CCOutput.strAVSStreet = objResponseXML.GetElementsByTagName("AVSStreet").Item(0).InnerText
            m_CCOutput.strAVSZip = objResponseXML.GetElementsByTagName("AVSZip").Item(0).InnerText

            m_CCOutput.strClientTransID = objResponseXML.GetElementsByTagName("ClientTransID").Item(0).InnerText
            m_CCOutput.strMerchantAccountNumber = objResponseXML.GetElementsByTagName("MerchantAccountNumber").Item(0).InnerText
            m_CCOutput.strPaymentGroupingCode = objResponseXML.GetElementsByTagName("PaymentGroupingCode").Item(0).InnerText
            m_CCOutput.strPaymentStatus = objResponseXML.GetElementsByTagName("PaymentStatus").Item(0).InnerText 'E Completed, I InProgress
            m_CCOutput.strReconBatchID = objResponseXML.GetElementsByTagName("ReconBatchID").Item(0).InnerText
            m_CCOutput.strSecurityCodeMatch = objResponseXML.GetElementsByTagName("CardSecurityCodeMatch").Item(0).InnerText 'N = no match, Y = match
            m_CCOutput.strTransID = objResponseXML.GetElementsByTagName("CreditCardTransID").Item(0).InnerText
            m_CCOutput.strTxnAuthorizationStamp = objResponseXML.GetElementsByTagName("TxnAuthorizationStamp").Item(0).InnerText
            m_CCOutput.strTxnAuthorizationTime = objResponseXML.GetElementsByTagName("TxnAuthorizationTime").Item(0).InnerText
            On Error GoTo 0

            ' Repeats the expiry values from the lists after approval, so the saved record
            ' reflects the lists as they stand now.
            m_CCInput.blnCardPresent = False
            m_CCInput.intExpMonth = Val(txtMonth.Text)
            m_CCInput.intExpYear = Val(txtYear.Text)
        End If

        Exit Sub
MyErrorHandlerLRS:
        Resume Next
    End Sub

    ''' <summary>
    ''' Fills the card and expiry fields with fixed sample values, and fills name, address and email
    ''' only when the last name is still empty. Page_Init hides this button on every request.
    ''' </summary>
    Protected Sub cmdTest_Click(sender As Object, e As EventArgs) Handles cmdTest.Click
        txtCCNumber.Text = "4111111111111111"
        txtCVV.Text = "767"
        txtMonth.SelectedValue = "03"
        txtYear.SelectedValue = "2017"
        If txtLastName.Text = "" Then
            txtFirstName.Text = "Test"
            txtLastName.Text = "Customer"
            txtAddr1.Text = "100 Sample Street"
            txtAddr2.Text = "Apt. 1"
            txtState.Text = "IL"
            txtZip.Text = "99999-1234567"
            txtEMail.Text = "test.customer@mail.example"
        End If
    End Sub

    ''' <summary>
    ''' Chooses the previous page with donations first, then an event without pending invoices, then
    ''' invoices, mirroring the branch order in cmdGo_Click.
    ''' </summary>
    Protected Sub cmdBack_Click(sender As Object, e As EventArgs) Handles cmdBack.Click
        Dim strPageName As String = ""

        If Session("EventCode") = "**Donations**" Then
            strPageName = "..\Donations\Donations_Entry.aspx"
        ElseIf Session("EventCode") > "" And _
           Session("InvoicesToPay") = "" Then
            strPageName = "Events_Review2.aspx"
        ElseIf Session("InvoicesToPay") > "" Then
            strPageName = "..\InvoicePmt\InvPmt_Invoices.aspx"
        End If
        Response.Redirect(strPageName)
    End Sub

    ''' <summary>
    ''' Inserts a Results_Payments row for one approved charge and returns its new id; SaveCCData
    ''' then adds the card fields by that id. The id comes from the SeqNumbers counter, and the
    ''' invoice id is 0 for event charges. The category and product codes are empty, and
    ''' PaymentReference is Nothing.
    ''' </summary>
    Function CreatePaymentRecord(v_intInvoiceID As Integer, ByVal v_sngChargeAmt As Single, _
                                 ByVal v_strPaymentType As String) As Integer
        Dim strPaymentReference As String = Nothing
        Dim strSQL As String
        Dim strPaymentType As String
        Dim intContactID As Integer
        Dim intPaymentID As Integer
        Dim strSQLDate, strSQLDate0 As String

        ' The id is taken from SeqNumbers before the insert; an insert error is passed on to the
        ' caller. SaveCCData then updates by this id.
        intPaymentID = CInt(UtilityDB.NewSeqID(sys.objCommonDB, "Results_Payments", "PaymentID", "SeqNumbers", "Results_Payments", False))
        CreatePaymentRecord = intPaymentID
        ' The session id is set here as well as by the caller, so it already points at the new id
        ' if the insert below raises.
        Session("PaymentID") = intPaymentID

        strPaymentType = v_strPaymentType 'payment type came from page on pay page
        intContactID = NullZ(Session("ContactID"))
        strSQLDate = Utility.SQLDate(sys.DBType, Now, Now)
        ' Passing Nothing as the second argument produces the value used for PaymentDate, while
        ' strSQLDate, built with Now twice, fills AddedOn and UpdatedOn.
        strSQLDate0 = Utility.SQLDate(sys.DBType, Now, Nothing)

        strSQL = "INSERT INTO Results_Payments "
        strSQL = strSQL & " (PaymentID, ContactID, InvoiceID, CategoryCode, ProductCode, PaymentAmount, PaymentDate, PaymentType, PaymentReference, "
        strSQL = strSQL & " ClassCode, PaymentDescription, AddedBy, AddedOn, UpdatedBy, UpdatedOn) VALUES"
        ' The contact id comes from the session through NullZ, so a payment made without a known
        ' contact is stored with ContactID 0.
        strSQL = strSQL & " (" & CType(intPaymentID, String) & "," & CStr(intContactID) & "," & v_intInvoiceID
        strSQL = strSQL & ", '', ''," & CType(v_sngChargeAmt, String) & ", "
        strSQL = strSQL & strSQLDate0 & "," & SQLString(strPaymentType) & "," & SQLString(strPaymentReference) & ","
        strSQL = strSQL & SQLString(m_strClassCode) & ",'Full Payment via Event Registration', '_EventRegistration_', "
        strSQL = strSQL & strSQLDate & ", '_EventRegistration_', " & strSQLDate & ")"

        On Error GoTo MyErrorHandlerCPR
        sys.objCommonDB.ExecuteSQL(strSQL)
        On Error GoTo 0
        Exit Function

MyErrorHandlerCPR:
        MesgBox("Bad SQL CPR: " & Err.Description & vbCrLf & strSQL)
        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Function

    ''' <summary>
    ''' Inserts the DORLEDEX_Payments row for an approved donation and returns its id. The session
    ''' contact id is written as both DonorID and ReceiptID, and the method is the fixed code "CC"
    ''' rather than the chosen card type, which is not used here.
    ''' </summary>
    Function CreatePaymentRecordDORLEDEX(v_intInvoiceID As Integer, ByVal v_sngChargeAmt As Single, _
                                    ByVal v_strPaymentType As String) As Integer
        Dim strSQL As String
        Dim strPaymentType As String
        Dim intContactID As Integer
        Dim dtmDatePaid As DateTime
        Dim intPaymentID As Integer
        Dim strSQLDate, strSQLDate0 As String

        ' The id comes from a separate SeqNumbers counter, so donation payment ids are numbered
        ' apart from Results_Payments ids.
        intPaymentID = CInt(UtilityDB.NewSeqID(sys.objCommonDB, "DORLEDEX_Payments", "PaymentID", "SeqNumbers", "DORLEDEX_Payments", False))
        CreatePaymentRecordDORLEDEX = intPaymentID

        Session("PaymentID") = intPaymentID

        strPaymentType = v_strPaymentType 'payment type came from page on pay page
        intContactID = NullZ(Session("ContactID"))
        dtmDatePaid = Now          'get the time. needed to link up the subrecordset
        strSQLDate = Utility.SQLDate(sys.DBType, dtmDatePaid, dtmDatePaid)
        strSQLDate0 = Utility.SQLDate(sys.DBType, dtmDatePaid, Nothing)

        strSQL = "INSERT INTO DORLEDEX_Payments "
        strSQL = strSQL & " (PaymentID, DonorID, ReceiptID, PaymentTotalAmount, PaymentDate, PaymentMethod, "
        strSQL = strSQL & " PaymentDescription, AddedBy, AddedOn, UpdatedBy, UpdatedOn) VALUES " & vbCrLf & "("
        ' SQLStuff gets one letter per value in its second argument, six letters for six values
        ' here and five for five below, so the two arrays and their letter strings must stay the
        ' same length.
        strSQL = strSQL & SQLStuff(New String() {CType(intPaymentID, String), CStr(intContactID), CStr(intContactID), CType(v_sngChargeAmt, String), CStr(dtmDatePaid), "CC"}, "NNNNDS")
        strSQL = strSQL & SQLStuff(New String() {"Donation Payment", "_DonationModule_", CStr(dtmDatePaid), "_DonationModule_", CStr(dtmDatePaid)}, "SSdSd").TrimEnd
        ' The Mid assignment overwrites the last character of the trimmed statement with the
        ' closing parenthesis. This relies on SQLStuff output ending in a separator, as
        ' CreateContactRecord also assumes when it appends further values directly after it.
        Mid(strSQL, Len(strSQL), 1) = ")"

        On Error GoTo MyErrorHandlerCPRPCG
        sys.objCommonDB.ExecuteSQL(strSQL)
        On Error GoTo 0
        Exit Function

MyErrorHandlerCPRPCG:
        MesgBox("Bad SQL CPR: " & Err.Description & vbCrLf & strSQL)
        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Function

    ''' <summary>
    ''' Updates the payment row created just before, in Results_Payments or, for donations, in
    ''' DORLEDEX_Payments. The column list is the same for both except for the amount column.
    ''' </summary>
    Sub SaveCCData(v_intPaymentID As Integer, v_CCInput As CreditCardInput, ByVal v_CCOutput As CreditCardOuput, Optional v_blnDORLEDEXPay As Boolean = False)
        Dim strSQL As String
        If v_blnDORLEDEXPay = False Then
            strSQL = "Update Results_Payments set "
            strSQL = strSQL & "PaymentAmount   = " & CType(v_CCInput.dblAmount, String) & ","
        Else
            strSQL = "Update DORLEDEX_Payments set "
            strSQL = strSQL & "PaymentTotalAmount   = " & CType(v_CCInput.dblAmount, String) & ","
        End If
        strSQL = strSQL & "CCTxnType = " & SQLString(v_CCInput.strTransType) & ","
        ' Only the last four card digits are kept; they are quoted first and the quoted text is
        ' passed through xx_cryptHigh.
        strSQL = strSQL & "CCNumber = " & Utility.xx_cryptHigh(SQLString(Right(v_CCInput.strCardNumber, 4))) & ","
        strSQL = strSQL & "CCExpirationMonth  = " & CType(v_CCInput.intExpMonth, String) & ","
        strSQL = strSQL & "CCExpirationYear  = " & CType(v_CCInput.intExpYear, String) & ","
        strSQL = strSQL & "CCFirstName = " & SQLString(v_CCInput.strFirstName) & ","
        strSQL = strSQL & "CCLastName = " & SQLString(v_CCInput.strLastName) & ","
        strSQL = strSQL & "CCNameOnCard = " & SQLString(v_CCInput.strNameOnCard) & ","
        strSQL = strSQL & "CCCompanyName = " & SQLString(v_CCInput.strCompanyName) & ","
        strSQL = strSQL & "CCAddress = " & SQLString(v_CCInput.strCardAddress) & ","
        strSQL = strSQL & "CCCity = " & SQLString(v_CCInput.strCity) & ","
        strSQL = strSQL & "CCStateProvince = " & SQLString(v_CCInput.strStateProvince) & ","
        strSQL = strSQL & "CCPostalCode = " & SQLString(v_CCInput.strCardZip) & ","
        strSQL = strSQL & "CCCountry = " & SQLString(v_CCInput.strCountry) & ","
        strSQL = strSQL & "CCPhoneNumber = " & SQLString(v_CCInput.strPhoneNumber) & ","
        strSQL = strSQL & "CCFaxNumber = " & SQLString(v_CCInput.strFaxNumber) & ","
        strSQL = strSQL & "CCEMailAddress = " & SQLString(v_CCInput.strEMailAddress) & ","
        strSQL = strSQL & "CCCommercialCardCode = " & SQLString(v_CCInput.strCommercialCardCode) & ","
        strSQL = strSQL & "CCTransactionMode = " & SQLString(IIf(v_CCInput.blnCardPresent, "CardPresent", "CardNotPresent")) & ","
        strSQL = strSQL & "CCDuty = " & CType(v_CCInput.dblDuty, String) & ","
        strSQL = strSQL & "CCFreight = " & CType(v_CCInput.dblFreight, String) & ","
        strSQL = strSQL & "CCPONumber = " & SQLString(v_CCInput.strPONumber) & ","
        strSQL = strSQL & "CCSalesTax  = " & CType(v_CCInput.dblSalesTax, String) & ","
        strSQL = strSQL & vbCrLf
        ' Numeric outcome fields go through NullZ, so an empty or missing reply value is written
        ' as a number rather than as empty text.
        strSQL = strSQL & "CCResultCode =" & CStr(NullZ(v_CCOutput.intStatusCode)) & ","
        ' The status message is cut to 60 characters before quoting.
        strSQL = strSQL & "CCResultMessage =" & SQLString(Left(v_CCOutput.strStatusMsg, 60)) & ","
        strSQL = strSQL & "CCTransID =" & SQLString(v_CCOutput.strTransID) & ","
        strSQL = strSQL & "CCMerchantAccountNumber =" & SQLString(v_CCOutput.strMerchantAccountNumber) & ","
        strSQL = strSQL & "CCAuthorizationCode =" & SQLString(v_CCOutput.strAuthorizationCode) & ","
        strSQL = strSQL & "CCAVSStreet =" & SQLString(v_CCOutput.strAVSStreet) & ","
        strSQL = strSQL & "CCAVSZip =" & SQLString(v_CCOutput.strAVSZip) & ","
        strSQL = strSQL & "CCCardSecurityCodeMatch =" & SQLString(v_CCOutput.strSecurityCodeMatch) & ","
        strSQL = strSQL & "CCReconBatchID =" & SQLString(v_CCOutput.strReconBatchID) & ","
        strSQL = strSQL & "CCPaymentGroupingCode =" & CStr(NullZ(v_CCOutput.strPaymentGroupingCode)) & ","
        strSQL = strSQL & "CCPaymentStatus =" & SQLString(v_CCOutput.strPaymentStatus) & ","
        ' The processor's time value has its "T" separator replaced by a space so that NullD can
        ' read it as a date; the change touches only this copy, because v_CCOutput is passed
        ' ByVal.
        v_CCOutput.strTxnAuthorizationTime = Replace(v_CCOutput.strTxnAuthorizationTime, "T", " ")
        strSQL = strSQL & "CCTxnAuthorizationTime =" & Utility.SQLDate(sys.DBType, NullD(v_CCOutput.strTxnAuthorizationTime), Nothing) & ","
        strSQL = strSQL & "CCTxnAuthorizationStamp =" & CStr(NullZ(v_CCOutput.strTxnAuthorizationStamp)) & ","
        strSQL = strSQL & "CCClientTransID =" & SQLString(v_CCOutput.strClientTransID) & ","
        strSQL = strSQL & vbCrLf
        strSQL = strSQL & "CCProcessedOn =" & Utility.SQLDate(sys.DBType, Now, Now) & ","
        strSQL = strSQL & "CCProcessedBy = '_EventRegistration_'"
        strSQL = strSQL & vbCrLf
        strSQL = strSQL & "WHERE PaymentID = " & CType(v_intPaymentID, String)
        On Error GoTo MyErrorHandlerSCD
        sys.objCommonDB.ExecuteSQL(strSQL)
        ' Because the handler resumes at the next statement, this line also runs after a failed
        ' update, so the confirmation number is set either way.
        Session("ConfirmationNumber") = v_CCOutput.strAuthorizationCode
        Exit Sub
MyErrorHandlerSCD:
        MesgBox("error in SCD SQL statement: " & Err.Description & vbCrLf & strSQL)
        Resume Next
    End Sub

    ''' <summary>
    ''' Charges each invoice in the comma-separated InvoicesToPay for its current BalanceDueAmount.
    ''' Each approval records a payment id, each failure records "bad". Only a failure on the first
    ''' invoice stops the loop and returns False, so "101,102" with the second failing still returns
    ''' True and leaves Session("PaymentID") as "5001,bad".
    ''' </summary>
    Public Function ProcessAllInvoices(ByVal v_QBMSInfo As ConstantContact.QBMSInfo) As Boolean
        Dim strInvoices() As String
        Dim i As Integer
        Dim dsX As DataSet = Nothing
        Dim sng As Single
        Dim blnSuccess As Boolean
        Dim strPaymentIDs As String

        blnSuccess = True
        strInvoices = Split(CStr(Session("InvoicesToPay")), ",")
        strPaymentIDs = "" 'init

        For i = 0 To strInvoices.Count - 1
            ' Each list entry must convert with CInt; the converted id is both the query key and
            ' the invoice id passed to ProcessACharge.
            Dim strSQL = "Select BalanceDueAmount from Results_Orders where InvoiceID = " & CInt(strInvoices(i))
            sys.objCommonDB.OpenDataSet(strSQL, dsX, "hi")
            ' The balance is read from the first matching row and converted to Single for the
            ' charge.
            sng = dsX.Tables(0).Rows(0).Item("BalanceDueAmount")
            If ProcessACharge(v_QBMSInfo, sng, CInt(strInvoices(i))) Then
                ' ProcessACharge has just stored the new id in Session("PaymentID"); it is
                ' collected here before the next charge overwrites it.
                strPaymentIDs = strPaymentIDs & Session("PaymentID") & ","
            Else
                strPaymentIDs = strPaymentIDs & "bad" & ","
                If i = 0 Then
                    blnSuccess = False
                    Exit For
                End If
            End If
        Next

        'remove last comma
        Session("PaymentID") = Left(strPaymentIDs, Len(strPaymentIDs) - 1)
        ' The joined list replaces the single id left by the last charge, so the completion page
        ' receives every id in invoice order.
        Return blnSuccess
    End Function

    ''' <summary>
    ''' Inserts a Results_Contacts row from the billing fields with the given contact type and a
    ''' fixed remark, then calls FixData on the new id. It returns the id. On an SQL error it shows
    ''' the statement and returns 0, which the caller stores as ContactID.
    ''' </summary>
    Public Function CreateContactRecord(ByVal v_strContactType As String) As Integer
        ' Creates a contact record that will be reused in the Managers program - accessible for future modifications and learning how to use the manager program
        Dim strSQL As String
        Dim strRemark0 As String = "Created from one-time donation"
        Dim intNewContactID As Integer
        Dim strSQLDate As String

        ' The new id comes from the SeqNumbers counter for Results_Contacts before the insert
        ' runs.
        intNewContactID = CInt(UtilityDB.NewSeqID(sys.objCommonDB, "Results_Contacts", "ContactID", "SeqNumbers", "Results_Contacts", False))
        strSQLDate = Utility.SQLDate(sys.DBType, Now, Now)
        strSQL = "INSERT INTO Results_Contacts "
        strSQL = strSQL & " (ContactID, FirstName, LastName, AddressLine1, AddressLine2,"
        strSQL = strSQL & " City, State, ZipCode, Country, PhoneWork," & vbCrLf
        strSQL = strSQL & " EMail, ContactType, Remarks, "
        strSQL = strSQL & " AddedBy, UpdatedBy, UpdatedOn, AddedOn)"
        strSQL = strSQL & " VALUES (" & vbCrLf

        strSQL = strSQL & SQLStuff(New String() {CStr(intNewContactID), txtFirstName.Text, txtLastName.Text, txtAddr1.Text, txtAddr2.Text}, "NSSSS")
        ' Up to ten zip characters are stored here, whereas the payment records keep only the
        ' first five.
        strSQL = strSQL & SQLStuff(New String() {txtCity.Text, txtState.Text, Left(txtZip.Text, 10), txtCountry.Text, txtPhone.Text}, "SSSSS")
        strSQL = strSQL & SQLStuff(New String() {txtEMail.Text, v_strContactType, strRemark0}, "SSS")
        ' These values follow the last SQLStuff output directly; they fill AddedBy, UpdatedBy,
        ' UpdatedOn and AddedOn, in the order the column list gives.
        strSQL = strSQL & "'_Donation_', '_Donation_'," & strSQLDate & "," & strSQLDate
        strSQL = strSQL & ")"

        On Error GoTo MyErrorHandlerCCR
        sys.objCommonDB.ExecuteSQL(strSQL)
        On Error GoTo 0
        CreateContactRecord = intNewContactID

        ' FixData runs only after a successful insert, because the error handler exits before
        ' reaching this call.
        FixData(CreateContactRecord, sys, "_Donation_", "Nada")
        Exit Function

MyErrorHandlerCCR:
        MesgBox("SQL Error: " & Err.Description & vbCrLf & vbCrLf & strSQL)
        Exit Function
    End Function

End Class
