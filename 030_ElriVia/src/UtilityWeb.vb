' Helpers for the web front end: naming temporary page files, writing the frameset that shows
' them, and reading and storing request values. GenerateFileName first deletes aged files with the
' same prefix from the Temp folder under Sys.SWServerPath. It then picks an unused name stamped
' with the current time and the client address. MyMsgBox and ContinueBox write a banner page and a
' detail page through clsPL, then pass those FileName values to SendMainFrame, which frames them
' from Sys.SWServerName plus Temp/. GetCgiValue and SetCgiValue share Sys.m_arrCGIValues, and
' stored entries take precedence over request parameters.
Imports CommonSystem

Module UtilityWeb

    Declare Sub Sleep Lib "KERNEL32" (ByVal dwMilliseconds As Long)

    Public Function GenerateFileName(ByRef Sys As clsSystem,
                                ByVal v_strBeg As String,
                                Optional ByVal v_strExt As String = "htm") As String

        ' remove files from the temp directory of the general type given that were
        ' generated PRE_DEL_MINUTES ago, or longer

        Dim v_dteDate As Date
        Dim v_strFirstFile As String
        Dim v_strOne As String
        Dim v_strRemote As String
        Dim v_intPreDelMinutes As Integer

        ' Files with the prefix QB are kept for 60 minutes; every other prefix is kept for 10.
        If v_strBeg = "QB" Then
            v_intPreDelMinutes = 60
        Else
            v_intPreDelMinutes = 10
        End If

        ' Dots and colons in the client address become hyphens so the address can sit inside a
        ' file name.
        v_strRemote = Replace(Replace(Sys.RemoteAddr, ".", "-"), ":", "-")

        ' One timestamp serves both as the age cut-off and as the stamp in the new name.
        v_dteDate = Now
        v_strOne = v_strBeg & "*." & v_strExt

        ' get the first file in the directory
        v_strOne = Dir(Sys.SWServerPath & "Temp\" & v_strOne)

        ' check for other files
        Do While Len(v_strOne) > 0

            ' file name format: prefix, YYYYMMDDHHMMSS, remote address, sequence number
            ' here we check the date generated against the pre-delete time
            v_strFirstFile = Mid(v_strOne, 3, 4) & "-" &
              Mid(v_strOne, 7, 2) & "-" &
              Mid(v_strOne, 9, 2) & " " &
              Mid(v_strOne, 11, 2) & ":" &
              Mid(v_strOne, 13, 2) & ":" &
              Mid(v_strOne, 15, 2)

            ' Characters 3 to 16 are read as yyyyMMddHHmmss and rebuilt as yyyy-MM-dd HH:mm:ss,
            ' which assumes a two-character prefix.
            If IsDate(v_strFirstFile) Then

                ' A file is removed once its stamp is older than now minus the keep time. With 10
                ' minutes, a file stamped 10:00:00 is deleted from 10:10:01 on.
                If CDate(v_strFirstFile) < DateAdd("n", -v_intPreDelMinutes, v_dteDate) Then
                    ' pre-delete time expired, delete file
                    On Error Resume Next
                    ' Errors from Kill are ignored, and the scan moves on to the next file.
                    Kill(Sys.SWServerPath & "Temp\" & v_strOne)
                    On Error GoTo 0
                End If
            Else
                ' no valid date, delete file and go on to next one
                On Error Resume Next
                ' Names whose characters do not form a date are deleted regardless of their age.
                Kill(Sys.SWServerPath & "Temp\" & v_strOne)
                On Error GoTo 0
            End If

            ' go to the next file
            v_strOne = Dir()
        Loop

        ' The first candidate ends in _0 before the extension, for example
        ' DT<stamp>_<address>_0.htm.
        GenerateFileName = v_strBeg & Format(v_dteDate, "yyyyMMddHHmmss") & "_" & v_strRemote & "_0." & v_strExt

        v_strFirstFile = 0

        ' While a file of that name exists, the counter rises and replaces the character just
        ' before the first dot, giving _1, _2 and so on.
        Do While Len(Dir(Sys.SWServerPath & "Temp\" & GenerateFileName)) > 0
            v_strFirstFile = v_strFirstFile + 1
            GenerateFileName = Mid(GenerateFileName, 1, InStr(GenerateFileName, ".") - 2) & v_strFirstFile & "." & v_strExt
        Loop

    End Function

    ' constants used for array of CGI names and values
    Private Const pCGINAME As Integer = 0
    ''' <summary>
    ''' Row 0 of the first dimension holds names and row 1 holds values, while each entry is a
    ''' column in the second dimension.
    ''' </summary>
    Private Const pCGIVALUE As Integer = 1

    ''' <summary>
    ''' The layout is chosen by which file names are non-blank. Detail alone gives one frame. A main
    ''' file gives three rows. A banner alone gives two rows. A grid file splits the last row into
    ''' columns, with the grid on the left and one or two detail frames on the right.
    ''' </summary>
    Public Sub SendMainFrame(ByRef Sys As clsSystem,
                            ByVal v_strTitle As String,
                            Optional ByVal v_strBannerFile As String = "",
                            Optional ByVal v_intBannerHeight As Integer = 0,
                            Optional ByVal v_strDetailFile As String = "",
                            Optional ByVal v_strGridFile As String = "",
                            Optional ByVal v_lngGridWidth As Long = 0,
                            Optional ByVal v_strMainFile As String = "",
                            Optional ByVal v_strDetailfile2 As String = "")

        '----------------------------------------------------------------------------
        ' purpose: send the main web page frames to the user
        '----------------------------------------------------------------------------

        Sys.WebParent.Response.Write("<html>")
        Sys.WebParent.Response.Write("<head>")
        Sys.WebParent.Response.Write("<meta http-equiv=""Content-Type"" content=""text/html; charset=windows-1252"">")
        Sys.WebParent.Response.Write("<title>" & v_strTitle & "</title>")
        Sys.WebParent.Response.Write("</head>")

        ' With no banner, main or grid file, only the detail page is framed.
        If Len(Trim(v_strBannerFile)) = 0 And Len(Trim(v_strMainFile)) = 0 And Len(Trim(v_strGridFile)) = 0 Then
            Sys.WebParent.Response.Write("<frameset rows=""*"" framespacing=""0"" border=""1"">")
            Sys.WebParent.Response.Write("  <frame name=""main"" scrolling=""yes"" src=""" & Sys.SWServerName & "Temp/" & v_strDetailFile & """>")
        End If

        ' With a main file the rows are the banner height, the remainder and 90%. If there is no
        ' banner file, the main2 frame takes the first row.
        If Len(Trim(v_strMainFile)) > 0 Then
            Sys.WebParent.Response.Write("<frameset rows=""" & v_intBannerHeight & ",*,90%"" framespacing=""0"" border=""1"">")
        ElseIf Len(Trim(v_strBannerFile)) > 0 Then
            Sys.WebParent.Response.Write("<frameset rows=""" & v_intBannerHeight & ",*"" framespacing=""0"" border=""1"">")
        End If

        If Len(Trim(v_strBannerFile)) > 0 Then
            Sys.WebParent.Response.Write("  <frame name=""banner"" scrolling=""no"" noresize  target=""contents"" src=""" & Sys.SWServerName & "Temp/" & v_strBannerFile & """>")
        End If

        If Len(Trim(v_strMainFile)) > 0 Then
            Sys.WebParent.Response.Write("  <frame name=""main2"" scrolling=""yes"" src=""" & Sys.SWServerName & "temp/" & v_strMainFile & """>")
        End If

        ' The grid column is v_lngGridWidth pixels wide, and its links target the frame named
        ' main, which shows the detail page.
        If Len(v_strGridFile) > 0 Then
            Sys.WebParent.Response.Write("  <frameset cols=""" & v_lngGridWidth & ",*"">")
            Sys.WebParent.Response.Write("    <frame name=""contents"" target=""main"" scrolling=""auto"" src=""" & Sys.SWServerName & "Temp/" & v_strGridFile & """>")
            If Len(v_strDetailfile2) > 0 Then

                ' A second detail page splits the right side into two rows named main and main1;
                ' the lower row is 50% and the upper takes the rest.
                Sys.WebParent.Response.Write("    <frameset rows=""*,50%"">")
                Sys.WebParent.Response.Write("      <frame name=""main"" scrolling=""yes"" src=""" & Sys.SWServerName & "Temp/" & v_strDetailFile & """>")
                Sys.WebParent.Response.Write("      <frame name=""main1"" scrolling=""yes"" src=""" & Sys.SWServerName & "Temp/" & v_strDetailfile2 & """>")
                Sys.WebParent.Response.Write("    </frameset>")
            Else
                Sys.WebParent.Response.Write("    <frame name=""main"" scrolling=""yes"" src=""" & Sys.SWServerName & "Temp/" & v_strDetailFile & """>")
            End If


            Sys.WebParent.Response.Write("  </frameset>")
        ElseIf Len(Trim(v_strDetailFile)) > 0 And (Len(Trim(v_strBannerFile)) > 0 Or Len(Trim(v_strMainFile)) > 0) Then
            Sys.WebParent.Response.Write("    <frame name=""main"" scrolling=""yes"" src=""" & Sys.SWServerName & "Temp/" & v_strDetailFile & """>")
        End If

        ' The single closing frameset written after this ends the outer set opened above.
        Sys.WebParent.Response.Write("  <noframes>")
        Sys.WebParent.Response.Write("  <body>")
        Sys.WebParent.Response.Write("  <p>This page uses frames, but your browser doesn't support them.</p>")
        Sys.WebParent.Response.Write("  </body>")
        Sys.WebParent.Response.Write("  </noframes>")
        Sys.WebParent.Response.Write("</frameset>")
        Sys.WebParent.Response.Write("</html>")

    End Sub

    ''' <summary>
    ''' Shows an error screen made of a banner page and a detail page, framed together by
    ''' SendMainFrame.
    ''' </summary>
    Sub MyMsgBox(ByRef Sys As clsSystem,
                ByVal v_strErrors As String,
                Optional ByVal v_blnErrorMsg As Boolean = True)

        '----------------------------------------------------------------------------
        ' purpose: send the header portion of a page that contains error messages
        '----------------------------------------------------------------------------

        Dim v_intBannerHeight As Integer
        Dim v_Header As New clsPL

        ' The BN file's name is captured before v_Header is replaced, because SendMainFrame needs
        ' it afterwards.
        v_Header.OpenFile(Sys, "BN", "")
        Dim v_strBannerFile As String = v_Header.FileName

        ' put out the banner html
        v_intBannerHeight = SendBanner(Sys, v_Header)

        v_Header.CloseFile()

        ' put detail page contents
        v_Header = New clsPL
        ' A fresh clsPL opened with the prefix DT holds the detail page.
        v_Header.OpenFile(Sys, "DT", "")
        Dim v_strDetailFile As String = v_Header.FileName

        v_Header.PrintLine("<html>")
        v_Header.PrintLine("<BODY background=""" & Sys.SWServerName & "Images/Tile2.bmp"">")

        ' When v_blnErrorMsg is False, only v_strErrors is shown, without the red notice above it.
        If v_blnErrorMsg Then
            v_Header.PrintLine("<p><font color=""#FF0000"">Errors Were Generated!<br>")
            v_Header.PrintLine("Please Read and Correct!<br>")
            v_Header.PrintLine("Press the &quot;Back&quot; To Correct!</font></p>")
        End If

        ' display specific error contained in v_strError
        v_Header.PrintLine(v_strErrors)

        v_Header.PrintLine("</BODY>")
        v_Header.PrintLine("</HTML>")

        v_Header.PrintLine("</body>")
        v_Header.PrintLine("</html>")
        v_Header.CloseFile()

        ' No grid or main file is passed, so the frameset is the banner-height row over the detail
        ' row.
        SendMainFrame(Sys, "Error Screen", v_strBannerFile, v_intBannerHeight, v_strDetailFile)

    End Sub

    ''' <summary>
    ''' Uses the same two-page layout as MyMsgBox. The message is centred in red, with an optional
    ''' image button.
    ''' </summary>
    Public Sub ContinueBox(ByRef Sys As clsSystem,
                          ByVal v_strMsg As String,
                          Optional ByVal v_blnShowContinue As Boolean = True,
                          Optional ByVal v_strAction As String = "")

        'Used to stop the process flow and present a NEXT button to press to continue

        Dim v_intBannerHeight As Integer
        Dim v_Header As New clsPL

        v_Header.OpenFile(Sys, "BN", "")
        Dim v_strBannerFile As String = v_Header.FileName

        ' put out the banner html
        v_intBannerHeight = SendBanner(Sys, v_Header)

        v_Header.CloseFile()

        ' put detail page contents
        v_Header = New clsPL
        v_Header.OpenFile(Sys, "DT", "")
        Dim v_strDetailFile As String = v_Header.FileName

        v_Header.PrintLine("<html>")
        v_Header.PrintLine("<BODY background=""" & Sys.SWServerName & "Images/Tile2.bmp"">")
        v_Header.PrintLine("<p align=""center""><font color=""#FF0000"">")
        v_Header.PrintLine(v_strMsg & "<br>")
        v_Header.PrintLine("</font></p>")

        If v_blnShowContinue Then
            ' target _top makes the posted page replace the whole frameset. An empty v_strAction
            ' posts to the detail page's own URL.
            v_Header.PrintLine("<form method=""POST"" action=""" & v_strAction & """ target=""_top"">")
            v_Header.PrintLine("<p align=""center"">")
            v_Header.PrintLine("<input border=""0"" src=""" & Sys.SWServerName & "Images/NEXT.gif"" name=""cmdNext"" width=""62"" height=""23"" type=""image"">")
            v_Header.PrintLine("</p>")
            v_Header.PrintLine("</form>")
        End If

        v_Header.PrintLine("</BODY>")
        v_Header.PrintLine("</HTML>")

        v_Header.PrintLine("</body>")
        v_Header.PrintLine("</html>")
        v_Header.CloseFile()

        SendMainFrame(Sys, "Error Screen", v_strBannerFile, v_intBannerHeight, v_strDetailFile)

    End Sub


    ''' <summary>
    ''' The name is uppercased, the request parameter is read first, and then a stored entry with
    ''' the same name overrides it with its trimmed value. When neither exists, the result is "".
    ''' </summary>
    Public Function GetCgiValue(ByRef Sys As clsSystem, ByVal cgiName As String) As String

        Dim i As Integer

        GetCgiValue = ""

        cgiName = UCase(cgiName)

        If Not IsNothing(Sys.WebParent.Request.Params(cgiName)) Then
            GetCgiValue = Sys.WebParent.Request.Params(cgiName)
        End If

        ' Stored entries win because they are checked last, and the first matching column ends the
        ' search.
        If Not IsNothing(Sys.m_arrCGIValues) Then
            'Loop through each Array Value and determine if request variable exists in that index
            For i = 0 To UBound(Sys.m_arrCGIValues, 2)
                If Sys.m_arrCGIValues(pCGINAME, i) = cgiName Then
                    GetCgiValue = Trim(Sys.m_arrCGIValues(pCGIVALUE, i))
                    Exit For
                End If
            Next

        End If

    End Function

    ''' <summary>
    ''' Updates the value of an existing name or appends a new column. Names are stored uppercased,
    ''' matching the lookup in GetCgiValue.
    ''' </summary>
    Public Sub SetCgiValue(ByRef Sys As clsSystem, ByVal cgiName As String, ByVal v_varValue As Object)

        ' set cgi value
        Dim v_intIndexCgi As Integer

        v_intIndexCgi = 0
        cgiName = UCase(cgiName)

        ' remember highest array index value
        Dim v_intMaxIndex As Integer = -1

        ' check if name already exists
        If Not IsNothing(Sys.m_arrCGIValues) Then
            v_intMaxIndex = UBound(Sys.m_arrCGIValues, 2)
            ' When no name matches, the For loop leaves the index at UBound + 1, which the test
            ' below uses to detect a new name.
            For v_intIndexCgi = 0 To UBound(Sys.m_arrCGIValues, 2)
                If Sys.m_arrCGIValues(pCGINAME, v_intIndexCgi) = cgiName Then
                    Exit For
                End If
            Next
        End If

        ' add a new cgi entry if not found
        If v_intIndexCgi > v_intMaxIndex Then

            If IsNothing(Sys.m_arrCGIValues) Then
                ' ReDim Preserve on a Nothing array creates one column, indexes (0 to 1, 0).
                ReDim Preserve Sys.m_arrCGIValues(1, 0)
                v_intIndexCgi = 0
            Else
                ' Preserve can grow only the last dimension, so entries are columns. For example,
                ' with UBound 2 a new name goes into column 3.
                ReDim Preserve Sys.m_arrCGIValues(1, UBound(Sys.m_arrCGIValues, 2) + 1)
            End If

            ' assign cgi name
            v_intIndexCgi = UBound(Sys.m_arrCGIValues, 2)
            Sys.m_arrCGIValues(pCGINAME, v_intIndexCgi) = cgiName

        End If

        ' assign the value
        Sys.m_arrCGIValues(pCGIVALUE, v_intIndexCgi) = v_varValue

    End Sub

    ''' <summary>
    ''' Appends to Sys.m_strErrors with an HTML break and a carriage return, so messages accumulate
    ''' one per line.
    ''' </summary>
    Sub SendError(ByVal s As String, ByRef Sys As clsSystem)

        ' append error message
        Sys.m_strErrors = Sys.m_strErrors & s & "<br>" & Chr(13)

    End Sub

    ''' <summary>
    ''' Writes s followed by CR LF directly to the response.
    ''' </summary>
    Sub Send(ByRef Sys As clsSystem, ByVal s As String)

        ' send a buffer to the web server
        s = s & Chr(13) & Chr(10)
        Sys.WebParent.Response.Write(s)

    End Sub

    '----------------------------------------------------------------------------
    Function SendBanner(ByRef Sys As clsSystem,
                       ByRef r_objPL As clsPL) As Integer

        ' display the logo and banner file

        'Send the logo first
        r_objPL.PrintLine(Sys.BannerHTML)
        ' Returns Sys.BannerHeight, which callers pass to SendMainFrame as the first row's height.
        SendBanner = Sys.BannerHeight

    End Function

    '----------------------------------------------------------------------------

    Function WriteWhere(ByVal v_strWhereClause As String) As String

        ' Empty input gives "", so callers can append the result unconditionally. EscapeDataString
        ' also escapes & and =, so the clause stays a single value.
        WriteWhere = ""
        'WHERECLAUSE should be the very last parm in the CGI string.  It should always
        'be prepared (modified) to be good for a CGI string.

        If Len(v_strWhereClause) > 0 Then
            'Need to replace spaces with %20 so CGI strings work.  It scans spaces as
            'the end of a CGI string.
            WriteWhere = "&WHERECLAUSE=" & Uri.EscapeDataString(v_strWhereClause)
        End If

    End Function

    ''' <summary>
    ''' Builds a JavaScript function, openLookupDialog, one vbCr-ended line at a time. It opens
    ''' Sys.WebForm in a modal dialog with the caller's Params plus Tab, UDFTab, Activity=SHOWCOMBO
    ''' and UserString. It then puts the returned value into targ and submits the first form when
    ''' sPostBack is 'Y'.
    ''' </summary>
    Public Function SWModalDialogScript(ByRef Sys As clsSystem,
                                              Optional ByVal v_strAddScript As String = "") As String

        'Returns the script to be used in modal dialog

        SWModalDialogScript = ""

        SWModalDialogScript = SWModalDialogScript & "<SCRIPT LANGUAGE=""JavaScript"">" & vbCr
        SWModalDialogScript = SWModalDialogScript & "function openLookupDialog(targ, Params, sFeatures, sPostBack)" & vbCr
        SWModalDialogScript = SWModalDialogScript & "{" & vbCr
        SWModalDialogScript = SWModalDialogScript & "  var retVal; " & vbCr
        ' Values from Sys are fixed into the script text when it is built, while Params and
        ' sFeatures come from the browser-side call.
        SWModalDialogScript = SWModalDialogScript & "  retVal = showModalDialog(""" & Sys.SWServerName & Sys.WebForm & "?"" + Params + ""&Tab=" & Sys.CurrentTab & "&UDFTab=" & Sys.CurrentUDFTab & "&Activity=SHOWCOMBO&UserString=" & Sys.objSecurity.UserString & """, sFeatures);" & vbCr
        SWModalDialogScript = SWModalDialogScript & "  if (retVal == null)  return;" & vbCr
        SWModalDialogScript = SWModalDialogScript & "  targ.value = retVal;" & vbCr
        SWModalDialogScript = SWModalDialogScript & "  if (sPostBack == 'Y') {" & vbCr
        SWModalDialogScript = SWModalDialogScript & "   document.forms[0].submit();}" & vbCr
        ' Extra script goes inside the function body after the postback test, so it runs only when
        ' the dialog returned a value.
        If v_strAddScript.Length > 0 Then
            SWModalDialogScript = SWModalDialogScript & v_strAddScript

        End If
        SWModalDialogScript = SWModalDialogScript & "}" & vbCr
        SWModalDialogScript = SWModalDialogScript & "</SCRIPT>" & vbCr

    End Function

End Module
