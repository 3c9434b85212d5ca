' A Windows Forms window drives the embedded browser WB1 through one of two automated flows,
' chosen in Form1_Load from m_strAutoWhat. For CLOCKINOUT or WHOSWORKING it opens the TSheets web
' app, logs out any earlier session, fills in and submits the login, hides some tabs and then
' shows the browser. Each wait is a loop that keeps calling MyDoEvents while m_tmr ticks scan the
' page body for a marker string. m_strAutoState picks that marker, so it must be set before each
' wait. For values containing OAUTH it opens an authorization page, watches navigations for the
' redirect URI, checks the returned state, exchanges the code for tokens and persists them.
Imports System.Web
Public Class TSheetsWeb
    ''' <summary>
    ''' Holds the outcome of an OAuth redirect. Both tokens start as empty strings, and
    ''' OAthNavigated treats an empty AccessToken as "no token".
    ''' </summary>
    Private Class AccessTokenRedirectionReturnValue
        Private _accessToken As String = ""
        Private _refreshToken As String = ""
        Private _close As Boolean = False

        ReadOnly Property AccessToken As String
            Get
                Return _accessToken
            End Get
        End Property

        ReadOnly Property RefreshToken As String
            Get
                Return _refreshToken
            End Get
        End Property

        Property Close As Boolean
            Get
                Return _close
            End Get
            Set(value As Boolean)
                _close = value
            End Set
        End Property

        ''' <summary>
        ''' A Nothing token leaves both values empty, so a failed exchange shows up as an empty
        ''' AccessToken.
        ''' </summary>
        Public Sub SetTokenValues(ByVal token As Results.TSheets.OAuthToken)
            If token IsNot Nothing Then
                _accessToken = token.access_token
                _refreshToken = token.refresh_token
            End If
        End Sub

    End Class
    Public m_strUserID As String
    Private m_strPassword As String
    Public m_strAutoWhat As String
    Private m_strTSheetURLPart As String = ""
    Private m_strAutoState As String
    Private m_tmr As Timer = New Timer
    Private m_tmrHide As Timer = New Timer
    Private m_strMyBrowserState As String
    Private m_tmrTickCount As Integer
    Private m_tmrTickMax As Integer
    Private m_strRedirectURI As String
    ''' <summary>
    ''' Each form instance gets its own random state. WeveBeenRedirectedGetAccessToken accepts a
    ''' redirect only when the returned "state" matches this value.
    ''' </summary>
    Dim m_strState As String = NewState()
    Private m_strBaseAuthURI As String = "https://rest.tsheets.com/api/v1"
    Private m_strOAuthFor As String

    ''' <summary>
    ''' Sixteen random bytes become 32 uppercase hex characters once BitConverter's dashes are
    ''' removed.
    ''' </summary>
    Private Shared Function NewState() As String
        Dim bytes(15) As Byte
        Using rng As New System.Security.Cryptography.RNGCryptoServiceProvider()
            rng.GetBytes(bytes)
        End Using
        Return BitConverter.ToString(bytes).Replace("-", "")
    End Function

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.HideControls()
        m_tmr.Enabled = False
        m_tmr.Interval = 300
        AddHandler m_tmr.Tick, AddressOf MyTimerTick
        m_tmrHide.Enabled = False
        m_tmrHide.Interval = 300
        AddHandler m_tmrHide.Tick, AddressOf MyTimerHideTick
        ' Turns Nothing into "" so the ToUpper and InStr calls below can run.
        m_strAutoWhat = IIf(m_strAutoWhat Is Nothing, "", m_strAutoWhat)

        If m_strAutoWhat.ToUpper = "CLOCKINOUT" Or m_strAutoWhat.ToUpper = "WHOSWORKING" Then
            Me.m_strPassword = QBIDAO.GetSecUserPassword(Me.m_strUserID, True)
            If String.IsNullOrWhiteSpace(Me.m_strPassword) Then
                Dim tsClass As New clsTSheets
                Me.m_strPassword = tsClass.BlankTSPassword
            End If
            AutoClockWho()
        ElseIf InStr(m_strAutoWhat.ToUpper, "OAUTH") > 0 Then
            ' Keeps whatever comes before OAUTH. "QBOEOAUTH" finds OAUTH at position 5, so Left
            ' takes 4 characters and gives "QBOE". Plain "OAUTH" gives "".
            m_strOAuthFor = Strings.Left(m_strAutoWhat, InStr(m_strAutoWhat.ToUpper, "OAUTH") - 1)
            MyDoEvents()
            Me.lblStatus.Text = "Navigating to Authorizer..."
            MyDoEvents()
            WB1.ScriptErrorsSuppressed = True
            NavigateToOAuth()
        End If
    End Sub

    Private Sub cmdNavToTSheets_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNavToTSheets.Click
        NavToTSheets()
    End Sub
    Public Sub PutInListBox(ByVal v_strTx As String)
        ' Adds a minutes:seconds prefix to each log entry.
        lbx1.Items.Add(Format(Now, "mm:ss ") & v_strTx)
    End Sub
    Public Sub NavToTSheets()
        If m_strTSheetURLPart = "" Then
            Dim tsClass As New clsTSheets
            ' The check below reads m_strTSheetURLPart again, so navigation only happens if that
            ' field is non-empty after this call.
            Dim permissionToProceed As clsTSheets.TSHeetsPermissionType = tsClass.VerfiyPermissionSlip(False, Me, m_strTSheetURLPart)
        End If
        If m_strTSheetURLPart <> "" Then
            Me.PutInListBox("Nav To TS")
            WB1.Navigate("https://" & m_strTSheetURLPart & ".tsheets.com/app/app_v2.php")
            cmdNavToTSheets.Text = "Navigating..."
            If m_strAutoWhat.ToUpper = "NOTHING" Then
                MsgBox("Just sent https... to the web broswer")
            End If
        Else
            MsgBox("Missing URL Part in http://[URL Part].tsheets.com")
        End If
    End Sub
    Private Sub cmdTesting_Click(sender As Object, e As EventArgs) Handles cmdTest.Click
        HideTabsForThisAuto()
    End Sub
    ''' <summary>
    ''' Only CLOCKINOUT and WHOSWORKING map to tabs. Any other mode leaves strTab1 empty and nothing
    ''' is hidden.
    ''' </summary>
    Private Sub HideTabsForThisAuto()
        Dim strTab1 As String = ""
        Dim strTab2 As String = ""
        Select Case m_strAutoWhat.ToUpper
            Case "CLOCKINOUT"
                strTab2 = "Who's Working"
                strTab1 = "Tools"
            Case "WHOSWORKING"
                strTab1 = "Time Card"
                strTab2 = "Tools"
        End Select
        If strTab1 <> "" Then
            HideTabsAndLogoutButton(strTab1, strTab2)
        End If
    End Sub
    Private Sub HideTabsAndLogoutButton(ByVal v_strTab1 As String, ByVal v_strTab2 As String)
        v_strTab1 = v_strTab1.ToUpper
        v_strTab2 = v_strTab2.ToUpper
        Dim hdocLinks As HtmlElementCollection
        Dim doc As HtmlDocument
        Dim link As HtmlElement
        doc = WB1.Document
        hdocLinks = doc.Links

        lbx1.Items.Add("Hiding at " & Format(Now, "hh:mm:ss"))
        For Each link In hdocLinks
            ' Matches on the link's inner HTML in uppercase, so only links whose whole text equals
            ' a tab name are hidden.
            If link.InnerHtml.ToUpper = v_strTab1 Or link.InnerHtml.ToUpper = v_strTab2 Then
                lbx1.Items.Add("HIDING TAB: " & link.InnerHtml)
                link.Style = "display:none"
            ElseIf m_strAutoWhat.ToUpper = "WHOSWORKING" Then
                If link.InnerHtml.ToUpper = "WHO'S WORKING" Then
                    link.InvokeMember("click")
                End If
            End If
        Next

        WB1.Document.GetElementById("tgadget_app_logout_button").Style = "display:none"
    End Sub

    Private Sub cmdClickLoginLink_Click(sender As Object, e As EventArgs) Handles cmdClickLoginLink.Click
        ClickLoginLink()
    End Sub
    Public Function ClickLoginLink() As Boolean
        On Error GoTo MyErrorTrap
        Dim doc As HtmlDocument
        Dim hdocLinks As HtmlElementCollection
        Dim strLink As String
        Dim bln As Boolean
        doc = WB1.Document
        ' From here on, errors inside the loop are skipped, so MyErrorTrap only covers the step
        ' that reads WB1.Document.
        On Error Resume Next
        hdocLinks = doc.Links
        For Each link As HtmlElement In hdocLinks
            ' Links whose markup starts with "<A href" are skipped. Only the other links with the
            ' text LOGIN are clicked.
            strLink = Mid(link.OuterHtml, 1, 7)
            If strLink <> "<A href" Then
                If link.InnerHtml.ToUpper = "LOGIN" Then
                    bln = True
                    link.InvokeMember("click")
                End If
            End If
        Next
        ClickLoginLink = bln
        Exit Function
MyErrorTrap:
        Me.lblStatus.Text = "Waiting for TSheets at " & Format(Now, "hh:mm:ss")
        Me.m_strAutoState = "WaitForTSheetNav"
    End Function
    Public Sub PutInUserNamePW(ByVal v_strUserName As String, ByVal v_strPassword As String)
        Dim x As Integer = 0
        ' Each field is filled only if an element with that id exists, so a page without the form
        ' is left unchanged.
        Dim elUser As HtmlElement = WB1.Document.GetElementById("username")
        If elUser IsNot Nothing Then elUser.InnerText = v_strUserName
        Dim elPassword As HtmlElement = WB1.Document.GetElementById("password")
        If elPassword IsNot Nothing Then elPassword.InnerText = v_strPassword

    End Sub

    Private Sub cmdSubmit_Click(sender As Object, e As EventArgs) Handles cmdSubmit.Click
        ClickSubmit()
    End Sub
    Public Sub ClickSubmit()
        Dim el As HtmlElement
        Dim hec As HtmlElementCollection
        hec = WB1.Document.GetElementsByTagName("input")
        For Each el In hec
            ' Clicks every input whose value attribute is LOGIN, ignoring case.
            If el.GetAttribute("value").ToUpper.Equals("LOGIN") Then
                el.InvokeMember("click")
            End If
        Next el
    End Sub
    Public Sub HideControls()
        WB1.Visible = False
        fraMyControls.Visible = False
        lblStatus.Visible = True
        ' Sizes the form so the browser has the same margin on the right as on the left.
        Me.Width = WB1.Left + WB1.Width + WB1.Left
        Me.lblStatus.Text = "Starting..."
        MyDoEvents()

    End Sub
    Public Sub ShowFinalBrowserControl()
        lblStatus.Visible = False
        Dim intTop As Integer = WB1.Top
        WB1.Top = 0
        ' Moves the browser to the top and grows it by twice the old top. For example, top 40 and
        ' height 500 become top 0 and height 580.
        WB1.Height = WB1.Height + intTop * 2
        MyDoEvents()
        m_strAutoState = "UIIsUp"
        Dim blnShowTheSideControls As Boolean = False
        If blnShowTheSideControls Then
            fraMyControls.Visible = True
            Me.Width = fraMyControls.Left + fraMyControls.Width + 40
        End If
        WB1.Visible = True

    End Sub
    Public Sub AutoClockWho()
        ' Tells MyTimerTick to look for the logout button id. That id appears once the app page is
        ' loaded.
        Me.m_strAutoState = "WaitForTSheetNav"
        lblStatus.Text = "Navigating to TSheets..."
        MyDoEvents()
        NavToTSheets()
        ' The results of the first two waits are ignored. The flow carries on even if they time
        ' out.
        WaitForGadgetInDoc(30)
        PutInListBox("Start completed")
        lblStatus.Text = "Logging out any prior user..."
        MyDoEvents()
        ClickLogout()
        WaitForGadgetInDoc(15)
        PutInListBox("Logout completed")

        lblStatus.Text = "Submitting data..."
        MyDoEvents()
        ClickLoginLink()
        MyDoEvents()
        PutInUserNamePW(Me.m_strUserID, Me.m_strPassword)
        MyDoEvents()
        ClickSubmit()
        MyDoEvents()
        PutInListBox("Login completed")
        ' The logout button showing up after submit is taken as a successful login. Only then does
        ' the flow switch to the "timers running" marker for the final wait.
        If WaitForGadgetInDoc(15) Then
            lblStatus.Text = "Waiting for document to complete..."
            MyDoEvents()
            m_strAutoState = "FinalGadget"
            If WaitForGadgetInDoc(25) Then
                lblStatus.Text = "Preparing window..."
                MyDoEvents()
                HideTabsForThisAuto()
                PutInListBox("Init tabs hidden")
                ShowFinalBrowserControl()
                ' From here on, MyTimerHideTick re-hides the tabs whenever the page body changes
                ' length.
                m_tmrHide.Enabled = True
            Else
                MsgBox("I suspect that the username and password do not match TSheets")
                WB1.Visible = True
                MyDoEvents()
            End If
        Else
            MsgBox("I think the username and password are wrong for TSheets")
            WB1.Visible = True
        End If




    End Sub
    ''' <summary>
    ''' The loop can only end once MyTimerTick raises m_tmrTickCount or sets GadgetInDoc, so it
    ''' relies on the MyDoEvents calls to let the Tick events run. At a 300 ms interval, a limit of
    ''' 15 allows about 16 ticks, roughly 5 seconds.
    ''' </summary>
    Public Function WaitForGadgetInDoc(ByVal v_intTickMax As Integer) As Boolean
        m_strMyBrowserState = ""
        m_tmr.Enabled = True
        m_tmrTickCount = 0
        m_tmrTickMax = v_intTickMax
        While m_strMyBrowserState <> "GadgetInDoc" And m_tmrTickCount <= m_tmrTickMax
            MyDoEvents()
            MyDoEvents()
            MyDoEvents()
        End While
        m_tmr.Enabled = False
        ' True only if the marker was found while the count was still within the limit. With a
        ' limit of 15, a find on tick 16 still returns False.
        WaitForGadgetInDoc = (m_tmrTickCount <= m_tmrTickMax)
    End Function
    Public Sub MyTimerTick()
        m_strMyBrowserState = "unknown"
        On Error GoTo No_Doc_Err
        ' Reading the browser and its body is covered by No_Doc_Err. A missing document or body
        ' still counts as a tick, so the wait keeps moving toward its limit.
        m_strMyBrowserState = WB1.ReadyState.ToString
        Dim strMessage As String
        If WB1.ReadyState = WebBrowserReadyState.Loading Then
            strMessage = "Loading..."
        Else
            strMessage = "State: " & WB1.ReadyState.ToString
        End If
        Dim doc As HtmlDocument = WB1.Document
        Dim strBodyHTML As String = doc.Body.InnerHtml
        On Error GoTo 0
        m_tmrTickCount = m_tmrTickCount + 1
        ' During the FinalGadget phase the marker is the text "timers running". In every other
        ' phase it is the logout button id.
        Dim strWhatToLookFor As String = IIf(m_strAutoState.ToUpper = "FINALGADGET", "timers running", "tgadget_app_logout_button")
        If InStr(strBodyHTML, strWhatToLookFor) = 0 Then
            strMessage = strMessage & " NG " & CStr(m_tmrTickCount)
        Else
            strMessage = "Gadget in doc!"
            m_strMyBrowserState = "GadgetInDoc"
        End If
        Me.PutInListBox(strMessage)
        Exit Sub
No_Doc_Err:
        Me.PutInListBox("TMR No Doc Err")
        m_tmrTickCount = m_tmrTickCount + 1
        Exit Sub
    End Sub

    Private Sub TSheetsWeb_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        m_tmrHide.Enabled = False
        ' Stops both timers so their handlers do not reach into the browser after the form starts
        ' closing.
        m_tmr.Enabled = False
    End Sub
    Private m_intBodyLength As Integer
    Public Sub MyTimerHideTick()
        ' A zero m_intBodyLength means no length has been captured yet. Later ticks compare against
        ' it and hide the tabs again whenever the body length changes.
        If m_intBodyLength = 0 Then
            On Error GoTo Later_Error
            m_intBodyLength = Me.WB1.Document.Body.InnerHtml.Length
            ' Once a length has been captured, the same body length is compared again on this
            ' tick, so the first tick only records it.
            On Error Resume Next
        End If

        On Error GoTo Later_Error

        ' Any change in body length, larger or smaller, triggers another hiding pass. This covers
        ' the web app redrawing its links.
        If m_intBodyLength <> Me.WB1.Document.Body.InnerHtml.Length Then
            m_intBodyLength = Me.WB1.Document.Body.InnerHtml.Length
            On Error Resume Next
            HideTabsForThisAuto()
            Me.PutInListBox("tmrh Doc Len Chg ")
        End If
        Exit Sub
Later_Error:
        Me.PutInListBox("tmrh doc err")
        Exit Sub

    End Sub

    Private Sub cmdTimerOff_Click(sender As Object, e As EventArgs) Handles cmdTimerOff.Click
        m_tmr.Enabled = False
        m_tmrHide.Enabled = False
    End Sub

    Private Sub cmdClickLogout_Click(sender As Object, e As EventArgs) Handles cmdClickLogout.Click
        ClickLogout()
    End Sub
    Public Sub ClickLogout()
        Me.PutInListBox("Logging Out")
        ' The login fields are cleared before the logout click, so an earlier user's entries are
        ' not kept.
        Me.PutInUserNamePW("", "")
        Dim elLogout As HtmlElement = WB1.Document.GetElementById("tgadget_app_logout_button")
        If elLogout IsNot Nothing Then elLogout.InvokeMember("click")
        MyDoEvents()
    End Sub

    Private Sub cmdOAuth1_Click(sender As Object, e As EventArgs) Handles cmdOAuth1.Click
        NavigateToOAuth()
    End Sub
    Public Sub NavigateToOAuth()
        Dim tsClass As New clsTSheets
        m_strRedirectURI = tsClass.ConnectionInfo.RedirectUri
        ' Navigated events are watched until the redirect URI shows up. OAthNavigated then removes
        ' this handler.
        AddHandler Me.WB1.Navigated, AddressOf OAthNavigated
        Dim strURI As String

        ' "QBOE" comes from the prefix taken in Form1_Load. Every other prefix, including none,
        ' uses the authorization URI built from the connection info and m_strState.
        If m_strOAuthFor = "QBOE" Then
            strURI = "https://appcenter.intuit.com/Connect/Begin"
        Else
            strURI = Results.TSheets.RestClient.BuildAuthorizationUri(tsClass.ConnectionInfo, m_strState)
        End If

        Me.WB1.Navigate(strURI)
    End Sub
    Public Sub OAthNavigated(sender As Object, e As WebBrowserNavigatedEventArgs)
        Dim X As Integer
        ' The first navigation event shows the browser, so the user can see the authorization
        ' page.
        If Me.WB1.Visible = False Then
            ShowFinalBrowserControl()
            MyDoEvents()
        End If
        ' A case-insensitive prefix match on the redirect URI marks the return from the
        ' authorization page. The query string is then handed off for parsing.
        If e.Url.AbsoluteUri.ToLower.StartsWith(m_strRedirectURI.ToLower) Then
            ' We've been redirected back. Do not allow any additional navigating
            RemoveHandler Me.WB1.Navigated, AddressOf OAthNavigated

            ' Get auth code from url
            Dim acrrv As AccessTokenRedirectionReturnValue = WeveBeenRedirectedGetAccessToken(e.Url.Query)
            ' Close is only set on failure paths when the mode had a prefix before OAUTH. If there
            ' is neither a Close nor a token, the form stays open with navigation tracking already
            ' removed.
            If acrrv.Close Then
                Me.Close()
            ElseIf acrrv.AccessToken <> "" Then
                Results.TSheets.RestClient.PersistTokens(acrrv.AccessToken, acrrv.RefreshToken)
                MsgBox("Thank you for granting permsission to Results", , "Web Authorization")
                Me.Close()
            End If
        End If
    End Sub
    Private Function WeveBeenRedirectedGetAccessToken(ByVal v_strURLQuery As String) As AccessTokenRedirectionReturnValue
        Dim acrrvReturn As New AccessTokenRedirectionReturnValue

        ' Parse the auth code out of the query
        Dim queryString As Specialized.NameValueCollection = HttpUtility.ParseQueryString(v_strURLQuery)

        ' The code is used only when the returned state equals this instance's m_strState exactly
        ' and a non-blank code is present.
        If (String.Equals(Me.m_strState, queryString("state")) AndAlso _
            Not String.IsNullOrWhiteSpace(queryString("code"))) Then
            If Not String.Equals(queryString("state"), m_strState, StringComparison.Ordinal) Then
                MsgBox("Authorization code state mismatch", CInt(v_strURLQuery))
            End If
            Dim authCode As String = queryString("code")
            Me.WB1.Visible = False
            Me.lblStatus.Text = "Getting access from host..."
            ' Get and save the access token
            acrrvReturn.SetTokenValues(GetAccessTokenFromAuthCode(authCode))
        ElseIf Not String.IsNullOrWhiteSpace(queryString("error")) Then
            ' A cancel or deny description gets a plain message. Any other error shows the raw
            ' query together with the error fields.
            If If(queryString("error_description"), "").StartsWith(CStr("The user canceled")) OrElse _
              If(queryString("error_description"), "").StartsWith(CStr("The user denied")) Then
                MsgBox("You did not give Results permission to use your TSheets data.")
            Else
                MsgBox("Error getting OAuth code " + v_strURLQuery + " 200 " + queryString("error_description") + " " + queryString("error"))
            End If
            ' InStr greater than 1 means some text came before OAUTH, as with "QBOEOAUTH". Plain
            ' "OAUTH" returns 1, so the form is not flagged to close.
            If InStr(m_strAutoWhat.ToUpper, "OAUTH") > 1 Then
                acrrvReturn.Close = True
            End If
        Else
            MsgBox("Unexpected OAuth response:" + v_strURLQuery)
            If InStr(m_strAutoWhat.ToUpper, "OAUTH") > 1 Then
                acrrvReturn.Close = True
            End If
        End If

        Return acrrvReturn
    End Function

    Public Function GetAccessTokenFromAuthCode(ByVal v_strAuthCode As String) As Results.TSheets.OAuthToken
        Dim tsClass As New clsTSheets
        Dim ci As Results.TSheets.ConnectionInfo = tsClass.ConnectionInfo
        Dim auth As Results.TSheets.IOAuth2 = New Results.TSheets.StaticAuthentication("", "")
        Dim restClient As New Results.TSheets.RestClient(ci, auth)

        ' Exchanges the authorization code through RestClient's shared GetAccessToken, using the
        ' connection info from clsTSheets.
        Dim token As Results.TSheets.OAuthToken = Results.TSheets.RestClient.GetAccessToken(v_strAuthCode, ci)

        Return token
    End Function

End Class
