Option Strict On
Option Explicit On

Imports System.Reflection
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls
Imports Telerik.Web.UI

Namespace ASP

    <Global.System.Runtime.CompilerServices.CompilerGlobalScope()>
    Partial Public Class requestcustomform_aspx
        Inherits Global.RequestCustomForm

        Private Shared __initialized As Boolean

        Private Shared __stringResource As Object

        Private Shared __fileDependencies As Object

        Private Shared __PageInspector_SetTraceDataMethod As MethodInfo = __PageInspector_LoadHelper("SetTraceData")

        Private Shared __PageInspector_BeginRenderTracingMethod As MethodInfo = __PageInspector_LoadHelper("BeginRenderTracing")

        Private Shared __PageInspector_EndRenderTracingMethod As MethodInfo = __PageInspector_LoadHelper("EndRenderTracing")

        <DebuggerNonUserCode()>
        Public Sub New()
            MyBase.New()
            Me.AppRelativeVirtualPath = "~/RequestCustomForm.aspx"
            If Not __initialized Then
                ' Mono finds no string resource in the DLL: '__stringResource = Me.ReadStringResource()
                Dim dependencies As String() = New String(1) {}
                dependencies(0) = "~/RequestCustomForm.aspx"
                dependencies(1) = "~/RequestCustomForm.aspx.vb"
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
            Dim literal As LiteralControl = New LiteralControl(vbCrLf & vbCrLf & "<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd"">" & vbCrLf & "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf)
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 160, 172, True})
            Return literal
        End Function

        Private Shared Function __PageInspector_LoadHelper(ByVal helperName As String) As MethodInfo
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
        Private Function __BuildControl__control4() As HtmlLink
            Dim link As HtmlLink = New HtmlLink()
            CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            link.Href = "StyleSheets/RequestCustomForm.css"
            CType(link, IAttributeAccessor).SetAttribute("type", "text/css")
            Me.__PageInspector_SetTraceData(New Object() {link, Nothing, 359, 82, False})
            Return link
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control5() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf & vbCrLf & "    <script type=""text/javascript"" src=""Scripts/JQuery/jquery-1.7.2.min.js""></script>" & vbCrLf & vbCrLf & "    ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 441, 97, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control6() As HtmlTitle
            Dim title As HtmlTitle = New HtmlTitle()
            Me.__PageInspector_SetTraceData(New Object() {title, Nothing, 538, 15, False})
            Return title
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlRadCodeBlock1() As RadCodeBlock
            Dim codeBlock As RadCodeBlock = New RadCodeBlock()
            Me.RadCodeBlock1 = codeBlock
            codeBlock.ID = "RadCodeBlock1"
            codeBlock.SetRenderMethodDelegate(New RenderMethod(AddressOf Me.__RenderRadCodeBlock1))
            Me.__PageInspector_SetTraceData(New Object() {codeBlock, Nothing, 559, 1226, False})
            Return codeBlock
        End Function

        Private Sub __RenderRadCodeBlock1(ByVal __w As HtmlTextWriter, ByVal parameterContainer As Control)
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RequestCustomForm.aspx", 615, 282, True})
            ' Mono finds no string resource in the DLL: 'Me.WriteUTF8ResourceString(__w, 0, 282, True)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RequestCustomForm.aspx", 897, 32, False})
            __w.Write(Me.rcbElevatorStops.ClientID)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/RequestCustomForm.aspx", 929, 833, True})
            ' Mono finds no string resource in the DLL: 'Me.WriteUTF8ResourceString(__w, 282, 833, True)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control3() As HtmlHead
            Dim head As HtmlHead = New HtmlHead("head")
            Dim link As HtmlLink = Me.__BuildControl__control4()
            Dim literal As LiteralControl
            Dim title As HtmlTitle
            Dim codeBlock As RadCodeBlock
            Dim parser As IParserAccessor = CType(head, IParserAccessor)
            parser.AddParsedSubObject(link)
            literal = Me.__BuildControl__control5()
            parser.AddParsedSubObject(literal)
            title = Me.__BuildControl__control6()
            parser.AddParsedSubObject(title)
            codeBlock = Me.__BuildControlRadCodeBlock1()
            parser.AddParsedSubObject(codeBlock)
            Me.__PageInspector_SetTraceData(New Object() {head, Nothing, 332, 1462, False})
            Return head
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control7() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf & "<body>" & vbCrLf & "    ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 1794, 14, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control8() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf & "        ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 1846, 10, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control10() As TargetControl
            Dim target As TargetControl = New TargetControl()
            target.ControlsToApplySkin = CType(CLng([Enum].ToObject(GetType(ControlTypeToApplySkin), 70368744177700L)), ControlTypeToApplySkin)
            target.ControlID = "formRequest"
            target.Skin = "Bootstrap"
            Return target
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control9(ByVal ctrl As TargetControlCollection)
            Dim target As TargetControl = Me.__BuildControl__control10()
            ctrl.Add(target)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControlRadSkinManager1() As RadSkinManager
            Dim skinManager As RadSkinManager = New RadSkinManager()
            Me.RadSkinManager1 = skinManager
            skinManager.ID = "RadSkinManager1"
            Me.__BuildControl__control9(skinManager.TargetControls)
            Me.__PageInspector_SetTraceData(New Object() {skinManager, Nothing, 1856, 318, False})
            Return skinManager
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control11() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf & "        ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 2174, 10, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlRadScriptManager1() As RadScriptManager
            Dim scriptManager As RadScriptManager = New RadScriptManager()
            Me.RadScriptManager1 = scriptManager
            scriptManager.ID = "RadScriptManager1"
            Me.__PageInspector_SetTraceData(New Object() {scriptManager, Nothing, 2184, 101, False})
            Return scriptManager
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control12() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf & "        ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 2285, 10, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control13() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf & "            <p>" & vbCrLf & "                Page was not properly setup. Please properly configure the settings in the RequestCustom.xml" & vbCrLf & "                file.</p>" & vbCrLf & "        ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 2352, 164, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControldivInvalidSetup() As HtmlGenericControl
            Dim div As HtmlGenericControl = New HtmlGenericControl("div")
            Me.divInvalidSetup = div
            div.ID = "divInvalidSetup"
            div.Visible = False
            Dim literal As LiteralControl = Me.__BuildControl__control13()
            Dim parser As IParserAccessor = CType(div, IParserAccessor)
            parser.AddParsedSubObject(literal)
            Me.__PageInspector_SetTraceData(New Object() {div, Nothing, 2295, 227, False})
            Return div
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control14() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf & "        ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 2522, 10, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control15() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf & "            ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 2586, 14, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control19() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf & "                            <div class=""Div_PersonalInfo"">" & vbCrLf & "                                ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 2905, 94, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control26() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf & "                                                        <label for=""rtbFirstName"" class=""Label_Required"">" & vbCrLf & "                                                            First Name*</label>" & vbCrLf & "                                                        ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 3518, 246, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlrfvFirstName() As RequiredFieldValidator
            Dim validator As RequiredFieldValidator = New RequiredFieldValidator()
            Me.rfvFirstName = validator
            validator.ApplyStyleSheetSkin(Me)
            validator.ID = "rfvFirstName"
            validator.ControlToValidate = "rtbFirstName"
            validator.ErrorMessage = "Please enter first name."
            validator.Text = "[Required]"
            validator.Display = ValidatorDisplay.Static
            validator.CssClass = "Validation_Label"
            Me.__PageInspector_SetTraceData(New Object() {validator, Nothing, 3764, 287, False})
            Return validator
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control27() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf & "                                                        ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 4051, 58, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlrtbFirstName() As RadTextBox
            Dim textBox As RadTextBox = New RadTextBox()
            Me.rtbFirstName = textBox
            textBox.ApplyStyleSheetSkin(Me)
            textBox.ID = "rtbFirstName"
            textBox.Width = New Unit(100.0R, UnitType.Percentage)
            textBox.MaxLength = 30
            textBox.CssClass = "Input_Required"
            Me.__PageInspector_SetTraceData(New Object() {textBox, Nothing, 4109, 247, False})
            Return textBox
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control28() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf & "                                                    ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 4356, 54, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control25() As LayoutColumn
            Dim column As LayoutColumn = New LayoutColumn()
            column.ApplyStyleSheetSkin(Me)
            column.Span = 6
            column.SpanXs = 12
            column.CssClass = "contentColumn"
            Dim label As LiteralControl = Me.__BuildControl__control26()
            Dim validator As RequiredFieldValidator
            Dim spacer As LiteralControl
            Dim textBox As RadTextBox
            Dim closing As LiteralControl
            Dim parser As IParserAccessor = CType(column, IParserAccessor)
            parser.AddParsedSubObject(label)
            validator = Me.__BuildControlrfvFirstName()
            parser.AddParsedSubObject(validator)
            spacer = Me.__BuildControl__control27()
            parser.AddParsedSubObject(spacer)
            textBox = Me.__BuildControlrtbFirstName()
            parser.AddParsedSubObject(textBox)
            closing = Me.__BuildControl__control28()
            parser.AddParsedSubObject(closing)
            Me.__PageInspector_SetTraceData(New Object() {column, Nothing, 3450, 983, False})
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control30() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf & "                                                        <label for=""rtbLastName"" class=""Label_Required"">" & vbCrLf & "                                                            Last Name*</label>" & vbCrLf & "                                                        ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 4555, 244, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlrfvLastName() As RequiredFieldValidator
            Dim validator As RequiredFieldValidator = New RequiredFieldValidator()
            Me.rfvLastName = validator
            validator.ApplyStyleSheetSkin(Me)
            validator.ID = "rfvLastName"
            validator.ControlToValidate = "rtbLastName"
            validator.ErrorMessage = "Please enter last name."
            validator.Text = "[Required]"
            validator.Display = ValidatorDisplay.Static
            validator.CssClass = "Validation_Label"
            Me.__PageInspector_SetTraceData(New Object() {validator, Nothing, 4799, 284, False})
            Return validator
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control31() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf & "                                                        ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 5083, 58, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlrtbLastName() As RadTextBox
            Dim textBox As RadTextBox = New RadTextBox()
            Me.rtbLastName = textBox
            textBox.ApplyStyleSheetSkin(Me)
            textBox.ID = "rtbLastName"
            textBox.Width = New Unit(100.0R, UnitType.Percentage)
            textBox.MaxLength = 30
            textBox.CssClass = "Input_Required"
            Me.__PageInspector_SetTraceData(New Object() {textBox, Nothing, 5141, 185, False})
            Return textBox
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control32() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf & "                                                    ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 5326, 54, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control29() As LayoutColumn
            Dim column As LayoutColumn = New LayoutColumn()
            column.ApplyStyleSheetSkin(Me)
            column.Span = 6
            column.SpanXs = 12
            column.CssClass = "contentColumn"
            Dim label As LiteralControl = Me.__BuildControl__control30()
            Dim validator As RequiredFieldValidator
            Dim spacer As LiteralControl
            Dim textBox As RadTextBox
            Dim closing As LiteralControl
            Dim parser As IParserAccessor = CType(column, IParserAccessor)
            parser.AddParsedSubObject(label)
            validator = Me.__BuildControlrfvLastName()
            parser.AddParsedSubObject(validator)
            spacer = Me.__BuildControl__control31()
            parser.AddParsedSubObject(spacer)
            textBox = Me.__BuildControlrtbLastName()
            parser.AddParsedSubObject(textBox)
            closing = Me.__BuildControl__control32()
            parser.AddParsedSubObject(closing)
            Me.__PageInspector_SetTraceData(New Object() {column, Nothing, 4487, 916, False})
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control24(ByVal ctrl As Global.Telerik.Web.UI.PageLayout.LayoutColumnCollection)
            Dim firstColumn As LayoutColumn = Me.__BuildControl__control25()
            ctrl.Add(firstColumn)
            Dim secondColumn As LayoutColumn = Me.__BuildControl__control29()
            ctrl.Add(secondColumn)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control23() As LayoutRow
            Dim row As LayoutRow = New LayoutRow()
            row.ApplyStyleSheetSkin(Me)
            row.RowType = CType(2, Global.Telerik.Web.UI.PageLayout.Enums.RowType)
            row.WrapperHtmlTag = CType(0, Global.Telerik.Web.UI.PageLayout.TagName)
            row.CssClass = "contentRow"
            Me.__BuildControl__control24(row.Columns)
            Me.__PageInspector_SetTraceData(New Object() {row, Nothing, 3261, 2268, False})
            Return row
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control36() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf & "                                                        <label for=""rtbCompanyName"" class=""Label_Default"">" & vbCrLf & "                                                            Company Name (if applicable)</label>" & vbCrLf & "                                                        ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 5832, 264, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlrtbCompanyName() As RadTextBox
            Dim textBox As RadTextBox = New RadTextBox()
            Me.rtbCompanyName = textBox
            textBox.ApplyStyleSheetSkin(Me)
            textBox.ID = "rtbCompanyName"
            textBox.Width = New Unit(100.0R, UnitType.Percentage)
            textBox.MaxLength = 100
            textBox.CssClass = "Input_Default"
            Me.__PageInspector_SetTraceData(New Object() {textBox, Nothing, 6096, 249, False})
            Return textBox
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control37() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf & "                                                    ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 6345, 54, True})
            Return literal
        End Function

    End Class

End Namespace
