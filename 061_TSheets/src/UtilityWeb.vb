' Builds the HTML shell pages of the web front end. It names and prunes temporary files in the
' server's Temp folder, writes framesets whose frames load those files, and keeps a request-value
' store on the shared system object. MyMsgBox and ContinueBox write a banner file and a detail
' file through clsPL, close them, then call SendMainFrame so the browser loads both by URL.
' GetCgiValue and SetCgiValue share the two-row array Sys.m_arrCGIValues, where stored values
' override request parameters. SWModalDialogScript returns a script block that opens a lookup
' dialog, modal where the browser supports it and emulated with window.open otherwise.
#Region "Imports"
Imports System.Runtime.InteropServices
#End Region

Public Module UtilityWeb

#Region "Variables"
    ''' <summary>
    ''' Sleep takes a Long but the Win32 call takes 32 bits, so the value is masked to its low 32
    ''' bits before conversion: 4294967296 becomes 0, and -1 becomes 4294967295 (0xFFFFFFFF), which
    ''' Win32 Sleep treats as an infinite wait.
    ''' </summary>
    Private Declare Sub NativeSleep Lib "KERNEL32" Alias "Sleep" (ByVal dwMilliseconds As UInteger)
    Public Sub Sleep(ByVal dwMilliseconds As Long)
        NativeSleep(CUInt(dwMilliseconds And &HFFFFFFFFL))
    End Sub
    ''' <summary>
    ''' Row indexes into Sys.m_arrCGIValues: row 0 holds upper-cased names and row 1 their values,
    ''' with one column per entry.
    ''' </summary>
    Private Const pCGINAME As Integer = 0
    Private Const pCGIVALUE As Integer = 1
#End Region

#Region "Functions"
    ' Purpose : Delete Old Temp Files
    Public Function GenerateFileName(ByRef Sys As CommonSystem.clsSystem, ByVal v_strBeg As String, Optional ByVal v_strExt As String = "htm") As String
        ' Removes expired files with this prefix and extension from the Temp folder under
        ' Sys.SWServerPath, then returns a new bare file name, without a path, that no file there
        ' has yet; the caller creates the file itself.
        Dim strFile As String, l_AddFile As String
        Dim l_intTime As Integer
        Dim varTime As Date, varFileTime As String
        ' Both branches keep files for 60 minutes, so a file stamped 61 minutes before now is
        ' deleted and one stamped 59 minutes before now is kept.
        If v_strBeg = "QB" Then
            l_intTime = 60 'Set to 60, must be killed right away
        Else
            l_intTime = 60
        End If
        varTime = Now
        strFile = v_strBeg & "*." & v_strExt

        Dim strTemp As String
        ' Dir with a pattern starts an enumeration that the argument-free Dir() call at the end of
        ' the loop continues, so no other Dir call may run inside this loop.
        strTemp = FileSystem.Dir(Sys.SWServerPath & "Temp\" & strFile, FileAttribute.Normal)
        While Len(strTemp) > 0
            ' Reads characters 3 to 16 as yyyyMMddHHmmss and reshapes them to yyyy-MM-dd HH:mm:ss
            ' for IsDate; this lines up only when the prefix is two characters long.
            varFileTime = (Mid(strTemp, 3, 4) & "-" & Mid(strTemp, 7, 2) & "-" & _
                Mid(strTemp, 9, 2) & " " & Mid(strTemp, 11, 2) & ":" & _
                Mid(strTemp, 13, 2) & ":" & Mid(strTemp, 15, 2))
            If IsDate(varFileTime) Then
                ' The cutoff is taken from varTime, read once before the loop, so every file in
                ' one pass is judged against the same moment.
                If CDate(varFileTime) < DateAdd("n", -l_intTime, varTime) Then
                    ' A file that cannot be deleted, for example one still open, is skipped
                    ' silently; On Error GoTo 0 restores normal error raising right after.
                    On Error Resume Next
                    Kill(Sys.SWServerPath & "Temp\" & strTemp)
                    On Error GoTo 0
                End If
            Else
                'Delete all other files (ie can't find the date)
                On Error Resume Next
                Kill(Sys.SWServerPath & "Temp\" & strTemp)
                On Error GoTo 0
            End If
            strTemp = FileSystem.Dir()
        End While

        ' Add a GUID after date and time so that the name is unique under concurrency
        strFile = v_strBeg & Format(varTime, "yyyyMMddHHmmss") & "_" & (Guid.NewGuid()).ToString & "_0." & v_strExt

        Dim l_intPos As Integer
        ' The new name ends in _0 before the extension. If that file exists, the counter replaces
        ' the character before the first dot, so name_0.htm becomes name_1.htm, then name_2.htm,
        ' until Dir finds no match.
        l_AddFile = 0
        While Len(Dir(Sys.SWServerPath & "Temp\" & strFile, FileAttribute.Normal)) > 0
            l_AddFile = (l_AddFile) + 1
            l_intPos = InStr(strFile, ".")
            strFile = Mid(strFile, 1, l_intPos - 2) & l_AddFile & "." & v_strExt
        End While


        GenerateFileName = strFile
    End Function
    ''' <summary>
    ''' Writes a frameset page straight to the response, and every frame loads a file from the Temp
    ''' folder under Sys.SWServerName, so those files must already be written. Exactly one outer
    ''' frameset is opened, either the single-row one or one of the banner-row ones, and the closing
    ''' tag at the end matches it.
    ''' </summary>
    Public Sub SendMainFrame(ByRef Sys As CommonSystem.clsSystem, ByVal v_strTitle As String, Optional ByVal v_strBannerFile As String = "", Optional ByVal v_intBannerHeight As Integer = 0, Optional ByVal v_strDetailFile As String = "", Optional ByVal v_strGridFile As String = "", Optional ByVal v_lngGridWidth As Long = 0, Optional ByVal v_strMainFile As String = "", Optional ByVal v_strDetailfile2 As String = "")
        Sys.WebParent.Response.Write("<html>")
        Sys.WebParent.Response.Write("<head>")
        Sys.WebParent.Response.Write("<meta http-equiv=""Content-Type"" content=""text/html; charset=windows-1252"">")
        Sys.WebParent.Response.Write("<title>" & System.Web.HttpUtility.HtmlEncode(v_strTitle) & "</title>")
        Sys.WebParent.Response.Write("</head>")
        ' With neither a banner nor a main file, the page is one full-height row. Its detail frame
        ' is written here only when there is no grid, because the grid branch below writes its own
        ' detail frame.
        If Len(Trim(v_strBannerFile)) = 0 And Len(Trim(v_strMainFile)) = 0 Then
            Sys.WebParent.Response.Write("<frameset rows=""*"" framespacing=""0"" border=""1"">")
            If Len(v_strGridFile) = 0 Then
                Sys.WebParent.Response.Write("  <frame name=""main"" scrolling=""yes"" src=""" & Sys.SWServerName & "Temp/" & v_strDetailFile & """>")
            End If
        End If
        ' A main file gives three rows (banner height, remaining space, 90%), and a banner alone
        ' gives two. For example, a banner with a height of 80 and no main file gives rows="80,*".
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
        ' The grid and second detail names are tested without Trim, so a name made only of spaces
        ' still counts as present here, unlike the banner, main and detail names.
        If Len(v_strGridFile) > 0 Then
            Sys.WebParent.Response.Write("  <frameset cols=""" & v_lngGridWidth & ",*"">")
            Sys.WebParent.Response.Write("    <frame name=""contents"" target=""main"" scrolling=""auto"" src=""" & Sys.SWServerName & "Temp/" & v_strGridFile & """>")
            ' A second detail file splits the right-hand column into two rows, with main above
            ' main1.
            If Len(v_strDetailfile2) > 0 Then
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
        ' The noframes fallback sits inside the outer frameset, just before its closing tag.
        Sys.WebParent.Response.Write("  <noframes>")
        Sys.WebParent.Response.Write("  <body>")
        Sys.WebParent.Response.Write("  <p>This page uses frames, but your browser doesn't support them.</p>")
        Sys.WebParent.Response.Write("  </body>")
        Sys.WebParent.Response.Write("  </noframes>")
        Sys.WebParent.Response.Write("</frameset>")
        Sys.WebParent.Response.Write("</html>")
    End Sub
    ''' <summary>
    ''' Shows a message inside the standard banner frameset. The banner file holds Sys.BannerHTML
    ''' and the detail file holds the message, with a red heading when v_blnErrorMsg is True;
    ''' v_strErrors is written as raw HTML, so callers may pass markup.
    ''' </summary>
    Public Sub MyMsgBox(ByRef Sys As CommonSystem.clsSystem, ByVal v_strErrors As String, Optional ByVal v_blnErrorMsg As Boolean = True)
        Dim l_objPlEndUser As clsPL
        Dim l_strBannerFileName As String, l_strMainFileName As String
        Dim l_intBannerHeight As Integer
        l_objPlEndUser = New clsPL
        ' Each file name is read from clsPL while the file is open, and each file is closed before
        ' SendMainFrame writes the frameset that refers to it.
        l_objPlEndUser.OpenFile(Sys, "BN", "")
        l_strBannerFileName = l_objPlEndUser.FileName
        l_intBannerHeight = SendBanner(Sys, l_objPlEndUser)
        l_objPlEndUser.CloseFile()
        l_objPlEndUser = New clsPL
        l_objPlEndUser.OpenFile(Sys, "DT", "")
        l_strMainFileName = l_objPlEndUser.FileName
        l_objPlEndUser.PrintLine("<html>")
        l_objPlEndUser.PrintLine("<BODY background=""" & Sys.SWServerName & "Images/Tile2.bmp"">")
        If v_blnErrorMsg Then
            l_objPlEndUser.PrintLine("<p><font color=""#FF0000"">Errors Were Generated!<br>")
            l_objPlEndUser.PrintLine("Please Read and Correct!<br>")
            l_objPlEndUser.PrintLine("Press the &quot;Back&quot; To Correct!</font></p>")
        End If
        l_objPlEndUser.PrintLine(v_strErrors)
        l_objPlEndUser.PrintLine("</BODY>")
        l_objPlEndUser.PrintLine("</HTML>")
        l_objPlEndUser.PrintLine("</body>")
        l_objPlEndUser.PrintLine("</html>")
        l_objPlEndUser.CloseFile()
        ' The detail file goes in the detail argument, not the main one, so the frameset has two
        ' rows: the banner and a frame named main showing the message.
        SendMainFrame(Sys, "Error Screen", l_strBannerFileName, l_intBannerHeight, l_strMainFileName)
    End Sub
    ''' <summary>
    ''' Uses the same banner and message layout as MyMsgBox, but the message is centred in red and,
    ''' when v_blnShowContinue is True, followed by a Next image button that posts to v_strAction.
    ''' </summary>
    Public Sub ContinueBox(ByRef Sys As CommonSystem.clsSystem, ByVal v_strMsg As String, Optional ByVal v_blnShowContinue As Boolean = True, Optional ByVal v_strAction As String = "")
        Dim l_objPlEndUser As clsPL
        Dim l_strBannerFileName As String, l_strMainFileName As String
        Dim l_intBannerHeight As Integer
        l_objPlEndUser = New clsPL
        l_objPlEndUser.OpenFile(Sys, "BN", "")
        l_strBannerFileName = l_objPlEndUser.FileName
        l_intBannerHeight = SendBanner(Sys, l_objPlEndUser)
        l_objPlEndUser.CloseFile()
        l_objPlEndUser = New clsPL
        l_objPlEndUser.OpenFile(Sys, "DT", "")
        l_strMainFileName = l_objPlEndUser.FileName
        l_objPlEndUser.PrintLine("<html>")
        l_objPlEndUser.PrintLine("<BODY background=""" & Sys.SWServerName & "Images/Tile2.bmp"">")
        l_objPlEndUser.PrintLine("<p align=""center""><font color=""#FF0000"">")
        l_objPlEndUser.PrintLine(v_strMsg & "<br>")
        l_objPlEndUser.PrintLine("</font></p>")
        If v_blnShowContinue Then
            ' Target _top replaces the whole frameset with the result of the post. An empty action
            ' makes the browser post to the URL of the frame document that holds the form.
            l_objPlEndUser.PrintLine("<form method=""POST"" action=""" & System.Web.HttpUtility.HtmlAttributeEncode(v_strAction) & """ target=""_top"">")
            l_objPlEndUser.PrintLine("<p align=""center"">")
            l_objPlEndUser.PrintLine("<input border=""0"" src=""" & Sys.SWServerName & "Images/NEXT.gif"" name=""cmdNext"" width=""62"" height=""23"" type=""image"">")
            l_objPlEndUser.PrintLine("</p>")
            l_objPlEndUser.PrintLine("</form>")
        End If
        l_objPlEndUser.PrintLine("</BODY>")
        l_objPlEndUser.PrintLine("</HTML>")
        l_objPlEndUser.PrintLine("</body>")
        l_objPlEndUser.PrintLine("</html>")
        l_objPlEndUser.CloseFile()
        SendMainFrame(Sys, "Error Screen", l_strBannerFileName, l_intBannerHeight, l_strMainFileName)
    End Sub
    ''' <summary>
    ''' Returns the request parameter of that name, or an empty string when it is absent, but a
    ''' value stored through SetCgiValue takes precedence; only the stored value is trimmed.
    ''' </summary>
    Public Function GetCgiValue(ByRef Sys As CommonSystem.clsSystem, ByVal cgiName As String) As String
        Dim l_intcount As Integer, l_int_loop As Integer
        Dim l_objCGIObject As Object

        GetCgiValue = ""
        ' The name is upper-cased because SetCgiValue stores names upper-cased and the array
        ' lookup below compares exactly.
        cgiName = UCase(cgiName)
        ' Request.Params merges the query string, form fields, cookies and server variables into
        ' one lookup.
        l_objCGIObject = Sys.WebParent.Request.Params.Item(cgiName)
        If Not IsNothing(l_objCGIObject) Then
            GetCgiValue = Sys.WebParent.Request.Params.Item(cgiName)
        End If

        ' The array stays Nothing until the first SetCgiValue call. When it exists, the first
        ' column with a matching name wins.
        If Not IsNothing(Sys.m_arrCGIValues) Then
            l_intcount = UBound(Sys.m_arrCGIValues, 2)
            For l_int_loop = 0 To l_intcount
                If Sys.m_arrCGIValues(pCGINAME, l_int_loop) = cgiName Then
                    GetCgiValue = Trim$(Sys.m_arrCGIValues(pCGIVALUE, l_int_loop))
                    Exit For
                End If
            Next l_int_loop
        End If
    End Function
    ''' <summary>
    ''' Stores a value under an upper-cased name in Sys.m_arrCGIValues, overwriting the first column
    ''' with that name or appending a new column, so later GetCgiValue calls return it ahead of the
    ''' request.
    ''' </summary>
    Public Sub SetCgiValue(ByRef Sys As CommonSystem.clsSystem, ByVal cgiName As String, ByVal v_varValue As Object)
        Dim l_int_loop As Integer
        Dim l_intcount As Integer
        cgiName = UCase(cgiName)
        l_int_loop = 0
        l_intcount = -1
        If Not IsNothing(Sys.m_arrCGIValues) Then
            l_intcount = UBound(Sys.m_arrCGIValues, 2)
            ' If the loop ends without Exit For, For leaves l_int_loop at l_intcount + 1, which
            ' the test below reads as not found. With no array, l_intcount stays -1 and l_int_loop
            ' stays 0, which also reads as not found.
            For l_int_loop = 0 To l_intcount
                If Sys.m_arrCGIValues(pCGINAME, l_int_loop) = cgiName Then
                    Exit For
                End If
            Next l_int_loop
        End If
        If l_int_loop > l_intcount Then
            If IsNothing(Sys.m_arrCGIValues) Then
                ' ReDim Preserve on Nothing creates a 2 by 1 array. Only the last dimension may
                ' grow under Preserve, which is why entries are columns and not rows.
                ReDim Preserve Sys.m_arrCGIValues(1, 0)
                l_int_loop = 0
            Else
                ' For example, with entries in columns 0 to 2, the array grows to UBound 3 and the
                ' new name goes into column 3.
                ReDim Preserve Sys.m_arrCGIValues(1, UBound(Sys.m_arrCGIValues, 2) + 1)
            End If
            l_int_loop = UBound(Sys.m_arrCGIValues, 2)
            Sys.m_arrCGIValues(pCGINAME, l_int_loop) = cgiName
        End If
        ' The value is stored as given and untrimmed; trimming happens only when GetCgiValue reads
        ' it back.
        Sys.m_arrCGIValues(pCGIVALUE, l_int_loop) = v_varValue
    End Sub
    Public Sub SendError(ByVal s As String, ByRef Sys As CommonSystem.clsSystem)
        ' Messages are appended with no separator, so callers must put their own line breaks or
        ' markup between them.
        Sys.m_strErrors = Sys.m_strErrors & s
    End Sub
    Public Sub Send(ByRef Sys As CommonSystem.clsSystem, ByVal s As String)
        'Send an HTML statement to user
        s = s & Chr(13) & Chr(10)
        ' Each call ends its text with CR LF, so consecutive statements land on separate lines of
        ' the response.
        Sys.WebParent.Response.Write(s)
    End Sub
    ''' <summary>
    ''' Writes the banner markup into the caller's open clsPL file and returns Sys.BannerHeight,
    ''' which callers pass to SendMainFrame as the first row height; closing the file stays with the
    ''' caller.
    ''' </summary>
    Public Function SendBanner(ByRef Sys As CommonSystem.clsSystem, ByRef r_objPL As clsPL) As Integer
        r_objPL.PrintLine(Sys.BannerHTML)
        '    changed to integer, new banner doesn't need first frame of 100
        SendBanner = Sys.BannerHeight
    End Function
    'Function to add where filters to navigation bars
    Public Function WriteWhere(ByVal v_strWhereClause As String) As String
        WriteWhere = ""
        ' An empty clause adds nothing; the clause is percent-escaped, with spaces as %20.
        If Len(v_strWhereClause) > 0 Then
            ' The leading & means the result is appended to a query string that already has
            ' parameters; for example, x=1 becomes &WHERECLAUSE=x%3D1.
            WriteWhere = "&WHERECLAUSE=" & Uri.EscapeDataString(v_strWhereClause)
        End If
    End Function
    ''' <summary>
    ''' Returns, without writing it, a script element that defines openLookupDialog(targ, Params,
    ''' sFeatures, sPostBack). The page calls it to open Sys.WebForm with Activity=SHOWCOMBO plus
    ''' the current tab, UDF tab and user string, and the returned value goes into targ.
    ''' </summary>
    Public Function SWModalDialogScript(ByRef Sys As CommonSystem.clsSystem, Optional ByVal v_strAddScript As String = "") As String

        Dim l_strScr As String

        'Script to open lookup dialog
        l_strScr = String.Empty
        l_strScr = l_strScr & "<SCRIPT LANGUAGE=""JavaScript"">"
        ' On this branch, showModalDialog blocks until the dialog closes and returns its value
        ' directly, so no shared state is needed.
        If Sys.IsIE Then
            l_strScr = l_strScr & "function openLookupDialog(targ, Params, sFeatures, sPostBack)"
            l_strScr = l_strScr & "{"
            l_strScr = l_strScr & "  var retVal; "
            l_strScr = l_strScr & "  retVal = showModalDialog(""" & Sys.SWServerName & Sys.WebForm & "?"" + Params + ""&Tab=" & Sys.CurrentTab & "&UDFTab=" & Sys.CurrentUDFTab & "&Activity=SHOWCOMBO&UserString=" & Sys.objSecurity.UserString & """, sFeatures);"
            ' The == null test matches both null and undefined, so either one leaves targ
            ' unchanged and skips the submit.
            l_strScr = l_strScr & "  if (retVal == null)  return;"
            l_strScr = l_strScr & "  targ.value = retVal;"
            l_strScr = l_strScr & "  if (sPostBack == 'Y') {"
            l_strScr = l_strScr & "   document.forms[0].submit();}"
            l_strScr = l_strScr & "}"
        Else
            ' Other browsers get a window.open emulation: openLookupDialog saves the target field
            ' and postback flag in globals, and setPrefs copies dialogRetVal into that field.
            ' dialogRetVal starts null and nothing in this script assigns it; setPrefs tests its
            ' own sPostBack parameter, not the PostBack global.
            l_strScr = l_strScr & "function setPrefs(sPostBack) {" & vbCr
            l_strScr = l_strScr & "  if (dialogRetVal == null)  return;" & vbCr
            l_strScr = l_strScr & "  targfield.value = dialogRetVal;" & vbCr
            l_strScr = l_strScr & "  if (sPostBack == 'Y') {" & vbCr
            l_strScr = l_strScr & "   document.forms[0].submit();}" & vbCr
            l_strScr = l_strScr & "}" & vbCr


            l_strScr = l_strScr & "function openLookupDialog(targ, Params, sFeatures, sPostBack)" & vbCr
            ' Pieces without vbCr are joined directly, which still parses because each one ends in
            ' a brace or a semicolon.
            l_strScr = l_strScr & "{"
            l_strScr = l_strScr & "targfield=targ;" & vbCr
            l_strScr = l_strScr & "PostBack = sPostBack;" & vbCr
            ' WE CANNOT PASS ALONG A VARIABLE BECAUSE THEN WHEN SOMEONE PRESSES BACK AND THEN FORWARD, NECESSARY VARIABLES ARE MISSING
            l_strScr = l_strScr & "  openDGDialog(""" & Sys.SWServerName & Sys.WebForm & "?"" + Params + ""&Tab=" & Sys.CurrentTab & "&UDFTab=" & Sys.CurrentUDFTab & "&Activity=SHOWCOMBO&UserString=" & Sys.objSecurity.UserString & """, 500, 500, setPrefs);" & vbCr
            l_strScr = l_strScr & "}" & vbCr

            l_strScr = l_strScr & ""
            ' dialogWin holds the one dialog's window, size, position and callback, while
            ' dialogRetVal, targfield and PostBack are page globals shared by the functions below.
            l_strScr = l_strScr & "var dialogWin = new Object();" & vbCr
            l_strScr = l_strScr & "var dialogRetVal=null;" & vbCr
            l_strScr = l_strScr & "var targfield;" & vbCr
            l_strScr = l_strScr & "var PostBack;" & vbCr
            l_strScr = l_strScr & ""
            l_strScr = l_strScr & "function openDGDialog(url, width, height, returnFunc) {" & vbCr

            ' A new window opens only when none exists or the last one was closed. Otherwise the
            ' open window is just focused and the new URL is not loaded.
            l_strScr = l_strScr & vbTab & "if (!dialogWin.win || (dialogWin.win && dialogWin.win.closed)) {" & vbCr

            ' returnFunc is only stored; nothing in this script calls dialogWin.returnFunc.
            l_strScr = l_strScr & vbTab & vbTab & "dialogWin.returnFunc = returnFunc;" & vbCr
            l_strScr = l_strScr & vbTab & vbTab & "dialogWin.returnedValue = """";" & vbCr
            l_strScr = l_strScr & vbTab & vbTab & "dialogWin.url = url;" & vbCr
            l_strScr = l_strScr & vbTab & vbTab & "dialogWin.width = width;" & vbCr
            l_strScr = l_strScr & vbTab & vbTab & "dialogWin.height = height;" & vbCr
            l_strScr = l_strScr & vbTab & vbTab & "dialogWin.name = (new Date()).getSeconds().toString();" & vbCr
            ' Centres the window: on a screen 1280 pixels wide, left is (1280 - 500) / 2 = 390.
            l_strScr = l_strScr & vbTab & vbTab & "dialogWin.left = (screen.width - dialogWin.width) / 2;" & vbCr
            l_strScr = l_strScr & vbTab & vbTab & "dialogWin.top = (screen.height - dialogWin.height) / 2;" & vbCr
            l_strScr = l_strScr & vbTab & vbTab & "var attr = ""left="" + dialogWin.left + "",top="" + " & vbCr
            l_strScr = l_strScr & vbTab & vbTab & vbTab & "  dialogWin.top + "",scrollbars=1,resizable=no,width="" + dialogWin.width + " & vbCr
            l_strScr = l_strScr & vbTab & vbTab & vbTab & "  "",height="" + dialogWin.height;" & vbCr
            l_strScr = l_strScr & vbTab & vbTab & "" & vbCr
            l_strScr = l_strScr & vbTab & vbTab & "dialogWin.win=window.open(dialogWin.url, dialogWin.name, attr);" & vbCr
            l_strScr = l_strScr & vbTab & vbTab & "dialogWin.win.focus();" & vbCr

            l_strScr = l_strScr & vbTab & "} else {" & vbCr
            l_strScr = l_strScr & vbTab & vbTab & "dialogWin.win.focus();" & vbCr
            l_strScr = l_strScr & vbTab & "}"
            l_strScr = l_strScr & "}"
            l_strScr = l_strScr & ""
            ' While the dialog is open, deadend refocuses it and returns false, which cancels the
            ' click. Once the dialog is closed, deadend returns undefined and the click proceeds.
            l_strScr = l_strScr & "function deadend() {" & vbCr
            l_strScr = l_strScr & vbTab & "if (dialogWin.win && !dialogWin.win.closed) {" & vbCr
            l_strScr = l_strScr & vbTab & vbTab & "dialogWin.win.focus();" & vbCr
            l_strScr = l_strScr & vbTab & vbTab & "return false;" & vbCr
            l_strScr = l_strScr & vbTab & "}" & vbCr
            l_strScr = l_strScr & "}" & vbCr
            l_strScr = l_strScr & ""
            l_strScr = l_strScr & "var IELinkClicks;" & vbCr
            l_strScr = l_strScr & ""
            ' Disables every form element in every frame and swaps each link's onclick for
            ' deadend, saving the old handlers in IELinkClicks[h][i] for enableForms.
            l_strScr = l_strScr & "function disableForms() {" & vbCr
            l_strScr = l_strScr & vbTab & "IELinkClicks = new Array();" & vbCr
            l_strScr = l_strScr & vbTab & "for (var h = 0; h < frames.length; h++) {" & vbCr
            l_strScr = l_strScr & vbTab & vbTab & "for (var i = 0; i < frames[h].document.forms.length; i++) {" & vbCr
            l_strScr = l_strScr & vbTab & vbTab & vbTab & "for (var j = 0; j < frames[h].document.forms[i].elements.length; j++) {" & vbCr
            l_strScr = l_strScr & vbTab & vbTab & vbTab & vbTab & "frames[h].document.forms[i].elements[j].disabled = true;" & vbCr
            l_strScr = l_strScr & vbTab & vbTab & vbTab & "}" & vbCr
            l_strScr = l_strScr & vbTab & vbTab & "}" & vbCr
            l_strScr = l_strScr & vbTab & vbTab & "IELinkClicks[h] = new Array();" & vbCr
            l_strScr = l_strScr & vbTab & vbTab & "for (i = 0; i < frames[h].document.links.length; i++) {" & vbCr
            l_strScr = l_strScr & vbTab & vbTab & vbTab & "IELinkClicks[h][i] = frames[h].document.links[i].onclick;" & vbCr
            l_strScr = l_strScr & vbTab & vbTab & vbTab & "frames[h].document.links[i].onclick = deadend;" & vbCr
            l_strScr = l_strScr & vbTab & vbTab & "}" & vbCr
            'Modal window only changes focus
            l_strScr = l_strScr & "    frames[h].document.onclick = checkModal;" & vbCr
            l_strScr = l_strScr & vbTab & "}" & vbCr
            l_strScr = l_strScr & "}" & vbCr
            l_strScr = l_strScr & ""
            ' enableForms restores handlers from IELinkClicks, so it must run only after
            ' disableForms has filled that array for the same frames and links.
            l_strScr = l_strScr & "function enableForms() {" & vbCr
            l_strScr = l_strScr & vbTab & "for (var h = 0; h < frames.length; h++) {" & vbCr
            l_strScr = l_strScr & vbTab & vbTab & "for (var i = 0; i < frames[h].document.forms.length; i++) {" & vbCr
            l_strScr = l_strScr & vbTab & vbTab & vbTab & "for (var j = 0; j < frames[h].document.forms[i].elements.length; j++) {" & vbCr
            l_strScr = l_strScr & vbTab & vbTab & vbTab & vbTab & "frames[h].document.forms[i].elements[j].disabled = false;" & vbCr
            l_strScr = l_strScr & vbTab & vbTab & vbTab & "}" & vbCr
            l_strScr = l_strScr & vbTab & vbTab & "}" & vbCr
            l_strScr = l_strScr & vbTab & vbTab & "for (i = 0; i < frames[h].document.links.length; i++) {" & vbCr
            l_strScr = l_strScr & vbTab & vbTab & vbTab & "frames[h].document.links[i].onclick = IELinkClicks[h][i];" & vbCr
            l_strScr = l_strScr & vbTab & vbTab & "}" & vbCr
            l_strScr = l_strScr & vbTab & "}" & vbCr
            l_strScr = l_strScr & "}" & vbCr
            l_strScr = l_strScr & ""
            ' blockEvents and unblockEvents form a pair: the Nav4 branch captures window events,
            ' and otherwise the frame contents are disabled. blockEvents also sends window focus
            ' to checkModal, but unblockEvents clears window.onfocus only in the Nav4 branch.
            l_strScr = l_strScr & "function blockEvents() {" & vbCr
            l_strScr = l_strScr & vbTab & "if (Nav4) {" & vbCr
            l_strScr = l_strScr & vbTab & vbTab & "window.captureEvents(Event.CLICK | Event.MOUSEDOWN | Event.MOUSEUP | Event.FOCUS);" & vbCr
            l_strScr = l_strScr & vbTab & vbTab & "window.onclick = deadend;" & vbCr
            l_strScr = l_strScr & vbTab & "} else {" & vbCr
            l_strScr = l_strScr & vbTab & vbTab & "disableForms();" & vbCr
            l_strScr = l_strScr & vbTab & "}" & vbCr
            l_strScr = l_strScr & vbTab & "window.onfocus = checkModal;" & vbCr
            l_strScr = l_strScr & "}" & vbCr
            l_strScr = l_strScr & "function unblockEvents() {" & vbCr
            l_strScr = l_strScr & vbTab & "if (Nav4) {" & vbCr
            l_strScr = l_strScr & vbTab & vbTab & "window.releaseEvents(Event.CLICK | Event.MOUSEDOWN | Event.MOUSEUP | Event.FOCUS);" & vbCr
            l_strScr = l_strScr & vbTab & vbTab & "window.onclick = null;" & vbCr
            l_strScr = l_strScr & vbTab & vbTab & "window.onfocus = null;" & vbCr
            l_strScr = l_strScr & vbTab & "} else {" & vbCr
            l_strScr = l_strScr & vbTab & vbTab & "enableForms();" & vbCr
            l_strScr = l_strScr & vbTab & "}" & vbCr
            l_strScr = l_strScr & "}" & vbCr
            l_strScr = l_strScr & "function CloseFFNNMe() {" & vbCr
            ' This call expects dialogWin.win to have been set by openDGDialog.
            l_strScr = l_strScr & "dialogWin.win.close();" & vbCr
            l_strScr = l_strScr & "}" & vbCr
            l_strScr = l_strScr & ""
            l_strScr = l_strScr & "function checkModal() {" & vbCr
            'Modal window only changes focus
            l_strScr = l_strScr & vbTab & "setTimeout(""finishChecking()"", 50);" & vbCr
            l_strScr = l_strScr & vbTab & "return true;" & vbCr
            l_strScr = l_strScr & "}" & vbCr
            l_strScr = l_strScr & "" & vbCr
            l_strScr = l_strScr & "function finishChecking() {" & vbCr
            l_strScr = l_strScr & vbTab & "if (dialogWin.win && !dialogWin.win.closed) {" & vbCr
            l_strScr = l_strScr & vbTab & vbTab & "dialogWin.win.focus();" & vbCr
            l_strScr = l_strScr & vbTab & "}" & vbCr
            l_strScr = l_strScr & "}" & vbCr
        End If


        ' Both branches end here, so the returned string is always one complete SCRIPT element.
        l_strScr = l_strScr & "</SCRIPT>" & vbCr

        SWModalDialogScript = l_strScr
    End Function


#End Region

End Module
