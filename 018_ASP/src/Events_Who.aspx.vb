' The page asks who is registering for an event and how many guests are coming, then sends the
' visitor on. During Init it reads the event's row using the session event code and applies that
' row's stylesheet and image. A custom text block in the stylesheet can override the default
' captions held in the public fields, which are then copied onto labels and radio buttons. Load
' and the two buttons switch between a single view and a multi-guest view through the session
' state value. The Go handler stores the guest count, then either shows the multi view or
' redirects to login or contact.
Imports System.Web.UI.WebControls

Partial Class Events_Events_Who
    Inherits System.Web.UI.Page

    Public EVENT_WHO_WELCOME As String = "Please Select WHOM will be Registering! (hardcoded)"
    Public EVENT_WHO_RADIONEW As String = ""
    Public EVENT_WHO_RADIOEXISTS As String = ""
    Public EVENT_WHO_IWISH As String = ""
    Public EVENT_WHO_PHONE As String = "555-0100"
    Public EVENT_WHO_EMAIL As String = "support@events.example"
    Public EVENT_WHO_MULTI As String = "Multi User Selection! (hardcoded)"
    Public EVENT_WHO_MULTI_LN1 As String = ""
    Public EVENT_WHO_MULTI_LN2 As String = ""
    Public EVENT_WHO_MULTI_LN3 As String = ""
    Public sys As CommonSystem.clsSystem

    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init

        ' A missing or empty event code falls back to a fixed code, so the event lookup below
        ' always has a value to query.
        If Session("EventCode") = "" Then Session("EventCode") = "DMA-0001"

        sys = New CommonSystem.clsSystem
        ' The database must be set up before SetStyleSheetAndImage, which queries through
        ' sys.objCommonDB.
        InitializeCommonDB()

        ' This must run before the caption assignments below, because it overwrites the public
        ' caption fields they read.
        SetStyleSheetAndImage()
        LoadMyControls()
        EVENT_WHO_PHONE = EVENT_WHO_PHONE
        EVENT_WHO_EMAIL = EVENT_WHO_EMAIL
        ' The welcome text is always applied; the other captions are applied only when non-empty,
        ' so the markup's own text stays when nothing overrides it.
        CType(FindControl("lblWelcome"), Label).Text = EVENT_WHO_WELCOME
        If EVENT_WHO_IWISH <> "" Then CType(FindControl("lblIWish"), Label).Text = EVENT_WHO_IWISH
        If EVENT_WHO_RADIONEW <> "" Then CType(FindControl("rdNew"), RadioButton).Text = EVENT_WHO_RADIONEW
        If EVENT_WHO_RADIOEXISTS <> "" Then CType(FindControl("rdExists"), RadioButton).Text = EVENT_WHO_RADIOEXISTS
        If EVENT_WHO_MULTI <> "" Then CType(FindControl("lblMulti"), Label).Text = EVENT_WHO_MULTI
        If EVENT_WHO_MULTI_LN1 <> "" Then CType(FindControl("lblWhoMultiLn1"), Label).Text = EVENT_WHO_MULTI_LN1
        If EVENT_WHO_MULTI_LN2 <> "" Then CType(FindControl("lblWhoMultiLn2"), Label).Text = EVENT_WHO_MULTI_LN2
        If EVENT_WHO_MULTI_LN3 <> "" Then CType(FindControl("lblWhoMultiLn3"), Label).Text = EVENT_WHO_MULTI_LN3
    End Sub


    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        StateIsMultiOrNot()
    End Sub

    Sub StateIsMultiOrNot()
        ' Every row is toggled by the same test. Load runs before click handlers on a postback, so
        ' handlers that change the state call this again to refresh the view.
        CType(FindControl("trWhoMulti"), System.Web.UI.HtmlControls.HtmlTableRow).Visible = (Session("State") = "MULTI")
        CType(FindControl("lblMulti"), System.Web.UI.WebControls.Label).Visible = (Session("State") = "MULTI")
        CType(FindControl("lblWelcome"), System.Web.UI.WebControls.Label).Visible = Not (Session("State") = "MULTI")
        CType(FindControl("trWhoRadio"), System.Web.UI.HtmlControls.HtmlTableRow).Visible = Not (Session("State") = "MULTI")
        CType(FindControl("trWhoIWish"), System.Web.UI.HtmlControls.HtmlTableRow).Visible = Not (Session("State") = "MULTI")
        CType(FindControl("trWhoGuests"), System.Web.UI.HtmlControls.HtmlTableRow).Visible = Not (Session("State") = "MULTI")
    End Sub

    Protected Sub CmdGo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdGo.Click, cmdGo2.Click
        Dim sWho As String = ""
        Dim sPage As String = ""
        Dim iNoOfGuests As Integer = 0

        iNoOfGuests = SetWhoRegistered()
        ' Zero, negative or unparsable input counts as one guest.
        If iNoOfGuests < 1 Then iNoOfGuests = 1
        Session("NoOfGuests") = Trim(iNoOfGuests)
        Session("GuestNo") = 1

        ' With several guests, the first click only switches to the multi view and stays on the
        ' page. A later click, once the state is MULTI, falls through to a redirect. For example,
        ' 3 guests shows the multi rows first and redirects on the next click.
        If iNoOfGuests > 1 And Session("STATE") <> "MULTI" Then
            Session("STATE") = "MULTI"
            StateIsMultiOrNot()
        ElseIf rdExists.Checked Then
            sPage = "Events_Login.aspx"
        Else
            sPage = "Events_Contact.aspx"
        End If

        ' sPage stays empty only in the multi-switch branch, so no redirect happens there.
        If sPage <> "" Then Response.Redirect(sPage)

    End Sub

    Protected Sub cmdMultiGoBack_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdMultiGoBack.Click
        ' Clearing the state makes the comparison in StateIsMultiOrNot false, which restores the
        ' single-registrant rows.
        Session("STATE") = ""
        StateIsMultiOrNot()

    End Sub

    Sub InitializeCommonDB()
        ResultsCommon.SetCommonDBConnection(Me.sys, Me.sys.objCommonDB, Me.sys.objRefCommonDB, False)
        Me.sys.WebParent = Me
        Me.sys.g_blnQueryBuilder = Me.sys.LIC_OptionsPack
        Me.sys.objSecurity = New CommonSystem.clsSecurity
        ' The security object is given the same database object that sys holds after the
        ' connection has been set up above.
        Me.sys.objSecurity.objCommonDB = Me.sys.objCommonDB
        Me.sys.objCommonDB.ContinuousConnection = False

    End Sub

    Sub LoadMyControls()
        ' A missing count, or one of zero or less, is stored as 1 before the text box shows it.
        If Session("NoOfGuests") <= 1 Then Session("NoOfGuests") = 1
        txtTotalGuests.Text = CStr(Session("NoOfGuests"))
    End Sub


    Sub SetStyleSheetAndImage()
        Dim objDataSet As System.Data.DataSet = Nothing
        Dim sSQL As String
        Dim sFinalStyle As String
        Dim sFinalImage As String
        Dim sFinalText As String
        Dim sValue As String

        ' Single quotes in the event code are doubled so that the value stays inside the SQL
        ' string literal.
        sSQL = "Select * from Results_ERP_Events where EventCode = '" & Replace(CStr(Session("EventCode")), "'", "''") & "'"
        sys.objCommonDB.OpenDataSet(sSQL, objDataSet, "hi")

        ' With no matching event, the stylesheet link is blanked and no image or caption overrides
        ' are applied.
        If objDataSet.Tables(0).Rows.Count = 0 Then
            CType(Me.FindControl("FinalStyle"), System.Web.UI.HtmlControls.HtmlLink).Href = ""
            'make it generic!  no Style sheet!
        Else
            sFinalStyle = Events_Utility.NullB(objDataSet.Tables(0).Rows(0).Item("CSSFileName"))
            If sFinalStyle <> "" Then
                ' A bare file name such as "blue.css" becomes "../Events/StyleSheets/blue.css". A
                ' value containing a backslash or slash is used as given.
                If InStr(sFinalStyle, "\") = 0 And InStr(sFinalStyle, "/") = 0 Then sFinalStyle = "../Events/StyleSheets/" & sFinalStyle
            End If
            CType(Me.FindControl("FinalStyle"), System.Web.UI.HtmlControls.HtmlLink).Href = sFinalStyle

            sFinalImage = Trim(Events_Utility.NullB(objDataSet.Tables(0).Rows(0).Item("WhoImageFileName")))
            If sFinalImage <> "" Then
                ' Only a backslash keeps the value as given, so a name such as "a/b.png" still
                ' gets the images prefix.
                If InStr(sFinalImage, "\") = 0 Then sFinalImage = "~/Events/Images/" & sFinalImage
            End If

            If sFinalImage <> "" Then
                CType(Me.FindControl("imgEventSelect"), System.Web.UI.WebControls.Image).ImageUrl = sFinalImage
            End If

            ' The custom text is read from the resolved stylesheet path. Each caption key below is
            ' looked up with vbCrLf as its end marker, and only non-empty results replace a
            ' default.
            sFinalText = Events_Utility.GetCustomTextFromCSS(sFinalStyle, ".WhoCustomText")
            If sFinalText <> "" Then
                sValue = Trim(Events_Utility.TextBetween(sFinalText, "lblWelcome:", vbCrLf, False))
                If sValue <> "" Then EVENT_WHO_WELCOME = sValue
                sValue = Trim(Events_Utility.TextBetween(sFinalText, "lblSupportEMail:", vbCrLf, False))
                If sValue <> "" Then EVENT_WHO_EMAIL = sValue
                sValue = Trim(Events_Utility.TextBetween(sFinalText, "lblSupportPhone:", vbCrLf, False))
                If sValue <> "" Then Me.EVENT_WHO_PHONE = sValue

                sValue = Trim(Events_Utility.TextBetween(sFinalText, "lblMultiHeader:", vbCrLf, False))
                If sValue <> "" Then Me.EVENT_WHO_MULTI = sValue
                sValue = Trim(Events_Utility.TextBetween(sFinalText, "lblMultiLine1:", vbCrLf, False))
                If sValue <> "" Then Me.EVENT_WHO_MULTI_LN1 = sValue
                sValue = Trim(Events_Utility.TextBetween(sFinalText, "lblMultiLine2:", vbCrLf, False))
                If sValue <> "" Then Me.EVENT_WHO_MULTI_LN2 = sValue
                sValue = Trim(Events_Utility.TextBetween(sFinalText, "lblMultiLine3:", vbCrLf, False))
                If sValue <> "" Then Me.EVENT_WHO_MULTI_LN3 = sValue

                sValue = Trim(Events_Utility.TextBetween(sFinalText, "lblIWish:", vbCrLf, False))
                If sValue <> "" Then Me.EVENT_WHO_IWISH = sValue
                sValue = Trim(Events_Utility.TextBetween(sFinalText, "radioNew:", vbCrLf, False))
                If sValue <> "" Then Me.EVENT_WHO_RADIONEW = sValue
                sValue = Trim(Events_Utility.TextBetween(sFinalText, "radioExists:", vbCrLf, False))
                If sValue <> "" Then Me.EVENT_WHO_RADIOEXISTS = sValue
            End If

        End If


    End Sub

    Function SetWhoRegistered() As Integer
        Dim sPage As String = ""
        Dim sWhoRegistered As String = ""

        Dim rdWhoNew As System.Web.UI.WebControls.RadioButton = CType(Me.FindControl("radioNew"), System.Web.UI.WebControls.RadioButton)

        ' Val reads only the leading number, so "3 guests" gives 3, "1,000" gives 1 and "abc"
        ' gives 0.
        Dim dGuests As Double = Val(CType(Me.FindControl("txtTotalGuests"), System.Web.UI.WebControls.TextBox).Text)
        ' A value outside the Integer range becomes 0, which the caller then raises to 1.
        If dGuests > Integer.MaxValue Or dGuests < Integer.MinValue Then dGuests = 0
        ' Assigning the Double to the Integer result rounds it, so "2.6" gives 3.
        SetWhoRegistered = dGuests

    End Function

End Class
