''' <summary>
''' Handles every request to this page by preparing a shared system object (request input, database
''' connections, security, licensing values, banner) and then branching on the upper-cased Activity
''' value. GETREPORT and SECURITY are served at once. LOGIN and AUTOSHIP check the posted
''' credentials and then redirect to a WAM activities page or a configured start page, or show the
''' main menu. Every other activity first needs a user string whose timestamp is under 120 minutes
''' old and whose credentials still validate. Only then does it run an optional link removal and the
''' menu, query builder or main record view.
''' </summary>
Public Class ResultsWeb
    Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

    Protected WithEvents Form1 As System.Web.UI.HtmlControls.HtmlForm

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub


    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region


    Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Put user code to initialize the page here
        Dim strPwd As String = ""
        Dim strMessage As String = ""
        Dim strUserID As String = ""
        Dim strDateTime As String = ""
        Dim strActivity As String = ""
        Dim strURL As String = ""
        Dim strChkPwd As String = ""
        Dim strSQL As String
        Dim objSWCustom As New ElriVia.clsSWCustom
        Dim strTemp As String = ""
        Dim lngActivityID As Long = 0
        Dim strEncryptedUserString As String
        Dim strStartPage As String
        Dim blnOwnerOnly As Boolean
        Dim strRecID As String

        ' strStartPage is read once here and used to build the start-page URL. The check before
        ' the redirect reads the setting again.
        strStartPage = System.Configuration.ConfigurationManager.AppSettings.Get("StartPage")
        blnOwnerOnly = False

        Dim objSystem As New CommonSystem.clsSystem

        ' Every later step works through objSystem, so it gets the request, the database
        ' connections and the page identity before any activity is dispatched.
        MainWeb.InitCgi(objSystem, Me)
        ResultsCommon.SetCommonDBConnection(objSystem, objSystem.objCommonDB, objSystem.objRefCommonDB)
        objSystem.WebParent = Me
        objSystem.WebForm = "Results.aspx"

        objSystem.objSecurity = New CommonSystem.clsSecurity
        ' The security object shares the page's regular connection, and that connection is set not
        ' to stay open continuously.
        objSystem.objSecurity.objCommonDB = objSystem.objCommonDB 'use the regular connection here
        objSystem.objCommonDB.ContinuousConnection = False

        ResultsCommon.SetLicensingValues(objSystem)
        ' The query builder is enabled from the LIC_OptionsPack licence value. CBool raises an
        ' error if that value is not boolean or numeric text.
        objSystem.g_blnQueryBuilder = CBool(objSystem.get_Value("LIC_OptionsPack"))
        objSystem.BannerHTML = ResultsCommon.BannerString(objSystem, objSystem.BannerHeight)

        strActivity = UCase(UtilityWeb.GetCgiValue(objSystem, "Activity"))
        ' A blank or whitespace-only Activity becomes NOACT, which falls to Case Else and so needs
        ' a valid user string.
        If Len(Trim(strActivity)) = 0 Then strActivity = "NOACT"

        Select Case strActivity
            Case "GETREPORT" : objSystem.WebParentContext = Me.Context : MainWeb.GetReport(objSystem)
            Case "SECURITY"
                ' A Session=CLEAR query value removes this user's cached email entry before the
                ' login prompt is shown.
                If objSystem.WebParent.Request.QueryString("Session") = "CLEAR" Then Cache.Remove("EmailCache" & objSystem.objSecurity.UserID)

                SecurityHTML.GetUserID(objSystem, "Please Enter your UserID/Password.")
            Case "LOGIN", "AUTOSHIP"
                If SecurityHTML.ValidUser(objSystem, _
                   UtilityWeb.GetCgiValue(objSystem, "TXTUSERID"), _
                   UtilityWeb.GetCgiValue(objSystem, "TXTPASSWORD"), _
                   UtilityWeb.GetCgiValue(objSystem, "TXTNEWPASSWORD"), _
                   strMessage) Then
                    'User ID/Password valid
                    If objSystem.objSecurity.WAM And (Not objSystem.objSecurity.ValroRix) Then
                        ' Users flagged WAM but not ValroRix always go to WAMActivities with
                        ' search hidden. When CFG_DEFAULT2COMPLETED is Y, SEARCH4=N is appended.
                        Session("HideSearch") = "Y"
                        strURL = objSystem.SWServerName & "WAMActivities.aspx?UserString=" & objSystem.objSecurity.UserString
                        If objSystem.get_Value("CFG_DEFAULT2COMPLETED") = "Y" Then    ' Reset Search If Going Back
                            strURL = strURL & "&SEARCH4=N"
                        End If
                        Response.Redirect(strURL)
                    Else
                        ' Example: StartPage "Home.aspx" gives SWServerName &
                        ' "Home.aspx?UserString=...&Activity=NOACT". StartPage "12" gives
                        ' "Results.aspx?TableNumber=12&UserString=...". A value that starts with
                        ' ".aspx" has IndexOf 0 and is treated as a table number.
                        If Not IsNothing(System.Configuration.ConfigurationManager.AppSettings.Get("StartPage")) And Utility.CC(System.Configuration.ConfigurationManager.AppSettings.Get("StartPage")).Length > 0 Then
                            'None WAM Page
                            If strStartPage.IndexOf(".aspx") > 0 Then
                                strURL = objSystem.SWServerName & strStartPage & "?UserString=" & objSystem.objSecurity.UserString & "&Activity=NOACT"
                            Else
                                strURL = objSystem.SWServerName & objSystem.WebForm & "?TableNumber=" & strStartPage & "&UserString=" & objSystem.objSecurity.UserString
                            End If
                            Response.Redirect(strURL)
                        Else
                            ' With no start page configured, any remaining WAM user is redirected
                            ' to WAMActivities. Everyone else gets the main menu on this page.
                            If objSystem.objSecurity.WAM Then
                                strURL = objSystem.SWServerName & "WAMActivities.aspx?UserString=" & objSystem.objSecurity.UserString
                                Response.Redirect(strURL)
                            Else
                                SecurityHTML.DisplayMainMenu(objSystem)
                            End If
                        End If
                    End If
                Else
                    ' A failed login shows the prompt again with the message that ValidUser filled
                    ' in.
                    SecurityHTML.GetUserID(objSystem, strMessage)
                End If
            Case Else
                ' The checks run in this order: the user string must decode, its timestamp must
                ' parse as a date, it must not be older than 120 minutes, and the credentials must
                ' validate again. Example: a stamp of 10:00 checked at 12:01 is earlier than
                ' 10:01, so the user is timed out.
                If Not SecurityHTML.UnFormatUserString(objSystem, strUserID, strChkPwd, strDateTime) Then
                    SecurityHTML.GetUserID(objSystem, "Please Enter your UserID/Password.")

                ElseIf Not IsDate(strDateTime) Then
                    SecurityHTML.GetUserID(objSystem, "You Have Been Timed Out!  Please Enter your UserID/Password.")

                ElseIf CDate(strDateTime) < DateAdd("n", -120, Now) Then
                    SecurityHTML.GetUserID(objSystem, "You Have Been Timed Out!  Please Enter your UserID/Password.")

                ElseIf SecurityHTML.ValidUser(objSystem, strUserID, strChkPwd, "", strMessage) = False Then
                    SecurityHTML.GetUserID(objSystem, "Invalid UserID/Password!  Please Enter your UserID/Password.")

                Else 'Valid userid & password now show form
                    strTemp = UtilityWeb.GetCgiValue(objSystem, "ActType")
                    Select Case strTemp
                        Case "REMOVELINK"
                            ' Only a positive ActivityID runs the update that clears the follow-up
                            ' link.
                            lngActivityID = Utility.NC(UtilityWeb.GetCgiValue(objSystem, "ActivityID"))
                            If lngActivityID > 0 Then
                                strSQL = "UPDATE Results_Activities SET Followup_ActivityID = 0 WHERE ActivityID = " & lngActivityID
                                objSystem.objCommonDB.ExecuteSQL(strSQL)
                            End If
                    End Select
                    Select Case strActivity
                        Case "MENU" : SecurityHTML.DisplayMainMenu(objSystem)
                        Case "QBUILD" : objSWCustom.ShowQueryBuilder(objSystem, objSystem.DBType)
                        Case "ADVSEARCH" : objSWCustom.ShowQueryBuilder(objSystem, objSystem.DBType, True)
                        Case Else
                            ' Leaving the query builder for any other activity drops its redirect
                            ' and title from the session.
                            If Not IsNothing(objSystem.WebParent.Session("QBRedirect")) Then
                                objSystem.WebParent.Session("QBRedirect") = Nothing
                                objSystem.WebParent.Session("QBTitle") = Nothing
                            End If


                            ' blnOwnerOnly starts as False, goes into this call and is then passed
                            ' on to SWMain.
                            objSystem.objSecurity.ValidUser(210, blnOwnerOnly)

                            ' FORMONLY=Y in the request becomes the form-only flag for the main
                            ' view.
                            objSWCustom.SWMain(objSystem, objSystem.DBType, strRecID, strActivity, strSQL, UtilityWeb.GetCgiValue(objSystem, "FORMONLY") = "Y", blnOwnerOnly, False, strEncryptedUserString, False)
                    End Select
                End If

        End Select

    End Sub

End Class
