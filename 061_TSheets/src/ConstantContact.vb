Imports System.Xml

Public Module ConstantContact
    ''' <summary>
    ''' Module fields are shared by every request and session in the application, not kept per user,
    ''' except the request and response strings, which are kept per thread.
    ''' </summary>
    <ThreadStatic()> Public g_strXmlResponse As String
    <ThreadStatic()> Public g_strXmlRequest As String
    Public g_bln_QBMS_Production As Boolean
    Public G_strSpecialCustomerOptions As String
    Public g_intLogTrunc As Integer 'used to log which fields were truncated

    Public Function QBMS_SendRequest(ByVal l_strXMLFile As String, ByVal r_strParams(,) As String, ByVal v_QBMSInfo As QBMSInfo) As XmlDocument
        Dim strRequestFile As String
        Dim objWriter As System.IO.StreamWriter
        Dim objRequest As System.Net.HttpWebRequest
        Dim objResponse As System.Net.HttpWebResponse
        Dim lngLastBSPos As Integer

        Dim objXML As New System.Xml.XmlDocument
        Dim strResponse As String = ""
        Dim xmlresponse As Xml.XmlDocument = Nothing
        g_strXmlResponse = ""

        Try
            'If no path is specified then assume QB folder in Test
            If InStr(l_strXMLFile, "\") = 0 Then
                l_strXMLFile = "..\Scripts\XML\" & l_strXMLFile
            End If


            strRequestFile = System.Web.HttpContext.Current.Request.PhysicalPath
            strRequestFile = Replace(strRequestFile, "/", "\")
            lngLastBSPos = InStrRev(strRequestFile, "\")
            If lngLastBSPos > 1 Then strRequestFile = Left(strRequestFile, lngLastBSPos)
            ' The page's folder is always prepended, so l_strXMLFile must be relative. Page
            ' C:\site\app\Pay.aspx with "X.txt" gives C:\site\app\..\Scripts\XML\X.txt.
            l_strXMLFile = strRequestFile & l_strXMLFile

            'Provide standard values for date, applogin, ConnectionTicket and appID
            r_strParams(1, 1) = Now()
            ' Rows 1 to 4 are overwritten, so callers put their own values from row 5, and the
            ' array needs at least 5 rows and a column 1. Arrays are passed by reference, so the
            ' caller sees these writes and the later formatting.
            r_strParams(2, 1) = v_QBMSInfo.AppLogin
            r_strParams(3, 1) = v_QBMSInfo.ConnectionTicket
            r_strParams(4, 1) = v_QBMSInfo.AppID

            'Load the XML file into the request string
            LoadFileIntoRequest(l_strXMLFile, r_strParams)

            ' Loading the filled text as XML rejects a template that is not well formed before
            ' anything is sent.
            objXML.LoadXml(g_strXmlRequest)
            Dim strDataToSend As String = objXML.InnerXml

            ''**********************************************************************
            ''* Create Http request
            ''**********************************************************************
            Dim uri As String = m_strQBMS_Http()

            objRequest = CType(System.Net.HttpWebRequest.Create(uri), System.Net.HttpWebRequest)
            objRequest.Method = "POST"
            ' ContentLength is the UTF-8 byte count, which is what the StreamWriter writes.
            objRequest.ContentLength = System.Text.Encoding.UTF8.GetByteCount(strDataToSend)
            objRequest.ContentType = "application/x-qbmsxml"
            objWriter = New System.IO.StreamWriter(objRequest.GetRequestStream())
            objWriter.Write(strDataToSend)
            objWriter.Close()

            ''***************************************************************************
            ''* Get Http response
            ''***************************************************************************
            objResponse = CType(objRequest.GetResponse(), System.Net.HttpWebResponse)
            Dim sr As New System.IO.StreamReader(objResponse.GetResponseStream())
            strResponse = sr.ReadToEnd()
            sr.Close()
            objResponse.Close()

            g_strXmlResponse = strResponse
            objXML.LoadXml(strResponse)

            xmlresponse = objXML

        Catch ex As Exception
            ' Any failure is reported and Nothing is returned, so callers must check for Nothing.
            ' g_strXmlResponse stays empty if no reply was read.
            MesgBox("Error during QB MS Communication.  Response: " & strResponse)
            MesgBox(ex.Message)
        End Try

        Return xmlresponse

    End Function

    Public Function QBMS_MerchantQuery(ByVal v_qbmsinfo As QBMSInfo) As XmlDocument
        ' Rows 0 to 10 and columns 0 and 1; row 0, column 0 stays empty, so the template is filled
        ' once.
        Dim strParams(10, 1) As String
        Return QBMS_SendRequest("QBMS_MerchantAccountQuery.txt", strParams, v_qbmsinfo)
    End Function


    Public Structure QBMSInfo
        Public AppLogin As String
        Public ConnectionTicket As String
        Public AppID As String
        Public ProductionYN As String
    End Structure

    Public Function fnQBMS_AppID() As String
        fnQBMS_AppID = System.Web.HttpContext.Current.Session("CFG_QBMS_AppID")
        ' A missing session value is Nothing, which VB compares equal to "", so it is reported as
        ' well.
        If fnQBMS_AppID = "" Then
            MesgBox("you need to enter your QBMS App ID on the setup screen (or in the ERP setup table)")
        End If
    End Function
    Public Function fnQBMS_AppLogin() As String
        fnQBMS_AppLogin = System.Web.HttpContext.Current.Session("CFG_QBMS_AppLogin")
        If fnQBMS_AppLogin = "" Then
            MesgBox("you need to enter your QBMS App Login on the setup screen  (or in the ERP setup table)")
        End If
    End Function
    Public Function m_strQBMS_Http() As String
        m_strQBMS_Http = "https://merchantaccount.ptc.quickbooks.com/j/AppGateway"
        ' The production host is used only after GetQBMSInfo has set g_bln_QBMS_Production; until
        ' then requests go to the test host.
        If g_bln_QBMS_Production Then m_strQBMS_Http = Replace(m_strQBMS_Http, ".ptc", "")
        ' The gateway can be set (appSetting QBMSUrl), e.g. to the stand-in on this machine.
        If Not String.IsNullOrEmpty(System.Configuration.ConfigurationManager.AppSettings("QBMSUrl")) Then m_strQBMS_Http = System.Configuration.ConfigurationManager.AppSettings("QBMSUrl")
    End Function

    'Loading in a QB XML File into the global variable XMlRequest
    '(will also handle repeats)

    Public Sub LoadFileIntoRequest(ByVal r_strXMLFile As String, ByRef r_strParams(,) As String)
        On Error GoTo errHandler
        Dim intFile As Short
        Dim lngLastBSPos As Integer
        Dim strStep As String
        Dim strFile As String
        Dim strSpecialName As String

        'G_strSpecialCustomerOptions, if set, means we look for a special file ending which we will insert before the file type
        'The file types currently supported are: CModRq, InvAddRq, CustomerAdd - ie. if ModRq is set in SpecialCustomerOptions and you send it
        'a file called CustRq.xml then the system will try to find CustRq_ModRq.xml and use it if it exists
        If G_strSpecialCustomerOptions <> "" Then
            lngLastBSPos = InStrRev(r_strXMLFile, ".")
            ' For example, "CustRq.xml" with options "ModRq" becomes "CustRq_ModRq.xml", used only
            ' if Dir finds that file.
            strSpecialName = Left(r_strXMLFile, lngLastBSPos - 1) & "_" & G_strSpecialCustomerOptions & Mid(r_strXMLFile, lngLastBSPos)
            If Dir(strSpecialName) <> "" Then
                r_strXMLFile = strSpecialName
            End If
        End If

        intFile = FreeFile

        strStep = "OPF"
        FileOpen(intFile, r_strXMLFile, OpenMode.Binary, OpenAccess.Read, OpenShare.Shared)
        If LOF(intFile) = 0 Then
            'If file length is zero, this could be the default QB file creation path.
            'If my special development path, then redirect to non-university test directory
            If UCase(Left(r_strXMLFile, 32)) = UCase("G:\Devel\Sample\ResultsDemo\XML\") Then
                r_strXMLFile = "F:\e\vb5\proj\QBI\XML\" & Mid(r_strXMLFile, 33)
                FileClose(intFile)
                FileOpen(intFile, r_strXMLFile, OpenMode.Binary, OpenAccess.Read, OpenShare.Shared)
            End If
        End If
        strFile = Space(LOF(intFile))
        FileGet(intFile, strFile)
        FileClose(intFile)
        ' Files under 7 characters return without touching g_strXmlRequest, which then keeps the
        ' previous request.
        If Len(strFile) < 7 Then
            Exit Sub
        End If

        strStep = "RAP"
        RepeatAndParams(strFile, r_strParams)

        g_strXmlRequest = strFile

        Exit Sub
errHandler:
        MesgBox("report this error: LFIR Error, Missing? File: " & r_strXMLFile & " " & strStep & vbCr & ErrorToString())
        g_strXmlRequest = ""
        Exit Sub
        Resume
    End Sub

    Public Sub RepeatAndParams(ByRef strXML As String, ByRef strParams(,) As String)
        'Deals with multiple repeats of repeatable entries and all parameters
        'Extract the parts between #Rep1 and #Rep1End
        'and #Rep2 and #Rep2End if appropriate
        'or if no #Rep1 codes, then just do a straight translation
        Dim lngPos As Integer
        Dim lngRepeatPos As Integer
        Dim strRepeat As String = ""
        Dim strRepOut As String = ""

        Dim intRepeat As Short
        Dim intPos As Short
        On Error GoTo errHandler

        'Get number of repeats
        intRepeat = CShort(Val(strParams(0, 0)))
        If intRepeat = 0 Then intRepeat = 1
        ' Repeat markers are looked for only when the count is above 1. Otherwise the marked block
        ' stays in place and is filled once from column 1.
        If intRepeat > 1 Then
            GetRepeatCode(strXML, strRepeat, lngRepeatPos)
            If strRepeat = "" Then 'then there are no repeats
                strXML = InsertParams(strXML, strParams, 1)
            Else
                ' Copy N of the block is filled from column N, so the array's second dimension
                ' must reach the repeat count. Each copy is placed after the previous one to keep
                ' row order.
                For intPos = 1 To intRepeat
                    strRepOut = InsertParams(strRepeat, strParams, intPos)
                    strXML = Left$(strXML, lngRepeatPos - 1) & strRepOut & Mid$(strXML, lngRepeatPos)
                    lngRepeatPos += Len(strRepOut)
                Next intPos
            End If
        End If
        ' Fills the placeholders outside the repeated block from column 1.
        strXML = InsertParams(strXML, strParams, 1)

        Exit Sub

errHandler:
        MesgBox("Got errorputting in parameters: " & Err.Description)
        Resume Next
    End Sub

    Public Function InsertParams(ByRef strXML As String, ByRef strParams(,) As String, ByRef intRep As Short) As String
        'Notes: HD = Hard Defined Date, TD = transaction date, DT = date only, time zeroed

        Dim intPos As Short

        On Error GoTo errHandler

        Dim lngMaxLen As Integer

        Dim bolNoEncode As Boolean
        Dim bolRemoveEmptyLine As Boolean
        Dim lngEndPos As Integer
        Dim lngPos As Long

        Dim strVlu As String
        Dim strParamFrom As String
        Dim lngInTo As Integer
        Dim strOriginalParm As String

        InsertParams = strXML

        ' Placeholders are replaced from the highest index down, so "*Param10" is filled before
        ' "*Param1" can match the start of it.
        For intPos = UBound(strParams, 1) To 1 Step -1
            strOriginalParm = ""
            strParamFrom = "*Param" & intPos
            lngInTo = InStr(InsertParams, strParamFrom)
            bolNoEncode = False
            bolRemoveEmptyLine = False
            Do While lngInTo <> 0
                ' The value is XML-escaped when the placeholder directly follows ">" (element
                ' text), or when the template starts with "<?xml". The flag is reset only per
                ' parameter number, so later occurrences of the same parameter inherit it.
                If Mid$(InsertParams, lngInTo - 1, 1) = ">" Or Left$(InsertParams, 5) = "<?xml" Then
                    bolNoEncode = True
                End If
                lngEndPos = lngInTo + Len(strParamFrom)
                ' Suffixes are recognised only in this order after "*ParamN": NV, NW, HD, TD, DT,
                ' TD, BL, BN, NE, MLn, NB. A suffix out of order stays in the output as text.
                If Mid$(InsertParams, lngEndPos, 4) = "#NV#" Then
                    ' Two decimals, e.g. "12.5" -> "12.50". Val gives 0 for non-numeric text, so
                    ' "abc" -> "0.00". Empty values and the "-*-RemoveMe-*-" marker pass through
                    ' unchanged.
                    If strParams(intPos, intRep) <> "" And strParams(intPos, intRep) <> "-*-RemoveMe-*-" Then
                        strParams(intPos, intRep) = Format(Val(strParams(intPos, intRep)), "0.00")
                    End If
                    lngEndPos = lngEndPos + 4
                End If

                If Mid$(InsertParams, lngEndPos, 4) = "#NW#" Then
                    If strParams(intPos, intRep) <> "" And strParams(intPos, intRep) <> "-*-RemoveMe-*-" Then
                        ' Two to five decimals: "1.2" -> "1.20", "1.234567" -> "1.23457".
                        strParams(intPos, intRep) = Format(Val(strParams(intPos, intRep)), "0.00###")
                    End If
                    lngEndPos = lngEndPos + 4
                End If

                'VB01N.  For hard defined dates
                If Mid$(InsertParams, lngEndPos, 4) = "#HD#" Then
                    ' #HD# takes the value from column 1, so every repeated block carries the
                    ' first row's value.
                    strParams(intPos, intRep) = strParams(intPos, 1)
                    lngEndPos = lngEndPos + 4
                End If

                If Mid$(InsertParams, lngEndPos, 4) = "#TD#" Then
                    If strParams(intPos, intRep) <> "" And strParams(intPos, intRep) <> "-*-RemoveMe-*-" Then
                        If InStr(strParams(intPos, intRep), ":") = 0 Then
                            ' Values without ":" are formatted as date only. Any result starting
                            ' with year 1899 is emptied.
                            strParams(intPos, intRep) = Format(CDate(strParams(intPos, intRep)), "yyyy-MM-dd")
                        Else
                            strParams(intPos, intRep) = Format(CDate(strParams(intPos, intRep)), "yyyy-MM-ddTHH:mm:ss")
                        End If
                        If Left(strParams(intPos, intRep), 4) = "1899" Then strParams(intPos, intRep) = ""
                    End If
                    lngEndPos = lngEndPos + 4
                End If

                If Mid$(InsertParams, lngEndPos, 4) = "#DT#" Then
                    If strParams(intPos, intRep) <> "" And strParams(intPos, intRep) <> "-*-RemoveMe-*-" Then
                        If InStr(strParams(intPos, intRep), ":") = 0 Then
                            strParams(intPos, intRep) = Format(CDate(strParams(intPos, intRep)), "yyyy-MM-dd")
                        Else
                            strParams(intPos, intRep) = Format(CDate(strParams(intPos, intRep)), "yyyy-MM-dd HH:mm:ss")
                        End If
                        If Left(strParams(intPos, intRep), 4) = "1899" Then strParams(intPos, intRep) = ""
                    End If
                    lngEndPos = lngEndPos + 4
                End If

                ' A second #TD#, e.g. after #DT#, puts a space instead of "T" between date and
                ' time.
                If Mid$(InsertParams, lngEndPos, 4) = "#TD#" Then
                    If strParams(intPos, intRep) <> "" And strParams(intPos, intRep) <> "-*-RemoveMe-*-" Then
                        If InStr(strParams(intPos, intRep), ":") = 0 Then
                            strParams(intPos, intRep) = Format(CDate(strParams(intPos, intRep)), "yyyy-MM-dd")
                        Else
                            strParams(intPos, intRep) = Format(CDate(strParams(intPos, intRep)), "yyyy-MM-dd HH:mm:ss") 'be sure Day is day of month, etc
                        End If
                        If Left(strParams(intPos, intRep), 4) = "1899" Then strParams(intPos, intRep) = ""
                    End If
                    lngEndPos = lngEndPos + 4
                End If

                'Handle boolean properties
                If Mid$(InsertParams, lngEndPos, 4) = "#BL#" Then
                    If strParams(intPos, intRep) <> "" And strParams(intPos, intRep) <> "-*-RemoveMe-*-" Then
                        ' InStr tests whether the value is a substring of "-1YTRUE" or "0NFALSE".
                        ' So "Y", "1", "T" and "true" all map to true, while "Yes" matches neither
                        ' and is left as is.
                        If InStr("-1YTRUE", UCase(strParams(intPos, intRep))) Then
                            strParams(intPos, intRep) = "true"
                        End If
                        If InStr("0NFALSE", UCase(strParams(intPos, intRep))) Then
                            strParams(intPos, intRep) = "false"
                        End If
                    End If
                    lngEndPos = lngEndPos + 4
                End If

                'Rev yet to be determined for boolean properties, but this really only reverses the property 
                If Mid$(InsertParams, lngEndPos, 4) = "#BN#" Then
                    ' Same substring test as #BL#, with true and false swapped.
                    If strParams(intPos, intRep) <> "" And strParams(intPos, intRep) <> "-*-RemoveMe-*-" Then
                        If InStr("-1YTRUE", UCase(strParams(intPos, intRep))) Then
                            strParams(intPos, intRep) = "false"
                        ElseIf InStr("0NFALSE", UCase(strParams(intPos, intRep))) Then
                            strParams(intPos, intRep) = "true"
                        End If
                    End If
                    lngEndPos = lngEndPos + 4
                End If

                'VB01c. For No Encode Parameters
                If Mid$(InsertParams, lngEndPos, 4) = "#NE#" Then
                    bolNoEncode = False 'Basic stop encoding
                    lngEndPos = lngEndPos + 4
                End If
                'VB01d. MaxLen: Trim to maximum permitted length
                If Mid$(InsertParams, lngEndPos, 3) = "#ML" And (Mid$(InsertParams, lngEndPos + 6, 1) = "#" Or Mid$(InsertParams, lngEndPos + 7, 1) = "#" Or Mid$(InsertParams, lngEndPos + 8, 1) = "#") Then
                    lngMaxLen = Val(Mid$(InsertParams, lngEndPos + 3, 6))

                    Dim strOrigCut As String

                    If Len(strParams(intPos, intRep)) > lngMaxLen Then
                        strOriginalParm = strParams(intPos, intRep)
                        strOrigCut = strParams(intPos, intRep)
                        Dim strTruncTextForLog As String

                        strTruncTextForLog = Mid(strParams(intPos, intRep), lngMaxLen + 1)
                        strParams(intPos, intRep) = Left(strParams(intPos, intRep), lngMaxLen)

                        If g_intLogTrunc > 0 Then
                            Dim strLogField As String, ln_indx As Integer

                            ln_indx = InStr(lngEndPos + 7, InsertParams, ">")
                            strLogField = Mid(InsertParams, lngEndPos + 7, ln_indx - (lngEndPos + 7) + 1) 'pull actual XML tag name in file
                            While InStr(" 0123456789#", Left(strLogField, 1)) > 0
                                strLogField = Mid(strLogField, 2)
                            End While

                            Dim strTextTruncated As String
                            strTextTruncated = IIf(Len(strTruncTextForLog) > 50, Left(strTruncTextForLog, 50) & "...", strTruncTextForLog)
                            If Len(strOrigCut) > 900 Then strOrigCut = ""

                            strTextTruncated = " For " & strParams(g_intLogTrunc, intRep) & _
                                ": " & vbTab & "the QB Field '" & Mid(strLogField, 3, Len(strLogField) - 3) & "' could not fit '" & strOrigCut & "' - the text '" & strTextTruncated & "' was truncated to " & lngMaxLen & " characters"
                        End If

                    End If

                    lngEndPos = InStr(lngEndPos + 1, InsertParams, "#")
                    ' This leaves lngEndPos one past the closing "#" of the #ML marker: a "#"
                    ' found at 50 gives 51.
                    lngEndPos = lngEndPos + lngEndPos - (lngEndPos - 1)

                End If

                'Remove line if blank when preceded by #NB# in definition of replacement parameter
                If Mid$(InsertParams, lngEndPos, 4) = "#NB#" Then
                    bolRemoveEmptyLine = True
                    lngEndPos = lngEndPos + 4
                End If

                strVlu = strParams(intPos, intRep)
                If bolNoEncode Then
                    'VB01a
                    EncodeSpecialCharacters(strVlu)
                    ' A value that escapes to a single element, e.g. "<b>x & y</b>" -> "&lt;b&gt;x
                    ' &amp; y&lt;/b&gt;", gets the brackets of its opening and closing tags
                    ' restored. The result is "<b>x &amp; y</b>", with only the inner text
                    ' escaped.
                    If Left(strVlu, 4) = "&lt;" And Right(strVlu, 4) = "&gt;" And InStr(strVlu, "&lt;/") > 4 Then
                        strVlu = Replace(strVlu, "&lt;", "<", 1, 1) : strVlu = Replace(strVlu, "&gt;", ">", 1, 1)
                        lngPos = InStrRev(strVlu, "&lt;")
                        ' Replace with a start position returns only the text from that position
                        ' on, hence the Left prefix to rebuild the whole string.
                        strVlu = Left(strVlu, lngPos - 1) & Replace(strVlu, "&lt;", "<", lngPos, 1)
                        ' The previous line shortened the string by three characters, so lngPos
                        ' now points at the restored "<" of the closing tag, and the first "&gt;"
                        ' from there ends that tag.
                        strVlu = Left(strVlu, lngPos - 1) & Replace(strVlu, "&gt;", ">", lngPos, 1)
                    End If
                End If
                'VB01d finish/ trim back
                InsertParams = Left$(InsertParams, lngInTo - 1) & strVlu & Mid$(InsertParams, lngEndPos)
                ' With #NB#, an empty value removes its whole line through the next CRLF, so such
                ' templates need CRLF line breaks.
                If bolRemoveEmptyLine And strVlu = "" Then  'Strip back to previous full element
                    lngInTo = InStrRev(InsertParams, vbCrLf, lngInTo) + 2
                    lngEndPos = InStr(lngInTo, InsertParams, vbCrLf) + 2
                    InsertParams = Left$(InsertParams, lngInTo - 1) & Mid$(InsertParams, lngEndPos)
                End If
                ' Rescans from the start after each replacement until no copy of this placeholder
                ' remains.
                lngInTo = InStr(InsertParams, strParamFrom)
            Loop

            ' Only the #ML truncation is undone in the caller's array, after all occurrences are
            ' filled; number, date and boolean formatting stay in it.
            If Len(strOriginalParm) > 0 Then strParams(intPos, intRep) = strOriginalParm
        Next intPos

        Exit Function
errHandler:
        MesgBox("Got error in insert parameters: " & Err.Description)
        Resume Next
    End Function

    Public Sub EncodeSpecialCharacters(ByRef r_strVlu As String)

        On Error GoTo errHandler

        ' "&" is escaped first so the entities added below are not escaped again.
        r_strVlu = Replace(r_strVlu, "&", "&amp;")
        r_strVlu = Replace(r_strVlu, "'", "&apos;")
        r_strVlu = Replace(r_strVlu, """", "&quot;")
        r_strVlu = Replace(r_strVlu, "<", "&lt;")
        r_strVlu = Replace(r_strVlu, ">", "&gt;")
        r_strVlu = Replace(r_strVlu, Chr(183), "-")
        r_strVlu = Replace(r_strVlu, Chr(146), "&#8217;")

        Dim lngPos As Integer
        lngPos = Len(r_strVlu)
        ' Walks backwards so that widening a character into "&#n;" never shifts characters still
        ' to be checked. Every character with code 128 or more becomes a numeric reference.
        Do While lngPos >= 1
            If AscW(Mid$(r_strVlu, lngPos, 1)) >= 128 Then
                r_strVlu = Left$(r_strVlu, lngPos - 1) & "&#" & Trim$(Str(AscW(Mid$(r_strVlu, lngPos, 1)))) & ";" & Mid$(r_strVlu, lngPos + 1)
            End If
            lngPos = lngPos - 1
        Loop

        Exit Sub
errHandler:
        MesgBox("Got error encoding special characters: " & Err.Description)
        Resume Next

    End Sub

    Public Function GetQBMSInfo(ByVal CommonDB As CommonDBLayer.clsCommonDBLayer, Optional ByRef r_strPaymentType As String = "") As QBMSInfo
        'check if Not set in this instance (null) - if not pull in from table.  If not there or error then get the other defaults
        'Fields from Results_ERP_Settings Table:
        'QBMS_AppId
        'QBMS_ConnectionTicket
        'QBMS_AppLogin
        'QBMS_ProductionYN

        Dim rsTemp As DataSet = Nothing

        On Error GoTo errHandler

        Dim strSel As String = "Select Top 1 * from Results_ERP_Settings"
        CommonDB.OpenDataSet(strSel, rsTemp, "hi")
10:
        ' The numbered labels let Err.Erl in the handler report which field failed; a DBNull
        ' converting to String throws here.
        GetQBMSInfo.AppID = rsTemp.Tables(0).Rows(0).Item("QBMS_AppID")
20:
        GetQBMSInfo.AppLogin = rsTemp.Tables(0).Rows(0).Item("QBMS_AppLogin")
30:
        GetQBMSInfo.ConnectionTicket = rsTemp.Tables(0).Rows(0).Item("QBMS_ConnectionTicket")
40:
        GetQBMSInfo.ProductionYN = rsTemp.Tables(0).Rows(0).Item("QBMS_ProductionYN")
50:
        'set global flag whether system needs to be in production mode
        g_bln_QBMS_Production = (GetQBMSInfo.ProductionYN.ToUpper = "Y")
60:
        r_strPaymentType = NullB(rsTemp.Tables(0).Rows(0).Item("CC_PaymentType"))

        Exit Function
' On error the returned structure holds only the fields read so far; the rest are Nothing.
errHandler:
        Dim strMsg As String
        strMsg = "Cannot process payment.  Please report that QBMS_AppID, QBMS_AppLogin, QBMS_ConnectionTicket, and QBMS_ProductionYN need to be set in Results_ERP_Settings." & vbCrLf
        strMsg = strMsg & IIf(Err.Erl = 10, "(at least QBMS_AppID was null", "")
        strMsg = strMsg & IIf(Err.Erl = 20, "(at least QBMS_AppLogin was null", "")
        strMsg = strMsg & IIf(Err.Erl = 30, "(at least QBMS_ConnectionTicket was null", "")
        strMsg = strMsg & IIf(Err.Erl = 40, "(at least QBMS_ProductionYN", "")

        MesgBox(strMsg)

    End Function

    Public Sub GetRepeatCode(ByRef strXML, ByRef strRepeat, ByRef lngRepeatPos)
        'Find the repeating part and return the code based on this (or nothing if not found)
        Dim lngStartRep As Integer
        Dim lngEndRep As Integer

        Dim lngStartCode As Integer
        Dim lngEndCode As Integer

        ' Only the first "<!-- *Repeat -->" ... "<!-- *RepeatEnd -->" pair is used. The markers
        ' and block are cut from strXML, the block is returned in strRepeat, and lngRepeatPos is
        ' set to where the opening marker began.
        lngStartRep = InStr(strXML, "<!-- *Repeat -->")
        lngStartCode = lngStartRep + Len("<!-- *Repeat -->")
        lngEndRep = InStr(strXML, "<!-- *RepeatEnd -->")
        lngEndCode = lngEndRep + Len("<!-- *RepeatEnd -->")

        If lngStartRep <> 0 Then
            strRepeat = Mid$(strXML, lngStartCode, lngEndRep - lngStartCode)
            strXML = Left(strXML, lngStartRep - 1) & Mid$(strXML, lngEndCode)
            lngRepeatPos = lngStartRep
        Else
            MesgBox("Unexpected error: No repeat in " & strXML)
        End If

    End Sub

End Module
