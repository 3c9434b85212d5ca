' Builds the server control tree of the Results master page: the doctype and html opening, a head
' holding a stylesheet link, a title, the "head" content placeholder and a data-bound script
' block, then body markup with a Telerik script manager, client-side ribbon click handling and
' ribbon bar buttons. Each builder creates one control, sets its properties, reports it to an
' optional trace hook and returns it, and parent builders add children in the order they must
' render. Content pages supply their markup as templates through ContentTemplates. The trace hook
' is looked up once by reflection, and every trace call does nothing when that lookup fails.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls

Namespace ASP

    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Partial Public Class results_master
        Inherits Global.Results

        ''' <summary>
        ''' Holds the template a content page supplies for the "head" placeholder;
        ''' __BuildControlhead overwrites it from ContentTemplates whenever that dictionary exists.
        ''' </summary>
        Private __Template_head As ITemplate
        Private __Template_ContentPlaceHolder1 As ITemplate
        ''' <summary>
        ''' Shared across all instances, so the one-time reset below runs only for the first
        ''' instance built in the application domain.
        ''' </summary>
        Private Shared __initialized As Boolean
        Private Shared __stringResource As Object
        ''' <summary>
        ''' Resolved once when the type is first used; it stays Nothing when the tracing assembly
        ''' cannot be loaded, which turns every __PageInspector_SetTraceData call into a no-op.
        ''' </summary>
        Private Shared __PageInspector_SetTraceDataMethod As System.Reflection.MethodInfo = __PageInspector_LoadHelper("SetTraceData")

        <DebuggerNonUserCode()>
        Public Sub New()
            MyBase.New()
            ' Relative URLs such as "~/ValroRix.css" resolve against this path.
            Me.AppRelativeVirtualPath = "~/Results.master"
            ' The shared flag makes the shared resource reset happen once rather than on every
            ' request's new master instance.
            If Not __initialized Then
                __stringResource = Nothing
                __initialized = True
            End If
            ' Registers the placeholder keys in lowercase; the head builder looks its template up
            ' under this same "head" key.
            Me.ContentPlaceHolders.Add("head")
            Me.ContentPlaceHolders.Add("contentplaceholder1")
        End Sub

        ''' <summary>
        ''' Single-instance templates are instantiated once, so controls declared inside them can be
        ''' reached directly rather than through FindControl.
        ''' </summary>
        <TemplateContainer(GetType(MasterPage)), TemplateInstanceAttribute(TemplateInstance.Single)>
        Public Overridable Property Template_head() As ITemplate
            Get
                Return Me.__Template_head
            End Get
            Set(ByVal value As ITemplate)
                Me.__Template_head = value
            End Set
        End Property

        ''' <summary>
        ''' Backs the second placeholder's template the same way Template_head does, and it is set
        ''' by the same framework plumbing.
        ''' </summary>
        <TemplateContainer(GetType(MasterPage)), TemplateInstanceAttribute(TemplateInstance.Single)>
        Public Overridable Property Template_ContentPlaceHolder1() As ITemplate
            Get
                Return Me.__Template_ContentPlaceHolder1
            End Get
            Set(ByVal value As ITemplate)
                Me.__Template_ContentPlaceHolder1 = value
            End Set
        End Property

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control2() As LiteralControl
            ' Emits the doctype and html opening as fixed text before the head control, so it must
            ' stay the first child in render order.
            Dim ctrl As New LiteralControl(vbCrLf & "<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd"">" & vbCrLf & "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf)
            ' The numbers and flag are passed through to the trace hook unchanged and play no part
            ' in rendering.
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 269, 170, True})
            Return ctrl
        End Function

        ''' <summary>
        ''' Returns Nothing instead of throwing when the helper type is unavailable, so the page
        ''' runs the same with or without the tracing tooling installed.
        ''' </summary>
        Private Shared Function __PageInspector_LoadHelper(ByVal helperName As String) As System.Reflection.MethodInfo
            ' The two False arguments stop Type.GetType from throwing when the assembly or type is
            ' missing and keep the name match case-sensitive.
            Dim helperType As Type = Type.GetType("Microsoft.VisualStudio.Web.PageInspector.Runtime.WebForms.TraceHelpers, Microsoft.VisualStudio.Web.PageInspector.Tracing, Version=15.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", False, False)
            If helperType IsNot Nothing Then
                Return helperType.GetMethod(helperName)
            Else
                Return Nothing
            End If
        End Function

        ''' <summary>
        ''' Every builder funnels its new control here; the array is forwarded as the argument list
        ''' of the resolved helper.
        ''' </summary>
        Private Sub __PageInspector_SetTraceData(ByVal ParamArray parameters As Object())
            If __PageInspector_SetTraceDataMethod IsNot Nothing Then
                ' Passing Nothing as the target invokes the helper as a shared method.
                __PageInspector_SetTraceDataMethod.Invoke(Nothing, parameters)
            End If
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control3() As HtmlLink
            Dim ctrl As New HtmlLink()
            ' Attributes without a typed property are set through IAttributeAccessor so they
            ' render verbatim on the link tag.
            CType(ctrl, IAttributeAccessor).SetAttribute("title", "ElriVia")
            ' Href keeps the "~" form so the link resolves it relative to the application root at
            ' render time.
            ctrl.Href = "~/ValroRix.css"
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text/css")
            CType(ctrl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 474, 85, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control4() As HtmlTitle
            ' The title starts empty; content pages or code-behind can set its text later.
            Dim ctrl As New HtmlTitle()
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 562, 15, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control5() As LiteralControl
            ' Default content of the "head" placeholder, used only when no content page provides a
            ' template for it.
            Dim ctrl As New LiteralControl(vbCrLf & vbTab)
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 629, 3, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhead() As ContentPlaceHolder
            ' Assigning the field before setting the ID lets code-behind reach this placeholder
            ' through Me.head.
            Dim ctrl As New ContentPlaceHolder()
            Me.head = ctrl
            ctrl.ID = "head"
            ' A content page's template for "head" replaces the default; when ContentTemplates is
            ' Nothing, whatever template is already in the field is used.
            If Me.ContentTemplates IsNot Nothing Then
                Me.__Template_head = CType(Me.ContentTemplates("head"), ITemplate)
            End If
            ' Exactly one of the two branches fills the placeholder: the content page's template,
            ' or the whitespace literal built as the default.
            If Me.__Template_head IsNot Nothing Then
                Me.InstantiateInContentPlaceHolder(ctrl, Me.__Template_head)
            Else
                Dim literal As LiteralControl = Me.__BuildControl__control5()
                Dim parser As IParserAccessor = ctrl
                parser.AddParsedSubObject(literal)
            End If
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 580, 77, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control6() As DataBoundLiteralControl
            ' Five static strings and four bound strings render interleaved as static0, bound0,
            ' static1, bound1 … bound3, static4, so each bound value lands between a pair of
            ' quotes.
            Dim ctrl As New DataBoundLiteralControl(5, 4)
            ' For example, a bound contact site value of "site" renders the first line as var
            ' PORTAL_CONTACT_US_WEBSITE = "" + 'site'; and the click script tests each variable's
            ' length before using it.
            ctrl.SetStaticString(0, vbCrLf & vbTab & "<script type=""text/javascript"">" & vbCrLf & vbTab & vbTab & "var PORTAL_CONTACT_US_WEBSITE = """" + '")
            ctrl.SetStaticString(1, "';" & vbCrLf & vbTab & vbTab & "var PORTAL_EMAIL_SUPPORT_TO = '")
            ctrl.SetStaticString(2, "';" & vbCrLf & vbTab & vbTab & "var PORTAL_EMAIL_SUPPORT_SUBJECT = '")
            ctrl.SetStaticString(3, "';" & vbCrLf & vbTab & vbTab & "var PORTAL_EMAIL_SUPPORT_BODY = '")
            ctrl.SetStaticString(4, "';" & vbCrLf & vbTab & "</script>" & vbCrLf)
            ' The bound slots are filled only when DataBinding fires, so the variables carry
            ' values only after DataBind runs on this control or an ancestor.
            AddHandler ctrl.DataBinding, AddressOf Me.__DataBind__control6
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 657, 310, False})
            Return ctrl
        End Function

        ''' <summary>
        ''' Pulls the four values from the base class when binding runs and writes them into slots 0
        ''' to 3 in the order of the script variables above.
        ''' </summary>
        Public Sub __DataBind__control6(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            Dim container As Control = target.BindingContainer
            ' Each value is converted to text using the current culture before being placed in its
            ' slot.
            target.SetDataBoundString(0, Convert.ToString(PORTAL_CONTACT_US_WEBSITE, System.Globalization.CultureInfo.CurrentCulture))
            target.SetDataBoundString(1, Convert.ToString(PORTAL_LOGIN_EMAIL, System.Globalization.CultureInfo.CurrentCulture))
            target.SetDataBoundString(2, Convert.ToString(PORTAL_EMAIL_SUPPORT_SUBJECT, System.Globalization.CultureInfo.CurrentCulture))
            target.SetDataBoundString(3, Convert.ToString(PORTAL_EMAIL_SUPPORT_BODY, System.Globalization.CultureInfo.CurrentCulture))
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControlHead1() As HtmlHead
            ' Passing "head" as the tag name makes the control render as a head element while
            ' code-behind reaches it as Head1.
            Dim ctrl As New HtmlHead("head")
            Me.Head1 = ctrl
            ctrl.ID = "Head1"
            ' Children are added in render order: stylesheet link, then title, then the content
            ' placeholder, then the variable script, so content-page head markup comes after the
            ' shared stylesheet.
            Dim link As HtmlLink = Me.__BuildControl__control3()
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(link)
            Dim titleCtrl As HtmlTitle = Me.__BuildControl__control4()
            parser.AddParsedSubObject(titleCtrl)
            Dim placeHolder As ContentPlaceHolder = Me.__BuildControlhead()
            parser.AddParsedSubObject(placeHolder)
            ' The variable script follows the placeholder, so these variables exist before the
            ' click script in the body reads them.
            Dim scriptLiteral As DataBoundLiteralControl = Me.__BuildControl__control6()
            parser.AddParsedSubObject(scriptLiteral)
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 439, 551, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control7() As LiteralControl
            ' Closes the head and opens the body; it must be added after the head control for the
            ' markup to nest correctly.
            Dim ctrl As New LiteralControl(vbCrLf & "<body>" & vbCrLf & vbTab)
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 990, 11, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control8() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & vbTab & vbTab)
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 1047, 4, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control10() As ScriptReference
            ' This script is loaded as an embedded resource of the Telerik.Web.UI assembly rather
            ' than from a file path.
            Dim ctrl As New ScriptReference()
            ctrl.Name = "Telerik.Web.UI.Common.Core.js"
            ctrl.Assembly = "Telerik.Web.UI"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control11() As ScriptReference
            Dim ctrl As New ScriptReference()
            ' Loaded from a file path inside the application instead of from an assembly resource.
            ctrl.Path = "~/Scripts/JQuery/jquery-1.7.2.min.js"
            Return ctrl
        End Function

        ''' <summary>
        ''' Fills the manager's script collection in the order the scripts are added: the core
        ''' script first, then jQuery.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control9(ByVal __ctrl As ScriptReferenceCollection)
            Dim coreScript As ScriptReference = Me.__BuildControl__control10()
            __ctrl.Add(coreScript)
            Dim jqueryScript As ScriptReference = Me.__BuildControl__control11()
            __ctrl.Add(jqueryScript)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControltoolkitScriptMaster() As Telerik.Web.UI.RadScriptManager
            ' Assigning the field lets code-behind reach the script manager as
            ' toolkitScriptMaster.
            Dim ctrl As New Telerik.Web.UI.RadScriptManager()
            Me.toolkitScriptMaster = ctrl
            ctrl.ID = "toolkitScriptMaster"
            ' Asynchronous postbacks that take longer than 120 seconds time out.
            ctrl.AsyncPostBackTimeout = 120
            Me.__BuildControl__control9(ctrl.Scripts)
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 1051, 329, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control12() As LiteralControl
            ' Client script plus the opening div; onButtonClicked reads the clicked ribbon item's
            ' value and branches on it. For the email support case with subject "S" and body "B"
            ' it builds mailto:<address>?subject=S&body=B; with an empty subject it builds
            ' mailto:<address>?body=B. indexOf("?") > 0 works because "mailto:" always comes
            ' first, so a "?" can never sit at index 0. Lines starting with "//" are JavaScript
            ' comments, so the updates case is inactive.
            Dim ctrl As New LiteralControl(vbCrLf &
                vbCrLf &
                vbTab & vbTab & "<script type=""text/javascript"">" & vbCrLf &
                vbCrLf &
                vbTab & vbTab & vbTab & "function onButtonClicked(sender, args) {" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "switch (args.get_button()._value) {" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "    case ""resources.manual"":" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "        //    window.open(""https://helpdesk.example/support/home"");" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "        window.open('WebHelp/ElriVia.pdf','_newTab')" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "    break;" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "case ""resources.videos"":" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "    window.open(""http://www.vendor.example/Customer_Care/Tutorial/Index.aspx"");" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "break;" & vbCrLf &
                "//" & vbTab & vbTab & vbTab & vbTab & vbTab & "case ""resources.updates"":" & vbCrLf &
                "//" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "window.open(""http://www.vendor.example/Customer_Care/Downloads"");" & vbCrLf &
                "//" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "break;" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "case ""support.contactsupport"":" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "window.location.href = ""mailto:support@vendor.example?subject=Please%20Enter%20Issue%20Description%20Here&body=Please%20describe%20the%20 issue%20you%20are%20experiencing%20here."";" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "break;" & vbCrLf &
                vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "case ""support.contactresults"":" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "    window.open(""https://www.parent.example/support"");" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "break;" & vbCrLf &
                vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "case ""portal.support.emailsupport"":" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "var mailto = ""mailto:"" + PORTAL_EMAIL_SUPPORT_TO" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "if (PORTAL_EMAIL_SUPPORT_SUBJECT.length > 0) {" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "mailto += ""?subject="" + PORTAL_EMAIL_SUPPORT_SUBJECT;" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "}" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "if (PORTAL_EMAIL_SUPPORT_BODY.length > 0) {" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "if (mailto.indexOf(""?"") > 0) {" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "mailto += ""&body="" + PORTAL_EMAIL_SUPPORT_BODY;" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "}" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "else {" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "mailto += ""?body="" + PORTAL_EMAIL_SUPPORT_BODY;" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "}" & vbCrLf &
                vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "}" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "window.location.href = mailto //""mailto:"" + EMAIL_SUPPORT_TO + ""?subject="" + EMAIL_SUPPORT_SUBJECT + ""&body="" + EMAIL_SUPPORT_BODY;" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "break;" & vbCrLf &
                vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "case ""portal.support.contactus"":" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "if (PORTAL_CONTACT_US_WEBSITE.length > 0) {" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "window.open(PORTAL_CONTACT_US_WEBSITE);" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "}" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "break;" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "}" & vbCrLf &
                vbTab & vbTab & vbTab & "}" & vbCrLf &
                vbCrLf &
                vbTab & vbTab & vbTab & "function GetParameterByName(name) {" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "var match = RegExp('[?&]' + name + '=([^&]*)').exec(window.location.search);" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "return match ? decodeURIComponent(match[1].replace(/\+/g, ' ')) : null;" & vbCrLf &
                vbTab & vbTab & vbTab & "}" & vbCrLf &
                vbTab & vbTab & vbTab & vbCrLf &
                vbTab & vbTab & "</script>" & vbCrLf &
                vbCrLf &
                vbTab & vbTab & "<div>" & vbCrLf &
                vbTab & vbTab & vbTab)
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 1380, 2004, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control13() As LiteralControl
            ' Whitespace between the div's earlier markup and the controls that follow it.
            Dim ctrl As New LiteralControl(vbCrLf & vbTab & vbTab & vbTab & vbTab)
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3444, 6, True})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control17() As Telerik.Web.UI.RibbonBarButton
            Dim ctrl As New Telerik.Web.UI.RibbonBarButton()
            ' Applies the page theme's stylesheet skin before explicit properties are set, so the
            ' property values below take precedence over the skin.
            ctrl.ApplyStyleSheetSkin(Me.Page)
            ' Large buttons show the 32x32 image from ImageUrlLarge; the medium buttons further
            ' down use the 16x16 ImageUrl instead.
            ctrl.Size = Telerik.Web.UI.RibbonBarItemSize.Large
            ctrl.Text = "Home Page"
            ctrl.Value = "home.home"
            ctrl.ImageUrlLarge = "~/IMAGES/Master/home_32x32.png"
            ' The 10-pixel ridge border with a transparent colour takes up space without showing a
            ' visible line.
            ctrl.BorderWidth = New Unit(10.0R, UnitType.Pixel)
            ctrl.BorderStyle = BorderStyle.Ridge
            ctrl.BorderColor = System.Drawing.Color.Transparent
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3987, 185, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control18() As Telerik.Web.UI.RibbonBarButton
            Dim ctrl As New Telerik.Web.UI.RibbonBarButton()
            ctrl.ApplyStyleSheetSkin(Me.Page)
            ctrl.Size = Telerik.Web.UI.RibbonBarItemSize.Large
            ctrl.Text = "Mobile Site"
            ctrl.Value = "home.mobile"
            ctrl.ImageUrlLarge = "~/IMAGES/Master/internet_32x32.png"
            ctrl.BorderWidth = New Unit(10.0R, UnitType.Pixel)
            ctrl.BorderStyle = BorderStyle.Ridge
            ctrl.BorderColor = System.Drawing.Color.Transparent
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4182, 193, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control19() As Telerik.Web.UI.RibbonBarButton
            Dim ctrl As New Telerik.Web.UI.RibbonBarButton()
            ctrl.ApplyStyleSheetSkin(Me.Page)
            ctrl.Size = Telerik.Web.UI.RibbonBarItemSize.Large
            ctrl.Text = "Pay Open Invoices"
            ctrl.Value = "home.invoicePayment"
            ctrl.ImageUrlLarge = "~/IMAGES/Master/issue_payment_32x32.png"
            ctrl.BorderWidth = New Unit(10.0R, UnitType.Pixel)
            ctrl.BorderStyle = BorderStyle.Ridge
            ctrl.BorderColor = System.Drawing.Color.Transparent
            ' Hidden on the server, so it renders nothing unless Visible is later set back to
            ' True.
            ctrl.Visible = False
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4409, 228, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control20() As Telerik.Web.UI.RibbonBarButton
            Dim ctrl As New Telerik.Web.UI.RibbonBarButton()
            ctrl.ApplyStyleSheetSkin(Me.Page)
            ctrl.Size = Telerik.Web.UI.RibbonBarItemSize.Large
            ctrl.Text = "Activity Documents"
            ctrl.Value = "home.activityDocuments"
            ctrl.ImageUrlLarge = "~/IMAGES/Master/document_inspect_32x32.png"
            ctrl.BorderWidth = New Unit(10.0R, UnitType.Pixel)
            ctrl.BorderStyle = BorderStyle.Ridge
            ctrl.BorderColor = System.Drawing.Color.Transparent
            ' Hidden like the payment button; it renders only if Visible is later set to True.
            ctrl.Visible = False
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4671, 235, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control16(ByVal __ctrl As Telerik.Web.UI.RibbonBarItemCollection)
            ' Buttons appear in the ribbon group in the order they are added: home, mobile,
            ' payment, documents.
            Dim homeButton As Telerik.Web.UI.RibbonBarButton = Me.__BuildControl__control17()
            __ctrl.Add(homeButton)
            Dim mobileButton As Telerik.Web.UI.RibbonBarButton = Me.__BuildControl__control18()
            __ctrl.Add(mobileButton)
            Dim paymentButton As Telerik.Web.UI.RibbonBarButton = Me.__BuildControl__control19()
            __ctrl.Add(paymentButton)
            Dim documentsButton As Telerik.Web.UI.RibbonBarButton = Me.__BuildControl__control20()
            __ctrl.Add(documentsButton)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControlRibbonBarGroupHome() As Telerik.Web.UI.RibbonBarGroup
            Dim ctrl As New Telerik.Web.UI.RibbonBarGroup()
            ' Assigning the field gives code-behind direct access to the Home group as
            ' RibbonBarGroupHome.
            Me.RibbonBarGroupHome = ctrl
            ctrl.ApplyStyleSheetSkin(Me.Page)
            ctrl.ID = "RibbonBarGroupHome"
            ctrl.Value = "home"
            ctrl.Text = "Home"
            ' The group's items are filled after its ID and text are set, using the four large
            ' buttons built above.
            Me.__BuildControl__control16(ctrl.Items)
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3873, 1286, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control22() As Telerik.Web.UI.RibbonBarButton
            Dim ctrl As New Telerik.Web.UI.RibbonBarButton()
            ctrl.ApplyStyleSheetSkin(Me.Page)
            ' Medium size pairs with the 16x16 ImageUrl; a Large size would look for
            ' ImageUrlLarge, which these buttons leave unset.
            ctrl.Size = Telerik.Web.UI.RibbonBarItemSize.Medium
            ctrl.Text = "My Contacts"
            ' Values follow a "group.item" pattern, the same dotted format onButtonClicked
            ' compares against in its switch.
            ctrl.Value = "mylinks.contacts"
            ctrl.ImageUrl = "~/IMAGES/Master/contact_my_16x16.png"
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 5343, 133, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control23() As Telerik.Web.UI.RibbonBarButton
            Dim ctrl As New Telerik.Web.UI.RibbonBarButton()
            ctrl.ApplyStyleSheetSkin(Me.Page)
            ctrl.Size = Telerik.Web.UI.RibbonBarItemSize.Medium
            ctrl.Text = "My To-Do List"
            ctrl.Value = "mylinks.todo"
            ctrl.ImageUrl = "~/IMAGES/Master/scheduling_my_16x16.png"
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 5510, 134, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control24() As Telerik.Web.UI.RibbonBarButton
            Dim ctrl As New Telerik.Web.UI.RibbonBarButton()
            ctrl.ApplyStyleSheetSkin(Me.Page)
            ctrl.Size = Telerik.Web.UI.RibbonBarItemSize.Medium
            ' Same medium layout as the other "mylinks" buttons; only the text, value and image
            ' change.
            ctrl.Text = "My Sales Opportunities"
            ctrl.Value = "mylinks.salesopportunities"
            ctrl.ImageUrl = "~/IMAGES/Master/customers_my_16x16.png"
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 5654, 156, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control25() As Telerik.Web.UI.RibbonBarButton
            Dim ctrl As New Telerik.Web.UI.RibbonBarButton()
            ctrl.ApplyStyleSheetSkin(Me.Page)
            ctrl.Size = Telerik.Web.UI.RibbonBarItemSize.Medium
            ctrl.Text = "My Quotes"
            ctrl.Value = "mylinks.quotes"
            ctrl.ImageUrl = "~/IMAGES/Master/accountant_2_my_16x16.png"
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 5844, 134, False})
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control26() As Telerik.Web.UI.RibbonBarButton
            Dim ctrl As New Telerik.Web.UI.RibbonBarButton()
            ctrl.ApplyStyleSheetSkin(Me.Page)
            ctrl.Size = Telerik.Web.UI.RibbonBarItemSize.Medium
            ctrl.Text = "My Sales Orders"
            ctrl.Value = "mylinks.salesorders"
            ctrl.ImageUrl = "~/IMAGES/Master/sales_order_3_my_16x16.png"
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 6012, 146, False})
            Return ctrl
        End Function

    End Class

End Namespace
