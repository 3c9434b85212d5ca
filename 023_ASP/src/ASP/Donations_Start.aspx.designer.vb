Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls

Namespace ASP
    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class donations_donations_start_aspx
        Inherits Global.Donations_Dontations_Start

        Private Shared __initialized As Boolean
        Private Shared __fileDependencies As Object
        Private Shared __PageInspector_SetTraceDataMethod As System.Reflection.MethodInfo = __PageInspector_LoadHelper("SetTraceData")

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Sub New()
            Me.AppRelativeVirtualPath = "~/Donations/Donations_Start.aspx"
            If Not __initialized Then
                Dim dependencies As String() = New String(1) {}
                dependencies(0) = "~/Donations/Donations_Start.aspx"
                dependencies(1) = "~/Donations/Donations_Start.aspx.vb"
                __fileDependencies = GetWrappedFileDependencies(dependencies)
                __initialized = True
            End If
            Server.ScriptTimeout = 30000000
        End Sub

        Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
            Get
                Return False
            End Get
        End Property

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control2() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & vbCrLf &
                "<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd"">" & vbCrLf &
                "<!doctype html>" & vbCrLf &
                "<html>" & vbCrLf &
                "<head>" & vbCrLf &
                "<meta charset=""utf-8"">" & vbCrLf &
                "<title>DORLEDEX Donations</title>" & vbCrLf &
                "<link href=""StyleSheets/donationmodule.css"" rel=""stylesheet"" type=""text/css"" />" & vbCrLf &
                "<!---" & vbCrLf &
                "<script src=""//use.typekit.net/YOUR_KIT_ID.js""></script>" & vbCrLf &
                "<script>" & vbTab & "try { Typekit.load(); } catch (e) { }</script>" & vbCrLf &
                "--->" & vbCrLf &
                "   <script type=""text/javascript"">" & vbCrLf &
                "   " & vbTab & "function RemoveWaterMark(obj) {" & vbCrLf &
                "   " & vbTab & vbTab & "if (obj.value == '- User Name / EMail -') {" & vbCrLf &
                "   " & vbTab & vbTab & vbTab & "obj.value = '';" & vbCrLf &
                "   " & vbTab & vbTab & vbTab & "obj.className = 'txtEntry';" & vbCrLf &
                "   " & vbTab & vbTab & "}" & vbCrLf &
                "   " & vbTab & vbTab & "if (obj.value == '- Password -') {" & vbCrLf &
                "   " & vbTab & vbTab & vbTab & "obj.value = '';" & vbCrLf &
                "   " & vbTab & vbTab & vbTab & "obj.className = 'txtEntry';" & vbCrLf &
                "   " & vbTab & vbTab & vbTab & vbCrLf &
                "   " & vbTab & vbTab & vbTab & "var newObj = document.createElement('input');" & vbCrLf &
                "   " & vbTab & vbTab & vbTab & "newObj.setAttribute('type', 'password');" & vbCrLf &
                "   " & vbTab & vbTab & vbTab & "newObj.setAttribute('id', obj.getAttribute('id'));" & vbCrLf &
                "   " & vbTab & vbTab & vbTab & "newObj.setAttribute('name', obj.getAttribute('name'));" & vbCrLf &
                "   " & vbTab & vbTab & vbTab & "newObj.className = 'txtEntry';" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "obj.parentNode.replaceChild(newObj, obj);" & vbCrLf &
                "   " & vbTab & vbTab & vbTab & "newObj.focus();   " & vbCrLf &
                vbTab & vbTab & vbTab & "}" & vbCrLf &
                "   " & vbTab & "}" & vbCrLf &
                "   " & vbTab & "function RetainWaterMark1(obj) {" & vbCrLf &
                "   " & vbTab & vbTab & "if (obj.value == '') {" & vbCrLf &
                "   " & vbTab & vbTab & vbTab & "obj.value = '- User Name / EMail -';" & vbCrLf &
                "   " & vbTab & vbTab & vbTab & "obj.className = 'txtWatermark';" & vbCrLf &
                "   " & vbTab & vbTab & "}" & vbCrLf &
                "   " & vbTab & "}" & vbCrLf &
                "   " & vbTab & "function RetainWaterMark2(obj) {" & vbCrLf &
                "   " & vbTab & vbTab & "if (obj.value == '') {" & vbCrLf &
                "   " & vbTab & vbTab & vbTab & "obj.value = '- Password -';" & vbCrLf &
                "   " & vbTab & vbTab & vbTab & "obj.className = 'txtWatermark';" & vbCrLf &
                "   " & vbTab & vbTab & "}" & vbCrLf &
                "   " & vbTab & "}" & vbCrLf &
                vbCrLf &
                "    </script>" & vbCrLf &
                "</head>" & vbCrLf &
                vbCrLf &
                "<body>" & vbCrLf &
                "  <div id=""wrapper"">" & vbCrLf &
                "  " & vbTab & vbTab & "<div id=""body"">" & vbCrLf &
                "        <!---Navigation Area--->" & vbCrLf &
                "      " & vbTab & "<div id=""logo"">" & vbCrLf &
                "           <a href=""http://www.dorledex.example""> <img src=""Images/logo.png"" alt=""Sample Ministries Logo"" /> </a> " & vbCrLf &
                vbTab & "      </div>" & vbCrLf &
                "        " & vbCrLf &
                "       " & vbTab & "<div id=""navbar"">" & vbCrLf &
                "           <a href=""http://www.dorledex.example"">" & vbCrLf &
                "            " & vbTab & "<h3 class=""h3-home"">Home</h3>" & vbCrLf &
                "           </a>" & vbCrLf &
                "        </div>" & vbCrLf &
                "        " & vbCrLf &
                "     " & vbTab & vbTab & "<!---Banner--->" & vbCrLf &
                "       " & vbTab & "<div id=""bannerimage"">" & vbCrLf &
                "           <img src=""Images/givinghands.png"" alt=""hands holding offering"" />" & vbCrLf &
                "       " & vbTab & "</div>" & vbCrLf &
                "            " & vbCrLf &
                "        <div id=""bannerheader"">" & vbCrLf &
                "          <h1 class=""h1-OnlineGiving"">" & vbCrLf &
                "            Online Giving" & vbCrLf &
                "          </h1>" & vbCrLf &
                "        </div>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "            " & vbCrLf &
                "            <div id=""loginbox"">" & vbCrLf &
                "              <div id=""ReturningUsers"">" & vbCrLf &
                "                " & vbTab & "<h2 class=""h2-returning"">Returning users login</h2>" & vbCrLf &
                "              </div>" & vbCrLf &
                "              ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 122, 2309, True})
            Return literal
        End Function

        Private Shared Function __PageInspector_LoadHelper(ByVal helperName As String) As System.Reflection.MethodInfo
            Dim helperType As System.Type = System.Type.GetType("Microsoft.VisualStudio.Web.PageInspector.Runtime.WebForms.TraceHelpers, Microsoft.VisualStudio.Web.PageInspector.Tracing, Version=15.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", False, False)
            If helperType IsNot Nothing Then
                Return helperType.GetMethod(helperName)
            Else
                Return Nothing
            End If
        End Function

        Private Sub __PageInspector_SetTraceData(ByVal parameters As Object())
            If __PageInspector_SetTraceDataMethod IsNot Nothing Then
                __PageInspector_SetTraceDataMethod.Invoke(Nothing, parameters)
            End If
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control3() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "              ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 2482, 16, True})
            Return literal
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControltxtUserName() As TextBox
            Dim ctrl As New TextBox()
            txtUserName = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "txtWatermark")
            ctrl.MaxLength = 40
            ctrl.Text = "- User Name / EMail -"
            ctrl.ID = "txtUserName"
            CType(ctrl, IAttributeAccessor).SetAttribute("onfocus", "RemoveWaterMark(this);")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 2498, 169, False})
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control4() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "              <br />" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 2667, 31, True})
            Return literal
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControltxtPassword() As TextBox
            Dim ctrl As New TextBox()
            txtPassword = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "txtWatermark")
            ctrl.MaxLength = 40
            ctrl.Text = "- Password -"
            ctrl.ID = "txtPassword"
            CType(ctrl, IAttributeAccessor).SetAttribute("onfocus", "RemoveWaterMark(this);")
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 2698, 159, False})
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control5() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br />" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 2857, 24, True})
            Return literal
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlcmdGo() As Button
            Dim ctrl As New Button()
            cmdGo = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "cmdGo"
            ctrl.Height = New Unit(40.0R, UnitType.Pixel)
            ctrl.Text = "Login"
            ctrl.Width = New Unit(85.0R, UnitType.Pixel)
            ctrl.CssClass = "cmdGo"
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 2881, 97, False})
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control6() As LiteralControl
            Dim literal As New LiteralControl(" " & vbCrLf &
                "  " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "&nbsp;" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 2978, 26, True})
            Return literal
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlcmdForgot() As Button
            Dim ctrl As New Button()
            cmdForgot = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "cmdForgot"
            ctrl.Height = New Unit(40.0R, UnitType.Pixel)
            ctrl.Text = "Forgot Password"
            ctrl.Width = New Unit(150.0R, UnitType.Pixel)
            ctrl.CssClass = "cmdForgot"
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3004, 116, False})
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control7() As LiteralControl
            Dim literal As New LiteralControl(" " & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<br /><br />" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 3120, 31, True})
            Return literal
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControllblMsg() As Label
            Dim ctrl As New Label()
            lblMsg = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "lblMsg")
            ctrl.ID = "lblMsg"
            ctrl.Text = "Some Error Message"
            ctrl.Visible = False
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3151, 97, False})
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control8() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "              ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 3248, 16, True})
            Return literal
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlform1() As HtmlForm
            Dim ctrl As New HtmlForm()
            form1 = ctrl
            ctrl.ID = "form1"
            CType(ctrl, IAttributeAccessor).SetAttribute("autocomplete", "off")
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(__BuildControl__control3())
            parser.AddParsedSubObject(__BuildControltxtUserName())
            parser.AddParsedSubObject(__BuildControl__control4())
            parser.AddParsedSubObject(__BuildControltxtPassword())
            parser.AddParsedSubObject(__BuildControl__control5())
            parser.AddParsedSubObject(__BuildControlcmdGo())
            parser.AddParsedSubObject(__BuildControl__control6())
            parser.AddParsedSubObject(__BuildControlcmdForgot())
            parser.AddParsedSubObject(__BuildControl__control7())
            parser.AddParsedSubObject(__BuildControllblMsg())
            parser.AddParsedSubObject(__BuildControl__control8())
            Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 2431, 840, False})
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control9() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf &
                "            </div>" & vbCrLf &
                "              " & vbCrLf &
                "            <!---Donation boxes--->" & vbCrLf &
                "            <div id=""onetimedonation"">" & vbCrLf &
                "              <a class= ""links"" href=""Donations_Entry.aspx"">" & vbCrLf &
                "                <h2 class=""h2-OneTime"">ONE TIME</h2>" & vbCrLf &
                "                <h2 class=""h2-donation"">DONATION</h2>" & vbCrLf &
                "                <p class=""p-onetimedonation"">" & vbCrLf &
                "                  If you are interested in making a <br />" & vbCrLf &
                "                  one time donation click here" & vbCrLf &
                "                </p>" & vbCrLf &
                "              </a>" & vbCrLf &
                "            </div>" & vbCrLf &
                vbCrLf &
                "            <div id=""NewHereGrey"">" & vbCrLf &
                "             " & vbTab & "<div id=""NewHereRed"">" & vbCrLf &
                "                <h2 class=""h2-NewHere"">New Here?</h2>" & vbCrLf &
                "              </div>" & vbCrLf &
                "              <a class=""links"" href=""Donations_NewAccount.aspx"">" & vbCrLf &
                "                <p class=""p-createaccount"">Click here to create an account!</p>" & vbCrLf &
                "              </a>" & vbCrLf &
                "            </div>" & vbCrLf &
                "        </div>" & vbCrLf &
                " " & vbCrLf &
                "      <!---Footer Class makes a black stripe at bottom of page --->" & vbCrLf &
                "  " & vbTab & vbTab & "<footer class=""footer""> " & vbCrLf &
                "         <div id=""footertext"">" & vbCrLf &
                "           <p class=""p-footer"">" & vbCrLf &
                "             " & vbTab & "Sample Ministries | 100 Example Road, Springfield, ST 00000 | 555.010.0100 | info@dorledex.example | Copyright 2015 All Rights Reserved" & vbCrLf &
                "           </p>" & vbCrLf &
                "        " & vbTab & "</div>" & vbCrLf &
                " " & vbTab & vbTab & vbTab & "</footer>" & vbCrLf &
                vbCrLf &
                "  <!---End of Wrapper div --->" & vbCrLf &
                "  </div>  " & vbCrLf &
                "</body>" & vbCrLf &
                "</html>" & vbCrLf)
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 3271, 1284, True})
            Return literal
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControlTree(ByVal __ctrl As donations_donations_start_aspx)
            InitializeCulture()
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(__BuildControl__control2())
            parser.AddParsedSubObject(__BuildControlform1())
            parser.AddParsedSubObject(__BuildControl__control9())
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            __BuildControlTree(Me)
            AddWrappedFileDependencies(__fileDependencies)
            Request.ValidateInput()
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            Return 1792828827
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
