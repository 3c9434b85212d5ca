' Lets a user create, copy, edit and mail-merge an HTML letter held in the database, with a rich
' editor and its toolbars. Page_Init stores the request's table number in Session and adds extra
' buttons to the editor toolbar. Page_Load then copies the request's identifiers into a new
' MailMerge object and, on first load, picks one of three views: a properties form (COPY, NEW,
' EDIT), the plain editor, or a merged view when Merge=Y. On postback it restores the editor and
' saves the text. The click handlers rely on the Sys, MailMerge, LetterID, TableNumber and
' SysRowID values that Page_Load sets, and ASP.NET runs those handlers after Load.
Imports System.Web.UI
Imports CommonDBLayer
Imports Solberix.Components.Web

Public Class SWDocument
    Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

    Protected WithEvents Form1 As System.Web.UI.HtmlControls.HtmlForm
    Protected WithEvents ltlHeader As System.Web.UI.WebControls.Literal
    Protected WithEvents MainMenu As System.Web.UI.WebControls.Literal
    ''' <summary>
    ''' Pintoolbar1 is the page's small toolbar. Page_Load toggles items 1 to 3 of its first group,
    ''' and BuildToolbarEvents emits the client script behind its SAVE and RETURN buttons.
    ''' </summary>
    Protected WithEvents Pintoolbar1 As Solberix.Components.Web.pinToolbar.pinToolbar
    Protected WithEvents tboReturn As Solberix.Components.Web.pinToolbar.Button
    Protected WithEvents tboSave As Solberix.Components.Web.pinToolbar.Button
    Protected WithEvents lblTitle As System.Web.UI.WebControls.Label
    Protected WithEvents lblUser As System.Web.UI.WebControls.Label
    Protected WithEvents lblErrors As System.Web.UI.WebControls.Label
    Protected WithEvents pnlSave As System.Web.UI.WebControls.Panel
    Protected WithEvents txtbDocDesc As System.Web.UI.WebControls.TextBox
    Protected WithEvents RegDocDesc As System.Web.UI.WebControls.RegularExpressionValidator
    Protected WithEvents reqDocDesc As System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents lblWin As System.Web.UI.WebControls.Label
    Protected WithEvents lblWinFileName As System.Web.UI.WebControls.Label
    Protected WithEvents lblCreatedOn As System.Web.UI.WebControls.Label
    Protected WithEvents lblModifiedOn As System.Web.UI.WebControls.Label
    Protected WithEvents ddlUsers As System.Web.UI.WebControls.DropDownList
    Protected WithEvents ddlDocType As System.Web.UI.WebControls.DropDownList
    Protected WithEvents cbTemplate As System.Web.UI.WebControls.CheckBox
    Protected WithEvents cbPrivate As System.Web.UI.WebControls.CheckBox
    Protected WithEvents btnSave As System.Web.UI.WebControls.Button
    Protected WithEvents btnGrid As System.Web.UI.WebControls.Button
    Protected WithEvents btnCancel As System.Web.UI.WebControls.Button
    Protected WithEvents pnlPinedit As System.Web.UI.WebControls.Panel
    Protected WithEvents cbShowTools As System.Web.UI.WebControls.CheckBox
    Protected WithEvents lblLetterName As System.Web.UI.WebControls.Label
    Protected WithEvents tdToolbar As System.Web.UI.HtmlControls.HtmlTableCell
    ''' <summary>
    ''' ToolbarTop's groups are addressed by index. ShowAllTools shows or hides the items of groups
    ''' 0 and 1, and InitializeToolbar appends Print, Fields and custom field buttons to group 2.
    ''' </summary>
    Protected WithEvents ToolbarTop As Solberix.Components.Web.pinToolbar.pinToolbar
    Protected WithEvents mnu17 As Solberix.Components.Web.pinToolbar.MenuButton
    Protected WithEvents lst32 As Solberix.Components.Web.pinToolbar.ListItem
    Protected WithEvents lst33 As Solberix.Components.Web.pinToolbar.ListItem
    Protected WithEvents lst34 As Solberix.Components.Web.pinToolbar.ListItem
    Protected WithEvents tbo1007 As Solberix.Components.Web.pinToolbar.Button
    Protected WithEvents TM As Solberix.Components.Web.pinToolbar.DropDownList
    Protected WithEvents btn16083743812 As Solberix.Components.Web.pinToolbar.Button
    Protected WithEvents btn1314468406 As Solberix.Components.Web.pinToolbar.Button
    Protected WithEvents btn1303866488 As Solberix.Components.Web.pinToolbar.Button
    Protected WithEvents pop1339481142 As Solberix.Components.Web.pinToolbar.PopupButton
    Protected WithEvents btn1426388719 As Solberix.Components.Web.pinToolbar.Button
    Protected WithEvents tbo1012 As Solberix.Components.Web.pinToolbar.Button
    Protected WithEvents tbo1013 As Solberix.Components.Web.pinToolbar.Button
    Protected WithEvents tbo1016 As Solberix.Components.Web.pinToolbar.Button
    Protected WithEvents tbo1017 As Solberix.Components.Web.pinToolbar.Button
    Protected WithEvents tbo1008 As Solberix.Components.Web.pinToolbar.Button
    Protected WithEvents tbo1009 As Solberix.Components.Web.pinToolbar.Button
    Protected WithEvents tbo1010 As Solberix.Components.Web.pinToolbar.Button
    Protected WithEvents tbo1011 As Solberix.Components.Web.pinToolbar.Button
    Protected WithEvents btn1035280531 As Solberix.Components.Web.pinToolbar.Button
    Protected WithEvents tbo1005 As Solberix.Components.Web.pinToolbar.Button
    Protected WithEvents btn572235210 As Solberix.Components.Web.pinToolbar.Button
    Protected WithEvents btn768496715 As Solberix.Components.Web.pinToolbar.Button
    Protected WithEvents btn730445013 As Solberix.Components.Web.pinToolbar.Button
    Protected WithEvents pop134272115 As Solberix.Components.Web.pinToolbar.PopupButton
    Protected WithEvents btn649866887 As Solberix.Components.Web.pinToolbar.Button
    Protected WithEvents tbo1018 As Solberix.Components.Web.pinToolbar.Button
    Protected WithEvents btn1009037523 As Solberix.Components.Web.pinToolbar.Button
    Protected WithEvents btn1608374381 As Solberix.Components.Web.pinToolbar.Button
    Protected WithEvents btn1547169697 As Solberix.Components.Web.pinToolbar.Button
    Protected WithEvents btn1946951753 As Solberix.Components.Web.pinToolbar.Button
    Protected WithEvents btn16083743813 As Solberix.Components.Web.pinToolbar.Button
    Protected WithEvents btn991050889 As Solberix.Components.Web.pinToolbar.Button
    Protected WithEvents btn1594976373 As Solberix.Components.Web.pinToolbar.Button
    Protected WithEvents btn1763477635 As Solberix.Components.Web.pinToolbar.Button
    Protected WithEvents btn1748108179 As Solberix.Components.Web.pinToolbar.Button
    Protected WithEvents btn935538992 As Solberix.Components.Web.pinToolbar.Button
    Protected WithEvents btn213460005 As Solberix.Components.Web.pinToolbar.Button
    Protected WithEvents btn568461419 As Solberix.Components.Web.pinToolbar.Button
    Protected WithEvents btn1083903260 As Solberix.Components.Web.pinToolbar.Button
    Protected WithEvents mnu1305071256 As Solberix.Components.Web.pinToolbar.MenuButton
    Protected WithEvents lst273301603 As Solberix.Components.Web.pinToolbar.ListItem
    Protected WithEvents lst888719145 As Solberix.Components.Web.pinToolbar.ListItem
    Protected WithEvents lst1306144477 As Solberix.Components.Web.pinToolbar.ListItem
    Protected WithEvents lst958402109 As Solberix.Components.Web.pinToolbar.ListItem
    Protected WithEvents btn716385891 As Solberix.Components.Web.pinToolbar.Button
    Protected WithEvents btn675570998 As Solberix.Components.Web.pinToolbar.Button
    Protected WithEvents cmb806826516 As Solberix.Components.Web.pinToolbar.DropDownList
    Protected WithEvents lst66793794 As Solberix.Components.Web.pinToolbar.ListItem
    Protected WithEvents lst926546780 As Solberix.Components.Web.pinToolbar.ListItem
    Protected WithEvents lst965799081 As Solberix.Components.Web.pinToolbar.ListItem
    Protected WithEvents lst721463637 As Solberix.Components.Web.pinToolbar.ListItem
    Protected WithEvents lst1502712021 As Solberix.Components.Web.pinToolbar.ListItem
    Protected WithEvents tbo1014 As Solberix.Components.Web.pinToolbar.Button
    Protected WithEvents tbo1015 As Solberix.Components.Web.pinToolbar.Button
    Protected WithEvents btn581056848 As Solberix.Components.Web.pinToolbar.Button
    Protected WithEvents col38 As Solberix.Components.Web.pinToolbar.ColorButton
    Protected WithEvents col39 As Solberix.Components.Web.pinToolbar.ColorButton
    Protected WithEvents STYLE As Solberix.Components.Web.pinToolbar.DropDownList
    Protected WithEvents lst1 As Solberix.Components.Web.pinToolbar.ListItem
    Protected WithEvents FORMAT As Solberix.Components.Web.pinToolbar.DropDownList
    Protected WithEvents lst663834352 As Solberix.Components.Web.pinToolbar.ListItem
    Protected WithEvents lst3 As Solberix.Components.Web.pinToolbar.ListItem
    Protected WithEvents lst4 As Solberix.Components.Web.pinToolbar.ListItem
    Protected WithEvents lst5 As Solberix.Components.Web.pinToolbar.ListItem
    Protected WithEvents lst6 As Solberix.Components.Web.pinToolbar.ListItem
    Protected WithEvents lst7 As Solberix.Components.Web.pinToolbar.ListItem
    Protected WithEvents lst8 As Solberix.Components.Web.pinToolbar.ListItem
    Protected WithEvents lst1498896576 As Solberix.Components.Web.pinToolbar.ListItem
    Protected WithEvents lst512970238 As Solberix.Components.Web.pinToolbar.ListItem
    Protected WithEvents lst2101664657 As Solberix.Components.Web.pinToolbar.ListItem
    Protected WithEvents lst5280983 As Solberix.Components.Web.pinToolbar.ListItem
    Protected WithEvents FONT As Solberix.Components.Web.pinToolbar.DropDownList
    Protected WithEvents L1 As Solberix.Components.Web.pinToolbar.ListItem
    Protected WithEvents L2 As Solberix.Components.Web.pinToolbar.ListItem
    Protected WithEvents L3 As Solberix.Components.Web.pinToolbar.ListItem
    Protected WithEvents L4 As Solberix.Components.Web.pinToolbar.ListItem
    Protected WithEvents L5 As Solberix.Components.Web.pinToolbar.ListItem
    Protected WithEvents FONTSIZE As Solberix.Components.Web.pinToolbar.DropDownList
    Protected WithEvents lst9 As Solberix.Components.Web.pinToolbar.ListItem
    Protected WithEvents lst10 As Solberix.Components.Web.pinToolbar.ListItem
    Protected WithEvents lst11 As Solberix.Components.Web.pinToolbar.ListItem
    Protected WithEvents lst12 As Solberix.Components.Web.pinToolbar.ListItem
    Protected WithEvents lst13 As Solberix.Components.Web.pinToolbar.ListItem
    Protected WithEvents lst14 As Solberix.Components.Web.pinToolbar.ListItem
    Protected WithEvents lst15 As Solberix.Components.Web.pinToolbar.ListItem
    Protected WithEvents tbo2000 As Solberix.Components.Web.pinToolbar.Button
    Protected WithEvents tbo2001 As Solberix.Components.Web.pinToolbar.Button
    Protected WithEvents tbo2002 As Solberix.Components.Web.pinToolbar.Button
    Protected WithEvents tbo2005 As Solberix.Components.Web.pinToolbar.Button
    Protected WithEvents tbo2006 As Solberix.Components.Web.pinToolbar.Button
    Protected WithEvents tbo2007 As Solberix.Components.Web.pinToolbar.Button
    Protected WithEvents tbo2008 As Solberix.Components.Web.pinToolbar.Button
    Protected WithEvents tbo2009 As Solberix.Components.Web.pinToolbar.Button
    Protected WithEvents tbo2010 As Solberix.Components.Web.pinToolbar.Button
    Protected WithEvents tbo2011 As Solberix.Components.Web.pinToolbar.Button
    Protected WithEvents tbo2012 As Solberix.Components.Web.pinToolbar.Button
    Protected WithEvents tbo2003 As Solberix.Components.Web.pinToolbar.Button
    Protected WithEvents tbo2004 As Solberix.Components.Web.pinToolbar.Button
    ''' <summary>
    ''' Holds the letter's HTML body. Its posted Text is copied into MailMerge.DocText on every
    ''' load, and cmdSave_Click saves it.
    ''' </summary>
    Protected WithEvents editor As Solberix.Components.Web.pinEdit.pinEdit
    Protected WithEvents ToolbarBottom As Solberix.Components.Web.pinToolbar.pinToolbar
    Protected WithEvents chk512199673 As Solberix.Components.Web.pinToolbar.CheckButton
    Protected WithEvents chk1274242189 As Solberix.Components.Web.pinToolbar.CheckButton

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    ''' <summary>
    ''' Runs before Page_Load. The TableNumber saved to Session here is therefore already there for
    ''' InitializeToolbar and for the toolbar and merge calls made in Page_Load.
    ''' </summary>
    Private Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()

        ' SetSys fills Sys for this request. If it fails, the user goes to the login page and no
        ' toolbar buttons are added.
        If Not ResultsCommon.SetSys(CType(Me, Page), Sys) Then
            Response.Redirect("Login.aspx?activity=security")
            Exit Sub
        End If

        ' The session value is replaced only when NC of the request's TableNumber is above zero.
        ' Otherwise Session keeps the table it held from an earlier request.
        If NC(UtilityWeb.GetCgiValue(Sys, "TableNumber")) > 0 Then Session("TableNumber") = NC(UtilityWeb.GetCgiValue(Sys, "TableNumber"))

        ' Called on every request, postback or not, so the Print, Fields and custom field buttons
        ' are rebuilt each time.
        InitializeToolbar()
    End Sub

#End Region
    ''' <summary>
    ''' Created anew in each Page_Load and given Sys. It carries the letter, table and row
    ''' identifiers and the document text that the save and cancel handlers use.
    ''' </summary>
    Public MailMerge As WebActivities.clsMailMerge
    ''' <summary>
    ''' Filled by ResultsCommon.SetSys in both Init and Load. It supplies settings, security, server
    ''' paths and database access to almost every method here.
    ''' </summary>
    Public Sys As CommonSystem.clsSystem

    Private titleControl As System.Web.UI.HtmlControls.HtmlGenericControl
    ''' <summary>
    ''' LetterID, TableNumber and SysRowID are copied from MailMerge in Page_Load after the request
    ''' values are applied. They are then used to load or save the letter and to build the return
    ''' URLs.
    ''' </summary>
    Private LetterID As Long = 0
    Private TableNumber As Long = 0
    Private SysRowID As String = ""

    Protected WithEvents txtTest As System.Web.UI.WebControls.TextBox
    Protected WithEvents lblDocDesc As System.Web.UI.WebControls.Label

    ''' <summary>
    ''' Receives the merge field list that InitializeToolbar loads for the session table.
    ''' </summary>
    Private m_arsSWFields As Arrayset
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim sWinSettings As String

        ' This check also requires a security object. A failure here sends the user to
        ' Results.aspx, whereas the Init check sends them to Login.aspx.
        If Not ResultsCommon.SetSys(CType(Me, Page), Sys) Or (Sys.objSecurity Is Nothing) Then
            Response.Redirect("Results.aspx?activity=security")
            Exit Sub
        End If

        ' Licensing values are set before anything else in the request. ShowAllTools reads
        ' LIC_OptionsPack from Sys later.
        SetLicensingValues(Sys)

        Sys.BannerHTML = BannerString(Sys, Sys.BannerHeight, True)
        Dim Merge As Boolean = False
        ltlHeader.Text = Sys.BannerHTML


        ' The main menu is rendered only when ApplyChildWindowSettings returns False.
        If Not ApplyChildWindowSettings(Sys, False, False) Then
            MainMenu.Text = SOLROTIAMainMenu(Sys, True, "#DBEAF5", "#000080")
        End If


        ' Merge=Y makes a first request show the merged document instead of the properties form or
        ' the plain editor.
        If UtilityWeb.GetCgiValue(Sys, "Merge") = "Y" Then Merge = True
        MailMerge = New WebActivities.clsMailMerge
        MailMerge.Sys = Sys

        MailMerge.Sys.objCommonDB.ContinuousConnection = False
        ' Without this permission, the rest of Page_Load is skipped. No identifiers are read, no
        ' panel is chosen and no toolbar script is emitted.
        If Not MailMerge.Sys.objSecurity.ValidUser(361, False) Then

            Exit Sub
        End If

        lblUser.Text = "Logged in user:  " & MailMerge.Sys.objSecurity.UserID

        ' Each request value overrides the matching MailMerge property only when present; the
        ' numeric ones must also be above zero by NC. Otherwise the value MailMerge already
        ' reports is used, and it is then copied into the page field.
        If NC(UtilityWeb.GetCgiValue(Sys, "TableNumber")) > 0 Then MailMerge.LettersTableNumber = CType(NC(UtilityWeb.GetCgiValue(Sys, "TableNumber")), String)
        TableNumber = NC(MailMerge.LettersTableNumber)

        If Len(UtilityWeb.GetCgiValue(Sys, "SysRowID")) > 0 Then MailMerge.LettersSysRowID = CC(UtilityWeb.GetCgiValue(Sys, "SysRowID"))
        SysRowID = CC(MailMerge.LettersSysRowID)

        If NC(UtilityWeb.GetCgiValue(Sys, "LetterID")) > 0 Then MailMerge.LetterID = CType(NC(UtilityWeb.GetCgiValue(Sys, "LetterID")), String)
        LetterID = CType(MailMerge.LetterID, Long)
        If Len(Trim(UtilityWeb.GetCgiValue(Sys, "ProjectCode"))) > 0 Then MailMerge.LettersProjectCode = Trim(UtilityWeb.GetCgiValue(Sys, "ProjectCode"))

        If Len(Trim(UtilityWeb.GetCgiValue(Sys, "ContactID"))) > 0 Then MailMerge.LettersContactID = Trim(UtilityWeb.GetCgiValue(Sys, "ContactID"))

        If Len(Trim(UtilityWeb.GetCgiValue(Sys, "AssociateID"))) > 0 Then MailMerge.LettersAssociateID = Trim(UtilityWeb.GetCgiValue(Sys, "AssociateID"))

        If Len(Trim(UtilityWeb.GetCgiValue(Sys, "InvoiceID"))) > 0 Then MailMerge.LettersInvoiceID = Trim(UtilityWeb.GetCgiValue(Sys, "InvoiceID"))

        If Len(Trim(UtilityWeb.GetCgiValue(Sys, "FormOnly"))) > 0 Then MailMerge.LettersFormOnly = Trim(UtilityWeb.GetCgiValue(Sys, "FormOnly"))

        ' The posted editor text goes into DocText on every request. The postback branch and the
        ' final save check both read it from there.
        MailMerge.DocText = editor.Text
        ' Both dictionary paths are appended directly to Sys.SWServerPath, so that path needs its
        ' trailing separator.
        editor.SpellUserDictionaryPath = Sys.SWServerPath & "editor/add-on/spell/default.dict"
        editor.SpellDictionaryPath = Sys.SWServerPath & "editor/add-on/spell/us-english.dict"
        If Not IsPostBack Then
            'set to no toolbar
            ShowAllTools(False)
            ' On a first load without merge, Action decides the view. COPY, NEW and EDIT fill the
            ' properties form; any other value, including none, opens the letter in the editor.
            If Not Merge Then
                ' Clears any text posted with this request. The empty Catch covers DocText being
                ' Nothing, where reading Length throws.
                Try
                    If MailMerge.DocText.Length > 0 Then MailMerge.DocText = ""
                Catch ex As Exception
                End Try

                ' Shows and binds the properties form for every non-merge first load. The COPY,
                ' NEW and EDIT branches can then select values in the bound lists. The final Else
                ' branch switches to the editor again.
                PropertiesPanel()
                Dim Action As String
                Action = CC(UtilityWeb.GetCgiValue(Sys, "Action")).Trim
                ' These Action tests are case-sensitive. COPY fills the form from the source
                ' letter but stamps the current time as the creation time. It also loads the
                ' source text into DocText for btnSave_Click to store under the new letter.
                If Action = "COPY" Then
                    GetProperties(CType(LetterID, String))
                    lblCreatedOn.Text = Now.ToString

                    MailMerge.DocText = MailMerge.GetDocumentText(CType(LetterID, String))
                ElseIf Action = "NEW" Then
                    txtbDocDesc.Text = ""
                    lblCreatedOn.Text = Now.ToString
                    cbPrivate.Checked = False
                    cbTemplate.Checked = True
                    ddlDocType.SelectedIndex = -1
                    ' Setting SelectedValue to a value that is not in the list throws. The empty
                    ' Catch then leaves the default selection.
                    Try
                        ddlUsers.SelectedValue = CType(MailMerge.GetOwner(Sys.objSecurity.UserID), String)
                    Catch
                    End Try
                ElseIf Action = "EDIT" Then
                    btnGrid.Visible = True
                    If Request.QueryString("WIN") <> "0" Then
                        btnSave.Visible = False
                        btnGrid.Text = "Save"

                    Else
                        btnSave.Text = "HTML"
                    End If
                    GetProperties(CType(LetterID, String))
                Else
                    pnlSave.Visible = False
                    pnlPinedit.Visible = True
                    editor.Text = MailMerge.GetDocumentText(CType(LetterID, String))
                    lblLetterName.Text = MailMerge.GetDocumentName(CType(LetterID, String))
                    Pintoolbar1.Visible = True
                    pinToolbarInterface.Create(Sys, Val(Session("TableNumber")), Page, editor, ToolbarTop, ToolbarBottom)
                End If
                ' On a first non-merge load, the modified time is always the current time.
                ' UpdateProperties and SaveProperties later receive this label's text.
                lblModifiedOn.Text = Now.ToString
            Else
                ' Merge view. Items 2 and 3 of Pintoolbar1's first group are hidden here, but the
                ' Action check after this block sets them again.
                pnlSave.Visible = False
                pnlPinedit.Visible = True
                lblLetterName.Text = MailMerge.GetDocumentName(CType(LetterID, String))
                Pintoolbar1.Visible = True
                Pintoolbar1.Items(0).Items(1).Visible = True
                Pintoolbar1.Items(0).Items(2).Visible = False
                Pintoolbar1.Items(0).Items(3).Visible = False
                Dim ars As Arrayset
                pinToolbarInterface.Create(Sys, Val(Session("TableNumber")), Page, editor, ToolbarTop, ToolbarBottom)
                ars = New Arrayset
                ' A fresh Arrayset is filled with the merge fields of the session table.
                ' MergeDocument then applies them to the stored letter, restricted by the
                ' session's LettersWhereClause.
                SWDocumentsCode.LoadMergeFields(Sys.objRefCommonDB, Val(Session("TableNumber")), ars, True, Nothing)
                editor.Text = SWDocumentsCode.MergeDocument(Sys, Session("TableNumber"), ars, CC(Session("LettersWhereClause")), MailMerge.GetDocumentText(LetterID.ToString()), "", 0, "", "", "", "", "", False, "")
            End If
        Else
            ' On postback, toolbar visibility follows the Show Tools checkbox.
            ShowAllTools(cbShowTools.Checked)
            ' If DocText is empty, the editor is left as posted. Only an exception, such as
            ' DocText being Nothing, reloads the stored letter text.
            Try
                If MailMerge.DocText.Length > 0 Then editor.Text = MailMerge.DocText
            Catch ex As Exception
                editor.Text = MailMerge.GetDocumentText(CType(LetterID, String))
            End Try
            lblLetterName.Text = MailMerge.GetDocumentName(CType(LetterID, String))
            pnlSave.Visible = False
            pnlPinedit.Visible = True
            Pintoolbar1.Visible = True
            pinToolbarInterface.Create(Sys, Val(Session("TableNumber")), Page, editor, ToolbarTop, ToolbarBottom)
        End If

        ' This test ignores case, unlike the COPY, NEW and EDIT tests above. Items 2 and 3 are
        ' hidden only for OPEN, and item 1 is always shown.
        If CC(UtilityWeb.GetCgiValue(Sys, "Action")).Trim.ToUpper = "OPEN" Then
            Pintoolbar1.Items(0).Items(3).Visible = False
            Pintoolbar1.Items(0).Items(2).Visible = False

        Else
            Pintoolbar1.Items(0).Items(3).Visible = True
            Pintoolbar1.Items(0).Items(2).Visible = True

        End If
        Pintoolbar1.Items(0).Items(1).Visible = True

        BuildToolbarEvents()

        ' RETURN comes from the Return button's script in BuildToolbarEvents and leaves for the
        ' letters list. Any other value falls through to the save check.
        sWinSettings = CC(UtilityWeb.GetCgiValue(Sys, "PGACTION"))

        Select Case sWinSettings

            Case "RETURN"
                btnCancel_Click()

            Case Else

                ' Any postback carrying non-empty editor text saves the letter. Because control
                ' events run after Load, this save happens before the handler of whichever button
                ' posted.
                If Me.Page.IsPostBack AndAlso MailMerge.DocText IsNot Nothing AndAlso MailMerge.DocText.Length > 0 Then

                    cmdSave_Click()
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Emits the client handler for Pintoolbar1. SAVE submits Form1, which reaches the postback
    ''' save at the end of Page_Load. RETURN reopens this page in the parent frame with
    ''' pgAction=RETURN, which Page_Load turns into btnCancel_Click.
    ''' </summary>
    Private Sub BuildToolbarEvents()
        Dim sEvents As String = ""
        Dim sRedirectUrl1 As String = "      window.open('"
        Dim sRedirectUrl2 As String = "','_parent');"
        Dim sUrl As String = ""
        ' Only SysRowID is escaped. For example, TableNumber 12 and SysRowID "A B" give
        ' SWDocument.aspx?TableNumber=12&SysRowID=A%20B&UserString=..., followed by the text
        ' GetParentID returns.
        sUrl = Sys.SWServerName & "SWDocument.aspx?TableNumber=" & CStr(Me.TableNumber) & "&SysRowID=" & Uri.EscapeDataString(CStr(SysRowID)) & "&UserString=" & Sys.objSecurity.UserString & MailMerge.GetParentID(ConvertToWeb(Me.TableNumber))
        sEvents += " <script language='javascript'>  function onToolbar1ButtonClick(id) {"
        ' The client toolbar object is reached through a global variable whose name is built from
        ' Pintoolbar1's ClientID.
        sEvents += " var tag = __objToolbars_" & Pintoolbar1.ClientID & ".getElementById(id).tag;"
        sEvents += "if(tag == 'SAVE')   document.Form1.submit();"
        ' pgAction=RETURN is added only when the current request has no pgAction value, so the
        ' parameter is not repeated.
        sEvents += "if(tag == 'RETURN')" & sRedirectUrl1 & sUrl & IIf(CC(UtilityWeb.GetCgiValue(Sys, "pgAction")).Length > 0, "", "&pgAction=RETURN") & sRedirectUrl2
        sEvents += "} </script>"
        ' The block is registered under a fixed key, so it is written into the page once even if
        ' this method runs again.
        ClientScript.RegisterClientScriptBlock(Page.GetType(), "onToolbar1Events", sEvents)
    End Sub


    ''' <summary>
    ''' Switches to the properties form. It hides the editor panel and its toolbar, binds the
    ''' document type and owner lists, and hides btnGrid until the EDIT branch shows it.
    ''' </summary>
    Private Sub PropertiesPanel()
        pnlSave.Visible = True
        pnlPinedit.Visible = False
        Pintoolbar1.Visible = False

        LoadDocTypes()
        SetUserDisplay()
        btnGrid.Visible = False
    End Sub

    Private Sub InitializeToolbar()

        Dim btn As New pinToolbar.Button()
        ' Group 2 of ToolbarTop. ShowAllTools changes only groups 0 and 1, so the buttons added
        ' here stay visible whatever the Show Tools setting.
        Dim tbb As pinToolbar.Toolbar = Me.ToolbarTop.Items(2)


        ' Print raises onToolbarButtonClick with tag PRINT, and Fields calls
        ' onDocumentFieldClicked. Both buttons are added before the custom field buttons and the
        ' closing separator.
        btn.Action = "onToolbarButtonClick"
        btn.Id = "PRINT"
        btn.Tag = "PRINT"
        btn.ImageUrl = "design/image/style3/print.gif"
        btn.Text = ""
        btn.ToolTip = "Print Document"


        tbb.Items.Add(btn)
        btn = New pinToolbar.Button()


        btn.Action = "onDocumentFieldClicked"
        btn.Id = "DocField"


        btn.ImageUrl = "design/image/style3/image.gif"
        btn.Text = "Fields"
        btn.ToolTip = "Insert Fields"
        tbb.Items.Add(btn)
        ' The merge and custom fields come from the table in Session, which Page_Init has just
        ' updated from the request.
        SWDocumentsCode.LoadMergeFields(Sys.objRefCommonDB, Val(Session("TableNumber")), m_arsSWFields, True, Nothing)
        SWDocumentsCode.LoadCustomMergeFields(Sys, Val(Session("TableNumber")), tbb)
        Dim btnEND As New pinToolbar.Separator()
        btnEND.ImageUrl = "design/image/style3/tbend.gif"
        tbb.Items.Add(btnEND)
    End Sub
    ''' <summary>
    ''' Fills the properties form from the first row of GetDocProperties. With no row, Rows.Item(0)
    ''' throws, so the letter must exist.
    ''' </summary>
    Private Sub GetProperties(ByVal LetterID As String)
        Dim dt As DataTable

        dt = MailMerge.GetDocProperties(LetterID)
        txtbDocDesc.Text = dt.Rows.Item(0).Item("LetterName")
        lblCreatedOn.Text = dt.Rows.Item(0).Item("CreatedDate")
        cbPrivate.Checked = dt.Rows.Item(0).Item("Private")
        cbTemplate.Checked = dt.Rows.Item(0).Item("Template")
        ' A positive RowID selects that owner. Otherwise the current user's owner entry is used.
        If dt.Rows.Item(0).Item("RowID") > 0 Then
            ddlUsers.SelectedValue = dt.Rows.Item(0).Item("RowID")
        Else
            ddlUsers.SelectedValue = CType(MailMerge.GetOwner(Sys.objSecurity.UserID), String)
        End If

        ' The stored file name and its caption are shown only when LetterFileName is non-empty.
        If Len(dt.Rows.Item(0).Item("LetterFileName")) > 0 Then
            lblWinFileName.Text = dt.Rows.Item(0).Item("LetterFileName")
            lblWinFileName.Visible = True
            lblWin.Visible = True
        Else
            lblWinFileName.Visible = False
            lblWin.Visible = False

        End If

        ' SelectedValue throws when the stored type is not in ddlDocType. The empty Catch leaves
        ' the selection unchanged.
        Try
            ddlDocType.SelectedValue = dt.Rows.Item(0).Item("SOLROTIACode")
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Builds a two-column table for ddlDocType. The value is the raw Code, and the text is the
    ''' trimmed code, " | " and the description. For example, Code "LTR " with Description "Letter"
    ''' gives value "LTR " and text "LTR | Letter". A failed or empty query binds an empty list.
    ''' </summary>
    Private Sub LoadDocTypes()
        Dim strSql As String
        Dim ars As Arrayset
        Dim strTemp As String
        Dim dt As DataTable
        Dim strAry As String()

        strSql = ""
        ars = New Arrayset
        dt = New DataTable
        strTemp = ""

        dt.Columns.Add("Code")
        dt.Columns.Add("Description")

        strSql = "SELECT Code, Description FROM Lookup_DocumentTypes"

        If Sys.objCommonDB.OpenArraySet(strSql, ars) AndAlso Not ars.IsEmptySet() Then


            While Not ars.EOF
                strTemp = ars.DefField("Code").Value(0).Trim & " | " & ars.DefField("Description").Value(0)
                strAry = New String() {ars.DefField("Code").Value(0), strTemp}
                dt.Rows.Add(strAry)
                ars.MoveNext()
            End While


        End If

        ddlDocType.DataSource = dt
        ddlDocType.DataValueField = "Code"
        ddlDocType.DataTextField = "Description"
        ddlDocType.DataBind()
    End Sub
    ''' <summary>
    ''' Saves only when the editor holds non-whitespace text, passing it through ApConv first.
    ''' Otherwise it shows an error. Toolbar visibility is reapplied in both cases.
    ''' </summary>
    Private Sub cmdSave_Click()
        If Len(Trim(editor.Text)) > 0 Then
            lblErrors.Visible = False
            MailMerge.UpdateHTMLDOC(ApConv(editor.Text), CType(LetterID, String))
        Else
            lblErrors.Text = "Nothing to Save!"
            lblErrors.Visible = True
        End If
        ShowAllTools(cbShowTools.Checked)
    End Sub
    ''' <summary>
    ''' Binds the owner list with UserID as the text and RowID as the value. That is why
    ''' GetProperties and the NEW branch select owners by their RowID.
    ''' </summary>
    Private Sub SetUserDisplay()
        Dim ds As DataSet

        ds = MailMerge.GetUserList(False)


        Me.ddlUsers.DataSource = ds
        Me.ddlUsers.DataTextField = "UserID"
        Me.ddlUsers.DataValueField = "RowID"
        Me.ddlUsers.ToolTip = ""

        ddlUsers.DataBind()
    End Sub
    ''' <summary>
    ''' Clears DocText and sends the user to the letters list with Return=Y. Only spaces in the URL
    ''' are replaced, with %20. Response.Redirect ends the request, so nothing after this call in
    ''' Page_Load runs.
    ''' </summary>
    Private Sub btnCancel_Click()
        Dim sLetterURL As String
        Try
            If MailMerge.DocText.Length > 0 Then MailMerge.DocText = ""
        Catch ex As Exception

        End Try

        sLetterURL = Sys.SWServerName & "SWLetters.aspx?UserString=" & Sys.objSecurity.UserString & "&TableNumber=" & CStr(TableNumber) & "&SysRowID=" & SysRowID & "&Return=Y" & MailMerge.GetParentID(ConvertToWeb(TableNumber))
        sLetterURL = Replace(sLetterURL, " ", "%20")
        Response.Redirect(sLetterURL)


    End Sub
    ''' <summary>
    ''' Handles the properties form's save, chosen by the query's Action, which is case-sensitive
    ''' here. EDIT updates the properties and reopens the letter in the editor with Action=HTML.
    ''' OPEN and COPY create a new letter record, store its text and redirect. NEW only creates the
    ''' record.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Dim sLetterURL As String
        Dim sSaveAction As String
        ' The required and pattern validators on the description must pass before anything is
        ' saved.
        If Not Me.Page.IsValid Then
            Exit Sub
        End If
        lblErrors.Visible = False

        sLetterURL = ""
        SysRowID = IIf(SysRowID Is Nothing, 0, SysRowID) 'Not likely but adding a check just in case
        sSaveAction = Request.QueryString("Action")
        If sSaveAction = "EDIT" Then

            If MailMerge.UpdateProperties(CType(LetterID, Integer), txtbDocDesc.Text, lblModifiedOn.Text, cbTemplate.Checked, ddlDocType.SelectedValue, cbPrivate.Checked, ddlUsers.SelectedItem.Text) Then
                sLetterURL = Sys.SWServerName & "SWDocument.aspx?LetterID=" & MailMerge.LetterID & "&UserString=" & Sys.objSecurity.UserString & "&TableNumber=" & MailMerge.LettersTableNumber & "&SysRowID=" & MailMerge.LettersSysRowID & "&Win=0&Action=HTML" & MailMerge.GetParentID(ConvertToWeb(Me.TableNumber))
                sLetterURL = Replace(sLetterURL, " ", "%20")
                Response.Redirect(sLetterURL)
            End If

        ElseIf sSaveAction = "OPEN" Then
            ' OPEN stores the editor's text through ApConv. COPY below stores MailMerge.DocText
            ' unchanged.
            MailMerge.LetterID = MailMerge.SaveProperties(CType(TableNumber, Integer), txtbDocDesc.Text, lblCreatedOn.Text, lblModifiedOn.Text, cbTemplate.Checked, ddlDocType.SelectedValue, cbPrivate.Checked, ddlUsers.SelectedItem.Text, SysRowID)
            MailMerge.UpdateHTMLDOC(Utility.ApConv(editor.Text), MailMerge.LetterID)
            sLetterURL = Sys.SWServerName & "SWLetters.aspx?UserString=" & Sys.objSecurity.UserString & "&TableNumber=" & CStr(TableNumber) & "&SysRowID=" & SysRowID & "&Return=Y" & MailMerge.GetParentID(ConvertToWeb(Me.TableNumber))
            sLetterURL = Replace(sLetterURL, " ", "%20")
            Response.Redirect(sLetterURL)
        ElseIf sSaveAction = "COPY" Then
            MailMerge.LetterID = MailMerge.SaveProperties(CType(TableNumber, Integer), txtbDocDesc.Text, lblCreatedOn.Text, lblModifiedOn.Text, cbTemplate.Checked, ddlDocType.SelectedValue, cbPrivate.Checked, ddlUsers.SelectedItem.Text, SysRowID)
            MailMerge.UpdateHTMLDOC(MailMerge.DocText, MailMerge.LetterID)
            sLetterURL = Sys.SWServerName & "SWDocument.aspx?LetterID=" & MailMerge.LetterID & "&UserString=" & Sys.objSecurity.UserString & "&TableNumber=" & MailMerge.LettersTableNumber & "&SysRowID=" & MailMerge.LettersSysRowID & "&Win=0&Action=HTML" & MailMerge.GetParentID(ConvertToWeb(Me.TableNumber))
            sLetterURL = Replace(sLetterURL, " ", "%20")
            Response.Redirect(sLetterURL)

        ElseIf sSaveAction = "NEW" Then
            MailMerge.LetterID = MailMerge.SaveProperties(CType(TableNumber, Integer), txtbDocDesc.Text, lblCreatedOn.Text, lblModifiedOn.Text, cbTemplate.Checked, ddlDocType.SelectedValue, cbPrivate.Checked, ddlUsers.SelectedItem.Text, SysRowID)
        End If

        ' Reached only when no redirect happened: a failed EDIT update, NEW, or an unlisted
        ' Action. A LetterID of zero or less is reported as a save error.
        If NC(MailMerge.LetterID) <= 0 Then
            lblErrors.Text = "Error saving changes. Please try again."
            lblErrors.Visible = True
            Exit Sub
        End If

    End Sub
    ''' <summary>
    ''' This is the Save button when EDIT runs with WIN not "0". It updates the properties and
    ''' returns to the letters list. If the update fails, the page stays with no message.
    ''' </summary>
    Private Sub btnGrid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGrid.Click
        If Not Me.Page.IsValid Then
            Exit Sub
        End If

        If MailMerge.UpdateProperties(CType(LetterID, Integer), txtbDocDesc.Text, lblModifiedOn.Text, cbTemplate.Checked, ddlDocType.SelectedValue, cbPrivate.Checked, ddlUsers.SelectedItem.Text) Then
            Dim sLetterURL As String
            sLetterURL = Sys.SWServerName & "SWLetters.aspx?UserString=" & Sys.objSecurity.UserString & "&TableNumber=" & CStr(TableNumber) & "&SysRowID=" & SysRowID & "&Return=Y" & MailMerge.GetParentID(ConvertToWeb(Me.TableNumber))
            sLetterURL = Replace(sLetterURL, " ", "%20")
            Response.Redirect(sLetterURL)
        End If

    End Sub

    Private Sub cbShowTools_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbShowTools.CheckedChanged
        ShowAllTools(cbShowTools.Checked)
    End Sub
    ''' <summary>
    ''' Shows or hides every item of ToolbarTop's groups 0 and 1, and resizes the toolbar cell to 83
    ''' when shown or 33 when hidden. Group 0 must hold at least nine items, because indexes 1 to 8
    ''' are set directly below.
    ''' </summary>
    Private Sub ShowAllTools(ByVal Show As Boolean)
        Dim i As Integer
        For i = 0 To ToolbarTop.Items(0).Items.Count - 1
            ToolbarTop.Items(0).Items(i).Visible = Show
        Next
        For i = 0 To (ToolbarTop.Items(1).Items.Count() - 1)
            ToolbarTop.Items(1).Items(i).Visible = Show
        Next
        If Show Then
            tdToolbar.Height = CStr(83)
            ' When shown, items 1 to 8 of group 0 follow the LIC_OptionsPack value instead.
            ' ShowAllTools runs only after Page_Load has called SetLicensingValues.
            ToolbarTop.Items(0).Items(1).Visible = CType(Sys.Value("LIC_OptionsPack"), Boolean)
            ToolbarTop.Items(0).Items(2).Visible = CType(Sys.Value("LIC_OptionsPack"), Boolean)
            ToolbarTop.Items(0).Items(3).Visible = CType(Sys.Value("LIC_OptionsPack"), Boolean)
            ToolbarTop.Items(0).Items(4).Visible = CType(Sys.Value("LIC_OptionsPack"), Boolean)
            ToolbarTop.Items(0).Items(5).Visible = CType(Sys.Value("LIC_OptionsPack"), Boolean)
            ToolbarTop.Items(0).Items(6).Visible = CType(Sys.Value("LIC_OptionsPack"), Boolean)
            ToolbarTop.Items(0).Items(7).Visible = CType(Sys.Value("LIC_OptionsPack"), Boolean)
            ToolbarTop.Items(0).Items(8).Visible = CType(Sys.Value("LIC_OptionsPack"), Boolean)

        Else
            tdToolbar.Height = CStr(33)
        End If
    End Sub

End Class
