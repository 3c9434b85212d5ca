Option Strict On
Option Explicit On

Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports Telerik.Web.UI

Namespace ASP
    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class renvarel_expenses_aspx
        Inherits Global.RENVAREL_Expenses

        Private Shared __initialized As Boolean
        Private Shared __stringResource As Object
        Private Shared __fileDependencies As Object
        Private Shared __PageInspector_SetTraceDataMethod As System.Reflection.MethodInfo = __PageInspector_LoadHelper("SetTraceData")
        Private Shared __PageInspector_BeginRenderTracingMethod As System.Reflection.MethodInfo = __PageInspector_LoadHelper("BeginRenderTracing")
        Private Shared __PageInspector_EndRenderTracingMethod As System.Reflection.MethodInfo = __PageInspector_LoadHelper("EndRenderTracing")

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Sub New()
            MyBase.New()
            Me.AppRelativeVirtualPath = "~/RENVAREL_Expenses.aspx"
            If Not __initialized Then
                __stringResource = Nothing
                Dim dependencies As String() = New String() {"~/RENVAREL_Expenses.aspx", "~/Results.master", "~/Results.master.vb", "~/RENVAREL_Expenses.aspx.vb"}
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
        Private Function __BuildControl__control2() As LiteralControl
            Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf)
            __ctrl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 347, 2, True})
            Return __ctrl
        End Function

        Private Shared Function __PageInspector_LoadHelper(ByVal helperName As String) As System.Reflection.MethodInfo
            Dim helperType As System.Type = System.Type.GetType("Microsoft.VisualStudio.Web.PageInspector.Runtime.WebForms.TraceHelpers, Microsoft.VisualStudio.Web.PageInspector.Tracing, Version=15.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", False, False)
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

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControlContent1(ByVal __ctrl As Control)
            Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
            __parser.AddParsedSubObject(Me.__BuildControl__control2())
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control3() As LiteralControl
            Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf & "    ")
            __ctrl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 450, 6, True})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlRadCodeBlock1() As RadCodeBlock
            Dim __ctrl As RadCodeBlock = New RadCodeBlock()
            Me.RadCodeBlock1 = __ctrl
            __ctrl.TemplateControl = Me
            __ctrl.ID = "RadCodeBlock1"
            __ctrl.SetRenderMethodDelegate(New RenderMethod(AddressOf Me.__RenderRadCodeBlock1))
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 456, 2552, False})
            Return __ctrl
        End Function

        Private Sub __RenderRadCodeBlock1(ByVal __w As HtmlTextWriter, ByVal parameterContainer As Control)
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_Expenses.aspx", 512, 164, True})
            __w.Write(vbCrLf & vbCrLf & "        <script type=""text/javascript"">" & vbCrLf & vbCrLf &
                "            var tableView = null;" & vbCrLf &
                "            function pageLoad(sender, args) {" & vbCrLf &
                "                tableView = $find(""")
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_Expenses.aspx", 676, 24, False})
            __w.Write(Me.RadGrid1.ClientID)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_Expenses.aspx", 700, 519, True})
            Me.WriteUTF8ResourceString(__w, 4407, 519, True)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_Expenses.aspx", 1219, 24, False})
            __w.Write(Me.RadGrid1.UniqueID)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_Expenses.aspx", 1243, 172, True})
            __w.Write(""", ""RowDblClicked:"" + args.getDataKeyValue(""ExpenseID""));" & vbCrLf &
                "            }" & vbCrLf & vbCrLf &
                "            function CloseSearchPanes(sender, args) {" & vbCrLf &
                "                var slidingZone = $find(""")
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_Expenses.aspx", 1415, 31, False})
            __w.Write(Me.RadSlidingZone1.ClientID)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_Expenses.aspx", 1446, 378, True})
            Me.WriteUTF8ResourceString(__w, 4926, 378, True)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_Expenses.aspx", 1824, 28, False})
            __w.Write(Me.RadSplitter1.ClientID)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_Expenses.aspx", 1852, 46, True})
            __w.Write(""");" & vbCrLf & "                var slidingZone = $find(""")
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_Expenses.aspx", 1898, 31, False})
            __w.Write(Me.RadSlidingZone1.ClientID)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_Expenses.aspx", 1929, 39, True})
            __w.Write(""");" & vbCrLf & "                var pane = $find(""")
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_Expenses.aspx", 1968, 24, False})
            __w.Write(Me.RadPane2.ClientID)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_Expenses.aspx", 1992, 39, True})
            __w.Write(""");" & vbCrLf & "                var grid = $find(""")
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_Expenses.aspx", 2031, 24, False})
            __w.Write(Me.RadGrid1.ClientID)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_Expenses.aspx", 2055, 813, True})
            Me.WriteUTF8ResourceString(__w, 5304, 813, True)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_Expenses.aspx", 2868, 31, False})
            __w.Write(Me.RadAjaxManager1.ClientID)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RENVAREL_Expenses.aspx", 2899, 86, True})
            __w.Write("').set_enableAJAX(false);" & vbCrLf &
                "                }" & vbCrLf &
                "            }" & vbCrLf &
                "        </script>" & vbCrLf & vbCrLf & "    ")
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control4() As LiteralControl
            Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf & "    ")
            __ctrl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 3008, 6, True})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control6() As PersistenceSetting
            Dim __ctrl As PersistenceSetting = New PersistenceSetting()
            __ctrl.ControlID = "RadGrid1"
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control5(ByVal __ctrl As Telerik.Web.UI.PersistenceFramework.PersistenceSettingsCollection)
            __ctrl.Add(Me.__BuildControl__control6())
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlRadPersistenceManager1() As RadPersistenceManager
            Dim __ctrl As RadPersistenceManager = New RadPersistenceManager()
            Me.RadPersistenceManager1 = __ctrl
            __ctrl.TemplateControl = Me
            __ctrl.ID = "RadPersistenceManager1"
            Me.__BuildControl__control5(__ctrl.PersistenceSettings)
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 3014, 240, False})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control7() As LiteralControl
            Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf & "    ")
            __ctrl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 3254, 6, True})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control11() As AjaxUpdatedControl
            Dim __ctrl As AjaxUpdatedControl = New AjaxUpdatedControl()
            __ctrl.ControlID = "RadSplitter1"
            __ctrl.LoadingPanelID = "RadAjaxLoadingPane1"
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control10(ByVal __ctrl As AjaxUpdatedControlsCollection)
            __ctrl.Add(Me.__BuildControl__control11())
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control9() As AjaxSetting
            Dim __ctrl As AjaxSetting = New AjaxSetting()
            __ctrl.AjaxControlID = "RadSplitter1"
            Me.__BuildControl__control10(__ctrl.UpdatedControls)
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control8(ByVal __ctrl As AjaxSettingsCollection)
            __ctrl.Add(Me.__BuildControl__control9())
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlRadAjaxManager1() As RadAjaxManager
            Dim __ctrl As RadAjaxManager = New RadAjaxManager()
            Me.RadAjaxManager1 = __ctrl
            __ctrl.TemplateControl = Me
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "RadAjaxManager1"
            __ctrl.ClientEvents.OnRequestStart = "onRequestStart"
            Me.__BuildControl__control8(__ctrl.AjaxSettings)
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 3260, 470, False})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control12() As LiteralControl
            Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf & "    ")
            __ctrl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 3730, 6, True})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control13() As LiteralControl
            Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf & "    ")
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 3805, 6, True})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlRadAjaxLoadingPane1() As RadAjaxLoadingPanel
            Dim __ctrl As RadAjaxLoadingPanel = New RadAjaxLoadingPanel()
            Me.RadAjaxLoadingPane1 = __ctrl
            __ctrl.TemplateControl = Me
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "RadAjaxLoadingPane1"
            Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
            __parser.AddParsedSubObject(Me.__BuildControl__control13())
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 3736, 105, False})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control14() As LiteralControl
            Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf &
                "    <div id=""Div1"">" & vbCrLf &
                "        <br />" & vbCrLf &
                "        <div style=""left: 35px; position: absolute"">" & vbCrLf &
                "            <table cellspacing=""2"" cellpadding=""1"" border=""0"">" & vbCrLf &
                "                <tr>" & vbCrLf &
                "                    <td>" & vbCrLf &
                "                        <b>Expense Data Management Center</b>" & vbCrLf &
                "                    </td>" & vbCrLf &
                "                </tr>" & vbCrLf &
                "                <tr>" & vbCrLf &
                "                </tr>" & vbCrLf &
                "            </table>" & vbCrLf &
                "        </div>" & vbCrLf &
                "        <br />" & vbCrLf &
                "        ")
            __ctrl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 3841, 425, True})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlLabel2() As Label
            Dim __ctrl As Label = New Label()
            Me.Label2 = __ctrl
            __ctrl.TemplateControl = Me
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "Label2"
            __ctrl.CssClass = "ValroRixText"
            __ctrl.Font.Bold = True
            __ctrl.ForeColor = System.Drawing.Color.Red
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 4266, 104, False})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control15() As LiteralControl
            Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf & "        <br />" & vbCrLf & "        ")
            __ctrl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 4370, 26, True})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control16() As LiteralControl
            Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf & "            ")
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 4492, 14, True})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control17() As LiteralControl
            Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf & "                ")
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 4565, 18, True})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control18() As LiteralControl
            Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf & "                    ")
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 4662, 22, True})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control19() As LiteralControl
            Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf & "                        ")
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 4807, 26, True})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control20() As LiteralControl
            Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf &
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
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 4879, 637, True})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control21() As LiteralControl
            Dim __ctrl As LiteralControl = New LiteralControl("Errors will appear here")
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 5671, 23, True})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControllblErrors() As Label
            Dim __ctrl As Label = New Label()
            Me.lblErrors = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "lblErrors"
            __ctrl.Font.Bold = True
            __ctrl.ForeColor = System.Drawing.Color.Red
            __ctrl.Font.Size = FontUnit.Smaller
            __ctrl.Visible = False
            Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
            __parser.AddParsedSubObject(Me.__BuildControl__control21())
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 5516, 190, False})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control22() As LiteralControl
            Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf &
                "                                    </td>" & vbCrLf &
                "                                </tr>" & vbCrLf &
                "                                <tr>" & vbCrLf &
                "                                    <td nowrap=""nowrap"" class=""ValroRixText"" align=""right"">" & vbCrLf &
                "                                        Expense Date after" & vbCrLf &
                "                                    </td>" & vbCrLf &
                "                                    <td nowrap=""nowrap"" class=""ValroRixText"">" & vbCrLf &
                "                                        ")
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 5706, 431, True})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControldpDateStart() As RadDatePicker
            Dim __ctrl As RadDatePicker = New RadDatePicker()
            Me.dpDateStart = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "dpDateStart"
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 6137, 57, False})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control23() As LiteralControl
            Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf &
                "                                    </td>" & vbCrLf &
                "                                </tr>" & vbCrLf &
                "                                <tr>" & vbCrLf &
                "                                    <td nowrap=""nowrap"" class=""ValroRixText"" align=""right"">" & vbCrLf &
                "                                        and before" & vbCrLf &
                "                                    </td>" & vbCrLf &
                "                                    <td>" & vbCrLf &
                "                                        ")
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 6194, 389, True})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControldpDateEnd() As RadDatePicker
            Dim __ctrl As RadDatePicker = New RadDatePicker()
            Me.dpDateEnd = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "dpDateEnd"
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 6583, 55, False})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control24() As LiteralControl
            Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf &
                "                                    </td>" & vbCrLf &
                "                                </tr>" & vbCrLf &
                "                                <tr>" & vbCrLf &
                "                                    <td class=""ValroRixText"" align=""right"">" & vbCrLf &
                "                                        Paid To Name" & vbCrLf &
                "                                    </td>" & vbCrLf &
                "                                    <td nowrap=""nowrap"">" & vbCrLf &
                "                                        ")
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 6638, 391, True})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControltxtDispName() As TextBox
            Dim __ctrl As TextBox = New TextBox()
            Me.txtDispName = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "txtDispName"
            __ctrl.Width = New Unit(200.0R, UnitType.Pixel)
            __ctrl.MaxLength = 30
            __ctrl.CssClass = "ValroRixTextBox"
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 7029, 110, False})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control25() As LiteralControl
            Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf &
                "                                        &nbsp;" & vbCrLf &
                "                                        ")
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 7139, 90, True})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlchkDispNameSoundex() As CheckBox
            Dim __ctrl As CheckBox = New CheckBox()
            Me.chkDispNameSoundex = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "chkDispNameSoundex"
            __ctrl.Text = "Phonetic"
            __ctrl.CssClass = "ValroRixText"
            __ctrl.Visible = True
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 7229, 165, False})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control26() As LiteralControl
            Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf &
                "                                    </td>" & vbCrLf &
                "                                </tr>" & vbCrLf &
                "                                <tr>" & vbCrLf &
                "                                    <td class=""ValroRixText"" align=""right"">" & vbCrLf &
                "                                        Expense By" & vbCrLf &
                "                                    </td>" & vbCrLf &
                "                                    <td>" & vbCrLf &
                "                                        ")
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 7394, 373, True})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlddlExpenseBy() As DropDownList
            Dim __ctrl As DropDownList = New DropDownList()
            Me.ddlExpenseBy = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "ddlExpenseBy"
            __ctrl.CssClass = "ValroRixTextBox"
            __ctrl.Width = New Unit(210.0R, UnitType.Pixel)
            __ctrl.DataSourceID = "SqlExpenseBy"
            __ctrl.DataTextField = "FullName"
            __ctrl.DataValueField = "UserID"
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 7767, 272, False})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control27() As LiteralControl
            Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf &
                "                                    </td>" & vbCrLf &
                "                                </tr>" & vbCrLf &
                "                                <tr>" & vbCrLf &
                "                                    <td>" & vbCrLf &
                "                                    </td>" & vbCrLf &
                "                                </tr>" & vbCrLf &
                "                                <tr>" & vbCrLf &
                "                                    <td align=""right"">" & vbCrLf &
                "                                        ")
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 8039, 380, True})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlcmdSearchBasic() As Button
            Dim __ctrl As Button = New Button()
            Me.cmdSearchBasic = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "cmdSearchBasic"
            __ctrl.CssClass = "ValroRixText"
            __ctrl.Text = "Apply"
            __ctrl.ToolTip = "Apply Standard Search Filter"
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 8419, 167, False})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control28() As LiteralControl
            Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf &
                "                                    </td>" & vbCrLf &
                "                                    <td>" & vbCrLf &
                "                                        ")
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 8586, 127, True})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlcmdResetBasic() As Button
            Dim __ctrl As Button = New Button()
            Me.cmdResetBasic = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "cmdResetBasic"
            __ctrl.CssClass = "ValroRixText"
            __ctrl.Text = "Clear Search Options"
            __ctrl.ToolTip = "Reset Standard Search Parameters"
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 8713, 185, False})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control29() As LiteralControl
            Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf &
                "                                    </td>" & vbCrLf &
                "                                </tr>" & vbCrLf &
                "                            </table>" & vbCrLf &
                "                        ")
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 8898, 146, True})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlpnlBasicSearch() As Panel
            Dim __ctrl As Panel = New Panel()
            Me.pnlBasicSearch = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "pnlBasicSearch"
            Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
            __parser.AddParsedSubObject(Me.__BuildControl__control20())
            __parser.AddParsedSubObject(Me.__BuildControllblErrors())
            __parser.AddParsedSubObject(Me.__BuildControl__control22())
            __parser.AddParsedSubObject(Me.__BuildControldpDateStart())
            __parser.AddParsedSubObject(Me.__BuildControl__control23())
            __parser.AddParsedSubObject(Me.__BuildControldpDateEnd())
            __parser.AddParsedSubObject(Me.__BuildControl__control24())
            __parser.AddParsedSubObject(Me.__BuildControltxtDispName())
            __parser.AddParsedSubObject(Me.__BuildControl__control25())
            __parser.AddParsedSubObject(Me.__BuildControlchkDispNameSoundex())
            __parser.AddParsedSubObject(Me.__BuildControl__control26())
            __parser.AddParsedSubObject(Me.__BuildControlddlExpenseBy())
            __parser.AddParsedSubObject(Me.__BuildControl__control27())
            __parser.AddParsedSubObject(Me.__BuildControlcmdSearchBasic())
            __parser.AddParsedSubObject(Me.__BuildControl__control28())
            __parser.AddParsedSubObject(Me.__BuildControlcmdResetBasic())
            __parser.AddParsedSubObject(Me.__BuildControl__control29())
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 4833, 4223, False})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control30() As LiteralControl
            Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf & "                    ")
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 9056, 22, True})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlRadSlidingPane1() As RadSlidingPane
            Dim __ctrl As RadSlidingPane = New RadSlidingPane()
            Me.RadSlidingPane1 = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "RadSlidingPane1"
            __ctrl.Title = "Standard Search"
            __ctrl.Width = New Unit(400.0R, UnitType.Pixel)
            Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
            __parser.AddParsedSubObject(Me.__BuildControl__control19())
            __parser.AddParsedSubObject(Me.__BuildControlpnlBasicSearch())
            __parser.AddParsedSubObject(Me.__BuildControl__control30())
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 4684, 4419, False})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control31() As LiteralControl
            Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf & "                    ")
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 9103, 22, True})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control32() As LiteralControl
            Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf & "                        ")
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 9248, 26, True})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control33() As LiteralControl
            Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf &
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
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 9320, 652, True})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlddlNamedSearch() As DropDownList
            Dim __ctrl As DropDownList = New DropDownList()
            Me.ddlNamedSearch = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "ddlNamedSearch"
            __ctrl.CssClass = "ValroRixTextBox"
            __ctrl.DataTextField = "QueryID"
            __ctrl.DataValueField = "RowID"
            __ctrl.DataSourceID = "SqlNamedSearch"
            __ctrl.Width = New Unit(100.0R, UnitType.Percentage)
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 9972, 273, False})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control34() As LiteralControl
            Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf &
                "                                    </td>" & vbCrLf &
                "                                </tr>" & vbCrLf &
                "                                <tr>" & vbCrLf &
                "                                    <td>" & vbCrLf &
                "                                    </td>" & vbCrLf &
                "                                    <td nowrap=""nowrap"">" & vbCrLf &
                "                                        ")
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 10245, 305, True})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlcmdSearchNamed() As Button
            Dim __ctrl As Button = New Button()
            Me.cmdSearchNamed = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "cmdSearchNamed"
            __ctrl.Text = "Apply"
            __ctrl.CssClass = "ValroRixEditButton"
            __ctrl.ToolTip = "Apply Named Search"
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 10550, 163, False})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control35() As LiteralControl
            Dim __ctrl As LiteralControl = New LiteralControl("&nbsp;&nbsp;" & vbCrLf &
                "                                    </td>" & vbCrLf &
                "                                </tr>" & vbCrLf &
                "                            </table>" & vbCrLf &
                "                            ")
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 10713, 162, True})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlSqlExpenseBy() As SqlDataSource
            Dim __ctrl As SqlDataSource = New SqlDataSource()
            Me.SqlExpenseBy = __ctrl
            __ctrl.ID = "SqlExpenseBy"
            __ctrl.SelectCommand = "SELECT '' as UserID, '' as FullName, 'Y' as IncludeInLookupList UNION SELECT UserID, FullName,IncludeInLookupList FROM SecUsers WHERE (IncludeInLookupList = 'Y') ORDER By UserID"
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 10875, 296, False})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control36() As LiteralControl
            Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf & "                            ")
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 11171, 30, True})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlSqlNamedSearch() As SqlDataSource
            Dim __ctrl As SqlDataSource = New SqlDataSource()
            Me.SqlNamedSearch = __ctrl
            __ctrl.ID = "SqlNamedSearch"
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 11201, 74, False})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control37() As LiteralControl
            Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf & "                        ")
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 11275, 26, True})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlpnlNamedSearch() As Panel
            Dim __ctrl As Panel = New Panel()
            Me.pnlNamedSearch = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "pnlNamedSearch"
            Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
            __parser.AddParsedSubObject(Me.__BuildControl__control33())
            __parser.AddParsedSubObject(Me.__BuildControlddlNamedSearch())
            __parser.AddParsedSubObject(Me.__BuildControl__control34())
            __parser.AddParsedSubObject(Me.__BuildControlcmdSearchNamed())
            __parser.AddParsedSubObject(Me.__BuildControl__control35())
            __parser.AddParsedSubObject(Me.__BuildControlSqlExpenseBy())
            __parser.AddParsedSubObject(Me.__BuildControl__control36())
            __parser.AddParsedSubObject(Me.__BuildControlSqlNamedSearch())
            __parser.AddParsedSubObject(Me.__BuildControl__control37())
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 9274, 2039, False})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control38() As LiteralControl
            Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf & "                    ")
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 11313, 22, True})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlRadSlidingPane2() As RadSlidingPane
            Dim __ctrl As RadSlidingPane = New RadSlidingPane()
            Me.RadSlidingPane2 = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "RadSlidingPane2"
            __ctrl.Title = "Advanced Search"
            __ctrl.Width = New Unit(400.0R, UnitType.Pixel)
            Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
            __parser.AddParsedSubObject(Me.__BuildControl__control32())
            __parser.AddParsedSubObject(Me.__BuildControlpnlNamedSearch())
            __parser.AddParsedSubObject(Me.__BuildControl__control38())
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 9125, 2235, False})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control39() As LiteralControl
            Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf & "                ")
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 11360, 18, True})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlRadSlidingZone1() As RadSlidingZone
            Dim __ctrl As RadSlidingZone = New RadSlidingZone()
            Me.RadSlidingZone1 = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "RadSlidingZone1"
            __ctrl.ClickToOpen = True
            Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
            __parser.AddParsedSubObject(Me.__BuildControl__control18())
            __parser.AddParsedSubObject(Me.__BuildControlRadSlidingPane1())
            __parser.AddParsedSubObject(Me.__BuildControl__control31())
            __parser.AddParsedSubObject(Me.__BuildControlRadSlidingPane2())
            __parser.AddParsedSubObject(Me.__BuildControl__control39())
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 4583, 6820, False})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control40() As LiteralControl
            Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf & "            ")
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 11403, 14, True})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlRadPane1() As RadPane
            Dim __ctrl As RadPane = New RadPane()
            Me.RadPane1 = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "RadPane1"
            __ctrl.Width = New Unit(25.0R, UnitType.Pixel)
            Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
            __parser.AddParsedSubObject(Me.__BuildControl__control17())
            __parser.AddParsedSubObject(Me.__BuildControlRadSlidingZone1())
            __parser.AddParsedSubObject(Me.__BuildControl__control40())
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 4506, 6929, False})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control41() As LiteralControl
            Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf & "            ")
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 11435, 14, True})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control42() As LiteralControl
            Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf & "                ")
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 11512, 18, True})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control43(ByVal __ctrl As GridGroupingSettings)
            __ctrl.CaseSensitive = False
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control46() As LiteralControl
            Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf &
                "                            <div style=""padding: 5px;"">" & vbCrLf &
                "                                ")
            __ctrl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 12263, 91, True})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control48(ByVal __ctrl As RadButtonIcon)
            __ctrl.PrimaryIconUrl = "~/IMAGES/RENVAREL/document_add_16x16.png"
            __ctrl.PrimaryIconHeight = New Unit(25.0R, UnitType.Pixel)
            __ctrl.PrimaryIconWidth = New Unit(25.0R, UnitType.Pixel)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control47() As RadButton
            Dim __ctrl As RadButton = New RadButton()
            __ctrl.TemplateControl = Me
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "cmdNew"
            __ctrl.CommandName = "New"
            __ctrl.Text = "Add a New Expense"
            __ctrl.ToolTip = "Add a New Expense"
            Me.__BuildControl__control48(__ctrl.Icon)
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 12354, 356, False})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control49() As LiteralControl
            Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf &
                "                                &nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;" & vbCrLf &
                "                                ")
            __ctrl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 12710, 116, True})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control51(ByVal __ctrl As RadButtonIcon)
            __ctrl.PrimaryIconUrl = "~/IMAGES/RENVAREL/export_excel_16x16.png"
            __ctrl.PrimaryIconHeight = New Unit(25.0R, UnitType.Pixel)
            __ctrl.PrimaryIconWidth = New Unit(25.0R, UnitType.Pixel)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control50() As RadButton
            Dim __ctrl As RadButton = New RadButton()
            __ctrl.TemplateControl = Me
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "cmdExportExcel"
            __ctrl.CommandName = "ExportExcel"
            __ctrl.Text = "Export to Excel"
            __ctrl.ToolTip = "Export to Excel"
            Me.__BuildControl__control51(__ctrl.Icon)
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 12826, 368, False})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control52() As LiteralControl
            Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf &
                "                                &nbsp;&nbsp;&nbsp;&nbsp;" & vbCrLf &
                "                                ")
            __ctrl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 13194, 92, True})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control54(ByVal __ctrl As RadButtonIcon)
            __ctrl.PrimaryIconUrl = "~/IMAGES/RENVAREL/export_acrobat_16x16.png"
            __ctrl.PrimaryIconHeight = New Unit(25.0R, UnitType.Pixel)
            __ctrl.PrimaryIconWidth = New Unit(25.0R, UnitType.Pixel)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control53() As RadButton
            Dim __ctrl As RadButton = New RadButton()
            __ctrl.TemplateControl = Me
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "cmdExportPDF"
            __ctrl.CommandName = "ExportPDF"
            __ctrl.Text = "Export to PDF"
            __ctrl.ToolTip = "Export to PDF"
            Me.__BuildControl__control54(__ctrl.Icon)
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 13286, 362, False})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control55() As LiteralControl
            Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf &
                "                                &nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;" & vbCrLf &
                "                                ")
            __ctrl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 13648, 116, True})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control57(ByVal __ctrl As RadButtonIcon)
            __ctrl.PrimaryIconUrl = "~/IMAGES/RENVAREL/save_workspace_16x16.png"
            __ctrl.PrimaryIconHeight = New Unit(25.0R, UnitType.Pixel)
            __ctrl.PrimaryIconWidth = New Unit(25.0R, UnitType.Pixel)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control56() As RadButton
            Dim __ctrl As RadButton = New RadButton()
            __ctrl.TemplateControl = Me
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "cmdSaveSettings"
            __ctrl.CommandName = "SaveSettings"
            __ctrl.Text = "Save Grid Settings"
            __ctrl.ToolTip = "Save Grid Settings"
            Me.__BuildControl__control57(__ctrl.Icon)
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 13764, 378, False})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control58() As LiteralControl
            Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf &
                "                                &nbsp;&nbsp;&nbsp;&nbsp;" & vbCrLf &
                "                                ")
            __ctrl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 14142, 92, True})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control60(ByVal __ctrl As RadButtonIcon)
            __ctrl.PrimaryIconUrl = "~/IMAGES/RENVAREL/clear_16x16.png"
            __ctrl.PrimaryIconHeight = New Unit(25.0R, UnitType.Pixel)
            __ctrl.PrimaryIconWidth = New Unit(25.0R, UnitType.Pixel)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control59() As RadButton
            Dim __ctrl As RadButton = New RadButton()
            __ctrl.TemplateControl = Me
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "cmdClearSettings"
            __ctrl.CommandName = "ClearSettings"
            __ctrl.Text = "Clear Grid Settings"
            __ctrl.ToolTip = "Clear Grid Settings"
            Me.__BuildControl__control60(__ctrl.Icon)
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 14234, 373, False})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control61() As LiteralControl
            Dim __ctrl As LiteralControl = New LiteralControl("&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;" & vbCrLf &
                "                                ")
            __ctrl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 14607, 82, True})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control66() As RadToolBarButton
            Dim __ctrl As RadToolBarButton = New RadToolBarButton()
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.Text = "Attach & View BelnoRen Docs"
            __ctrl.ImageUrl = "~/IMAGES/RENVAREL/folder_open_16x16.png"
            __ctrl.CommandName = "SV_Docs"
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 15133, 159, False})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control67() As RadToolBarButton
            Dim __ctrl As RadToolBarButton = New RadToolBarButton()
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.Text = "Enter & View BelnoRen Notes"
            __ctrl.ImageUrl = "~/IMAGES/RENVAREL/notepad_16x16.png"
            __ctrl.CommandName = "SV_Notes"
            __ctrl.Visible = False
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 15342, 171, False})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control65(ByVal __ctrl As RadToolBarButtonCollection)
            __ctrl.Add(Me.__BuildControl__control66())
            __ctrl.Add(Me.__BuildControl__control67())
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control64() As RadToolBarDropDown
            Dim __ctrl As RadToolBarDropDown = New RadToolBarDropDown()
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.Text = "BelnoRen"
            __ctrl.ForeColor = System.Drawing.Color.Green
            __ctrl.ImageUrl = "~/IMAGES/RENVAREL/BelnoRen_Icon_16x16.png"
            Me.__BuildControl__control65(__ctrl.Buttons)
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 14912, 728, False})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control63(ByVal __ctrl As RadToolBarItemCollection)
            __ctrl.Add(Me.__BuildControl__control64())
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control62() As RadToolBar
            Dim __ctrl As RadToolBar = New RadToolBar()
            __ctrl.TemplateControl = Me
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "rtbSV"
            __ctrl.AutoPostBack = True
            __ctrl.Visible = True
            __ctrl.OnClientButtonClicking = "onToolBarClientButtonClicking"
            Me.__BuildControl__control63(__ctrl.Items)
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 14689, 1052, False})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control68() As LiteralControl
            Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf &
                "                            </div>" & vbCrLf &
                "                        ")
            __ctrl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 15741, 62, True})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control45(ByVal __ctrl As Control)
            Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
            __parser.AddParsedSubObject(Me.__BuildControl__control46())
            __parser.AddParsedSubObject(Me.__BuildControl__control47())
            __parser.AddParsedSubObject(Me.__BuildControl__control49())
            __parser.AddParsedSubObject(Me.__BuildControl__control50())
            __parser.AddParsedSubObject(Me.__BuildControl__control52())
            __parser.AddParsedSubObject(Me.__BuildControl__control53())
            __parser.AddParsedSubObject(Me.__BuildControl__control55())
            __parser.AddParsedSubObject(Me.__BuildControl__control56())
            __parser.AddParsedSubObject(Me.__BuildControl__control58())
            __parser.AddParsedSubObject(Me.__BuildControl__control59())
            __parser.AddParsedSubObject(Me.__BuildControl__control61())
            __parser.AddParsedSubObject(Me.__BuildControl__control62())
            __parser.AddParsedSubObject(Me.__BuildControl__control68())
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control70() As LiteralControl
            Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf & "                            ")
            __ctrl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 16276, 30, True})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control72() As LiteralControl
            Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf &
                "                                <div style=""margin: 0px; padding: 0px; float: left; margin-right: 100px; white-space: nowrap;"">" & vbCrLf &
                "                                    <span style=""margin-right: 3px;"">Page size:</span>" & vbCrLf &
                "                                    ")
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 16388, 255, True})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control73() As RadComboBox
            Dim __ctrl As RadComboBox = New RadComboBox()
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "RadComboBox1"
            CType(__ctrl, IAttributeAccessor).SetAttribute("Style", "margin-right: 20px;")
            __ctrl.Width = New Unit(40.0R, UnitType.Pixel)
            __ctrl.OnClientSelectedIndexChanged = "RadComboBox1_SelectedIndexChanged"
            AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control73
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 16643, 440, False})
            Return __ctrl
        End Function

        Public Sub __DataBinding__control73(ByVal sender As Object, ByVal e As System.EventArgs)
            Dim target As RadComboBox = DirectCast(sender, RadComboBox)
            Dim Container As GridItem = DirectCast(target.BindingContainer, GridItem)
            target.DataSource = New Object() {10, 15, 20, 25, 30, 35, 40, 45, 50}
            target.SelectedValue = System.Convert.ToString(DataBinder.Eval(Container, "Paging.PageSize"), System.Globalization.CultureInfo.CurrentCulture)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control74() As LiteralControl
            Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf &
                "                                </div>" & vbCrLf &
                "                                <div style=""margin: 0px; padding: 0px; float: left; margin-right: 100px; white-space: nowrap;"">" & vbCrLf &
                "                                    ")
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 17083, 207, True})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control75() As Button
            Dim __ctrl As Button = New Button()
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "Button1"
            __ctrl.OnClientClick = "ChangePage('first'); return false;"
            __ctrl.CommandName = "Page"
            __ctrl.CommandArgument = "First"
            __ctrl.Text = " "
            __ctrl.CssClass = "PagerButton FirstPage"
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 17290, 268, False})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control76() As LiteralControl
            Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf & "                                    ")
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 17558, 38, True})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control77() As Button
            Dim __ctrl As Button = New Button()
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "Button2"
            __ctrl.OnClientClick = "ChangePage('prev'); return false;"
            __ctrl.CommandName = "Page"
            __ctrl.CommandArgument = "Prev"
            __ctrl.Text = " "
            __ctrl.CssClass = "PagerButton PrevPage"
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 17596, 265, False})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control78() As LiteralControl
            Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf &
                "                                    <span style=""vertical-align: middle;"">Page:</span>" & vbCrLf &
                "                                    ")
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 17861, 126, True})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control80(ByVal __ctrl As InputClientEvents)
            __ctrl.OnValueChanged = "txtCurrentPage_ValueChanged"
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control81(ByVal __ctrl As NumberFormatSettings)
            __ctrl.DecimalDigits = 0
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control79() As RadNumericTextBox
            Dim __ctrl As RadNumericTextBox = New RadNumericTextBox()
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "txtCurrentPage"
            __ctrl.Width = New Unit(30.0R, UnitType.Pixel)
            __ctrl.EnabledStyle.HorizontalAlign = HorizontalAlign.Center
            Me.__BuildControl__control80(__ctrl.ClientEvents)
            Me.__BuildControl__control81(__ctrl.NumberFormat)
            AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control79
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 17987, 512, False})
            Return __ctrl
        End Function

        Public Sub __DataBinding__control79(ByVal sender As Object, ByVal e As System.EventArgs)
            Dim target As RadNumericTextBox = DirectCast(sender, RadNumericTextBox)
            Dim Container As GridItem = DirectCast(target.BindingContainer, GridItem)
            target.Value = CInt(DataBinder.Eval(Container, "Paging.CurrentPageIndex")) + 1
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control82() As DataBoundLiteralControl
            Dim __ctrl As DataBoundLiteralControl = New DataBoundLiteralControl(2, 1)
            __ctrl.SetStaticString(0, vbCrLf &
                "                                    <span style=""vertical-align: middle;"">of" & vbCrLf &
                "                                        ")
            __ctrl.SetStaticString(1, vbCrLf &
                "                                    </span>" & vbCrLf &
                "                                    ")
            AddHandler __ctrl.DataBinding, AddressOf Me.__DataBind__control82
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 18499, 172, False})
            Return __ctrl
        End Function

        Public Sub __DataBind__control82(ByVal sender As Object, ByVal e As System.EventArgs)
            Dim target As DataBoundLiteralControl = DirectCast(sender, DataBoundLiteralControl)
            Dim Container As GridItem = DirectCast(target.BindingContainer, GridItem)
            target.SetDataBoundString(0, System.Convert.ToString(DataBinder.Eval(Container, "Paging.PageCount"), System.Globalization.CultureInfo.CurrentCulture))
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control83() As Button
            Dim __ctrl As Button = New Button()
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "Button3"
            __ctrl.OnClientClick = "ChangePage('next'); return false;"
            __ctrl.CommandName = "Page"
            __ctrl.CommandArgument = "Next"
            __ctrl.Text = " "
            __ctrl.CssClass = "PagerButton NextPage"
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 18754, 265, False})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control84() As LiteralControl
            Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf & "                                    ")
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 19019, 38, True})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control85() As Button
            Dim __ctrl As Button = New Button()
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "Button4"
            __ctrl.OnClientClick = "ChangePage('last'); return false;"
            __ctrl.CommandName = "Page"
            __ctrl.CommandArgument = "Last"
            __ctrl.Text = " "
            __ctrl.CssClass = "PagerButton LastPage"
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 19057, 265, False})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control86() As DataBoundLiteralControl
            Dim __ctrl As DataBoundLiteralControl = New DataBoundLiteralControl(4, 3)
            __ctrl.SetStaticString(0, vbCrLf &
                "                                </div>" & vbCrLf &
                "                                <div style=""margin: 0px; float: left;"">" & vbCrLf &
                "                                    Item" & vbCrLf &
                "                                    ")
            __ctrl.SetStaticString(1, vbCrLf &
                "                                    to" & vbCrLf &
                "                                    ")
            __ctrl.SetStaticString(2, vbCrLf &
                "                                    of" & vbCrLf &
                "                                    ")
            __ctrl.SetStaticString(3, vbCrLf &
                "                                </div>" & vbCrLf &
                "                                ")
            AddHandler __ctrl.DataBinding, AddressOf Me.__DataBind__control86
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 19322, 558, False})
            Return __ctrl
        End Function

        Public Sub __DataBind__control86(ByVal sender As Object, ByVal e As System.EventArgs)
            Dim target As DataBoundLiteralControl = DirectCast(sender, DataBoundLiteralControl)
            Dim Container As GridItem = DirectCast(target.BindingContainer, GridItem)
            target.SetDataBoundString(0, System.Convert.ToString(CInt(DataBinder.Eval(Container, "Paging.FirstIndexInPage")) + 1, System.Globalization.CultureInfo.CurrentCulture))
            target.SetDataBoundString(1, System.Convert.ToString(CInt(DataBinder.Eval(Container, "Paging.LastIndexInPage")) + 1, System.Globalization.CultureInfo.CurrentCulture))
            target.SetDataBoundString(2, System.Convert.ToString(DataBinder.Eval(Container, "Paging.DataSourceCount"), System.Globalization.CultureInfo.CurrentCulture))
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control88() As LiteralControl
            Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf & "                                ")
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 20009, 34, True})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control87() As Panel
            Dim __ctrl As Panel = New Panel()
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "NumericPagerPlaceHolder"
            Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
            __parser.AddParsedSubObject(Me.__BuildControl__control88())
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 19954, 101, False})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control89() As LiteralControl
            Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf & "                            ")
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 20055, 30, True})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control71() As Panel
            Dim __ctrl As Panel = New Panel()
            __ctrl.TemplateControl = Me
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "PagerPanel"
            CType(__ctrl, IAttributeAccessor).SetAttribute("Style", "padding: 6px; line-height: 24px")
            Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
            __parser.AddParsedSubObject(Me.__BuildControl__control72())
            __parser.AddParsedSubObject(Me.__BuildControl__control73())
            __parser.AddParsedSubObject(Me.__BuildControl__control74())
            __parser.AddParsedSubObject(Me.__BuildControl__control75())
            __parser.AddParsedSubObject(Me.__BuildControl__control76())
            __parser.AddParsedSubObject(Me.__BuildControl__control77())
            __parser.AddParsedSubObject(Me.__BuildControl__control78())
            __parser.AddParsedSubObject(Me.__BuildControl__control79())
            __parser.AddParsedSubObject(Me.__BuildControl__control82())
            __parser.AddParsedSubObject(Me.__BuildControl__control83())
            __parser.AddParsedSubObject(Me.__BuildControl__control84())
            __parser.AddParsedSubObject(Me.__BuildControl__control85())
            __parser.AddParsedSubObject(Me.__BuildControl__control86())
            __parser.AddParsedSubObject(Me.__BuildControl__control87())
            __parser.AddParsedSubObject(Me.__BuildControl__control89())
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 16306, 3791, False})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control90() As LiteralControl
            Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf & "                        ")
            __ctrl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 20097, 26, True})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control69(ByVal __ctrl As Control)
            Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
            __parser.AddParsedSubObject(Me.__BuildControl__control70())
            __parser.AddParsedSubObject(Me.__BuildControl__control71())
            __parser.AddParsedSubObject(Me.__BuildControl__control90())
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control91() As GridRowIndicatorColumn
            Dim __ctrl As GridRowIndicatorColumn = New GridRowIndicatorColumn()
            __ctrl.FilterControlAltText = "Filter RowIndicator column"
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control92() As GridExpandColumn
            Dim __ctrl As GridExpandColumn = New GridExpandColumn()
            __ctrl.FilterControlAltText = "Filter ExpandColumn column"
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control93(ByVal __ctrl As GridPagerStyle)
            __ctrl.AlwaysVisible = True
            __ctrl.PageButtonCount = 10
            __ctrl.Mode = GridPagerMode.NumericPages
            __ctrl.Position = GridPagerPosition.Bottom
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control97() As LiteralControl
            Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf & "                                    ")
            __ctrl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 20444, 38, True})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control98() As ImageButton
            Dim __ctrl As ImageButton = New ImageButton()
            __ctrl.TemplateControl = Me
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ImageUrl = "~/IMAGES/openfile.gif"
            __ctrl.ID = "OpenColumn"
            __ctrl.CommandName = "OpenColumn"
            AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control98
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 20482, 203, False})
            Return __ctrl
        End Function

        Public Sub __DataBinding__control98(ByVal sender As Object, ByVal e As System.EventArgs)
            Dim target As ImageButton = DirectCast(sender, ImageButton)
            Dim Container As GridItem = DirectCast(target.BindingContainer, GridItem)
            target.CommandArgument = System.Convert.ToString(Me.Eval("ExpenseID").ToString(), System.Globalization.CultureInfo.CurrentCulture)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control99() As LiteralControl
            Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf & "                                ")
            __ctrl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 20685, 34, True})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control96(ByVal __ctrl As Control)
            Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
            __parser.AddParsedSubObject(Me.__BuildControl__control97())
            __parser.AddParsedSubObject(Me.__BuildControl__control98())
            __parser.AddParsedSubObject(Me.__BuildControl__control99())
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control95() As GridTemplateColumn
            Dim __ctrl As GridTemplateColumn = New GridTemplateColumn()
            __ctrl.ItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control96), Nothing)
            __ctrl.HeaderStyle.Width = New Unit(40.0R, UnitType.Pixel)
            __ctrl.Reorderable = False
            __ctrl.Resizable = False
            __ctrl.ShowSortIcon = False
            __ctrl.UniqueName = "opencolumn"
            __ctrl.AllowFiltering = False
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control101(ByVal __ctrl As TableItemStyle)
            __ctrl.Wrap = False
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control100() As GridBoundColumn
            Dim __ctrl As GridBoundColumn = New GridBoundColumn()
            __ctrl.DataField = "ExpenseID"
            __ctrl.FilterControlAltText = "Filter ExpenseID column"
            __ctrl.HeaderText = "ID"
            __ctrl.SortExpression = "ExpenseID"
            __ctrl.UniqueName = "ExpenseID"
            __ctrl.HeaderStyle.Width = New Unit(125.0R, UnitType.Pixel)
            Me.__BuildControl__control101(__ctrl.ItemStyle)
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control103(ByVal __ctrl As TableItemStyle)
            __ctrl.Wrap = False
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control102() As GridBoundColumn
            Dim __ctrl As GridBoundColumn = New GridBoundColumn()
            __ctrl.DataField = "ExpenseCategory"
            __ctrl.FilterControlAltText = "Filter ExpenseCategory column"
            __ctrl.HtmlEncode = True
            __ctrl.HeaderText = "Category"
            __ctrl.SortExpression = "ExpenseCategory"
            __ctrl.UniqueName = "ExpenseCategory"
            __ctrl.HeaderStyle.Width = New Unit(125.0R, UnitType.Pixel)
            Me.__BuildControl__control103(__ctrl.ItemStyle)
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control105(ByVal __ctrl As TableItemStyle)
            __ctrl.Wrap = False
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control104() As GridBoundColumn
            Dim __ctrl As GridBoundColumn = New GridBoundColumn()
            __ctrl.DataField = "ExpenseType"
            __ctrl.FilterControlAltText = "Filter ExpenseType column"
            __ctrl.HtmlEncode = True
            __ctrl.HeaderText = "Type"
            __ctrl.SortExpression = "ExpenseType"
            __ctrl.UniqueName = "ExpenseType"
            __ctrl.HeaderStyle.Width = New Unit(125.0R, UnitType.Pixel)
            Me.__BuildControl__control105(__ctrl.ItemStyle)
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control107(ByVal __ctrl As TableItemStyle)
            __ctrl.Wrap = False
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control106() As GridBoundColumn
            Dim __ctrl As GridBoundColumn = New GridBoundColumn()
            __ctrl.DataField = "ExpensePaidToID"
            __ctrl.FilterControlAltText = "Filter ExpensePaidToID column"
            __ctrl.HtmlEncode = True
            __ctrl.HeaderText = "Paid To ID"
            __ctrl.SortExpression = "ExpensePaidToID"
            __ctrl.UniqueName = "ExpensePaidToID"
            __ctrl.HeaderStyle.Width = New Unit(125.0R, UnitType.Pixel)
            Me.__BuildControl__control107(__ctrl.ItemStyle)
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control109(ByVal __ctrl As TableItemStyle)
            __ctrl.Wrap = False
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control108() As GridBoundColumn
            Dim __ctrl As GridBoundColumn = New GridBoundColumn()
            __ctrl.DataField = "ExpensePaidTo"
            __ctrl.FilterControlAltText = "Filter ExpensePaidTo column"
            __ctrl.HtmlEncode = True
            __ctrl.HeaderText = "Paid To"
            __ctrl.SortExpression = "ExpensePaidTo"
            __ctrl.UniqueName = "ExpensePaidTo"
            __ctrl.HeaderStyle.Width = New Unit(300.0R, UnitType.Pixel)
            Me.__BuildControl__control109(__ctrl.ItemStyle)
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control111(ByVal __ctrl As TableItemStyle)
            __ctrl.Wrap = False
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control110() As GridBoundColumn
            Dim __ctrl As GridBoundColumn = New GridBoundColumn()
            __ctrl.DataField = "ExpenseDate"
            __ctrl.FilterControlAltText = "Filter ExpenseDate column"
            __ctrl.HeaderText = "Date"
            __ctrl.SortExpression = "ExpenseDate"
            __ctrl.UniqueName = "ExpenseDate"
            __ctrl.DataFormatString = "{0:d}"
            __ctrl.HeaderStyle.Width = New Unit(125.0R, UnitType.Pixel)
            Me.__BuildControl__control111(__ctrl.ItemStyle)
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control113(ByVal __ctrl As TableItemStyle)
            __ctrl.Wrap = False
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control112() As GridBoundColumn
            Dim __ctrl As GridBoundColumn = New GridBoundColumn()
            __ctrl.DataField = "ExpenseAmount"
            __ctrl.FilterControlAltText = "Filter ExpenseAmount column"
            __ctrl.HeaderText = "Amount"
            __ctrl.SortExpression = "ExpenseAmount"
            __ctrl.UniqueName = "ExpenseAmount"
            __ctrl.HeaderStyle.Width = New Unit(125.0R, UnitType.Pixel)
            __ctrl.DataFormatString = "{0:c}"
            Me.__BuildControl__control113(__ctrl.ItemStyle)
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control115(ByVal __ctrl As TableItemStyle)
            __ctrl.Wrap = False
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control114() As GridBoundColumn
            Dim __ctrl As GridBoundColumn = New GridBoundColumn()
            __ctrl.DataField = "ExpensePaymentType"
            __ctrl.FilterControlAltText = "Filter ExpensePaymentType column"
            __ctrl.HtmlEncode = True
            __ctrl.HeaderText = "Method"
            __ctrl.SortExpression = "ExpensePaymentType"
            __ctrl.UniqueName = "ExpensePaymentType"
            __ctrl.HeaderStyle.Width = New Unit(125.0R, UnitType.Pixel)
            Me.__BuildControl__control115(__ctrl.ItemStyle)
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control117(ByVal __ctrl As TableItemStyle)
            __ctrl.Wrap = False
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control116() As GridBoundColumn
            Dim __ctrl As GridBoundColumn = New GridBoundColumn()
            __ctrl.DataField = "ExpensePaymentReference"
            __ctrl.FilterControlAltText = "Filter ExpensePaymentReference column"
            __ctrl.HtmlEncode = True
            __ctrl.HeaderText = "Ref #"
            __ctrl.SortExpression = "ExpensePaymentReference"
            __ctrl.UniqueName = "ExpensePaymentReference"
            __ctrl.HeaderStyle.Width = New Unit(125.0R, UnitType.Pixel)
            Me.__BuildControl__control117(__ctrl.ItemStyle)
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control119(ByVal __ctrl As TableItemStyle)
            __ctrl.Wrap = False
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control118() As GridBoundColumn
            Dim __ctrl As GridBoundColumn = New GridBoundColumn()
            __ctrl.DataField = "ExpenseDescription"
            __ctrl.FilterControlAltText = "Filter ExpenseDescription column"
            __ctrl.HtmlEncode = True
            __ctrl.HeaderText = "Description"
            __ctrl.SortExpression = "ExpenseDescription"
            __ctrl.UniqueName = "ExpenseDescription"
            __ctrl.HeaderStyle.Width = New Unit(600.0R, UnitType.Pixel)
            Me.__BuildControl__control119(__ctrl.ItemStyle)
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control121(ByVal __ctrl As TableItemStyle)
            __ctrl.Wrap = False
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control120() As GridBoundColumn
            Dim __ctrl As GridBoundColumn = New GridBoundColumn()
            __ctrl.DataField = "ExpenseBy"
            __ctrl.FilterControlAltText = "Filter ExpenseBy column"
            __ctrl.HtmlEncode = True
            __ctrl.HeaderText = "Expense By"
            __ctrl.SortExpression = "ExpenseBy"
            __ctrl.UniqueName = "ExpenseBy"
            __ctrl.HeaderStyle.Width = New Unit(125.0R, UnitType.Pixel)
            Me.__BuildControl__control121(__ctrl.ItemStyle)
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control124() As LiteralControl
            Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf & "                                    ")
            __ctrl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 25720, 38, True})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control125() As CheckBox
            Dim __ctrl As CheckBox = New CheckBox()
            __ctrl.TemplateControl = Me
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "ChkReimbursable"
            __ctrl.Enabled = False
            AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control125
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 25758, 137, False})
            Return __ctrl
        End Function

        Public Sub __DataBinding__control125(ByVal sender As Object, ByVal e As System.EventArgs)
            Dim target As CheckBox = DirectCast(sender, CheckBox)
            Dim Container As GridItem = DirectCast(target.BindingContainer, GridItem)
            target.Checked = CBool(IIf(Me.Eval("Reimbursable").ToString() = "Y", True, False))
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control126() As LiteralControl
            Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf & "                                ")
            __ctrl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 25895, 34, True})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control123(ByVal __ctrl As Control)
            Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
            __parser.AddParsedSubObject(Me.__BuildControl__control124())
            __parser.AddParsedSubObject(Me.__BuildControl__control125())
            __parser.AddParsedSubObject(Me.__BuildControl__control126())
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control122() As GridTemplateColumn
            Dim __ctrl As GridTemplateColumn = New GridTemplateColumn()
            __ctrl.ItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control123), Nothing)
            __ctrl.DataField = "Reimbursable"
            __ctrl.FilterControlAltText = "Filter Reimbursable column"
            __ctrl.HeaderText = "Reimbursable"
            __ctrl.SortExpression = "Reimbursable"
            __ctrl.UniqueName = "Reimbursable"
            __ctrl.HeaderStyle.Width = New Unit(125.0R, UnitType.Pixel)
            __ctrl.GroupByExpression = "Reimbursable Group By Reimbursable"
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control128(ByVal __ctrl As TableItemStyle)
            __ctrl.Wrap = False
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control127() As GridBoundColumn
            Dim __ctrl As GridBoundColumn = New GridBoundColumn()
            __ctrl.DataField = "ReimbursementRequestedDate"
            __ctrl.FilterControlAltText = "Filter ReimbursementRequestedDate column"
            __ctrl.HeaderText = "Requested"
            __ctrl.SortExpression = "ReimbursementRequestedDate"
            __ctrl.UniqueName = "ReimbursementRequestedDate"
            __ctrl.HeaderStyle.Width = New Unit(125.0R, UnitType.Pixel)
            __ctrl.DataFormatString = "{0:d}"
            Me.__BuildControl__control128(__ctrl.ItemStyle)
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control130(ByVal __ctrl As TableItemStyle)
            __ctrl.Wrap = False
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control129() As GridBoundColumn
            Dim __ctrl As GridBoundColumn = New GridBoundColumn()
            __ctrl.DataField = "ReimbursedDate"
            __ctrl.FilterControlAltText = "Filter ReimbursedDate column"
            __ctrl.HeaderText = "Reimbursed"
            __ctrl.SortExpression = "ReimbursedDate"
            __ctrl.UniqueName = "ReimbursedDate"
            __ctrl.HeaderStyle.Width = New Unit(125.0R, UnitType.Pixel)
            __ctrl.DataFormatString = "{0:d}"
            Me.__BuildControl__control130(__ctrl.ItemStyle)
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control132(ByVal __ctrl As TableItemStyle)
            __ctrl.Wrap = False
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control131() As GridBoundColumn
            Dim __ctrl As GridBoundColumn = New GridBoundColumn()
            __ctrl.DataField = "ContactID"
            __ctrl.FilterControlAltText = "Filter ContactID column"
            __ctrl.HeaderText = "Contact ID"
            __ctrl.SortExpression = "ContactID"
            __ctrl.UniqueName = "ContactID"
            __ctrl.HeaderStyle.Width = New Unit(125.0R, UnitType.Pixel)
            Me.__BuildControl__control132(__ctrl.ItemStyle)
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control134(ByVal __ctrl As TableItemStyle)
            __ctrl.Wrap = False
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control133() As GridBoundColumn
            Dim __ctrl As GridBoundColumn = New GridBoundColumn()
            __ctrl.DataField = "DisplayName"
            __ctrl.FilterControlAltText = "Filter DisplayName column"
            __ctrl.HtmlEncode = True
            __ctrl.HeaderText = "Linked Contact Display Name"
            __ctrl.SortExpression = "DisplayName"
            __ctrl.UniqueName = "DisplayName"
            __ctrl.HeaderStyle.Width = New Unit(300.0R, UnitType.Pixel)
            Me.__BuildControl__control134(__ctrl.ItemStyle)
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control136(ByVal __ctrl As TableItemStyle)
            __ctrl.Wrap = False
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control135() As GridBoundColumn
            Dim __ctrl As GridBoundColumn = New GridBoundColumn()
            __ctrl.DataField = "CategoryCode"
            __ctrl.FilterControlAltText = "Filter CategoryCode column"
            __ctrl.HtmlEncode = True
            __ctrl.HeaderText = "Proj./Opp. Code"
            __ctrl.SortExpression = "CategoryCode"
            __ctrl.UniqueName = "CategoryCode"
            __ctrl.HeaderStyle.Width = New Unit(125.0R, UnitType.Pixel)
            Me.__BuildControl__control136(__ctrl.ItemStyle)
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control138(ByVal __ctrl As TableItemStyle)
            __ctrl.Wrap = False
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control137() As GridBoundColumn
            Dim __ctrl As GridBoundColumn = New GridBoundColumn()
            __ctrl.DataField = "BilledInvoiceID"
            __ctrl.FilterControlAltText = "Filter BilledInvoiceID column"
            __ctrl.HeaderText = "Linked Invoice"
            __ctrl.SortExpression = "BilledInvoiceID"
            __ctrl.UniqueName = "BilledInvoiceID"
            __ctrl.HeaderStyle.Width = New Unit(125.0R, UnitType.Pixel)
            Me.__BuildControl__control138(__ctrl.ItemStyle)
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control140(ByVal __ctrl As TableItemStyle)
            __ctrl.Wrap = False
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control139() As GridBoundColumn
            Dim __ctrl As GridBoundColumn = New GridBoundColumn()
            __ctrl.DataField = "UpdatedOn"
            __ctrl.DataType = GetType(System.DateTime)
            __ctrl.FilterControlAltText = "Filter UpdatedOn column"
            __ctrl.HeaderText = "Updated On"
            __ctrl.SortExpression = "UpdatedOn"
            __ctrl.UniqueName = "UpdatedOn"
            __ctrl.DataFormatString = "{0:d}"
            __ctrl.HeaderStyle.Width = New Unit(125.0R, UnitType.Pixel)
            Me.__BuildControl__control140(__ctrl.ItemStyle)
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control142(ByVal __ctrl As TableItemStyle)
            __ctrl.Wrap = False
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control141() As GridBoundColumn
            Dim __ctrl As GridBoundColumn = New GridBoundColumn()
            __ctrl.DataField = "Updatedby"
            __ctrl.FilterControlAltText = "Filter Updatedby column"
            __ctrl.HtmlEncode = True
            __ctrl.HeaderText = "Updated By"
            __ctrl.SortExpression = "Updatedby"
            __ctrl.UniqueName = "Updatedby"
            __ctrl.HeaderStyle.Width = New Unit(125.0R, UnitType.Pixel)
            Me.__BuildControl__control142(__ctrl.ItemStyle)
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control94(ByVal __ctrl As GridColumnCollection)
            __ctrl.Add(Me.__BuildControl__control95())
            __ctrl.Add(Me.__BuildControl__control100())
            __ctrl.Add(Me.__BuildControl__control102())
            __ctrl.Add(Me.__BuildControl__control104())
            __ctrl.Add(Me.__BuildControl__control106())
            __ctrl.Add(Me.__BuildControl__control108())
            __ctrl.Add(Me.__BuildControl__control110())
            __ctrl.Add(Me.__BuildControl__control112())
            __ctrl.Add(Me.__BuildControl__control114())
            __ctrl.Add(Me.__BuildControl__control116())
            __ctrl.Add(Me.__BuildControl__control118())
            __ctrl.Add(Me.__BuildControl__control120())
            __ctrl.Add(Me.__BuildControl__control122())
            __ctrl.Add(Me.__BuildControl__control127())
            __ctrl.Add(Me.__BuildControl__control129())
            __ctrl.Add(Me.__BuildControl__control131())
            __ctrl.Add(Me.__BuildControl__control133())
            __ctrl.Add(Me.__BuildControl__control135())
            __ctrl.Add(Me.__BuildControl__control137())
            __ctrl.Add(Me.__BuildControl__control139())
            __ctrl.Add(Me.__BuildControl__control141())
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control144(ByVal __ctrl As GridEditCommandColumn)
            __ctrl.FilterControlAltText = "Filter EditCommandColumn column"
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control143(ByVal __ctrl As GridEditFormSettings)
            Me.__BuildControl__control144(__ctrl.EditColumn)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control145(ByVal __ctrl As GridTableItemStyle)
            __ctrl.Wrap = False
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control44(ByVal __ctrl As GridTableView)
            __ctrl.CommandItemTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control45))
            __ctrl.PagerTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control69))
            __ctrl.CommandItemDisplay = GridCommandItemDisplay.Top
            __ctrl.ItemStyle.Wrap = False
            __ctrl.RowIndicatorColumn.ItemStyle.Wrap = False
            __ctrl.GroupLoadMode = GridGroupLoadMode.Client
            __ctrl.ClientDataKeyNames = New String() {"ExpenseID"}
            __ctrl.TableLayout = GridTableLayout.Auto
            __ctrl.RowIndicatorColumn = Me.__BuildControl__control91()
            __ctrl.ExpandCollapseColumn = Me.__BuildControl__control92()
            Me.__BuildControl__control93(__ctrl.PagerStyle)
            Me.__BuildControl__control94(__ctrl.Columns)
            Me.__BuildControl__control143(__ctrl.EditFormSettings)
            Me.__BuildControl__control145(__ctrl.ItemStyle)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control147(ByVal __ctrl As GridPdfSettings)
            __ctrl.PageHeight = New Unit(420.0R, UnitType.Mm)
            __ctrl.PageWidth = New Unit(594.0R, UnitType.Mm)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control146(ByVal __ctrl As GridExportSettings)
            __ctrl.IgnorePaging = True
            __ctrl.HideStructureColumns = True
            __ctrl.ExportOnlyData = True
            __ctrl.OpenInNewWindow = True
            Me.__BuildControl__control147(__ctrl.Pdf)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control149(ByVal __ctrl As GridClientEvents)
            __ctrl.OnRowDblClick = "OnRowDblClick"
            __ctrl.OnRowSelected = "CloseSearchPanes"
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control150(ByVal __ctrl As GridSelecting)
            __ctrl.AllowRowSelect = True
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control151(ByVal __ctrl As GridScrolling)
            __ctrl.AllowScroll = True
            __ctrl.UseStaticHeaders = True
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control152(ByVal __ctrl As GridResizing)
            __ctrl.AllowColumnResize = True
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control148(ByVal __ctrl As GridClientSettings)
            __ctrl.AllowGroupExpandCollapse = True
            __ctrl.AllowDragToGroup = True
            __ctrl.AllowColumnsReorder = True
            Me.__BuildControl__control149(__ctrl.ClientEvents)
            Me.__BuildControl__control150(__ctrl.Selecting)
            Me.__BuildControl__control151(__ctrl.Scrolling)
            Me.__BuildControl__control152(__ctrl.Resizing)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control153(ByVal __ctrl As GridFilterMenu)
            __ctrl.EnableImageSprites = False
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlRadGrid1() As RadGrid
            Dim __ctrl As RadGrid = New RadGrid()
            Me.RadGrid1 = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "RadGrid1"
            __ctrl.AllowFilteringByColumn = True
            __ctrl.AllowPaging = True
            __ctrl.PageSize = 15
            __ctrl.AllowSorting = True
            __ctrl.CellSpacing = 0
            __ctrl.GridLines = GridLines.None
            __ctrl.ShowStatusBar = True
            __ctrl.AutoGenerateColumns = False
            __ctrl.Width = New Unit(99.0R, UnitType.Percentage)
            __ctrl.Height = New Unit(99.0R, UnitType.Percentage)
            __ctrl.ShowGroupPanel = True
            __ctrl.AllowMultiRowSelection = False
            __ctrl.EnableHeaderContextMenu = True
            Me.__BuildControl__control43(__ctrl.GroupingSettings)
            Me.__BuildControl__control44(__ctrl.MasterTableView)
            Me.__BuildControl__control146(__ctrl.ExportSettings)
            Me.__BuildControl__control148(__ctrl.ClientSettings)
            Me.__BuildControl__control153(__ctrl.FilterMenu)
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 11530, 19071, False})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control154() As LiteralControl
            Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf & "            ")
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 30601, 14, True})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlRadPane2() As RadPane
            Dim __ctrl As RadPane = New RadPane()
            Me.RadPane2 = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "RadPane2"
            __ctrl.Scrolling = SplitterPaneScrolling.Both
            Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
            __parser.AddParsedSubObject(Me.__BuildControl__control42())
            __parser.AddParsedSubObject(Me.__BuildControlRadGrid1())
            __parser.AddParsedSubObject(Me.__BuildControl__control154())
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 11449, 19184, False})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control155() As LiteralControl
            Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf & "        ")
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 30633, 10, True})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlRadSplitter1() As RadSplitter
            Dim __ctrl As RadSplitter = New RadSplitter()
            Me.RadSplitter1 = __ctrl
            __ctrl.TemplateControl = Me
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "RadSplitter1"
            __ctrl.Width = New Unit(99.0R, UnitType.Percentage)
            __ctrl.OnClientLoad = "SplitterLoaded"
            Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
            __parser.AddParsedSubObject(Me.__BuildControl__control16())
            __parser.AddParsedSubObject(Me.__BuildControlRadPane1())
            __parser.AddParsedSubObject(Me.__BuildControl__control41())
            __parser.AddParsedSubObject(Me.__BuildControlRadPane2())
            __parser.AddParsedSubObject(Me.__BuildControl__control155())
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 4396, 26269, False})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control156() As LiteralControl
            Dim __ctrl As LiteralControl = New LiteralControl(vbCrLf & "    </div>" & vbCrLf)
            __ctrl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 30665, 14, True})
            Return __ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControlContent2(ByVal __ctrl As Control)
            Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
            __parser.AddParsedSubObject(Me.__BuildControl__control3())
            __parser.AddParsedSubObject(Me.__BuildControlRadCodeBlock1())
            __parser.AddParsedSubObject(Me.__BuildControl__control4())
            __parser.AddParsedSubObject(Me.__BuildControlRadPersistenceManager1())
            __parser.AddParsedSubObject(Me.__BuildControl__control7())
            __parser.AddParsedSubObject(Me.__BuildControlRadAjaxManager1())
            __parser.AddParsedSubObject(Me.__BuildControl__control12())
            __parser.AddParsedSubObject(Me.__BuildControlRadAjaxLoadingPane1())
            __parser.AddParsedSubObject(Me.__BuildControl__control14())
            __parser.AddParsedSubObject(Me.__BuildControlLabel2())
            __parser.AddParsedSubObject(Me.__BuildControl__control15())
            __parser.AddParsedSubObject(Me.__BuildControlRadSplitter1())
            __parser.AddParsedSubObject(Me.__BuildControl__control156())
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControlTree(ByVal __ctrl As renvarel_expenses_aspx)
            __ctrl.Title = "Expense Data Management Center"
            __ctrl.MasterPageFile = "~/Results.master"
            Me.InitializeCulture()
            Me.AddContentTemplate("head", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControlContent1)))
            Me.AddContentTemplate("ContentPlaceHolder1", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControlContent2)))
            Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf))
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf))
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            Me.SetStringResourcePointer(__stringResource, 0)
            Me.__BuildControlTree(Me)
            Me.AddWrappedFileDependencies(__fileDependencies)
            Me.Request.ValidateInput()
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            Return -1737823280
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
