Option Strict On
Option Explicit On

Imports System.Globalization
Imports System.Reflection
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP

    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class activitymassupdate_aspx
        Inherits Global.ActivityMassUpdate

        Private Shared __initialized As Boolean

        Private Shared __stringResource As Object

        Private Shared __fileDependencies As Object

        Private Shared __PageInspector_SetTraceDataMethod As MethodInfo = __PageInspector_LoadHelper("SetTraceData")

        Private Shared __PageInspector_BeginRenderTracingMethod As MethodInfo = __PageInspector_LoadHelper("BeginRenderTracing")

        Private Shared __PageInspector_EndRenderTracingMethod As MethodInfo = __PageInspector_LoadHelper("EndRenderTracing")

        <DebuggerNonUserCode()>
        Public Sub New()
            MyBase.New()
            Me.AppRelativeVirtualPath = "~/ActivityMassUpdate.aspx"
            If Not __initialized Then
                __stringResource = Nothing
                Dim dependencies(1) As String
                dependencies(0) = "~/ActivityMassUpdate.aspx"
                dependencies(1) = "~/ActivityMassUpdate.aspx.vb"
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

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control2() As LiteralControl
            Dim __ctrl As New LiteralControl(vbCrLf & "<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd"">" & vbCrLf &
                "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf)
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 214, 170, True})
            Return __ctrl
        End Function

        Private Shared Function __PageInspector_LoadHelper(ByVal helperName As String) As MethodInfo
            Dim helperClass As Type = Type.GetType("Microsoft.VisualStudio.Web.PageInspector.Runtime.WebForms.TraceHelpers, Microsoft.VisualStudio.Web.PageInspector.Tracing, Version=15.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", False, False)
            If helperClass IsNot Nothing Then
                Return helperClass.GetMethod(helperName)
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
        Private Function __BuildControl__control5() As LiteralControl
            Dim __ctrl As New LiteralControl("Mass Update")
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 418, 11, True})
            Return __ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control4() As HtmlTitle
            Dim __ctrl As New HtmlTitle()
            Dim __ctrl1 As LiteralControl = Me.__BuildControl__control5()
            Dim __parser As IParserAccessor = __ctrl
            __parser.AddParsedSubObject(__ctrl1)
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 411, 26, False})
            Return __ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control6() As LiteralControl
            Dim __ctrl As New LiteralControl(vbCrLf &
                "    <style type=""text/css"">" & vbCrLf &
                "        html, body, form" & vbCrLf &
                "        {" & vbCrLf &
                "            height: 100%;" & vbCrLf &
                "            margin: 0px;" & vbCrLf &
                "            padding: 0px:;" & vbCrLf &
                "        }" & vbCrLf &
                "        /** Columns */" & vbCrLf &
                "        .rsbHeader ul," & vbCrLf &
                "        .rsbListItem ul {" & vbCrLf &
                "            margin: 0;" & vbCrLf &
                "            padding: 0;" & vbCrLf &
                "            width: 100%;" & vbCrLf &
                "            display: inline-block;" & vbCrLf &
                "            list-style-type: none;" & vbCrLf &
                "        }" & vbCrLf &
                " " & vbCrLf &
                "        .rsbHeader ul {" & vbCrLf &
                "            padding-left:5px;" & vbCrLf &
                "        }" & vbCrLf &
                " " & vbCrLf &
                "        .col1," & vbCrLf &
                "        .col2 {" & vbCrLf &
                "            margin: 0;" & vbCrLf &
                "            padding: 0 5px 0 0;" & vbCrLf &
                "            width: 110px;" & vbCrLf &
                "            line-height: 14px;" & vbCrLf &
                "            float: left;" & vbCrLf &
                "        }" & vbCrLf &
                "    </style>" & vbCrLf &
                "    <script type=""text/javascript"" language=""javascript"">" & vbCrLf &
                "        function getRadWindow() {" & vbCrLf &
                "            var oWindow = null;" & vbCrLf &
                "            if (window.radWindow) {" & vbCrLf &
                "                oWindow = window.radWindow;" & vbCrLf &
                "            } else if (window.frameElement.radWindow) {" & vbCrLf &
                "                oWindow = window.frameElement.radWindow;" & vbCrLf &
                "            }" & vbCrLf &
                "            return oWindow;" & vbCrLf &
                "        }" & vbCrLf &
                "        function closeWindow() {" & vbCrLf &
                "            getRadWindow().Close();" & vbCrLf &
                "        }" & vbCrLf &
                "    </script>" & vbCrLf)
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 437, 1142, True})
            Return __ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control3() As HtmlHead
            Dim __ctrl As New HtmlHead("head")
            Dim __ctrl1 As HtmlTitle = Me.__BuildControl__control4()
            Dim __ctrl2 As LiteralControl
            Dim __parser As IParserAccessor = __ctrl
            __parser.AddParsedSubObject(__ctrl1)
            __ctrl2 = Me.__BuildControl__control6()
            __parser.AddParsedSubObject(__ctrl2)
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 384, 1202, False})
            Return __ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control7() As LiteralControl
            Dim __ctrl As New LiteralControl(vbCrLf & "<body>" & vbCrLf & "     ")
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 1586, 15, True})
            Return __ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhfAssignedTo() As HiddenField
            Dim __ctrl As New HiddenField()
            Me.hfAssignedTo = __ctrl
            __ctrl.ID = "hfAssignedTo"
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 1644, 52, False})
            Return __ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhfProject() As HiddenField
            Dim __ctrl As New HiddenField()
            Me.hfProject = __ctrl
            __ctrl.ID = "hfProject"
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 1707, 49, False})
            Return __ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhfVendor() As HiddenField
            Dim __ctrl As New HiddenField()
            Me.hfVendor = __ctrl
            __ctrl.ID = "hfVendor"
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 1767, 48, False})
            Return __ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhfPOClass() As HiddenField
            Dim __ctrl As New HiddenField()
            Me.hfPOClass = __ctrl
            __ctrl.ID = "hfPOClass"
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 1826, 49, False})
            Return __ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlRadScriptManager1() As Telerik.Web.UI.RadScriptManager
            Dim __ctrl As New Telerik.Web.UI.RadScriptManager()
            Me.RadScriptManager1 = __ctrl
            __ctrl.ID = "RadScriptManager1"
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 1885, 101, False})
            Return __ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlLabel1() As Label
            Dim __ctrl As New Label()
            Me.Label1 = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "Label1"
            __ctrl.Text = "Selected Activities"
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 3992, 67, False})
            Return __ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control8() As LiteralControl
            Dim __ctrl As New LiteralControl(vbCrLf & "            ")
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 4148, 14, True})
            Return __ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control9() As LiteralControl
            Dim __ctrl As New LiteralControl(vbCrLf & "                ")
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 4220, 18, True})
            Return __ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlRadGrid1() As Telerik.Web.UI.RadGrid
            Dim __ctrl As New Telerik.Web.UI.RadGrid()
            Me.RadGrid1 = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "RadGrid1"
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 4238, 82, False})
            Return __ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control10() As LiteralControl
            Dim __ctrl As New LiteralControl(vbCrLf & "            ")
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 4320, 14, True})
            Return __ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlRadPane1() As Telerik.Web.UI.RadPane
            Dim __ctrl As New Telerik.Web.UI.RadPane()
            Me.RadPane1 = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "RadPane1"
            Dim __ctrl1 As LiteralControl
            Dim __ctrl2 As Telerik.Web.UI.RadGrid
            Dim __ctrl3 As LiteralControl
            Dim __parser As IParserAccessor
            __ctrl.Width = New Unit(40.0R, UnitType.Percentage)
            __ctrl1 = Me.__BuildControl__control9()
            __parser = __ctrl
            __parser.AddParsedSubObject(__ctrl1)
            __ctrl2 = Me.__BuildControlRadGrid1()
            __parser.AddParsedSubObject(__ctrl2)
            __ctrl3 = Me.__BuildControl__control10()
            __parser.AddParsedSubObject(__ctrl3)
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 4162, 190, False})
            Return __ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control11() As LiteralControl
            Dim __ctrl As New LiteralControl(vbCrLf & "            ")
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 4352, 14, True})
            Return __ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlRadSplitBar1() As Telerik.Web.UI.RadSplitBar
            Dim __ctrl As New Telerik.Web.UI.RadSplitBar()
            Me.RadSplitBar1 = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "RadSplitBar1"
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 4366, 90, False})
            Return __ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control12() As LiteralControl
            Dim __ctrl As New LiteralControl(vbCrLf & "            ")
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 4456, 14, True})
            Return __ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control13() As LiteralControl
            Dim __ctrl As New LiteralControl(vbCrLf &
                "                <table cellspacing=""2"" cellpadding=""1"" border=""0"" style=""padding-bottom:30px"">" & vbCrLf &
                "                    <tr>" & vbCrLf &
                "                        <td align=""right"" class=""ValroRixText"" nowrap=""nowrap"">" & vbCrLf &
                "                            Assigned To:" & vbCrLf &
                "                        </td>" & vbCrLf &
                "                        <td>" & vbCrLf &
                "                            ")
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 4528, 333, True})
            Return __ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlRadSearchBoxAssignedTo() As Telerik.Web.UI.RadSearchBox
            Dim __ctrl As New Telerik.Web.UI.RadSearchBox()
            Me.RadSearchBoxAssignedTo = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "RadSearchBoxAssignedTo"
            __ctrl.DataSourceID = "SqlAssignedToSource"
            __ctrl.DataTextField = "FullName"
            __ctrl.DataValueField = "UserID"
            __ctrl.EmptyMessage = "Type here to search for an Assigned To containing..."
            __ctrl.MaxResultCount = 50
            __ctrl.MinFilterLength = 2
            CType(__ctrl, IAttributeAccessor).SetAttribute("ResolvedRenderMode", "Classic")
            __ctrl.EnableAutoComplete = True
            __ctrl.Width = New Unit(300.0R, UnitType.Pixel)
            __ctrl.OnClientSearch = "onAssignedToSearch"
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 4861, 517, False})
            Return __ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control14() As LiteralControl
            Dim __ctrl As New LiteralControl(vbCrLf &
                "                        </td>" & vbCrLf &
                "                    </tr>" & vbCrLf &
                "                    <tr>" & vbCrLf &
                "                        <td nowrap=""nowrap"" class=""ValroRixText"" align=""right"">" & vbCrLf &
                "                            Start Date/Time:" & vbCrLf &
                "                        </td>" & vbCrLf &
                "                        <td>" & vbCrLf &
                "                            ")
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 5378, 299, True})
            Return __ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control15(ByVal __ctrl As Telerik.Web.UI.RadTimeView)
            __ctrl.ID = "TimeView1"
            __ctrl.Interval = TimeSpan.Parse("00:15:00")
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControldtpStartDateTime() As Telerik.Web.UI.RadDateTimePicker
            Dim __ctrl As New Telerik.Web.UI.RadDateTimePicker()
            Me.dtpStartDateTime = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "dtpStartDateTime"
            __ctrl.Width = New Unit(300.0R, UnitType.Pixel)
            Me.__BuildControl__control15(__ctrl.TimeView)
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 5677, 276, False})
            Return __ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control16() As LiteralControl
            Dim __ctrl As New LiteralControl(vbCrLf &
                "                        </td>" & vbCrLf &
                "                    </tr>" & vbCrLf &
                "                    <tr>" & vbCrLf &
                "                        <td align=""right"" class=""ValroRixText"" nowrap=""nowrap"">" & vbCrLf &
                "                            Project/Opp:" & vbCrLf &
                "                        </td>" & vbCrLf &
                "                        <td>" & vbCrLf &
                "                            ")
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 5953, 295, True})
            Return __ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlRadSearchBoxProject() As Telerik.Web.UI.RadSearchBox
            Dim __ctrl As New Telerik.Web.UI.RadSearchBox()
            Me.RadSearchBoxProject = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "RadSearchBoxProject"
            __ctrl.DataSourceID = "SqlProjectSource"
            __ctrl.DataTextField = "Code"
            __ctrl.DataValueField = "Code"
            __ctrl.EmptyMessage = "Type here to search for a Project containing..."
            __ctrl.MaxResultCount = 50
            __ctrl.MinFilterLength = 2
            CType(__ctrl, IAttributeAccessor).SetAttribute("ResolvedRenderMode", "Classic")
            __ctrl.EnableAutoComplete = True
            __ctrl.Width = New Unit(300.0R, UnitType.Pixel)
            __ctrl.OnClientSearch = "onProjectSearch"
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 6248, 497, False})
            Return __ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control17() As LiteralControl
            Dim __ctrl As New LiteralControl(vbCrLf &
                "                        </td>" & vbCrLf &
                "                    </tr>" & vbCrLf &
                "                    <tr>" & vbCrLf &
                "                        <td></td>" & vbCrLf &
                "                        <td></td>" & vbCrLf &
                "                    </tr>" & vbCrLf &
                "                </table>" & vbCrLf &
                "                ")
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 6745, 225, True})
            Return __ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control18() As LiteralControl
            Dim __ctrl As New LiteralControl(vbCrLf &
                "                    <fieldset>" & vbCrLf &
                "                        <legend>Create PO from Activities</legend>" & vbCrLf &
                "                        <table cellspacing=""2"" cellpadding=""1"" border=""0"" >" & vbCrLf &
                "                            <tr>" & vbCrLf &
                "                            <td>")
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 7018, 245, True})
            Return __ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControllblWarnAlreadyConverted() As Label
            Dim __ctrl As New Label()
            Me.lblWarnAlreadyConverted = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "lblWarnAlreadyConverted"
            __ctrl.Text = "The following Activities have already been converted to a Purchase Order: "
            CType(__ctrl, IAttributeAccessor).SetAttribute("style", "color: red;")
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 7263, 159, False})
            Return __ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control19() As LiteralControl
            Dim __ctrl As New LiteralControl("</td>" & vbCrLf &
                "                            </tr>" & vbCrLf &
                "                            <tr>" & vbCrLf &
                "                            <td>")
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 7422, 108, True})
            Return __ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControllblWarnAssignedTo() As Label
            Dim __ctrl As New Label()
            Me.lblWarnAssignedTo = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "lblWarnAssignedTo"
            __ctrl.Text = "The selected Activities have different AssignedTo values"
            CType(__ctrl, IAttributeAccessor).SetAttribute("style", "color: red;")
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 7530, 135, False})
            Return __ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control20() As LiteralControl
            Dim __ctrl As New LiteralControl("</td>" & vbCrLf &
                "                            </tr>" & vbCrLf &
                "                            <tr>" & vbCrLf &
                "                            <td>")
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 7665, 108, True})
            Return __ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControllblWarnProject() As Label
            Dim __ctrl As New Label()
            Me.lblWarnProject = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "lblWarnProject"
            __ctrl.Text = "The selected Activities have different Projects"
            CType(__ctrl, IAttributeAccessor).SetAttribute("style", "color: red;")
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 7773, 123, False})
            Return __ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control21() As LiteralControl
            Dim __ctrl As New LiteralControl("</td>" & vbCrLf &
                "                            </tr>" & vbCrLf &
                "                            <tr>" & vbCrLf &
                "                            <td>")
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 7896, 108, True})
            Return __ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlcbxCreatePO() As CheckBox
            Dim __ctrl As New CheckBox()
            Me.cbxCreatePO = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "cbxCreatePO"
            __ctrl.Checked = False
            __ctrl.Text = "Create one PO from all the activities."
            __ctrl.Enabled = False
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 8004, 126, False})
            Return __ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control22() As LiteralControl
            Dim __ctrl As New LiteralControl("</td>" & vbCrLf &
                "                            </tr>" & vbCrLf &
                "                        </table>" & vbCrLf &
                "                        <table cellspacing=""2"" cellpadding=""1"" border=""0"" >" & vbCrLf &
                "                            <tr>" & vbCrLf &
                "                                <td align=""right"" class=""ValroRixText"" nowrap=""nowrap"">" & vbCrLf &
                "                                    Make it for Vendor:" & vbCrLf &
                "                                </td>" & vbCrLf &
                "                                <td>" & vbCrLf &
                "                                    ")
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 8130, 443, True})
            Return __ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control25() As LiteralControl
            Dim __ctrl As New LiteralControl(vbCrLf &
                "                                            <ul>" & vbCrLf &
                "                                                <li class=""col1"">ContactID</li>" & vbCrLf &
                "                                                <li class=""col2"">DisplayName</li>" & vbCrLf &
                "                                            </ul>" & vbCrLf &
                "                                        ")
            __ctrl.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 9197, 307, True})
            Return __ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control24(ByVal __ctrl As Control)
            Dim __ctrl1 As LiteralControl = Me.__BuildControl__control25()
            Dim __parser As IParserAccessor = __ctrl
            __parser.AddParsedSubObject(__ctrl1)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control27() As DataBoundLiteralControl
            Dim __ctrl As New DataBoundLiteralControl(3, 2)
            __ctrl.TemplateControl = Me
            __ctrl.SetStaticString(0, vbCrLf &
                "                                            <ul>" & vbCrLf &
                "                                                <li class=""col1"">" & vbCrLf &
                "                                                    ")
            __ctrl.SetStaticString(1, "</li>" & vbCrLf &
                "                                                <li class=""col2"">" & vbCrLf &
                "                                                    ")
            __ctrl.SetStaticString(2, "</li>" & vbCrLf &
                "                                            </ul>" & vbCrLf &
                "                                        ")
            AddHandler __ctrl.DataBinding, AddressOf Me.__DataBind__control27
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 9577, 407, False})
            Return __ctrl
        End Function

        Public Sub __DataBind__control27(ByVal sender As Object, ByVal e As EventArgs)
            Dim Container As Telerik.Web.UI.SearchBox.DropDownItem
            Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            Container = CType(target.BindingContainer, Telerik.Web.UI.SearchBox.DropDownItem)
            target.SetDataBoundString(0, Convert.ToString(DataBinder.Eval(Container.DataItem, "ContactID"), CultureInfo.CurrentCulture))
            target.SetDataBoundString(1, Convert.ToString(DataBinder.Eval(Container.DataItem, "DisplayName"), CultureInfo.CurrentCulture))
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control26(ByVal __ctrl As Control)
            Dim __ctrl1 As DataBoundLiteralControl = Me.__BuildControl__control27()
            Dim __parser As IParserAccessor = __ctrl
            __parser.AddParsedSubObject(__ctrl1)
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control23(ByVal __ctrl As Telerik.Web.UI.SearchBox.DropDownSettings)
            __ctrl.HeaderTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control24))
            __ctrl.ItemTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control26))
            __ctrl.Height = New Unit(400.0R, UnitType.Pixel)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControlRadSearchBoxVendor() As Telerik.Web.UI.RadSearchBox
            Dim __ctrl As New Telerik.Web.UI.RadSearchBox()
            Me.RadSearchBoxVendor = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "RadSearchBoxVendor"
            __ctrl.DataSourceID = "SqlPOVendorSource"
            __ctrl.DataTextField = "DisplayName"
            __ctrl.DataValueField = "ContactID"
            __ctrl.EmptyMessage = "Type here to search for a Vendor containing..."
            __ctrl.MaxResultCount = 50
            __ctrl.MinFilterLength = 2
            CType(__ctrl, IAttributeAccessor).SetAttribute("ResolvedRenderMode", "Classic")
            __ctrl.EnableAutoComplete = True
            __ctrl.Width = New Unit(300.0R, UnitType.Pixel)
            __ctrl.Enabled = True
            __ctrl.OnClientSearch = "onVendorSearch"
            Me.__BuildControl__control23(__ctrl.DropDownSettings)
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 8573, 1642, False})
            Return __ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control28() As LiteralControl
            Dim __ctrl As New LiteralControl(vbCrLf &
                "                                </td>" & vbCrLf &
                "                            </tr>" & vbCrLf &
                "                            <tr>" & vbCrLf &
                "                                <td align=""right"" class=""ValroRixText"" nowrap=""nowrap"">" & vbCrLf &
                "                                    Class:" & vbCrLf &
                "                                </td>" & vbCrLf &
                "                                <td>" & vbCrLf &
                "                                    ")
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 10215, 353, True})
            Return __ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlRadSearchBoxPOClass() As Telerik.Web.UI.RadSearchBox
            Dim __ctrl As New Telerik.Web.UI.RadSearchBox()
            Me.RadSearchBoxPOClass = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "RadSearchBoxPOClass"
            __ctrl.DataSourceID = "SqlPOClassSource"
            __ctrl.DataTextField = "ClassDescription"
            __ctrl.DataValueField = "ClassCode"
            __ctrl.EmptyMessage = "Type here to search for a Class containing..."
            __ctrl.MaxResultCount = 50
            __ctrl.MinFilterLength = 2
            CType(__ctrl, IAttributeAccessor).SetAttribute("ResolvedRenderMode", "Classic")
            __ctrl.EnableAutoComplete = True
            __ctrl.Width = New Unit(300.0R, UnitType.Pixel)
            __ctrl.OnClientSearch = "onPOClassSearch"
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 10568, 544, False})
            Return __ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control29() As LiteralControl
            Dim __ctrl As New LiteralControl(vbCrLf &
                "                                </td>" & vbCrLf &
                "                            </tr>" & vbCrLf &
                "                        </table>" & vbCrLf &
                "                        " & vbCrLf &
                "                        ")
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 11112, 160, True})
            Return __ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control30() As LiteralControl
            Dim __ctrl As New LiteralControl(vbCrLf &
                "                    </fieldset>" & vbCrLf &
                "                ")
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 11709, 51, True})
            Return __ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControldivPO() As HtmlGenericControl
            Dim __ctrl As New HtmlGenericControl("div")
            Me.divPO = __ctrl
            __ctrl.ID = "divPO"
            __ctrl.Visible = False
            Dim __ctrl1 As LiteralControl = Me.__BuildControl__control18()
            Dim __ctrl2 As Label
            Dim __ctrl3 As LiteralControl
            Dim __ctrl4 As Label
            Dim __ctrl5 As LiteralControl
            Dim __ctrl6 As Label
            Dim __ctrl7 As LiteralControl
            Dim __ctrl8 As CheckBox
            Dim __ctrl9 As LiteralControl
            Dim __ctrl10 As Telerik.Web.UI.RadSearchBox
            Dim __ctrl11 As LiteralControl
            Dim __ctrl12 As Telerik.Web.UI.RadSearchBox
            Dim __ctrl13 As LiteralControl
            Dim __ctrl14 As LiteralControl
            Dim __parser As IParserAccessor = __ctrl
            __parser.AddParsedSubObject(__ctrl1)
            __ctrl2 = Me.__BuildControllblWarnAlreadyConverted()
            __parser.AddParsedSubObject(__ctrl2)
            __ctrl3 = Me.__BuildControl__control19()
            __parser.AddParsedSubObject(__ctrl3)
            __ctrl4 = Me.__BuildControllblWarnAssignedTo()
            __parser.AddParsedSubObject(__ctrl4)
            __ctrl5 = Me.__BuildControl__control20()
            __parser.AddParsedSubObject(__ctrl5)
            __ctrl6 = Me.__BuildControllblWarnProject()
            __parser.AddParsedSubObject(__ctrl6)
            __ctrl7 = Me.__BuildControl__control21()
            __parser.AddParsedSubObject(__ctrl7)
            __ctrl8 = Me.__BuildControlcbxCreatePO()
            __parser.AddParsedSubObject(__ctrl8)
            __ctrl9 = Me.__BuildControl__control22()
            __parser.AddParsedSubObject(__ctrl9)
            __ctrl10 = Me.__BuildControlRadSearchBoxVendor()
            __parser.AddParsedSubObject(__ctrl10)
            __ctrl11 = Me.__BuildControl__control28()
            __parser.AddParsedSubObject(__ctrl11)
            __ctrl12 = Me.__BuildControlRadSearchBoxPOClass()
            __parser.AddParsedSubObject(__ctrl12)
            __ctrl13 = Me.__BuildControl__control29()
            __parser.AddParsedSubObject(__ctrl13)
            __ctrl14 = Me.__BuildControl__control30()
            __parser.AddParsedSubObject(__ctrl14)
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 6970, 4796, False})
            Return __ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control31() As LiteralControl
            Dim __ctrl As New LiteralControl(vbCrLf & "            ")
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 11766, 14, True})
            Return __ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlRadPane2() As Telerik.Web.UI.RadPane
            Dim __ctrl As New Telerik.Web.UI.RadPane()
            Me.RadPane2 = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "RadPane2"
            Dim __ctrl1 As LiteralControl
            Dim __ctrl2 As Telerik.Web.UI.RadSearchBox
            Dim __ctrl3 As LiteralControl
            Dim __ctrl4 As Telerik.Web.UI.RadDateTimePicker
            Dim __ctrl5 As LiteralControl
            Dim __ctrl6 As Telerik.Web.UI.RadSearchBox
            Dim __ctrl7 As LiteralControl
            Dim __ctrl8 As HtmlGenericControl
            Dim __ctrl9 As LiteralControl
            Dim __parser As IParserAccessor
            __ctrl.Width = New Unit(60.0R, UnitType.Percentage)
            __ctrl1 = Me.__BuildControl__control13()
            __parser = __ctrl
            __parser.AddParsedSubObject(__ctrl1)
            __ctrl2 = Me.__BuildControlRadSearchBoxAssignedTo()
            __parser.AddParsedSubObject(__ctrl2)
            __ctrl3 = Me.__BuildControl__control14()
            __parser.AddParsedSubObject(__ctrl3)
            __ctrl4 = Me.__BuildControldtpStartDateTime()
            __parser.AddParsedSubObject(__ctrl4)
            __ctrl5 = Me.__BuildControl__control16()
            __parser.AddParsedSubObject(__ctrl5)
            __ctrl6 = Me.__BuildControlRadSearchBoxProject()
            __parser.AddParsedSubObject(__ctrl6)
            __ctrl7 = Me.__BuildControl__control17()
            __parser.AddParsedSubObject(__ctrl7)
            __ctrl8 = Me.__BuildControldivPO()
            __parser.AddParsedSubObject(__ctrl8)
            __ctrl9 = Me.__BuildControl__control31()
            __parser.AddParsedSubObject(__ctrl9)
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 4470, 7328, False})
            Return __ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control32() As LiteralControl
            Dim __ctrl As New LiteralControl(vbCrLf & "        ")
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 11798, 10, True})
            Return __ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlRadSplitter1() As Telerik.Web.UI.RadSplitter
            Dim __ctrl As New Telerik.Web.UI.RadSplitter()
            Me.RadSplitter1 = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "RadSplitter1"
            Dim __ctrl1 As LiteralControl
            Dim __ctrl2 As Telerik.Web.UI.RadPane
            Dim __ctrl3 As LiteralControl
            Dim __ctrl4 As Telerik.Web.UI.RadSplitBar
            Dim __ctrl5 As LiteralControl
            Dim __ctrl6 As Telerik.Web.UI.RadPane
            Dim __ctrl7 As LiteralControl
            Dim __parser As IParserAccessor
            __ctrl.Width = New Unit(99.0R, UnitType.Percentage)
            __ctrl.Height = New Unit(80.0R, UnitType.Percentage)
            __ctrl1 = Me.__BuildControl__control8()
            __parser = __ctrl
            __parser.AddParsedSubObject(__ctrl1)
            __ctrl2 = Me.__BuildControlRadPane1()
            __parser.AddParsedSubObject(__ctrl2)
            __ctrl3 = Me.__BuildControl__control11()
            __parser.AddParsedSubObject(__ctrl3)
            __ctrl4 = Me.__BuildControlRadSplitBar1()
            __parser.AddParsedSubObject(__ctrl4)
            __ctrl5 = Me.__BuildControl__control12()
            __parser.AddParsedSubObject(__ctrl5)
            __ctrl6 = Me.__BuildControlRadPane2()
            __parser.AddParsedSubObject(__ctrl6)
            __ctrl7 = Me.__BuildControl__control32()
            __parser.AddParsedSubObject(__ctrl7)
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 4069, 7761, False})
            Return __ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControllblMessage() As Label
            Dim __ctrl As New Label()
            Me.lblMessage = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "lblMessage"
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 11984, 44, False})
            Return __ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlbtnUpdate() As Button
            Dim __ctrl As New Button()
            Me.btnUpdate = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "btnUpdate"
            __ctrl.Text = "Update All Selected Activities"
            __ctrl.OnClientClick = "confirmAspButton(this); return false;"
            AddHandler __ctrl.Click, AddressOf Me.btnUpdate_Click
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 12129, 187, False})
            Return __ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlbtnClose() As Telerik.Web.UI.RadButton
            Dim __ctrl As New Telerik.Web.UI.RadButton()
            Me.btnClose = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "btnClose"
            __ctrl.Text = "Close"
            __ctrl.OnClientClicked = "closeWindow"
            __ctrl.AutoPostBack = False
            __ctrl.UseSubmitBehavior = False
            __ctrl.CausesValidation = False
            __ctrl.RegisterWithScriptManager = False
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 12338, 224, False})
            Return __ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlSqlPOVendorSource() As SqlDataSource
            Dim __ctrl As New SqlDataSource()
            Me.SqlPOVendorSource = __ctrl
            __ctrl.ID = "SqlPOVendorSource"
            __ctrl.SelectCommand = "SELECT ContactID, DisplayName FROM Results_Contacts"
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 13151, 155, False})
            Return __ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlSqlPOClassSource() As SqlDataSource
            Dim __ctrl As New SqlDataSource()
            Me.SqlPOClassSource = __ctrl
            __ctrl.ID = "SqlPOClassSource"
            __ctrl.SelectCommand = "SELECT ClassCode, ClassDescription FROM Lookup_Class"
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 13316, 155, False})
            Return __ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlSqlAssignedToSource() As SqlDataSource
            Dim __ctrl As New SqlDataSource()
            Me.SqlAssignedToSource = __ctrl
            __ctrl.ID = "SqlAssignedToSource"
            __ctrl.SelectCommand = "SELECT UserID, FullName,IncludeInLookupList FROM SecUsers WHERE (IncludeInLookupList = 'Y') ORDER By UserID"
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 13481, 213, False})
            Return __ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlSqlProjectSource() As SqlDataSource
            Dim __ctrl As New SqlDataSource()
            Me.SqlProjectSource = __ctrl
            __ctrl.ID = "SqlProjectSource"
            __ctrl.SelectCommand = "SELECT Code FROM Results_Projects WHERE ExcludeFromList = 'N'"
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 13704, 164, False})
            Return __ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlRadWindowManager1() As Telerik.Web.UI.RadWindowManager
            Dim __ctrl As New Telerik.Web.UI.RadWindowManager()
            Me.RadWindowManager1 = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "RadWindowManager1"
            __ctrl.EnableShadow = True
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 13878, 121, False})
            Return __ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlform1() As HtmlForm
            Dim __ctrl As New HtmlForm()
            Me.form1 = __ctrl
            __ctrl.ID = "form1"
            Dim __ctrl1 As HiddenField = Me.__BuildControlhfAssignedTo()
            Dim __ctrl2 As HiddenField
            Dim __ctrl3 As HiddenField
            Dim __ctrl4 As HiddenField
            Dim __ctrl5 As Telerik.Web.UI.RadScriptManager
            Dim __ctrl6 As Label
            Dim __ctrl7 As Telerik.Web.UI.RadSplitter
            Dim __ctrl8 As Label
            Dim __ctrl9 As Button
            Dim __ctrl10 As Telerik.Web.UI.RadButton
            Dim __ctrl11 As SqlDataSource
            Dim __ctrl12 As SqlDataSource
            Dim __ctrl13 As SqlDataSource
            Dim __ctrl14 As SqlDataSource
            Dim __ctrl15 As Telerik.Web.UI.RadWindowManager
            Dim __parser As IParserAccessor = __ctrl
            __parser.AddParsedSubObject(__ctrl1)
            __ctrl2 = Me.__BuildControlhfProject()
            __parser.AddParsedSubObject(__ctrl2)
            __ctrl3 = Me.__BuildControlhfVendor()
            __parser.AddParsedSubObject(__ctrl3)
            __ctrl4 = Me.__BuildControlhfPOClass()
            __parser.AddParsedSubObject(__ctrl4)
            __ctrl5 = Me.__BuildControlRadScriptManager1()
            __parser.AddParsedSubObject(__ctrl5)
            __ctrl6 = Me.__BuildControlLabel1()
            __parser.AddParsedSubObject(__ctrl6)
            __ctrl7 = Me.__BuildControlRadSplitter1()
            __parser.AddParsedSubObject(__ctrl7)
            __ctrl8 = Me.__BuildControllblMessage()
            __parser.AddParsedSubObject(__ctrl8)
            __ctrl9 = Me.__BuildControlbtnUpdate()
            __parser.AddParsedSubObject(__ctrl9)
            __ctrl10 = Me.__BuildControlbtnClose()
            __parser.AddParsedSubObject(__ctrl10)
            __ctrl11 = Me.__BuildControlSqlPOVendorSource()
            __parser.AddParsedSubObject(__ctrl11)
            __ctrl12 = Me.__BuildControlSqlPOClassSource()
            __parser.AddParsedSubObject(__ctrl12)
            __ctrl13 = Me.__BuildControlSqlAssignedToSource()
            __parser.AddParsedSubObject(__ctrl13)
            __ctrl14 = Me.__BuildControlSqlProjectSource()
            __parser.AddParsedSubObject(__ctrl14)
            __ctrl15 = Me.__BuildControlRadWindowManager1()
            __parser.AddParsedSubObject(__ctrl15)
            __ctrl.SetRenderMethodDelegate(New RenderMethod(AddressOf Me.__Renderform1))
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 1601, 32, False})
            Return __ctrl
        End Function

        Private Sub __Renderform1(ByVal __w As HtmlTextWriter, ByVal parameterContainer As Control)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/ActivityMassUpdate.aspx", 1633, 11, True})
            __w.Write(vbCrLf & "         ")
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            parameterContainer.Controls(0).RenderControl(__w)
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/ActivityMassUpdate.aspx", 1696, 11, True})
            __w.Write(vbCrLf & "         ")
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            parameterContainer.Controls(1).RenderControl(__w)
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/ActivityMassUpdate.aspx", 1756, 11, True})
            __w.Write(vbCrLf & "         ")
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            parameterContainer.Controls(2).RenderControl(__w)
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/ActivityMassUpdate.aspx", 1815, 11, True})
            __w.Write(vbCrLf & "         ")
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            parameterContainer.Controls(3).RenderControl(__w)
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/ActivityMassUpdate.aspx", 1875, 10, True})
            __w.Write(vbCrLf & "        ")
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            parameterContainer.Controls(4).RenderControl(__w)
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/ActivityMassUpdate.aspx", 1986, 683, True})
            Me.WriteUTF8ResourceString(__w, 0, 683, True)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/ActivityMassUpdate.aspx", 2669, 28, False})
            __w.Write(Me.hfAssignedTo.ClientID)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/ActivityMassUpdate.aspx", 2697, 322, True})
            Me.WriteUTF8ResourceString(__w, 683, 322, True)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/ActivityMassUpdate.aspx", 3019, 25, False})
            __w.Write(Me.hfProject.ClientID)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/ActivityMassUpdate.aspx", 3044, 314, True})
            Me.WriteUTF8ResourceString(__w, 1005, 314, True)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/ActivityMassUpdate.aspx", 3358, 24, False})
            __w.Write(Me.hfVendor.ClientID)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/ActivityMassUpdate.aspx", 3382, 314, True})
            Me.WriteUTF8ResourceString(__w, 1319, 314, True)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/ActivityMassUpdate.aspx", 3696, 25, False})
            __w.Write(Me.hfPOClass.ClientID)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/ActivityMassUpdate.aspx", 3721, 271, True})
            Me.WriteUTF8ResourceString(__w, 1633, 271, True)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            parameterContainer.Controls(5).RenderControl(__w)
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/ActivityMassUpdate.aspx", 4059, 10, True})
            __w.Write(vbCrLf & "        ")
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            parameterContainer.Controls(6).RenderControl(__w)
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/ActivityMassUpdate.aspx", 11830, 154, True})
            __w.Write(vbCrLf &
                "        <table cellspacing=""2"" cellpadding=""1"" border=""0"" width=""99%"">" & vbCrLf &
                "            <tr>" & vbCrLf &
                "                <td style=""width: 40%;"">" & vbCrLf &
                "                    ")
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            parameterContainer.Controls(7).RenderControl(__w)
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/ActivityMassUpdate.aspx", 12028, 101, True})
            __w.Write(vbCrLf &
                "                </td>" & vbCrLf &
                "                <td align=""right"" style=""width: 60%;"">" & vbCrLf &
                "                    ")
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            parameterContainer.Controls(8).RenderControl(__w)
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/ActivityMassUpdate.aspx", 12316, 22, True})
            __w.Write(vbCrLf & "                    ")
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            parameterContainer.Controls(9).RenderControl(__w)
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/ActivityMassUpdate.aspx", 12562, 62, True})
            __w.Write(vbCrLf &
                "                </td>" & vbCrLf &
                "            </tr>" & vbCrLf &
                "        </table>" & vbCrLf)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/ActivityMassUpdate.aspx", 13141, 10, True})
            __w.Write(vbCrLf & "        ")
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            parameterContainer.Controls(10).RenderControl(__w)
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/ActivityMassUpdate.aspx", 13306, 10, True})
            __w.Write(vbCrLf & "        ")
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            parameterContainer.Controls(11).RenderControl(__w)
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/ActivityMassUpdate.aspx", 13471, 10, True})
            __w.Write(vbCrLf & "        ")
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            parameterContainer.Controls(12).RenderControl(__w)
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/ActivityMassUpdate.aspx", 13694, 10, True})
            __w.Write(vbCrLf & "        ")
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            parameterContainer.Controls(13).RenderControl(__w)
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/ActivityMassUpdate.aspx", 13868, 10, True})
            __w.Write(vbCrLf & "        ")
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            parameterContainer.Controls(14).RenderControl(__w)
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/ActivityMassUpdate.aspx", 13999, 6, True})
            __w.Write(vbCrLf & "    ")
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/ActivityMassUpdate.aspx", 14005, 7, False})
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control33() As LiteralControl
            Dim __ctrl As New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf)
            Me.__PageInspector_SetTraceData(New Object() {__ctrl, Nothing, 14012, 20, True})
            Return __ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControlTree(ByVal __ctrl As activitymassupdate_aspx)
            Me.InitializeCulture()
            Dim __ctrl1 As LiteralControl = Me.__BuildControl__control2()
            Dim __ctrl2 As HtmlHead
            Dim __ctrl3 As LiteralControl
            Dim __ctrl4 As HtmlForm
            Dim __ctrl5 As LiteralControl
            Dim __parser As IParserAccessor = __ctrl
            __parser.AddParsedSubObject(__ctrl1)
            __ctrl2 = Me.__BuildControl__control3()
            __parser.AddParsedSubObject(__ctrl2)
            __ctrl3 = Me.__BuildControl__control7()
            __parser.AddParsedSubObject(__ctrl3)
            __ctrl4 = Me.__BuildControlform1()
            __parser.AddParsedSubObject(__ctrl4)
            __ctrl5 = Me.__BuildControl__control33()
            __parser.AddParsedSubObject(__ctrl5)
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
            Return -1140669461
        End Function

        <DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(ByVal context As HttpContext)
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
