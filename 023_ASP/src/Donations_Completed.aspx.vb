Imports System.Data.SqlClient
Imports System.Net.Mail
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Web.HttpUtility
Imports System.IO
Imports CommonDBLayer
Imports Telerik.Web.UI
Imports CommonSystem.clsSecurity

Partial Class Donations_Donations_Completed
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    Public EVENT_WELCOME As String = String.Empty
    Dim m_strUserString, m_strAuditInfo, m_strSendNotificationEMailsTo, m_strEMailSubject As String
    Dim m_strEMailPreamble, m_strEMailPostscript As String
    Dim m_strEMailFrom, m_strPortalHomePageURL As String
    Public sys As CommonSystem.clsSystem = Nothing
    Private m_arlDonations As SortedList

    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        Dim intPaymentID As Integer = 0
        ' The block runs only when State is not "PmtCreate" on entry. State is set to "" further
        ' down on every request, whether or not the block ran.
        If Session("State") <> "PmtCreate" Then
            sys = New CommonSystem.clsSystem
            InitializeCommonDB()
            ' Loads the mail settings, home page URL and audit file path. It must come before
            ' anything that sends mail or writes the audit file.
            Dim strAuditFile As String = SetStyleSheetAndImage()
            ' Must be set before the detail records and the emails, because both enumerate it.
            m_arlDonations = Session("DonationArray")
            Session("State") = "PmtCreate"
            CreateDORLEDEXPaymentDetailRecords(Val(Session("PaymentID")))
            lblConfirmationNumber.Text = "Confirmation number: " & Session("ConfirmationNumber")
            ' Must run before the staff email, which sends the m_strAuditInfo filled here. If the
            ' audit file cannot be written, the function returns Nothing, which compares equal to
            ' "", so the donor gets no email.
            Dim strConfirmation As String = WriteToAuditFile(strAuditFile)
            If strConfirmation <> "" Then
                ' The donor copy gets no audit block, while the staff copy below includes it.
                SendMailConfirmation(strConfirmation, "")
            End If
            If m_strSendNotificationEMailsTo <> "" Then
                SendMailConfirmation(m_strSendNotificationEMailsTo, m_strAuditInfo)
            End If
        End If

        If EVENT_WELCOME <> "" Then lblWelcome.Text = EVENT_WELCOME

        Session("State") = "" 'To prevent the DORLEDEX Payment detail records from being created repeatedly

        ' The refresh header is added only when a home page URL is configured, and it sends the
        ' visitor there after 15 seconds.
        If Not (Not (m_strPortalHomePageURL <> "")) Then
            Response.AddHeader("REFRESH", "15;URL=" & m_strPortalHomePageURL)
        Else
            CmdGo.ViewStateMode = Web.UI.ViewStateMode.Inherit
        End If
    End Sub

    Private Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load

    End Sub

    Protected Sub CmdGo_Click(sender As Object, e As EventArgs) Handles CmdGo.Click
        m_strUserString = Events_Utility.NullB(Session("UserString"))
        If m_strUserString = "" Then m_strUserString = "???"
        ' sys and m_strPortalHomePageURL are only set inside the guarded block of Page_Init. On a
        ' request where that block was skipped, sys is Nothing here.
        Dim strNextPage As String = m_strPortalHomePageURL & "?UserString=" & sys.objSecurity.UserString
        Response.Redirect(strNextPage)

    End Sub
    Sub InitializeCommonDB()
        '------------------------------------------------------
        ' Make the normal connections to the DB. Note that
        ' It is posisle to connect to a different DB,
        ' in a second object as is shown here for the Ref DB.
        '------------------------------------------------------
        ResultsCommon.SetCommonDBConnection(sys, sys.objCommonDB, sys.objRefCommonDB, False)
        '------------------------------------------------------------
        ' Make a reference to the parent page object (i.e. this page)
        '------------------------------------------------------------
        sys.WebParent = Me
        '----------------------------------------
        ' Below tells subs you have Query builder
        '----------------------------------------
        sys.g_blnQueryBuilder = sys.LIC_OptionsPack

        '--------------------------------
        ' Set up the allowed object
        '--------------------------------
        sys.objSecurity = New CommonSystem.clsSecurity
        ' Sets up context so can easily call common functions
        sys.objSecurity.objCommonDB = sys.objCommonDB

        sys.objCommonDB.ContinuousConnection = False
        '-----------------------
        ' End of InitializeCommonDB
        '-----------------------
    End Sub

    Sub SendMailConfirmation(v_strEMailTo As String, v_strAuditInfo As String)
        Dim emailClient As New System.Net.Mail.SmtpClient

        ' These locals hide the class fields of the same name, so the field values are read
        ' through Me.
        Dim m_strMailBody, m_strEMailFrom, m_strEMailTo, m_strEMailSubject As String
        Dim objEmailImportTable As DataSet
        Dim objMessage As New MailMessage
        Dim strSender_Display As String
        Dim intEmailID As Integer = 0
        objEmailImportTable = Nothing
        ' Guest name and audit text are HTML-encoded because the body is HTML. FinalPrice and the
        ' confirmation number go in as stored, and the preamble and postscript as raw HTML.
        strSender_Display = System.Web.HttpUtility.HtmlEncode(Convert.ToString(Session("GuestName"))) & " for $" & Session("FinalPrice")
        strSender_Display += vbCrLf & "<br/>"
        strSender_Display += "Confirmation Number: " & Session("ConfirmationNumber") & vbCrLf & "<br/>"
        strSender_Display += System.Web.HttpUtility.HtmlEncode(v_strAuditInfo) & vbCrLf & "<br/>"
        Dim strReferralMessage = HowWasThisDonationBrokenUp()
        m_strEMailFrom = Me.m_strEMailFrom
        m_strEMailTo = v_strEMailTo
        m_strEMailSubject = Me.m_strEMailSubject
        m_strMailBody = Me.m_strEMailPreamble & strSender_Display & strReferralMessage & Me.m_strEMailPostscript
        '-------------------
        ' SET UP THE EMAIL
        '-------------------
        m_strEMailFrom = System.Web.HttpUtility.UrlDecode(m_strEMailFrom).Trim
        ' Stored values are URL-decoded before use, so %40 becomes @ and a plus sign becomes a
        ' space.
        m_strEMailTo = System.Web.HttpUtility.UrlDecode(m_strEMailTo).Trim
        m_strEMailSubject = System.Web.HttpUtility.UrlDecode(m_strEMailSubject).Trim
        If Not String.IsNullOrEmpty(m_strEMailFrom) Then
            ' MailAddress throws on a malformed address. Nothing here catches it, so the exception
            ' leaves Page_Init after the payment detail rows and the audit entry were already
            ' written.
            Dim emailFrom As New MailAddress(m_strEMailFrom)
            objMessage.From = emailFrom
        End If

        If Not String.IsNullOrEmpty(m_strEMailTo) Then
            Dim emailTo As New MailAddress(m_strEMailTo)
            objMessage.[To].Add(emailTo)

        End If

        objMessage.Subject = m_strEMailSubject
        objMessage.IsBodyHtml = True
        objMessage.Body = m_strMailBody


        ' A parameterless SmtpClient takes its host and port from the system.net mailSettings
        ' configuration.
        emailClient.Send(objMessage)

    End Sub

    Public Function SetStyleSheetAndImage() As String
        Dim dsEventPayment, dsEvent As DataSet
        dsEvent = Nothing
        dsEventPayment = Nothing
        Dim strAuditFile As String = ""

        Events_Utility.GetCustomTextFromTable(sys, "LANLAVEL_Donations_Completed", Me)
        strAuditFile = ""

        Dim strSQL As String = "Select * from Results_SystemConfiguration"
        sys.objCommonDB.OpenDataSet(strSQL, dsEventPayment, "hi")
        ' Only the first configuration row is read, and an empty table throws here.
        Dim drPayment As DataRow = dsEventPayment.Tables(0).Rows(0)
        m_strSendNotificationEMailsTo = Events_Utility.NullB(drPayment.Item("CCDonate_SendNotificationEMailsTo"))
        m_strEMailSubject = Events_Utility.NullB(drPayment.Item("CCDonate_EMailSubject"))
        m_strEMailPreamble = Events_Utility.NullB(drPayment.Item("CCDonate_EMailPreambleHTML"))
        m_strEMailPostscript = Events_Utility.NullB(drPayment.Item("CCDonate_EMailPostscriptHTML"))
        m_strEMailFrom = Events_Utility.NullB(drPayment.Item("CCDonate_EMailFrom"))
        m_strPortalHomePageURL = Events_Utility.NullB(drPayment.Item("Donate_LandingPageURL"))
        strAuditFile = Events_Utility.NullB(drPayment.Item("Donate_AuditTextFile"))
        drPayment = Nothing
        Return strAuditFile

    End Function

    Function WriteToAuditFile(v_strAuditFile As String) As String

        ' Built before error handling starts, so the staff email still carries this text when the
        ' file write fails.
        m_strAuditInfo = ""
        m_strAuditInfo += vbCrLf & "==================================" & vbCrLf
        m_strAuditInfo += "--- Donation at " & Now & "  by contact ID " & Session("ContactID") & " of $ " & Session("FinalPrice") & vbCrLf
        m_strAuditInfo += "  Amount: " & Session("FinalPrice") & vbCrLf
        m_strAuditInfo += "Confirmation Number: " & Session("ConfirmationNumber") & vbCrLf
        m_strAuditInfo += "Email: " & Session("EMail")
        '        FreeFile returns the next unused file number.
        Dim FileNum As Integer = FreeFile()
        On Error GoTo ErrorHandler
        ' Append mode creates the file when it is missing. LockWrite lets others read but not
        ' write while it is open. Any failure from here on jumps to ErrorHandler, and the function
        ' returns Nothing.
        FileOpen(FileNum, v_strAuditFile, OpenMode.Append, OpenAccess.Write, OpenShare.LockWrite)

        PrintLine(FileNum, m_strAuditInfo)

        'Close the file.
        FileClose(FileNum)
        Return Session("EMail")

ErrorHandler:
        Exit Function
    End Function

    Sub CreateDORLEDEXPaymentDetailRecords(v_intPaymentID As Integer)
        '--------------------------------------------------------------------------------
        ' Purpose: This routine creates the DORLEDEX_Payment Detail records. It is
        '     only called once. Namely when a confirmation hits the success page. On
        '     anticipation of this, it sets a session variable state to pmtCreate, and then
        '     when the success page is activated it calls this routine. Since this should
        '     only be called once, the state text is reset to ''.
        '
        ' Inputs:
        '
        ' Returns:  Writes the DORLEDEX_Payment Detail records
        '
        '--------------------------------------------------------------------------------
        SaveContributionRows(v_intPaymentID, 0)

    End Sub
    Sub SaveContributionRows(l_intPaymentID As Integer, l_intStartRow As Integer)
        '---------------------------------------------------------------------------
        ' Purpose: This routine reads the row of a contribution, splits it into
        '   appeal, class fund, and amount

        '  Inputs: the key from the donation array, made of '^ delimited fields:
        '        DonationLineNumber^PartyID^DonationType^SplitID
        '
        ' Returns:  Saves the info to the contributions table.
        '
        '---------------------------------------------------------------------------
        Dim Amount As Double
        Dim dsSplits As New DataSet
        Dim intContactID As Integer
        Dim strDonationKey As String
        Dim arrKeySplit(10) As String
        Dim strDonationBtn As String
        '--------------------------------------------------------------------------------------------------
        ' We need to parse the contribution key and amount value.
        '
        ' If there is an error condition, we exit as any moving forward will be mixing old and new data.
        '--------------------------------------------------------------------------------------------------
        On Error GoTo ErrorHandler

        intContactID = Session("ContactID")
        ' SortedList enumerates keys in string order, so "10^..." comes before "2^...".
        ' intDonationCtr follows that order, not the line number inside the key.
        Dim pntrArray As IDictionaryEnumerator = m_arlDonations.GetEnumerator()
        Dim objCurrentDonation As Object
        Dim intDonationCtr As Integer = -1 'This is used to give distinct, zero based numbers to each donation in the array

        While pntrArray.MoveNext
            objCurrentDonation = pntrArray.Current
            intDonationCtr += 1 ' First time through this will bump to 0, second time 1, etc.
            Amount = objCurrentDonation.value
            strDonationKey = objCurrentDonation.Key 'Format of key: DonationLineNumber^PartyID^DonationType^SplitID
            ' Only the first three fields are read here, and the third is the value matched
            ' against SplitID. Val turns a non-numeric field into 0.
            arrKeySplit = strDonationKey.Split("^")
            Dim intLnDonationBtn As Integer = Val(arrKeySplit(0)) ' The line number
            Dim intLnID As Integer = Val(arrKeySplit(1)) 'The Party ID
            strDonationBtn = arrKeySplit(2) ' The donation type
            '----------------------------------------------------------------------------
            ' The dollars are assigned to the funds by the rows that staff keep in
            ' DORLEDEX_SubTypesSplits for this SplitID.
            '----------------------------------------------------------------------------
            Dim strSQL As String = "Select *, (Round(Percentage * " & Amount & " / 100,2)) as DollarAmount, LOOKUP_CLASS.ClassCode "
            strSQL += " From DORLEDEX_SubTypesSplits Left Join "
            strSQL += " LookUp_Class On DORLEDEX_SubTypesSplits.ClassQBI_ListID = Lookup_Class.QBI_ListID "
            strSQL += " Where SplitID = " & Events_Utility.SQLString(strDonationBtn) & " And SubTypeDeactivated<>'Y' "
            strSQL += " Order BY Percentage Desc "
            ' Each DollarAmount is rounded to cents on its own: three 33.33% rows on $100 give
            ' 33.33 each, or 99.99 in all. FixDataSetRounding below is passed Amount and the
            ' DollarAmount column.
            sys.objCommonDB.OpenDataSet(strSQL, dsSplits, "Splits")
            ' A SplitID with no active rows ends the whole routine. Donations already enumerated
            ' keep their saved rows, and the rest of the array is not saved.
            If dsSplits.Tables(0).Rows.Count = 0 Then
                ErrorLog.WriteText("Bad SplitID: " & strDonationBtn & " no rows in DORLEDEX_SubTypesSplits or bad class in there")
                Events_Utility.MesgBox("Bad SplitID: " & strDonationBtn & " no rows in DORLEDEX_SubTypesSplits or bad class in there")
                Exit Sub
            End If
            '----------------------------------------------------------------------------
            ' 2. Save dollars table line. At this point a LnSplitID is known
            '----------------------------------------------------------------------------
            Events_Utility.FixDataSetRounding(dsSplits, "Splits", "DollarAmount", Amount)
            Dim iDS As Integer
            ' Rows come ordered by Percentage descending, so split row 0 holds the largest share.
            For iDS = 0 To dsSplits.Tables("Splits").Rows.Count - 1 'Payment process
                ' Positionally, the key's line number fills v_intLnContactID, the key's party ID
                ' fills v_intLnAssociateID, and the session contact fills v_intDonorContactID,
                ' which is stored in PartyAckID.
                SavePmtContribLine(l_intPaymentID, intDonationCtr, iDS, dsSplits, intLnDonationBtn, intLnID, intContactID)
            Next
        End While 'While Not pntrArray

        Exit Sub

' Resume Next continues with the statement after the one that failed, so the loop carries on after
' a logged error.
ErrorHandler:
        Events_Utility.MesgBox("Error in SCR: " & Err.Description)
        ErrorLog.WriteText(Err.Description)
        If Events_Utility.fnVELRIVIATesting() Then Stop
        Resume Next

    End Sub
    Function SavePmtContribLine(v_intPmtID As Integer, v_intGridRow As Integer, v_intSplitRow As Integer,
        v_dsSplits As DataSet, v_intLnContactID As Integer, v_intLnAssociateID As Integer, v_intDonorContactID As Integer) As Integer
        '---------------------------------------------------------------------------
        ' Purpose: This routine saves a row to a contribution.

        '           v_intPmtID is the payment ID
        '           v_intGridRow tells you which contribution number you are dealing with (starts 
        '             with 0). This identifies the matched contributions in the donation array
        '             relative to the rest of the array.
        '           v_intSplitRow tells you which row the split information is to be found in
        '             the dsSplits dataset, containing
        '                ProductCode - the GL code (always black code for DORLEDEX)
        '                ClassQBI_ListID - The Class where the funds are assigned.
        '                  These were pre-loaded into the event record ahead of time by
        '                  an admin.
        '           v_dsSplits is the dataset with the split information
        '           v_intLnContactID: Who donated (all lines of a contribution donor are the
        '             the same).
        '           v_intLnAssociateID: Who designated the gift (all lines of a contribution 
        '             donor are the same). Zero degrades to v_intLnContactID
        '
        ' Returns:  Saves the info to the contributions table, the payments table having
        '    been already saved.
        '
        '---------------------------------------------------------------------------
        On Error GoTo ErrorHandler

        Dim rs As CommonDBLayer.Arrayset
        rs = Nothing
        '----------------------------------------------------------------------------
        ' Get new ID for the line.
        '----------------------------------------------------------------------------
        Dim intSeqID As Integer
        intSeqID = UtilityDB.NewSeqID(sys.objCommonDB, "DORLEDEX_PaymentsDetail", "PaymentDetailID",
           "SeqNumbers", "DORLEDEX_PaymentsDetail", False)
        ' Get the ClassQBI_ListID, plus the productcode for this donation line
        Dim BankListID As String = ""
        Dim ClassQBI_ListID As String = Events_Utility.NullB(v_dsSplits.Tables(0).Rows(v_intSplitRow).Item("ClassQBI_ListID"))
        Dim ProductCode As String = Events_Utility.NullB(v_dsSplits.Tables(0).Rows(v_intSplitRow).Item("ProductCode"))

        'Through ClassQBI_ListID, we get the BankListID from Lookup_Class
        If Trim(ClassQBI_ListID) <> "" Then
            Dim strSQL As String
            strSQL = "Select BankListID from Lookup_Class where QBI_ListID = " & Events_Utility.SQLString(ClassQBI_ListID)
            sys.objCommonDB.OpenArraySet(strSQL, rs)
            If Not rs.EOF Then BankListID = Events_Utility.NullB(rs.Fields("BankListID").value)
        End If
        '----------------------------------------------------------------------------
        ' Add the contributions line
        '----------------------------------------------------------------------------
        Dim strSQL2 As String = "INSERT INTO DORLEDEX_PaymentsDetail ("
        ' Columns come in five groups of three plus the four audit columns. Each SQLStuff call
        ' below supplies one group in the same order, so columns and values must change together.
        strSQL2 += "PaymentDetailID, PaymentID , ContactID,  "
        strSQL2 += "AssociateID, InvoiceID , PartyAckID,  "
        strSQL2 += "EntryLineNo, PaymentAmount , ProductCode,  "
        strSQL2 += "QBI_ClassListID, SplitID , SplitType,  "
        strSQL2 += "SubType, Percentage , BankListID, "
        strSQL2 += "AddedBy , AddedOn, UpdatedBy, UpdatedOn) VALUES ("

        strSQL2 += Events_Utility.SQLStuff(New String() {intSeqID, v_intPmtID, v_intLnContactID}, "NNN")
        ' The above is numeric as donor info is the same as the DORLEDEX_Payment record.
        strSQL2 += Events_Utility.SQLStuff(New String() {v_intLnAssociateID, 0, v_intDonorContactID}, "NNN") ' 0 is Invoice, party ID is ackparty ID.
        ' EntryLineNo is the 1-based donation number. Every split row of the first donation gets
        ' 1, and those of the second donation get 2.
        strSQL2 += Events_Utility.SQLStuff(New String() {v_intGridRow + 1, Math.Round(v_dsSplits.Tables(0).Rows(v_intSplitRow).Item("DollarAmount"), 2), ProductCode}, "NNS") ' Note strings to be quoted
        With v_dsSplits.Tables(0).Rows(v_intSplitRow)

            strSQL2 += Events_Utility.SQLStuff(New String() {ClassQBI_ListID, .Item("SplitID"), .Item("SplitType")}, "SSS")

            strSQL2 += Events_Utility.SQLStuff(New String() {.Item("SubType"), .Item("Percentage"), BankListID}, "SNS")

        End With
        strSQL2 += Events_Utility.SQLString("_Donations_") & "," & Utility.SQLDate(sys.DBType, Now, Now) & ", "
        strSQL2 += Events_Utility.SQLString("_Donations_") & "," & Utility.SQLDate(sys.DBType, Now, Now) & ") "

        ' Returns the new PaymentDetailID, or 0 when the insert fails or an error skips the
        ' assignment.
        If sys.objCommonDB.ExecuteSQL(strSQL2) = True Then
            SavePmtContribLine = intSeqID
            Call SetUpdatedInfo("Results_Contacts", "ContactID", v_intLnContactID)
            ' The associate record is touched only for a non-zero ID.
            If v_intLnAssociateID <> 0 Then Call SetUpdatedInfo("Results_ContactAssociates", "AssociateID", v_intLnAssociateID)
        Else
            SavePmtContribLine = 0
        End If
        Exit Function

ErrorHandler:
        Events_Utility.MesgBox("Report Save Contrib Line error: " & Err.Description)
        If Events_Utility.fnVELRIVIATesting() Then Stop
        Resume Next

    End Function


    Sub SetUpdatedInfo(v_strTable As String, v_strIDField As String, v_intRecID As Integer,
                                  Optional v_strRecID As String = "", Optional v_blnAddedInfoAlso As Boolean = False)
        '----------------------------------------------------------------------------------------------------
        ' Purpose: This routine puts the ID and dates of when a record is added or updated. Specifically:
        '
        '    UpdatedBy, UpdatedOn fields filled in
        '    AddedBy, AddedOn fields filled in for first add
        '
        '  Inputs:
        '       v_strTable:    table to be updated: Results_Intake, 
        '       v_strIDField:  unique ID field name, e.g. ContactIntakeID
        '       v_intRecID:    unique ID field value 
        '       v_blnAddedInfoAlso:  determines if the added info is inserted in the result based on
        '           the fact that this is the first insert (i.e. a new record was just made).
        '
        '----------------------------------------------------------------------------------------------------
        On Error GoTo ErrorHandler
        Dim strSQL As String = "Update " & v_strTable & " set UpdatedBy = " & Events_Utility.SQLString("_Dontaions_") & ", UpdatedOn = " & Utility.SQLDate(sys.DBType, Now, Now)
        If v_blnAddedInfoAlso = True Then
            strSQL = strSQL & ", AddedBy = " & Events_Utility.SQLString("_Dontaions_") & ", AddedOn = " & Utility.SQLDate(sys.DBType, Now, Now)
        End If
        ' Exactly one of v_intRecID and v_strRecID must be set. With both or neither, no update is
        ' executed.
        If v_strRecID = "" And v_intRecID <> 0 Then
            strSQL = strSQL & " WHERE " & v_strIDField & " = " & v_intRecID
            sys.objCommonDB.ExecuteSQL(strSQL)
        End If
        If v_strRecID <> "" And v_intRecID = 0 Then
            strSQL = strSQL & " WHERE " & v_strIDField & " = " & Events_Utility.SQLString(v_strRecID)
            sys.objCommonDB.ExecuteSQL(strSQL)
        End If
        Exit Sub
ErrorHandler:
        Events_Utility.MesgBox("Unexpected error in Set Updated Info: " & Err.Description)
        ' Resume re-runs the failing statement, while Resume Next skips it.
        If Events_Utility.fnVELRIVIATesting() Then Resume
        Resume Next

    End Sub
    ''' <summary>
    ''' Lists each donation in the same key order as the saved rows, with its amount before it is
    ''' split into funds.
    ''' </summary>
    Public Function HowWasThisDonationBrokenUp() As String
        Dim strBreakDown As String = ""
        Dim amount As Double
        Dim dsSplits As New DataSet
        Dim strDonationKey As String
        Dim arrKeySplit(10) As String

        strBreakDown = "Donation Breakdown:<br/>"
        Dim pntrArray As IDictionaryEnumerator = m_arlDonations.GetEnumerator()
        Dim objCurrentDonation As Object
        Dim strAppealName As String

        While pntrArray.MoveNext
            objCurrentDonation = pntrArray.Current
            amount = objCurrentDonation.value
            strDonationKey = objCurrentDonation.Key 'Format of key: DonationLineNumber^PartyID^DonationType^SplitID
            arrKeySplit = strDonationKey.Split("^")
            ' The fourth key field is shown as the label, so every key needs at least four fields.
            ' Otherwise this throws, and this function has no handler.
            strAppealName = arrKeySplit(3)
            ' Under a culture with comma separators, 1234.5 prints as $1,234.50.
            strBreakDown += "&nbsp;&nbsp;&nbsp;" & System.Web.HttpUtility.HtmlEncode(strAppealName) & ":&nbsp;" & Format(amount, "$#,##0.00") & "<br/>"
        End While 'While Not pntrArray

        strBreakDown += "<br/>"

        Return strBreakDown

    End Function
End Class
