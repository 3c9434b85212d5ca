Option Strict On
Option Explicit On


Namespace ASP
<System.Runtime.CompilerServices.CompilerGlobalScope()>
Partial Public Class renvarel_contactassociates_aspx
    Inherits Global.RENVAREL_ContactAssociates

    Private Shared __initialized As Boolean

    Private Shared __stringResource As Object

    Private Shared __fileDependencies As Object

    Private Shared __PageInspector_SetTraceDataMethod As System.Reflection.MethodInfo = __PageInspector_LoadHelper("SetTraceData")

    Private Shared __PageInspector_BeginRenderTracingMethod As System.Reflection.MethodInfo = __PageInspector_LoadHelper("BeginRenderTracing")

    Private Shared __PageInspector_EndRenderTracingMethod As System.Reflection.MethodInfo = __PageInspector_LoadHelper("EndRenderTracing")

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        MyBase.New()
        Me.AppRelativeVirtualPath = "~/RENVAREL_ContactAssociates.aspx"
        If Not __initialized Then
            __stringResource = Nothing
            Dim dependencies(3) As String
            dependencies(0) = "~/RENVAREL_ContactAssociates.aspx"
            dependencies(1) = "~/Results.master"
            dependencies(2) = "~/Results.master.vb"
            dependencies(3) = "~/RENVAREL_ContactAssociates.aspx.vb"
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

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control2() As System.Web.UI.LiteralControl
        Dim ctrl As New System.Web.UI.LiteralControl(vbCrLf)
        ctrl.TemplateControl = Me
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 368, 2, True})
        Return ctrl
    End Function

    Private Shared Function __PageInspector_LoadHelper(ByVal helperName As String) As System.Reflection.MethodInfo
        Dim helperType As System.Type = System.Type.GetType("Microsoft.VisualStudio.Web.PageInspector.Runtime.WebForms.TraceHelpers, Microsoft.VisualStudio.Web.PageInspector.Tracing, Version=15.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", False, False)
        If helperType IsNot Nothing Then
            Return helperType.GetMethod(helperName)
        Else
            Return Nothing
        End If
    End Function

    Private Sub __PageInspector_SetTraceData(ByVal ParamArray parameters As Object())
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

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControlContent1(ByVal __ctrl As System.Web.UI.Control)
        Dim literal As System.Web.UI.LiteralControl = __BuildControl__control2()
        Dim parser As System.Web.UI.IParserAccessor = __ctrl
        parser.AddParsedSubObject(literal)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control3() As System.Web.UI.LiteralControl
        Dim ctrl As New System.Web.UI.LiteralControl(vbCrLf & vbCrLf & "    ")
        ctrl.TemplateControl = Me
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 471, 8, True})
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control4() As Telerik.Web.UI.RadCodeBlock
        Dim ctrl As New Telerik.Web.UI.RadCodeBlock()
        ctrl.TemplateControl = Me
        ctrl.SetRenderMethodDelegate(New System.Web.UI.RenderMethod(AddressOf __Render__control4))
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 479, 2540, False})
        Return ctrl
    End Function

    Private Sub __Render__control4(ByVal __w As System.Web.UI.HtmlTextWriter, ByVal parameterContainer As System.Web.UI.Control)
        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_ContactAssociates.aspx", 516, 164, True})
        __w.Write(vbCrLf & vbCrLf & "        <script type=""text/javascript"">" & vbCrLf & vbCrLf & "            var tableView = null;" & vbCrLf & "            function pageLoad(sender, args) {" & vbCrLf & "                tableView = $find(""")
        Me.__PageInspector_EndRenderTracing(New Object() {__w})

        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_ContactAssociates.aspx", 680, 24, False})
        __w.Write(Me.RadGrid1.ClientID)
        Me.__PageInspector_EndRenderTracing(New Object() {__w})

        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_ContactAssociates.aspx", 704, 519, True})
        Me.WriteUTF8ResourceString(__w, 1710, 519, True)
        Me.__PageInspector_EndRenderTracing(New Object() {__w})

        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_ContactAssociates.aspx", 1223, 24, False})
        __w.Write(Me.RadGrid1.UniqueID)
        Me.__PageInspector_EndRenderTracing(New Object() {__w})

        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_ContactAssociates.aspx", 1247, 174, True})
        __w.Write(""", ""RowDblClicked:"" + args.getDataKeyValue(""AssociateID""));" & vbCrLf & "            }" & vbCrLf & vbCrLf & "            function CloseSearchPanes(sender, args) {" & vbCrLf & "                var slidingZone = $find(""")
        Me.__PageInspector_EndRenderTracing(New Object() {__w})

        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_ContactAssociates.aspx", 1421, 31, False})
        __w.Write(Me.RadSlidingZone1.ClientID)
        Me.__PageInspector_EndRenderTracing(New Object() {__w})

        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_ContactAssociates.aspx", 1452, 378, True})
        Me.WriteUTF8ResourceString(__w, 2229, 378, True)
        Me.__PageInspector_EndRenderTracing(New Object() {__w})

        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_ContactAssociates.aspx", 1830, 28, False})
        __w.Write(Me.RadSplitter1.ClientID)
        Me.__PageInspector_EndRenderTracing(New Object() {__w})

        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_ContactAssociates.aspx", 1858, 46, True})
        __w.Write(""");" & vbCrLf & "                var slidingZone = $find(""")
        Me.__PageInspector_EndRenderTracing(New Object() {__w})

        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_ContactAssociates.aspx", 1904, 31, False})
        __w.Write(Me.RadSlidingZone1.ClientID)
        Me.__PageInspector_EndRenderTracing(New Object() {__w})

        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_ContactAssociates.aspx", 1935, 39, True})
        __w.Write(""");" & vbCrLf & "                var pane = $find(""")
        Me.__PageInspector_EndRenderTracing(New Object() {__w})

        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_ContactAssociates.aspx", 1974, 24, False})
        __w.Write(Me.RadPane2.ClientID)
        Me.__PageInspector_EndRenderTracing(New Object() {__w})

        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_ContactAssociates.aspx", 1998, 39, True})
        __w.Write(""");" & vbCrLf & "                var grid = $find(""")
        Me.__PageInspector_EndRenderTracing(New Object() {__w})

        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_ContactAssociates.aspx", 2037, 24, False})
        __w.Write(Me.RadGrid1.ClientID)
        Me.__PageInspector_EndRenderTracing(New Object() {__w})

        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_ContactAssociates.aspx", 2061, 813, True})
        Me.WriteUTF8ResourceString(__w, 2607, 813, True)
        Me.__PageInspector_EndRenderTracing(New Object() {__w})

        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_ContactAssociates.aspx", 2874, 31, False})
        __w.Write(Me.RadAjaxManager1.ClientID)
        Me.__PageInspector_EndRenderTracing(New Object() {__w})

        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_ContactAssociates.aspx", 2905, 91, True})
        __w.Write("').set_enableAJAX(false);" & vbCrLf & "                }" & vbCrLf & "            }" & vbCrLf & vbTab & vbTab & vbTab & vbCrLf & "        </script>" & vbCrLf & vbCrLf & "    ")
        Me.__PageInspector_EndRenderTracing(New Object() {__w})
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control5() As System.Web.UI.LiteralControl
        Dim ctrl As New System.Web.UI.LiteralControl(vbCrLf & "    ")
        ctrl.TemplateControl = Me
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3019, 6, True})
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control7() As Telerik.Web.UI.PersistenceSetting
        Dim setting As New Telerik.Web.UI.PersistenceSetting()
        setting.ControlID = "RadGrid1"
        Return setting
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control6(ByVal __ctrl As Telerik.Web.UI.PersistenceFramework.PersistenceSettingsCollection)
        Dim setting As Telerik.Web.UI.PersistenceSetting = __BuildControl__control7()
        __ctrl.Add(setting)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlRadPersistenceManager1() As Telerik.Web.UI.RadPersistenceManager
        Dim ctrl As New Telerik.Web.UI.RadPersistenceManager()
        Me.RadPersistenceManager1 = ctrl
        ctrl.TemplateControl = Me
        ctrl.ID = "RadPersistenceManager1"
        Me.__BuildControl__control6(ctrl.PersistenceSettings)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3025, 241, False})
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control8() As System.Web.UI.LiteralControl
        Dim ctrl As New System.Web.UI.LiteralControl(" " & vbCrLf & "    ")
        ctrl.TemplateControl = Me
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3266, 7, True})
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control12() As Telerik.Web.UI.AjaxUpdatedControl
        Dim updated As New Telerik.Web.UI.AjaxUpdatedControl()
        updated.ControlID = "RadSplitter1"
        updated.LoadingPanelID = "RadAjaxLoadingPane1"
        Return updated
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control11(ByVal __ctrl As Telerik.Web.UI.AjaxUpdatedControlsCollection)
        Dim updated As Telerik.Web.UI.AjaxUpdatedControl = __BuildControl__control12()
        __ctrl.Add(updated)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control10() As Telerik.Web.UI.AjaxSetting
        Dim setting As New Telerik.Web.UI.AjaxSetting()
        setting.AjaxControlID = "RadSplitter1"
        Me.__BuildControl__control11(setting.UpdatedControls)
        Return setting
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control9(ByVal __ctrl As Telerik.Web.UI.AjaxSettingsCollection)
        Dim setting As Telerik.Web.UI.AjaxSetting = __BuildControl__control10()
        __ctrl.Add(setting)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlRadAjaxManager1() As Telerik.Web.UI.RadAjaxManager
        Dim ctrl As New Telerik.Web.UI.RadAjaxManager()
        Me.RadAjaxManager1 = ctrl
        ctrl.TemplateControl = Me
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "RadAjaxManager1"
        ctrl.ClientEvents.OnRequestStart = "onRequestStart"
        Me.__BuildControl__control9(ctrl.AjaxSettings)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3273, 471, False})
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control13() As System.Web.UI.LiteralControl
        Dim ctrl As New System.Web.UI.LiteralControl(vbCrLf & "    ")
        ctrl.TemplateControl = Me
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3744, 6, True})
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlRadAjaxLoadingPane1() As Telerik.Web.UI.RadAjaxLoadingPanel
        Dim ctrl As New Telerik.Web.UI.RadAjaxLoadingPanel()
        Me.RadAjaxLoadingPane1 = ctrl
        ctrl.TemplateControl = Me
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "RadAjaxLoadingPane1"
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3750, 99, False})
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control14() As System.Web.UI.LiteralControl
        Dim ctrl As New System.Web.UI.LiteralControl(vbCrLf & vbCrLf & "    <div id=""MainDiv"">" & vbCrLf & "        <br />" & vbCrLf & "        <div style=""left: 35px; position: absolute"">" & vbCrLf & "            <table cellspacing=""2"" cellpadding=""1"" border=""0"">" & vbCrLf & "                <tr>" & vbCrLf & "                    <td>" & vbCrLf & "                        <b>Associates Data Management Center</b>" & vbCrLf & "                    </td>" & vbCrLf & "                </tr>" & vbCrLf & "                <tr>" & vbCrLf & "                </tr>" & vbCrLf & "            </table>" & vbCrLf & "        </div>" & vbCrLf & "        <br />" & vbCrLf & "        ")
        ctrl.TemplateControl = Me
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3849, 433, True})
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControllblInfo() As System.Web.UI.WebControls.Label
        Dim ctrl As New System.Web.UI.WebControls.Label()
        Me.lblInfo = ctrl
        ctrl.TemplateControl = Me
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "lblInfo"
        ctrl.CssClass = "ValroRixText"
        ctrl.Font.Bold = True
        ctrl.ForeColor = System.Drawing.Color.Red
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4282, 105, False})
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control15() As System.Web.UI.LiteralControl
        Dim ctrl As New System.Web.UI.LiteralControl(vbCrLf & "        <br />" & vbCrLf & "        ")
        ctrl.TemplateControl = Me
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4387, 26, True})
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control16() As System.Web.UI.LiteralControl
        Dim ctrl As New System.Web.UI.LiteralControl(vbCrLf & "            ")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4524, 14, True})
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control17() As System.Web.UI.LiteralControl
        Dim ctrl As New System.Web.UI.LiteralControl(vbCrLf & "                ")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4597, 18, True})
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control18() As System.Web.UI.LiteralControl
        Dim ctrl As New System.Web.UI.LiteralControl(vbCrLf & "                    ")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4694, 22, True})
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control19() As System.Web.UI.LiteralControl
        Dim ctrl As New System.Web.UI.LiteralControl(vbCrLf & "                        ")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4839, 26, True})
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control20() As System.Web.UI.LiteralControl
        Dim ctrl As New System.Web.UI.LiteralControl(vbCrLf & "                            <table cellspacing=""2"" cellpadding=""1"" border=""0"" width=""70%"">" & vbCrLf & "                                <tr>" & vbCrLf & "                                    <td width=""30%"">" & vbCrLf & "                                    </td>" & vbCrLf & "                                    <td>" & vbCrLf & "                                        <b>Enter Standard Search Criteria</b>" & vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                                <tr>" & vbCrLf & "                                    <td>" & vbCrLf & "                                    </td>" & vbCrLf & "                                    <td>" & vbCrLf & "                                        ")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4911, 637, True})
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control21() As System.Web.UI.LiteralControl
        Dim ctrl As New System.Web.UI.LiteralControl("Errors will appear here")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 5703, 23, True})
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControllblErrors() As System.Web.UI.WebControls.Label
        Dim ctrl As New System.Web.UI.WebControls.Label()
        Me.lblErrors = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "lblErrors"
        ctrl.Font.Bold = True
        ctrl.ForeColor = System.Drawing.Color.Red
        ctrl.Font.Size = System.Web.UI.WebControls.FontUnit.Smaller
        ctrl.Visible = False
        Dim literal As System.Web.UI.LiteralControl = Me.__BuildControl__control21()
        Dim parser As System.Web.UI.IParserAccessor = ctrl
        parser.AddParsedSubObject(literal)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 5548, 190, False})
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control22() As System.Web.UI.LiteralControl
        Dim ctrl As New System.Web.UI.LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                                <tr>" & vbCrLf & "                                    <td class=""ValroRixText"" align=""right"">" & vbCrLf & "                                        Contact ID" & vbCrLf & "                                    </td>" & vbCrLf & "                                    <td>" & vbCrLf & "                                        ")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 5738, 373, True})
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControltxtbContactID() As System.Web.UI.WebControls.TextBox
        Dim ctrl As New System.Web.UI.WebControls.TextBox()
        Me.txtbContactID = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "txtbContactID"
        ctrl.Width = New System.Web.UI.WebControls.Unit(120.0R, System.Web.UI.WebControls.UnitType.Pixel)
        ctrl.MaxLength = 10
        ctrl.CssClass = "ValroRixTextBox"
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 6111, 157, False})
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control23() As System.Web.UI.LiteralControl
        Dim ctrl As New System.Web.UI.LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                                <tr>" & vbCrLf & "                                    <td class=""ValroRixText"" align=""right"">" & vbCrLf & "                                        Associate ID" & vbCrLf & "                                    </td>" & vbCrLf & "                                    <td>" & vbCrLf & "                                        ")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 6268, 375, True})
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControltxtbAssociateID() As System.Web.UI.WebControls.TextBox
        Dim ctrl As New System.Web.UI.WebControls.TextBox()
        Me.txtbAssociateID = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "txtbAssociateID"
        ctrl.Width = New System.Web.UI.WebControls.Unit(120.0R, System.Web.UI.WebControls.UnitType.Pixel)
        ctrl.MaxLength = 10
        ctrl.CssClass = "ValroRixTextBox"
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 6643, 159, False})
        Return ctrl
    End Function
End Class
End Namespace
