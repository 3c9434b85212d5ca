' Lists the events whose registration window includes today, gets one event code from a radio
' choice or the query string, stores it in Session("EventCode") and redirects to Events_Who.aspx.
' Page_Init does the work in a fixed order: it resets payment session values, creates the shared
' sys object and its database connection, applies style sheet, image and custom label text from
' the settings table, builds one radio row per open event, then redirects at once when only one
' event is open or the query string names one. Otherwise the user's Select click runs the same
' redirect path. Page_Load only shows a passed-in message on the first request.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Collections.Specialized
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports CommonSystem
Imports System.Web.HttpServerUtility

#Region "Events_Selection"
Public Class Events_Events_Selection
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    Protected WithEvents FinalStyle As HtmlLink
    Protected WithEvents Head1 As HtmlHead
    Protected WithEvents imgEventSelect As Image
    Protected WithEvents lblWelcome As Label
    Protected WithEvents lblEventHeader As Label
    Protected WithEvents TableRow1 As TableRow
    Protected WithEvents tblEventList As Table
    Protected WithEvents lblMsg As Label
    Protected WithEvents CmdSelect As Button
    Protected WithEvents CmdCancel As Button
    Protected WithEvents cmdTest As Button
    Protected WithEvents txtSQL As TextBox
    Protected WithEvents MailTo As HtmlAnchor
    Protected WithEvents divAside As HtmlGenericControl
    Protected WithEvents Div1 As HtmlGenericControl
    Protected WithEvents form1 As HtmlForm

    '==== Modify "EventSelect" Section ===
    '==== Once selected an ======================
    Public EVENT_SELECTION_WELCOME As String = "Hi DORLEDEX Event Selecting Thingy!"
    ''' <summary>
    ''' These defaults, and the welcome text above, can be replaced by SetStyleSheetAndImage from
    ''' the custom text block in the configured style sheet.
    ''' </summary>
    Public EVENT_SELECTION_HEADER As String = "Select your event"
    Public EVENT_SELECTION_PHONE As String = "555-010-0100"
    Public EVENT_SELECTION_EMAIL As String = "support@registration.example"

    ''' <summary>
    ''' Created anew in every Page_Init and used by all the data-access methods below, so
    ''' InitializeCommonDB must run before any of them.
    ''' </summary>
    Public sys As CommonSystem.clsSystem


    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init

        'for testing purposes so as not to burden the system we'll reset
        Session("DiscountAmount") = 0
        Session("PromoCode") = ""
        Session("PaymentID") = 0

        '11-1-14
        sys = New clsSystem

        '============init new common DB========================
        InitializeCommonDB()

        ' Must run after InitializeCommonDB and before the label texts are assigned below, because
        ' it may overwrite the EVENT_SELECTION_* values they use.
        SetStyleSheetAndImage()

        'load it all up
        Dim intN As Integer
        ' intN is the number of open events; a value of 1 means there is nothing to choose.
        intN = LoadMyControls()

        EVENT_SELECTION_PHONE = EVENT_SELECTION_PHONE
        EVENT_SELECTION_EMAIL = EVENT_SELECTION_EMAIL
        CType(FindControl("lblWelcome"), Label).Text = EVENT_SELECTION_WELCOME
        CType(FindControl("lblEventHeader"), Label).Text = EVENT_SELECTION_HEADER

        Dim qs As NameValueCollection
        qs = Request.QueryString
        Dim strEvent As String = ""
        ' The key name is ignored, except msg. Any other query string value counts as the event code, and when there
        ' are several, the last key's value wins.
        For Each strKey As String In qs.AllKeys
            If String.Compare(strKey, "msg", True) <> 0 Then strEvent = qs.Item(strKey)
        Next
        '08-17-2014  'if none, default to our entry
        If intN = 1 Or strEvent <> "" Then
            ' With one open event and no query string, the empty code makes SetSelectedEvent read
            ' the first radio, which LoadMyControls checked by default. With a query value such as
            ' ?ev=ABC, "ABC" is stored as is, even if it is not among the listed events.
            StartSelectedEvent(strEvent)
        End If

    End Sub

    Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If IsPostBack = False Then
            'reset session
            Session.Abandon()

            'message from previous was thrown
            If Len(Trim(Request.QueryString("msg"))) > 0 Then
                ' Encoded so any markup in the query string is shown as plain text.
                lblMsg.Text = Server.HtmlEncode(Trim(Request.QueryString("msg")))
                lblMsg.ForeColor = Drawing.Color.Red
            End If
        End If
    End Sub


    ''' <summary>
    ''' Connects sys.objCommonDB through ResultsCommon and gives the new security object the same
    ''' database object, so both work on one connection setup.
    ''' </summary>
    Sub InitializeCommonDB()

        '8-7-12

        '7-7-2015
        ResultsCommon.SetCommonDBConnection(sys, sys.objCommonDB, sys.objRefCommonDB, False)

        '7-30-2015
        sys.WebParent = Me
        'this line will stop showing the auto question builder
        sys.g_blnQueryBuilder = sys.LIC_OptionsPack

        sys.objSecurity = New clsSecurity
        sys.objSecurity.objCommonDB = sys.objCommonDB   ' CommonDB
        sys.objCommonDB.ContinuousConnection = False


    End Sub


    ''' <summary>
    ''' Runs in Page_Init on every request, including postbacks, so the dynamic radios exist before
    ''' ASP.NET loads posted data and can restore which one was checked. Returns the number of open
    ''' events, or 0 when none match.
    ''' </summary>
    Function LoadMyControls() As Integer
        Dim dsET As DataSet = Nothing
        Dim strSQL As String
        Dim intRows As Integer = 0

        'need to dynamically build radiobuttons
        strSQL = "Select * from Results_ERP_Events where "
        ' Both bounds are inclusive, and the date is formatted year-month-day so the comparison
        ' also works when the columns hold text in that format.
        strSQL = strSQL & "RegistrationOpens <= '" & Format(Now, "yyyy-MM-dd") & "' AND "
        strSQL = strSQL & "RegistrationCloses >= '" & Format(Now, "yyyy-MM-dd") & "' "
        sys.objCommonDB.OpenDataSet(strSQL, dsET, "hi")
        If dsET.Tables(0).Rows.Count = 0 Then
            'nuthin
        Else
            'set up radios
            'loop thru events and create array radios
            Dim i As Integer

            Dim tblEvent As Table
            tblEvent = CType(Page.FindControl("tblEventList"), Table)
            ' Row 0 comes from the markup and is hidden, so event i is placed in table row i + 1.
            tblEvent.Rows(0).Visible = False
            intRows = dsET.Tables(0).Rows.Count
            For i = 0 To dsET.Tables(0).Rows.Count - 1

                Dim rb As New RadioButton
                Dim tcRadio As New TableCell
                Dim tr As New TableRow
                Dim tcText1 As New TableCell
                Dim tcText2 As New TableCell
                Dim tcText3 As New TableCell

                ' IDs run rbut1, rbut2, ... so that rbutN sits in table row N, which
                ' SetSelectedEvent depends on.
                rb.ID = "rbut" & Trim(CStr(i + 1))
                rb.GroupName = "EventSel"
                rb.ViewStateMode = ViewStateMode.Enabled
                rb.EnableViewState = True
                ' The first event is preselected so a plain Select click always has a choice.
                rb.Checked = i = 0

                tcRadio.Text = ""
                tcText1.Text = dsET.Tables(0).Rows(i).Item("ShortDescription")
                tcText2.Text = dsET.Tables(0).Rows(i).Item("EventStartDate")
                tcText3.Text = dsET.Tables(0).Rows(i).Item("EventCode")
                ' The hidden cell is not rendered, but its text stays on the server-side row;
                ' because rows are rebuilt from the database each request, the code read on
                ' postback comes from the database, not the browser.
                tcText3.Visible = False


                'set up the row
                tcRadio.Controls.Add(rb)
                tr.Cells.Add(tcRadio)
                tr.Cells.Add(tcText1)
                tr.Cells.Add(tcText2)
                tr.Cells.Add(tcText3)

                tr.ViewStateMode = ViewStateMode.Enabled
                tr.EnableViewState = True

                tr.CssClass = "selectTableRow"
                tblEvent.Rows.Add(tr)
            Next
        End If

        LoadMyControls = intRows
    End Function

    Protected Sub CmdSelect_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdSelect.Click
        ' An empty code tells SetSelectedEvent to use the checked radio.
        StartSelectedEvent("")

    End Sub

    Sub StartSelectedEvent(ByVal v_strPassedInEventID As String)

        'following code get the rb that is selected
        Dim strEvent As String = "", strNext As String = ""

        'event code will be in session 
        SetSelectedEvent(v_strPassedInEventID)

        strNext = "Events_Who.aspx"


        ' Response.Redirect with its default ends the response, so when this is called from
        ' Page_Init, Page_Load does not run and the stored EventCode is kept.
        Response.Redirect(strNext)

    End Sub

    ''' <summary>
    ''' Reads only the first settings row. A CSS value such as "blue.css" becomes
    ''' "../Events/StyleSheets/blue.css". For the image, only a backslash prevents prefixing, so
    ''' "img/x.png" becomes "~/Events/Images/img/x.png".
    ''' </summary>
    Sub SetStyleSheetAndImage()
        Dim ds As DataSet = Nothing
        Dim strSQL As String
        strSQL = "Select * from Results_ERP_Settings"
        sys.objCommonDB.OpenDataSet(strSQL, ds, "hi")
        If ds.Tables(0).Rows.Count = 0 Then
            '---need style sheet--
            Dim ss As HtmlLink
            ss = CType(Page.FindControl("FinalStyle"), HtmlLink)
            ss.Href = ""
        Else
            Dim cssFile As String, imgFile As String
            Dim strCustomText As String = ""
            cssFile = Events_Utility.NullB(ds.Tables(0).Rows(0)("CSSFileName"))
            ' A bare file name is looked for in the StyleSheets folder. A value containing a
            ' backslash or slash is used as it stands.
            If cssFile <> "" AndAlso InStr(cssFile, "\") = 0 AndAlso InStr(cssFile, "/") = 0 Then
                cssFile = "../Events/StyleSheets/" & cssFile
            End If

            '---need style sheet--
            Dim ss As HtmlLink
            ss = CType(Page.FindControl("FinalStyle"), HtmlLink)
            ss.Href = cssFile

            imgFile = Trim(Events_Utility.NullB(ds.Tables(0).Rows(0)("ImageFileName")))
            If imgFile <> "" AndAlso InStr(imgFile, "\") = 0 Then
                imgFile = "~/Events/Images/" & imgFile
            End If

            If imgFile <> "" Then
                Dim imgEventSelect As Image
                imgEventSelect = CType(Page.FindControl("imgEventSelect"), Image)
                imgEventSelect.ImageUrl = imgFile
            End If

            ' Looks in the style sheet's .SelectCustomText block for lines such as "lblWelcome:
            ' Welcome back" followed by CR LF; the trimmed text replaces the default, and a
            ' missing or blank entry keeps it.
            strCustomText = Events_Utility.GetCustomTextFromCSS(cssFile, ".SelectCustomText")
            If strCustomText <> "" Then
                Dim strFoundCustomText As String = Trim(Events_Utility.TextBetween(strCustomText, "lblWelcome:", Chr(13) & Chr(10), False))
                If strFoundCustomText <> "" Then EVENT_SELECTION_WELCOME = strFoundCustomText
                strFoundCustomText = Trim(Events_Utility.TextBetween(strCustomText, "lblEventHeader:", Chr(13) & Chr(10), False))
                If strFoundCustomText <> "" Then EVENT_SELECTION_HEADER = strFoundCustomText
                strFoundCustomText = Trim(Events_Utility.TextBetween(strCustomText, "lblSupportEMail:", Chr(13) & Chr(10), False))
                If strFoundCustomText <> "" Then EVENT_SELECTION_EMAIL = strFoundCustomText
                strFoundCustomText = Trim(Events_Utility.TextBetween(strCustomText, "lblSupportPhone:", Chr(13) & Chr(10), False))
                If strFoundCustomText <> "" Then EVENT_SELECTION_PHONE = strFoundCustomText
            End If
        End If
    End Sub


    ''' <summary>
    ''' A non-empty passed code is used directly; otherwise the first checked radio gives the event
    ''' code from the hidden cell of its row. If no radio is checked, Session("EventCode") is set to
    ''' an empty string.
    ''' </summary>
    Sub SetSelectedEvent(ByVal v_strPassedInEventID As String)

        'following code get the rb that is selected
        Dim strEvent As String = "", strNext As String = "", i As Integer
        Dim rb As RadioButton
        Dim strEventID As String = ""
        If v_strPassedInEventID = "" Then


            Dim tbl As Table

            tbl = FindControl("tblEventList")
            ' Starting at 1 skips the hidden template row: with three events, Rows.Count is 4 and
            ' i runs 1 to 3, matching rbut1 to rbut3.
            For i = 1 To tbl.Rows.Count - 1

                rb = FindControl("rbut" & Trim(CStr(i)))
                If rb.Checked = True Then
                    strEventID = tbl.Rows(i).Cells(3).Text
                    Exit For
                End If

            Next
        Else
            strEventID = v_strPassedInEventID
        End If


        'if there is no registration event nothing to select so don't bother
        Session("EventCode") = strEventID

    End Sub


End Class

#End Region
