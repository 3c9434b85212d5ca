Option Strict On
Option Explicit On

Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports Telerik.Web.UI

Namespace ASP

<System.Runtime.CompilerServices.CompilerGlobalScope()>
Public Class renvarel_salesopps_aspx
    Inherits Global.RENVAREL_SalesOpps

    Private Shared __initialized As Boolean
    Private Shared __stringResource As Object
    Private Shared __fileDependencies As Object
    Private Shared __PageInspector_SetTraceDataMethod As System.Reflection.MethodInfo = __PageInspector_LoadHelper("SetTraceData")
    Private Shared __PageInspector_BeginRenderTracingMethod As System.Reflection.MethodInfo = __PageInspector_LoadHelper("BeginRenderTracing")
    Private Shared __PageInspector_EndRenderTracingMethod As System.Reflection.MethodInfo = __PageInspector_LoadHelper("EndRenderTracing")

    <DebuggerNonUserCode()>
    Public Sub New()
        Me.AppRelativeVirtualPath = "~/RENVAREL_SalesOpps.aspx"
        If Not __initialized Then
            __stringResource = Nothing
            Dim dependencies As String() = New String(3) {}
            dependencies(0) = "~/RENVAREL_SalesOpps.aspx"
            dependencies(1) = "~/Results.master"
            dependencies(2) = "~/Results.master.vb"
            dependencies(3) = "~/RENVAREL_SalesOpps.aspx.vb"
            __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
            __initialized = True
        End If
        Me.Server.ScriptTimeout = 30000000
    End Sub

    Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
        Get
            Return False
        End Get
    End Property

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control2() As LiteralControl
        Dim ctrl As New LiteralControl(vbCrLf)
        ctrl.TemplateControl = Me
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 361, 2, True})
        Return ctrl
    End Function

    Private Shared Function __PageInspector_LoadHelper(ByVal helperName As String) As System.Reflection.MethodInfo
        Dim helperType As Type = Type.GetType("Microsoft.VisualStudio.Web.PageInspector.Runtime.WebForms.TraceHelpers, Microsoft.VisualStudio.Web.PageInspector.Tracing, Version=15.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", False, False)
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

    <DebuggerNonUserCode()>
    Private Sub __BuildControlContent1(ByVal __ctrl As Control)
        Dim literal As LiteralControl = Me.__BuildControl__control2()
        Dim parser As IParserAccessor = __ctrl
        parser.AddParsedSubObject(literal)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control3() As LiteralControl
        Dim ctrl As New LiteralControl(vbCrLf & "    ")
        ctrl.TemplateControl = Me
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 464, 6, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlRadCodeBlock1() As RadCodeBlock
        Dim ctrl As New RadCodeBlock()
        RadCodeBlock1 = ctrl
        ctrl.TemplateControl = Me
        ctrl.ID = "RadCodeBlock1"
        ctrl.SetRenderMethodDelegate(New RenderMethod(AddressOf __RenderRadCodeBlock1))
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 470, 2547, False})
        Return ctrl
    End Function

    Private Sub __RenderRadCodeBlock1(ByVal __w As HtmlTextWriter, ByVal parameterContainer As Control)
        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_SalesOpps.aspx", 526, 164, True})
        __w.Write(vbCrLf & vbCrLf & "        <script type=""text/javascript"">" & vbCrLf & vbCrLf &
                  "            var tableView = null;" & vbCrLf &
                  "            function pageLoad(sender, args) {" & vbCrLf &
                  "                tableView = $find(""")
        Me.__PageInspector_EndRenderTracing(New Object() {__w})
        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_SalesOpps.aspx", 690, 24, False})
        __w.Write(RadGrid1.ClientID)
        Me.__PageInspector_EndRenderTracing(New Object() {__w})
        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_SalesOpps.aspx", 714, 519, True})
        Me.WriteUTF8ResourceString(__w, 3420, 519, True)
        Me.__PageInspector_EndRenderTracing(New Object() {__w})
        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_SalesOpps.aspx", 1233, 24, False})
        __w.Write(RadGrid1.UniqueID)
        Me.__PageInspector_EndRenderTracing(New Object() {__w})
        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_SalesOpps.aspx", 1257, 167, True})
        __w.Write(""", ""RowDblClicked:"" + args.getDataKeyValue(""Code""));" & vbCrLf &
                  "            }" & vbCrLf & vbCrLf &
                  "            function CloseSearchPanes(sender, args) {" & vbCrLf &
                  "                var slidingZone = $find(""")
        Me.__PageInspector_EndRenderTracing(New Object() {__w})
        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_SalesOpps.aspx", 1424, 31, False})
        __w.Write(RadSlidingZone1.ClientID)
        Me.__PageInspector_EndRenderTracing(New Object() {__w})
        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_SalesOpps.aspx", 1455, 378, True})
        Me.WriteUTF8ResourceString(__w, 3939, 378, True)
        Me.__PageInspector_EndRenderTracing(New Object() {__w})
        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_SalesOpps.aspx", 1833, 28, False})
        __w.Write(RadSplitter1.ClientID)
        Me.__PageInspector_EndRenderTracing(New Object() {__w})
        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_SalesOpps.aspx", 1861, 46, True})
        __w.Write(""");" & vbCrLf & "                var slidingZone = $find(""")
        Me.__PageInspector_EndRenderTracing(New Object() {__w})
        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_SalesOpps.aspx", 1907, 31, False})
        __w.Write(RadSlidingZone1.ClientID)
        Me.__PageInspector_EndRenderTracing(New Object() {__w})
        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_SalesOpps.aspx", 1938, 39, True})
        __w.Write(""");" & vbCrLf & "                var pane = $find(""")
        Me.__PageInspector_EndRenderTracing(New Object() {__w})
        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_SalesOpps.aspx", 1977, 24, False})
        __w.Write(RadPane2.ClientID)
        Me.__PageInspector_EndRenderTracing(New Object() {__w})
        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_SalesOpps.aspx", 2001, 39, True})
        __w.Write(""");" & vbCrLf & "                var grid = $find(""")
        Me.__PageInspector_EndRenderTracing(New Object() {__w})
        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_SalesOpps.aspx", 2040, 24, False})
        __w.Write(RadGrid1.ClientID)
        Me.__PageInspector_EndRenderTracing(New Object() {__w})
        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_SalesOpps.aspx", 2064, 813, True})
        Me.WriteUTF8ResourceString(__w, 4317, 813, True)
        Me.__PageInspector_EndRenderTracing(New Object() {__w})
        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_SalesOpps.aspx", 2877, 31, False})
        __w.Write(RadAjaxManager1.ClientID)
        Me.__PageInspector_EndRenderTracing(New Object() {__w})
        Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_SalesOpps.aspx", 2908, 86, True})
        __w.Write("').set_enableAJAX(false);" & vbCrLf &
                  "                }" & vbCrLf &
                  "            }" & vbCrLf &
                  "        </script>" & vbCrLf & vbCrLf & "    ")
        Me.__PageInspector_EndRenderTracing(New Object() {__w})
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control4() As LiteralControl
        Dim ctrl As New LiteralControl(vbCrLf & "    ")
        ctrl.TemplateControl = Me
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3017, 6, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control6() As PersistenceSetting
        Dim ctrl As New PersistenceSetting()
        ctrl.ControlID = "RadGrid1"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control5(ByVal __ctrl As Telerik.Web.UI.PersistenceFramework.PersistenceSettingsCollection)
        Dim setting As PersistenceSetting = Me.__BuildControl__control6()
        __ctrl.Add(setting)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControlRadPersistenceManager1() As RadPersistenceManager
        Dim ctrl As New RadPersistenceManager()
        RadPersistenceManager1 = ctrl
        ctrl.TemplateControl = Me
        ctrl.ID = "RadPersistenceManager1"
        Me.__BuildControl__control5(ctrl.PersistenceSettings)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3023, 240, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control7() As LiteralControl
        Dim ctrl As New LiteralControl(vbCrLf & "    ")
        ctrl.TemplateControl = Me
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3263, 6, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control11() As AjaxUpdatedControl
        Dim ctrl As New AjaxUpdatedControl()
        ctrl.ControlID = "RadSplitter1"
        ctrl.LoadingPanelID = "RadAjaxLoadingPane1"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control10(ByVal __ctrl As AjaxUpdatedControlsCollection)
        Dim updated As AjaxUpdatedControl = Me.__BuildControl__control11()
        __ctrl.Add(updated)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control9() As AjaxSetting
        Dim ctrl As New AjaxSetting()
        ctrl.AjaxControlID = "RadSplitter1"
        Me.__BuildControl__control10(ctrl.UpdatedControls)
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control8(ByVal __ctrl As AjaxSettingsCollection)
        Dim setting As AjaxSetting = Me.__BuildControl__control9()
        __ctrl.Add(setting)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControlRadAjaxManager1() As RadAjaxManager
        Dim ctrl As New RadAjaxManager()
        RadAjaxManager1 = ctrl
        ctrl.TemplateControl = Me
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "RadAjaxManager1"
        ctrl.ClientEvents.OnRequestStart = "onRequestStart"
        Me.__BuildControl__control8(ctrl.AjaxSettings)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3269, 470, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control12() As LiteralControl
        Dim ctrl As New LiteralControl(vbCrLf & "    ")
        ctrl.TemplateControl = Me
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3739, 6, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control13() As LiteralControl
        Dim ctrl As New LiteralControl(vbCrLf & "    ")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3814, 6, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlRadAjaxLoadingPane1() As RadAjaxLoadingPanel
        Dim ctrl As New RadAjaxLoadingPanel()
        RadAjaxLoadingPane1 = ctrl
        ctrl.TemplateControl = Me
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "RadAjaxLoadingPane1"
        Dim literal As LiteralControl = Me.__BuildControl__control13()
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(literal)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3745, 105, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control14() As LiteralControl
        Dim ctrl As New LiteralControl(vbCrLf &
            "    <div id=""Div1"">" & vbCrLf &
            "        <br />" & vbCrLf &
            "        <div style=""left: 35px; position: absolute"">" & vbCrLf &
            "            <table cellspacing=""2"" cellpadding=""1"" border=""0"">" & vbCrLf &
            "                <tr>" & vbCrLf &
            "                    <td>" & vbCrLf &
            "                        <b>Sales Opportunities Data Management Center</b>" & vbCrLf &
            "                    </td>" & vbCrLf &
            "                </tr>" & vbCrLf &
            "                <tr>" & vbCrLf &
            "                </tr>" & vbCrLf &
            "            </table>" & vbCrLf &
            "        </div>" & vbCrLf &
            "        <br />" & vbCrLf &
            "        ")
        ctrl.TemplateControl = Me
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 3850, 437, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlLabel2() As Label
        Dim ctrl As New Label()
        Label2 = ctrl
        ctrl.TemplateControl = Me
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "Label2"
        ctrl.CssClass = "ValroRixText"
        ctrl.Font.Bold = True
        ctrl.ForeColor = System.Drawing.Color.Red
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4287, 104, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control15() As LiteralControl
        Dim ctrl As New LiteralControl(vbCrLf & "        <br />" & vbCrLf & "        ")
        ctrl.TemplateControl = Me
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4391, 26, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control16() As LiteralControl
        Dim ctrl As New LiteralControl(vbCrLf & "            ")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4513, 14, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control17() As LiteralControl
        Dim ctrl As New LiteralControl(vbCrLf & "                ")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4586, 18, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control18() As LiteralControl
        Dim ctrl As New LiteralControl(vbCrLf & "                    ")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4683, 22, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control19() As LiteralControl
        Dim ctrl As New LiteralControl(vbCrLf & "                        ")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4828, 26, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control20() As LiteralControl
        Dim ctrl As New LiteralControl(vbCrLf &
            "                            <table cellspacing=""2"" cellpadding=""1"" border=""0"" width=""70%"">" & vbCrLf &
            "                                <tr>" & vbCrLf &
            "                                    <td width=""30%"">" & vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                    <td>" & vbCrLf &
            "                                        <b>Enter Standard Search Criteria</b>" & vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                </tr>" & vbCrLf &
            "                                <tr>" & vbCrLf &
            "                                    <td>" & vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                    <td>" & vbCrLf &
            "                                        ")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4900, 637, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control21() As LiteralControl
        Dim ctrl As New LiteralControl("Errors will appear here")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 5692, 23, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblErrors() As Label
        Dim ctrl As New Label()
        lblErrors = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "lblErrors"
        ctrl.Font.Bold = True
        ctrl.ForeColor = System.Drawing.Color.Red
        ctrl.Font.Size = FontUnit.Smaller
        ctrl.Visible = False
        Dim literal As LiteralControl = Me.__BuildControl__control21()
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(literal)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 5537, 190, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control22() As LiteralControl
        Dim ctrl As New LiteralControl(vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                </tr>" & vbCrLf &
            "                                <tr>" & vbCrLf &
            "                                    <td align=""right"" class=""ValroRixText"" style=""width: 10%"" />" & vbCrLf &
            "                                    <td nowrap=""nowrap"" style=""width: 30%"">" & vbCrLf &
            "                                        ")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 5727, 334, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlchkIncludeActiveProjOnly() As CheckBox
        Dim ctrl As New CheckBox()
        chkIncludeActiveProjOnly = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "chkIncludeActiveProjOnly"
        ctrl.CssClass = "ValroRixText"
        ctrl.Text = "Include Active Sale Opportunities Only"
        ctrl.Checked = True
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 6061, 143, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control23() As LiteralControl
        Dim ctrl As New LiteralControl(vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                </tr>" & vbCrLf &
            "                                <tr>" & vbCrLf &
            "                                    <td nowrap=""nowrap"" class=""ValroRixText"" align=""right"">" & vbCrLf &
            "                                        Close By Date after" & vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                    <td nowrap=""nowrap"" class=""ValroRixText"">" & vbCrLf &
            "                                        ")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 6204, 432, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControldpDateStart() As RadDatePicker
        Dim ctrl As New RadDatePicker()
        dpDateStart = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "dpDateStart"
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 6636, 57, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control24() As LiteralControl
        Dim ctrl As New LiteralControl(vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                </tr>" & vbCrLf &
            "                                <tr>" & vbCrLf &
            "                                    <td nowrap=""nowrap"" class=""ValroRixText"" align=""right"">" & vbCrLf &
            "                                        and before" & vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                    <td>" & vbCrLf &
            "                                        ")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 6693, 389, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControldpDateEnd() As RadDatePicker
        Dim ctrl As New RadDatePicker()
        dpDateEnd = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "dpDateEnd"
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 7082, 55, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control25() As LiteralControl
        Dim ctrl As New LiteralControl(vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                </tr>" & vbCrLf &
            "                                <tr>" & vbCrLf &
            "                                    <td align=""right"" class=""ValroRixText"" nowrap=""nowrap"">" & vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                    <td>" & vbCrLf &
            "                                        ")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 7137, 337, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlchkWon() As CheckBox
        Dim ctrl As New CheckBox()
        chkWon = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "chkWon"
        ctrl.CssClass = "ValroRixText"
        ctrl.Text = "Include Won"
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 7474, 83, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control26() As LiteralControl
        Dim ctrl As New LiteralControl(vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                </tr>" & vbCrLf &
            "                                <tr>" & vbCrLf &
            "                                    <td align=""right"" class=""ValroRixText"" nowrap=""nowrap"">" & vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                    <td>" & vbCrLf &
            "                                        ")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 7557, 337, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlchkLost() As CheckBox
        Dim ctrl As New CheckBox()
        chkLost = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "chkLost"
        ctrl.CssClass = "ValroRixText"
        ctrl.Text = "Include Lost"
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 7894, 85, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control27() As LiteralControl
        Dim ctrl As New LiteralControl(vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                </tr>" & vbCrLf &
            "                                <tr>" & vbCrLf &
            "                                    <td class=""ValroRixText"" align=""right"">" & vbCrLf &
            "                                        Sales Rep./Assigned To" & vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                    <td>" & vbCrLf &
            "                                        ")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 7979, 385, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlddlAssignedTo() As DropDownList
        Dim ctrl As New DropDownList()
        ddlAssignedTo = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "ddlAssignedTo"
        ctrl.CssClass = "ValroRixTextBox"
        ctrl.Width = New Unit(210.0, UnitType.Pixel)
        ctrl.DataSourceID = "SqlAssignedTo"
        ctrl.DataTextField = "FullName"
        ctrl.DataValueField = "UserID"
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 8364, 274, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control28() As LiteralControl
        Dim ctrl As New LiteralControl(vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                </tr>" & vbCrLf &
            "                                <tr>" & vbCrLf &
            "                                    <td align=""right"" class=""ValroRixText"" nowrap=""nowrap"" style=""width: 10%"">" & vbCrLf &
            "                                        Status" & vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                    <td style=""width: 30%"">" & vbCrLf &
            "                                        ")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 8638, 423, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlCboProjStat() As DropDownList
        Dim ctrl As New DropDownList()
        CboProjStat = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "CboProjStat"
        ctrl.CssClass = "ValroRixTextBox"
        ctrl.Width = New Unit(210.0, UnitType.Pixel)
        ctrl.DataSourceID = "SqlProjStat"
        ctrl.DataTextField = "Description"
        ctrl.DataValueField = "Code"
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 9061, 271, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control29() As LiteralControl
        Dim ctrl As New LiteralControl(vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                </tr>" & vbCrLf &
            "                                <tr>" & vbCrLf &
            "                                    <td align=""right"" class=""ValroRixText"" style=""width: 10%"">" & vbCrLf &
            "                                        Source" & vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                    <td style=""width: 30%"">" & vbCrLf &
            "                                        ")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 9332, 407, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlcboSource() As DropDownList
        Dim ctrl As New DropDownList()
        cboSource = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "cboSource"
        ctrl.CssClass = "ValroRixTextBox"
        ctrl.Width = New Unit(210.0, UnitType.Pixel)
        ctrl.DataSourceID = "SqlProjSource"
        ctrl.DataTextField = "Description"
        ctrl.DataValueField = "Code"
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 9739, 271, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control30() As LiteralControl
        Dim ctrl As New LiteralControl(vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                </tr>" & vbCrLf &
            "                                <tr>" & vbCrLf &
            "                                    <td align=""right"" class=""ValroRixText"" nowrap=""nowrap"" style=""width: 10%"">" & vbCrLf &
            "                                        Stage" & vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                    <td style=""width: 30%"">" & vbCrLf &
            "                                        ")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 10010, 422, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlcboProjStage() As DropDownList
        Dim ctrl As New DropDownList()
        cboProjStage = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "cboProjStage"
        ctrl.CssClass = "ValroRixTextBox"
        ctrl.Width = New Unit(210.0, UnitType.Pixel)
        ctrl.DataSourceID = "SqlProjStage"
        ctrl.DataTextField = "Description"
        ctrl.DataValueField = "Code"
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 10432, 273, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control31() As LiteralControl
        Dim ctrl As New LiteralControl(vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                </tr>" & vbCrLf &
            "                                <tr>" & vbCrLf &
            "                                    <td nowrap=""nowrap"" style=""width: 10%"" class=""ValroRixText"" align=""right"">" & vbCrLf &
            "                                        Opp. Code" & vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                    <td>" & vbCrLf &
            "                                        ")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 10705, 407, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControltxtOppCode() As TextBox
        Dim ctrl As New TextBox()
        txtOppCode = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "txtOppCode"
        ctrl.Width = New Unit(200.0, UnitType.Pixel)
        ctrl.MaxLength = 15
        ctrl.CssClass = "ValroRixTextBox"
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 11112, 109, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control32() As LiteralControl
        Dim ctrl As New LiteralControl(vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                </tr>" & vbCrLf &
            "                                <tr>" & vbCrLf &
            "                                    <td nowrap=""nowrap"" style=""width: 10%"" class=""ValroRixText"" align=""right"">" & vbCrLf &
            "                                        Contact Display Name" & vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                    <td style=""width: 30%"">" & vbCrLf &
            "                                        ")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 11221, 437, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControltxtDispName() As TextBox
        Dim ctrl As New TextBox()
        txtDispName = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "txtDispName"
        ctrl.Width = New Unit(200.0, UnitType.Pixel)
        ctrl.MaxLength = 30
        ctrl.CssClass = "ValroRixTextBox"
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 11658, 110, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control33() As LiteralControl
        Dim ctrl As New LiteralControl(vbCrLf &
            "                                        &nbsp;" & vbCrLf &
            "                                        ")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 11768, 90, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlchkDispNameSoundex() As CheckBox
        Dim ctrl As New CheckBox()
        chkDispNameSoundex = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "chkDispNameSoundex"
        ctrl.Text = "Phonetic"
        ctrl.Visible = False
        ctrl.CssClass = "ValroRixText"
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 11858, 166, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control34() As LiteralControl
        Dim ctrl As New LiteralControl(vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                </tr>" & vbCrLf &
            "                                <tr>" & vbCrLf &
            "                                    <td>" & vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                </tr>" & vbCrLf &
            "                                <tr>" & vbCrLf &
            "                                    <td align=""right"">" & vbCrLf &
            "                                        ")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 12024, 380, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlcmdSearchBasic() As Button
        Dim ctrl As New Button()
        cmdSearchBasic = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "cmdSearchBasic"
        ctrl.CssClass = "ValroRixText"
        ctrl.Text = "Apply"
        ctrl.ToolTip = "Apply Standard Search Filter"
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 12404, 167, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control35() As LiteralControl
        Dim ctrl As New LiteralControl(vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                    <td>" & vbCrLf &
            "                                        ")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 12571, 127, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlcmdResetBasic() As Button
        Dim ctrl As New Button()
        cmdResetBasic = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "cmdResetBasic"
        ctrl.CssClass = "ValroRixText"
        ctrl.Text = "Clear Search Options"
        ctrl.ToolTip = "Reset Standard Search Parameters"
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 12698, 185, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control36() As LiteralControl
        Dim ctrl As New LiteralControl(vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                </tr>" & vbCrLf &
            "                            </table>" & vbCrLf &
            "                            ")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 12883, 150, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlSqlAssignedTo() As SqlDataSource
        Dim ctrl As New SqlDataSource()
        SqlAssignedTo = ctrl
        ctrl.ID = "SqlAssignedTo"
        ctrl.SelectCommand = "SELECT '' as UserID, '' as FullName, 'Y' as IncludeInLookupList UNION SELECT UserID, FullName,IncludeInLookupList FROM SecUsers WHERE (IncludeInLookupList = 'Y') ORDER By UserID"
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 13033, 297, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control37() As LiteralControl
        Dim ctrl As New LiteralControl(vbCrLf & "                            ")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 13330, 30, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlSqlProjSource() As SqlDataSource
        Dim ctrl As New SqlDataSource()
        SqlProjSource = ctrl
        ctrl.ID = "SqlProjSource"
        ctrl.SelectCommand = "SELECT '' as Code, '' as Description, '' as ExcludeFromList UNION SELECT Code, Description, ExcludeFromList FROM Lookup_ContactSources WHERE (ExcludeFromList <> 'Y') ORDER By Code"
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 13360, 299, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control38() As LiteralControl
        Dim ctrl As New LiteralControl(vbCrLf & "                            ")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 13659, 30, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlSqlProjStat() As SqlDataSource
        Dim ctrl As New SqlDataSource()
        SqlProjStat = ctrl
        ctrl.ID = "SqlProjStat"
        ctrl.SelectCommand = "SELECT '' as Code, '' as Description UNION SELECT Code, Description FROM Lookup_OpportunityStatus ORDER By Code"
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 13689, 229, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control39() As LiteralControl
        Dim ctrl As New LiteralControl(vbCrLf & "                            ")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 13918, 30, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlSqlProjStage() As SqlDataSource
        Dim ctrl As New SqlDataSource()
        SqlProjStage = ctrl
        ctrl.ID = "SqlProjStage"
        ctrl.SelectCommand = "SELECT '' as Code, '' as Description UNION SELECT Code, Description FROM Lookup_OpportunityStage ORDER By Code"
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 13948, 229, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control40() As LiteralControl
        Dim ctrl As New LiteralControl(vbCrLf & "                        ")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 14177, 26, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlpnlBasicSearch() As Panel
        Dim ctrl As New Panel()
        pnlBasicSearch = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "pnlBasicSearch"
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(Me.__BuildControl__control20())
        parser.AddParsedSubObject(Me.__BuildControllblErrors())
        parser.AddParsedSubObject(Me.__BuildControl__control22())
        parser.AddParsedSubObject(Me.__BuildControlchkIncludeActiveProjOnly())
        parser.AddParsedSubObject(Me.__BuildControl__control23())
        parser.AddParsedSubObject(Me.__BuildControldpDateStart())
        parser.AddParsedSubObject(Me.__BuildControl__control24())
        parser.AddParsedSubObject(Me.__BuildControldpDateEnd())
        parser.AddParsedSubObject(Me.__BuildControl__control25())
        parser.AddParsedSubObject(Me.__BuildControlchkWon())
        parser.AddParsedSubObject(Me.__BuildControl__control26())
        parser.AddParsedSubObject(Me.__BuildControlchkLost())
        parser.AddParsedSubObject(Me.__BuildControl__control27())
        parser.AddParsedSubObject(Me.__BuildControlddlAssignedTo())
        parser.AddParsedSubObject(Me.__BuildControl__control28())
        parser.AddParsedSubObject(Me.__BuildControlCboProjStat())
        parser.AddParsedSubObject(Me.__BuildControl__control29())
        parser.AddParsedSubObject(Me.__BuildControlcboSource())
        parser.AddParsedSubObject(Me.__BuildControl__control30())
        parser.AddParsedSubObject(Me.__BuildControlcboProjStage())
        parser.AddParsedSubObject(Me.__BuildControl__control31())
        parser.AddParsedSubObject(Me.__BuildControltxtOppCode())
        parser.AddParsedSubObject(Me.__BuildControl__control32())
        parser.AddParsedSubObject(Me.__BuildControltxtDispName())
        parser.AddParsedSubObject(Me.__BuildControl__control33())
        parser.AddParsedSubObject(Me.__BuildControlchkDispNameSoundex())
        parser.AddParsedSubObject(Me.__BuildControl__control34())
        parser.AddParsedSubObject(Me.__BuildControlcmdSearchBasic())
        parser.AddParsedSubObject(Me.__BuildControl__control35())
        parser.AddParsedSubObject(Me.__BuildControlcmdResetBasic())
        parser.AddParsedSubObject(Me.__BuildControl__control36())
        parser.AddParsedSubObject(Me.__BuildControlSqlAssignedTo())
        parser.AddParsedSubObject(Me.__BuildControl__control37())
        parser.AddParsedSubObject(Me.__BuildControlSqlProjSource())
        parser.AddParsedSubObject(Me.__BuildControl__control38())
        parser.AddParsedSubObject(Me.__BuildControlSqlProjStat())
        parser.AddParsedSubObject(Me.__BuildControl__control39())
        parser.AddParsedSubObject(Me.__BuildControlSqlProjStage())
        parser.AddParsedSubObject(Me.__BuildControl__control40())
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4854, 9361, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control41() As LiteralControl
        Dim ctrl As New LiteralControl(vbCrLf & "                    ")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 14215, 22, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlRadSlidingPane1() As RadSlidingPane
        Dim ctrl As New RadSlidingPane()
        RadSlidingPane1 = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "RadSlidingPane1"
        ctrl.Title = "Standard Search"
        ctrl.Width = New Unit(400.0, UnitType.Pixel)
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(Me.__BuildControl__control19())
        parser.AddParsedSubObject(Me.__BuildControlpnlBasicSearch())
        parser.AddParsedSubObject(Me.__BuildControl__control41())
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4705, 9557, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control42() As LiteralControl
        Dim ctrl As New LiteralControl(vbCrLf & "                    ")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 14262, 22, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control43() As LiteralControl
        Dim ctrl As New LiteralControl(vbCrLf & "                        ")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 14407, 26, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control44() As LiteralControl
        Dim ctrl As New LiteralControl(vbCrLf &
            "                            <table cellspacing=""2"" cellpadding=""1"" border=""0"">" & vbCrLf &
            "                                <tr>" & vbCrLf &
            "                                    <td>" & vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                    <td>" & vbCrLf &
            "                                        <b>Select a Named Search</b>" & vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                </tr>" & vbCrLf &
            "                                <tr>" & vbCrLf &
            "                                    <td>" & vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                    <td align=""right"" class=""ValroRixText"" nowrap=""nowrap"">" & vbCrLf &
            "                                        ")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 14479, 652, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlddlNamedSearch() As DropDownList
        Dim ctrl As New DropDownList()
        ddlNamedSearch = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "ddlNamedSearch"
        ctrl.CssClass = "ValroRixTextBox"
        ctrl.DataTextField = "QueryID"
        ctrl.DataValueField = "RowID"
        ctrl.DataSourceID = "SqlNamedSearch"
        ctrl.Width = New Unit(100.0, UnitType.Percentage)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 15131, 273, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control45() As LiteralControl
        Dim ctrl As New LiteralControl(vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                </tr>" & vbCrLf &
            "                                <tr>" & vbCrLf &
            "                                    <td>" & vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                    <td nowrap=""nowrap"">" & vbCrLf &
            "                                        ")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 15404, 305, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlcmdSearchNamed() As Button
        Dim ctrl As New Button()
        cmdSearchNamed = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "cmdSearchNamed"
        ctrl.Text = "Apply"
        ctrl.CssClass = "ValroRixEditButton"
        ctrl.ToolTip = "Apply Named Search"
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 15709, 163, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control46() As LiteralControl
        Dim ctrl As New LiteralControl("&nbsp;&nbsp;" & vbCrLf &
            "                                    </td>" & vbCrLf &
            "                                </tr>" & vbCrLf &
            "                            </table>" & vbCrLf &
            "                            ")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 15872, 162, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlSqlNamedSearch() As SqlDataSource
        Dim ctrl As New SqlDataSource()
        SqlNamedSearch = ctrl
        ctrl.ID = "SqlNamedSearch"
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 16034, 74, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control47() As LiteralControl
        Dim ctrl As New LiteralControl(vbCrLf & "                        ")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 16108, 26, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlpnlNamedSearch() As Panel
        Dim ctrl As New Panel()
        pnlNamedSearch = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "pnlNamedSearch"
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(Me.__BuildControl__control44())
        parser.AddParsedSubObject(Me.__BuildControlddlNamedSearch())
        parser.AddParsedSubObject(Me.__BuildControl__control45())
        parser.AddParsedSubObject(Me.__BuildControlcmdSearchNamed())
        parser.AddParsedSubObject(Me.__BuildControl__control46())
        parser.AddParsedSubObject(Me.__BuildControlSqlNamedSearch())
        parser.AddParsedSubObject(Me.__BuildControl__control47())
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 14433, 1713, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control48() As LiteralControl
        Dim ctrl As New LiteralControl(vbCrLf & "                    ")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 16146, 22, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlRadSlidingPane2() As RadSlidingPane
        Dim ctrl As New RadSlidingPane()
        RadSlidingPane2 = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "RadSlidingPane2"
        ctrl.Title = "Advanced Search"
        ctrl.Width = New Unit(400.0, UnitType.Pixel)
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(Me.__BuildControl__control43())
        parser.AddParsedSubObject(Me.__BuildControlpnlNamedSearch())
        parser.AddParsedSubObject(Me.__BuildControl__control48())
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 14284, 1909, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control49() As LiteralControl
        Dim ctrl As New LiteralControl(vbCrLf & "                ")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 16193, 18, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlRadSlidingZone1() As RadSlidingZone
        Dim ctrl As New RadSlidingZone()
        RadSlidingZone1 = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "RadSlidingZone1"
        ctrl.ClickToOpen = True
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(Me.__BuildControl__control18())
        parser.AddParsedSubObject(Me.__BuildControlRadSlidingPane1())
        parser.AddParsedSubObject(Me.__BuildControl__control42())
        parser.AddParsedSubObject(Me.__BuildControlRadSlidingPane2())
        parser.AddParsedSubObject(Me.__BuildControl__control49())
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4604, 11632, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control50() As LiteralControl
        Dim ctrl As New LiteralControl(vbCrLf & "            ")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 16236, 14, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlRadPane1() As RadPane
        Dim ctrl As New RadPane()
        RadPane1 = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "RadPane1"
        ctrl.Width = New Unit(25.0, UnitType.Pixel)
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(Me.__BuildControl__control17())
        parser.AddParsedSubObject(Me.__BuildControlRadSlidingZone1())
        parser.AddParsedSubObject(Me.__BuildControl__control50())
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4527, 11741, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control51() As LiteralControl
        Dim ctrl As New LiteralControl(vbCrLf & "            ")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 16268, 14, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control52() As LiteralControl
        Dim ctrl As New LiteralControl(vbCrLf & "                ")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 16345, 18, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control53(ByVal __ctrl As GridGroupingSettings)
        __ctrl.CaseSensitive = False
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control56() As LiteralControl
        Dim ctrl As New LiteralControl(vbCrLf &
            "                            <div style=""padding: 5px;"">" & vbCrLf &
            "                                ")
        ctrl.TemplateControl = Me
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 17091, 91, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control58(ByVal __ctrl As RadButtonIcon)
        __ctrl.PrimaryIconUrl = "~/IMAGES/RENVAREL/document_add_16x16.png"
        __ctrl.PrimaryIconHeight = New Unit(25.0, UnitType.Pixel)
        __ctrl.PrimaryIconWidth = New Unit(25.0, UnitType.Pixel)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control57() As RadButton
        Dim ctrl As New RadButton()
        ctrl.TemplateControl = Me
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "cmdNew"
        ctrl.CommandName = "New"
        ctrl.Text = "Add a New Sales Opp."
        ctrl.ToolTip = "Add a New Sales Opp."
        Me.__BuildControl__control58(ctrl.Icon)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 17182, 362, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control59() As LiteralControl
        Dim ctrl As New LiteralControl(vbCrLf &
            "                                &nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;" & vbCrLf &
            "                                ")
        ctrl.TemplateControl = Me
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 17544, 116, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control61(ByVal __ctrl As RadButtonIcon)
        __ctrl.PrimaryIconUrl = "~/IMAGES/RENVAREL/export_excel_16x16.png"
        __ctrl.PrimaryIconHeight = New Unit(25.0, UnitType.Pixel)
        __ctrl.PrimaryIconWidth = New Unit(25.0, UnitType.Pixel)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control60() As RadButton
        Dim ctrl As New RadButton()
        ctrl.TemplateControl = Me
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "cmdExportExcel"
        ctrl.CommandName = "ExportExcel"
        ctrl.Text = "Export to Excel"
        ctrl.ToolTip = "Export to Excel"
        Me.__BuildControl__control61(ctrl.Icon)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 17660, 368, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control62() As LiteralControl
        Dim ctrl As New LiteralControl(vbCrLf &
            "                                &nbsp;&nbsp;&nbsp;&nbsp;" & vbCrLf &
            "                                ")
        ctrl.TemplateControl = Me
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 18028, 92, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control64(ByVal __ctrl As RadButtonIcon)
        __ctrl.PrimaryIconUrl = "~/IMAGES/RENVAREL/export_acrobat_16x16.png"
        __ctrl.PrimaryIconHeight = New Unit(25.0, UnitType.Pixel)
        __ctrl.PrimaryIconWidth = New Unit(25.0, UnitType.Pixel)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control63() As RadButton
        Dim ctrl As New RadButton()
        ctrl.TemplateControl = Me
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "cmdExportPDF"
        ctrl.CommandName = "ExportPDF"
        ctrl.Text = "Export to PDF"
        ctrl.ToolTip = "Export to PDF"
        Me.__BuildControl__control64(ctrl.Icon)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 18120, 362, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control65() As LiteralControl
        Dim ctrl As New LiteralControl(vbCrLf &
            "                                &nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;" & vbCrLf &
            "                                ")
        ctrl.TemplateControl = Me
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 18482, 116, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control67(ByVal __ctrl As RadButtonIcon)
        __ctrl.PrimaryIconUrl = "~/IMAGES/RENVAREL/save_workspace_16x16.png"
        __ctrl.PrimaryIconHeight = New Unit(25.0, UnitType.Pixel)
        __ctrl.PrimaryIconWidth = New Unit(25.0, UnitType.Pixel)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control66() As RadButton
        Dim ctrl As New RadButton()
        ctrl.TemplateControl = Me
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "cmdSaveSettings"
        ctrl.CommandName = "SaveSettings"
        ctrl.Text = "Save Grid Settings"
        ctrl.ToolTip = "Save Grid Settings"
        Me.__BuildControl__control67(ctrl.Icon)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 18598, 378, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control68() As LiteralControl
        Dim ctrl As New LiteralControl(vbCrLf &
            "                                &nbsp;&nbsp;&nbsp;&nbsp;" & vbCrLf &
            "                                ")
        ctrl.TemplateControl = Me
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 18976, 92, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control70(ByVal __ctrl As RadButtonIcon)
        __ctrl.PrimaryIconUrl = "~/IMAGES/RENVAREL/clear_16x16.png"
        __ctrl.PrimaryIconHeight = New Unit(25.0, UnitType.Pixel)
        __ctrl.PrimaryIconWidth = New Unit(25.0, UnitType.Pixel)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control69() As RadButton
        Dim ctrl As New RadButton()
        ctrl.TemplateControl = Me
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "cmdClearSettings"
        ctrl.CommandName = "ClearSettings"
        ctrl.Text = "Clear Grid Settings"
        ctrl.ToolTip = "Clear Grid Settings"
        Me.__BuildControl__control70(ctrl.Icon)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 19068, 373, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control71() As LiteralControl
        Dim ctrl As New LiteralControl("&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;" & vbCrLf &
            "                                ")
        ctrl.TemplateControl = Me
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 19441, 82, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control76() As RadToolBarButton
        Dim ctrl As New RadToolBarButton()
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.Text = "Attach & View BelnoRen Docs"
        ctrl.ImageUrl = "~/IMAGES/RENVAREL/folder_open_16x16.png"
        ctrl.CommandName = "SV_Docs"
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 19967, 159, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control77() As RadToolBarButton
        Dim ctrl As New RadToolBarButton()
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.Text = "Enter & View BelnoRen Notes"
        ctrl.ImageUrl = "~/IMAGES/RENVAREL/notepad_16x16.png"
        ctrl.CommandName = "SV_Notes"
        ctrl.Visible = False
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 20176, 171, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control75(ByVal __ctrl As RadToolBarButtonCollection)
        Dim docsButton As RadToolBarButton = Me.__BuildControl__control76()
        __ctrl.Add(docsButton)
        Dim notesButton As RadToolBarButton = Me.__BuildControl__control77()
        __ctrl.Add(notesButton)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control74() As RadToolBarDropDown
        Dim ctrl As New RadToolBarDropDown()
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.Text = "BelnoRen"
        ctrl.ForeColor = System.Drawing.Color.Green
        ctrl.ImageUrl = "~/IMAGES/RENVAREL/BelnoRen_Icon_16x16.png"
        Me.__BuildControl__control75(ctrl.Buttons)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 19746, 728, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control73(ByVal __ctrl As RadToolBarItemCollection)
        Dim dropDown As RadToolBarDropDown = Me.__BuildControl__control74()
        __ctrl.Add(dropDown)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control72() As RadToolBar
        Dim ctrl As New RadToolBar()
        ctrl.TemplateControl = Me
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "rtbSV"
        ctrl.AutoPostBack = True
        ctrl.Visible = True
        ctrl.OnClientButtonClicking = "onToolBarClientButtonClicking"
        Me.__BuildControl__control73(ctrl.Items)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 19523, 1052, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control78() As LiteralControl
        Dim ctrl As New LiteralControl(vbCrLf &
            "                            </div>" & vbCrLf &
            "                        ")
        ctrl.TemplateControl = Me
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 20575, 62, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control55(ByVal __ctrl As Control)
        Dim parser As IParserAccessor = __ctrl
        parser.AddParsedSubObject(Me.__BuildControl__control56())
        parser.AddParsedSubObject(Me.__BuildControl__control57())
        parser.AddParsedSubObject(Me.__BuildControl__control59())
        parser.AddParsedSubObject(Me.__BuildControl__control60())
        parser.AddParsedSubObject(Me.__BuildControl__control62())
        parser.AddParsedSubObject(Me.__BuildControl__control63())
        parser.AddParsedSubObject(Me.__BuildControl__control65())
        parser.AddParsedSubObject(Me.__BuildControl__control66())
        parser.AddParsedSubObject(Me.__BuildControl__control68())
        parser.AddParsedSubObject(Me.__BuildControl__control69())
        parser.AddParsedSubObject(Me.__BuildControl__control71())
        parser.AddParsedSubObject(Me.__BuildControl__control72())
        parser.AddParsedSubObject(Me.__BuildControl__control78())
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control80() As LiteralControl
        Dim ctrl As New LiteralControl(vbCrLf & "                            ")
        ctrl.TemplateControl = Me
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 21110, 30, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control82() As LiteralControl
        Dim ctrl As New LiteralControl(vbCrLf &
            "                                <div style=""margin: 0px; padding: 0px; float: left; margin-right: 100px; white-space: nowrap;"">" & vbCrLf &
            "                                    <span style=""margin-right: 3px;"">Page size:</span>" & vbCrLf &
            "                                    ")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 21222, 255, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control83() As RadComboBox
        Dim ctrl As New RadComboBox()
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "RadComboBox1"
        DirectCast(ctrl, IAttributeAccessor).SetAttribute("Style", "margin-right: 20px;")
        ctrl.Width = New Unit(40.0, UnitType.Pixel)
        ctrl.OnClientSelectedIndexChanged = "RadComboBox1_SelectedIndexChanged"
        AddHandler ctrl.DataBinding, AddressOf __DataBinding__control83
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 21477, 440, False})
        Return ctrl
    End Function

    Public Sub __DataBinding__control83(ByVal sender As Object, ByVal e As EventArgs)
        Dim ctrl As RadComboBox = DirectCast(sender, RadComboBox)
        Dim container As GridItem = DirectCast(ctrl.BindingContainer, GridItem)
        ctrl.DataSource = New Object() {10, 15, 20, 25, 30, 35, 40, 45, 50}
        ctrl.SelectedValue = Convert.ToString(DataBinder.Eval(container, "Paging.PageSize"), System.Globalization.CultureInfo.CurrentCulture)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control84() As LiteralControl
        Dim ctrl As New LiteralControl(vbCrLf &
            "                                </div>" & vbCrLf &
            "                                <div style=""margin: 0px; padding: 0px; float: left; margin-right: 100px; white-space: nowrap;"">" & vbCrLf &
            "                                    ")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 21917, 207, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control85() As Button
        Dim ctrl As New Button()
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "Button1"
        ctrl.OnClientClick = "ChangePage('first'); return false;"
        ctrl.CommandName = "Page"
        ctrl.CommandArgument = "First"
        ctrl.Text = " "
        ctrl.CssClass = "PagerButton FirstPage"
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 22124, 268, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control86() As LiteralControl
        Dim ctrl As New LiteralControl(vbCrLf & "                                    ")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 22392, 38, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control87() As Button
        Dim ctrl As New Button()
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "Button2"
        ctrl.OnClientClick = "ChangePage('prev'); return false;"
        ctrl.CommandName = "Page"
        ctrl.CommandArgument = "Prev"
        ctrl.Text = " "
        ctrl.CssClass = "PagerButton PrevPage"
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 22430, 265, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control88() As LiteralControl
        Dim ctrl As New LiteralControl(vbCrLf &
            "                                    <span style=""vertical-align: middle;"">Page:</span>" & vbCrLf &
            "                                    ")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 22695, 126, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control90(ByVal __ctrl As InputClientEvents)
        __ctrl.OnValueChanged = "txtCurrentPage_ValueChanged"
    End Sub

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control91(ByVal __ctrl As NumberFormatSettings)
        __ctrl.DecimalDigits = 0
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control89() As RadNumericTextBox
        Dim ctrl As New RadNumericTextBox()
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "txtCurrentPage"
        ctrl.Width = New Unit(30.0, UnitType.Pixel)
        ctrl.EnabledStyle.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Center
        Me.__BuildControl__control90(ctrl.ClientEvents)
        Me.__BuildControl__control91(ctrl.NumberFormat)
        AddHandler ctrl.DataBinding, AddressOf __DataBinding__control89
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 22821, 512, False})
        Return ctrl
    End Function

    Public Sub __DataBinding__control89(ByVal sender As Object, ByVal e As EventArgs)
        Dim ctrl As RadNumericTextBox = DirectCast(sender, RadNumericTextBox)
        Dim container As GridItem = DirectCast(ctrl.BindingContainer, GridItem)
        ctrl.Value = CInt(DataBinder.Eval(container, "Paging.CurrentPageIndex")) + 1
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control92() As DataBoundLiteralControl
        Dim ctrl As New DataBoundLiteralControl(2, 1)
        ctrl.SetStaticString(0, vbCrLf &
            "                                    <span style=""vertical-align: middle;"">of" & vbCrLf &
            "                                        ")
        ctrl.SetStaticString(1, vbCrLf &
            "                                    </span>" & vbCrLf &
            "                                    ")
        AddHandler ctrl.DataBinding, AddressOf __DataBind__control92
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 23333, 172, False})
        Return ctrl
    End Function

    Public Sub __DataBind__control92(ByVal sender As Object, ByVal e As EventArgs)
        Dim ctrl As DataBoundLiteralControl = DirectCast(sender, DataBoundLiteralControl)
        Dim container As GridItem = DirectCast(ctrl.BindingContainer, GridItem)
        ctrl.SetDataBoundString(0, Convert.ToString(DataBinder.Eval(container, "Paging.PageCount"), System.Globalization.CultureInfo.CurrentCulture))
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control93() As Button
        Dim ctrl As New Button()
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "Button3"
        ctrl.OnClientClick = "ChangePage('next'); return false;"
        ctrl.CommandName = "Page"
        ctrl.CommandArgument = "Next"
        ctrl.Text = " "
        ctrl.CssClass = "PagerButton NextPage"
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 23588, 265, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control94() As LiteralControl
        Dim ctrl As New LiteralControl(vbCrLf & "                                    ")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 23853, 38, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control95() As Button
        Dim ctrl As New Button()
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "Button4"
        ctrl.OnClientClick = "ChangePage('last'); return false;"
        ctrl.CommandName = "Page"
        ctrl.CommandArgument = "Last"
        ctrl.Text = " "
        ctrl.CssClass = "PagerButton LastPage"
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 23891, 265, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control96() As DataBoundLiteralControl
        Dim ctrl As New DataBoundLiteralControl(4, 3)
        ctrl.SetStaticString(0, vbCrLf &
            "                                </div>" & vbCrLf &
            "                                <div style=""margin: 0px; float: left;"">" & vbCrLf &
            "                                    Item" & vbCrLf &
            "                                    ")
        ctrl.SetStaticString(1, vbCrLf &
            "                                    to" & vbCrLf &
            "                                    ")
        ctrl.SetStaticString(2, vbCrLf &
            "                                    of" & vbCrLf &
            "                                    ")
        ctrl.SetStaticString(3, vbCrLf &
            "                                </div>" & vbCrLf &
            "                                ")
        AddHandler ctrl.DataBinding, AddressOf __DataBind__control96
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 24156, 558, False})
        Return ctrl
    End Function

    Public Sub __DataBind__control96(ByVal sender As Object, ByVal e As EventArgs)
        Dim ctrl As DataBoundLiteralControl = DirectCast(sender, DataBoundLiteralControl)
        Dim container As GridItem = DirectCast(ctrl.BindingContainer, GridItem)
        ctrl.SetDataBoundString(0, Convert.ToString(CInt(DataBinder.Eval(container, "Paging.FirstIndexInPage")) + 1, System.Globalization.CultureInfo.CurrentCulture))
        ctrl.SetDataBoundString(1, Convert.ToString(CInt(DataBinder.Eval(container, "Paging.LastIndexInPage")) + 1, System.Globalization.CultureInfo.CurrentCulture))
        ctrl.SetDataBoundString(2, Convert.ToString(DataBinder.Eval(container, "Paging.DataSourceCount"), System.Globalization.CultureInfo.CurrentCulture))
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control98() As LiteralControl
        Dim ctrl As New LiteralControl(vbCrLf & "                                ")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 24843, 34, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control97() As Panel
        Dim ctrl As New Panel()
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "NumericPagerPlaceHolder"
        Dim literal As LiteralControl = Me.__BuildControl__control98()
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(literal)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 24788, 101, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control99() As LiteralControl
        Dim ctrl As New LiteralControl(vbCrLf & "                            ")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 24889, 30, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control81() As Panel
        Dim ctrl As New Panel()
        ctrl.TemplateControl = Me
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "PagerPanel"
        DirectCast(ctrl, IAttributeAccessor).SetAttribute("Style", "padding: 6px; line-height: 24px")
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(Me.__BuildControl__control82())
        parser.AddParsedSubObject(Me.__BuildControl__control83())
        parser.AddParsedSubObject(Me.__BuildControl__control84())
        parser.AddParsedSubObject(Me.__BuildControl__control85())
        parser.AddParsedSubObject(Me.__BuildControl__control86())
        parser.AddParsedSubObject(Me.__BuildControl__control87())
        parser.AddParsedSubObject(Me.__BuildControl__control88())
        parser.AddParsedSubObject(Me.__BuildControl__control89())
        parser.AddParsedSubObject(Me.__BuildControl__control92())
        parser.AddParsedSubObject(Me.__BuildControl__control93())
        parser.AddParsedSubObject(Me.__BuildControl__control94())
        parser.AddParsedSubObject(Me.__BuildControl__control95())
        parser.AddParsedSubObject(Me.__BuildControl__control96())
        parser.AddParsedSubObject(Me.__BuildControl__control97())
        parser.AddParsedSubObject(Me.__BuildControl__control99())
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 21140, 3791, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control100() As LiteralControl
        Dim ctrl As New LiteralControl(vbCrLf & "                        ")
        ctrl.TemplateControl = Me
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 24931, 26, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control79(ByVal __ctrl As Control)
        Dim parser As IParserAccessor = __ctrl
        parser.AddParsedSubObject(Me.__BuildControl__control80())
        parser.AddParsedSubObject(Me.__BuildControl__control81())
        parser.AddParsedSubObject(Me.__BuildControl__control100())
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control101() As GridRowIndicatorColumn
        Dim ctrl As New GridRowIndicatorColumn()
        ctrl.FilterControlAltText = "Filter RowIndicator column"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control102() As GridExpandColumn
        Dim ctrl As New GridExpandColumn()
        ctrl.FilterControlAltText = "Filter ExpandColumn column"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control103(ByVal __ctrl As GridPagerStyle)
        __ctrl.AlwaysVisible = True
        __ctrl.PageButtonCount = 10
        __ctrl.Mode = GridPagerMode.NumericPages
        __ctrl.Position = GridPagerPosition.Bottom
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control107() As LiteralControl
        Dim ctrl As New LiteralControl(vbCrLf & "                                    ")
        ctrl.TemplateControl = Me
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 25278, 38, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control108() As ImageButton
        Dim ctrl As New ImageButton()
        ctrl.TemplateControl = Me
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ImageUrl = "~/IMAGES/openfile.gif"
        ctrl.ID = "OpenColumn"
        ctrl.CommandName = "OpenColumn"
        AddHandler ctrl.DataBinding, AddressOf __DataBinding__control108
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 25316, 198, False})
        Return ctrl
    End Function

    Public Sub __DataBinding__control108(ByVal sender As Object, ByVal e As EventArgs)
        Dim ctrl As ImageButton = DirectCast(sender, ImageButton)
        Dim container As GridItem = DirectCast(ctrl.BindingContainer, GridItem)
        ctrl.CommandArgument = Convert.ToString(Me.Eval("Code").ToString(), System.Globalization.CultureInfo.CurrentCulture)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control109() As LiteralControl
        Dim ctrl As New LiteralControl(vbCrLf & "                                ")
        ctrl.TemplateControl = Me
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 25514, 34, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control106(ByVal __ctrl As Control)
        Dim parser As IParserAccessor = __ctrl
        parser.AddParsedSubObject(Me.__BuildControl__control107())
        parser.AddParsedSubObject(Me.__BuildControl__control108())
        parser.AddParsedSubObject(Me.__BuildControl__control109())
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control105() As GridTemplateColumn
        Dim ctrl As New GridTemplateColumn()
        ctrl.ItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control106), Nothing)
        ctrl.HeaderStyle.Width = New Unit(40.0, UnitType.Pixel)
        ctrl.Reorderable = False
        ctrl.Resizable = False
        ctrl.ShowSortIcon = False
        ctrl.UniqueName = "opencolumn"
        ctrl.AllowFiltering = False
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control111(ByVal __ctrl As TableItemStyle)
        __ctrl.Wrap = False
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control110() As GridBoundColumn
        Dim ctrl As New GridBoundColumn()
        ctrl.DataField = "SalesRep"
        ctrl.FilterControlAltText = "Filter SalesRep column"
        ctrl.HtmlEncode = True
        ctrl.HeaderText = "Sales Rep."
        ctrl.SortExpression = "SalesRep"
        ctrl.UniqueName = "SalesRep"
        ctrl.HeaderStyle.Width = New Unit(125.0, UnitType.Pixel)
        Me.__BuildControl__control111(ctrl.ItemStyle)
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control113(ByVal __ctrl As TableItemStyle)
        __ctrl.Wrap = False
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control112() As GridBoundColumn
        Dim ctrl As New GridBoundColumn()
        ctrl.DataField = "ContactID"
        ctrl.FilterControlAltText = "Filter ContactID column"
        ctrl.HeaderText = "Contact ID"
        ctrl.SortExpression = "ContactID"
        ctrl.UniqueName = "ContactID"
        ctrl.HeaderStyle.Width = New Unit(125.0, UnitType.Pixel)
        Me.__BuildControl__control113(ctrl.ItemStyle)
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control115(ByVal __ctrl As TableItemStyle)
        __ctrl.Wrap = False
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control114() As GridBoundColumn
        Dim ctrl As New GridBoundColumn()
        ctrl.DataField = "DisplayName"
        ctrl.FilterControlAltText = "Filter DisplayName column"
        ctrl.HtmlEncode = True
        ctrl.HeaderText = "Display Name"
        ctrl.SortExpression = "DisplayName"
        ctrl.UniqueName = "DisplayName"
        ctrl.HeaderStyle.Width = New Unit(300.0, UnitType.Pixel)
        Me.__BuildControl__control115(ctrl.ItemStyle)
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control117(ByVal __ctrl As TableItemStyle)
        __ctrl.Wrap = False
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control116() As GridBoundColumn
        Dim ctrl As New GridBoundColumn()
        ctrl.DataField = "Code"
        ctrl.FilterControlAltText = "Filter Code column"
        ctrl.HtmlEncode = True
        ctrl.HeaderText = "Code"
        ctrl.SortExpression = "Code"
        ctrl.UniqueName = "Code"
        ctrl.HeaderStyle.Width = New Unit(125.0, UnitType.Pixel)
        Me.__BuildControl__control117(ctrl.ItemStyle)
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control119(ByVal __ctrl As TableItemStyle)
        __ctrl.Wrap = False
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control118() As GridBoundColumn
        Dim ctrl As New GridBoundColumn()
        ctrl.DataField = "ProjectName"
        ctrl.FilterControlAltText = "Filter ProjectName column"
        ctrl.HtmlEncode = True
        ctrl.HeaderText = "Sales Opportunity Name"
        ctrl.SortExpression = "ProjectName"
        ctrl.UniqueName = "ProjectName"
        ctrl.HeaderStyle.Width = New Unit(300.0, UnitType.Pixel)
        Me.__BuildControl__control119(ctrl.ItemStyle)
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control121(ByVal __ctrl As TableItemStyle)
        __ctrl.Wrap = False
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control120() As GridBoundColumn
        Dim ctrl As New GridBoundColumn()
        ctrl.DataField = "Opp_Probability"
        ctrl.FilterControlAltText = "Filter Opp_Probability column"
        ctrl.HeaderText = "% To Close"
        ctrl.SortExpression = "Opp_Probability"
        ctrl.UniqueName = "Opp_Probability"
        ctrl.HeaderStyle.Width = New Unit(125.0, UnitType.Pixel)
        Me.__BuildControl__control121(ctrl.ItemStyle)
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control123(ByVal __ctrl As TableItemStyle)
        __ctrl.Wrap = False
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control122() As GridBoundColumn
        Dim ctrl As New GridBoundColumn()
        ctrl.DataField = "Opp_Created"
        ctrl.FilterControlAltText = "Filter Opp_Created column"
        ctrl.HeaderText = "Created"
        ctrl.SortExpression = "Opp_Created"
        ctrl.UniqueName = "Opp_Created"
        ctrl.DataFormatString = "{0:d}"
        ctrl.HeaderStyle.Width = New Unit(125.0, UnitType.Pixel)
        Me.__BuildControl__control123(ctrl.ItemStyle)
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control125(ByVal __ctrl As TableItemStyle)
        __ctrl.Wrap = False
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control124() As GridBoundColumn
        Dim ctrl As New GridBoundColumn()
        ctrl.DataField = "Opp_CloseBy"
        ctrl.FilterControlAltText = "Filter Opp_CloseBy column"
        ctrl.HeaderText = "Close By"
        ctrl.SortExpression = "Opp_CloseBy"
        ctrl.UniqueName = "Opp_CloseBy"
        ctrl.DataFormatString = "{0:d}"
        ctrl.HeaderStyle.Width = New Unit(125.0, UnitType.Pixel)
        Me.__BuildControl__control125(ctrl.ItemStyle)
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control127(ByVal __ctrl As TableItemStyle)
        __ctrl.Wrap = False
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control126() As GridBoundColumn
        Dim ctrl As New GridBoundColumn()
        ctrl.DataField = "Opp_Amount"
        ctrl.FilterControlAltText = "Filter Opp_Amount column"
        ctrl.HeaderText = "Opp. Amount"
        ctrl.SortExpression = "Opp_Amount"
        ctrl.UniqueName = "Opp_Amount"
        ctrl.HeaderStyle.Width = New Unit(125.0, UnitType.Pixel)
        ctrl.DataFormatString = "{0:c}"
        Me.__BuildControl__control127(ctrl.ItemStyle)
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control129(ByVal __ctrl As TableItemStyle)
        __ctrl.Wrap = False
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control128() As GridBoundColumn
        Dim ctrl As New GridBoundColumn()
        ctrl.DataField = "ProjectType"
        ctrl.FilterControlAltText = "Filter ProjectType column"
        ctrl.HtmlEncode = True
        ctrl.HeaderText = "Opp. Type"
        ctrl.SortExpression = "ProjectType"
        ctrl.UniqueName = "ProjectType"
        ctrl.HeaderStyle.Width = New Unit(125.0, UnitType.Pixel)
        Me.__BuildControl__control129(ctrl.ItemStyle)
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control131(ByVal __ctrl As TableItemStyle)
        __ctrl.Wrap = False
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control130() As GridBoundColumn
        Dim ctrl As New GridBoundColumn()
        ctrl.DataField = "ProjectStatus"
        ctrl.FilterControlAltText = "Filter ProjectStatus column"
        ctrl.HtmlEncode = True
        ctrl.HeaderText = "Status"
        ctrl.SortExpression = "ProjectStatus"
        ctrl.UniqueName = "ProjectStatus"
        ctrl.HeaderStyle.Width = New Unit(125.0, UnitType.Pixel)
        Me.__BuildControl__control131(ctrl.ItemStyle)
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control133(ByVal __ctrl As TableItemStyle)
        __ctrl.Wrap = False
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control132() As GridBoundColumn
        Dim ctrl As New GridBoundColumn()
        ctrl.DataField = "ProjectStage"
        ctrl.FilterControlAltText = "Filter ProjectStage column"
        ctrl.HtmlEncode = True
        ctrl.HeaderText = "Stage"
        ctrl.SortExpression = "ProjectStage"
        ctrl.UniqueName = "ProjectStage"
        ctrl.HeaderStyle.Width = New Unit(125.0, UnitType.Pixel)
        Me.__BuildControl__control133(ctrl.ItemStyle)
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control135(ByVal __ctrl As TableItemStyle)
        __ctrl.Wrap = False
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control134() As GridBoundColumn
        Dim ctrl As New GridBoundColumn()
        ctrl.DataField = "ProjectSource"
        ctrl.FilterControlAltText = "Filter ProjectSource column"
        ctrl.HtmlEncode = True
        ctrl.HeaderText = "Source"
        ctrl.SortExpression = "ProjectSource"
        ctrl.UniqueName = "ProjectSource"
        ctrl.HeaderStyle.Width = New Unit(125.0, UnitType.Pixel)
        Me.__BuildControl__control135(ctrl.ItemStyle)
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control137(ByVal __ctrl As TableItemStyle)
        __ctrl.Wrap = False
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control136() As GridBoundColumn
        Dim ctrl As New GridBoundColumn()
        ctrl.DataField = "OPP_PRODUCTS"
        ctrl.FilterControlAltText = "Filter OPP_PRODUCTS column"
        ctrl.HtmlEncode = True
        ctrl.HeaderText = "Interested in Products/Services"
        ctrl.SortExpression = "OPP_PRODUCTS"
        ctrl.UniqueName = "OPP_PRODUCTS"
        ctrl.HeaderStyle.Width = New Unit(200.0, UnitType.Pixel)
        Me.__BuildControl__control137(ctrl.ItemStyle)
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control139(ByVal __ctrl As TableItemStyle)
        __ctrl.Wrap = False
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control138() As GridBoundColumn
        Dim ctrl As New GridBoundColumn()
        ctrl.DataField = "IsWon"
        ctrl.FilterControlAltText = "Filter IsWon column"
        ctrl.HeaderText = "Opp. Won"
        ctrl.SortExpression = "IsWon"
        ctrl.UniqueName = "IsWon"
        ctrl.HeaderStyle.Width = New Unit(125.0, UnitType.Pixel)
        Me.__BuildControl__control139(ctrl.ItemStyle)
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control141(ByVal __ctrl As TableItemStyle)
        __ctrl.Wrap = False
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control140() As GridBoundColumn
        Dim ctrl As New GridBoundColumn()
        ctrl.DataField = "IsLost"
        ctrl.FilterControlAltText = "Filter IsLost column"
        ctrl.HeaderText = "Opp. Lost"
        ctrl.SortExpression = "IsLost"
        ctrl.UniqueName = "IsLost"
        ctrl.HeaderStyle.Width = New Unit(125.0, UnitType.Pixel)
        Me.__BuildControl__control141(ctrl.ItemStyle)
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control143(ByVal __ctrl As TableItemStyle)
        __ctrl.Wrap = False
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control142() As GridBoundColumn
        Dim ctrl As New GridBoundColumn()
        ctrl.DataField = "Opp_NextSteps"
        ctrl.FilterControlAltText = "Filter Opp_NextSteps column"
        ctrl.HtmlEncode = True
        ctrl.HeaderText = "Next Steps"
        ctrl.SortExpression = "Opp_NextSteps"
        ctrl.UniqueName = "Opp_NextSteps"
        ctrl.HeaderStyle.Width = New Unit(300.0, UnitType.Pixel)
        Me.__BuildControl__control143(ctrl.ItemStyle)
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control145(ByVal __ctrl As TableItemStyle)
        __ctrl.Wrap = False
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control144() As GridBoundColumn
        Dim ctrl As New GridBoundColumn()
        ctrl.DataField = "AssignedTo"
        ctrl.FilterControlAltText = "Filter AssignedTo column"
        ctrl.HtmlEncode = True
        ctrl.HeaderText = "Assigned To"
        ctrl.SortExpression = "AssignedTo"
        ctrl.UniqueName = "AssignedTo"
        ctrl.HeaderStyle.Width = New Unit(125.0, UnitType.Pixel)
        Me.__BuildControl__control145(ctrl.ItemStyle)
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control147(ByVal __ctrl As TableItemStyle)
        __ctrl.Wrap = False
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control146() As GridBoundColumn
        Dim ctrl As New GridBoundColumn()
        ctrl.DataField = "UpdatedOn"
        ctrl.DataType = GetType(DateTime)
        ctrl.FilterControlAltText = "Filter UpdatedOn column"
        ctrl.HeaderText = "Updated On"
        ctrl.SortExpression = "UpdatedOn"
        ctrl.UniqueName = "UpdatedOn"
        ctrl.DataFormatString = "{0:d}"
        ctrl.HeaderStyle.Width = New Unit(125.0, UnitType.Pixel)
        Me.__BuildControl__control147(ctrl.ItemStyle)
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control149(ByVal __ctrl As TableItemStyle)
        __ctrl.Wrap = False
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control148() As GridBoundColumn
        Dim ctrl As New GridBoundColumn()
        ctrl.DataField = "Updatedby"
        ctrl.FilterControlAltText = "Filter Updatedby column"
        ctrl.HtmlEncode = True
        ctrl.HeaderText = "Updated By"
        ctrl.SortExpression = "Updatedby"
        ctrl.UniqueName = "Updatedby"
        ctrl.HeaderStyle.Width = New Unit(125.0, UnitType.Pixel)
        Me.__BuildControl__control149(ctrl.ItemStyle)
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control104(ByVal __ctrl As GridColumnCollection)
        __ctrl.Add(Me.__BuildControl__control105())
        __ctrl.Add(Me.__BuildControl__control110())
        __ctrl.Add(Me.__BuildControl__control112())
        __ctrl.Add(Me.__BuildControl__control114())
        __ctrl.Add(Me.__BuildControl__control116())
        __ctrl.Add(Me.__BuildControl__control118())
        __ctrl.Add(Me.__BuildControl__control120())
        __ctrl.Add(Me.__BuildControl__control122())
        __ctrl.Add(Me.__BuildControl__control124())
        __ctrl.Add(Me.__BuildControl__control126())
        __ctrl.Add(Me.__BuildControl__control128())
        __ctrl.Add(Me.__BuildControl__control130())
        __ctrl.Add(Me.__BuildControl__control132())
        __ctrl.Add(Me.__BuildControl__control134())
        __ctrl.Add(Me.__BuildControl__control136())
        __ctrl.Add(Me.__BuildControl__control138())
        __ctrl.Add(Me.__BuildControl__control140())
        __ctrl.Add(Me.__BuildControl__control142())
        __ctrl.Add(Me.__BuildControl__control144())
        __ctrl.Add(Me.__BuildControl__control146())
        __ctrl.Add(Me.__BuildControl__control148())
    End Sub

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control151(ByVal __ctrl As GridEditCommandColumn)
        __ctrl.FilterControlAltText = "Filter EditCommandColumn column"
    End Sub

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control150(ByVal __ctrl As GridEditFormSettings)
        Me.__BuildControl__control151(__ctrl.EditColumn)
    End Sub

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control152(ByVal __ctrl As GridTableItemStyle)
        __ctrl.Wrap = False
    End Sub

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control54(ByVal __ctrl As GridTableView)
        __ctrl.CommandItemTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control55))
        __ctrl.PagerTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control79))
        __ctrl.CommandItemDisplay = GridCommandItemDisplay.Top
        __ctrl.ItemStyle.Wrap = False
        __ctrl.RowIndicatorColumn.ItemStyle.Wrap = False
        __ctrl.GroupLoadMode = GridGroupLoadMode.Client
        __ctrl.ClientDataKeyNames = New String() {"Code"}
        __ctrl.TableLayout = GridTableLayout.Auto
        __ctrl.RowIndicatorColumn = Me.__BuildControl__control101()
        __ctrl.ExpandCollapseColumn = Me.__BuildControl__control102()
        Me.__BuildControl__control103(__ctrl.PagerStyle)
        Me.__BuildControl__control104(__ctrl.Columns)
        Me.__BuildControl__control150(__ctrl.EditFormSettings)
        Me.__BuildControl__control152(__ctrl.ItemStyle)
    End Sub

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control154(ByVal __ctrl As GridPdfSettings)
        __ctrl.PageHeight = New Unit(420.0, UnitType.Mm)
        __ctrl.PageWidth = New Unit(594.0, UnitType.Mm)
    End Sub

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control153(ByVal __ctrl As GridExportSettings)
        __ctrl.IgnorePaging = True
        __ctrl.HideStructureColumns = True
        __ctrl.ExportOnlyData = True
        __ctrl.OpenInNewWindow = True
        Me.__BuildControl__control154(__ctrl.Pdf)
    End Sub

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control156(ByVal __ctrl As GridClientEvents)
        __ctrl.OnRowDblClick = "OnRowDblClick"
        __ctrl.OnRowSelected = "CloseSearchPanes"
    End Sub

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control157(ByVal __ctrl As GridSelecting)
        __ctrl.AllowRowSelect = True
    End Sub

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control158(ByVal __ctrl As GridScrolling)
        __ctrl.AllowScroll = True
        __ctrl.UseStaticHeaders = True
    End Sub

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control159(ByVal __ctrl As GridResizing)
        __ctrl.AllowColumnResize = True
    End Sub

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control155(ByVal __ctrl As GridClientSettings)
        __ctrl.AllowGroupExpandCollapse = True
        __ctrl.AllowDragToGroup = True
        __ctrl.AllowColumnsReorder = True
        Me.__BuildControl__control156(__ctrl.ClientEvents)
        Me.__BuildControl__control157(__ctrl.Selecting)
        Me.__BuildControl__control158(__ctrl.Scrolling)
        Me.__BuildControl__control159(__ctrl.Resizing)
    End Sub

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control160(ByVal __ctrl As GridFilterMenu)
        __ctrl.EnableImageSprites = False
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControlRadGrid1() As RadGrid
        Dim ctrl As New RadGrid()
        RadGrid1 = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "RadGrid1"
        ctrl.AllowFilteringByColumn = True
        ctrl.AllowPaging = True
        ctrl.PageSize = 15
        ctrl.AllowSorting = True
        ctrl.CellSpacing = 0
        ctrl.GridLines = System.Web.UI.WebControls.GridLines.None
        ctrl.ShowStatusBar = True
        ctrl.AutoGenerateColumns = False
        ctrl.Width = New Unit(99.0, UnitType.Percentage)
        ctrl.Height = New Unit(99.0, UnitType.Percentage)
        ctrl.ShowGroupPanel = True
        ctrl.AllowMultiRowSelection = False
        ctrl.EnableHeaderContextMenu = True
        Me.__BuildControl__control53(ctrl.GroupingSettings)
        Me.__BuildControl__control54(ctrl.MasterTableView)
        Me.__BuildControl__control153(ctrl.ExportSettings)
        Me.__BuildControl__control155(ctrl.ClientSettings)
        Me.__BuildControl__control160(ctrl.FilterMenu)
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 16363, 18431, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control161() As LiteralControl
        Dim ctrl As New LiteralControl(vbCrLf & "            ")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 34794, 14, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlRadPane2() As RadPane
        Dim ctrl As New RadPane()
        RadPane2 = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "RadPane2"
        ctrl.Scrolling = SplitterPaneScrolling.Both
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(Me.__BuildControl__control52())
        parser.AddParsedSubObject(Me.__BuildControlRadGrid1())
        parser.AddParsedSubObject(Me.__BuildControl__control161())
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 16282, 18544, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control162() As LiteralControl
        Dim ctrl As New LiteralControl(vbCrLf & "        ")
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 34826, 10, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlRadSplitter1() As RadSplitter
        Dim ctrl As New RadSplitter()
        RadSplitter1 = ctrl
        ctrl.TemplateControl = Me
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "RadSplitter1"
        ctrl.Width = New Unit(99.0, UnitType.Percentage)
        ctrl.OnClientLoad = "SplitterLoaded"
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(Me.__BuildControl__control16())
        parser.AddParsedSubObject(Me.__BuildControlRadPane1())
        parser.AddParsedSubObject(Me.__BuildControl__control51())
        parser.AddParsedSubObject(Me.__BuildControlRadPane2())
        parser.AddParsedSubObject(Me.__BuildControl__control162())
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 4417, 30441, False})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control163() As LiteralControl
        Dim ctrl As New LiteralControl(vbCrLf & "    </div>" & vbCrLf)
        ctrl.TemplateControl = Me
        Me.__PageInspector_SetTraceData(New Object() {ctrl, Nothing, 34858, 14, True})
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControlContent2(ByVal __ctrl As Control)
        Dim parser As IParserAccessor = __ctrl
        parser.AddParsedSubObject(Me.__BuildControl__control3())
        parser.AddParsedSubObject(Me.__BuildControlRadCodeBlock1())
        parser.AddParsedSubObject(Me.__BuildControl__control4())
        parser.AddParsedSubObject(Me.__BuildControlRadPersistenceManager1())
        parser.AddParsedSubObject(Me.__BuildControl__control7())
        parser.AddParsedSubObject(Me.__BuildControlRadAjaxManager1())
        parser.AddParsedSubObject(Me.__BuildControl__control12())
        parser.AddParsedSubObject(Me.__BuildControlRadAjaxLoadingPane1())
        parser.AddParsedSubObject(Me.__BuildControl__control14())
        parser.AddParsedSubObject(Me.__BuildControlLabel2())
        parser.AddParsedSubObject(Me.__BuildControl__control15())
        parser.AddParsedSubObject(Me.__BuildControlRadSplitter1())
        parser.AddParsedSubObject(Me.__BuildControl__control163())
    End Sub

    <DebuggerNonUserCode()>
    Private Sub __BuildControlTree(ByVal __ctrl As renvarel_salesopps_aspx)
        __ctrl.Title = "Sales Opportunities Data Management Center"
        __ctrl.MasterPageFile = "~/Results.master"
        Me.InitializeCulture()
        Me.AddContentTemplate("head", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControlContent1)))
        Me.AddContentTemplate("ContentPlaceHolder1", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControlContent2)))
        Dim parser As IParserAccessor = __ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf))
        parser.AddParsedSubObject(New LiteralControl(vbCrLf))
    End Sub

    <DebuggerNonUserCode()>
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        Me.SetStringResourcePointer(__stringResource, 0)
        Me.__BuildControlTree(Me)
        Me.AddWrappedFileDependencies(__fileDependencies)
        Me.Request.ValidateInput()
    End Sub

    <DebuggerNonUserCode()>
    Public Overrides Function GetTypeHashCode() As Integer
        Return -1096846473
    End Function

    <DebuggerNonUserCode()>
    Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
        MyBase.ProcessRequest(context)
    End Sub
End Class
End Namespace
