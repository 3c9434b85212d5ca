Imports CommonDBLayer
Imports ResultsServer.SWUtilities                   ' Import needed to help with the security of encrypting values
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Public Class CreditCardForm

    Public Structure CreditCardInput
        Dim intResultsPaymentID As Integer

        Dim strTransType As String
        Dim strCardType As String

        Dim strCardNumber As String
        Dim strSecurityCode As String
        Dim strNameOnCard As String
        Dim strCardAddress As String
        Dim strCardZip As String
        Dim intExpMonth As Integer
        Dim intExpYear As Integer

        Dim dblAmount As Double
        Dim dblSalesTax As Double
        Dim blnCardPresent As Boolean
        Dim blnProcessWithoutUserIntervention As Boolean
        Dim strCompanyName As String
        Dim strInvoiceDescription As String
        Dim strFirstName As String
        Dim strLastName As String
        Dim strCity As String
        Dim strStateProvince As String
        Dim strCountry As String
        Dim strPhoneNumber As String
        Dim strFaxNumber As String
        Dim strEMailAddress As String

        Dim dblDuty As Double
        Dim dblFreight As Double
        Dim strPONumber As String
        Dim strCommercialCardCode As String

        Dim intResultsInvoiceNumber As Integer
        Dim intResultsContactID As Integer
    End Structure

    Public Structure CreditCardOuput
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
        Dim blnAttemptedAndFailed As Boolean
    End Structure
    ''' <summary>
    ''' The caller sets m_CCInput before showing the form and reads m_CCOutput afterwards, since
    ''' intResultsPaymentID picks the Results_Payments row to load.
    ''' </summary>
    Public m_CCInput As CreditCardInput
    Public m_CCOutput As CreditCardOuput

    Private Sub CreditCardForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strSQL As String

        ' Resetting the output at load means a caller sees "Nothing Done" if the form closes
        ' without processing.
        m_CCOutput = New CreditCardOuput            ' blank this out
        m_CCOutput.strStatusMsg = "Nothing Done"

        ' Only processors 1 and 2 are supported. Any other value, or an incomplete setup, closes
        ' the form, and Exit Sub stops the rest of Load from running on a closing form.
        Select Case Sys.Configuration.CCPROCESSORNO    ' do stuff based on what the key is

            Case 1                                      ' Quickbooks
                If QBMS_GetConnectionTicket() = "" Then
                    MsgBox("QB Merchant Services has not been configured yet.  Please Configure it from the Integration Tab of the Configuration Options screen.")
                    Me.Close()
                    Exit Sub
                End If

            Case 2                                      ' goEMerchant

                ' A decrypted gateway ID shorter than 5 characters is treated as not configured.
                If Len(xx_uncryptHigh(Sys.Configuration.GOEMGATEWAYID, False)) < 5 Then
                    MsgBox("GOEmerchant has not been fully configured.  Please Configure it from the Integration Tab of the Configuration Options screen.")
                    Me.Close()
                    Exit Sub
                End If

            Case Else
                MsgBox("Please check a Credit Card processor to use and set it up.  Please Configure it from the Integration Tab of the Configuration Options screen.")
                Me.Close()
                Exit Sub

        End Select


        fraResults.Visible = False                  ' don't want to show this until after the processing
        ' Shrinks by exactly the results frame height; IncreaseFormHeight adds the same amount
        ' back.
        Me.Height = Me.Height - fraResults.Height   ' looks better at the original height, 
        Me.Top = 200
        Me.Left = 500

        ' Load the payment types into the payment types combo box
        strSQL = "SELECT Code, Description FROM Lookup_PaymentTypes ORDER BY Code"
        LoadComboFromSQL(cboCCType, strSQL, "", 0)

        LoadDefaultsIntoControls()

        cmdLoadTestData.Visible = fnVELRIVIATesting()

        If g_bln_QBMS_Production Then
            Me.Text = Me.Text & " (Production)"
        Else
            Me.Text = Me.Text & " (Test Environment)"
        End If

    End Sub

    Private Sub cmdExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub


    Public Sub LoadDefaultsIntoControls()
        ' Load in any known values to start with

        ' See if there is a payment record for this one,
        ' if so, load data from the payment record
        FillControlsFromSavedPaymentData()

        ' A saved result message longer than 3 characters means an earlier attempt exists. Only
        ' the exact text "Status OK" blocks reprocessing.
        If Len(NullB(txtMessage.Text)) > 3 Then             ' there is previous results data
            If txtMessage.Text = "Status OK" Then           ' everything went OK
                cmdProcess.Enabled = False                  ' already done
            End If
            IncreaseFormHeight()                            ' shows form down to the buttons
            fraResults.Visible = True
        Else
            ' Contact data is loaded only when there is no earlier result. The contact ID comes
            ' from the payment row if one was found, else from the caller.
            FillControlsFromContactData()
        End If


        ' as a last thing, override anything that is passed in form the calling form
        If txtMessage.Text <> "Status OK" Then              ' already succeeded don't override this for a retry
            ' Caller values win unless the payment already succeeded. Blank strings and
            ' non-positive months or years keep the loaded value, but amount, tax and card-present
            ' are always overwritten, even with 0.
            If m_CCInput.strTransType <> "" Then            ' else stay with existing default
                cboTransType.Text = m_CCInput.strTransType
            End If
            txtCCNumber.Text = IIf(m_CCInput.strCardNumber <> "", m_CCInput.strCardNumber, txtCCNumber.Text)
            txtName.Text = IIf(m_CCInput.strNameOnCard <> "", m_CCInput.strNameOnCard, txtName.Text)
            txtAddress.Text = IIf(m_CCInput.strCardAddress <> "", m_CCInput.strCardAddress, txtAddress.Text)
            txtZip.Text = IIf(m_CCInput.strCardZip <> "", m_CCInput.strCardZip, txtZip.Text)
            If m_CCInput.intExpMonth > 0 Then cboExpMonth.Text = m_CCInput.intExpMonth
            If m_CCInput.intExpYear > 0 Then cboExpYear.Text = m_CCInput.intExpYear
            txtAmount.Text = VB6.Format(m_CCInput.dblAmount, "#0.00")
            txtSalesTax.Text = VB6.Format(m_CCInput.dblSalesTax, "#0.00")
            chkPresent.Checked = m_CCInput.blnCardPresent

        End If

    End Sub


    Public Sub FillControlsFromSavedPaymentData()
        Dim strSQL As String
        Dim ars As Arrayset
        Dim dtmDate As Date

        ' See if there is a Payment record by this Payment ID, if so get some of the input data
        ' from it before checking anything

        On Error GoTo error_handler

        strSQL = "Select * from Results_Payments where PaymentID = " & m_CCInput.intResultsPaymentID

        Call CommonDB.OpenArraySet(strSQL, ars)
        ' With no payment row the controls stay empty, and intResultsContactID keeps whatever the
        ' caller set.
        If Not ars.EOF Then                         ' if no record, forget about it
            With ars

                m_CCInput.intResultsContactID = NullZ(.Fields("ContactID").value)

                If .Fields("CCTxnType").value <> "" Then _
                  cboTransType.SelectedValue = .Fields("CCTxnType").value
                txtAmount.Text = VB6.Format(.Fields("PaymentAmount").value, "#0.00")
                txtSalesTax.Text = VB6.Format(.Fields("CCSalesTax").value, "#0.00")
                txtPONumber.Text = .Fields("CCPONumber").value
                txtDescription.Text = .Fields("PaymentDescription").value
                cboCCType.Value = .Fields("PaymentType").value
                txtCCNumber.Text = xx_uncryptHigh(.Fields("CCNumber").value, False)
                txtSecurityCode.Text = xx_uncryptHigh(.Fields("CCPinNumber").value, False)

                dtmDate = NullD(.Fields("CCEXPIRATION").value)
                If IsDate(dtmDate) Then
                    ' Only an expiry dated after the year 2000 counts as real; anything else
                    ' leaves the combos unchanged.
                    If Year(dtmDate) > 2000 Then
                        m_CCInput.intExpMonth = Month(dtmDate)
                        m_CCInput.intExpYear = Year(dtmDate)
                        cboExpMonth.Text = m_CCInput.intExpMonth
                        cboExpYear.Text = m_CCInput.intExpYear
                    End If
                End If

                chkPresent.Checked = UCase(.Fields("CCTransactionMode").value & "") = "CARDPRESENT"
                txtName.Text = .Fields("CCNameOnCard").value
                txtCompanyName.Text = .Fields("CCCompanyName").value
                txtAddress.Text = .Fields("CCAddress").value
                txtCity.Text = .Fields("CCCity").value
                txtState.Text = .Fields("CCStateProvince").value
                txtZip.Text = .Fields("CCPostalCode").value
                txtCountry.Text = .Fields("CCCountry").value
                txtPhone.Text = .Fields("CCPhoneNumber").value
                txtFax.Text = .Fields("CCFaxNumber").value
                txtEMail.Text = .Fields("CCEMailAddress").value
                txtMessage.Text = .Fields("CCResultMessage").value
                txtTransID.Text = .Fields("CCTransID").value
                txtAuthCode.Text = .Fields("CCAuthorizationCode").value
                txtAVSStreet.Text = .Fields("CCAVSStreet").value
                txtAVSZip.Text = .Fields("CCAVSZip").value
                txtSecurityCodeMatch.Text = .Fields("CCCardSecurityCodeMatch").value
            End With
        End If
        Exit Sub
error_handler:

        ' Outside testing the Sub ends after the message, leaving the remaining controls unfilled.
        MsgBox("error in load from saved payment " & Err.Description)
        If fnVELRIVIATesting() Then
            Stop
            Resume Next
        End If
    End Sub

    ''' <summary>
    ''' Fills fixed sample values but leaves the amount as it is.
    ''' </summary>
    Public Sub LoadTestData()
        cboTransType.Text = "Charge"
        txtCCNumber.Text = "4003000123456781"
        txtName.Text = "Pat Sample"
        txtAddress.Text = "100 Sample Street"
        txtZip.Text = "12345"
        cboExpMonth.Text = "03"
        cboExpYear.Text = "2016"
        txtSalesTax.Text = "0.00"
        txtSecurityCode.Text = "767"
        chkPresent.Checked = False
        txtCompanyName.Text = "Some crumb company name"
        txtCountry.Text = "US"
        txtCity.Text = "Anywhereville"
        txtState.Text = "IL"
        txtDescription.Text = "Description of this purchase"
        txtEMail.Text = "tester@mail.example"
        txtFax.Text = "1-800-FAX-0000"
        txtPhone.Text = "1-888-876-PHON"
        txtPONumber.Text = "5882141"
    End Sub


    Private Sub cmdLoadTestData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLoadTestData.Click
        LoadTestData()
    End Sub


    Private Sub cmdProcess_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdProcess.Click
        ' Strips everything but digits before sending, e.g. "12 34-56" becomes "123456".
        txtCCNumber.Text = JustDigits(txtCCNumber.Text)


        ' if its a charge
        If cboTransType.Text.ToUpper() = "CHARGE" Then
            ProcessACharge()            ' go charge my credit card

            ' display details for user
            DisplayResults()

            ' Either success text disables the button so the same card cannot be charged twice
            ' from this screen.
            If m_CCOutput.strStatusMsg = "Status OK" Or _
                InStr(m_CCOutput.strStatusMsg, "Approved") > 0 Then
                cmdProcess.Enabled = False
            Else
                MsgBox("The processing of the card failed.  Refer to the bottom of the screen for the processing results.")
            End If
        Else
            MsgBox("Unsupported transaction type: " & cboTransType.Text)
        End If


    End Sub

    Public Sub ProcessACharge()
        ' Build the input array and call the process charge
        ' For this charge, pass in the customer ID instead of all of the company billing address and all.

        'The Intuit Customer ID is used to retrieve the customer billing information that has already been SetupSubscriped
        ' so they do not have to be entered again by the user making a purchase because they already are in the system.

        Dim strRXLData(40, 1) As String
        ' Refreshes m_CCInput from the screen before sending, so the structure describes what was
        ' actually submitted.
        FillInputStructure()                        ' load up the input array

        strRXLData(8, 1) = txtCCNumber.Text                     '  Card Number (required)
        strRXLData(9, 1) = cboExpMonth.Text                     '  Card ExpMonth (required)
        strRXLData(10, 1) = cboExpYear.Text                     '  Card ExpYear (required)
        ' Uses the VB convention of "-1" for True and "0" for False.
        strRXLData(11, 1) = IIf(chkPresent.Checked, "-1", "0")  '  Card Present
        strRXLData(12, 1) = txtAmount.Text                      '  Amount
        strRXLData(13, 1) = txtName.Text                        '  Name on card
        strRXLData(14, 1) = txtAddress.Text                     '  card Address 
        strRXLData(15, 1) = txtZip.Text                         '  card Zip code
        strRXLData(16, 1) = txtSalesTax.Text                    '  Sales tax reported back on receipt but already in the total
        strRXLData(17, 1) = txtSecurityCode.Text                ' added this on 3/5/2015 customer requested it be taken if available.

        strRXLData(18, 1) = txtPONumber.Text                    '  20 char PO number for use in Invoice
        ' Builds MMYY from the combos. Month "5" and year "2012" give "05" & "12" = "0512".
        strRXLData(19, 1) = Format(Val(cboExpMonth.Text), "00") & Format(Val(Strings.Right(cboExpYear.Text, 2)), "00") ' 0512 5/2012
        strRXLData(20, 1) = txtCity.Text
        strRXLData(21, 1) = txtState.Text
        strRXLData(22, 1) = txtCountry.Text
        strRXLData(23, 1) = txtEMail.Text
        strRXLData(24, 1) = txtPhone.Text
        strRXLData(25, 1) = MakeValidCardName(cboCCType.Text)

        Dim dtB As DataTable
        HourGlassCursor(Me)

        Select Case Sys.Configuration.CCPROCESSORNO
            Case 1
                ' Quickbooks
                dtB = QBMS_SendRequest("QBMS_ChargeRequest.txt", strRXLData)
                If dtB IsNot Nothing Then
                    LoadResponseStructure(dtB)                      ' load and parse the response
                End If

            Case 2
                ' goEMerchant
                Dim xmlB As System.Xml.XmlDocument
                xmlB = GoEM_SendRequest("GOEM_ChargeRequest.txt", strRXLData)
                If xmlB IsNot Nothing Then
                    LoadResponseStructureGoEM(xmlB)
                End If
        End Select

        NormalCursor(Me)
    End Sub

    Public Function JustDigits(ByVal strTx As String) As String
        Dim k As Integer
        Dim strTy As String

        ' copy only the digits from the input string, dont want to returna blank string on error

        strTy = ""
        ' An empty or Nothing input skips the loop and returns "".
        For k = 1 To Len(strTx)

            If InStr("0123456789", Mid(strTx, k, 1)) > 0 Then
                strTy = strTy & Mid(strTx, k, 1)
            End If

        Next k

        JustDigits = strTy
    End Function

    Public Sub LoadResponseStructure(ByVal v_dtA As DataTable)
        Dim rdomB As New Xml.XmlDocument        ' an xmldom object to run it through
        Dim xlistA As Xml.XmlNodeList
        Dim xNode As Xml.XmlNode

        ' Only the status message is reset here, so any other output field that is not re-read
        ' keeps the value from an earlier attempt.
        m_CCOutput.strStatusMsg = ""    ' default to nothing here

        ' The response is read from g_strXmlResponse, so this must run right after the QBMS send
        ' that filled it. LoadXml comes before On Error GoTo X, so malformed XML raises to the
        ' caller.
        rdomB.LoadXml(g_strXmlResponse)         ' put it into an object so we can read it.

        On Error GoTo X                         ' handle errors in re-reading, sometimes the field is not found because of an error, and it crashes us
        xlistA = rdomB.GetElementsByTagName("CustomerCreditCardChargeRs")      ' using xA doesn't work here, grabs too many nodes
        xNode = xlistA.Item(0)
        m_CCOutput.intStatusCode = xNode.Attributes("statusCode").Value         ' pick up these values as class-memory-resident data
        m_CCOutput.strStatusMsg = xNode.Attributes("statusMessage").Value
        On Error GoTo 0

        'Determine status of the call, per requirements of API
        If m_CCOutput.intStatusCode = 0 Then
            On Error Resume Next
            ' A missing tag makes Item(0) Nothing, so .InnerText errors and only that field is
            ' skipped; later fields and the copy-back of screen values still run.
            m_CCOutput.strAuthorizationCode = rdomB.GetElementsByTagName("AuthorizationCode").Item(0).InnerText
            m_CCOutput.strAVSStreet = rdomB.GetElementsByTagName("AVSStreet").Item(0).InnerText
            m_CCOutput.strAVSZip = rdomB.GetElementsByTagName("AVSZip").Item(0).InnerText
            m_CCOutput.strClientTransID = rdomB.GetElementsByTagName("ClientTransID").Item(0).InnerText
            m_CCOutput.strMerchantAccountNumber = rdomB.GetElementsByTagName("MerchantAccountNumber").Item(0).InnerText
            m_CCOutput.strPaymentGroupingCode = rdomB.GetElementsByTagName("PaymentGroupingCode").Item(0).InnerText
            m_CCOutput.strPaymentStatus = rdomB.GetElementsByTagName("PaymentStatus").Item(0).InnerText
            m_CCOutput.strReconBatchID = rdomB.GetElementsByTagName("ReconBatchID").Item(0).InnerText
            m_CCOutput.strSecurityCodeMatch = rdomB.GetElementsByTagName("CardSecurityCodeMatch").Item(0).InnerText
            m_CCOutput.strTransID = rdomB.GetElementsByTagName("CreditCardTransID").Item(0).InnerText
            m_CCOutput.strTxnAuthorizationStamp = rdomB.GetElementsByTagName("TxnAuthorizationStamp").Item(0).InnerText
            m_CCOutput.strTxnAuthorizationTime = rdomB.GetElementsByTagName("TxnAuthorizationTime").Item(0).InnerText
            m_CCOutput.blnAttemptedAndFailed = False
            On Error GoTo 0

            ' Save some of the input data off of the screen to reflect what was done
            m_CCInput.blnCardPresent = chkPresent.Checked
            m_CCInput.intExpMonth = Val(cboExpMonth.Text)
            m_CCInput.intExpYear = Val(cboExpYear.Text)
            m_CCInput.dblAmount = MyVal(txtAmount.Text)

        Else
            ' for esample, the transID is not present, so we won't get there here, this error handler will not work
            MsgBox("Transaction not processed")
            m_CCOutput.blnAttemptedAndFailed = True
            ' After a failed attempt, the stored amount is zeroed so anything saving m_CCInput
            ' records 0 rather than the requested charge.
            m_CCInput.dblAmount = 0
        End If

        Exit Sub
' Outside testing this handler just leaves the Sub. Fields not yet read keep their earlier values,
' and no error reaches the caller.
X:
        If fnVELRIVIATesting() Then
            Stop
            Resume Next
        End If
    End Sub

    Public Sub LoadResponseStructureGoEM(ByVal xmldom As Xml.XmlDocument)
        Dim strA As String
        Dim xlistA As Xml.XmlNodeList
        Dim xNode As Xml.XmlNode

        m_CCOutput.strStatusMsg = ""            ' default to nothing here
        On Error GoTo X

        xlistA = xmldom.GetElementsByTagName("RESPONSE")
        strA = xmldom.InnerXml

        ' The status code is kept as text, and on the QBMS path it is compared with 0 by VB
        ' conversion.
        m_CCOutput.intStatusCode = MyGetKeyvalue(strA, "status")
        m_CCOutput.strStatusMsg = MyGetKeyvalue(strA, "auth_response")

        Dim strRefNumber As String      ' unique ID of the transaction
        strRefNumber = MyGetKeyvalue(strA, "reference_number")
        On Error GoTo 0

        'Determine status of the call, per requirements of API
        If strRefNumber > "" Then
            On Error GoTo X
            m_CCOutput.strAuthorizationCode = MyGetKeyvalue(strA, "auth_code")
            m_CCOutput.strAVSStreet = MyGetKeyvalue(strA, "avs_code")
            ' This gateway's single avs_code goes into strAVSStreet, and the zip result is always
            ' left blank.
            m_CCOutput.strAVSZip = ""
            m_CCOutput.strClientTransID = MyGetKeyvalue(strA, "order_id")
            ' This path has no separate merchant account value, so the reference number is stored
            ' here as well as in strTransID.
            m_CCOutput.strMerchantAccountNumber = strRefNumber
            m_CCOutput.strPaymentStatus = MyGetKeyvalue(strA, "status")
            m_CCOutput.strSecurityCodeMatch = MyGetKeyvalue(strA, "cvv2_code")
            m_CCOutput.strTransID = MyGetKeyvalue(strA, "reference_number")
            On Error GoTo 0

            ' Save some of the input data off of the screen to reflect what was done
            m_CCInput.blnCardPresent = chkPresent.Checked
            m_CCInput.intExpMonth = Val(cboExpMonth.Text)
            m_CCInput.intExpYear = Val(cboExpYear.Text)
            m_CCInput.dblAmount = MyVal(txtAmount.Text)

        Else
            ' failure, post the error
            Dim strB As String
            strB = MyGetKeyvalue(strA, "error")
            MsgBox("Transaction not processed: " & m_CCOutput.strStatusMsg & vbCrLf & strB)
        End If

        Exit Sub
X:
        If fnVELRIVIATesting() Then
            MsgBox(Err.Description)
            Stop
            Resume Next
        End If
    End Sub

    Public Function MyGetKeyvalue(ByVal v_strResponse As String, ByVal v_strKeyToFind As String) As String
        Dim intK As Integer
        Dim intL As Integer

        MyGetKeyvalue = ""
        ' The key must appear wrapped in double quotes, and only its first occurrence in the
        ' response is used. A missing key returns "".
        intK = InStr(v_strResponse, """" & v_strKeyToFind & """")

        If intK > 0 Then
            intK = intK + Len(v_strKeyToFind) + 2

            intL = InStr(intK, v_strResponse, "/")
            ' Worked example: in `"status">1</`, intK lands on the ">" right after the quoted key
            ' and intL on the "/", so the gap is 3 and "1" is read. An empty element `"status"></`
            ' gives a gap of 2 and returns "".
            If (intL - intK) > 2 Then ' any longer than "...>/"? ' likely datatype=null>/, else the value would be there too
                MyGetKeyvalue = TextBetween(Mid(v_strResponse, intK), ">", "<", False, 1)
            End If
        End If
    End Function

    ''' <summary>
    ''' Builds one UPDATE for the payment row. Every SET item ends with a comma except
    ''' CCProcessedBy, the last one before WHERE, and any new column must keep that pattern.
    ''' </summary>
    Public Sub SaveCCData(v_intPaymentID As Integer, v_CCInput As CreditCardInput, v_CCOutput As CreditCardOuput, v_blnBatchNoAlso As Boolean)
        ' takes a lot of the transactioncontrol data from the front-end controls in this program,
        ' and saves out the transaction information for later recall.

        Dim strSQL As String

        strSQL = "Update Results_Payments set "

        'First input data                   ' constant data, same name here as on the screen as in the table
        strSQL = strSQL & "PaymentAmount   = " & v_CCInput.dblAmount & ","            ' the total amount of the payment
        strSQL = strSQL & "CCTxnType = " & SQLString(v_CCInput.strTransType) & ","         ' Charge, Authorization, or Refund
        ' Only the last four digits are stored, encrypted. A payment saved here reloads in
        ' FillControlsFromSavedPaymentData as a four-digit card number.
        strSQL = strSQL & "CCNumber = " & SQLString(xx_cryptHigh(Microsoft.VisualBasic.Right(v_CCInput.strCardNumber, 4))) & ","    ' the last 4 cc numbers are secured
        strSQL = strSQL & "CCExpirationMonth  = " & v_CCInput.intExpMonth & ","
        strSQL = strSQL & "CCExpirationYear  = " & v_CCInput.intExpYear & ","

        ' Next group of data from above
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
        ' The saved mode text is "CardPresent" or "CardNotPresent".
        strSQL = strSQL & "CCTransactionMode = " & SQLString(IIf(v_CCInput.blnCardPresent, "CardPresent", "CardNotPresent")) & ","   ' Set the transaction attributes

        strSQL = strSQL & "CCDuty = " & v_CCInput.dblDuty & ","
        strSQL = strSQL & "CCFreight = " & v_CCInput.dblFreight & ","
        strSQL = strSQL & "CCPONumber = " & SQLString(v_CCInput.strPONumber) & ","
        strSQL = strSQL & "CCSalesTax  = " & v_CCInput.dblSalesTax & ","

        strSQL = strSQL & vbCrLf

        ' Now Result Values
        strSQL = strSQL & "CCResultCode =" & NullZ(v_CCOutput.intStatusCode) & ","            ' error code
        ' The result message is cut to 60 characters before saving.
        strSQL = strSQL & "CCResultMessage =" & SQLString(Strings.Left(v_CCOutput.strStatusMsg, 60)) & ","            ' text message
        strSQL = strSQL & "CCTransID =" & SQLString(v_CCOutput.strTransID) & ","  ' Transaction id of the execution for on-screen identification AND batching
        strSQL = strSQL & "CCMerchantAccountNumber =" & SQLString(v_CCOutput.strMerchantAccountNumber) & ","

        strSQL = strSQL & "CCAuthorizationCode =" & SQLString(v_CCOutput.strAuthorizationCode) & ","
        strSQL = strSQL & "CCAVSStreet =" & SQLString(v_CCOutput.strAVSStreet) & ","
        strSQL = strSQL & "CCAVSZip =" & SQLString(v_CCOutput.strAVSZip) & ","
        strSQL = strSQL & "CCCardSecurityCodeMatch =" & SQLString(v_CCOutput.strSecurityCodeMatch) & ","
        strSQL = strSQL & "CCReconBatchID =" & SQLString(v_CCOutput.strReconBatchID) & ","
        strSQL = strSQL & "CCPaymentGroupingCode =" & NullZ(v_CCOutput.strPaymentGroupingCode) & ","
        strSQL = strSQL & "CCPaymentStatus =" & SQLString(v_CCOutput.strPaymentStatus) & ","


        ' Turns "yyyy-mm-ddThh:mm:ss" into "yyyy-mm-dd hh:mm:ss" so NullD can read it. v_CCOutput
        ' is a ByVal structure, so the caller's copy keeps the "T".
        v_CCOutput.strTxnAuthorizationTime = Replace(v_CCOutput.strTxnAuthorizationTime, "T", " ")
        strSQL = strSQL & "CCTxnAuthorizationTime =" & SQLDate(Sys.DB_Type, NullD(v_CCOutput.strTxnAuthorizationTime), Nothing) & ","
        strSQL = strSQL & "CCTxnAuthorizationStamp =" & NullZ(v_CCOutput.strTxnAuthorizationStamp) & ","
        strSQL = strSQL & "CCClientTransID =" & SQLString(v_CCOutput.strClientTransID) & ","

        ' Save the transid, or save the transid into the batch number, which is supposed to group transactions but goes unused.
        ' There doesn't seem to be a grouping id here except for the Batchnumber, and the one time that we know that all of the transactions
        ' are part of the same batch is when they occure together on record.  If the gateway doesn't provide a define batching, then no one
        ' string will point to all such transactions, so we might as well use the transaction ID as the batch number itself.

        If v_blnBatchNoAlso Then                       ' if we fully and succeessfully processed this then also save it in the batch number field
            strSQL = strSQL & "BatchNumber =" & SQLString(v_CCOutput.strTransID) & ","
        End If

        strSQL = strSQL & vbCrLf

        strSQL = strSQL & "CCProcessedOn =" & SQLDate(Sys.DB_Type, Now(), Now()) & ","
        strSQL = strSQL & "CCProcessedBy = " & SQLString(Security.ProperUserID)

        strSQL = strSQL & vbCrLf
        strSQL = strSQL & "WHERE PaymentID = " & v_intPaymentID

        ' when the replace button is pressed, save this information off to the arraysets

        On Error GoTo X
        CommonDB.ExecuteSQL(strSQL)
        Exit Sub

X:
        Clipboard.SetText(strSQL)
        MsgBox("error in SQL statement: " & Err.Description)
        If fnVELRIVIATesting() Then
            Stop
        End If
        ' Resume Next continues after ExecuteSQL, so the Sub ends without retrying the statement.
        Resume Next
    End Sub

    Public Sub FillInputStructure()
        ' load the transaction screen data into the input class

        On Error GoTo X

100:    m_CCInput.strTransType = cboTransType.Text
        m_CCInput.strCardNumber = txtCCNumber.Text          ' these values are in payment. binding
        m_CCInput.strSecurityCode = txtSecurityCode.Text
        m_CCInput.strNameOnCard = txtName.Text
200:    m_CCInput.strCardAddress = txtAddress.Text
        m_CCInput.strCardZip = txtZip.Text
        m_CCInput.intExpMonth = Val(cboExpMonth.Text)
        m_CCInput.intExpYear = Val(cboExpYear.Text)
300:    m_CCInput.dblAmount = MyVal(txtAmount.Text)
        m_CCInput.dblSalesTax = MyVal(txtSalesTax.Text)
        m_CCInput.blnCardPresent = chkPresent.Checked
        m_CCInput.strCardType = cboCCType.Value
400:    m_CCInput.blnProcessWithoutUserIntervention = chkPresent.Checked

        m_CCInput.strCompanyName = txtCompanyName.Text      ' passed in these values here as 
        m_CCInput.strInvoiceDescription = txtDescription.Text
500:    m_CCInput.strFirstName = ""
        m_CCInput.strLastName = ""
        m_CCInput.strCity = txtCity.Text
        m_CCInput.strStateProvince = txtState.Text          ' these values are in payment. binding
600:    m_CCInput.strCountry = txtCountry.Text
        m_CCInput.strPhoneNumber = txtPhone.Text
        m_CCInput.strFaxNumber = txtFax.Text
700:    m_CCInput.strEMailAddress = txtEMail.Text
        m_CCInput.strPONumber = txtPONumber.Text

        Exit Sub

X:
        ' Err.Erl reports the nearest numbered label (100–700) before the failing line, which
        ' narrows down which group of assignments failed.
        MsgBox("error in Fill Input Structure: " & Err.Description & " " & Err.Erl)
        If fnVELRIVIATesting() Then
            Stop
            Resume Next
        End If
    End Sub

    Public Sub DisplayResults()
        ' Present to the user a response from the gateway with details of the process.

        ' first increase the form size to show the output
        IncreaseFormHeight()                            ' make the form shows down to the buttons now

        txtMessage.Text = m_CCOutput.strStatusMsg       ' On-screen formatting for output
        txtTransID.Text = m_CCOutput.strTransID
        txtAuthCode.Text = m_CCOutput.strAuthorizationCode
        txtAVSStreet.Text = m_CCOutput.strAVSStreet
        txtAVSZip.Text = m_CCOutput.strAVSZip
        txtSecurityCodeMatch.Text = m_CCOutput.strSecurityCodeMatch
    End Sub

    Private m_blnFormEnlarged As Boolean ' flag indicating that we have increased the form's size once, and should only do it once.

    Public Sub IncreaseFormHeight()
        ' increases the form's size once to show the results.

        If cmdProcess.Top + cmdProcess.Height + 80 > Me.Height Then ' increase only the first time we see this situation.
            m_blnFormEnlarged = True                                ' marker.
            Me.Height = Me.Height + fraResults.Height
            MyDoEvents()
        End If

        fraResults.Visible = True
    End Sub

    Public Function MakeValidCardName(ByVal v_strText As String) As String
        ' returns a card name from a generic type.
        Dim strA As String

        v_strText = v_strText.ToUpper()
        strA = ""

        ' The first match wins, so the test order matters. "AMERICAN EXPRESS" gives "Amex",
        ' "DINERS" gives "Dine", and an unmatched name comes back uppercased, e.g. "Check" becomes
        ' "CHECK".
        If InStr(v_strText, "VI") Then
            strA = "Visa"
        ElseIf InStr(v_strText, "DISC") Then
            strA = "Discover"
        ElseIf InStr(v_strText, "AM") Then
            strA = "Amex"
        ElseIf InStr(v_strText, "MAST") Then
            strA = "MasterCard"
        ElseIf InStr(v_strText, "DIN") Then
            strA = "Dine"
        ElseIf InStr(v_strText, "J") Then
            strA = "JCB"
        Else
            strA = v_strText
        End If

        MakeValidCardName = strA
    End Function

    ''' <summary>
    ''' Expects a contact row to exist for intResultsContactID; the fields are read without an EOF
    ''' check.
    ''' </summary>
    Public Sub FillControlsFromContactData()
        Dim strSQL As String
        Dim ars As Arrayset

        strSQL = "Select * from Results_Contacts where ContactID = " & m_CCInput.intResultsContactID
        Call CommonDB.OpenArraySet(strSQL, ars)

        With ars
            ' Trim keeps a missing first or last name from leaving a stray space.
            txtName.Text = Trim(.Fields("FirstName").value & " " & .Fields("LastName").value)
            txtPhone.Text = .Fields("PhoneWork").value
            txtAddress.Text = .Fields("AddressLine1").value ' works if we are entering payments while editing the address, it has the new data
            txtCompanyName.Text = .Fields("CompanyName").value
            txtCity.Text = .Fields("City").value
            txtState.Text = .Fields("State").value
            txtZip.Text = .Fields("ZipCode").value
            txtCountry.Text = .Fields("Country").value
            txtFax.Text = .Fields("PhoneFax").value
            txtEMail.Text = .Fields("EMail").value
        End With


    End Sub

End Class
