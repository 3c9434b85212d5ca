Imports ResultsBusinessLogic
''' <summary>
''' Module-wide state is shared by every caller: the Constant Contact export batch, the ShareFile
''' auth ID and folder ID, the last error and the hide-error flag.
''' </summary>
Module ConstContact
    ''' <summary>
    ''' Read from the ini when the module is first used. The default of True selects the production
    ''' gateway and the configured app login and ID.
    ''' </summary>
    Public g_bln_QBMS_Production As Boolean = QBIGlobals.GetIniCheckboxBoolean("UseQBMSProduction", True)
    Private m_strGoEM_Http As String = "https://secure.goemerchant.com/secure/gateway/xmlgateway.aspx"
    ''' <summary>
    ''' When True, the request helper records errors without showing message boxes. Callers set it
    ''' and reset it to False when done.
    ''' </summary>
    Private m_blnHideError As Boolean
    ''' <summary>
    ''' Set by the request helpers on failure. Callers clear it before a request and test it
    ''' afterwards.
    ''' </summary>
    Private m_strLastError As String
    Private m_intLastErrorCode As Integer
    ''' <summary>
    ''' ShareFile auth ID. It is fetched on first need by ShareFile_CreateSubFolder and refreshed by
    ''' SendSFRequestAndParseResponse on "invalid authid".
    ''' </summary>
    Private m_strSFAuth As String
    ''' <summary>
    ''' URL IDs filled by CC_SaveURLsFromResponse. GetSingleCampaignEvent reads them by 1-based
    ''' position.
    ''' </summary>
    Public g_strClickUrls As New ArrayList()
    Private m_strSFRetType As String = "&fmt=xml"
    Private m_strSFFolderID As String
    Private m_strSFTopResultsFolder As String = "Results_CRM"
    Private m_strShareFileFixMsg As String = "Please go to Setup, Options and use the Integration tab to verify the ShareFile UserName, Password, and Web Address."
    ''' <summary>
    ''' The pending export batch, kept across calls to CC_ExportAContact. It holds one CSV record
    ''' per contact, each ending in vbLf.
    ''' </summary>
    Private m_intCCExportCount As Integer
    Private m_strCCExportData As String
    Private m_intCCMaxContactsPerBatch As Integer
    ''' <summary>
    ''' Applies only to file uploads and HttpGetStream. Other requests keep the HttpWebRequest
    ''' default timeout.
    ''' </summary>
    Private httpTimeoutMs As Integer = 30000

    Private sAPIKey As String = "YOUR_CC_API_KEY"

#Region "Begin Constant Contact"

    Public Function CC_ExportAContact(ByRef r_strParam(,) As String, ByVal v_intListID As Integer) As Boolean
        'This sub is used to even-buff when exporting hundreds of e-mail address
        'To Constant Contact.  Calling the Constant Contact API once per E-Mail address
        'since they have a limit of 10 request per second.
        'In order to send the data on, call this sub using a -ListID
        'The absolute value of the -ListID will be used for the export.
        Dim strName As String = "", strTitle As String = "", strFirstName As String = ""
        Dim strLastName As String = "", strCoName As String = ""
        Dim strWork As String = "", strCellular As String = "", strEMail As String = ""
        Dim StrCity As String = "", strCustom1 As String = ""
        Dim strInvCount As String = ""

        ' The batch size is read once and kept for the life of the module. If the ini holds 0 or
        ' non-numeric text, Val gives 0 and the read repeats on every call. Because the count is
        ' then always >= 0, every contact is sent in its own activity.
        If m_intCCMaxContactsPerBatch = 0 Then
            'Constant Contact limits activities to 2 megabytes.  If a user has many
            'custom fields, we may get too close to the limit.
            'So lets put a number in the .ini to make configuration changeable in the future
            m_intCCMaxContactsPerBatch = Val(QBIIni.GetIniParam("[QBI]", "CC_MaxContactsPerBatch", "25"))
        End If

        Dim blnSuccess As Boolean

        blnSuccess = True
        ' A ListID of 0 or more buffers this contact. A negative ListID only flushes, and
        ' r_strParam is not read.
        If v_intListID >= 0 Then
            'Export the contact to the ContCont API one at time
            'Note: negative ListIDs can be used to flush the Export Buffer
            strName = r_strParam(1, 1)
            strEMail = r_strParam(2, 1)
            strWork = r_strParam(3, 1)
            strCellular = r_strParam(4, 1)
            StrCity = r_strParam(5, 1)
            strCustom1 = r_strParam(6, 1)
            ' These values are wrapped in double quotes so a comma inside them does not split the
            ' CSV field. The other fields are inserted unquoted.
            strInvCount = Chr(34) & r_strParam(7, 1) & Chr(34)
            strFirstName = Chr(34) & r_strParam(45, 1) & Chr(34)
            strLastName = Chr(34) & r_strParam(46, 1) & Chr(34)

            ' A contact with no email is neither buffered nor counted. The call returns False and
            ' leaves the pending batch untouched.
            If strEMail = "" Then
                QBIGlobals.LogMe("Did not export " & strCoName & " to Constant Contact -- no email address", 559)
                blnSuccess = False
                Return blnSuccess
            End If

            'You can use HTML or Text for email type.
            'When set to HTML, Capital HTML is safer
            'For text, lowercase is recommended.
            ' One field for each column of the header line below, in its order.
            m_strCCExportData = m_strCCExportData & strEMail & ",HTML," & strFirstName & "," & strLastName & "," & strCoName & ","
            m_strCCExportData = m_strCCExportData & strCustom1 & "," & strInvCount & "," & strWork & "," & strCellular & vbLf
            m_intCCExportCount = m_intCCExportCount + 1
        End If
        ' A batch goes out when it holds m_intCCMaxContactsPerBatch contacts, or when called with
        ' a negative ListID. With the default of 25, the 25th call sends all 25 in one activity. A
        ' final partial batch stays buffered until some call passes a negative ListID to flush it.
        If (m_intCCExportCount >= m_intCCMaxContactsPerBatch) Or (v_intListID < 0) Then
            If m_strCCExportData <> "" Then
                'Remove trailing vbLf
                v_intListID = Math.Abs(v_intListID)
                ' Example: ListID -1234 sends the batch to list 1234. Every contact in the batch
                ' goes to the list named by the call that flushes it, even if earlier calls named
                ' another list. Each buffered record ends with vbLf, so dropping the last
                ' character removes only the final one.
                m_strCCExportData = Left(m_strCCExportData, Len(m_strCCExportData) - 1)
                Dim strURL As String = "https://api.constantcontact.com/ws/customers/" & CC_GetUserName() & "/activities"
                Dim strURLList As String = "https://api.constantcontact.com/ws/customers/" & CC_GetUserName() & "/lists/" & v_intListID

                '6. Make the request and get the response

                ' Prepare web request... 
                Dim myHttpWebRequest As System.Net.HttpWebRequest
                Dim myWebRequest As System.Net.WebRequest
                Dim myUri As New System.Uri(Replace(strURL, "https://api.constantcontact.com", Program.Sys.Configuration.CCBaseUri))
                ' WebRequest.Create to initialize the WebRequest with a URI. 
                myWebRequest = System.Net.WebRequest.Create(myUri)
                ' Set method type 
                myHttpWebRequest = CType(myWebRequest, System.Net.HttpWebRequest)

                ' The Basic user name is the API key, a "%", and the Constant Contact user name.
                myHttpWebRequest.Credentials = New System.Net.NetworkCredential(sAPIKey & "%" & CC_GetUserName, CC_GetPassword)
                myHttpWebRequest.Method = "POST"
                myHttpWebRequest.ContentType = "application/x-www-form-urlencoded"

                Dim dataBuilder As New Text.StringBuilder()
                ' The body is form-encoded with three fields: activityType, data and lists. data
                ' is the header line followed by the records, each part URL-encoded separately and
                ' joined with no separator.
                dataBuilder.Append("activityType=" + System.Web.HttpUtility.UrlEncode("SV_ADD", System.Text.Encoding.UTF8))

                strName = "Email Address,Email Type,First Name,Last Name,Company Name" & "," & _
                                                 "Custom Field 1,Custom Field 2,Work Phone,Home Phone"

                'The header line ends with a linefeed, the data has its trailing linefeed trimmed off
                dataBuilder.Append("&data=" + System.Web.HttpUtility.UrlEncode(strName & vbLf, System.Text.Encoding.UTF8))
                dataBuilder.Append(System.Web.HttpUtility.UrlEncode(m_strCCExportData, System.Text.Encoding.UTF8))

                ' lists takes the full list URL, not the bare numeric ID.
                dataBuilder.Append("&lists=" + System.Web.HttpUtility.UrlEncode(strURLList))
                Dim byteData() As Byte = System.Text.Encoding.UTF8.GetBytes(dataBuilder.ToString())

                ' ContentLength must be set before GetRequestStream and must equal the number of
                ' bytes written.
                myHttpWebRequest.ContentLength = byteData.Length

                ' Write the data 
                Dim myStream As System.IO.Stream = myHttpWebRequest.GetRequestStream
                myStream.Write(byteData, 0, byteData.Length)
                myStream.Close()

                Dim strContent As String = String.Empty

                Using response As System.Net.HttpWebResponse = TryCast(myHttpWebRequest.GetResponse(), System.Net.HttpWebResponse)
                    Dim sr As System.IO.StreamReader = New System.IO.StreamReader(response.GetResponseStream())

                    strContent = sr.ReadToEnd()
                End Using

                QBIGlobals.LogMe(strTitle & " " & strCoName & " " & strEMail & " --> " & QBIGlobals.TextBetween(strContent, "<Errors>", "</Errors>", True, 1), 559)
                ' The buffer and count are reset only after a response has been read. An exception
                ' from the request leaves the batch buffered, so the next flush sends it again
                ' together with any later contacts.
                m_intCCExportCount = 0
                m_strCCExportData = ""
            End If
        End If

        Return blnSuccess

ErrorHandler:
        MsgBox("Error in CC: " & Err.Description)
        Resume Next

        Return blnSuccess
    End Function

    Public Function CC_GetContactDetail(ByVal v_intCCID As Integer) As DataTable
        'Note: Connect to the Constant Contact API and get the details of one contact
        'Return this to the procedure running this function

        Dim strURL As String
        Dim sr1 As System.IO.MemoryStream = Nothing         'an XML Stream if one is returned.
        strURL = "https://api.constantcontact.com/ws/customers/" & CC_GetUserName() & "/contacts/" & v_intCCID
        sr1 = SendRequestAndGetResponseStream(New Uri(strURL), "GET", "")
        If Not sr1 Is Nothing Then
            Return ParseAnyData(sr1, "")
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Makes three requests: summary, opt-outs and bounces. Opt-outs and bounces carry no campaign
    ''' ID, so each is matched to the first summary row with the same campaign name, and writes
    ''' &lt;OptOutReason&gt; or &lt;BounceReason&gt; there. If campaigns share a name, only the
    ''' first gets the reason. Returns Nothing only if the summary request fails.
    ''' </summary>
    Public Function GetCCContactEvents(ByVal v_intCCID As Integer, txtStatus As System.Windows.Forms.TextBox) As DataTable
        'Note: Connect to the Constant Contact API and get the history of Opt-outs and
        'Bounces for a specified Customer ID
        'Return this to the procedure running this function to update Results database.

        Dim strURL As String, ctr As Integer
        Dim sr1 As System.IO.MemoryStream = Nothing         'an XML Stream if one is returned.
        Dim dtEvent As DataTable, intCampaignCol As Integer
        Dim strCampName As String, ctr2 As Integer
        Dim strErrorReason As String

        strURL = "https://api.constantcontact.com/ws/customers/" & CC_GetUserName() & "/contacts/" & v_intCCID & "/events/summary"
        sr1 = SendRequestAndGetResponseStream(New Uri(strURL), "GET", "")
        If Not sr1 Is Nothing Then
            'Lets get the Campaigns that the contact has been sent
            dtEvent = ParseAnyData(sr1, "<entry><link")

            strURL = "https://api.constantcontact.com/ws/customers/" & CC_GetUserName() & "/contacts/" & v_intCCID & "/events/optouts"
            sr1 = SendRequestAndGetResponseStream(New Uri(strURL), "GET", "")
            'Lets get the OptOuts that the contact has
            Dim dtOptOuts As DataTable = If(sr1 Is Nothing, New DataTable, ParseAnyData(sr1, "<entry><id"))

            'There is no Campaign ID in the opt-out events,
            'hence, lets look up the campaign name, search for this in dtEvent, and update dtEvent.
            For ctr = 0 To dtOptOuts.Rows.Count - 1
                'Look up the campaign name from dtOptOuts
                strCampName = QBIDataTable.GetDTValue(dtOptOuts, "<Campaign><Name>", ctr)
                txtStatus.Text = "Retrieving info for campaign " & strCampName & " " & ctr + 1 & " of " & dtOptOuts.Rows.Count
                QBIMain.MyDoEvents()
                ' Exit returns the partly updated table at once, skipping the bounce step.
                If QBIGlobals.g_blnExitClicked Then
                    Return dtEvent
                End If
                If strCampName <> "" Then
                    strErrorReason = QBIDataTable.GetDTValue(dtOptOuts, "<OptOutReason>", ctr)
                    'Look up the campaign name in dtEvent
                    intCampaignCol = QBIDataTable.WhatCol3(dtEvent, "<Name>", False)
                    For ctr2 = 0 To dtEvent.Rows.Count - 1
                        If QBIDataTable.GetDTValue(dtEvent, intCampaignCol, ctr2) = strCampName Then
                            'Found it.  Lets update the  "<OptOutReason>"
                            QBIDataTable.StoreInDT(ctr2, "<OptOutReason>", strErrorReason, dtEvent, False)
                            Exit For
                        End If
                    Next ctr2
                End If
            Next ctr

            strURL = "https://api.constantcontact.com/ws/customers/" & CC_GetUserName() & "/contacts/" & v_intCCID
            strURL = strURL & "/events/bounces"
            sr1 = SendRequestAndGetResponseStream(New Uri(strURL), "GET", "")
            Dim dtBounce As DataTable = If(sr1 Is Nothing, New DataTable, ParseAnyData(sr1, "<entry><id"))
            For ctr = 0 To dtBounce.Rows.Count - 1
                QBIMain.MyDoEvents()
                If QBIGlobals.g_blnExitClicked Then
                    Exit For
                End If
                strCampName = QBIDataTable.GetDTValue(dtBounce, "<Campaign><Name>", ctr)
                If strCampName <> "" Then
                    strErrorReason = QBIDataTable.GetDTValue(dtBounce, "<Description>", ctr)
                    intCampaignCol = QBIDataTable.WhatCol3(dtEvent, "<Name>", False)
                    'Look up the campaign name in dtEvent
                    For ctr2 = 0 To dtEvent.Rows.Count - 1
                        If QBIDataTable.GetDTValue(dtEvent, intCampaignCol, ctr2) = strCampName Then
                            'Found it.  Lets update the  "<BounceReason>"
                            QBIDataTable.StoreInDT(ctr2, "<BounceReason>", strErrorReason, dtEvent, False)
                            Exit For
                        End If
                    Next ctr2
                End If
            Next ctr
        Else
            Return Nothing
        End If

        Return dtEvent
    End Function

    Public Function CC_GetContactClickEvents(ByVal v_intCCID As Integer) As DataTable
        'Note: Connect to the Constant Contact API and get the history of clicks on links
        'for a given customer.  CC flattens the Contacts table to return the Campaigns a
        'customer was included on plus the number of clicks for that campaign

        Dim strURL As String
        Dim sr1 As System.IO.MemoryStream = Nothing         'an XML Stream if one is returned.

        strURL = "https://api.constantcontact.com/ws/customers/" & CC_GetUserName() & "/contacts/" & v_intCCID
        strURL = strURL & "/events/clicks"
        sr1 = SendRequestAndGetResponseStream(New Uri(strURL), "GET", "")
        If Not sr1 Is Nothing Then
            Return ParseAnyData(sr1, "<entry><id>")
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' dtContClicks is replaced by a new table even when the request fails, leaving it empty. Each
    ''' campaign and URL pair gets one row with its count; three clicks on the same link in one
    ''' campaign give one row with ClickCount 3. Events without a campaign name are dropped.
    ''' </summary>
    Public Sub CC_GetContactClickEventsCompiled(ByVal v_intCCID As Integer, ByRef dtContClicks As DataTable)
        Dim ctr As Integer, strCampName As String, strURL As String
        Dim intCampaignNameColumn As Integer, intURLColumn As Integer
        Dim drArray() As DataRow, drNewRow As DataRow, strWhere As String

        'Create a data table for collecting clicks
        dtContClicks = New DataTable
        dtContClicks.Columns.Add("CampName", Type.GetType("System.String"))
        dtContClicks.Columns.Add("URL", Type.GetType("System.String"))
        ' Int16 holds counts up to 32767.
        dtContClicks.Columns.Add("ClickCount", Type.GetType("System.Int16"))

        'Call the API to get the Click Events on the supplied customer ID
        Dim dtContClicksX As DataTable = CC_GetContactClickEvents(v_intCCID)
        If Not dtContClicksX Is Nothing Then

            intCampaignNameColumn = QBIDataTable.WhatCol3(dtContClicksX, "<Campaign><Name>", True)
            intURLColumn = QBIDataTable.WhatCol3(dtContClicksX, "<LinkUrl>", True)

            For ctr = 0 To dtContClicksX.Rows.Count - 1
                'Look up the campaign name from the click events
                strCampName = QBIDataTable.GetDTValue(dtContClicksX, intCampaignNameColumn, ctr)
                If strCampName <> "" Then
                    strURL = QBIDataTable.GetDTValue(dtContClicksX, intURLColumn, ctr)
                    'Check in our local dataset if we already have this visitor for this campaign and URL
                    strWhere = "CampName = '" & Replace(strCampName, "'", "''") & "' and URL = '" & Replace(strURL, "'", "''") & "'"
                    ' The single quotes were doubled above so names and URLs containing ' stay
                    ' valid in the Select filter.
                    drArray = dtContClicks.Select(strWhere)
                    If drArray.Length > 0 Then
                        drArray(0)("ClickCount") += 1
                    Else
                        drNewRow = dtContClicks.NewRow
                        drNewRow("CampName") = strCampName
                        drNewRow("URL") = strURL
                        drNewRow("ClickCount") = 1
                        dtContClicks.Rows.Add(drNewRow)
                    End If

                End If
            Next ctr


        End If


    End Sub

    Public Function CC_GetCampaignList() As DataTable
        'Note: Connect to the Constant Contact API and get a list of all Campaigns
        'Return this to the procedure running this function

        Dim strURL As String
        Dim sr1 As System.IO.MemoryStream = Nothing         'an XML Stream if one is returned.
        strURL = "https://api.constantcontact.com/ws/customers/" & CC_GetUserName() & "/campaigns"
        sr1 = SendRequestAndGetResponseStream(New Uri(strURL), "GET", "")
        If Not sr1 Is Nothing Then
            Return ParseCampaignListData(sr1)
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Pages through all lists and fills r_strListNames as "^ID^Name^ID^Name^", e.g.
    ''' "^12^Customers^34^Leads^". If any page request fails, r_strListNames becomes "" and paging
    ''' stops. The return value is always Nothing; the data comes back only through r_strListNames.
    ''' </summary>
    Public Function CC_GetListList(ByRef r_strListNames As String) As DataTable
        'Note: Connect to the Constant Contact API and get a list of all list
        'The list IDs and names are returned in r_strListNames

        Dim strURL As String
        Dim sr1 As System.IO.MemoryStream = Nothing         'an XML Stream if one is returned.
        Dim dt1 As DataTable, strName As String, strID As String
        Dim intCtr As Integer, intMarker As Integer, intContactCaptureMarker As Integer

        strURL = "https://api.constantcontact.com/ws/customers/" & CC_GetUserName() & "/lists"
        ' The leading "^" lets every name be searched as "^Name^" in CC_GetListIDFromName.
        r_strListNames = "^"

        'build the parameter for paging
        Dim strParam As String = ""

        Dim strLastNext As String = ""

        While strURL <> ""

            sr1 = SendRequestAndGetResponseStream(New Uri(strURL & strParam), "GET", "")

            If Not sr1 Is Nothing Then
                'lets collect the ID and Name of each list
                'This loop runs once per page of the full list
                dt1 = ParseCampaignListData(sr1)
                For intCtr = 0 To dt1.Rows.Count - 1
                    'ID & Listname
                    strName = QBIDataTable.GetDTValue(dt1, "<entry><title", intCtr)
                    If strName <> "" Then
                        strID = QBIDataTable.GetDTValue(dt1, "<entry><id>", intCtr)
                        ' The ID is the last path segment, e.g. ".../lists/34" gives "34".
                        intMarker = InStrRev(strID, "/")
                        strID = Mid(strID, intMarker + 1)
                        'LstName should match the Title in the report
                        r_strListNames = r_strListNames & strID & "^" & strName & "^"
                    End If
                Next intCtr

                'Lets look for the "next" link
                'when a page is full, CC passes back the next address,
                'I'm expecting something like this:
                '<link rel="next" href="https://api.constantcontact.com/ws/customers/{UserName}/lists?next={ChunkID}" />
                intContactCaptureMarker = InStr(g_strXmlResponse, " rel=" & Chr(34) & "next" & Chr(34))

                ' g_strXmlResponse holds this page, set by ParseCampaignListData above. No other
                ' response may be parsed between that call and this search.
                If intContactCaptureMarker > 0 Then
                    'The next link is said to be present
                    intMarker = InStrRev(g_strXmlResponse, "?", intContactCaptureMarker)
                    ' Backs up from the rel="next" attribute to the nearest "?" and takes the text
                    ' up to the next quote. Example: href=".../lists?next=abc" gives "?next=abc",
                    ' which is appended to the base URL on the next pass. Only a repeat of the
                    ' immediately previous chunk is detected.
                    strParam = "?" & QBIGlobals.TextBetween(g_strXmlResponse, "?", Chr(34), False, intMarker - 1)

                    'is strParam identical to our previous strParam?
                    'I've seen CC send us a looping next link (always the same chunk popping back up as Next.).
                    'If CC is actually sending us back the same chunk for "next", this code checks for that and stops.
                    If strParam <> strLastNext Then
                        'All is well.
                        strLastNext = strParam
                    Else
                        'We are getting jammed.
                        'CC is sending the same chunk back to us as requesting Next.
                        strURL = ""
                    End If

                Else
                    'No Next link included.  We have reached the end of our data
                    strURL = ""
                End If

            Else
                'Indicates Failure
                dt1 = Nothing
                r_strListNames = ""
                strURL = ""
            End If

        End While

        dt1 = Nothing
        Return dt1
    End Function

    Public Function CC_DeleteAList(ByVal v_intListID As Integer) As Boolean
        'DELETE https://api.constantcontact.com/ws/customers/{customer_username}/lists/{listid}

        Dim strURL As String
        Dim sr1 As System.IO.MemoryStream = Nothing         'an XML Stream if one is returned.
        strURL = "https://api.constantcontact.com/ws/customers/" & CC_GetUserName() & "/lists/" & v_intListID
        sr1 = SendRequestAndGetResponseStream(New Uri(strURL), "DELETE", "")

        ' Even an empty body becomes a stream, so True means the server answered without an HTTP
        ' error.
        If Not sr1 Is Nothing Then
            Return True
        Else
            Return False
        End If

    End Function

    Public Function CC_CreateNewList(ByVal v_strTitle As String) As Integer
        'Add a new list to Constant Contact and return the ListID of the new list
        'Return -1 if failure
        Dim strURL As String
        Dim sr1 As System.IO.MemoryStream = Nothing         'an XML Stream if one is returned.
        strURL = "https://api.constantcontact.com/ws/customers/" & CC_GetUserName() & "/lists"
        Dim dt1 As DataTable, strMyID As String, intMarker As Integer

        '2. Create the request object
        Dim sb As New System.Text.StringBuilder()
        sb.Append("<entry xmlns=" & Chr(34) & "http://www.w3.org/2005/Atom" & Chr(34) & ">")
        sb.Append("<id>data:,</id>")
        sb.Append("<title />")
        sb.Append("<author />")
        Dim strNow As String = Format(Now, "yyyy-MM-dd")
        sb.Append("<updated>" & strNow & "</updated>")
        sb.Append("<content type=" & Chr(34) & "application/vnd.ctct+xml" & Chr(34) & ">")
        sb.Append("<ContactList xmlns=" & Chr(34) & "http://ws.constantcontact.com/ns/1.0/" & Chr(34) & ">")
        sb.Append("<OptInDefault>false</OptInDefault>")
        QBIXML.EncodeSpecialCharacters(v_strTitle)
        sb.Append("<Name>" & v_strTitle & "</Name>")
        sb.Append("<SortOrder>99</SortOrder>")
        sb.Append("</ContactList>")
        sb.Append("</content>")
        sb.Append("</entry>")

        sr1 = SendRequestAndGetResponseStream(New Uri(strURL), "POST", sb.ToString)

        If Not sr1 Is Nothing Then
            'Lets get the new lists listID
            dt1 = ParseAnyData(sr1, "")
            If Not dt1 Is Nothing Then
                'Lets read the ID
                strMyID = GetDTValue(dt1, "<id>", 1)
                ' The new list ID is the last path segment of <id> in row 1, e.g. ".../lists/56"
                ' gives 56.
                intMarker = InStrRev(strMyID, "/")
                Return Val(Mid(strMyID, intMarker + 1))
            End If
        Else
            'BigProblem
            MsgBox("Failed to create 'New'? list " & v_strTitle)
            Return -1
        End If

    End Function

    Public Function CC_ExportContactXML(ByVal v_strXML As String) As Boolean
        'Export a prepared XML string to Constant Contact.
        'This sub expects a fully prepared XML string:
        'an Atom <entry> whose <content> holds a <Contact> with its fields, its <Email>,
        'and a <ContactLists> element that names the CC list URL(s) the contact belongs to.

        Dim strURL As String
        Dim sr1 As System.IO.MemoryStream = Nothing         'an XML Stream if one is returned.
        strURL = "https://api.constantcontact.com/ws/customers/" & CC_GetUserName() & "/contacts"
        Dim dt1 As DataTable

        sr1 = SendRequestAndGetResponseStream(New Uri(strURL), "POST", v_strXML)

        If Not sr1 Is Nothing Then
            dt1 = ParseAnyData(sr1, "")
            If Not dt1 Is Nothing Then
                Return True
            End If
        Else
            'Problem
            Return False
        End If


    End Function

    Public Function GetListsList() As DataTable
        'Note: Connect to the Constant Contact API and get a list of all list
        'Return this to the procedure running this function

        Dim strURL As String
        Dim sr1 As System.IO.MemoryStream = Nothing         'an XML Stream if one is returned.
        strURL = "https://api.constantcontact.com/ws/customers/" & CC_GetUserName() & "/lists"
        sr1 = SendRequestAndGetResponseStream(New Uri(strURL), "GET", "")
        If Not sr1 Is Nothing Then
            Return ParseAnyData(sr1, "<entry><link")
        Else
            Return Nothing
        End If

    End Function

    Public Function GetSingleCampaignInfo(ByVal v_strCampaignID As String) As DataTable
        'Note: Connect to the Constant Contact API and get the information of one campaign
        'Return this to the procedure running this function

        Dim strURL As String
        Dim sr1 As System.IO.MemoryStream = Nothing         'an XML Stream if one is returned.
        strURL = "https://api.constantcontact.com/ws/customers/{UserName}/campaigns/{CampaignID}"
        strURL = Replace(strURL, "{UserName}", CC_GetUserName)
        strURL = Replace(strURL, "{CampaignID}", v_strCampaignID)

        sr1 = SendRequestAndGetResponseStream(New Uri(strURL), "GET", "")
        If Not sr1 Is Nothing Then
            Return ParseAnyData(sr1, "<entry><link")
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Looks in the last parsed response for "/events/{event}?next=" and returns the text up to the
    ''' following quote. Example: '/events/clicks?next=ab12"' with "clicks" gives "ab12". Returns ""
    ''' when no further chunk is offered.
    ''' </summary>
    Public Function GetNextChunkID(ByVal v_strWhatEvent As String) As String
        'Find a Chunk ID in the response string
        Dim strLookUp As String
        Dim intTagLoc As Integer
        Dim intStartLoc As Integer, intEndLoc As Integer

        strLookUp = "/events/" & v_strWhatEvent & "?next="
        intTagLoc = InStr(g_strXmlResponse, strLookUp)
        If intTagLoc > 0 Then
            intStartLoc = intTagLoc + Len(strLookUp)
            intEndLoc = InStr(intStartLoc, g_strXmlResponse, Chr(34))
            Return Mid(g_strXmlResponse, intStartLoc, intEndLoc - intStartLoc)
        Else
            Return ""
        End If


    End Function

    ''' <summary>
    ''' dtOut must already have at least three columns. Rows without an &lt;EmailAddress&gt; value
    ''' are skipped. Column 1 receives &lt;Code&gt; and column 2 receives &lt;Description&gt;.
    ''' </summary>
    Public Sub AddInputDataTableToOutputDataTable(ByVal dt1 As DataTable, ByVal dtOut As DataTable)
        'Adds all rows from dt1 to dtOut
        'dtOut gets the EMail and name in the first three columns

        Dim intMaxRow As Integer, strFirstName As String
        Dim intEMAddCol As Integer, intFirstNameCol As Integer, intLastNameCol As Integer
        Dim intBaseRow As Integer, intRowCount As Integer

        intEMAddCol = QBIDataTable.WhatCol3(dt1, "<EmailAddress>", True)
        intFirstNameCol = QBIDataTable.WhatCol3(dt1, "<Code>", False)
        intLastNameCol = QBIDataTable.WhatCol3(dt1, "<Description>", False)

        intMaxRow = dt1.Rows.Count - 1
        For intRowCount = 0 To intMaxRow

            'Lets populate a row
            'There will be rare occasions where you don't have a name.
            'ALL I NEED IS E-MAIL and -not- First and Last name to e-mail to them.
            strFirstName = NullB(GetDTValue(dt1, intEMAddCol, intRowCount))
            If strFirstName <> "" Then
                'Add to DataTable
                dtOut.Rows.Add()
                intBaseRow = dtOut.Rows.Count - 1
                dtOut.Rows(intBaseRow)(0) = strFirstName   'EMail
                dtOut.Rows(intBaseRow)(1) = NullB(GetDTValue(dt1, intFirstNameCol, intRowCount))   'First Name
                dtOut.Rows(intBaseRow)(2) = NullB(GetDTValue(dt1, intLastNameCol, intRowCount))   'Last Name
            End If
        Next intRowCount
    End Sub

    Public Function GetSingleCampaignEvent(ByVal v_strCampaignID As String, ByVal v_strEvent As String, ByVal v_strNewRowTag As String, ByVal v_strChunkID As String, ByVal v_intClickURLCount As Integer) As DataTable
        'Note: Connect to the Constant Contact API and look in the history of one Campaign
        'Return this to the procedure running this function

        'Example CC API call to get the data
        'https://api.constantcontact.com/ws/customers/{UserName}/campaigns/{CampaignID}/events/urls

        Dim strURL As String
        Dim sr1 As System.IO.MemoryStream = Nothing         'an XML Stream if one is returned.

        strURL = "https://api.constantcontact.com/ws/customers/{UserName}/campaigns/{CampaignID}/events/{WhatEvent}"
        ' v_intClickURLCount is a 1-based position in g_strClickUrls, so CC_SaveURLsFromResponse
        ' must already have run on this campaign's response. A value of 0 or less requests the
        ' campaign-wide event instead.
        If v_intClickURLCount > 0 Then
            'This is an event where the user clicked on a link.  The URL (Link) count must be known.
            'Come up with URL #1 First
            strURL = "https://api.constantcontact.com/ws/customers/{UserName}/campaigns/{CampaignID}/events/urls/{UrlID}/{WhatEvent}"
            strURL = Replace(strURL, "{UrlID}", g_strClickUrls.Item(v_intClickURLCount - 1))
        End If

        strURL = Replace(strURL, "{UserName}", CC_GetUserName)
        strURL = Replace(strURL, "{CampaignID}", v_strCampaignID)
        strURL = Replace(strURL, "{WhatEvent}", v_strEvent)
        ' A chunk ID from GetNextChunkID requests the following page of the same event.
        If v_strChunkID <> "" Then
            'optional:
            'You may download information from the callee in chunks
            'start downloading chunk two
            strURL = strURL & "?next=" & v_strChunkID
        End If

        sr1 = SendRequestAndGetResponseStream(New Uri(strURL), "GET", "")
        If Not sr1 Is Nothing Then
            Return ParseAnyData(sr1, v_strNewRowTag)
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' This overload replaces the literal "MYAPIKEY" in the URI with the API key before sending.
    ''' </summary>
    Public Function SendRequestAndGetResponseStream(ByVal strURI As String, ByVal v_strMethod As String, ByVal v_strPostXML As String) As System.IO.MemoryStream
        'https://api.constantcontact.com/ws/customers/{apikey}{username}/events/optouts?sort=date

        'NO user name is needed here--have it on the URL for other procedures
        'But if you include it, you must put it in the place in the string it goes.
        strURI = Replace(strURI, "MYAPIKEY", sAPIKey)

        Return SendRequestAndGetResponseStream(New Uri(strURI), v_strMethod, v_strPostXML)

    End Function

    ''' <summary>
    ''' Returns the whole response body as a MemoryStream at position 0, or Nothing when GetResponse
    ''' failed. Accepts GET, DELETE, POST, PUT and POSTFILE; for POSTFILE, v_strPostXML is a local
    ''' file path whose bytes are posted as the body. Any other method shows a message and is sent
    ''' as GET.
    ''' </summary>
    Public Function SendRequestAndGetResponseStream(ByVal address As Uri, ByVal v_strMethod As String, ByVal v_strPostXML As String) As System.IO.MemoryStream

        ' You must associate a credentials object with the request URI 

        Dim myHttpWebRequest As System.Net.HttpWebRequest
        Dim myWebRequest As System.Net.WebRequest
        Dim myHttpWebResponse As System.Net.HttpWebResponse
        Dim sr1 As System.IO.Stream = Nothing 'a stream response from constant contact
        Dim sr2 As System.IO.MemoryStream             'our return value
        Dim strFilePath As String

        'Let TLS v1.2 be a selected security protocol.  
        'This is to avoid this dropped connection error:
        '"The underlying connection was closed: An unexpected error occurred on a send."
        Dim noReturnOriginalProtocol As System.Net.SecurityProtocolType = System.Net.ServicePointManager.SecurityProtocol
        address = New Uri(Replace(address.OriginalString, "https://api.constantcontact.com", Program.Sys.Configuration.CCBaseUri))
        ' SecurityProtocol is a process-wide setting. OR-ing in the TLS 1.2 flag keeps every
        ' protocol that was already enabled. The change stays in force for all later web requests
        ' made by this process, not just this one.
        System.Net.ServicePointManager.SecurityProtocol = CType(noReturnOriginalProtocol, System.Net.SecurityProtocolType) Or CType(3072, System.Net.SecurityProtocolType)

        myWebRequest = System.Net.WebRequest.Create(address)
        myHttpWebRequest = CType(myWebRequest, System.Net.HttpWebRequest)
        ' The credential cache binds Basic credentials to this exact address only.
        myHttpWebRequest.Credentials = CreateCredentialCache(address)

        CC_VerificationOutput("request method: " & myHttpWebRequest.Method)

        '2. Create the request object
        If v_strMethod.ToUpper = "GET" Then
            myHttpWebRequest.Method = "GET"
        ElseIf v_strMethod.ToUpper = "DELETE" Then
            myHttpWebRequest.Method = "DELETE"
        ElseIf v_strMethod.ToUpper = "POST" Or v_strMethod.ToUpper = "PUT" Then
            myHttpWebRequest.Method = v_strMethod.ToUpper
            Dim postBytes() As Byte = System.Text.Encoding.UTF8.GetBytes(v_strPostXML)
            myHttpWebRequest.ContentType = "application/atom+xml"
            CC_VerificationOutput(myHttpWebRequest.ContentType)
            ' A PUT body starting with "{" is sent as JSON. Every other POST or PUT body is sent
            ' as Atom XML.
            If v_strMethod.ToUpper = "PUT" And Left(Trim(v_strPostXML), 1) = "{" Then
                'new JSON type
                myHttpWebRequest.ContentType = "application/json;odata=verbose"
                myHttpWebRequest.Accept = "application/json"
                CC_VerificationOutput("content type: " & myHttpWebRequest.ContentType)
                CC_VerificationOutput("accept: " & myHttpWebRequest.Accept)
            End If
            myHttpWebRequest.ContentLength = postBytes.Length
            CC_VerificationOutput("request.Contentlength: " & myHttpWebRequest.ContentLength)
            Dim requestStream As System.IO.Stream = myHttpWebRequest.GetRequestStream()
            requestStream.Write(postBytes, 0, postBytes.Length)
            requestStream.Close()
        ElseIf v_strMethod.ToUpper = "POSTFILE" Then
            strFilePath = v_strPostXML
            Dim myfile As New System.IO.FileInfo(strFilePath)

            myHttpWebRequest.Method = "POST"
            myHttpWebRequest.ContentType = "application/octet-stream"
            CC_VerificationOutput(myHttpWebRequest.Method)
            CC_VerificationOutput(myHttpWebRequest.ContentType)
            ' ContentLength is taken from the file size at this moment, so the file must not
            ' change while it is streamed.
            myHttpWebRequest.ContentLength = myfile.Length
            myHttpWebRequest.Timeout = httpTimeoutMs

            Dim HomeStream As System.IO.Stream = myHttpWebRequest.GetRequestStream
            MyDoEvents()
            ' FileShare.Read lets others read the file during the upload but blocks writers.
            Using fR As New System.IO.FileStream(strFilePath, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.Read)
                Dim bytBuff(65536) As Byte, intBytedRead As Integer
                Do
                    MyDoEvents()
                    ' Read returns 0 only at end of file. The last pass writes zero bytes and the
                    ' loop stops.
                    intBytedRead = fR.Read(bytBuff, 0, 65536)
                    MyDoEvents()
                    HomeStream.Write(bytBuff, 0, intBytedRead)
                    MyDoEvents()
                Loop While intBytedRead <> 0
                HomeStream.Close()
            End Using
        Else
            MsgBox("Unknown method requested: {" & v_strMethod & "}")
            CC_VerificationOutput("unknown method requested: " & v_strMethod)
            myHttpWebRequest.Method = "GET"
        End If

        ' With PreAuthenticate, later requests to the same URI can send the credentials without
        ' first waiting for a challenge.
        myHttpWebRequest.PreAuthenticate = True
        CC_VerificationOutput("request has been pre-authenticated")

        '4. Make the request and get the response
        MyDoEvents()

        ' Only GetResponse is trapped. Exceptions raised while building the request or writing the
        ' body are not caught here and go straight to the caller.
        On Error GoTo ErrorHandler
        myHttpWebResponse = CType(myHttpWebRequest.GetResponse(), System.Net.HttpWebResponse)

        On Error GoTo 0
        MyDoEvents()

        '5. If the response contains a stream, read it into memory
        sr1 = System.IO.Stream.Null
        sr1 = myHttpWebResponse.GetResponseStream
        MyDoEvents()

        sr2 = ReadResponseStream(sr1)
        myHttpWebResponse.Close()
        Return sr2

' Failures end here. m_strLastError receives the description and Nothing is returned.
' m_strLastError is never cleared on success, so a caller that tests it afterwards must set it to
' "" before the call.
ErrorHandler:
        ' m_blnHideError only silences the message boxes. The error is still recorded in
        ' m_strLastError.
        If Not m_blnHideError Then
            CC_VerificationOutput("Err: " & InStr(Err.Description, "Unauthor").ToString)
            If InStr(Err.Description, "Unauthor") > 0 Then
                CC_VerificationOutput("unauthor error: " & InStr(Err.Description, "Unauthor").ToString)
                MsgBox("Results was not able to connect to your Constant Contact account." & vbCrLf & vbCrLf & _
                                   "Please make sure that your Constant Contact User Name and Password are entered " & _
                                   "correctly on the Integration Tab of the Configuration Options screen.")
            Else
                MsgBox("Results experienced a Data Exception while communicating with Constant Contact." & vbCrLf & vbCrLf & _
                                   "Exception #: " & Err.Number & "  Description: " & Err.Description)
            End If
        End If
        m_strLastError = Err.Description
        CC_VerificationOutput("last error: " & m_strLastError.ToString)
        Return Nothing

    End Function

    Public Function CreateCredentialCache(ByVal address As Uri) As System.Net.ICredentials
        ' Create a new CredentialCache object and fill it with the NetworkCredential 
        ' object. Use basic authentication.

        Dim myCred As New System.Net.NetworkCredential(sAPIKey & "%" & CC_GetUserName, CC_GetPassword)

        Dim myCredentialCache As New System.Net.CredentialCache()

        myCredentialCache.Add(address, "Basic", myCred)
        Return myCredentialCache

    End Function

    Public Function ReadResponseStream(ByVal sr1 As System.IO.Stream) As System.IO.MemoryStream
        ' Read the whole response into a memory stream positioned at its start.

        Dim sr2 As New System.IO.MemoryStream
        Dim blob As Byte() = ReadFully(sr1, 0)
        sr2.Write(blob, 0, blob.Length)

        ' Position is reset to 0 so the XML readers start at the first byte.
        sr2.Position = 0
        Return sr2
    End Function
    ''' <summary>
    ''' Reads to the end of the stream, doubling the buffer as needed. Example: starting at 32768
    ''' with a 40000-byte response, the first fill reaches 32768. A probe byte then moves the data
    ''' to a 65536 buffer holding 32769 bytes, reading continues to 40000, and the result is trimmed
    ''' to 40000. An empty stream returns a zero-length array.
    ''' </summary>
    Public Function ReadFully(ByVal sr1 As System.IO.Stream, ByVal initialLength As Integer) As Byte()

        ' If we've been passed an unhelpful initial length, just 
        ' use 32K.
        If initialLength < 1 Then
            initialLength = 32768
        End If

        Dim buffer As Byte() = New Byte(initialLength - 1) {}
        Dim bytesRead As Integer = 0

        ' Loop through the buffer until the buffer is full
        Dim chunk As Integer = sr1.Read(buffer, bytesRead, buffer.Length - bytesRead)
        ' When the buffer is exactly full, one extra byte is read to tell "more data" from "end of
        ' stream". This avoids growing the buffer when the data ends exactly at its size.
        Do While (chunk > 0)
            bytesRead += chunk

            ' If the buffer is filled
            If bytesRead = buffer.Length Then
                ' ...check if there is more data to read
                Dim nextByte As Integer = sr1.ReadByte()

                ' If so, exceed the buffer size
                If nextByte <> -1 Then

                    ' Copy the initial buffer into a new, larger buffer
                    Dim temp As Byte() = New Byte(buffer.Length * 2 - 1) {}
                    Array.Copy(buffer, temp, buffer.Length)
                    temp(bytesRead) = CType(nextByte, Byte)
                    buffer = temp
                    bytesRead += 1
                End If
            End If
            chunk = sr1.Read(buffer, bytesRead, buffer.Length - bytesRead)
        Loop

        ' Buffer is now too big. Shrink it.
        Dim ret As Byte() = New Byte(bytesRead - 1) {}
        Array.Copy(buffer, ret, bytesRead)
        Return ret

    End Function

    Public Function ParseAnyData(ByVal sr1 As System.IO.MemoryStream, ByVal v_strStartNewRowTag As String) As DataTable
        'Parse the data sent back
        'The incoming data stream is of undetermined XML type.
        'ParseXMLQuery3 will determine the format of the incoming XML and pull
        'data from it if possible.

        Dim dt1 As New DataTable
        Dim xmlStreamReader1 As System.IO.StreamReader
        Dim xmlTextReader1 As System.Xml.XmlTextReader
        Dim xPathDoc1 As System.Xml.XPath.XPathDocument
        Dim xPathNav1N1 As System.Xml.XPath.XPathNavigator
        Dim strITemReturned As String

        xmlStreamReader1 = New System.IO.StreamReader(sr1)
        xmlTextReader1 = New System.Xml.XmlTextReader(xmlStreamReader1)
        xPathDoc1 = New System.Xml.XPath.XPathDocument(xmlTextReader1)
        xPathNav1N1 = xPathDoc1.CreateNavigator

        ' g_strXmlResponse is replaced on every parse. GetNextChunkID, CC_SaveURLsFromResponse and
        ' the paging in CC_GetListList read it afterwards, so they only ever see the most recently
        ' parsed response.
        g_strXmlResponse = xPathNav1N1.InnerXml
        If fnDMATesting() Then
            strITemReturned = ""
            LogMe(strITemReturned, 558)
            strITemReturned = "-- at " & Now() & "--"
            LogMe(strITemReturned, 558)
            LogMe(g_strXmlResponse, 558)
        End If

        ParseXMLQuery3(dt1, v_strStartNewRowTag, False)

        Return dt1

    End Function

    Public Function ParseCampaignListData(ByVal sr1 As System.IO.MemoryStream) As DataTable
        Dim dt1 As New DataTable
        Dim xmlStreamReader1 As System.IO.StreamReader
        Dim xmlTextReader1 As System.Xml.XmlTextReader
        Dim xPathDoc1 As System.Xml.XPath.XPathDocument
        Dim xPathNav1N1 As System.Xml.XPath.XPathNavigator
        Dim strStartNewRowTag As String, intI As Integer
        Dim xmlNode As System.Xml.XPath.XPathNavigator
        Dim xmlName As System.Xml.XmlNamespaceManager

        'Returns a DataTable.

        xmlStreamReader1 = New System.IO.StreamReader(sr1)
        xmlTextReader1 = New System.Xml.XmlTextReader(xmlStreamReader1)
        xPathDoc1 = New System.Xml.XPath.XPathDocument(xmlTextReader1)
        xPathNav1N1 = xPathDoc1.CreateNavigator
        xmlName = New System.Xml.XmlNamespaceManager(xPathNav1N1.NameTable)


        g_strXmlResponse = xPathNav1N1.InnerXml
        If fnDMATesting() Then
            strStartNewRowTag = ""
            LogMe(strStartNewRowTag, 558)
            strStartNewRowTag = "--- Campaigns at " & Now()
            LogMe(strStartNewRowTag, 558)
            LogMe(g_strXmlResponse, 558)
        End If

        strStartNewRowTag = "<entry><link"
        ParseXMLQuery3(dt1, strStartNewRowTag, False)

        'lets see if my xpath filter will work.
        ParseCampaignListData = dt1
        ' The return value is already set. The loops below only count entries and do not change
        ' dt1.
        intI = 0
        ' An unprefixed XPath step matches only elements in no namespace. The prefixed select
        ' below binds the Atom namespace instead.
        For Each xmlNode In xPathNav1N1.Select("feed/entry")
            intI = intI + 1
            MsgBox(intI & " title: " & xmlNode.SelectSingleNode("title").Value)
        Next

        xmlName.AddNamespace("ns", "http://www.w3.org/2005/Atom")
        For Each xmlNode In xPathNav1N1.Select("ns:feed/ns:entry", xmlName)
            intI = intI + 1
        Next


    End Function

    Public Function ParseListsListdata(ByVal sr1 As System.IO.MemoryStream) As DataSet
        Dim xmlStreamReader1 As System.IO.StreamReader
        Dim xmlTextReader1 As System.Xml.XmlTextReader
        Dim xPathDoc1 As System.Xml.XPath.XPathDocument
        Dim xPathNav1N1 As System.Xml.XPath.XPathNavigator

        xmlStreamReader1 = New System.IO.StreamReader(sr1)
        xmlTextReader1 = New System.Xml.XmlTextReader(xmlStreamReader1)
        xPathDoc1 = New System.Xml.XPath.XPathDocument(xmlTextReader1)
        xPathNav1N1 = xPathDoc1.CreateNavigator

        System.Diagnostics.Debugger.Break()
        System.Diagnostics.Debugger.Break()
        System.Diagnostics.Debugger.Break()

        Return Nothing

    End Function

    Public Function CC_GetListIDFromName(ByVal v_strListName As String) As Integer
        'Given a list name, return the associated listnumber.
        'Example: a list name returns 1106790767731
        'Return -1 if failure

        Dim strTest As String = "", strFindThis As String
        Dim intI As Integer

        strFindThis = ""

        ' -1 is kept when the name is not found or the list request failed.
        CC_GetListIDFromName = -1

        'get all lists
        CC_GetListList(strTest)

        'lets make sure all these are upper case so the test is not case sensitive
        v_strListName = v_strListName.ToUpper()
        ' Both strings are uppercased so the match ignores case. Numeric IDs are unaffected.
        strTest = strTest.ToUpper()
        strFindThis = "^" & v_strListName & "^"
        ' The name must match a whole entry between "^" marks, not part of a longer name.
        intI = InStr(strTest, strFindThis)
        If intI > 0 Then
            'found it.
            intI = InStrRev(strTest, "^", intI - 1) + 1 'lets start with the first part of the text
            ' Example: in "^12^CUSTOMERS^", "^CUSTOMERS^" is found at 4. The "^" searched back
            ' from 3 is at 1, so reading starts at 2, and Val("12^CUSTOMERS^") gives 12.
            CC_GetListIDFromName = Val(Mid(strTest, intI))    'rest of the string should be the list ID

        End If


    End Function

    Public Function CC_VerifyUserNamePW() As Boolean
        ' given an application key, user name, and password,
        ' does it work, and if so, who is it for.
        CC_VerificationOutput("verify username and pwd function enter")
        Dim strVerifyURL As String
        Dim ms1 As System.IO.MemoryStream = Nothing

        CC_VerifyUserNamePW = True 'starting assumption.
        ' Hiding errors stops the request helper's generic boxes so that only the messages below
        ' appear. It is reset to False before returning.
        m_blnHideError = True       'we don't want the system to complain so much while checking.
        m_strLastError = ""


        'Verify user name and password by simply making a call into Constant Contact that requires authentication:
        'I'm calling this function to verify Constant Contact Integration.

        'No user name is needed here--have it on the URL for other procedures
        strVerifyURL = "https://api.constantcontact.com/ws/customers/" & CC_GetUserName() & "/lists"
        ms1 = SendRequestAndGetResponseStream(New Uri(strVerifyURL), "GET", "")

        ' Success is judged by m_strLastError, which only the request helper's error path sets.
        If m_strLastError = "" Then
            'It worked!
            Try
                CC_VerificationOutput(Date.Now())
                CC_VerificationOutput("successfuly connection stack trace")
                CC_VerificationOutput(System.Environment.StackTrace.ToString)
                MsgBox("Results connected successfully to your Constant Contact account.", MsgBoxStyle.OkOnly, "Results Constant Contact Integration (CCI)")
            Catch ex As Exception
                CC_VerificationOutput(ex.ToString)
            End Try
        Else
            'It failed.
            Try
                CC_VerificationOutput(Date.Now())
                CC_VerificationOutput("unsuccessful: could not connect to Constant Contact, stack trace:")
                ' Looks for "(401)" inside the exception message. A match at position 1 would not
                ' count, because the test is > 1.
                If InStr(m_strLastError, "(401)") > 1 Then
                    CC_VerificationOutput("could not connect to Constant Contact due to a 401 not found error")
                    CC_VerificationOutput("The user is not found")
                    MsgBox("Results could not connect to Constant Contact." & vbCrLf & vbCrLf & _
                        "Please enter the correct User Name and Password for your Constant Contact account.", MsgBoxStyle.OkOnly, "Results Constant Contact Integration (CCI)")
                End If
                m_strLastError = ""
            Catch ex As Exception
                CC_VerificationOutput(ex.ToString)
            End Try
        End If
        m_blnHideError = False
        CC_VerificationOutput("verify username and pwd function exiting")

    End Function

    Public Sub CC_VerificationOutput(ByVal text As String)
        Dim sw As System.IO.StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(IO.Path.Combine(Program.Sys.Configuration.DataDirectory, "cc_output.txt"), _
                                             True)
        sw.WriteLine(text)
        sw.Close()
    End Sub

#End Region

#Region "Begin ShareFile"

    ''' <summary>
    ''' On success l_strAuth receives the ShareFile auth ID from &lt;value&gt;; on any failure it is
    ''' "". Failure messages appear even when v_blnDisplayMsg is False, since that flag only
    ''' controls the success message.
    ''' </summary>
    Public Function ShareFile_VerifyUserNamePW(ByVal v_blnDisplayMsg As Boolean, Optional ByRef l_strAuth As String = "") As Boolean
        ' given an application key, user name, and password,
        ' does it work, and if so, who is it for.
        Dim strHTTPRequest As String, ms1 As System.IO.MemoryStream = Nothing
        Dim dtReturn As New DataTable, strErrYN As String, strErrorMsg As String

        'l_strAuth receives the ShareFile AuthID returned by this function;
        'it is used for subsequent calls into ShareFile e.g. ShareFile_CreateSubFolder

        l_strAuth = ""
        ShareFile_VerifyUserNamePW = True 'starting assumption.
        m_blnHideError = True       'we don't want the system to complain so much while checking.
        m_strLastError = ""

        strHTTPRequest = _
        m_strSFHttp() & "getAuthID.aspx?" & _
            "username=" & System.Web.HttpUtility.UrlEncode(ShareFile_GetUserName()) & "&" & _
            "password=" & System.Web.HttpUtility.UrlEncode(ShareFile_GetPassword())

        ' m_strSFRetType adds "&fmt=xml" so the reply is XML that ParseAnyData can read.
        ms1 = SendRequestAndGetResponseStream(New Uri(strHTTPRequest & m_strSFRetType), "GET", "")

        If m_strLastError = "" Then
            'It worked!
            dtReturn = ParseAnyData(ms1, "")
            ' A reachable server can still refuse the login, so the <error> flag is checked as
            ' well as the transport error.
            strErrYN = GetDTValue(dtReturn, "<error>", 1)
            If strErrYN.ToLower = "false" Then
                l_strAuth = GetDTValue(dtReturn, "<value>", 1)
                If v_blnDisplayMsg Then
                    MsgBox("Results connected successfully to your ShareFile account.", MsgBoxStyle.OkOnly, "Results ShareFile Integration (SFI)")
                End If
            Else
                strErrorMsg = GetDTValue(dtReturn, "<errorMessage>", 1)
                MsgBox("There is a problem.  ShareFile returned this problem report: " & strErrorMsg & vbCrLf & vbCrLf & m_strShareFileFixMsg, MsgBoxStyle.OkOnly, "Results ShareFile Integration (SFI)")
                ShareFile_VerifyUserNamePW = False
            End If

        Else
            'It failed.
            ShareFile_VerifyUserNamePW = False
            If InStr(m_strLastError, "(401)") > 1 Then
                MsgBox("Results could not connect to ShareFile." & vbCrLf & vbCrLf & _
                    "Please enter the correct User Name, Password, and Web Address for your ShareFile account and make sure your internet connection is working.", MsgBoxStyle.OkOnly, "Results ShareFile Integration (SFI)")
            Else
                MsgBox("Results can not talk to ShareFile." & vbCrLf & vbCrLf & _
                    "Please enter the correct User Name, Password and Web Address for your ShareFile account and make sure your internet connection is working.", MsgBoxStyle.OkOnly, "Results ShareFile Integration (SFI)")
            End If
            m_strLastError = ""
        End If

        m_blnHideError = False

    End Function

    ''' <summary>
    ''' Runs ShareFile_CreateSubFolder first, which refreshes m_strSFAuth and m_strSFFolderID used
    ''' in the upload request. r_strUploadedFileID stays "" unless the second step returns an
    ''' &lt;id&gt;.
    ''' </summary>
    Public Function ShareFile_UploadAFile(ByVal v_strFileName As String, ByVal v_strDescription As String, ByVal v_strFolder As String, ByRef r_strUploadedFileID As String) As Boolean
        'v_strFileName is the file to upload; only its name is posted to ShareFile.
        Dim strHTTPRequest As String, ms1 As System.IO.MemoryStream = Nothing
        Dim dtReturn As New DataTable, strErrYN As String, strErrorMsg As String
        Dim strUploadStep2 As String, v_strPathOnly As String = ""

        ShareFile_UploadAFile = True 'starting assumption.
        r_strUploadedFileID = ""
        m_blnHideError = True       'we don't want the system to complain so much while checking.
        m_strLastError = ""
        MyDoEvents()

        'This requires two steps to upload a file
        '1. call ShareFile_CreateSubFolder to make sure the folder exists
        If Not ShareFile_CreateSubFolder("", "", False) Then
            ShareFile_UploadAFile = False
            Exit Function
        End If

        MyDoEvents()

        'Create the upload link
        strHTTPRequest = _
            m_strSFHttp() & "file.aspx?op=upload" & _
                "&authid=" & m_strSFAuth
        strHTTPRequest = strHTTPRequest & _
                         "&filename=" & System.Web.HttpUtility.UrlEncode(v_strFileName)
        strHTTPRequest = strHTTPRequest & _
                         "&folderid=" & m_strSFFolderID
        If Len(v_strDescription) > 0 Then
            strHTTPRequest = strHTTPRequest & _
                         "&details=" & System.Web.HttpUtility.UrlEncode(v_strDescription)
        End If

        ' Step 1 only asks ShareFile for an upload URL. No file data is sent yet.
        dtReturn = SendSFRequestAndParseResponse(strHTTPRequest & m_strSFRetType, "GET", "", "")
        MyDoEvents()

        If Not dtReturn Is Nothing Then
            'Check for the "Error" Tag.
            strErrYN = GetDTValue(dtReturn, "<error>", 1)
            If strErrYN.ToLower = "false" Then

                'An upload link is returned.
                'use the returned URL to hit with a file Post action
                strUploadStep2 = GetDTValue(dtReturn, "<value>", 1)

                SWUtilities.StripPath(v_strFileName, v_strPathOnly)
                ' raw=1 and the bare file name are appended to the returned URL. The bytes follow
                ' as the POST body.
                strUploadStep2 = strUploadStep2 & "&raw=1&filename=" & System.Web.HttpUtility.UrlEncode(v_strPathOnly)
                MyDoEvents()

                ' POSTFILE makes the request helper stream the bytes of v_strFileName as the body.
                dtReturn = SendSFRequestAndParseResponse(strUploadStep2 & m_strSFRetType, "POSTFILE", v_strFileName, "")
                MyDoEvents()

                r_strUploadedFileID = GetDTValue(dtReturn, "<id>", 1)
                Dim strDTR As String
                If fnDMATesting() Then
                    strDTR = g_strXmlResponse
                Else
                    strDTR = ""
                End If
                MsgBox("Results successfully uploaded your file to ShareFile." & vbCrLf & strDTR, MsgBoxStyle.OkOnly, "Results ShareFile Integration (SFI)")
            Else
                strErrorMsg = GetDTValue(dtReturn, "<errorMessage>", 1)
                MsgBox("There is a problem.  ShareFile returned this problem report: " & strErrorMsg, MsgBoxStyle.OkOnly, "Results ShareFile Integration (SFI)")
                ShareFile_UploadAFile = False
            End If

        Else
            'It failed.
            ShareFile_UploadAFile = False
            If InStr(m_strLastError, "(401)") > 1 Then
                MsgBox("Results could not connect to ShareFile." & vbCrLf & vbCrLf & _
                    "Please enter the correct User Name and Password for your ShareFile account and make sure your internet connection is working.", MsgBoxStyle.OkOnly, "Results ShareFile Integration (SFI)")
            Else
                MsgBox("Results can not talk to ShareFile." & vbCrLf & vbCrLf & _
                    "Please enter the correct User Name and Password for your ShareFile account and make sure your internet connection is working.", MsgBoxStyle.OkOnly, "Results ShareFile Integration (SFI)")
            End If
            m_strLastError = ""
        End If

        m_blnHideError = False

    End Function

    ''' <summary>
    ''' Creates v_strParentName &amp; v_strFolderName, using "/" and "Results_CRM" when blank. It
    ''' then sets m_strSFFolderID, which uploads rely on. If no auth ID is held it logs in first,
    ''' and returns False if that login fails.
    ''' </summary>
    Public Function ShareFile_CreateSubFolder(ByVal v_strFolderName As String, ByVal v_strParentName As String, ByVal v_blnDisplayMsg As Boolean) As Boolean
        Dim strHTTPRequest As String, ms1 As System.IO.MemoryStream = Nothing
        Dim dtReturn As New DataTable, strErrYN As String, strErrorMsg As String

        If v_strParentName = "" Then v_strParentName = "/"

        If v_strFolderName = "" Then v_strFolderName = m_strSFTopResultsFolder
        If m_strSFAuth = "" Then
            If Not ShareFile_VerifyUserNamePW(False, m_strSFAuth) Then
                Exit Function
            End If
        End If

        m_blnHideError = True       'we don't want the system to complain so much while checking.
        m_strLastError = ""
        ShareFile_CreateSubFolder = True 'starting assumption.

        strHTTPRequest = m_strSFHttp() & "folder.aspx?" & _
            "op=create" & "&" & "authID=" & m_strSFAuth & "&path=" & v_strParentName
        strHTTPRequest = strHTTPRequest & "&" & _
            "name=" & v_strFolderName

        ms1 = SendRequestAndGetResponseStream(New Uri(strHTTPRequest & m_strSFRetType), "GET", "")

        If m_strLastError = "" Then
            dtReturn = ParseAnyData(ms1, "")
            'Check for the "Error" Tag.
            strErrYN = GetDTValue(dtReturn, "<error>", 1)
            If strErrYN.ToLower = "false" Then
                'This folder creation was success.
                Dim strAuth As String
                strAuth = GetDTValue(dtReturn, "<value>", 1)
                If v_blnDisplayMsg Then
                    MsgBox("Results successfully created the folder " & v_strParentName & v_strFolderName, MsgBoxStyle.OkOnly, "Results ShareFile Integration (SFI)")
                End If
            Else
                strErrorMsg = GetDTValue(dtReturn, "<errorMessage>", 1)
                If v_blnDisplayMsg Then
                    MsgBox("There is a problem in CreateFolder.  ShareFile returned this problem report: " & strErrorMsg, MsgBoxStyle.OkOnly, "Results ShareFile Integration (SFI)")
                End If
                ' A folder that already exists still counts as success, so this can safely run
                ' before every upload or download.
                If InStr(strErrorMsg.ToUpper, "ALREADY EXIST") = 0 Then
                    ShareFile_CreateSubFolder = False
                End If
            End If

        Else
            'It failed.
            ShareFile_CreateSubFolder = False
            If InStr(m_strLastError, "(401)") > 1 Then
                MsgBox("Results could not connect to ShareFile." & vbCrLf & vbCrLf & _
                    "Please enter the correct User Name and Password for your ShareFile account and make sure your internet connection is working.", MsgBoxStyle.OkOnly, "Results ShareFile Integration (SFI)")
            Else
                MsgBox("Results can not talk to ShareFile: " & m_strLastError & vbCrLf & vbCrLf & _
                    "Please enter the correct User Name and Password for your ShareFile account and make sure your internet connection is working.", MsgBoxStyle.OkOnly, "Results ShareFile Integration (SFI)")
            End If
            m_strLastError = ""
        End If

        If ShareFile_CreateSubFolder Then
            strHTTPRequest = m_strSFHttp() & "folder.aspx?" & _
                                "op=listex&" & "authID=" & m_strSFAuth & "&path=" & v_strParentName & v_strFolderName
            dtReturn = SendSFRequestAndParseResponse(strHTTPRequest & m_strSFRetType, "GET", "", "<item><id>")
            ' The folder ID is read from row 2 of the listing table.
            m_strSFFolderID = GetDTValue(dtReturn, "<value><item><id>", 2)
        End If

        m_blnHideError = False

    End Function

    Public Function CC_GetUserName() As String
        ' Every call writes the configured user name to cc_output.txt.
        CC_VerificationOutput(Program.Sys.Configuration.CCUserName) ' capture the username
        Return Trim(Program.Sys.Configuration.CCUserName)
    End Function

    Public Function CC_GetPassword() As String
        Return SWUtilities.xx_uncryptHigh(Trim(Program.Sys.Configuration.CCPassword), False)
    End Function

    Public Function ShareFile_GetUserName() As String
        Return Program.Sys.Configuration.ShareFileUserName
    End Function

    Public Function ShareFile_GetWebAddress() As String
        Return Program.Sys.Configuration.ShareFileWebAddress
    End Function

    Public Function ShareFile_GetPassword() As String
        Return SWUtilities.xx_uncryptHigh(Program.Sys.Configuration.ShareFilePassword, False)
    End Function

#End Region

#Region "Common"

    ''' <summary>
    ''' Reads the campaign XML last parsed into g_strXmlResponse and fills g_strClickUrls with URL
    ''' IDs in document order. When lvwA is given, it also adds one numbered row per URL, so row n
    ''' matches g_strClickUrls(n-1), the position GetSingleCampaignEvent uses. r_arsLists receives
    ''' the numeric IDs of the contact lists.
    ''' </summary>
    Public Sub CC_SaveURLsFromResponse(ByVal lvwA As ListView, ByRef r_arsLists As ArrayList)
        Dim intMarker As Integer, strUrl As String, intContactCaptureMarker As Integer, intListID As Integer
        Dim intMarkerEnd As Integer
        r_arsLists = New ArrayList
        If Not lvwA Is Nothing Then
            lvwA.Items.Clear()
        End If
        g_strClickUrls.Clear()

        'Lets examine g_strXMLResponse for URL info in this structure
        '<Urls>
        '<Url id="...">
        '<LinkName>...</LinkName>
        '<LinkUrl>...</LinkUrl>
        '<Value>...</Value>
        '</Url>
        'lets scan for clicks * urls first.
        intMarker = InStr(g_strXmlResponse, "<Urls>")
        If intMarker > 0 Then
            intMarker = InStr(intMarker + 1, g_strXmlResponse, "<Url id")
            While intMarker > 0
                'find my special key to find the related click info
                intMarker = InStr(intMarker, g_strXmlResponse, "/clicks")
                ' The URL ID is the path segment just before "/clicks", e.g. ".../urls/987/clicks"
                ' gives "987".
                intContactCaptureMarker = InStrRev(g_strXmlResponse, "/", intMarker - 1)
                intContactCaptureMarker = intContactCaptureMarker + 1
                strUrl = Mid(g_strXmlResponse, intContactCaptureMarker, intMarker - intContactCaptureMarker)
                g_strClickUrls.Add(strUrl)

                'lets store the click url to the listview too
                If Not lvwA Is Nothing Then
                    ' 7 is the length of "<Value>".
                    intMarker = InStr(intMarker, g_strXmlResponse, "<Value>") + 7
                    intMarkerEnd = InStr(intMarker, g_strXmlResponse, "</Value>")
                    strUrl = Mid(g_strXmlResponse, intMarker, intMarkerEnd - intMarker)

                    'lets strip off "http://" or "https://" and "www." e.g. //www.example.com to "example.com"
                    intMarkerEnd = InStr(strUrl, "//") + 2

                    If intMarkerEnd > 5 Then
                        'strUrl will be now be www.example.com/path
                        strUrl = Mid(strUrl, intMarkerEnd)
                        If Left(strUrl.ToLower, 4) = "www." Then
                            'www.example.com = example.com
                            strUrl = Mid(strUrl, 5)
                        End If
                    End If

                    lvwA.Items.Add("")
                    intMarkerEnd = lvwA.Items.Count - 1
                    lvwA.Items(intMarkerEnd).SubItems(0).Text = intMarkerEnd + 1
                    lvwA.Items(intMarkerEnd).SubItems.Add(strUrl)
                End If
                intMarker = InStr(intMarker + 1, g_strXmlResponse, "<Url id")
            End While
        End If

        'lets scan for clicks * lists next.
        'Lets examine g_strXMLResponse for list info in this structure:
        '<ContactLists>
        '<ContactList id="http://api.constantcontact.com/ws/customers/{UserName}/lists/{ListID}">
        intMarker = InStr(g_strXmlResponse, "<ContactLists>")
        If intMarker > 0 Then
            intMarker = InStr(intMarker, g_strXmlResponse, "<ContactList id=")
        End If
        While intMarker <> 0
            ' 7 is the length of "/lists/". Val reads the digits up to the closing quote, e.g.
            ' '/lists/42">' gives 42.
            intMarker = InStr(intMarker, g_strXmlResponse, "/lists/") + 7
            intListID = Val(Mid(g_strXmlResponse, intMarker))
            r_arsLists.Add(intListID)
            intMarker = InStr(intMarker, g_strXmlResponse, "<ContactList id=")
        End While

    End Sub


    ''' <summary>
    ''' Returns the Constant Contact ID for this email, or -1 if the request fails or no row
    ''' qualifies. Example: an &lt;entry&gt;&lt;id&gt; ending in "/contacts/17" gives 17.
    ''' </summary>
    Public Function GetCCIDByEMail(ByVal v_strEMail As String) As Integer
        Dim dt1 As DataTable, strURL As String, ms1 As System.IO.MemoryStream = Nothing
        Dim strValue As String, intLeft As Integer, ctr As Integer

        GetCCIDByEMail = -1

        'Lets query Constant Contact for this e-mail address.
        strURL = "https://api.constantcontact.com/ws/customers/" & CC_GetUserName() & "/contacts?email=" & System.Web.HttpUtility.UrlEncode(v_strEMail.ToLower)

        ms1 = SendRequestAndGetResponseStream(New Uri(strURL), "GET", "")

        If Not ms1 Is Nothing Then
            dt1 = ParseAnyData(ms1, "<entry><link")

            ' Row 1 is skipped. The first row with status ACTIVE wins; otherwise the last row with
            ' both a status and an ID is used.
            For ctr = 2 To dt1.Rows.Count
                'Let's check for the Status Tag to help us determine if we have the right contact when 2+ are returned
                'The first record usually has a blank status.
                'Duplicate contacts can have the same address.
                ' In this case, I need to pick either one of the contacts
                If GetDTValue(dt1, "<Status>", ctr) <> "" Then
                    ' Only keep looking until the status = ACTIVE; otherwise the last record returned is used.
                    strValue = GetDTValue(dt1, "<entry><id>", ctr)
                    If strValue <> "" Then
                        intLeft = InStrRev(strValue, "/") + 1
                        GetCCIDByEMail = Val(Mid(strValue, intLeft))
                        If GetDTValue(dt1, "<Status>", ctr).ToUpper = "ACTIVE" Then
                            'Use this record with this EMail and Customer ID
                            Exit For
                        End If
                    End If
                End If
            Next ctr

        End If

    End Function

    ''' <summary>
    ''' Sends one ShareFile REST request and parses the reply. Returns Nothing only when the
    ''' transport failed. ShareFile errors other than an invalid auth ID come back as a table with
    ''' &lt;error&gt; true, for the caller to check. On "invalid authid" it logs in again, which
    ''' overwrites m_strSFAuth, and repeats the request.
    ''' </summary>
    Public Function SendSFRequestAndParseResponse(ByVal v_strHTTPRequest As String, ByVal v_strMethod As String, ByVal v_strPostXML As String, ByVal v_strStartNewRowTag As String) As DataTable
        Dim ms1 As System.IO.MemoryStream = Nothing
        Dim dtReturn As New DataTable, strErrYN As String, blnTryAgain As Boolean = True
        Dim strOLDSFAuth As String

        'ShareFile can expire auth's after a while.  If this happens we'll get an Invalid AuthID
        'status back.  In this case, let's pull a new ShareFile AuthID and try again.
        While blnTryAgain

            dtReturn = Nothing
            ' Cleared at the start of each pass so the loop repeats only after a new auth ID has
            ' just been fetched.
            blnTryAgain = False
            m_strLastError = ""

            MyDoEvents()
            ms1 = SendRequestAndGetResponseStream(New Uri(v_strHTTPRequest), v_strMethod, v_strPostXML)
            MyDoEvents()

            If m_strLastError = "" Then
                '3. Parse the response, if any
                dtReturn = ParseAnyData(ms1, v_strStartNewRowTag)
                strErrYN = GetDTValue(dtReturn, "<error>", 1)
                If strErrYN.ToLower = "true" Then
                    'An error occured.  Let's find out what
                    strErrYN = GetDTValue(dtReturn, "<errorMessage>", 1)
                    If InStr(strErrYN.ToLower, "invalid authid") > 0 Then
                        'New ShareFile AuthID required
                        strOLDSFAuth = m_strSFAuth
                        MyDoEvents()
                        ShareFile_VerifyUserNamePW(False, m_strSFAuth)
                        MyDoEvents()
                        v_strHTTPRequest = Replace(v_strHTTPRequest, "=" & strOLDSFAuth & "?", "=" & m_strSFAuth & "?")
                        blnTryAgain = True
                    End If
                End If

            End If
        End While

        Return dtReturn

    End Function

    ''' <summary>
    ''' v_strLocation example: "&lt;fi123&gt; Name: report.pdf" gives ID "fi123" and saves to the
    ''' ShareFile folder as "SF_fi123_report.pdf". r_strNewFile stays "" unless a non-empty file was
    ''' written.
    ''' </summary>
    Public Function ShareFile_DownloadAFile(ByVal v_strLocation As String, ByRef r_strNewFile As String) As Boolean
        'v_strLocation holds the ShareFile file ID between < and > and the file name after "Name: "
        Dim strHTTPRequest As String, ms1 As System.IO.MemoryStream = Nothing
        Dim dtReturn As New DataTable, strErrYN As String, strErrorMsg As String
        Dim strFileID As String, strFileNewName As String, strFileName As String
        Dim intContactCaptureMarker As Integer, intmarkerend As Integer, strPath As String = ""

        ShareFile_DownloadAFile = True 'starting assumption.
        r_strNewFile = ""
        m_blnHideError = True       'we don't want the system to complain so much while checking.
        m_strLastError = ""
        MyDoEvents()

        '1. call ShareFile_CreateSubFolder to make sure we are connected
        If Not ShareFile_CreateSubFolder("", "", False) Then
            ShareFile_DownloadAFile = False
            Exit Function
        End If

        MyDoEvents()

        'Create the download link
        intContactCaptureMarker = InStr(v_strLocation, "<") + 1
        intmarkerend = InStr(v_strLocation, ">")
        strFileID = Mid(v_strLocation, intContactCaptureMarker, intmarkerend - intContactCaptureMarker)
        strHTTPRequest = m_strSFHttp() & "file.aspx?op=download" & "&authid=" & m_strSFAuth
        strHTTPRequest = strHTTPRequest & "&id=" & strFileID

        'The REST API returns a download URL for the file requested;
        'the fmt=xml parameter is added to get it back as XML
        dtReturn = SendSFRequestAndParseResponse(strHTTPRequest & m_strSFRetType, "GET", "", "")
        MyDoEvents()

        If Not dtReturn Is Nothing Then
            'Check for the "Error" Tag.
            strErrYN = GetDTValue(dtReturn, "<error>", 1)
            If strErrYN.ToLower = "false" Then
                'The <value> tag holds the download URL.
                'get the file name from the supplied location.
                intContactCaptureMarker = InStr(v_strLocation, "Name: ") + 6
                strFileNewName = Mid(v_strLocation, intContactCaptureMarker)
                'Set-up a path for my file that is in no one else's way for a clean delete
                strPath = Environment.GetFolderPath(Environment.SpecialFolder.InternetCache)
                ' DocumentsDirectory is joined without a separator, so it must end with one.
                strPath = Program.Sys.Configuration.DocumentsDirectory & "ShareFile"
                MyDoEvents()
                ' MkDir raises an error when the folder already exists, and that error is ignored.
                On Error Resume Next
                MkDir(strPath)
                On Error GoTo 0
                MyDoEvents()
                'The temp file name holds the file ID and the supplied file name
                strFileName = IO.Path.Combine(strPath, "SF_" & strFileID & "_" & strFileNewName)

                ' A zero-byte download returns 0 and is treated as a failure, the same as -1.
                If HttpDownloadToDisk(GetDTValue(dtReturn, "<value>", 1), strFileName) > 0 Then
                    r_strNewFile = strFileName
                    If fnDMATesting() Then
                        Clipboard.SetText(r_strNewFile)
                    End If
                Else
                    MsgBox("Results failed to downloaded your file from ShareFile." & vbCrLf & m_strLastError, MsgBoxStyle.OkOnly, "Results ShareFile Integration (SFI)")
                End If

            Else
                strErrorMsg = GetDTValue(dtReturn, "<errorMessage>", 1)
                MsgBox("There is a problem.  ShareFile returned this problem report: " & strErrorMsg, MsgBoxStyle.OkOnly, "Results ShareFile Integration (SFI)")
                ShareFile_DownloadAFile = False
            End If

        Else
            'It failed.
            ShareFile_DownloadAFile = False
            If InStr(m_strLastError, "(401)") > 1 Then
                MsgBox("Results could not connect to ShareFile." & vbCrLf & vbCrLf & _
                   "Please enter the correct User Name and Password for your ShareFile account and make sure your internet connection is working.", MsgBoxStyle.OkOnly, "Results ShareFile Integration (SFI)")
            Else
                MsgBox("Results can not talk to ShareFile." & vbCrLf & vbCrLf & _
                    "Please enter the correct User Name and Password for your ShareFile account and make sure your internet connection is working.", MsgBoxStyle.OkOnly, "Results ShareFile Integration (SFI)")
            End If
            m_strLastError = ""
        End If


        m_blnHideError = False
        MyDoEvents()

    End Function

    ''' <summary>
    ''' The target file is created, truncating any existing one, before the download starts. On
    ''' failure it is left on disk with whatever was written. CInt raises an overflow for files
    ''' above 2,147,483,647 bytes.
    ''' </summary>
    Public Function HttpDownloadToDisk(ByVal v_strDownloaderURl As String, ByVal v_strFileName As String) As Integer
        'Downloads the given URL into the given file.
        'Returns the file length, or -1 on failure.

        Dim fstrExportFile As System.IO.FileStream = New System.IO.FileStream(v_strFileName, System.IO.FileMode.Create, _
                                                                         System.IO.FileAccess.ReadWrite, System.IO.FileShare.None)
        ' get file from URL and save to disk without displaying to user
        Dim status As Boolean
        Dim code As System.Net.HttpStatusCode
        Dim intResult As Integer
        status = HttpGetStream(v_strDownloaderURl, code, fstrExportFile)
        If status Then
            intResult = CInt(fstrExportFile.Length)
        Else
            intResult = -1
        End If

        fstrExportFile.Close()
        Return intResult

    End Function

    Public Function HttpGetStream(ByVal url As String, ByRef status As System.Net.HttpStatusCode, _
                                  ByVal output As System.IO.Stream) As Boolean
        'added primarily for sharefile.aspx download
        ' downloads (streams) file to output supplied by caller
        ' returns True/False on success/failure
        ' status set to the http status code/exception

        Dim req As System.Net.HttpWebRequest
        Dim rsp As System.Net.HttpWebResponse
        Dim stm As System.IO.Stream
        Dim wex As System.Net.WebException
        Dim ex As Exception
        Dim retval As Boolean = True

        status = Net.HttpStatusCode.NotImplemented

        Try
            req = TryCast(System.Net.WebRequest.Create(url), System.Net.HttpWebRequest)
            ' The download carries the current Windows credentials, not the ShareFile login.
            req.Credentials = System.Net.CredentialCache.DefaultCredentials

            req.Timeout = httpTimeoutMs

            rsp = TryCast(req.GetResponse, System.Net.HttpWebResponse)
            status = rsp.StatusCode
            ' Only 200 counts as success. Any other non-error status returns False with status
            ' set.
            If rsp.StatusCode <> Net.HttpStatusCode.OK Then
                Return False
            End If
            stm = rsp.GetResponseStream
            Using stm
                Dim buffer(65536) As Byte
                Dim bytesread As Integer

                Do
                    bytesread = stm.Read(buffer, 0, 65536)

                    MyDoEvents()
                    output.Write(buffer, 0, bytesread)
                    MyDoEvents()
                    MyDoEvents()
                Loop While Not bytesread = 0
            End Using
            rsp.Close()
            stm.Close()
            retval = True
        Catch wex
            ' For HTTP error statuses, the code and description from the server response are kept
            ' in m_intLastErrorCode and m_strLastError.
            If wex.Status = Net.WebExceptionStatus.ProtocolError Then
                status = CType(wex.Response, System.Net.HttpWebResponse).StatusCode
                m_intLastErrorCode = status
                m_strLastError = CType(wex.Response, System.Net.HttpWebResponse).StatusDescription
                retval = False
            Else
                m_intLastErrorCode = -1
                m_strLastError = wex.Message
                retval = False
            End If
        Catch ex
            m_intLastErrorCode = -1
            m_strLastError = ex.ToString
            retval = False
        End Try
        Return retval
    End Function

    Public Function m_strSFHttp() As String
        Dim strTemp As String

        strTemp = ShareFile_GetWebAddress()
        If Right(strTemp, 1) <> "/" Then strTemp = strTemp & "/"
        strTemp = strTemp & "rest/"

        Return strTemp

    End Function

#End Region

#Region "Begin QBMS"
    Public Function QBMS_GetConnectionTicket() As String
        Return SWUtilities.xx_uncryptHigh(Program.Sys.Configuration.QBMSConnectionTicket, False)
    End Function

    Public Function QBMS_GetAppLogin() As String
        If g_bln_QBMS_Production Then
            Return fnQBMS_AppLogin()
        Else
            'Use the test app login
            Return "desktop.crmvendor.example"
        End If
    End Function

    Public Function QBMS_GetAppID() As String
        If g_bln_QBMS_Production Then
            Return fnQBMS_AppID()
        Else
            'Use the test app ID
            Return "YOUR_QBMS_TEST_APP_ID"
        End If
    End Function

    ''' <summary>
    ''' The test gateway is the default. Production removes ".ptc" from the host, turning
    ''' merchantaccount.ptc.quickbooks.com into merchantaccount.quickbooks.com.
    ''' </summary>
    Public Function m_strQBMS_Http() As String
        Dim strTemp As String = "https://merchantaccount.ptc.quickbooks.com/j/AppGateway"
        If g_bln_QBMS_Production Then
            strTemp = Replace(strTemp, ".ptc", "")
        End If
        Return strTemp
    End Function

    ''' <summary>
    ''' A file name without "\" is taken from DataDirectory\XML\. Returns the parsed response, or
    ''' Nothing after showing the error. Each reply is saved over
    ''' DataDirectory\_QBI\QBMS_ResultHTML.txt.
    ''' </summary>
    Public Function QBMS_SendRequest(ByVal l_strXMLFile As String, ByVal r_strParams(,) As String) As DataTable
        'Send a request to the QBMS server and retreive it.

        Dim xdDoc1 As New Xml.XmlDocument
        Dim strResponse As String = ""
        Dim resp As System.Net.HttpWebResponse
        Dim readStream As System.IO.StreamReader
        Dim writeStream As System.IO.StreamWriter
        Dim strBody As String
        Dim req As System.Net.HttpWebRequest
        Dim uri As String
        Dim dtMerchRequest As New DataTable

        g_strXmlResponse = ""
        Try
            If InStr(l_strXMLFile, "\") = 0 Then
                l_strXMLFile = Program.Sys.Configuration.DataDirectory & "XML\" & l_strXMLFile
            End If
            ' Rows 1 to 4 of r_strParams are overwritten here, before the template is filled,
            ' whatever the caller put in them.
            r_strParams(1, 1) = Date.Now
            r_strParams(2, 1) = QBMS_GetAppLogin()
            r_strParams(3, 1) = CStr(QBMS_GetConnectionTicket())
            r_strParams(4, 1) = QBMS_GetAppID()
            QBIXML.LoadFileIntoRequest(l_strXMLFile, r_strParams)
            ' Loading into an XmlDocument requires the filled template to be well-formed before
            ' anything is sent.
            xdDoc1.LoadXml(g_strXmlRequest)
            strBody = xdDoc1.InnerXml
            uri = m_strQBMS_Http()
            req = Net.HttpWebRequest.Create(uri)
            req.Method = "POST"
            req.ContentLength = System.Text.Encoding.UTF8.GetByteCount(strBody)
            req.ContentType = "application/x-qbmsxml"
            writeStream = New System.IO.StreamWriter(req.GetRequestStream)
            writeStream.Write(strBody)
            writeStream.Close()
            resp = req.GetResponse
            readStream = New System.IO.StreamReader(resp.GetResponseStream)
            strResponse = readStream.ReadToEnd

            g_strXmlResponse = strResponse
            xdDoc1.LoadXml(strResponse)
            xdDoc1.Save(Program.Sys.Configuration.DataDirectory & "_QBI\QBMS_ResultHTML.txt")

            ParseXMLQuery3(dtMerchRequest, "", False)
            Return dtMerchRequest
        Catch ex As Exception
            MessageBox.Show("Error during QB MS Communication.  Response: " & strResponse)
            MessageBox.Show(ex.Message)
        End Try
    End Function

    Public Function QBMS_MerchantQuery() As DataTable
        ' The array has rows 0 to 10. The request function fills rows 1 to 5 or fewer.
        Dim strParams(10, 1) As String
        Return QBMS_SendRequest("QBMS_MerchantAccountQuery.txt", strParams)
    End Function

    Public Function fnQBMS_AppID() As String
        Dim strAppID As String
        strAppID = Program.Sys.Configuration.QBMSAppID
        If strAppID = "" Then MsgBox("you need to enter your QBMS App ID on the setup screen")
        Return strAppID
    End Function

    Public Function fnQBMS_AppLogin() As String
        Dim strAppLogin As String
        strAppLogin = Program.Sys.Configuration.QBMSAppLogin
        If strAppLogin = "" Then MsgBox("you need to enter your QBMS App Login on the setup screen")
        Return strAppLogin
    End Function


#End Region

#Region "Begin GoEM"

    ''' <summary>
    ''' Rows 1 to 5 of r_strParams are overwritten before the template is filled. Returns the
    ''' response document, or Nothing after showing the error.
    ''' </summary>
    Public Function GoEM_SendRequest(ByVal l_strXMLFile As String, ByVal r_strParams(,) As String) As System.Xml.XmlDocument
        'Send a request to the GoEM server and retrieve it.

        Dim xdDoc1 As New Xml.XmlDocument
        Dim strResponse As String = ""
        Dim resp As System.Net.HttpWebResponse
        Dim readStream As System.IO.StreamReader
        Dim writeStream As System.IO.StreamWriter
        Dim strBody As String
        Dim req As System.Net.HttpWebRequest
        Dim uri As String
        Dim dtMerchRequest As New DataTable

        g_strXmlResponse = ""
        ' The numeric line labels exist for Err.Erl, which reports the last numbered line reached
        ' before the failure.
        Try
            If InStr(l_strXMLFile, "\") = 0 Then
                l_strXMLFile = Program.Sys.Configuration.DataDirectory & "XML\" & l_strXMLFile
            End If
            ' Row 1 is yesterday and row 5 is today, both formatted YYMMDD.
            r_strParams(1, 1) = Microsoft.VisualBasic.Compatibility.VB6.Support.Format(DateAdd(DateInterval.Day, -1, Now), "YYMMDD")
            r_strParams(2, 1) = CStr(Program.Sys.Configuration.GOEMTRANSACCENTER)
            r_strParams(3, 1) = CStr(SWUtilities.xx_uncryptHigh(Program.Sys.Configuration.GOEMGATEWAYID, False))
            r_strParams(4, 1) = CStr(Program.Sys.Configuration.GOEMPROCESSORID)
            r_strParams(5, 1) = Microsoft.VisualBasic.Compatibility.VB6.Support.Format(Now, "YYMMDD")
            QBIXML.LoadFileIntoRequest(l_strXMLFile, r_strParams)
100:        xdDoc1.LoadXml(g_strXmlRequest)
            strBody = xdDoc1.InnerXml
            ' g_strXmlRequest is replaced with the normalized XML so the error message shows the
            ' exact body that was sent.
            g_strXmlRequest = xdDoc1.InnerXml()
150:        uri = m_strGoEM_Http
200:        req = Net.HttpWebRequest.Create(uri)
            req.Method = "POST"
            req.ContentLength = System.Text.Encoding.UTF8.GetByteCount(strBody)
            req.ContentType = "application/x-qbmsxml"
1000:       writeStream = New System.IO.StreamWriter(req.GetRequestStream)
            writeStream.Write(strBody)
            writeStream.Close()
2000:       resp = req.GetResponse
            readStream = New System.IO.StreamReader(resp.GetResponseStream)
            strResponse = readStream.ReadToEnd

            g_strXmlResponse = strResponse
3000:       xdDoc1.LoadXml(strResponse)
4000:       xdDoc1.Save(Program.Sys.Configuration.DataDirectory & "_QBI\GoEM_ResultHTML.txt")
5000:       Return xdDoc1
        Catch ex As Exception
            MessageBox.Show("Error " & Err.Description & " during GoEMerchant Communication. Request: " & g_strXmlRequest & vbCrLf & "Response: " & strResponse & vbCrLf & "Line: " & Err.Erl)
        End Try
    End Function

    Public Function GoEM_MerchantQuery() As System.Xml.XmlDocument
        Dim strParams(10, 1) As String
        Return GoEM_SendRequest("GOEM_MerchantAccountQuery.txt", strParams)
    End Function

#End Region

End Module
