Option Strict On
Option Explicit On


Namespace ASP
    <Global.System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class mobile_mquote_aspx
        Inherits Global.Mobile_mQuote

        Private Shared __initialized As Boolean
        Private Shared __stringResource As Object
        Private Shared __fileDependencies As Object
        Private Shared __PageInspector_SetTraceDataMethod As System.Reflection.MethodInfo = __PageInspector_LoadHelper("SetTraceData")
        Private Shared __PageInspector_BeginRenderTracingMethod As System.Reflection.MethodInfo = __PageInspector_LoadHelper("BeginRenderTracing")
        Private Shared __PageInspector_EndRenderTracingMethod As System.Reflection.MethodInfo = __PageInspector_LoadHelper("EndRenderTracing")

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Sub New()
            MyBase.New()
            Me.AppRelativeVirtualPath = "~/Mobile/mQuote.aspx"
            If Not __initialized Then
                __stringResource = Me.ReadStringResource()
                Dim dependencies(1) As String
                dependencies(0) = "~/Mobile/mQuote.aspx"
                dependencies(1) = "~/Mobile/mQuote.aspx.vb"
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
            Dim literal As New System.Web.UI.LiteralControl(vbCrLf &
                "                        <div class=""ui-grid-b ui-responsive"">" & vbCrLf &
                "                            <div class=""ui-block-a"" style=""padding-right: 5px"">" & vbCrLf &
                "                                <label for=""txtQuoteTaxable"">" & vbCrLf &
                "                                    Taxable Total:</label>" & vbCrLf &
                "                                <input id=""txtQuoteTaxable"" name=""txtQuoteTaxable"" type=""text"" value="""" readonly=""readonly"" />" & vbCrLf &
                "                            </div>" & vbCrLf &
                "                            <div class=""ui-block-b"" style=""padding-right: 5px"">" & vbCrLf &
                "                                <label for=""txtQuoteTax"">" & vbCrLf &
                "                                    Tax:</label>" & vbCrLf &
                "                                <input id=""txtQuoteTax"" name=""txtQuoteTax"" type=""text"" value="""" readonly=""readonly"" />" & vbCrLf &
                "                            </div>" & vbCrLf &
                "                            <div class=""ui-block-c"">" & vbCrLf &
                "                                <label for=""txtQuoteTotal"">" & vbCrLf &
                "                                    Quote Total:</label>" & vbCrLf &
                "                                <input id=""txtQuoteTotal"" name=""txtQuoteTotal"" type=""text"" value="""" readonly=""readonly"" />" & vbCrLf &
                "                            </div>" & vbCrLf &
                "                        </div>" & vbCrLf &
                "                    ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 68573, 1164, True})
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
        Private Function __BuildControldivTotals_employeeOnly() As System.Web.UI.HtmlControls.HtmlGenericControl
            Dim control As New System.Web.UI.HtmlControls.HtmlGenericControl("div")
            Me.divTotals_employeeOnly = control
            control.ID = "divTotals_employeeOnly"
            Dim literal As System.Web.UI.LiteralControl = Me.__BuildControl__control2()
            Dim parser As System.Web.UI.IParserAccessor = control
            parser.AddParsedSubObject(literal)
            Me.__PageInspector_SetTraceData(New Object() {control, Nothing, 68525, 1218, False})
            Return control
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control3() As System.Web.UI.LiteralControl
            Dim literal As New System.Web.UI.LiteralControl(vbCrLf &
                "                        Add Item")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 78018, 34, True})
            Return literal
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlbtnAddItem() As System.Web.UI.HtmlControls.HtmlButton
            Dim control As New System.Web.UI.HtmlControls.HtmlButton()
            Me.btnAddItem = control
            control.ID = "btnAddItem"
            CType(control, System.Web.UI.IAttributeAccessor).SetAttribute("data-icon", "plus")
            CType(control, System.Web.UI.IAttributeAccessor).SetAttribute("data-inline", "true")
            Dim literal As System.Web.UI.LiteralControl = Me.__BuildControl__control3()
            Dim parser As System.Web.UI.IParserAccessor = control
            parser.AddParsedSubObject(literal)
            Me.__PageInspector_SetTraceData(New Object() {control, Nothing, 77943, 118, False})
            Return control
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control4() As System.Web.UI.LiteralControl
            Dim literal As New System.Web.UI.LiteralControl(vbCrLf &
                "                    <h4>" & vbCrLf &
                "                        Attachments</h4>" & vbCrLf &
                "                    <div>" & vbCrLf &
                "                        <table id=""tblFiles"" data-role=""table"" data-mode=""reflow"" class=""table-stripe table-stroke ui-responsive"">" & vbCrLf &
                "                            <thead>" & vbCrLf &
                "                                <tr>" & vbCrLf &
                "                                    <th data-priority=""1"">" & vbCrLf &
                "                                    </th>" & vbCrLf &
                "                                    <th data-priority=""2"">" & vbCrLf &
                "                                        Type" & vbCrLf &
                "                                    </th>" & vbCrLf &
                "                                    <th data-priority=""3"">" & vbCrLf &
                "                                        Description" & vbCrLf &
                "                                    </th>" & vbCrLf &
                "                                    <th data-priority=""4"">" & vbCrLf &
                "                                        Owner" & vbCrLf &
                "                                    </th>" & vbCrLf &
                "                                    <th data-priority=""5"">" & vbCrLf &
                "                                        File Location" & vbCrLf &
                "                                    </th>" & vbCrLf &
                "                                    <th data-priority=""6"">" & vbCrLf &
                "                                    </th>" & vbCrLf &
                "                                </tr>" & vbCrLf &
                "                            </thead>" & vbCrLf &
                "                            <tbody id=""tbodyFiles"">" & vbCrLf &
                "                            </tbody>" & vbCrLf &
                "                        </table>" & vbCrLf &
                "                    </div>" & vbCrLf &
                "                    <input id=""btnGallery"" type=""button"" value=""View Image Gallery"" data-role=""button""" & vbCrLf &
                "                        data-theme=""d"" data-inline=""true"" data-icon=""arrow-r"" data-iconpos=""right"" disabled=""disabled"" />" & vbCrLf &
                "                    <div class=""ui-grid-a"">" & vbCrLf &
                "                        <div class=""ui-block-a"">" & vbCrLf &
                "                            <label id=""btnTakePic"" data-role=""button"" class=""file-upload"">" & vbCrLf &
                "                                Take a Picture" & vbCrLf &
                "                                <input id=""takePictureField"" class=""file_upload"" type=""file"" name=""files"" capture=""camera""" & vbCrLf &
                "                                    accepts=""image/*"" data-url=""FileUploadHandler.ashx/ProcessRequest"" data-role=""none"" />" & vbCrLf &
                "                            </label>" & vbCrLf &
                "                        </div>" & vbCrLf &
                "                        <div class=""ui-block-b"">" & vbCrLf &
                "                            <label id=""btnSelectFiles"" data-role=""button"" class=""file-upload"">" & vbCrLf &
                "                                Select Files" & vbCrLf &
                "                                <input id=""fileupload"" class=""file_upload"" type=""file"" name=""files[]"" multiple=""multiple""" & vbCrLf &
                "                                    data-url=""FileUploadHandler.ashx/ProcessRequest"" data-role=""none"" />" & vbCrLf &
                "                            </label>" & vbCrLf &
                "                        </div>" & vbCrLf &
                "                    </div>" & vbCrLf &
                "                    <div id=""progress"">" & vbCrLf &
                "                        <div class=""bar"" style=""width: 0%;"">" & vbCrLf &
                "                        </div>" & vbCrLf &
                "                    </div>" & vbCrLf &
                "                    <div id=""divFileUpload"">" & vbCrLf &
                "                        <table id=""tblUpload"" data-role=""table"" data-mode=""reflow"" class=""action-table-stripe ui-responsive"">" & vbCrLf &
                "                            <thead>" & vbCrLf &
                "                                <tr>" & vbCrLf &
                "                                    <th data-priority=""1"" class=""ui-body-e"">" & vbCrLf &
                "                                        Name" & vbCrLf &
                "                                    </th>" & vbCrLf &
                "                                    <th data-priority=""2"" class=""ui-body-e"">" & vbCrLf &
                "                                        Description" & vbCrLf &
                "                                    </th>" & vbCrLf &
                "                                </tr>" & vbCrLf &
                "                            </thead>" & vbCrLf &
                "                            <tbody id=""tbodyUpload"">" & vbCrLf &
                "                            </tbody>" & vbCrLf &
                "                        </table>" & vbCrLf &
                "                        <input id=""btnUpload"" type=""button"" value=""Upload Files"" data-role=""button"" data-theme=""e""" & vbCrLf &
                "                            data-theme=""d"" data-inline=""true"" data-icon=""action"" data-iconpos=""right"" />" & vbCrLf &
                "                    </div>" & vbCrLf &
                "                ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 78818, 3873, True})
            Return literal
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControldivAttachments() As System.Web.UI.HtmlControls.HtmlGenericControl
            Dim control As New System.Web.UI.HtmlControls.HtmlGenericControl("div")
            Me.divAttachments = control
            control.ID = "divAttachments"
            CType(control, System.Web.UI.IAttributeAccessor).SetAttribute("data-role", "collapsible")
            CType(control, System.Web.UI.IAttributeAccessor).SetAttribute("data-collapsed", "true")
            CType(control, System.Web.UI.IAttributeAccessor).SetAttribute("data-theme", "b")
            CType(control, System.Web.UI.IAttributeAccessor).SetAttribute("data-content-theme", "c")
            Dim literal As System.Web.UI.LiteralControl = Me.__BuildControl__control4()
            Dim parser As System.Web.UI.IParserAccessor = control
            parser.AddParsedSubObject(literal)
            Me.__PageInspector_SetTraceData(New Object() {control, Nothing, 78673, 4024, False})
            Return control
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control5() As System.Web.UI.LiteralControl
            Dim literal As New System.Web.UI.LiteralControl(vbCrLf &
                "                    <h4>" & vbCrLf &
                "                        Resources</h4>" & vbCrLf &
                "                    <div>" & vbCrLf &
                "                        <table id=""tblResources"" data-role=""table"" data-mode=""reflow"" class=""table-stripe table-stroke ui-responsive"">" & vbCrLf &
                "                            <thead>" & vbCrLf &
                "                                <tr>" & vbCrLf &
                "                                    <th data-priority=""1"">" & vbCrLf &
                "                                    </th>" & vbCrLf &
                "                                    <th data-priority=""2"">" & vbCrLf &
                "                                        Resource Name" & vbCrLf &
                "                                    </th>" & vbCrLf &
                "                                    <th data-priority=""3"">" & vbCrLf &
                "                                        Efective" & vbCrLf &
                "                                    </th>" & vbCrLf &
                "                                    <th data-priority=""4"">" & vbCrLf &
                "                                        Expires" & vbCrLf &
                "                                    </th>" & vbCrLf &
                "                                    <th data-priority=""5"">" & vbCrLf &
                "                                        Remarks" & vbCrLf &
                "                                    </th>" & vbCrLf &
                "                                </tr>" & vbCrLf &
                "                            </thead>" & vbCrLf &
                "                            <tbody id=""tbodyResources"">" & vbCrLf &
                "                            </tbody>" & vbCrLf &
                "                        </table>" & vbCrLf &
                "                    </div>" & vbCrLf &
                "                    ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 82894, 1278, True})
            Return literal
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control6() As System.Web.UI.LiteralControl
            Dim literal As New System.Web.UI.LiteralControl(vbCrLf &
                "                        Add Resource")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 84251, 38, True})
            Return literal
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlbtnAddResource() As System.Web.UI.HtmlControls.HtmlButton
            Dim control As New System.Web.UI.HtmlControls.HtmlButton()
            Me.btnAddResource = control
            control.ID = "btnAddResource"
            CType(control, System.Web.UI.IAttributeAccessor).SetAttribute("data-icon", "plus")
            CType(control, System.Web.UI.IAttributeAccessor).SetAttribute("data-inline", "true")
            Dim literal As System.Web.UI.LiteralControl = Me.__BuildControl__control6()
            Dim parser As System.Web.UI.IParserAccessor = control
            parser.AddParsedSubObject(literal)
            Me.__PageInspector_SetTraceData(New Object() {control, Nothing, 84172, 126, False})
            Return control
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control7() As System.Web.UI.LiteralControl
            Dim literal As New System.Web.UI.LiteralControl(vbCrLf &
                "                ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 84298, 18, True})
            Return literal
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControldivResources() As System.Web.UI.HtmlControls.HtmlGenericControl
            Dim control As New System.Web.UI.HtmlControls.HtmlGenericControl("div")
            Me.divResources = control
            control.ID = "divResources"
            CType(control, System.Web.UI.IAttributeAccessor).SetAttribute("data-role", "collapsible")
            CType(control, System.Web.UI.IAttributeAccessor).SetAttribute("data-collapsed", "true")
            CType(control, System.Web.UI.IAttributeAccessor).SetAttribute("data-theme", "b")
            CType(control, System.Web.UI.IAttributeAccessor).SetAttribute("data-content-theme", "c")
            Dim headerLiteral As System.Web.UI.LiteralControl = Me.__BuildControl__control5()
            Dim button As System.Web.UI.HtmlControls.HtmlButton
            Dim closingLiteral As System.Web.UI.LiteralControl
            Dim parser As System.Web.UI.IParserAccessor = control
            parser.AddParsedSubObject(headerLiteral)
            button = Me.__BuildControlbtnAddResource()
            parser.AddParsedSubObject(button)
            closingLiteral = Me.__BuildControl__control7()
            parser.AddParsedSubObject(closingLiteral)
            Me.__PageInspector_SetTraceData(New Object() {control, Nothing, 82751, 1571, False})
            Return control
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control8() As System.Web.UI.LiteralControl
            Dim literal As New System.Web.UI.LiteralControl(vbCrLf &
                "                    <h4>" & vbCrLf &
                "                        Signature</h4>" & vbCrLf &
                "                    <div class=""sigPad"" style=""width: 460px; height: 130px;"">" & vbCrLf &
                "                        <div id=""signatureWrapper"" class=""sig sigWrapper"">" & vbCrLf &
                "                            <canvas id=""canvasSignature"" width=""455px"" height=""120px"" class=""pad"">" & vbCrLf &
                "                    </canvas>" & vbCrLf &
                "                            <input type=""hidden"" name=""output"" class=""output"" />" & vbCrLf &
                "                        </div>" & vbCrLf &
                "                    </div>" & vbCrLf &
                "                    <br />" & vbCrLf &
                "                    <div class=""ui-grid-a"" style=""text-align: center;"">" & vbCrLf &
                "                        <div class=""ui-block-a"">" & vbCrLf &
                "                            ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 84518, 675, True})
            Return literal
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control9() As System.Web.UI.LiteralControl
            Dim literal As New System.Web.UI.LiteralControl(vbCrLf &
                "                                Accept")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 85284, 40, True})
            Return literal
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlbtnSignatureAccept() As System.Web.UI.HtmlControls.HtmlButton
            Dim control As New System.Web.UI.HtmlControls.HtmlButton()
            Me.btnSignatureAccept = control
            control.ID = "btnSignatureAccept"
            CType(control, System.Web.UI.IAttributeAccessor).SetAttribute("type", "button")
            CType(control, System.Web.UI.IAttributeAccessor).SetAttribute("value", "Accept")
            CType(control, System.Web.UI.IAttributeAccessor).SetAttribute("data-theme", "c")
            Dim literal As System.Web.UI.LiteralControl = Me.__BuildControl__control9()
            Dim parser As System.Web.UI.IParserAccessor = control
            parser.AddParsedSubObject(literal)
            Me.__PageInspector_SetTraceData(New Object() {control, Nothing, 85193, 140, False})
            Return control
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control10() As System.Web.UI.LiteralControl
            Dim literal As New System.Web.UI.LiteralControl(vbCrLf &
                "                        </div>" & vbCrLf &
                "                        <div class=""ui-block-b"">" & vbCrLf &
                "                            ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 85333, 112, True})
            Return literal
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control11() As System.Web.UI.LiteralControl
            Dim literal As New System.Web.UI.LiteralControl(vbCrLf &
                "                                Clear")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 85534, 39, True})
            Return literal
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlbtnSignatureClear() As System.Web.UI.HtmlControls.HtmlButton
            Dim control As New System.Web.UI.HtmlControls.HtmlButton()
            Me.btnSignatureClear = control
            control.ID = "btnSignatureClear"
            CType(control, System.Web.UI.IAttributeAccessor).SetAttribute("type", "button")
            CType(control, System.Web.UI.IAttributeAccessor).SetAttribute("value", "Clear")
            CType(control, System.Web.UI.IAttributeAccessor).SetAttribute("data-theme", "c")
            Dim literal As System.Web.UI.LiteralControl = Me.__BuildControl__control11()
            Dim parser As System.Web.UI.IParserAccessor = control
            parser.AddParsedSubObject(literal)
            Me.__PageInspector_SetTraceData(New Object() {control, Nothing, 85445, 137, False})
            Return control
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control12() As System.Web.UI.LiteralControl
            Dim literal As New System.Web.UI.LiteralControl(vbCrLf &
                "                        </div>" & vbCrLf &
                "                    </div>" & vbCrLf &
                "                ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 85582, 78, True})
            Return literal
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControldivSignature() As System.Web.UI.HtmlControls.HtmlGenericControl
            Dim control As New System.Web.UI.HtmlControls.HtmlGenericControl("div")
            Me.divSignature = control
            control.ID = "divSignature"
            CType(control, System.Web.UI.IAttributeAccessor).SetAttribute("data-role", "collapsible")
            CType(control, System.Web.UI.IAttributeAccessor).SetAttribute("data-collapsed", "true")
            CType(control, System.Web.UI.IAttributeAccessor).SetAttribute("data-theme", "b")
            CType(control, System.Web.UI.IAttributeAccessor).SetAttribute("data-content-theme", "c")
            Dim headerLiteral As System.Web.UI.LiteralControl = Me.__BuildControl__control8()
            Dim acceptButton As System.Web.UI.HtmlControls.HtmlButton
            Dim middleLiteral As System.Web.UI.LiteralControl
            Dim clearButton As System.Web.UI.HtmlControls.HtmlButton
            Dim closingLiteral As System.Web.UI.LiteralControl
            Dim parser As System.Web.UI.IParserAccessor = control
            parser.AddParsedSubObject(headerLiteral)
            acceptButton = Me.__BuildControlbtnSignatureAccept()
            parser.AddParsedSubObject(acceptButton)
            middleLiteral = Me.__BuildControl__control10()
            parser.AddParsedSubObject(middleLiteral)
            clearButton = Me.__BuildControlbtnSignatureClear()
            parser.AddParsedSubObject(clearButton)
            closingLiteral = Me.__BuildControl__control12()
            parser.AddParsedSubObject(closingLiteral)
            Me.__PageInspector_SetTraceData(New Object() {control, Nothing, 84375, 1291, False})
            Return control
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlbtnSaveQuote() As System.Web.UI.HtmlControls.HtmlInputButton
            Dim control As New System.Web.UI.HtmlControls.HtmlInputButton()
            Me.btnSaveQuote = control
            control.ID = "btnSaveQuote"
            CType(control, System.Web.UI.IAttributeAccessor).SetAttribute("type", "button")
            control.Value = "Save"
            CType(control, System.Web.UI.IAttributeAccessor).SetAttribute("data-role", "button")
            CType(control, System.Web.UI.IAttributeAccessor).SetAttribute("data-theme", "e")
            Me.__PageInspector_SetTraceData(New Object() {control, Nothing, 85916, 128, False})
            Return control
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlbtnConvertToInvoice() As System.Web.UI.HtmlControls.HtmlInputButton
            Dim control As New System.Web.UI.HtmlControls.HtmlInputButton()
            Me.btnConvertToInvoice = control
            control.ID = "btnConvertToInvoice"
            CType(control, System.Web.UI.IAttributeAccessor).SetAttribute("type", "button")
            control.Value = "Convert To Invoice"
            CType(control, System.Web.UI.IAttributeAccessor).SetAttribute("data-role", "button")
            CType(control, System.Web.UI.IAttributeAccessor).SetAttribute("data-mini", "true")
            CType(control, System.Web.UI.IAttributeAccessor).SetAttribute("data-theme", "e")
            Me.__PageInspector_SetTraceData(New Object() {control, Nothing, 86986, 166, False})
            Return control
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControlTree(ByVal __ctrl As mobile_mquote_aspx)
            Me.InitializeCulture()
            Dim totalsDiv As System.Web.UI.HtmlControls.HtmlGenericControl = Me.__BuildControldivTotals_employeeOnly()
            Dim addItemButton As System.Web.UI.HtmlControls.HtmlButton
            Dim attachmentsDiv, resourcesDiv, signatureDiv As System.Web.UI.HtmlControls.HtmlGenericControl
            Dim saveButton, convertButton As System.Web.UI.HtmlControls.HtmlInputButton
            Dim parser As System.Web.UI.IParserAccessor = __ctrl
            parser.AddParsedSubObject(totalsDiv)
            addItemButton = Me.__BuildControlbtnAddItem()
            parser.AddParsedSubObject(addItemButton)
            attachmentsDiv = Me.__BuildControldivAttachments()
            parser.AddParsedSubObject(attachmentsDiv)
            resourcesDiv = Me.__BuildControldivResources()
            parser.AddParsedSubObject(resourcesDiv)
            signatureDiv = Me.__BuildControldivSignature()
            parser.AddParsedSubObject(signatureDiv)
            saveButton = Me.__BuildControlbtnSaveQuote()
            parser.AddParsedSubObject(saveButton)
            convertButton = Me.__BuildControlbtnConvertToInvoice()
            parser.AddParsedSubObject(convertButton)
            __ctrl.SetRenderMethodDelegate(New System.Web.UI.RenderMethod(AddressOf Me.__Render__control1))
        End Sub

        Private Sub __Render__control1(ByVal __w As System.Web.UI.HtmlTextWriter, ByVal parameterContainer As System.Web.UI.Control)
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Mobile/mQuote.aspx", 100, 4570, True})
            Me.WriteUTF8ResourceString(__w, 0, 4570, True)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Mobile/mQuote.aspx", 4670, 23, False})
            __w.Write(MaxRequestLength)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Mobile/mQuote.aspx", 4693, 18443, True})
            Me.WriteUTF8ResourceString(__w, 4570, 18443, True)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Mobile/mQuote.aspx", 23136, 23, False})
            __w.Write(MaxRequestLength)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Mobile/mQuote.aspx", 23159, 3296, True})
            Me.WriteUTF8ResourceString(__w, 23013, 3296, True)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Mobile/mQuote.aspx", 26455, 23, False})
            __w.Write(MaxRequestLength)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Mobile/mQuote.aspx", 26478, 10555, True})
            Me.WriteUTF8ResourceString(__w, 26309, 10555, True)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Mobile/mQuote.aspx", 37033, 13, False})
            __w.Write(UserID)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Mobile/mQuote.aspx", 37046, 22, True})
            __w.Write("'" & vbCrLf & vbCrLf & "            if ('")
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Mobile/mQuote.aspx", 37068, 20, False})
            __w.Write(blnIsEmployee)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Mobile/mQuote.aspx", 37088, 426, True})
            Me.WriteUTF8ResourceString(__w, 36864, 426, True)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Mobile/mQuote.aspx", 37514, 28, False})
            __w.Write(blnDisableImageResize)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Mobile/mQuote.aspx", 37542, 28160, True})
            Me.WriteUTF8ResourceString(__w, 37290, 28160, True)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Mobile/mQuote.aspx", 65717, 868, True})
            Me.WriteUTF8ResourceString(__w, 65450, 868, True)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Mobile/mQuote.aspx", 66780, 1745, True})
            Me.WriteUTF8ResourceString(__w, 66318, 1745, True)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            parameterContainer.Controls(0).RenderControl(__w)
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Mobile/mQuote.aspx", 69743, 983, True})
            Me.WriteUTF8ResourceString(__w, 68063, 983, True)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Mobile/mQuote.aspx", 70746, 5776, True})
            Me.WriteUTF8ResourceString(__w, 69046, 5776, True)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Mobile/mQuote.aspx", 76537, 1406, True})
            Me.WriteUTF8ResourceString(__w, 74822, 1406, True)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            parameterContainer.Controls(1).RenderControl(__w)
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Mobile/mQuote.aspx", 78061, 42, True})
            __w.Write(vbCrLf & "                </div>" & vbCrLf & "                ")
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Mobile/mQuote.aspx", 78116, 519, True})
            Me.WriteUTF8ResourceString(__w, 76228, 519, True)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Mobile/mQuote.aspx", 78655, 18, True})
            __w.Write(vbCrLf & "                ")
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            parameterContainer.Controls(2).RenderControl(__w)
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Mobile/mQuote.aspx", 82697, 18, True})
            __w.Write(vbCrLf & "                ")
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Mobile/mQuote.aspx", 82733, 18, True})
            __w.Write(vbCrLf & "                ")
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            parameterContainer.Controls(3).RenderControl(__w)
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Mobile/mQuote.aspx", 84322, 18, True})
            __w.Write(vbCrLf & "                ")
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Mobile/mQuote.aspx", 84357, 18, True})
            __w.Write(vbCrLf & "                ")
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            parameterContainer.Controls(4).RenderControl(__w)
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Mobile/mQuote.aspx", 85666, 250, True})
            __w.Write(vbCrLf & "            </div>" & vbCrLf &
                "        </div>" & vbCrLf &
                "        <!-- /content -->" & vbCrLf &
                "        <div id=""divFooter"" data-role=""footer"" data-position=""fixed"" data-theme=""b"">" & vbCrLf &
                "            <div class=""ui-grid-b"">" & vbCrLf &
                "                <div class=""ui-block-a"">" & vbCrLf &
                "                    ")
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            parameterContainer.Controls(5).RenderControl(__w)
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Mobile/mQuote.aspx", 86044, 942, True})
            Me.WriteUTF8ResourceString(__w, 76747, 942, True)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
            parameterContainer.Controls(6).RenderControl(__w)
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Mobile/mQuote.aspx", 87152, 6128, True})
            Me.WriteUTF8ResourceString(__w, 77689, 6128, True)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})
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
            Return -1878725502
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
