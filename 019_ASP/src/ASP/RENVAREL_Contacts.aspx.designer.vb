Option Strict On
Option Explicit On


Namespace ASP
<Global.System.Runtime.CompilerServices.CompilerGlobalScope()> _
Partial Public Class renvarel_contacts_aspx
    Inherits Global.RENVAREL_Contacts

    Private Shared __initialized As Boolean

    Private Shared __PageInspector_SetTraceDataMethod As Global.System.Reflection.MethodInfo = __PageInspector_LoadHelper("SetTraceData")

    Private Shared __PageInspector_BeginRenderTracingMethod As Global.System.Reflection.MethodInfo = __PageInspector_LoadHelper("BeginRenderTracing")

    Private Shared __PageInspector_EndRenderTracingMethod As Global.System.Reflection.MethodInfo = __PageInspector_LoadHelper("EndRenderTracing")

    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        Me.AppRelativeVirtualPath = "~/RENVAREL_Contacts.aspx"
        If Not __initialized Then
            __stringResource = Nothing
            Dim dependencies(3) As String
            dependencies(0) = "~/RENVAREL_Contacts.aspx"
            dependencies(1) = "~/Results.master"
            dependencies(2) = "~/Results.master.vb"
            dependencies(3) = "~/RENVAREL_Contacts.aspx.vb"
            __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
            __initialized = True
        End If
        Me.Server.ScriptTimeout = 30000000
    End Sub

    Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
        Get
            Return False
        End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control2() As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl = New Global.System.Web.UI.LiteralControl(vbCrLf)
        __ctrl.TemplateControl = Me
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 348, 2, True})
        Return __ctrl
    End Function

    Private Shared Function __PageInspector_LoadHelper(ByVal helperName As String) As Global.System.Reflection.MethodInfo
        Dim helperType As Global.System.Type = Global.System.Type.GetType("Microsoft.VisualStudio.Web.PageInspector.Runtime.WebForms.TraceHelpers, Microsoft.VisualStudio.Web.PageInspector.Tracing, Version=15.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", False, False)
        If helperType IsNot Nothing Then
            Return helperType.GetMethod(helperName)
        End If
        Return Nothing
    End Function

    Private Sub __PageInspector_SetTraceData(ByVal parameters As Object())
        If __PageInspector_SetTraceDataMethod IsNot Nothing Then
            __PageInspector_SetTraceDataMethod.Invoke(Nothing, parameters)
        End If
    End Sub

    Private Sub __PageInspector_BeginRenderTracing(ByVal parameters As Object())
        If __PageInspector_BeginRenderTracingMethod IsNot Nothing Then
            __PageInspector_BeginRenderTracingMethod.Invoke(Nothing, parameters)
        End If
    End Sub

    Private Sub __PageInspector_EndRenderTracing(ByVal parameters As Object())
        If __PageInspector_EndRenderTracingMethod IsNot Nothing Then
            __PageInspector_EndRenderTracingMethod.Invoke(Nothing, parameters)
        End If
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub __BuildControlContent1(ByVal __ctrl As Global.System.Web.UI.Control)
        Dim literal As Global.System.Web.UI.LiteralControl = Me.__BuildControl__control2()
        Dim parser As Global.System.Web.UI.IParserAccessor = __ctrl
        parser.AddParsedSubObject(literal)
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control3() As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl = New Global.System.Web.UI.LiteralControl(vbCrLf & "    ")
        __ctrl.TemplateControl = Me
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 451, 6, True})
        Return __ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control4() As Global.Telerik.Web.UI.RadCodeBlock
        Dim __ctrl As Global.Telerik.Web.UI.RadCodeBlock = New Global.Telerik.Web.UI.RadCodeBlock()
        __ctrl.TemplateControl = Me
        __ctrl.SetRenderMethodDelegate(New Global.System.Web.UI.RenderMethod(AddressOf Me.__Render__control4))
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 457, 2536, False})
        Return __ctrl
    End Function

    Private Sub __Render__control4(ByVal __w As Global.System.Web.UI.HtmlTextWriter, ByVal parameterContainer As Global.System.Web.UI.Control)
        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_Contacts.aspx", 494, 164, True})
        __w.Write(vbCrLf & vbCrLf & "        <script type=""text/javascript"">" & vbCrLf & vbCrLf & "            var tableView = null;" & vbCrLf & "            function pageLoad(sender, args) {" & vbCrLf & "                tableView = $find(""")
        Me.__PageInspector_EndRenderTracing(New Object() {__w})
        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_Contacts.aspx", 658, 24, False})
        __w.Write(RadGrid1.ClientID)
        Me.__PageInspector_EndRenderTracing(New Object() {__w})
        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_Contacts.aspx", 682, 519, True})
        Me.WriteUTF8ResourceString(__w, 0, 519, True)
        Me.__PageInspector_EndRenderTracing(New Object() {__w})
        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_Contacts.aspx", 1201, 24, False})
        __w.Write(RadGrid1.UniqueID)
        Me.__PageInspector_EndRenderTracing(New Object() {__w})
        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_Contacts.aspx", 1225, 172, True})
        __w.Write(""", ""RowDblClicked:"" + args.getDataKeyValue(""ContactID""));" & vbCrLf & "            }" & vbCrLf & vbCrLf & "            function CloseSearchPanes(sender, args) {" & vbCrLf & "                var slidingZone = $find(""")
        Me.__PageInspector_EndRenderTracing(New Object() {__w})
        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_Contacts.aspx", 1397, 31, False})
        __w.Write(RadSlidingZone1.ClientID)
        Me.__PageInspector_EndRenderTracing(New Object() {__w})
        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_Contacts.aspx", 1428, 378, True})
        Me.WriteUTF8ResourceString(__w, 519, 378, True)
        Me.__PageInspector_EndRenderTracing(New Object() {__w})
        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_Contacts.aspx", 1806, 28, False})
        __w.Write(RadSplitter1.ClientID)
        Me.__PageInspector_EndRenderTracing(New Object() {__w})
        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_Contacts.aspx", 1834, 46, True})
        __w.Write(""");" & vbCrLf & "                var slidingZone = $find(""")
        Me.__PageInspector_EndRenderTracing(New Object() {__w})
        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_Contacts.aspx", 1880, 31, False})
        __w.Write(RadSlidingZone1.ClientID)
        Me.__PageInspector_EndRenderTracing(New Object() {__w})
        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_Contacts.aspx", 1911, 39, True})
        __w.Write(""");" & vbCrLf & "                var pane = $find(""")
        Me.__PageInspector_EndRenderTracing(New Object() {__w})
        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_Contacts.aspx", 1950, 24, False})
        __w.Write(RadPane2.ClientID)
        Me.__PageInspector_EndRenderTracing(New Object() {__w})
        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_Contacts.aspx", 1974, 39, True})
        __w.Write(""");" & vbCrLf & "                var grid = $find(""")
        Me.__PageInspector_EndRenderTracing(New Object() {__w})
        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_Contacts.aspx", 2013, 24, False})
        __w.Write(RadGrid1.ClientID)
        Me.__PageInspector_EndRenderTracing(New Object() {__w})
        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_Contacts.aspx", 2037, 814, True})
        Me.WriteUTF8ResourceString(__w, 897, 814, True)
        Me.__PageInspector_EndRenderTracing(New Object() {__w})
        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_Contacts.aspx", 2851, 31, False})
        __w.Write(RadAjaxManager1.ClientID)
        Me.__PageInspector_EndRenderTracing(New Object() {__w})
        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_Contacts.aspx", 2882, 88, True})
        __w.Write("').set_enableAJAX(false);" & vbCrLf & "                }" & vbCrLf & "            }" & vbCrLf & vbCrLf & "        </script>" & vbCrLf & vbCrLf & "    ")
        Me.__PageInspector_EndRenderTracing(New Object() {__w})
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control5() As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl = New Global.System.Web.UI.LiteralControl(vbCrLf & "    ")
        __ctrl.TemplateControl = Me
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 2993, 6, True})
        Return __ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control7() As Global.Telerik.Web.UI.PersistenceSetting
        Dim __ctrl As Global.Telerik.Web.UI.PersistenceSetting = New Global.Telerik.Web.UI.PersistenceSetting()
        __ctrl.ControlID = "RadGrid1"
        Return __ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub __BuildControl__control6(ByVal __ctrl As Global.Telerik.Web.UI.PersistenceFramework.PersistenceSettingsCollection)
        Dim setting As Global.Telerik.Web.UI.PersistenceSetting = Me.__BuildControl__control7()
        __ctrl.Add(setting)
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlRadPersistenceManager1() As Global.Telerik.Web.UI.RadPersistenceManager
        Dim __ctrl As Global.Telerik.Web.UI.RadPersistenceManager = New Global.Telerik.Web.UI.RadPersistenceManager()
        RadPersistenceManager1 = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ID = "RadPersistenceManager1"
        Me.__BuildControl__control6(__ctrl.PersistenceSettings)
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 2999, 240, False})
        Return __ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control8() As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl = New Global.System.Web.UI.LiteralControl(vbCrLf & "    ")
        __ctrl.TemplateControl = Me
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 3239, 6, True})
        Return __ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control12() As Global.Telerik.Web.UI.AjaxUpdatedControl
        Dim __ctrl As Global.Telerik.Web.UI.AjaxUpdatedControl = New Global.Telerik.Web.UI.AjaxUpdatedControl()
        __ctrl.ControlID = "RadSplitter1"
        __ctrl.LoadingPanelID = "RadAjaxLoadingPane1"
        Return __ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub __BuildControl__control11(ByVal __ctrl As Global.Telerik.Web.UI.AjaxUpdatedControlsCollection)
        Dim updatedControl As Global.Telerik.Web.UI.AjaxUpdatedControl = Me.__BuildControl__control12()
        __ctrl.Add(updatedControl)
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control10() As Global.Telerik.Web.UI.AjaxSetting
        Dim __ctrl As Global.Telerik.Web.UI.AjaxSetting = New Global.Telerik.Web.UI.AjaxSetting()
        __ctrl.AjaxControlID = "RadSplitter1"
        Me.__BuildControl__control11(__ctrl.UpdatedControls)
        Return __ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub __BuildControl__control9(ByVal __ctrl As Global.Telerik.Web.UI.AjaxSettingsCollection)
        Dim setting As Global.Telerik.Web.UI.AjaxSetting = Me.__BuildControl__control10()
        __ctrl.Add(setting)
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlRadAjaxManager1() As Global.Telerik.Web.UI.RadAjaxManager
        Dim __ctrl As Global.Telerik.Web.UI.RadAjaxManager = New Global.Telerik.Web.UI.RadAjaxManager()
        RadAjaxManager1 = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "RadAjaxManager1"
        __ctrl.ClientEvents.OnRequestStart = "onRequestStart"
        Me.__BuildControl__control9(__ctrl.AjaxSettings)
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 3245, 471, False})
        Return __ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control13() As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl = New Global.System.Web.UI.LiteralControl(vbCrLf & "    ")
        __ctrl.TemplateControl = Me
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 3716, 6, True})
        Return __ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control14() As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl = New Global.System.Web.UI.LiteralControl(vbCrLf & "    ")
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 3791, 6, True})
        Return __ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControlRadAjaxLoadingPane1() As Global.Telerik.Web.UI.RadAjaxLoadingPanel
        Dim __ctrl As Global.Telerik.Web.UI.RadAjaxLoadingPanel = New Global.Telerik.Web.UI.RadAjaxLoadingPanel()
        RadAjaxLoadingPane1 = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "RadAjaxLoadingPane1"
        Dim literal As Global.System.Web.UI.LiteralControl = Me.__BuildControl__control14()
        Dim parser As Global.System.Web.UI.IParserAccessor = __ctrl
        parser.AddParsedSubObject(literal)
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 3722, 105, False})
        Return __ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control15() As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl = New Global.System.Web.UI.LiteralControl(vbCrLf & "    <div id=""MainDiv"">" & vbCrLf & "        <br />" & vbCrLf & "        <div style=""left: 35px; position: absolute"">" & vbCrLf & "            <table cellspacing=""2"" cellpadding=""1"" border=""0"">" & vbCrLf & "                <tr>" & vbCrLf & "                    <td>" & vbCrLf & "                        <b>Contacts Data Management Center</b>" & vbCrLf & "                    </td>" & vbCrLf & "                </tr>" & vbCrLf & "                <tr>" & vbCrLf & "                </tr>" & vbCrLf & "            </table>" & vbCrLf & "        </div>" & vbCrLf & "        <br />" & vbCrLf & "        ")
        __ctrl.TemplateControl = Me
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 3827, 429, True})
        Return __ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControllblInfo() As Global.System.Web.UI.WebControls.Label
        Dim __ctrl As Global.System.Web.UI.WebControls.Label = New Global.System.Web.UI.WebControls.Label()
        lblInfo = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "lblInfo"
        __ctrl.CssClass = "ValroRixText"
        __ctrl.Font.Bold = True
        __ctrl.ForeColor = Global.System.Drawing.Color.Red
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 4256, 105, False})
        Return __ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control16() As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl = New Global.System.Web.UI.LiteralControl(vbCrLf & "        <br />" & vbCrLf & "        ")
        __ctrl.TemplateControl = Me
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 4361, 26, True})
        Return __ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control17() As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl = New Global.System.Web.UI.LiteralControl(vbCrLf & "            ")
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 4483, 14, True})
        Return __ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control18() As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl = New Global.System.Web.UI.LiteralControl(vbCrLf & "                ")
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 4556, 18, True})
        Return __ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control19() As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl = New Global.System.Web.UI.LiteralControl(vbCrLf & "                    ")
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 4653, 22, True})
        Return __ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control20() As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl = New Global.System.Web.UI.LiteralControl(vbCrLf & "                        ")
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 4798, 26, True})
        Return __ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control21() As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl = New Global.System.Web.UI.LiteralControl(vbCrLf & "                            <table cellspacing=""2"" cellpadding=""1"" border=""0"" width=""70%"">" & vbCrLf & "                                <tr>" & vbCrLf & "                                    <td width=""30%"">" & vbCrLf & "                                    </td>" & vbCrLf & "                                    <td>" & vbCrLf & "                                        <b>Enter Standard Search Criteria</b>" & vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                                <tr>" & vbCrLf & "                                    <td>" & vbCrLf & "                                    </td>" & vbCrLf & "                                    <td>" & vbCrLf & "                                        ")
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 4870, 637, True})
        Return __ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control22() As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl = New Global.System.Web.UI.LiteralControl("Errors will appear here")
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 5662, 23, True})
        Return __ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControllblErrors() As Global.System.Web.UI.WebControls.Label
        Dim __ctrl As Global.System.Web.UI.WebControls.Label = New Global.System.Web.UI.WebControls.Label()
        lblErrors = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "lblErrors"
        __ctrl.Font.Bold = True
        __ctrl.ForeColor = Global.System.Drawing.Color.Red
        __ctrl.Font.Size = Global.System.Web.UI.WebControls.FontUnit.Smaller
        __ctrl.Visible = False
        Dim literal As Global.System.Web.UI.LiteralControl = Me.__BuildControl__control22()
        Dim parser As Global.System.Web.UI.IParserAccessor = __ctrl
        parser.AddParsedSubObject(literal)
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 5507, 190, False})
        Return __ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control23() As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl = New Global.System.Web.UI.LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                                <tr>" & vbCrLf & "                                    <td class=""ValroRixText"" align=""right"">" & vbCrLf & "                                        Contact ID" & vbCrLf & "                                    </td>" & vbCrLf & "                                    <td>" & vbCrLf & "                                        ")
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 5697, 373, True})
        Return __ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControltxtbContactID() As Global.System.Web.UI.WebControls.TextBox
        Dim __ctrl As Global.System.Web.UI.WebControls.TextBox = New Global.System.Web.UI.WebControls.TextBox()
        txtbContactID = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "txtbContactID"
        __ctrl.Width = New Global.System.Web.UI.WebControls.Unit(120.0R, Global.System.Web.UI.WebControls.UnitType.Pixel)
        __ctrl.MaxLength = 10
        __ctrl.CssClass = "ValroRixTextBox"
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 6070, 157, False})
        Return __ctrl
    End Function

    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control24() As Global.System.Web.UI.LiteralControl
        Dim __ctrl As Global.System.Web.UI.LiteralControl = New Global.System.Web.UI.LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                                <tr>" & vbCrLf & "                                    <td class=""ValroRixText"" align=""right"">" & vbCrLf & "                                        First Name" & vbCrLf & "                                    </td>" & vbCrLf & "                                    <td>" & vbCrLf & "                                        ")
        Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 6227, 373, True})
        Return __ctrl
    End Function
End Class
End Namespace
