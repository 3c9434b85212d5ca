Option Strict Off
Option Explicit On 
Imports System
Imports System.Text
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic

Module UtilityWeb

	Private Const pCGINAME As Integer = 0
	Private Const pCGIVALUE As Integer = 1

    Public Declare Sub Sleep Lib "KERNEL32" Alias "Sleep" (ByVal dwMilliseconds As Integer)

    '************************************************************************************************
    '* IsValidTimeZone()
    '* This function will determine whether a input time zone name is available on the current system
    '************************************************************************************************
    Private Function IsValidTimeZone(ByRef Sys As CommonSystem.clsSystem) As Boolean
        IsValidTimeZone = False
        If Len(Trim(Sys.Value("TimeZone"))) > 0 Then
            Dim x As Integer
            For x = 0 To TimeZoneInfo.GetSystemTimeZones.Count - 1
                If UCase(TimeZoneInfo.GetSystemTimeZones(x).Id) = UCase(Sys.Value("TimeZone")) Then
                    Exit For
                End If
            Next x
            IsValidTimeZone = x <= (TimeZoneInfo.GetSystemTimeZones.Count - 1)
        End If
    End Function

    '************************************************************************************************
    '* NowUTC()
    '* This function will return datetime object which represent the current UTC time
    '************************************************************************************************
    Public Function NowUTC(ByRef Sys As CommonSystem.clsSystem) As DateTime
        If Len(Trim(Sys.Value("TimeZone"))) = 0 Then
            NowUTC = Now
        Else
            NowUTC = DateTime.UtcNow
        End If
    End Function

    '************************************************************************************************
    '* UTC2Local()
    '* This function convert a date time object from UTC to local time based on the time zone user input
    '************************************************************************************************
    Public Function UTC2Local(ByRef Sys As CommonSystem.clsSystem, ByVal v_dteUTC As DateTime) As DateTime
        Dim eastTimeZone As String = Sys.Value("TimeZone")
        If Len(Trim(Sys.Value("TimeZone"))) = 0 Then
            UTC2Local = v_dteUTC
        Else
            If IsValidTimeZone(Sys) = False Then eastTimeZone = "Eastern Standard Time"

            UTC2Local = System.TimeZoneInfo.ConvertTime(v_dteUTC, System.TimeZoneInfo.Utc, System.TimeZoneInfo.FindSystemTimeZoneById(eastTimeZone))
        End If
    End Function

    '************************************************************************************************
    '* Local2UTC()
    '* This function will convert a datetime object represent Local time to UTC based on the input time zone
    '************************************************************************************************
    Public Function Local2UTC(ByRef Sys As CommonSystem.clsSystem, ByVal v_dteLocal As DateTime) As DateTime
        Dim eastTimeZone As String = Sys.Value("TimeZone")
        v_dteLocal = DateTime.SpecifyKind(v_dteLocal, DateTimeKind.Unspecified)
        If Len(Trim(Sys.Value("TimeZone"))) = 0 Then
            Local2UTC = v_dteLocal
        Else
            If IsValidTimeZone(Sys) = False Then eastTimeZone = "Eastern Standard Time"

            Local2UTC = System.TimeZoneInfo.ConvertTime(v_dteLocal, System.TimeZoneInfo.FindSystemTimeZoneById(eastTimeZone), System.TimeZoneInfo.Utc)
        End If
    End Function

    '************************************************************************************************
    '* DateFormatIntlShort
    '*	Formats a date as a short international date.
    '*	In: v_dteDate - date to be formatted
    '*	Out:	formatted date
    '***********************************************************************************************
    Public Function DateFormatIntlShort(ByRef Sys As CommonSystem.clsSystem, ByVal v_dteDate As Object, Optional ByVal v_dteTime As Object = Nothing) As String

        If IsDate(v_dteDate) Then
            v_dteDate = CDate(v_dteDate)
            If Not IsNothing(v_dteTime) AndAlso IsDate(v_dteTime) Then
                v_dteDate = UTC2Local(Sys, CDate(v_dteDate))
            End If

            'If a user defined short date format is present, use it.
            'Else use the standard intl format.
            If Len(Trim(Sys.Value("DateFormatIntlShort"))) > 0 Then
                DateFormatIntlShort = Format(v_dteDate, Sys.Value("DateFormatIntlShort"))
            Else
                DateFormatIntlShort = Format(v_dteDate, "yyyy-MM-dd")
            End If
            If Not IsNothing(v_dteTime) AndAlso IsDate(v_dteTime) Then
                DateFormatIntlShort = DateFormatIntlShort & " " & Format(v_dteDate, "hh:mm tt")
            End If
        Else
            DateFormatIntlShort = ""
        End If


    End Function


    Public Function DateFormatIntlLong(ByRef Sys As CommonSystem.clsSystem, ByVal v_dteDate As Object, Optional ByVal v_dteTime As Object = Nothing) As String

        If IsDate(v_dteDate) Then
            v_dteDate = CDate(v_dteDate)
            If Not IsNothing(v_dteTime) AndAlso IsDate(v_dteTime) Then
                v_dteDate = UTC2Local(Sys, CDate(v_dteDate))
            End If
            'If a user defined long date format is present, use it.
            'Else use the standard intl format.
            If Len(Trim(Sys.Value("DateFormatIntlLong"))) > 0 Then
                DateFormatIntlLong = Format(v_dteDate, Sys.Value("DateFormatIntlLong"))
            Else
                DateFormatIntlLong = Format(v_dteDate, "yyyy-MM-dd, ddd")
            End If
            If Not IsNothing(v_dteTime) AndAlso IsDate(v_dteTime) Then
                DateFormatIntlLong = DateFormatIntlLong & " " & Format(v_dteDate, "hh:mm tt")
            End If
        Else
            DateFormatIntlLong = ""
        End If


    End Function

    '***********************************************************************************************
    '* GenerateFileName
    '*	Generates a non-duplicate file name for the output file.
    '*  v_strBeg - the begining text for the file
    '*  v_strExt - the extension
    '*  The Temp folder below Sys.SWServerPath is searched for duplicate files
    '*  Note: this function automatically adds the extension period. Don't put it in v_strExt.
    '*  Returns:
    '*	file name with no duplicates
    '***********************************************************************************************
    Public Function GenerateFileName(ByRef Sys As CommonSystem.clsSystem, ByVal v_strBeg As String, Optional ByVal v_strExt As String = "htm") As String

        'Variables
        Dim strFileName As String       'Current file name
        Dim strBasic As String          'Prototype file name
        Dim strRemAddr As String        'Remote IP address
        Dim dteNow As Date              'Current date
        Dim strFileDate As String       'Date of file creation
        Dim intMinutes As Integer       'Difference btw current date and file date crtn (min)

        'If QB, allow 60 minutes before re-using names
        If v_strBeg = "QB" Then
            intMinutes = 60
        Else
            'Else allow 10 minutes before re-using names
            intMinutes = 10
        End If

        strRemAddr = Replace(Sys.RemoteAddr, ".", "-")
        strRemAddr = Replace(strRemAddr, ":", "")

        'Create file name using date and remote address
        dteNow = Now
        strBasic = v_strBeg & "*." & v_strExt

        'Delete all files > intMinutes min old
        strFileName = Dir(Sys.SWServerPath & "Temp\" & strBasic)
        Do While Len(strFileName) > 0
            'Get the file's create date
            'File name format should be: "JS20040930111351.debug"
            'or "QB20040930111351_127-0-0-1.htm"
            strFileDate = Mid$(strFileName, 3, 4) &
                "-" & Mid$(strFileName, 7, 2) &
                "-" & Mid$(strFileName, 9, 2) &
                " " & Mid$(strFileName, 11, 2) &
                ":" & Mid$(strFileName, 13, 2) &
                ":" & Mid$(strFileName, 15, 2)
            'Delete the file if it's more than intMinutes old
            If IsDate(strFileDate) = True Then
                If CDate(strFileDate) < DateAdd("n", -intMinutes, dteNow) Then
                    On Error Resume Next
                    Kill(Sys.SWServerPath & "Temp\" & strFileName)
                    On Error GoTo 0
                End If
            Else
                On Error Resume Next
                Kill(Sys.SWServerPath & "Temp\" & strFileName)
                On Error GoTo 0
            End If
            strFileName = Dir()
        Loop

        strFileName = v_strBeg & Format(dteNow, "yyyyMMddHHmmss") & "_" & strRemAddr & "_0." & v_strExt
        strBasic = 0
        Do While Len(Dir(Sys.SWServerPath & "Temp\" & strFileName)) > 0
            strBasic = (CDbl(strBasic) + 1)
            strFileName = Mid$(strFileName, 1, InStr(strFileName, ".") - 2) & strBasic & "." & v_strExt
        Loop

        GenerateFileName = strFileName
    End Function





    '***********************************************************************************************
    '* SendMainFrames
    '*	Sends the HTML for creating the main web client screen
    '* In: VAROUS INPUT
    '* The variations include:
    '*		Scenario 1: Main alone (no banner, grid, detail file is required): ONLY the main frame will be created
    '*		Scenario 2: Main + banner (grid, detail optional) the banner frame and detail 
    '*		Scenario 3: Main + banner + grid only (no side by side detail file) grid and banner
    '*		Scenario 4: The entire 3 frame set: grid and detail side by side below a banner
    '*		All of the names of files must be complete including the pllatform dependent path delimiter
    '*******************************************************************************************************
    Public Function SendMainFrame(ByRef Sys As CommonSystem.clsSystem, ByVal v_strTitle As String,
                                Optional ByVal v_strBannerFile As String = "",
                                Optional ByVal v_intBannerHeight As Integer = 0,
                                Optional ByVal v_strDetailFile As String = "",
                                Optional ByVal v_strGridFile As String = "",
                                Optional ByVal v_lngGridWidth As Long = 0,
                                Optional ByVal v_strMainFile As String = "",
                                Optional ByVal v_strDetailfile2 As String = "",
                                Optional ByVal v_blnLayered As Boolean = False,
                                Optional ByVal v_blnReturnAsHTML As Boolean = False) As String
        '*Variables
        Dim strHTML As String   'Complete HTML string to be sent
        Dim res As String
        'Prepare the html to send the contents

        strHTML = ""
        res = ""

        strHTML = strHTML & "<html>" & vbCr
        strHTML = strHTML & "<head>" & vbCr
        strHTML = strHTML & "<meta http-equiv=""Content-Type"" content=""text/html; charset=windows-1252"">" & vbCr
        strHTML = strHTML & "<title>" & System.Web.HttpUtility.HtmlEncode(v_strTitle) & "</title>" & vbCr
        strHTML = strHTML & "</head>" & vbCr
        strHTML = strHTML & "<script language=""JavaScript"">" & vbCr
        strHTML = strHTML & "function GetLeft()" & vbCr
        strHTML = strHTML & "{" & vbCr
        strHTML = strHTML & "if (contents.document.all) {" & vbCr
        strHTML = strHTML & "  return contents.document.body.scrollLeft;" & vbCr
        strHTML = strHTML & "  }" & vbCr
        strHTML = strHTML & "else { " & vbCr
        strHTML = strHTML & "  return contents.window.pageXOffset;" & vbCr
        strHTML = strHTML & "  }" & vbCr
        strHTML = strHTML & "}" & vbCr
        strHTML = strHTML & "function GetTop()" & vbCr
        strHTML = strHTML & "{" & vbCr
        strHTML = strHTML & "if (contents.document.all) {" & vbCr
        strHTML = strHTML & "  return contents.document.body.scrollTop;" & vbCr
        strHTML = strHTML & "  }" & vbCr
        strHTML = strHTML & "else { " & vbCr
        strHTML = strHTML & "   return contents.window.pageYOffset;" & vbCr
        strHTML = strHTML & "  }" & vbCr
        strHTML = strHTML & "}" & vbCr
        strHTML = strHTML & "function GetWidth()" & vbCr
        strHTML = strHTML & "{" & vbCr
        strHTML = strHTML & "if (contents.document.all) {" & vbCr
        strHTML = strHTML & "  return contents.document.body.offsetWidth;" & vbCr
        strHTML = strHTML & "  }" & vbCr
        strHTML = strHTML & "else {" & vbCr
        strHTML = strHTML & "  return contents.window.innerWidth;" & vbCr
        strHTML = strHTML & "  }" & vbCr
        strHTML = strHTML & "}" & vbCr

        strHTML = strHTML & "function GetLeftMain()" & vbCr
        strHTML = strHTML & "{" & vbCr
        strHTML = strHTML & "if (main.document.all) {" & vbCr
        strHTML = strHTML & "  return main.document.body.scrollLeft;" & vbCr
        strHTML = strHTML & "  }" & vbCr
        strHTML = strHTML & "else { " & vbCr
        strHTML = strHTML & "  return main.window.pageXOffset;" & vbCr
        strHTML = strHTML & "  }" & vbCr
        strHTML = strHTML & "}" & vbCr
        strHTML = strHTML & "function GetTopMain()" & vbCr
        strHTML = strHTML & "{" & vbCr
        strHTML = strHTML & "if (main.document.all) {" & vbCr
        strHTML = strHTML & "  return main.document.body.scrollTop;" & vbCr
        strHTML = strHTML & "  }" & vbCr
        strHTML = strHTML & "else { " & vbCr
        strHTML = strHTML & "   return main.window.pageYOffset;" & vbCr
        strHTML = strHTML & "  }" & vbCr
        strHTML = strHTML & "}" & vbCr
        strHTML = strHTML & "</script>" & vbCr


        If NC(GetCgiValue(Sys, "SWWidth")) > 0 And v_blnLayered = False Then
            v_lngGridWidth = NC(GetCgiValue(Sys, "SWWidth"))
        End If

        '***Determine the scenario and send the resulting HTML
        If Len(Trim(v_strBannerFile)) = 0 And Len(Trim(v_strMainFile)) = 0 And Len(Trim(v_strGridFile)) = 0 Then
            strHTML = strHTML & "<frameset rows=" & """" & "*" & """" & " framespacing=""0"" border=""1"">"
            strHTML = strHTML & "  <frame name=""main"" scrolling=""yes"" src=""" & Sys.SWServerName & "Temp/" & v_strDetailFile & """>"
        End If

        If v_blnLayered = False Then
            If Len(Trim(v_strMainFile)) > 0 Then
                strHTML = strHTML & "<frameset rows=" & """" & v_intBannerHeight & ",*,90%""" & " framespacing=""0"" border=""1"">"
            ElseIf Len(Trim(v_strBannerFile)) > 0 Then
                strHTML = strHTML & "<frameset rows=" & """" & v_intBannerHeight & ",*""" & " framespacing=""0"" border=""1"">"
            End If
            'banner + child screen
            If Len(Trim(v_strBannerFile)) > 0 Then
                strHTML = strHTML & "  <frame name=""banner"" scrolling=""no"" noresize  target=""contents"" src=""" & Sys.SWServerName & "Temp/" & v_strBannerFile & """>"
            End If
            If Len(Trim(v_strMainFile)) > 0 Then
                strHTML = strHTML & "  <frame name=""main2"" scrolling=""yes"" src=""" & Sys.SWServerName & "temp/" & v_strMainFile & """>"
            End If
            'banner + grid + detail file

            If Len(v_strGridFile) > 0 Then
                strHTML = strHTML & "  <frameset cols=" & """" & v_lngGridWidth & ",*" & """>"
                strHTML = strHTML & "    <frame name=""contents"" target=""main"" scrolling=""auto"" src=""" & Sys.SWServerName & "Temp/" & v_strGridFile & """>"

                'grid + detail2 file + banner 
                If Len(v_strDetailfile2) > 0 Then
                    strHTML = strHTML & "    <frameset rows=""*,50%"">"
                    strHTML = strHTML & "      <frame name=""main"" scrolling=""yes"" src=""" & Sys.SWServerName & "Temp/" & v_strDetailFile & """>"
                    strHTML = strHTML & "      <frame name=""main1"" scrolling=""yes"" src=""" & Sys.SWServerName & "Temp/" & v_strDetailfile2 & """>"
                    strHTML = strHTML & "    </frameset>"
                Else
                    '  grid + banner
                    strHTML = strHTML & "    <frame name=""main"" scrolling=""yes"" src=""" & Sys.SWServerName & "Temp/" & v_strDetailFile & """>"
                End If

                strHTML = strHTML & "  </frameset>"

            ElseIf Len(Trim(v_strDetailFile)) > 0 And (Len(Trim(v_strBannerFile)) > 0 Or Len(Trim(v_strMainFile)) > 0) Then
                strHTML = strHTML & "    <frame name=""main"" scrolling=""yes"" src=""" & Sys.SWServerName & "Temp/" & v_strDetailFile & """>"
            End If
        Else
            strHTML = strHTML & "<frameset rows=" & """" & v_intBannerHeight & "," & v_lngGridWidth & ",*""" & " framespacing=""0"" border=""1"">"
            'banner + grid + detail file
            strHTML = strHTML & "  <frame name=""banner"" scrolling=""no"" noresize  target=""contents"" src=""" & Sys.SWServerName & "Temp/" & v_strBannerFile & """>"
            strHTML = strHTML & "  <frame name=""contents"" target=""main"" scrolling=""auto"" src=""" & Sys.SWServerName & "Temp/" & v_strGridFile & """>"
            strHTML = strHTML & "  <frame name=""main"" scrolling=""yes"" src=""" & Sys.SWServerName & "Temp/" & v_strDetailFile & """>"
        End If
        strHTML = strHTML & "  <noframes>"
        strHTML = strHTML & "  <body>"
        strHTML = strHTML & "  <p>This page uses frames, but your browser doesn't support them.</p>"
        strHTML = strHTML & "  </body>"
        strHTML = strHTML & "  </noframes>"
        strHTML = strHTML & "</frameset>"
        strHTML = strHTML & "</html>"

        If v_blnReturnAsHTML = False Then
            Sys.WebParent.Response.Clear()
            Sys.WebParent.Response.Write(strHTML)
        Else
            res = strHTML
        End If
        Return res
    End Function

    Public Sub MyMsgBox(ByRef Sys As CommonSystem.clsSystem, ByVal v_strErrors As String, Optional v_blnErrorMsg As Boolean = True)
        Dim strBanner, strText As String
        Dim banner_height As Integer
        Dim r_objPL As clsPL

        r_objPL = New clsPL(Sys)
        r_objPL.OpenFile("BN", "")
        strBanner = r_objPL.FileName
        banner_height = SendBanner(Sys, r_objPL)
        r_objPL.CloseFile()

        r_objPL = New clsPL(Sys)
        r_objPL.OpenFile("DT", "")
        strText = r_objPL.FileName
        r_objPL.PrintLine("<html>")
        r_objPL.PrintLine("<link href=""" & Sys.SWServerName & "StyleSheets/SW.css"" rel=""stylesheet"" type=""text/css"" />")
        r_objPL.PrintLine("<link href=""" & Sys.SWServerName & "StyleSheets/Custom.css"" rel=""stylesheet"" type=""text/css"" />")
        r_objPL.PrintLine("<BODY class=""SWBody"">")

        If v_blnErrorMsg Then
            r_objPL.PrintLine("<p><font color=""#FF0000"">Errors Were Generated!<br>")
            r_objPL.PrintLine("Please Read and Correct!<br>")
            r_objPL.PrintLine("Press the &quot;Back&quot; To Correct!</font></p>")
        End If
        r_objPL.PrintLine(v_strErrors)
        r_objPL.PrintLine("</BODY>")
        r_objPL.PrintLine("</HTML>")
        r_objPL.PrintLine("</body>")
        r_objPL.PrintLine("</html>")
        r_objPL.CloseFile()

        UtilityWeb.SendMainFrame(Sys, "Error Screen", strBanner, banner_height, strText, "", 0, "", "", False, False)
    End Sub

    Public Sub ContinueBox(ByRef Sys As CommonSystem.clsSystem, ByVal v_strMsg As String, Optional v_blnShowContinue As Boolean = True, Optional v_strAction As String = "")
        Dim strBanner, strText As String
        Dim banner_height As Integer
        Dim r_objPL As clsPL

        r_objPL = New clsPL(Sys)
        r_objPL.OpenFile("BN", "")
        strBanner = r_objPL.FileName
        banner_height = SendBanner(Sys, r_objPL)
        r_objPL.CloseFile()

        r_objPL = New clsPL(Sys)
        r_objPL.OpenFile("DT", "")
        strText = r_objPL.FileName
        r_objPL.PrintLine("<html>")
        r_objPL.PrintLine("<link href=""" & Sys.SWServerName & "StyleSheets/SW.css"" rel=""stylesheet"" type=""text/css"" />")
        r_objPL.PrintLine("<link href=""" & Sys.SWServerName & "StyleSheets/Custom.css"" rel=""stylesheet"" type=""text/css"" />")
        r_objPL.PrintLine("<BODY class=""SWBody"">")

        r_objPL.PrintLine("<p align=""center""><font color=""#FF0000"">")
        r_objPL.PrintLine(v_strMsg & "<br>")
        r_objPL.PrintLine("</font></p>")

        If v_blnShowContinue Then
            'Post back
            r_objPL.PrintLine("<form method=""POST"" action=""" & System.Web.HttpUtility.HtmlAttributeEncode(v_strAction) & """ target=""_top"">")
            r_objPL.PrintLine("<p align=""center"">")
            r_objPL.PrintLine("<input border=""0"" src=""" & Sys.SWServerName & "Images/NEXT.gif"" name=""cmdNext"" width=""62"" height=""23"" type=""image"">")
            r_objPL.PrintLine("</p>")
            r_objPL.PrintLine("</form>")
        End If
        r_objPL.PrintLine("</BODY>")
        r_objPL.PrintLine("</HTML>")
        r_objPL.PrintLine("</body>")
        r_objPL.PrintLine("</html>")
        r_objPL.CloseFile()

        UtilityWeb.SendMainFrame(Sys, "Error Screen", strBanner, banner_height, strText, "", 0, "", "", False, False)
    End Sub


    '***********************************************************************************************
    '* GetCgiValue
    '*	Return the name value of a variable. BOTH from GET and POST. 
    '*  First check to see if it's among the values posted by the form made in SWTab. If so then use that. Otherwise
    '* check the query string. The disadvantage of this is the values updated after loading the screen are not accounted.
    '*  In: cgiName (Name of variable), v_blnReset
    '*	Out: value of the variable
    '***********************************************************************************************
    Public Function GetCgiValue(ByRef Sys As CommonSystem.clsSystem, ByVal cgiName As String, Optional ByVal v_blnReset As Boolean = False) As String
        Dim i As Integer
        Dim strValue As String
        Dim strQuery As String
        Dim strQueryUCase As String
        Dim lngPos As Integer
        Dim lngPosNext As Integer

        strValue = ""
        strQuery = ""
        strQueryUCase = ""
        If v_blnReset Then
            strQuery = ""
            strQueryUCase = ""
        End If

        'First look at the query string
        cgiName = UCase(cgiName)

        If Sys.IsWindowsForm = False Then
            strValue = Sys.WebParent.Request.Params.Item(cgiName)
        Else
            If Not IsNothing(Sys.WebParent.Document) AndAlso Not IsNothing(Sys.WebParent.Document.All(cgiName)) Then
                strValue = Sys.WebParent.Document.All(cgiName).GetAttribute("value")
            End If
        End If
        'Then look at values which were posted by the form in SWTab
        'This is currently effective only to get values like UDFTab which get sent to child screens
        'and need to be retained.
        'Sort out posted values if so.
        If Not IsNothing(Sys.m_arrCGIValues) Then
            For i = 0 To UBound(Sys.m_arrCGIValues, 2)
                If Sys.m_arrCGIValues(pCGINAME, i) = cgiName Then
                    strValue = Trim(Sys.m_arrCGIValues(pCGIVALUE, i))
                    Exit For
                End If
            Next
        End If

        'Collect values from query string or submit form values coming from a child screen
        If Len(strValue) = 0 Then
            'Don't use the query if we've already used it - otherwise an endless loop occurs if
            'a value can't be found
            If Len(strQuery) = 0 Then
                'First see if the value is there (if so, don't go looking for it again after
                'deleting it).
                If Not IsNothing(Sys.m_arrCGIValues) Then
                    For i = 0 To UBound(Sys.m_arrCGIValues, 2)
                        If UCase(Sys.m_arrCGIValues(pCGINAME, i)) = "SWQUERY" Then
                            strQuery = Trim(Sys.m_arrCGIValues(pCGIVALUE, i))
                            If Len(strQuery) <= 0 Then
                                Exit For
                            End If

                            If Sys.IsWindowsForm = False Then
                                strQuery = xx_uncrypt(strQuery)
                            Else
                                strQuery = xx_uncrypt(strQuery)
                            End If
                            strQueryUCase = UCase(strQuery)
                            Exit For
                        End If
                    Next
                End If
                'Then look for it in the Query String
                If Len(strQuery) = 0 Then
                    If Sys.IsWindowsForm = False Then
                        strQuery = Sys.WebParent.Request.Params.Item("SWQUERY")
                    Else
                        If Not IsNothing(Sys.WebParent.Document) Then
                            strQuery = Sys.WebParent.Document.All("SWQUERY").GetAttribute("value")
                        End If
                    End If

                    If Len(strQuery) > 0 Then
                        If Sys.IsWindowsForm = False Then
                            strQuery = xx_uncrypt(strQuery)
                        Else
                            strQuery = xx_uncrypt(strQuery)
                        End If
                        strQueryUCase = UCase(strQuery)
                    End If
                End If
            End If

            If Len(strQuery) > 0 Then
                'Parse the form name/value string
                'Find the form name value pair
                lngPos = InStr(strQueryUCase, "&" & cgiName & "=")
                If lngPos > 0 Then
                    'Get the end of the data pair
                    lngPosNext = InStr(lngPos + 1, strQueryUCase, "&")
                    If lngPosNext > 0 Then
                        strValue = Sys.WebParent.Server.URLDeCode(Mid$(strQuery, lngPos + 2 + Len(cgiName), (lngPosNext - (lngPos + 2 + Len(cgiName)))))
                    Else
                        strValue = Sys.WebParent.Server.URLDeCode(Mid$(strQuery, lngPos + 2 + Len(cgiName)))
                    End If
                End If
            End If
        End If

        GetCgiValue = strValue
    End Function

    '***********************************************************************************************
    '* SetCgiValue
    '*	Set the value of a variable
    '*  In: cgiName (Name of variable), v_varValue value assigned to variable
    '***********************************************************************************************
    Public Sub SetCgiValue(ByRef Sys As CommonSystem.clsSystem, ByVal cgiName As String, ByVal v_varValue As Object)
        Dim i As Integer
        Dim intUBound As Integer

        cgiName = UCase(cgiName)

        'See if the value is there.
        i = 0
        intUBound = -1
        If Not IsNothing(Sys.m_arrCGIValues) Then
            intUBound = UBound(Sys.m_arrCGIValues, 2)
            For i = 0 To intUBound
                If Sys.m_arrCGIValues(pCGINAME, i) = cgiName Then
                    Exit For
                End If
            Next
        End If

        'Set the variable.
        'If it's not already defined, increase the array.

        If i > intUBound Then
            If IsNothing(Sys.m_arrCGIValues) Then
                ReDim Preserve Sys.m_arrCGIValues(1, 0)
                i = 0
            Else
                ReDim Preserve Sys.m_arrCGIValues(1, UBound(Sys.m_arrCGIValues, 2) + 1)
            End If
            i = UBound(Sys.m_arrCGIValues, 2)
            Sys.m_arrCGIValues(pCGINAME, i) = cgiName
        End If
        Sys.m_arrCGIValues(pCGIVALUE, i) = v_varValue
        'If this variable changes, then we want to get a new set of variables out of the query string.
        If UCase(cgiName) = "SWQUERY" Then
            GetCgiValue(Sys, "DUMMY", True)
        End If

    End Sub

    '***********************************************************************************************
    '* SendError
    '*	Set the value of sys.m_strErrors to the input
    '*  In: Sys, s (string to append to sys.m_strErrors)
    '***********************************************************************************************
    Public Sub SendError(ByVal s As String, ByRef Sys As CommonSystem.clsSystem)
        Sys.m_strErrors = Sys.m_strErrors & s + "<br>"
    End Sub

    '***********************************************************************************************
    '* Send
    '*	Print a line to Response.
    '*  In: Sys, s (string to print)
    '***********************************************************************************************
    Public Sub Send(ByRef Sys As CommonSystem.clsSystem, ByVal s As String)

        s = s & vbCrLf
        Sys.WebParent.Response.Write(s)
    End Sub

    Public Function SendBanner(ByRef Sys As CommonSystem.clsSystem, ByRef r_objPL As clsPL) As Integer
        r_objPL.PrintLine(Sys.BannerHTML)
        SendBanner = Sys.BannerHeight
    End Function

    Public Function WriteWhere(ByRef Sys As CommonSystem.clsSystem, ByVal v_strWhereClause As String) As String
        Dim sSQL As String

        sSQL = ""
        If Len(v_strWhereClause) > 0 Then

            'first remove all the invalid chars before the encoding
            v_strWhereClause = Replace(v_strWhereClause, "'", "`")
            Dim w As IO.StringWriter = New IO.StringWriter
            Sys.WebParent.Server.UrlEncode(v_strWhereClause, w)

            sSQL = "&" & "WHERECLAUSE" & "=" & w.ToString
        End If
        WriteWhere = sSQL
    End Function

    '*******************************************************************************
    '* SWModalDialogScript
    '*
    '*******************************************************************************
    Public Function SWModalDialogScript(ByRef Sys As CommonSystem.clsSystem) As String
        Dim strHTML As String

        strHTML = ""
        strHTML = strHTML & "<SCRIPT LANGUAGE=""JavaScript"">" & vbCr
        strHTML = strHTML & "function openLookupDialog(targ, Params, sFeatures)" & vbCr
        strHTML = strHTML & "{" & vbCr
        strHTML = strHTML & "  var retVal; " & vbCr

        strHTML = strHTML & "  retVal = showModalDialog(""" & Sys.SWServerName & Sys.WebForm & "?"" + Params + ""&Tab=" & Sys.CurrentTab & "&UDFTab=" & Sys.CurrentUDFTab & "&Activity=SHOWCOMBO&UserString=" & Sys.objSecurity.UserString & """, sFeatures);" & vbCr
        strHTML = strHTML & "  if (retVal == null)  return;" & vbCr
        strHTML = strHTML & "  targ.value = retVal;" & vbCr
        strHTML = strHTML & "}" & vbCr
        strHTML = strHTML & "</SCRIPT>" & vbCr

        SWModalDialogScript = strHTML
    End Function

End Module
