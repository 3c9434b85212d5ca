Imports System.Globalization
Imports System.Reflection
Imports System.Runtime.CompilerServices
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP
    <CompilerGlobalScope()>
    Public Class belnoren_sv_view2_aspx
        Inherits Global.BelnoRen_SV_View2

        Private Shared __initialized As Boolean
        Private Shared __fileDependencies As Object
        Private Shared __PageInspector_SetTraceDataMethod As MethodInfo = __PageInspector_LoadHelper("SetTraceData")

        <DebuggerNonUserCode()>
        Public Sub New()
            Me.AppRelativeVirtualPath = "~/BelnoRen/SV_View2.aspx"
            If Not __initialized Then
                Dim dependencies As String() = New String(1) {}
                dependencies(0) = "~/BelnoRen/SV_View2.aspx"
                dependencies(1) = "~/BelnoRen/SV_View2.aspx.vb"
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
            Dim literal As LiteralControl = New LiteralControl(vbCrLf &
                "<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.1//EN"" ""http://www.w3.org/TR/xhtml11/DTD/xhtml11.dtd"">" & vbCrLf &
                "<html xmlns='http://www.w3.org/1999/xhtml'>" & vbCrLf)
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 200, 146, True})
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

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control3() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf & vbCrLf &
                "    <script type=""text/javascript"" src=""../Scripts/JQuery/jquery-1.7.2.min.js""></script>" & vbCrLf & vbCrLf &
                "    ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 378, 100, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control5() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl("BelnoRen")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 485, 11, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control4() As HtmlTitle
            Dim title As HtmlTitle = New HtmlTitle()
            Dim parser As IParserAccessor = title
            parser.AddParsedSubObject(Me.__BuildControl__control5())
            Me.__PageInspector_SetTraceData(New Object() {title, Nothing, 478, 26, False})
            Return title
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control6() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf &
                "    <style type=""text/css"">" & vbCrLf &
                "        #lblBelnoRen" & vbCrLf &
                "        {" & vbCrLf &
                "            color: #384e73;" & vbCrLf &
                "            font-family: Arial;" & vbCrLf &
                "            font-size: x-large;" & vbCrLf &
                "            font-weight: bold;" & vbCrLf &
                "            margin-left: 0px;" & vbCrLf &
                "        }" & vbCrLf &
                "        #lblRecordInfo" & vbCrLf &
                "        {" & vbCrLf &
                "            color: #384e73;" & vbCrLf &
                "            font-size: large;" & vbCrLf &
                "            margin-left: 0px;" & vbCrLf &
                "        }" & vbCrLf &
                "    </style>" & vbCrLf)
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 504, 386, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlHead1() As HtmlHead
            Dim head As HtmlHead = New HtmlHead("head")
            Me.Head1 = head
            head.ID = "Head1"
            Dim parser As IParserAccessor = head
            parser.AddParsedSubObject(Me.__BuildControl__control3())
            parser.AddParsedSubObject(Me.__BuildControl__control4())
            parser.AddParsedSubObject(Me.__BuildControl__control6())
            Me.__PageInspector_SetTraceData(New Object() {head, Nothing, 346, 551, False})
            Return head
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control7() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf & "<body>" & vbCrLf & "    ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 897, 14, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control8() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf & "        ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 943, 10, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlRadScriptManager1() As Telerik.Web.UI.RadScriptManager
            Dim scriptManager As Telerik.Web.UI.RadScriptManager = New Telerik.Web.UI.RadScriptManager()
            Me.RadScriptManager1 = scriptManager
            scriptManager.ID = "RadScriptManager1"
            Me.__PageInspector_SetTraceData(New Object() {scriptManager, Nothing, 953, 66, False})
            Return scriptManager
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control9() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf & "        ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 1019, 10, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlQsfFromDecorator() As Telerik.Web.UI.RadFormDecorator
            Dim decorator As Telerik.Web.UI.RadFormDecorator = New Telerik.Web.UI.RadFormDecorator()
            Me.QsfFromDecorator = decorator
            decorator.ApplyStyleSheetSkin(Me)
            decorator.ID = "QsfFromDecorator"
            decorator.DecoratedControls = Telerik.Web.UI.FormDecoratorDecoratedControls.All
            decorator.EnableRoundedCorners = False
            Me.__PageInspector_SetTraceData(New Object() {decorator, Nothing, 1029, 131, False})
            Return decorator
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control10() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf & "        ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 1160, 10, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control11() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf & vbCrLf &
                "            <script type=""text/javascript"">" & vbCrLf &
                "                var uploadedFilesCount = 0;" & vbCrLf &
                "                var isEditMode;" & vbCrLf &
                "                function validateRadUpload(source, e) {" & vbCrLf &
                "                    // When the RadGrid is in Edit mode the user is not obliged to upload file." & vbCrLf &
                "                    if (isEditMode == null || isEditMode == undefined) {" & vbCrLf &
                "                        e.IsValid = false;" & vbCrLf & vbCrLf &
                "                        if (uploadedFilesCount > 0) {" & vbCrLf &
                "                            e.IsValid = true;" & vbCrLf &
                "                        }" & vbCrLf &
                "                    }" & vbCrLf &
                "                    isEditMode = null;" & vbCrLf &
                "                }" & vbCrLf & vbCrLf &
                "                function OnClientFileUploaded(sender, args) {" & vbCrLf &
                "                    uploadedFilesCount++;" & vbCrLf & vbCrLf &
                "                    var txbName = document.getElementById(window['txbName']);" & vbCrLf &
                "                    if (txbName.value.length == 0) {" & vbCrLf &
                "                        txbName.value = args.get_fileName();" & vbCrLf &
                "                    }" & vbCrLf &
                "                    var txbDescription = document.getElementById(window['txbDescription']);" & vbCrLf &
                "                    if (txbDescription.value.length == 0) {" & vbCrLf &
                "                        txbDescription.value = document.getElementById('lblRecordInfo').innerText;" & vbCrLf &
                "                    }" & vbCrLf &
                "                }" & vbCrLf & vbCrLf &
                "             " & vbCrLf &
                "            </script>" & vbCrLf & vbCrLf &
                "        ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 1226, 1286, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlRadCodeBlock1() As Telerik.Web.UI.RadCodeBlock
            Dim codeBlock As Telerik.Web.UI.RadCodeBlock = New Telerik.Web.UI.RadCodeBlock()
            Me.RadCodeBlock1 = codeBlock
            codeBlock.ID = "RadCodeBlock1"
            Dim parser As IParserAccessor = codeBlock
            parser.AddParsedSubObject(Me.__BuildControl__control11())
            Me.__PageInspector_SetTraceData(New Object() {codeBlock, Nothing, 1170, 1365, False})
            Return codeBlock
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control12() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf & "        ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 2535, 10, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control13() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf & "        <div id=""divHeader"">" & vbCrLf & "            ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 3061, 44, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControllblBelnoRen() As Label
            Dim label As Label = New Label()
            Me.lblBelnoRen = label
            label.ApplyStyleSheetSkin(Me)
            label.ID = "lblBelnoRen"
            label.Text = "BelnoRen Documents"
            Me.__PageInspector_SetTraceData(New Object() {label, Nothing, 3105, 76, False})
            Return label
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control14() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl("<br />" & vbCrLf & "            <br />" & vbCrLf & "            ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 3181, 40, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControllblRecordInfo() As Label
            Dim label As Label = New Label()
            Me.lblRecordInfo = label
            label.ApplyStyleSheetSkin(Me)
            label.ID = "lblRecordInfo"
            label.Text = ""
            Me.__PageInspector_SetTraceData(New Object() {label, Nothing, 3221, 55, False})
            Return label
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control15() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl("<br />" & vbCrLf & "            <br />" & vbCrLf & "        </div>" & vbCrLf & "        ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 3276, 52, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control16() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf & "            ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 3368, 14, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControllblCredentials() As Label
            Dim label As Label = New Label()
            Me.lblCredentials = label
            label.ApplyStyleSheetSkin(Me)
            label.ID = "lblCredentials"
            label.Text = "Login credentials required"
            Me.__PageInspector_SetTraceData(New Object() {label, Nothing, 3382, 82, False})
            Return label
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control17() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl("<br />" & vbCrLf &
                "            <br />" & vbCrLf &
                "            <table>" & vbCrLf &
                "                <tr>" & vbCrLf &
                "                    <td>" & vbCrLf &
                "                        ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 3464, 121, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControllblSVEmail() As Label
            Dim label As Label = New Label()
            Me.lblSVEmail = label
            label.ApplyStyleSheetSkin(Me)
            label.ID = "lblSVEmail"
            label.Text = "BelnoRen Email"
            Me.__PageInspector_SetTraceData(New Object() {label, Nothing, 3585, 69, False})
            Return label
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control18() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf &
                "                    </td>" & vbCrLf &
                "                    <td>" & vbCrLf &
                "                        ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 3654, 79, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControltxtSVEmail() As TextBox
            Dim textBox As TextBox = New TextBox()
            Me.txtSVEmail = textBox
            textBox.ApplyStyleSheetSkin(Me)
            textBox.ID = "txtSVEmail"
            textBox.Text = ""
            Me.__PageInspector_SetTraceData(New Object() {textBox, Nothing, 3733, 54, False})
            Return textBox
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control19() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf &
                "                    </td>" & vbCrLf &
                "                </tr>" & vbCrLf &
                "                <tr>" & vbCrLf &
                "                    <td>" & vbCrLf &
                "                        ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 3787, 124, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControllblSVPin() As Label
            Dim label As Label = New Label()
            Me.lblSVPin = label
            label.ApplyStyleSheetSkin(Me)
            label.ID = "lblSVPin"
            label.Text = "BelnoRen PIN"
            Me.__PageInspector_SetTraceData(New Object() {label, Nothing, 3911, 65, False})
            Return label
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control20() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf &
                "                    </td>" & vbCrLf &
                "                    <td>" & vbCrLf &
                "                        ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 3976, 79, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControltxtSVPin() As TextBox
            Dim textBox As TextBox = New TextBox()
            Me.txtSVPin = textBox
            textBox.ApplyStyleSheetSkin(Me)
            textBox.ID = "txtSVPin"
            textBox.Text = ""
            Me.__PageInspector_SetTraceData(New Object() {textBox, Nothing, 4055, 52, False})
            Return textBox
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control21() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf &
                "                    </td>" & vbCrLf &
                "                    <td>" & vbCrLf &
                "                        ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 4107, 79, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlcmdGetPin() As Button
            Dim button As Button = New Button()
            Me.cmdGetPin = button
            button.ApplyStyleSheetSkin(Me)
            button.ID = "cmdGetPin"
            button.Text = "Get PIN for above EMail Address"
            Me.__PageInspector_SetTraceData(New Object() {button, Nothing, 4186, 83, False})
            Return button
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control22() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf &
                "                    </td>" & vbCrLf &
                "                </tr>" & vbCrLf &
                "                <tr>" & vbCrLf &
                "                    <td>" & vbCrLf &
                "                        ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 4269, 124, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlCmdGo() As Button
            Dim button As Button = New Button()
            Me.CmdGo = button
            button.ApplyStyleSheetSkin(Me)
            button.ID = "CmdGo"
            button.Height = New Unit(26, UnitType.Pixel)
            button.Text = "Save and Proceed"
            button.CssClass = "GoButton"
            Me.__PageInspector_SetTraceData(New Object() {button, Nothing, 4393, 98, False})
            Return button
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control23() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf &
                "                    </td>" & vbCrLf &
                "                    <td>" & vbCrLf &
                "                    </td>" & vbCrLf &
                "                </tr>" & vbCrLf &
                "            </table>" & vbCrLf &
                "        ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 4491, 135, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControldivCredentials() As HtmlGenericControl
            Dim div As HtmlGenericControl = New HtmlGenericControl("div")
            Me.divCredentials = div
            div.ID = "divCredentials"
            Dim parser As IParserAccessor = div
            parser.AddParsedSubObject(Me.__BuildControl__control16())
            parser.AddParsedSubObject(Me.__BuildControllblCredentials())
            parser.AddParsedSubObject(Me.__BuildControl__control17())
            parser.AddParsedSubObject(Me.__BuildControllblSVEmail())
            parser.AddParsedSubObject(Me.__BuildControl__control18())
            parser.AddParsedSubObject(Me.__BuildControltxtSVEmail())
            parser.AddParsedSubObject(Me.__BuildControl__control19())
            parser.AddParsedSubObject(Me.__BuildControllblSVPin())
            parser.AddParsedSubObject(Me.__BuildControl__control20())
            parser.AddParsedSubObject(Me.__BuildControltxtSVPin())
            parser.AddParsedSubObject(Me.__BuildControl__control21())
            parser.AddParsedSubObject(Me.__BuildControlcmdGetPin())
            parser.AddParsedSubObject(Me.__BuildControl__control22())
            parser.AddParsedSubObject(Me.__BuildControlCmdGo())
            parser.AddParsedSubObject(Me.__BuildControl__control23())
            Me.__PageInspector_SetTraceData(New Object() {div, Nothing, 3328, 1304, False})
            Return div
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control24() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf & "        ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 4632, 10, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control25() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf & "            <div>" & vbCrLf & "                ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 4675, 37, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control26(ByVal __ctrl As Telerik.Web.UI.GridClientSettings)
            __ctrl.EnablePostBackOnRowClick = True
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control30(ByVal __ctrl As TableItemStyle)
            __ctrl.Width = New Unit(36, UnitType.Pixel)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control29() As Telerik.Web.UI.GridEditCommandColumn
            Dim column As Telerik.Web.UI.GridEditCommandColumn = New Telerik.Web.UI.GridEditCommandColumn()
            column.ButtonType = Telerik.Web.UI.GridButtonColumnType.ImageButton
            column.Visible = False
            Me.__BuildControl__control30(column.HeaderStyle)
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control32(ByVal __ctrl As TableItemStyle)
            __ctrl.Width = New Unit(36, UnitType.Pixel)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control31() As Telerik.Web.UI.GridButtonColumn
            Dim column As Telerik.Web.UI.GridButtonColumn = New Telerik.Web.UI.GridButtonColumn()
            column.ImageUrl = "~/Images/openfile.gif"
            column.ButtonType = Telerik.Web.UI.GridButtonColumnType.ImageButton
            column.CommandName = "SVOpen"
            Me.__BuildControl__control32(column.HeaderStyle)
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control35() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf & "                                    ")
            literal.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 6222, 38, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control36() As Label
            Dim label As Label = New Label()
            label.TemplateControl = Me
            label.ApplyStyleSheetSkin(Me)
            label.ID = "lblName"
            AddHandler label.DataBinding, AddressOf Me.__DataBinding__control36
            Me.__PageInspector_SetTraceData(New Object() {label, Nothing, 6260, 78, False})
            Return label
        End Function

        Public Sub __DataBinding__control36(ByVal sender As Object, ByVal e As EventArgs)
            Dim container As Telerik.Web.UI.GridItem
            Dim target As Label = CType(sender, Label)
            container = CType(target.BindingContainer, Telerik.Web.UI.GridItem)
            target.Text = Convert.ToString(Me.Eval("Name"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control37() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf & "                                ")
            literal.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 6338, 34, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control34(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(Me.__BuildControl__control35())
            parser.AddParsedSubObject(Me.__BuildControl__control36())
            parser.AddParsedSubObject(Me.__BuildControl__control37())
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control39() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf & "                                    ")
            literal.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 6439, 38, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control40() As Telerik.Web.UI.RadTextBox
            Dim textBox As Telerik.Web.UI.RadTextBox = New Telerik.Web.UI.RadTextBox()
            textBox.TemplateControl = Me
            textBox.ApplyStyleSheetSkin(Me)
            textBox.Width = New Unit(200, UnitType.Pixel)
            textBox.ID = "txbName"
            AddHandler textBox.DataBinding, AddressOf Me.__DataBinding__control40
            Me.__PageInspector_SetTraceData(New Object() {textBox, Nothing, 6477, 148, False})
            Return textBox
        End Function

        Public Sub __DataBinding__control40(ByVal sender As Object, ByVal e As EventArgs)
            Dim container As Telerik.Web.UI.GridItem
            Dim target As Telerik.Web.UI.RadTextBox = CType(sender, Telerik.Web.UI.RadTextBox)
            container = CType(target.BindingContainer, Telerik.Web.UI.GridItem)
            target.Text = Convert.ToString(Me.Eval("Name"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control41() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf & "                                    ")
            literal.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 6625, 38, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control42() As RequiredFieldValidator
            Dim validator As RequiredFieldValidator = New RequiredFieldValidator()
            validator.TemplateControl = Me
            validator.ApplyStyleSheetSkin(Me)
            validator.ID = "Requiredfieldvalidator1"
            validator.ControlToValidate = "txbName"
            validator.ErrorMessage = "Please enter a name"
            validator.Display = ValidatorDisplay.Dynamic
            validator.SetFocusOnError = True
            validator.ForeColor = System.Drawing.Color.Red
            Me.__PageInspector_SetTraceData(New Object() {validator, Nothing, 6663, 262, False})
            Return validator
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control43() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf & "                                ")
            literal.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 6925, 34, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control38(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(Me.__BuildControl__control39())
            parser.AddParsedSubObject(Me.__BuildControl__control40())
            parser.AddParsedSubObject(Me.__BuildControl__control41())
            parser.AddParsedSubObject(Me.__BuildControl__control42())
            parser.AddParsedSubObject(Me.__BuildControl__control43())
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control44(ByVal __ctrl As TableItemStyle)
            __ctrl.Width = New Unit(20, UnitType.Percentage)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control33() As Telerik.Web.UI.GridTemplateColumn
            Dim column As Telerik.Web.UI.GridTemplateColumn = New Telerik.Web.UI.GridTemplateColumn()
            column.ItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control34), Nothing)
            column.EditItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control38), Nothing)
            column.HeaderText = "Name"
            column.UniqueName = "Name"
            column.SortExpression = "Name"
            Me.__BuildControl__control44(column.HeaderStyle)
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control47() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf & "                                    ")
            literal.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 7352, 38, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control48() As Label
            Dim label As Label = New Label()
            label.TemplateControl = Me
            label.ApplyStyleSheetSkin(Me)
            label.ID = "lblDescription"
            AddHandler label.DataBinding, AddressOf Me.__DataBinding__control48
            Me.__PageInspector_SetTraceData(New Object() {label, Nothing, 7390, 186, False})
            Return label
        End Function

        Public Sub __DataBinding__control48(ByVal sender As Object, ByVal e As EventArgs)
            Dim container As Telerik.Web.UI.GridItem
            Dim target As Label = CType(sender, Label)
            container = CType(target.BindingContainer, Telerik.Web.UI.GridItem)
            target.Text = Convert.ToString(TrimDescription(CStr(IIf(Not Me.Eval("Description") Is DBNull.Value, Me.Eval("Description"), String.Empty))), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control49() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf & "                                ")
            literal.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 7576, 34, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control46(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(Me.__BuildControl__control47())
            parser.AddParsedSubObject(Me.__BuildControl__control48())
            parser.AddParsedSubObject(Me.__BuildControl__control49())
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control51() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf & "                                    ")
            literal.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 7677, 38, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control52() As Telerik.Web.UI.RadTextBox
            Dim textBox As Telerik.Web.UI.RadTextBox = New Telerik.Web.UI.RadTextBox()
            textBox.TemplateControl = Me
            textBox.ApplyStyleSheetSkin(Me)
            textBox.ID = "txbDescription"
            textBox.Width = New Unit(300, UnitType.Pixel)
            textBox.TextMode = Telerik.Web.UI.InputMode.MultiLine
            textBox.Height = New Unit(150, UnitType.Pixel)
            AddHandler textBox.DataBinding, AddressOf Me.__DataBinding__control52
            Me.__PageInspector_SetTraceData(New Object() {textBox, Nothing, 7715, 239, False})
            Return textBox
        End Function

        Public Sub __DataBinding__control52(ByVal sender As Object, ByVal e As EventArgs)
            Dim container As Telerik.Web.UI.GridItem
            Dim target As Telerik.Web.UI.RadTextBox = CType(sender, Telerik.Web.UI.RadTextBox)
            container = CType(target.BindingContainer, Telerik.Web.UI.GridItem)
            target.Text = Convert.ToString(Me.Eval("Description"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control53() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf & "                                    ")
            literal.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 7954, 38, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control54() As RequiredFieldValidator
            Dim validator As RequiredFieldValidator = New RequiredFieldValidator()
            validator.TemplateControl = Me
            validator.ApplyStyleSheetSkin(Me)
            validator.ID = "RequiredfieldvalidatorDescription"
            validator.ControlToValidate = "txbDescription"
            validator.ErrorMessage = "Please enter a description"
            validator.Display = ValidatorDisplay.Dynamic
            validator.SetFocusOnError = True
            validator.ForeColor = System.Drawing.Color.Red
            Me.__PageInspector_SetTraceData(New Object() {validator, Nothing, 7992, 327, False})
            Return validator
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control55() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf & "                                ")
            literal.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 8319, 34, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control50(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(Me.__BuildControl__control51())
            parser.AddParsedSubObject(Me.__BuildControl__control52())
            parser.AddParsedSubObject(Me.__BuildControl__control53())
            parser.AddParsedSubObject(Me.__BuildControl__control54())
            parser.AddParsedSubObject(Me.__BuildControl__control55())
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control56(ByVal __ctrl As TableItemStyle)
            __ctrl.Width = New Unit(50, UnitType.Percentage)
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control57(ByVal __ctrl As TableItemStyle)
            __ctrl.VerticalAlign = System.Web.UI.WebControls.VerticalAlign.Top
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control45() As Telerik.Web.UI.GridTemplateColumn
            Dim column As Telerik.Web.UI.GridTemplateColumn = New Telerik.Web.UI.GridTemplateColumn()
            column.ItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control46), Nothing)
            column.EditItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control50), Nothing)
            column.HeaderText = "Description"
            column.UniqueName = "Description"
            column.DataField = "Description"
            column.SortExpression = "Description"
            Me.__BuildControl__control56(column.HeaderStyle)
            Me.__BuildControl__control57(column.ItemStyle)
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control60() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf & "                                    ")
            literal.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 8797, 38, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control61() As Label
            Dim label As Label = New Label()
            label.TemplateControl = Me
            label.ApplyStyleSheetSkin(Me)
            label.ID = "lblSize"
            AddHandler label.DataBinding, AddressOf Me.__DataBinding__control61
            Me.__PageInspector_SetTraceData(New Object() {label, Nothing, 8835, 78, False})
            Return label
        End Function

        Public Sub __DataBinding__control61(ByVal sender As Object, ByVal e As EventArgs)
            Dim container As Telerik.Web.UI.GridItem
            Dim target As Label = CType(sender, Label)
            container = CType(target.BindingContainer, Telerik.Web.UI.GridItem)
            target.Text = Convert.ToString(Me.Eval("Size"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control62() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf & "                                ")
            literal.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 8913, 34, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control59(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(Me.__BuildControl__control60())
            parser.AddParsedSubObject(Me.__BuildControl__control61())
            parser.AddParsedSubObject(Me.__BuildControl__control62())
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control63(ByVal __ctrl As TableItemStyle)
            __ctrl.Width = New Unit(125, UnitType.Pixel)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control58() As Telerik.Web.UI.GridTemplateColumn
            Dim column As Telerik.Web.UI.GridTemplateColumn = New Telerik.Web.UI.GridTemplateColumn()
            column.ItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control59), Nothing)
            column.HeaderText = "Size"
            column.UniqueName = "Size"
            column.DataField = "Size"
            column.SortExpression = "Size"
            Me.__BuildControl__control63(column.HeaderStyle)
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control65(ByVal __ctrl As TableItemStyle)
            __ctrl.Width = New Unit(125, UnitType.Pixel)
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control66(ByVal __ctrl As TableItemStyle)
            __ctrl.Wrap = False
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control64() As Telerik.Web.UI.GridBoundColumn
            Dim column As Telerik.Web.UI.GridBoundColumn = New Telerik.Web.UI.GridBoundColumn()
            column.DataField = "CreatedOn"
            column.DataFormatString = "{0:g}"
            column.HeaderText = "Uploaded"
            column.UniqueName = "CreatedOn"
            column.ReadOnly = True
            Me.__BuildControl__control65(column.HeaderStyle)
            Me.__BuildControl__control66(column.ItemStyle)
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control69() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf & "                                    ")
            literal.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 9622, 38, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control70() As Telerik.Web.UI.RadAsyncUpload
            Dim upload As Telerik.Web.UI.RadAsyncUpload = New Telerik.Web.UI.RadAsyncUpload()
            upload.TemplateControl = Me
            upload.ApplyStyleSheetSkin(Me)
            upload.ID = "AsyncUpload1"
            upload.MultipleFileSelection = Telerik.Web.UI.AsyncUpload.MultipleFileSelection.Disabled
            upload.MaxFileInputsCount = 1
            AddHandler upload.FileUploaded, AddressOf Me.AsyncUpload1_FileUploaded
            Me.__PageInspector_SetTraceData(New Object() {upload, Nothing, 9660, 260, False})
            Return upload
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control71() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf & "                                ")
            literal.TemplateControl = Me
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 9920, 34, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control68(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(Me.__BuildControl__control69())
            parser.AddParsedSubObject(Me.__BuildControl__control70())
            parser.AddParsedSubObject(Me.__BuildControl__control71())
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control67() As Telerik.Web.UI.GridTemplateColumn
            Dim column As Telerik.Web.UI.GridTemplateColumn = New Telerik.Web.UI.GridTemplateColumn()
            column.EditItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control68), Nothing)
            column.DataField = "Data"
            column.HeaderText = "File"
            column.UniqueName = "Upload"
            column.Visible = False
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control72() As Telerik.Web.UI.GridBoundColumn
            Dim column As Telerik.Web.UI.GridBoundColumn = New Telerik.Web.UI.GridBoundColumn()
            column.DataField = "DownloadUri"
            column.HeaderText = "DownloadUri"
            column.UniqueName = "DownloadUri"
            column.ReadOnly = True
            column.Visible = False
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control73() As Telerik.Web.UI.GridBoundColumn
            Dim column As Telerik.Web.UI.GridBoundColumn = New Telerik.Web.UI.GridBoundColumn()
            column.DataField = "DavUri"
            column.HeaderText = "DavUri"
            column.UniqueName = "DavUri"
            column.ReadOnly = True
            column.Visible = False
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control75(ByVal __ctrl As TableItemStyle)
            __ctrl.Width = New Unit(36, UnitType.Pixel)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control74() As Telerik.Web.UI.GridButtonColumn
            Dim column As Telerik.Web.UI.GridButtonColumn = New Telerik.Web.UI.GridButtonColumn()
            column.Text = "Delete"
            column.CommandName = "Delete"
            column.ButtonType = Telerik.Web.UI.GridButtonColumnType.ImageButton
            Me.__BuildControl__control75(column.HeaderStyle)
            Return column
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control28(ByVal __ctrl As Telerik.Web.UI.GridColumnCollection)
            __ctrl.Add(Me.__BuildControl__control29())
            __ctrl.Add(Me.__BuildControl__control31())
            __ctrl.Add(Me.__BuildControl__control33())
            __ctrl.Add(Me.__BuildControl__control45())
            __ctrl.Add(Me.__BuildControl__control58())
            __ctrl.Add(Me.__BuildControl__control64())
            __ctrl.Add(Me.__BuildControl__control67())
            __ctrl.Add(Me.__BuildControl__control72())
            __ctrl.Add(Me.__BuildControl__control73())
            __ctrl.Add(Me.__BuildControl__control74())
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control77(ByVal __ctrl As Telerik.Web.UI.GridEditCommandColumn)
            __ctrl.ButtonType = Telerik.Web.UI.GridButtonColumnType.ImageButton
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control76(ByVal __ctrl As Telerik.Web.UI.GridEditFormSettings)
            Me.__BuildControl__control77(__ctrl.EditColumn)
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control78(ByVal __ctrl As Telerik.Web.UI.GridPagerStyle)
            __ctrl.AlwaysVisible = True
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control27(ByVal __ctrl As Telerik.Web.UI.GridTableView)
            __ctrl.Width = New Unit(100, UnitType.Percentage)
            __ctrl.CommandItemDisplay = Telerik.Web.UI.GridCommandItemDisplay.Top
            __ctrl.DataKeyNames = New String() {"Name", "DownloadUri", "DavUri"}
            Me.__BuildControl__control28(__ctrl.Columns)
            Me.__BuildControl__control76(__ctrl.EditFormSettings)
            Me.__BuildControl__control78(__ctrl.PagerStyle)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControlRadGrid1() As Telerik.Web.UI.RadGrid
            Dim grid As Telerik.Web.UI.RadGrid = New Telerik.Web.UI.RadGrid()
            Me.RadGrid1 = grid
            grid.ApplyStyleSheetSkin(Me)
            grid.ID = "RadGrid1"
            grid.AllowPaging = False
            grid.AllowSorting = True
            grid.AutoGenerateColumns = False
            grid.ShowStatusBar = True
            grid.GridLines = GridLines.None
            Me.__BuildControl__control26(grid.ClientSettings)
            Me.__BuildControl__control27(grid.MasterTableView)
            AddHandler grid.ItemCreated, AddressOf Me.RadGrid1_ItemCreated
            AddHandler grid.InsertCommand, AddressOf Me.RadGrid1_InsertCommand
            AddHandler grid.NeedDataSource, AddressOf Me.RadGrid1_NeedDataSource
            AddHandler grid.DeleteCommand, AddressOf Me.RadGrid1_DeleteCommand
            AddHandler grid.UpdateCommand, AddressOf Me.RadGrid1_UpdateCommand
            AddHandler grid.ItemCommand, AddressOf Me.RadGrid1_ItemCommand
            Me.__PageInspector_SetTraceData(New Object() {grid, Nothing, 4712, 6435, False})
            Return grid
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control79() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf & "            </div>" & vbCrLf & "        ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 11147, 30, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControldivMain() As HtmlGenericControl
            Dim div As HtmlGenericControl = New HtmlGenericControl("div")
            Me.divMain = div
            div.ID = "divMain"
            Dim parser As IParserAccessor = div
            parser.AddParsedSubObject(Me.__BuildControl__control25())
            parser.AddParsedSubObject(Me.__BuildControlRadGrid1())
            parser.AddParsedSubObject(Me.__BuildControl__control79())
            Me.__PageInspector_SetTraceData(New Object() {div, Nothing, 4642, 6541, False})
            Return div
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control80() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf & "    ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 11183, 6, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlform1() As HtmlForm
            Dim form As HtmlForm = New HtmlForm()
            Me.form1 = form
            form.ID = "form1"
            Dim parser As IParserAccessor = form
            parser.AddParsedSubObject(Me.__BuildControl__control8())
            parser.AddParsedSubObject(Me.__BuildControlRadScriptManager1())
            parser.AddParsedSubObject(Me.__BuildControl__control9())
            parser.AddParsedSubObject(Me.__BuildControlQsfFromDecorator())
            parser.AddParsedSubObject(Me.__BuildControl__control10())
            parser.AddParsedSubObject(Me.__BuildControlRadCodeBlock1())
            parser.AddParsedSubObject(Me.__BuildControl__control12())
            parser.AddParsedSubObject(Me.__BuildControl__control13())
            parser.AddParsedSubObject(Me.__BuildControllblBelnoRen())
            parser.AddParsedSubObject(Me.__BuildControl__control14())
            parser.AddParsedSubObject(Me.__BuildControllblRecordInfo())
            parser.AddParsedSubObject(Me.__BuildControl__control15())
            parser.AddParsedSubObject(Me.__BuildControldivCredentials())
            parser.AddParsedSubObject(Me.__BuildControl__control24())
            parser.AddParsedSubObject(Me.__BuildControldivMain())
            parser.AddParsedSubObject(Me.__BuildControl__control80())
            Me.__PageInspector_SetTraceData(New Object() {form, Nothing, 911, 10285, False})
            Return form
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control81() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf)
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 11196, 20, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControlTree(ByVal __ctrl As belnoren_sv_view2_aspx)
            Me.InitializeCulture()
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(Me.__BuildControl__control2())
            parser.AddParsedSubObject(Me.__BuildControlHead1())
            parser.AddParsedSubObject(Me.__BuildControl__control7())
            parser.AddParsedSubObject(Me.__BuildControlform1())
            parser.AddParsedSubObject(Me.__BuildControl__control81())
        End Sub

        <DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            Me.__BuildControlTree(Me)
            Me.AddWrappedFileDependencies(__fileDependencies)
            Me.Request.ValidateInput()
        End Sub

        <DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            Return -894839437
        End Function

        <DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(ByVal context As HttpContext)
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
