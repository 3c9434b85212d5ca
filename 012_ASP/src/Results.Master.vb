' Builds the ribbon navigation shared by pages that use this master page and turns ribbon clicks
' into redirects. Page_Load first requires a logged-in session and a loaded Sys, and otherwise
' sends the user to the security screen. It then URL-encodes the support settings for the page
' head and applies a fixed sequence of visibility rules: admin, ValroRix, customer, portal
' settings, session portal flags, reports, then prototype. Later blocks override earlier ones.
' Last, it restores the tab named in Session("SelectedTab"), which the button handler and the
' tab-change handler write before leaving. The menu and button handlers map each item value to a
' target page and always pass Sys.objSecurity.UserString on the query string.
Imports System.Web
Imports System.Web.Profile
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports CommonSystem
Imports Telerik.Web.UI
Imports System.Configuration

Partial Public Class Results
    Inherits System.Web.UI.MasterPage

    ''' <summary>
    ''' Filled by Page_Load through ResultsCommon.SetSysForMasterPage and read by every handler
    ''' below. ASP.NET raises postback click and tab events after the Load events, so the handlers
    ''' find it set. If Page_Load has already redirected away, the handlers do not run.
    ''' </summary>
    Public Sys As clsSystem
    ''' <summary>
    ''' These four hold URL-escaped copies of settings. They stay empty until Page_Load fills them
    ''' just before Page.Header.DataBind, so any binding expression in the head sees the escaped
    ''' text.
    ''' </summary>
    Public PORTAL_LOGIN_EMAIL As String = String.Empty
    Public PORTAL_EMAIL_SUPPORT_SUBJECT As String = String.Empty
    Public PORTAL_EMAIL_SUPPORT_BODY As String = String.Empty
    Public PORTAL_CONTACT_US_WEBSITE As String = String.Empty

    ''' <summary>
    ''' Typed view of the request's profile; CType throws InvalidCastException if the profile object
    ''' is not a DefaultProfile.
    ''' </summary>
    Protected ReadOnly Property Profile() As DefaultProfile
        Get
            Return CType(Context.Profile, DefaultProfile)
        End Get
    End Property

    ''' <summary>
    ''' Same pattern for the application object, cast to the compiled global.asax type.
    ''' </summary>
    Protected ReadOnly Property ApplicationInstance() As ASP.global_asax
        Get
            Return CType(Context.ApplicationInstance, ASP.global_asax)
        End Get
    End Property

    ''' <summary>
    ''' The rules run top to bottom, and each block only sets Enabled or Visible on ribbon items, so
    ''' a later block wins over an earlier one for the same item. The selected-tab restore at the
    ''' end depends on that final visibility.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        ' The Is Nothing test comes first, and AndAlso skips the comparison when nothing is
        ' stored. Only a stored value equal to "true" counts as logged in.
        If (Not (Session("LoggedIn") Is Nothing)) AndAlso Session("LoggedIn") = "true" Then

            ' Everything after this point reads Sys, so a failed setup sends the user to the same
            ' security screen as a missing login.
            If Not ResultsCommon.SetSysForMasterPage(Me, Sys) Then
                Response.Redirect("~/Results.aspx?activity=security")
                ' Response.Redirect with no second argument ends the response. Exit Sub also keeps
                ' the code below, which needs Sys, from running if control ever comes back here.
                Exit Sub
            End If

        Else
            ' No login flag, or any value other than "true", lands on the same security redirect
            ' as a failed setup.
            Response.Redirect("~/Results.aspx?activity=security")
            Exit Sub
        End If
        ' Refreshed on every successful load, so the session carries the current user's string.
        Session("UserString") = Sys.objSecurity.UserString

        ' Uri.EscapeDataString percent-encodes reserved characters as well as spaces. For example,
        ' "Help & billing" becomes "Help%20%26%20billing" and can sit inside a query string or
        ' mailto part without splitting it.
        PORTAL_LOGIN_EMAIL = Uri.EscapeDataString(Sys.Value("PORTAL_LOGIN_EMAIL"))
        PORTAL_EMAIL_SUPPORT_SUBJECT = Uri.EscapeDataString(Sys.Value("PORTAL_EMAIL_SUPPORT_SUBJECT"))
        PORTAL_EMAIL_SUPPORT_BODY = Uri.EscapeDataString(Sys.Value("PORTAL_EMAIL_SUPPORT_BODY"))
        ' UrlPathEncode, unlike EscapeDataString, leaves characters such as ":" and "/" alone, so
        ' a full address keeps its shape; a space still becomes %20. This encoded value is what
        ' later decides whether the contact-us button shows.
        PORTAL_CONTACT_US_WEBSITE = HttpUtility.UrlPathEncode(Sys.Value("PORTAL_CONTACT_US_WEBSITE"))
        ' Runs after the four fields are assigned; binding the head earlier would evaluate any
        ' expressions there against empty strings.
        Page.Header.DataBind()

        'need to check some tabs
        'under help maybe tabs can be controlled by groups...
        'but look at menus for now
        If Sys.objSecurity.SystemAdmin = False Then
            ' Only non-admins reach here. Every Find call in this method is used without a Nothing
            ' check, so each value it looks up must exist in the ribbon markup, or the property
            ' set throws a NullReferenceException.
            RadRibbonBar1.FindGroupByValue("security").Enabled = False
            RadRibbonBar1.FindGroupByValue("security").Visible = False

            ' The geocode group is only hidden, not disabled, unlike the security group above.
            RadRibbonBar1.FindGroupByValue("geocode").Visible = False


        End If

        ' Both Enabled and Visible are cleared for the same list of items. Any later block that
        ' re-shows one of these items must turn both properties back on.
        If Sys.objSecurity.ValroRix = False Then 'only time you can get in here is if you are a AM or boss.
            RadRibbonBar1.FindButtonByValue("home.home").Enabled = False
            RadRibbonBar1.FindGroupByValue("mylinks").Enabled = False
            RadRibbonBar1.FindTabByValue("contact").Enabled = False
            RadRibbonBar1.FindGroupByValue("calendar").Enabled = False
            RadRibbonBar1.FindButtonByValue("activities.manage").Enabled = False
            RadRibbonBar1.FindButtonByValue("activities.add").Enabled = False
            RadRibbonBar1.FindButtonByValue("reports.activities").Enabled = False

            RadRibbonBar1.FindTabByValue("sales").Enabled = False
            RadRibbonBar1.FindTabByValue("services").Enabled = False

            RadRibbonBar1.FindGroupByValue("expenses").Enabled = False

            RadRibbonBar1.FindTabByValue("finances").Enabled = False
            RadRibbonBar1.FindTabByValue("reports").Enabled = False

            RadRibbonBar1.FindTabByValue("setup").Enabled = False

            ' Same items as the Enabled list above, in the same order.
            RadRibbonBar1.FindButtonByValue("home.home").Visible = False
            RadRibbonBar1.FindGroupByValue("mylinks").Visible = False
            RadRibbonBar1.FindTabByValue("contact").Visible = False
            RadRibbonBar1.FindGroupByValue("calendar").Visible = False
            RadRibbonBar1.FindButtonByValue("activities.manage").Visible = False
            RadRibbonBar1.FindButtonByValue("activities.add").Visible = False
            RadRibbonBar1.FindButtonByValue("reports.activities").Visible = False

            RadRibbonBar1.FindTabByValue("sales").Visible = False
            RadRibbonBar1.FindTabByValue("services").Visible = False

            RadRibbonBar1.FindGroupByValue("expenses").Visible = False

            RadRibbonBar1.FindTabByValue("finances").Visible = False
            RadRibbonBar1.FindTabByValue("reports").Visible = False

            RadRibbonBar1.FindTabByValue("setup").Visible = False

            ' Per-customer adjustments for users without ValroRix. They run after the blanket hiding
            ' above, so they can only hide more or re-show the invoice payment button.
            Select Case Sys.Customer
                ' Any other customer value matches no case and changes nothing.
                Case "ENDURE"
                    RadRibbonBar1.FindTabByValue("time").Visible = False
                Case "DORLEDEX"
                    ' Only Visible is set. The button keeps the Enabled state the markup gives it,
                    ' since nothing above disables it.
                    RadRibbonBar1.FindButtonByValue("home.invoicePayment").Visible = True

            End Select

        End If

        ' Users with neither ValroRix nor WAM get the portal tabs. Those tabs appear only when their
        ' setting parses as a Boolean and is True; a missing or unparseable setting leaves them as
        ' the markup has them.
        If (Sys.objSecurity.ValroRix = False) AndAlso (Sys.objSecurity.WAM = False) Then
            'if you have read for write you can still be an info portal user
            ' if not and you just have weird view only access...sure hide stuff
            RadRibbonBar1.FindTabByValue("activities").Enabled = False
            RadRibbonBar1.FindTabByValue("time").Enabled = False
            RadRibbonBar1.FindTabByValue("help").Enabled = False
            RadRibbonBar1.FindTabByValue("activities").Visible = False
            RadRibbonBar1.FindTabByValue("time").Visible = False
            RadRibbonBar1.FindTabByValue("help").Visible = False
            ' These receive the parse results; their value matters only when TryParse succeeds.
            Dim bDocs As Boolean
            Dim bShowHelp As Boolean

            ' Boolean.TryParse accepts only "True" or "False", ignoring case and surrounding
            ' spaces. For example, "true" shows the help tab, while "Y", "1" or an empty value
            ' fail and leave the tab untouched.
            If Boolean.TryParse(Sys.Value("PORTAL_TAB_SHOW_HELP"), bShowHelp) Then
                If bShowHelp Then
                    RadRibbonBar1.FindTabByValue("portalhelp").Enabled = True
                    RadRibbonBar1.FindTabByValue("portalhelp").Visible = True
                    ' Checked only when the help tab is being shown. It tests the encoded value
                    ' from Page_Load, so an empty or missing website setting hides the contact-us
                    ' button even while the help tab is visible.
                    If Not String.IsNullOrEmpty(PORTAL_CONTACT_US_WEBSITE) Then
                        RadRibbonBar1.FindButtonByValue("portal.support.contactus").Enabled = True
                        RadRibbonBar1.FindButtonByValue("portal.support.contactus").Visible = True
                    Else
                        RadRibbonBar1.FindButtonByValue("portal.support.contactus").Enabled = False
                        RadRibbonBar1.FindButtonByValue("portal.support.contactus").Visible = False
                    End If

                End If
            End If

            ' Decided separately from the help tab; either tab can appear without the other.
            If Boolean.TryParse(Sys.Value("PORTAL_TAB_SHOW_DOCS"), bDocs) Then
                If bDocs Then
                    RadRibbonBar1.FindTabByValue("portaldocuments").Enabled = True
                    RadRibbonBar1.FindTabByValue("portaldocuments").Visible = True
                End If
            End If
        End If

        ' CBool turns a session value that was never stored (Nothing) into False. The block runs
        ' only when the flag was stored as True or as text such as "True".
        If CBool(Session("InfoPortal")) Then
            Dim bInfoTabAct As Boolean
            Dim bInfoTabHome As Boolean
            Dim bInfoTabInvoices As Boolean

            ' Home is hidden here only when the setting parses as False; a missing or unparseable
            ' value keeps it.
            If Boolean.TryParse(Sys.Value("INFO_TAB_SHOW_HOME"), bInfoTabHome) Then
                If bInfoTabHome = False Then
                    RadRibbonBar1.FindTabByValue("home").Enabled = False
                    RadRibbonBar1.FindTabByValue("home").Visible = False
                End If
            End If

            ' The Else branch runs whenever this setting is not a parsed True (missing,
            ' unparseable or False), and it also hides the home tab. So home stays only when
            ' INFO_TAB_SHOW_ACTIVITIES is True and INFO_TAB_SHOW_HOME is not False. For example,
            ' HOME=True with ACTIVITIES missing still hides home.
            If Boolean.TryParse(Sys.Value("INFO_TAB_SHOW_ACTIVITIES"), bInfoTabAct) AndAlso bInfoTabAct Then
                RadRibbonBar1.FindTabByValue("infoactivities").Enabled = True
                RadRibbonBar1.FindTabByValue("infoactivities").Visible = True
            Else
                RadRibbonBar1.FindTabByValue("home").Enabled = False
                RadRibbonBar1.FindTabByValue("home").Visible = False
            End If
            ' The invoices tab is only ever turned on here; a parsed False leaves it as the markup
            ' has it.
            If Boolean.TryParse(Sys.Value("INFO_TAB_SHOW_INVOICES"), bInfoTabInvoices) Then
                If bInfoTabInvoices Then
                    RadRibbonBar1.FindTabByValue("infoinvoices").Enabled = True
                    RadRibbonBar1.FindTabByValue("infoinvoices").Visible = True
                End If
            End If
        End If
        ' Runs after the ValroRix block, so it turns the home button back on even when that block hid
        ' it.
        If CBool(Session("DORLEDEXReportingPortal")) Then
            RadRibbonBar1.FindButtonByValue("home.home").Enabled = True
            RadRibbonBar1.FindButtonByValue("home.mobile").Enabled = False
            RadRibbonBar1.FindTabByValue("reports").Enabled = False
            RadRibbonBar1.FindButtonByValue("home.home").Visible = True
            RadRibbonBar1.FindButtonByValue("home.mobile").Visible = False
            RadRibbonBar1.FindTabByValue("reports").Visible = False
            ' Because this block runs after the InfoPortal checks, the invoices tab is shown
            ' whatever INFO_TAB_SHOW_INVOICES says.
            RadRibbonBar1.FindTabByValue("infoinvoices").Enabled = True
            RadRibbonBar1.FindTabByValue("infoinvoices").Visible = True
        End If
        'LanvoDorPortal
        If CBool(Session("LanvoDorPortal")) Then
            ' This block runs after the portal-settings block and the DORLEDEXReportingPortal
            ' block. When its flag is set, the home button, help tab and documents tab end up
            ' hidden whatever those earlier steps chose. If both portal flags are set, this
            ' block's hiding of the home button wins.
            RadRibbonBar1.FindButtonByValue("home.home").Enabled = False
            RadRibbonBar1.FindButtonByValue("home.mobile").Enabled = False
            RadRibbonBar1.FindButtonByValue("home.activityDocuments").Enabled = True
            RadRibbonBar1.FindTabByValue("reports").Enabled = False

            RadRibbonBar1.FindButtonByValue("home.home").Visible = False
            RadRibbonBar1.FindButtonByValue("home.mobile").Visible = False
            RadRibbonBar1.FindButtonByValue("home.activityDocuments").Visible = True
            RadRibbonBar1.FindTabByValue("reports").Visible = False
            RadRibbonBar1.FindTabByValue("portaldocuments").Enabled = False
            RadRibbonBar1.FindTabByValue("portaldocuments").Visible = False
            RadRibbonBar1.FindTabByValue("portalhelp").Enabled = False
            RadRibbonBar1.FindTabByValue("portalhelp").Visible = False

        End If

        ' Only Visible is cleared; Enabled keeps whatever state the earlier blocks left. Coming
        ' after the portal blocks, this hides the reports items even where nothing earlier did.
        If Not Session("Reports") Then
            RadRibbonBar1.FindTabByValue("reports").Visible = False
            RadRibbonBar1.FindGroupByValue("contactreports").Visible = False
            RadRibbonBar1.FindButtonByValue("reports.activities").Visible = False
            RadRibbonBar1.FindButtonByValue("reports.salesopportunities").Visible = False
            RadRibbonBar1.FindButtonByValue("reports.quotes").Visible = False
            RadRibbonBar1.FindButtonByValue("reports.serviceorders").Visible = False
            RadRibbonBar1.FindButtonByValue("reports.projectscontracts").Visible = False
            RadRibbonBar1.FindButtonByValue("reports.expenses").Visible = False
            RadRibbonBar1.FindButtonByValue("reports.invoices").Visible = False
            RadRibbonBar1.FindButtonByValue("reports.payments").Visible = False
            RadRibbonBar1.FindButtonByValue("reports.productspricing").Visible = False
            RadRibbonBar1.FindButtonByValue("reports.expenses2").Visible = False
        End If

        'ProtoType
        Dim strEnableProtoType As String

        ' IIf evaluates both arguments, so the setting is read twice. A missing or empty setting
        ' becomes "N".
        strEnableProtoType = IIf(String.IsNullOrEmpty(Sys.Value("CFG_EnableProtoType")), "N", Sys.Value("CFG_EnableProtoType"))

        ' Compared ignoring case, so "y" or "Y" turns the tab on; "Yes", "N" or anything else
        ' leaves it as the markup has it.
        If String.Equals(strEnableProtoType, "y", StringComparison.InvariantCultureIgnoreCase) Then
            RadRibbonBar1.FindTabByValue("prototype").Enabled = True
            RadRibbonBar1.FindTabByValue("prototype").Visible = True
        End If

        ' Applied only on a first request, so postbacks keep whatever tab the ribbon already
        ' holds. It runs last because the index depends on which tabs the blocks above left
        ' visible.
        If (Not IsPostBack) AndAlso Session("SelectedTab") IsNot Nothing Then
            'There is no easy way to get the index from a value.
            Dim iIndex As Integer = GetSelectedTabIndex(CType(Session("SelectedTab"), String))

            ' -1 means the stored tab is hidden or absent; the ribbon then keeps its default
            ' selection.
            If iIndex > -1 Then
                RadRibbonBar1.SelectedTabIndex = iIndex
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the position of the matching tab among visible tabs only, matched ignoring case, or
    ''' -1. Example: with tabs home (visible), contact (hidden) and activities (visible), asking for
    ''' "ACTIVITIES" counts home as 0, skips contact, and returns 1.
    ''' </summary>
    Private Function GetSelectedTabIndex(ByVal strTabID As String) As Integer
        Dim iCheck As Integer = 0

        ' With no tabs the loop runs 0 To -1, the body never executes and -1 is returned.
        For i As Integer = 0 To CInt(RadRibbonBar1.Tabs.LongCount - 1)
            If RadRibbonBar1.Tabs(i).Visible Then
                If (RadRibbonBar1.Tabs(i).Value.ToLower = strTabID.ToLower) Then
                    Return iCheck
                Else
                    ' Only visible tabs that do not match advance the count, so hidden tabs before
                    ' the match do not shift the result.
                    iCheck += 1
                End If
            End If
        Next

        Return -1
    End Function
    ''' <summary>
    ''' Maps each menu item value to the generic Results page for one lookup table, chosen by
    ''' TableNumber, with the user's string attached. A value with no case falls through the Select,
    ''' no redirect happens and the request completes normally.
    ''' </summary>
    Protected Sub RadRibbonBar1_MenuItemClick(ByVal sender As Object, ByVal e As Telerik.Web.UI.RibbonBarMenuItemClickEventArgs)
        Select Case e.Item.Value

            Case "contacts.types"
                Response.Redirect(String.Format("~/Results.aspx?TableNumber=10&UserString={0}", Sys.objSecurity.UserString))
            Case "contacts.sources"
                Response.Redirect(String.Format("~/Results.aspx?TableNumber=29&UserString={0}", Sys.objSecurity.UserString))
            Case "contacts.territories"
                Response.Redirect(String.Format("~/Results.aspx?TableNumber=23&UserString={0}", Sys.objSecurity.UserString))
            Case "contacts.group"
                Response.Redirect(String.Format("~/Results.aspx?TableNumber=9&UserString={0}", Sys.objSecurity.UserString))
            Case "contacts.associate"
                Response.Redirect(String.Format("~/Results.aspx?TableNumber=8&UserString={0}", Sys.objSecurity.UserString))
            Case "contacts.mailing"
                Response.Redirect(String.Format("~/Results.aspx?TableNumber=15&UserString={0}", Sys.objSecurity.UserString))
            Case "contacts.states"
                Response.Redirect(String.Format("~/Results.aspx?TableNumber=4&UserString={0}", Sys.objSecurity.UserString))
            Case "contacts.countries"
                Response.Redirect(String.Format("~/Results.aspx?TableNumber=5&UserString={0}", Sys.objSecurity.UserString))
            Case "contacts.zip"
                Response.Redirect(String.Format("~/Results.aspx?TableNumber=25&UserString={0}", Sys.objSecurity.UserString))

            Case "activity.types"
                Response.Redirect(String.Format("~/Results.aspx?TableNumber={0}&UserString={1}", 73, Sys.objSecurity.UserString))
            Case "activity.status"
                Response.Redirect(String.Format("~/results.aspx?TableNumber=119&UserString={0}", Sys.objSecurity.UserString))

            Case "sales.types"
                Response.Redirect(String.Format("~/results.aspx?TableNumber=92&UserString={0}", Sys.objSecurity.UserString))
            Case "sales.status"
                Response.Redirect(String.Format("~/results.aspx?TableNumber=93&UserString={0}", Sys.objSecurity.UserString))
            Case "sales.stage"
                Response.Redirect(String.Format("~/results.aspx?TableNumber=94&UserString={0}", Sys.objSecurity.UserString))
            Case "sales.qoutesstatus"
                Response.Redirect(String.Format("~/results.aspx?TableNumber=96&UserString={0}", Sys.objSecurity.UserString))
            Case "sales.documenttypes"
                Response.Redirect(String.Format("~/Results.aspx?TableNumber=33&UserString={0}", Sys.objSecurity.UserString))

            Case "project.types"
                Response.Redirect(String.Format("~/Results.aspx?TableNumber=78&UserString={0}", Sys.objSecurity.UserString))
            Case "project.status"
                Response.Redirect(String.Format("~/Results.aspx?TableNumber=80&UserString={0}", Sys.objSecurity.UserString))
            Case "project.stage"
                Response.Redirect(String.Format("~/Results.aspx?TableNumber=79&UserString={0}", Sys.objSecurity.UserString))

            Case "finances.invoiceterms"
                Response.Redirect(String.Format("~/Results.aspx?TableNumber=14&UserString={0}", Sys.objSecurity.UserString))
            Case "finances.paymenttypes"
                Response.Redirect(String.Format("~/Results.aspx?TableNumber=16&UserString={0}", Sys.objSecurity.UserString))
            Case "finances.lines"
                Response.Redirect(String.Format("~/Results.aspx?TableNumber=17&UserString={0}", Sys.objSecurity.UserString))
            Case "finances.locations"
                Response.Redirect(String.Format("~/Results.aspx?TableNumber=18&UserString={0}", Sys.objSecurity.UserString))
            Case "finances.categories"
                Response.Redirect(String.Format("~/Results.aspx?TableNumber=11&UserString={0}", Sys.objSecurity.UserString))
            Case "finances.types"
                Response.Redirect(String.Format("~/Results.aspx?TableNumber=12&UserString={0}", Sys.objSecurity.UserString))
            Case "finances.wagetypes"
                Response.Redirect(String.Format("~/results.aspx?TableNumber=103&UserString={0}", Sys.objSecurity.UserString))
        End Select

    End Sub

    ''' <summary>
    ''' Each case sends the browser to one page with Sys.objSecurity.UserString on the query string.
    ''' Cases that set Session("SelectedTab") first make the next Page_Load reselect that tab; the
    ''' "add" cases leave the stored tab as it was. Values with no case cause no redirect.
    ''' </summary>
    Protected Sub RadRibbonBar1_ButtonClick(ByVal sender As Object, ByVal e As Telerik.Web.UI.RibbonBarButtonClickEventArgs)
        Select Case e.Button.Value

            Case "home.home"
                ' ValroRix is checked before WAM, so a user with both goes to ResultsHome. Users with
                ' neither also go to ResultsHome.
                If Sys.objSecurity.ValroRix Then
                    Response.Redirect(String.Format("~/ResultsHome.aspx?UserString={0}&ActType=Clear&Activity=MENU", Sys.objSecurity.UserString))

                ElseIf Sys.objSecurity.WAM Then
                    Session("SelectedTab") = "home"
                    Response.Redirect(String.Format("~/WAMActivities.aspx?UserString={0}", Sys.objSecurity.UserString))
                Else
                    Response.Redirect(String.Format("~/ResultsHome.aspx?UserString={0}&ActType=Clear&Activity=MENU", Sys.objSecurity.UserString))
                End If

            Case "home.mobile"
                ' The flag is stored before leaving, so it is already in the session when the
                ' mobile page runs.
                Session("IsMobile") = True
                Response.Redirect(String.Format("~/Mobile/mHome.aspx?UserString={0}", Sys.objSecurity.UserString))
            Case "home.invoicePayment"
                'For DORLEDEX
                Session("ContactID") = Sys.objSecurity.UserNbr
                Response.Redirect(String.Format("~/InvoicePmt/InvPmt_Invoices.aspx?UserString={0}", Sys.objSecurity.UserString))

            Case "home.activityDocuments"
                Session("SelectedTab") = "home"
                Response.Redirect(String.Format("~/ActivityDocumentsLookup.aspx?UserString={0}", Sys.objSecurity.UserString))

            Case "mylinks.contacts"
                Session("SelectedTab") = "home"
                Response.Redirect(String.Format("~/RENVAREL_Contacts.aspx?UserString={0}&viewmode=my", Sys.objSecurity.UserString))
            Case "mylinks.todo"
                Session("SelectedTab") = "home"
                Response.Redirect(String.Format("~/RENVAREL_Activities.aspx?UserString={0}&viewmode=my", Sys.objSecurity.UserString))
            Case "mylinks.salesopportunities"
                Session("SelectedTab") = "home"
                Response.Redirect(String.Format("~/RENVAREL_SalesOpps.aspx?UserString={0}&viewmode=my", Sys.objSecurity.UserString))
            Case "mylinks.quotes"
                Session("SelectedTab") = "home"
                Response.Redirect(String.Format("~/RENVAREL_Quotes.aspx?UserString={0}&viewmode=my", Sys.objSecurity.UserString))
            Case "mylinks.salesorders"
                Session("SelectedTab") = "home"
                Response.Redirect(String.Format("~/RENVAREL_SalesOrders.aspx?UserString={0}&viewmode=my", Sys.objSecurity.UserString))
            Case "mylinks.serviceorders"
                Session("SelectedTab") = "home"
                Response.Redirect(String.Format("~/RENVAREL_ServiceOrders.aspx?UserString={0}&viewmode=my", Sys.objSecurity.UserString))
            Case "mylinks.projects"
                Session("SelectedTab") = "home"
                Response.Redirect(String.Format("~/RENVAREL_Projects.aspx?UserString={0}&viewmode=my", Sys.objSecurity.UserString))
            Case "mylinks.invoices"
                Session("SelectedTab") = "home"
                Response.Redirect(String.Format("~/RENVAREL_Invoices.aspx?UserString={0}&viewmode=my", Sys.objSecurity.UserString))
            Case "mylinks.expenses"
                Session("SelectedTab") = "home"
                Response.Redirect(String.Format("~/RENVAREL_Expenses.aspx?UserString={0}&viewmode=my", Sys.objSecurity.UserString))

            Case "contact.manage"
                ' Without ValroRix the contact-manage button opens the timesheet, not the contact
                ' list. Both paths select the contact tab.
                If Sys.objSecurity.ValroRix = False Then
                    Session("SelectedTab") = "contact"
                    Response.Redirect(String.Format("~/Timesheet.aspx?UserString={0}", Sys.objSecurity.UserString))
                Else
                    Session("SelectedTab") = "contact"
                    Response.Redirect(String.Format("~/RENVAREL_Contacts.aspx?UserString={0}", Sys.objSecurity.UserString))
                End If
            Case "contact.add"
                ' The table number comes from the Contacts app setting. With that key missing,
                ' AppSettings gives Nothing and .ToString throws, so the key must exist; the same
                ' holds for the other add cases that read a setting and call .ToString.
                Response.Redirect(String.Format("~/Results.aspx?TableNumber={0}&UserString={1}&Activity=NEW&FormOnly=Y", ConfigurationManager.AppSettings("Contacts").ToString, Sys.objSecurity.UserString))

            Case "associate.manage"
                Session("SelectedTab") = "contact"
                Response.Redirect(String.Format("~/RENVAREL_ContactAssociates.aspx?UserString={0}", Sys.objSecurity.UserString))
            Case "associate.add"
                Response.Redirect(String.Format("~/Results.aspx?TableNumber={0}&UserString={1}&Activity=NEW&FormOnly=Y", 65, Sys.objSecurity.UserString))

            Case "calendar.calendar"
                Session("SelectedTab") = "activities"
                Response.Redirect(String.Format("~/Calendar2.aspx?UserString={0}", Sys.objSecurity.UserString))

            Case "contactreports.contactslabels"
                Response.Redirect(String.Format("~/Reports.aspx?ReportsModule=Contacts-Labels&UserString={0}", Sys.objSecurity.UserString))
            Case "contactreports.duplicates"
                Response.Redirect(String.Format("~/Reports.aspx?ReportsModule=Contacts-Duplicates&UserString={0}", Sys.objSecurity.UserString))

            Case "activities.manage"
                Session("SelectedTab") = "activities"
                Response.Redirect(String.Format("~/RENVAREL_Activities.aspx?UserString={0}", Sys.objSecurity.UserString))
            Case "activities.summary"
                ' Only users without ValroRix have the activities tab reselected. Others keep
                ' whatever tab was stored before.
                If Sys.objSecurity.ValroRix = False Then
                    Session("SelectedTab") = "activities"
                End If
                Response.Redirect(String.Format("~/WAMActivities.aspx?UserString={0}", Sys.objSecurity.UserString))
            Case "activities.add"
                ' UDFTab is always "0" here; it is held as a string only to be formatted into the
                ' URL.
                Dim iUDFTab As String = CStr(0)

                Response.Redirect(String.Format("~/Results.aspx?TableNumber={0}&UserString={1}&UDFTab={2}&Activity=NEW&FormOnly=Y", 57, Sys.objSecurity.UserString, iUDFTab))

            Case "salesopportunities.manage"
                Session("SelectedTab") = "sales"
                Response.Redirect(String.Format("~/RENVAREL_SalesOpps.aspx?UserString={0}", Sys.objSecurity.UserString))
            Case "salesopportunities.add"
                Response.Redirect(String.Format("~/Results.aspx?tablenumber={0}&UserString={1}&Activity=NEW&FormOnly=Y", ConfigurationManager.AppSettings("SaleOpportunities").ToString, Sys.objSecurity.UserString))
            Case "salesquotes.manage"
                Session("SelectedTab") = "sales"
                Response.Redirect(String.Format("~/RENVAREL_Quotes.aspx?UserString={0}", Sys.objSecurity.UserString))
            Case "salesquotes.add"
                ' No .ToString is called here, so a missing Quotes setting formats as an empty
                ' TableNumber instead of throwing.
                Response.Redirect(String.Format("~/Results.aspx?TableNumber={0}&UserString={1}&Activity=NEW&FormOnly=Y", ConfigurationManager.AppSettings("Quotes"), Sys.objSecurity.UserString))
            Case "salesorders.manage"
                Session("SelectedTab") = "sales"
                Response.Redirect(String.Format("~/RENVAREL_SalesOrders.aspx?UserString={0}", Sys.objSecurity.UserString))
            Case "salesorders.add"
                Response.Redirect(String.Format("~/Results.aspx?TableNumber={0}&UserString={1}&Activity=NEW&FormOnly=Y", 503, Sys.objSecurity.UserString))

            Case "serviceorders.manage"
                Session("SelectedTab") = "services"
                Response.Redirect(String.Format("~/RENVAREL_ServiceOrders.aspx?UserString={0}", Sys.objSecurity.UserString))
            Case "serviceorders.add"
                Response.Redirect(String.Format("~/Results.aspx?tablenumber={0}&UserString={1}&Activity=NEW&FormOnly=Y", ConfigurationManager.AppSettings("ServiceOrders").ToString, Sys.objSecurity.UserString))

            Case "projectscontracts.manage"
                Session("SelectedTab") = "services"
                Response.Redirect(String.Format("~/RENVAREL_Projects.aspx?UserString={0}", Sys.objSecurity.UserString))
            Case "projectscontracts.add"
                Response.Redirect(String.Format("~/Results.aspx?tablenumber={0}&UserString={1}&Activity=NEW&FormOnly=Y", 142, Sys.objSecurity.UserString))

            Case "documents.manage"
                Session("SelectedTab") = "services"
                Response.Redirect(String.Format("~/RENVAREL_Documents.aspx?UserString={0}", Sys.objSecurity.UserString))

            Case "time.timesheets"
                ' Only users without ValroRix have the time tab reselected. Others keep whatever tab
                ' was stored before.
                If Sys.objSecurity.ValroRix = False Then
                    Session("SelectedTab") = "time"
                End If
                Response.Redirect(String.Format("~/Timesheet.aspx?UserString={0}", Sys.objSecurity.UserString))

            Case "expenses.manage"
                Session("SelectedTab") = "time"
                Response.Redirect(String.Format("~/RENVAREL_Expenses.aspx?UserString={0}", Sys.objSecurity.UserString))
            Case "expenses.add"
                Response.Redirect(String.Format("~/Results.aspx?tablenumber={0}&UserString={1}&Activity=NEW&FormOnly=Y", ConfigurationManager.AppSettings("Expense").ToString, Sys.objSecurity.UserString))

            ' These three values match a case but do nothing: no session change and no redirect,
            ' the same outcome as an unlisted value.
            Case "tsheets.clock"
            Case "tsheets.working"
            Case "tsheets.notify"

            Case "invoices.manage"
                Session("SelectedTab") = "finances"
                Response.Redirect(String.Format("~/RENVAREL_Invoices.aspx?UserString={0}", Sys.objSecurity.UserString))
            Case "invoices.add"
                Response.Redirect(String.Format("~/Results.aspx?TableNumber={0}&UserString={1}&Activity=NEW&FormOnly=Y", ConfigurationManager.AppSettings("Invoices").ToString, Sys.objSecurity.UserString))

            Case "payments.manage"
                Session("SelectedTab") = "finances"
                Response.Redirect(String.Format("~/RENVAREL_Payments.aspx?UserString={0}", Sys.objSecurity.UserString))
            Case "payments.add"
                Response.Redirect(String.Format("~/Results.aspx?TableNumber={0}&UserString={1}&Activity=NEW&FormOnly=Y", ConfigurationManager.AppSettings("Payments").ToString, Sys.objSecurity.UserString))

            Case "purchaseorders.view"
                Session("SelectedTab") = "finances"
                Response.Redirect(String.Format("~/RENVAREL_PurchaseOrders.aspx?UserString={0}", Sys.objSecurity.UserString))

            Case "productspricing.manage"
                Session("SelectedTab") = "finances"
                Response.Redirect(String.Format("~/RENVAREL_Products.aspx?UserString={0}", Sys.objSecurity.UserString))
            Case "productspricing.add"
                Response.Redirect(String.Format("~/Results.aspx?TableNumber={0}&UserString={1}&Activity=NEW&FormOnly=Y", ConfigurationManager.AppSettings("ProductsPricing").ToString, Sys.objSecurity.UserString))

            Case "expenses2.manage"
                Session("SelectedTab") = "finances"
                Response.Redirect(String.Format("~/RENVAREL_Expenses.aspx?UserString={0}", Sys.objSecurity.UserString))

            Case "reports.contactsstandard"
                Response.Redirect(String.Format("~/Reports.aspx?ReportsModule=Contacts&UserString={0}", Sys.objSecurity.UserString))
            Case "reports.contactssummary"
                Response.Redirect(String.Format("~/Reports.aspx?ReportsModule=Contacts-Summary&UserString={0}", Sys.objSecurity.UserString))
            Case "reports.activities"
                Response.Redirect(String.Format("~/Reports.aspx?ReportsModule=Activities&UserString={0}", Sys.objSecurity.UserString))
            Case "reports.salesopportunities"
                Response.Redirect(String.Format("~/Reports.aspx?ReportsModule=SALES-OPPORTUNITIES&UserString={0}", Sys.objSecurity.UserString))
            Case "reports.quotes"
                Response.Redirect(String.Format("~/Reports.aspx?ReportsModule=Quotes&UserString={0}", Sys.objSecurity.UserString))
            Case "reports.serviceorders"
                Response.Redirect(String.Format("~/Reports.aspx?ReportsModule=Service-Orders&UserString={0}", Sys.objSecurity.UserString))
            Case "reports.projectscontracts"
                Response.Redirect(String.Format("~/Reports.aspx?ReportsModule=Projects&UserString={0}", Sys.objSecurity.UserString))

            ' Both expense report buttons open the same Expenses report module.
            Case "reports.expenses", "reports.expenses2"
                Response.Redirect(String.Format("~/Reports.aspx?ReportsModule=Expenses&UserString={0}", Sys.objSecurity.UserString))

            Case "reports.invoices"
                ' Here the module names differ from the button values: the invoices buttons open
                ' the Orders and OrdersDetail modules.
                Response.Redirect(String.Format("~/Reports.aspx?ReportsModule=Orders&UserString={0}", Sys.objSecurity.UserString))
            Case "reports.invoicesdetail"
                Response.Redirect(String.Format("~/Reports.aspx?ReportsModule=OrdersDetail&UserString={0}", Sys.objSecurity.UserString))
            Case "reports.payments"
                Response.Redirect(String.Format("~/Reports.aspx?ReportsModule=Payments&UserString={0}", Sys.objSecurity.UserString))
            Case "reports.productspricing"
                Response.Redirect(String.Format("~/Reports.aspx?ReportsModule=Products&UserString={0}", Sys.objSecurity.UserString))

            Case "security.users"
                ' Unlike the add cases, only TableNumber and UserString are passed, with no
                ' Activity=NEW or FormOnly.
                Response.Redirect(String.Format("~/Results.aspx?TableNumber={0}&UserString={1}", 72, Sys.objSecurity.UserString))
            Case "processes.maintain"
                Response.Redirect(String.Format("~/Results.aspx?TableNumber={0}&UserString={1}", 120, Sys.objSecurity.UserString))
            Case "geocode.maintain"
                Response.Redirect(String.Format("~/Geocoding.aspx?UserString={0}", Sys.objSecurity.UserString))

            Case "info.activities.manage"
                ' The info and portal tabs store their own tab values, the same values the
                ' InfoPortal and portal blocks in Page_Load turn on.
                Session("SelectedTab") = "infoactivities"
                Response.Redirect(String.Format("~/Info/Info_Activities.aspx?UserString={0}", Sys.objSecurity.UserString))
            Case "info.invoices.manage"
                Session("SelectedTab") = "infoinvoices"
                Response.Redirect(String.Format("~/Info/Info_Invoices.aspx?UserString={0}", Sys.objSecurity.UserString))

            Case "portal.documents.manage"
                Session("SelectedTab") = "portaldocuments"
                Response.Redirect(String.Format("~/PortalDocuments.aspx?UserString={0}", Sys.objSecurity.UserString))

            Case "prototype.screen"
                ' These go to static HTML pages. The tab offering them appears only when
                ' CFG_EnableProtoType is "y" in either case.
                Response.Redirect(String.Format("~/ProtoType/contact.html?UserString={0}", Sys.objSecurity.UserString))
            Case "prototype.tools"
                Response.Redirect(String.Format("~/ProtoType/demo.html?UserString={0}", Sys.objSecurity.UserString))
        End Select
    End Sub

    ''' <summary>
    ''' Runs when a tab change posts back. For the logout tab it records the logout time and leaves;
    ''' for any other tab it stores the tab's value so Page_Load can restore it on the next page.
    ''' </summary>
    Protected Sub RadRibbonBar1_SelectedTabChange(ByVal sender As Object, ByVal e As Telerik.Web.UI.RibbonBarSelectedTabChangeEventArgs)
        If e.Tab.Value = "logout" Then
            'Simulate logout for timing issues on infoportal logouts
            'It is best to wrap in a try and da catch all exceptions since this is just basic audit info used for testing but users do not care about.
            'somehow the Response.Redirect("~/Results.aspx?Activity=Security");
            'AFTER this below line throws an error in object layer.  Not even worth showing to the user. So just catch ALL!
            Try
                ' Single quotes in the user ID are doubled so the value stays one SQL string
                ' literal. The timestamp text comes from Utility.SQLDate, given the database type
                ' and the current time.
                Dim strUPDATE As String =
                    "UPDATE SECUSERS SET LastLogout = " & Utility.SQLDate(CInt(Sys.DBType), Date.Now, Date.Now) &
                    " WHERE USERID = '" & Replace(CStr(Sys.objSecurity.UserID), "'", "''") & "'"
                Sys.objCommonDB.ExecuteSQL(strUPDATE)
            Catch ex As Exception
            Finally
                ' Placed in Finally, so the redirect happens whether the update worked or threw.
                ' TimeString is the current time as 14 digits, year through seconds in 24-hour
                ' form, so the URL changes every second. The redirect ends the response, so the
                ' SelectedTab assignment below is not reached on logout.
                Response.Redirect(String.Format("~/Results.aspx?Activity=Security&ActType=Clear&TimeString={0}", Format(Now(), "yyyyMMddHHmmss")))
            End Try

        End If
        ' Reads the tab at the ribbon's SelectedTabIndex after the change. GetSelectedTabIndex
        ' looks up the stored value on a later first load.
        Session("SelectedTab") = DirectCast(sender, RadRibbonBar).Tabs(DirectCast(sender, RadRibbonBar).SelectedTabIndex).Value

    End Sub
End Class
