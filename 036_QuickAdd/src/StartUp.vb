' Handles a quick-add request launched with command-line switches. It parses the user ID, password
' and INI path, then looks for an XML file named for the user in the INI file's folder. From that
' XML it reads the web service URL and the requested action and counts the records; for email it
' first rewrites the file into escaped, reduced records. It then loads the file and sends it to
' the ResultsQuickAdd service with xx_cryptHigh-processed credentials, and reports the outcome in
' a frmQuickAdd dialog. The XML file is deleted after a completed send or a refused calendar
' request, while earlier failures leave it in place.
Imports System.Xml
Imports System.Net
Imports System.IO
Imports System.Text.RegularExpressions
Imports QuickAdd.QuickAdd

Public Module StartUp
    ''' <summary>
    ''' Credentials and the INI path are held at module level once Main has parsed them; the user ID
    ''' also names the XML file.
    ''' </summary>
    Private m_strPW As String = ""
    Private m_strUser As String = ""
    Private m_strINIFile As String = ""
    ''' <summary>
    ''' Filled from the WEBSERVICE element of the XML file and assigned to the service proxy's Url
    ''' before any call.
    ''' </summary>
    Public m_RQAWSURL As String = ""

    <STAThread()> _
    Public Sub Main(ByVal sArgs() As String)
        Dim intRecsAdded As Integer = 0
        Dim frmMain As New frmQuickAdd
        Dim xdocQuickAdd As XmlDocument
        Dim blnEmail As Boolean = False
        Dim blnCal As Boolean = False
        Dim blnContact As Boolean = False
        Dim intHdrCnt As Integer = 0
        Dim strDoWhat As String = ""
        Dim rqaService As QuickAdd.ResultsQuickAdd

        ' The headline starts as a failure message, so every early exit shows failure; only a
        ' positive add count replaces it, while lblExplain is appended to along the way.
        frmMain.lblQuickAdd.Text = "Failed to add selected records to Results."
        frmMain.lblExplain.Text = ""

        If sArgs.Length = 0 Then
            frmMain.lblExplain.Text &= vbCrLf & "No parameters were passed. Verify your configuration and try again."
            frmMain.ShowDialog()
            Exit Sub
        End If

        ' Both arguments are uppercased before parsing, so the user ID and password come back in
        ' uppercase; a missing switch yields "*not*".
        If sArgs.Length > 1 Then m_strPW = GetParamValue(sArgs(1).ToUpper, "/PW:", True)
        m_strUser = GetParamValue(sArgs(0).ToUpper, "/USERID:", True)
        ' The INI argument keeps its case; with fewer than four arguments an empty string is
        ' parsed, giving "*not*", which then fails the file check.
        If sArgs.Length > 3 Then
            m_strINIFile = GetParamValue(sArgs(3), "-INI=", True)
        Else
            m_strINIFile = GetParamValue("", "-INI=", True)
        End If

        'If INI contains a space, ie. This PC, it messes up the parsing of the command line. 
        'We can only count on a maximum of 5 because at that point the parsing of the SP gets utterly insane
        Try
            ' A path such as C:\This PC\x.ini arrives split as "-INI=C:\This" and "PC\x.ini", and
            ' this rejoins them with one space; with fewer than five arguments sArgs(4) throws and
            ' the catch leaves the path unchanged.
            m_strINIFile = m_strINIFile & " " & sArgs(4)
        Catch exArguments As Exception
            'Using <Parameter1>/<Parameter2>/<Parameter3>... passed from Results instead of 
            'individual switches. This allows for gaps in the parameters, ie /<1>//<3>
        End Try

        ' Example: INI "C:\Dir\x.ini" gives StripPath "x.ini", leaving "C:\Dir\", so user JSMITH
        ' maps to "C:\Dir\ResultsQuickAdd_JSMITH.XML".
        Dim strXMLFilePath As String = ""
        'The XML is saved to the same dir as the INI file from Results
        strXMLFilePath = m_strINIFile.Replace(StripPath(m_strINIFile), "") + "ResultsQuickAdd_" + m_strUser + ".XML"
        'Check to ensure we have a valid XML file
        If File.Exists(strXMLFilePath) = False Then
            frmMain.lblExplain.Text &= "The application is unable to read the XML file. Possible causes include"
            frmMain.lblExplain.Text &= vbCrLf & "invalid INI or UserID. Verify configuration and try again."
            frmMain.lblExplain.Text &= vbCrLf & vbCrLf & "INI:  " & m_strINIFile
            frmMain.lblExplain.Text &= vbCrLf & "UserID:  " & m_strUser
            frmMain.ShowDialog()
            Exit Sub
        End If

        'Set the web service URL
        m_RQAWSURL = GetWebServiceURL(strXMLFilePath)

        'Determine what we need to do...add email or calendar
        strDoWhat = DoWhat(strXMLFilePath)

        ' The URL and action are read before RemoveInvalidChrEmail rewrites the file, because the
        ' rewrite keeps only fields inside ANEMAIL records and drops top-level elements such as
        ' WEBSERVICE. ADDAPPOINTMENT must match exactly, ignoring case and surrounding spaces.
        If strDoWhat.ToUpper.Trim = "ADDAPPOINTMENT" Then
            frmMain.lblExplain.Text &= "Adding a blank Results activity is not available with the web functionality."
            frmMain.ShowDialog()
            Exit Sub
        Else
            ' The other actions match by substring, so several flags can be set; each set flag
            ' recounts, and the last assignment wins: calendar over contact over email.
            blnEmail = (strDoWhat.ToUpper.IndexOf("EMAIL") >= 0)
            blnCal = (strDoWhat.ToUpper.IndexOf("ADDCAL") >= 0)
            blnContact = (strDoWhat.ToUpper.IndexOf("CONTACT") >= 0)

            If blnEmail Then
                Try
                    ' The file is rewritten before counting, so the count and the later Load both
                    ' see the escaped, reduced records.
                    RemoveInvalidChrEmail(strXMLFilePath)
                    intHdrCnt = GetCount(strXMLFilePath, "ANEMAIL")
                Catch exXMLError As XmlException
                    'Problem with the XML
                    frmMain.lblExplain.Text &= "Results is unable to parse the message:  "
                    frmMain.lblExplain.Text &= exXMLError.Message
                    frmMain.ShowDialog()
                    Exit Sub
                End Try
            End If
            If blnContact Then
                Try
                    intHdrCnt = GetCount(strXMLFilePath, "ACONTACT")
                Catch exXMLError As XmlException
                    'Problem with the XML
                    frmMain.lblExplain.Text &= "Results is unable to parse the contact record(s):  "
                    frmMain.lblExplain.Text &= exXMLError.Message
                    frmMain.ShowDialog()
                    Exit Sub
                End Try
            End If
            If blnCal Then
                Try
                    intHdrCnt = GetCount(strXMLFilePath, "ACALAPPOINTMENT")
                Catch exXMLError As XmlException
                    'Problem with the XML
                    frmMain.lblExplain.Text &= "Results is unable to parse the calendar record(s):  "
                    frmMain.lblExplain.Text &= exXMLError.Message
                    frmMain.ShowDialog()
                    Exit Sub
                End Try
            End If
        End If

        ' The callback set below accepts a server certificate only when SslPolicyErrors is None,
        ' and through ServicePointManager it applies to later HTTPS calls in this process.
        rqaService = New QuickAdd.ResultsQuickAdd
        'Validate the SSL/TLS certificate of the web service
        Dim policy As New TrustAllCertificatePolicy
        'Override the certificate validation with our custom policy
        ServicePointManager.ServerCertificateValidationCallback = AddressOf policy.ValidateCertificate

        rqaService.Url = m_RQAWSURL
        xdocQuickAdd = New XmlDocument
        xdocQuickAdd.PreserveWhitespace = False
        ' A load failure shows one prefix for each set flag, followed by the parser's message.
        Try
            xdocQuickAdd.Load(strXMLFilePath)
        Catch exXMLError As XmlException
            'Problem with the XML
            If blnEmail Then
                frmMain.lblExplain.Text &= "Results is unable to parse the message(s):  "
            End If
            If blnContact Then
                frmMain.lblExplain.Text &= "Results is unable to parse the contact record(s):  "
            End If
            If blnCal Then
                frmMain.lblExplain.Text &= "Results is unable to parse the appointment(s):  "
            End If
            frmMain.lblExplain.Text &= exXMLError.Message
            frmMain.ShowDialog()
            Exit Sub
        End Try

        Try
            If blnEmail Then
                ' A positive result is treated as the number of records added; for several records
                ' the headline shows added of selected, e.g. 3 of 4, and because they differ
                ' lblExplain repeats the count and points to the server log. Zero and -1 fall
                ' through to the checks below.
                intRecsAdded = rqaService.AddToResults(xx_cryptHigh(m_strUser), xx_cryptHigh(m_strPW), xdocQuickAdd, DataType.Email)
                If intRecsAdded > 0 Then
                    If intHdrCnt > 1 Then
                        frmMain.lblQuickAdd.Text = "Successfully added " & intRecsAdded.ToString & " of " & intHdrCnt.ToString & " selected messages to Results."
                    Else
                        frmMain.lblQuickAdd.Text = "Message successfully added to Results."
                    End If
                    If intRecsAdded <> intHdrCnt Then
                        frmMain.lblExplain.Text = "Added " & intRecsAdded.ToString & " of " & intHdrCnt.ToString & " selected messages to Results."
                        frmMain.lblExplain.Text &= vbCrLf & "Have your system administrator check WebErrorLog.Log in the ValroRixMain temp directory for error messages to assist troubleshooting the messages that were not added."
                    End If
                    frmMain.ShowDialog()
                End If
            End If

            ' Calendar requests are refused after loading; the file is deleted here, ignoring
            ' delete errors, because this path exits before the final Kill.
            If blnCal Then
                frmMain.lblQuickAdd.Text = "Quick-Add for the Web does not support calendar entries."
                frmMain.lblExplain.Text = "This functionality is slated for a future release."
                Try
                    Kill(strXMLFilePath)
                Catch exKill As Exception

                End Try
                frmMain.ShowDialog()
                Exit Sub
            End If

            If blnContact Then
                'deprecate AddressOnly and use Address instead
                intRecsAdded = rqaService.AddToResults(xx_cryptHigh(m_strUser), xx_cryptHigh(m_strPW), xdocQuickAdd, DataType.Address)
                If intRecsAdded > 0 Then
                    If intHdrCnt > 1 Then
                        frmMain.lblQuickAdd.Text = "Successfully added " & intRecsAdded.ToString & " of " & intHdrCnt.ToString & " selected contacts to Results."
                    Else
                        frmMain.lblQuickAdd.Text = "Contact successfully added to Results."
                    End If
                    If intRecsAdded <> intHdrCnt Then
                        frmMain.lblExplain.Text = "Added " & intRecsAdded.ToString & " of " & intHdrCnt.ToString & " selected contacts to Results."
                        frmMain.lblExplain.Text &= vbCrLf & "Have your system administrator check WebErrorLog.Log in the ValroRixMain temp directory for error messages to assist troubleshooting the contacts that were not added."
                    End If
                    frmMain.ShowDialog()
                End If
            End If

            ' Zero also covers a request where no flag matched, since no service call then changes
            ' intRecsAdded.
            If intRecsAdded = 0 Then
                frmMain.lblQuickAdd.Text &= ""
                frmMain.lblExplain.Text &= "Results was unable to add the selected records. Check your configuration and try again." & vbCrLf & vbCrLf & "In addition, have your system administrator check WebErrorLog.Log in the ValroRixMain temp directory for error messages."
                frmMain.ShowDialog()
            End If

            ' A result of -1 from AddToResults is reported as a credential problem.
            If intRecsAdded = -1 Then
                frmMain.lblQuickAdd.Text &= ""
                frmMain.lblExplain.Text &= "Invalid login credentials. Check the Quick-Add Configuration screen for valid Login User Name and Password."
                frmMain.ShowDialog()
            End If
        Catch exResults As Exception
            ' Any exception from the service call replaces lblExplain with its message and exits
            ' before the file is deleted.
            frmMain.lblExplain.Text = "An error occurred on the server:  "
            frmMain.lblExplain.Text &= exResults.Message
            frmMain.ShowDialog()
            Exit Sub
        End Try

        'Deletes the HDR/XML file
        Kill(strXMLFilePath)
    End Sub

    ''' <summary>
    ''' Counts records by watching for nodes that follow a node named strRecordType, which must be
    ''' passed uppercase. A start tag and its end tag each precede one such node, so intHdrOneTime
    ''' counts on the first and skips the second. Example: two ANEMAIL records give following nodes
    ''' after &lt;ANEMAIL&gt;, &lt;/ANEMAIL&gt;, &lt;ANEMAIL&gt;, &lt;/ANEMAIL&gt;, handled as count
    ''' 1, skip, count 2, skip, returning 2. Load errors reach Main as XmlException.
    ''' </summary>
    Private Function GetCount(ByVal strXMLFile As String, ByVal strRecordType As String) As Integer
        Dim intCount As Integer = 0
        Dim intHdrOneTime As Integer = 0
        Dim xHDRreader As XmlNodeReader
        Dim xdomXML As New Xml.XmlDocument
        Dim strLastElement As String

        xdomXML.Load(strXMLFile)
        xHDRreader = New XmlNodeReader(xdomXML)
        strLastElement = ""

        While xHDRreader.Read()
            If strLastElement.ToUpper.Trim = strRecordType Then
                If intHdrOneTime = 0 Then
                    intCount += 1
                    intHdrOneTime = 1
                Else
                    intHdrOneTime = 0
                End If
            End If
            strLastElement = xHDRreader.Name
        End While

        xHDRreader.Close()
        Return intCount
    End Function

    ''' <summary>
    ''' Scans back to the last backslash and returns what follows it. Example: in "C:\Dir\x.ini" the
    ''' backslash is at 1-based position 7, and zero-based Substring(7) yields "x.ini"; with no
    ''' backslash intSlash reaches 0 and the whole string is returned.
    ''' </summary>
    Private Function StripPath(ByVal strFile As String) As String
        Dim intSlash As Integer

        intSlash = Len(strFile)
        While intSlash > 0 AndAlso Mid(strFile, intSlash, 1) <> "\"
            intSlash -= 1
        End While
        StripPath = strFile.Substring(intSlash)
    End Function

    ''' <summary>
    ''' Finds r_strParam case-insensitively and returns the trimmed text up to the next slash or the
    ''' end. Example: "/USERID:JSMITH/PW:X" with "/USERID:" gives intWS 1, then 9; the following
    ''' slash is at 15, so Mid takes 6 characters, "JSMITH". Appending "/" lets a last value end at
    ''' the string's end. When not found it returns "*not*" and sets r_blnInCmd False.
    ''' </summary>
    Private Function GetParamValue(ByVal r_strCmd As String, ByVal r_strParam As String, ByRef r_blnInCmd As Boolean) As String
        Dim intWS As Integer                'start of white space after parm value

        intWS = InStr(UCase(r_strCmd), UCase(r_strParam))
        If intWS Then
            r_blnInCmd = True
            intWS = intWS + Len(r_strParam) 'init problem char to word wo/slash
            'trim look for slash after parm value
            Return Trim(Mid(r_strCmd, intWS, InStr(intWS, r_strCmd & "/", "/") - intWS))
        Else
            r_blnInCmd = False
            Return "*not*"
        End If
    End Function

    ''' <summary>
    ''' Streams to the first element named WEBSERVICE, in any case, and returns its text; without
    ''' one the loop runs to EOF and the result stays empty.
    ''' </summary>
    Private Function GetWebServiceURL(ByVal strXMLFile As String) As String
        Dim strURL As String = ""
        Dim XMLReader As New XmlTextReader(strXMLFile)
        XMLReader.WhitespaceHandling = WhitespaceHandling.None

        While Not XMLReader.EOF
            XMLReader.Read()
            If XMLReader.LocalName.ToUpper = "WEBSERVICE" Then
                strURL = XMLReader.ReadString
                Exit While
            End If
        End While

        XMLReader.Close()
        Return strURL
    End Function

    ''' <summary>
    ''' The same scan for the first DOWHAT element; an empty result matches no action in Main.
    ''' </summary>
    Private Function DoWhat(ByVal strXMLFile As String) As String
        Dim strDoWhat As String = ""
        Dim XMLReader As New XmlTextReader(strXMLFile)
        XMLReader.WhitespaceHandling = WhitespaceHandling.None

        While Not XMLReader.EOF
            XMLReader.Read()
            If XMLReader.LocalName.ToUpper = "DOWHAT" Then
                strDoWhat = XMLReader.ReadString
                Exit While
            End If
        End While

        XMLReader.Close()
        Return strDoWhat
    End Function

    ''' <summary>
    ''' Rewrites the email file in place as one XML root holding an ANEMAIL per record, keeping only
    ''' BODY, SUBJECT, TIME, FROM and DOWHAT, with their text escaped by CleanString.
    ''' intXMLRecordCntr toggles on the ANEMAIL start and end nodes, so fields are copied only
    ''' inside a record, and a record reaches strXML only when its closing node is seen.
    ''' </summary>
    Private Sub RemoveInvalidChrEmail(ByVal strXMLFile As String)
        Const cBody As String = "BODY"
        Const cSubject As String = "SUBJECT"
        Const cDoWhat As String = "DOWHAT"
        Dim strXMLBody As String = ""
        Dim intXMLRecordCntr As Integer = 0
        Dim XMLReader As Xml.XmlTextReader
        Dim xElementName As String = ""
        Dim strLine As String = ""
        Dim strMessage As String = ""
        Dim strSubject As String = ""
        Dim strTime As String = ""
        Dim strFrom As String = ""
        Dim strGoodMessage As String = ""
        Dim strXML As String = ""

        XMLReader = New XmlTextReader(strXMLFile)
        XMLReader.WhitespaceHandling = WhitespaceHandling.None
        ' The Finally closes the reader even when parsing throws; the XmlException then reaches
        ' Main, and the write below is skipped, so the file stays as it was.
        Try

        While Not XMLReader.EOF
            XMLReader.Read()
            xElementName = XMLReader.LocalName
            Select Case xElementName.ToUpper
                Case cBody
                    'Since this is a hard-coded value by Microsoft and may share detail with other properties
                    'used, pipe the output to a file and parse the XML using the .BODY. tags
                    'Join strings using the regex newline character
                    strMessage = "<BODY>"
                    strLine = CleanString(XMLReader.ReadString)
                    strLine.Replace(vbCrLf, "\n")
                    strMessage &= strLine
                    ' After ReadString the reader rests on the next non-text node; reading goes on
                    ' until the BODY end node, first stepping past nodes whose names begin with H,
                    ' and each piece is escaped and appended.
                    While XMLReader.LocalName.ToUpper <> cBody
                        'SP allways returns MESSAGE for this node
                        If Left(XMLReader.LocalName.ToUpper, 1) = "H" Then XMLReader.Read()
                        strLine = CleanString(XMLReader.ReadString)
                        strLine.Replace(vbCrLf, "\n")
                        strMessage &= strLine
                    End While
                    strMessage &= "</BODY>" & vbCrLf
                    strGoodMessage &= strMessage
                ' Element names are written in uppercase, so "Subject" becomes <SUBJECT>, and line
                ' breaks are removed from the escaped text.
                Case cSubject, "TIME", "FROM", cDoWhat
                    If intXMLRecordCntr > 0 Then
                        strLine = CleanString(XMLReader.ReadString)
                        strLine = strLine.Replace(vbCrLf, "")
                        strLine = "<" & xElementName.ToUpper & ">" & strLine & "</" & xElementName.ToUpper & ">" & vbCrLf
                        strGoodMessage &= strLine
                    End If
                Case "ANEMAIL"
                    ' A start node begins a fresh record and discards fields gathered outside a
                    ' record; the end node closes the record and commits it.
                    If intXMLRecordCntr = 0 Then
                        strGoodMessage = "<ANEMAIL>"
                        intXMLRecordCntr = 1
                    Else
                        strGoodMessage &= vbCrLf & "</ANEMAIL>" & vbCrLf
                        intXMLRecordCntr = 0
                        strXML &= strGoodMessage
                    End If
            End Select
        End While

        Finally
            XMLReader.Close()
        End Try

        ' The single root lets the rewritten file load as one document; the StreamWriter
        ' overwrites the original file.
        strXML = "<XML>" & vbCrLf & strXML & vbCrLf & "</XML>"
        Dim sw As New StreamWriter(strXMLFile)
        sw.Write(strXML)
        sw.Close()
    End Sub

    ''' <summary>
    ''' Same rewrite pattern as RemoveInvalidChrEmail, but each ANEMAIL record is written as
    ''' ACALAPPOINTMENT, and every element inside a record other than BODY is copied with escaped
    ''' text.
    ''' </summary>
    Private Sub RemoveInvalidChrCalendar(ByVal strXMLFile As String)
        Const cBody As String = "BODY"
        Dim intXMLRecordCntr As Integer = 0
        Dim XMLReader As Xml.XmlTextReader
        Dim xElementName As String = ""
        Dim strMessage As String = ""
        Dim strLine As String = ""
        Dim strGoodMessage As String = ""
        Dim strXML As String = ""
        XMLReader = New XmlTextReader(strXMLFile)
        XMLReader.WhitespaceHandling = WhitespaceHandling.None

        While Not XMLReader.EOF
            XMLReader.Read()
            xElementName = XMLReader.LocalName
            Select Case xElementName.ToUpper
                Case cBody
                    'Since this is a hard-coded value by Microsoft and may share detail with other properties
                    'used, pipe the output to a file and parse the XML using the .BODY. tags
                    'Join strings using the regex newline character
                    strMessage = "<BODY>"
                    strLine = CleanString(XMLReader.ReadString)
                    strLine.Replace(vbCrLf, "\n")
                    strMessage &= strLine
                    While XMLReader.LocalName.ToUpper <> "BODY"
                        strLine = CleanString(XMLReader.ReadString)
                        strLine.Replace(vbCrLf, "\n")
                        strMessage &= strLine
                    End While
                    strMessage &= "</BODY>" & vbCrLf
                    strGoodMessage &= strMessage
                Case "ANEMAIL"
                    If intXMLRecordCntr = 0 Then
                        strGoodMessage = "<ACALAPPOINTMENT>"
                        intXMLRecordCntr = 1
                    Else
                        strGoodMessage &= vbCrLf & "</ACALAPPOINTMENT>" & vbCrLf
                        intXMLRecordCntr = 0
                        strXML &= strGoodMessage
                    End If
                Case Else
                    If intXMLRecordCntr > 0 Then
                        strLine = CleanString(XMLReader.ReadString)
                        strLine.Replace(vbCrLf, "")
                        strLine = "<" & xElementName.ToUpper & ">" & strLine & "</" & xElementName.ToUpper & ">" & vbCrLf
                        strGoodMessage &= strLine
                    End If
            End Select

        End While

        XMLReader.Close()
        strXML = "<XML>" & vbCrLf & strXML & vbCrLf & "</XML>"
        Dim sw As New StreamWriter(strXMLFile)
        sw.Write(strXML)
        sw.Close()

    End Sub

    ''' <summary>
    ''' Re-escapes text from ReadString, which comes back unescaped, so that it can be concatenated
    ''' into raw XML and parsed again. &amp; is replaced first so entities added by later steps
    ''' aren't escaped twice; for example, a&lt;b &amp; 'c' becomes a&amp;lt;b &amp;amp;
    ''' &amp;apos;c&amp;apos;.
    ''' </summary>
    Private Function CleanString(ByVal MsgString As String) As String
        Dim sResponse As String = MsgString

        sResponse = Regex.Replace(sResponse, "&", "&amp;", RegexOptions.Singleline)
        sResponse = Regex.Replace(sResponse, """", "&quot;", RegexOptions.Singleline)
        sResponse = Regex.Replace(sResponse, "'", "&apos;", RegexOptions.Singleline)
        sResponse = Regex.Replace(sResponse, "@", "&#64;", RegexOptions.Singleline)
        sResponse = Regex.Replace(sResponse, "<", "&lt;", RegexOptions.Singleline)
        sResponse = Regex.Replace(sResponse, ">", "&gt;", RegexOptions.Singleline)
        Return sResponse
    End Function

End Module
