Namespace ASP

    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class mobile_minvoice_aspx
        Inherits Global.Mobile_mInvoice
        Implements System.Web.SessionState.IRequiresSessionState

        Private Shared __initialized As Boolean

        Private Shared __stringResource As Object

        Private Shared __fileDependencies As Object

        Private Shared __PageInspector_SetTraceDataMethod As System.Reflection.MethodInfo = __PageInspector_LoadHelper("SetTraceData")

        Private Shared __PageInspector_BeginRenderTracingMethod As System.Reflection.MethodInfo = __PageInspector_LoadHelper("BeginRenderTracing")

        Private Shared __PageInspector_EndRenderTracingMethod As System.Reflection.MethodInfo = __PageInspector_LoadHelper("EndRenderTracing")

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Sub New()
            MyBase.New()
            Me.AppRelativeVirtualPath = "~/Mobile/mInvoice.aspx"
            If Not __initialized Then
                ' Mono finds no string resource in the DLL: '__stringResource = Me.ReadStringResource()
                Dim dependencies(1) As String
                dependencies(0) = "~/Mobile/mInvoice.aspx"
                dependencies(1) = "~/Mobile/mInvoice.aspx.vb"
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
                "                                <label for=""txtInvoiceTaxable"">" & vbCrLf &
                "                                    Taxable Total:</label>" & vbCrLf &
                "                                <input id=""txtInvoiceTaxable"" name=""txtInvoiceTaxable"" type=""text"" value="""" readonly=""readonly"" />" & vbCrLf &
                "                            </div>" & vbCrLf &
                "                            <div class=""ui-block-b"" style=""padding-right: 5px"">" & vbCrLf &
                "                                <label for=""txtInvoiceTax"">" & vbCrLf &
                "                                    Tax:</label>" & vbCrLf &
                "                                <input id=""txtInvoiceTax"" name=""txtInvoiceTax"" type=""text"" value="""" readonly=""readonly"" />" & vbCrLf &
                "                            </div>" & vbCrLf &
                "                            <div class=""ui-block-c"">" & vbCrLf &
                "                                <label for=""txtInvoiceTotal"">" & vbCrLf &
                "                                    Invoice Total:</label>" & vbCrLf &
                "                                <input id=""txtInvoiceTotal"" name=""txtInvoiceTotal"" type=""text"" value="""" readonly=""readonly"" />" & vbCrLf &
                "                            </div>" & vbCrLf &
                "                        </div>" & vbCrLf &
                "                    ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 60874, 1184, True})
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
            Dim div As New System.Web.UI.HtmlControls.HtmlGenericControl("div")
            divTotals_employeeOnly = div
            div.ID = "divTotals_employeeOnly"
            Dim literal As System.Web.UI.LiteralControl = Me.__BuildControl__control2()
            Dim parser As System.Web.UI.IParserAccessor = div
            parser.AddParsedSubObject(literal)
            Me.__PageInspector_SetTraceData(New Object() {div, Nothing, 60826, 1238, False})
            Return div
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control3() As System.Web.UI.LiteralControl
            Dim literal As New System.Web.UI.LiteralControl(vbCrLf & "                        Add Item")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 69662, 34, True})
            Return literal
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlbtnAddItem() As System.Web.UI.HtmlControls.HtmlButton
            Dim button As New System.Web.UI.HtmlControls.HtmlButton()
            btnAddItem = button
            button.ID = "btnAddItem"
            CType(button, System.Web.UI.IAttributeAccessor).SetAttribute("data-icon", "plus")
            CType(button, System.Web.UI.IAttributeAccessor).SetAttribute("data-inline", "true")
            Dim literal As System.Web.UI.LiteralControl = Me.__BuildControl__control3()
            Dim parser As System.Web.UI.IParserAccessor = button
            parser.AddParsedSubObject(literal)
            Me.__PageInspector_SetTraceData(New Object() {button, Nothing, 69587, 118, False})
            Return button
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
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 70462, 3873, True})
            Return literal
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControldivAttachments() As System.Web.UI.HtmlControls.HtmlGenericControl
            Dim div As New System.Web.UI.HtmlControls.HtmlGenericControl("div")
            divAttachments = div
            div.ID = "divAttachments"
            CType(div, System.Web.UI.IAttributeAccessor).SetAttribute("data-role", "collapsible")
            CType(div, System.Web.UI.IAttributeAccessor).SetAttribute("data-collapsed", "true")
            CType(div, System.Web.UI.IAttributeAccessor).SetAttribute("data-theme", "b")
            CType(div, System.Web.UI.IAttributeAccessor).SetAttribute("data-content-theme", "c")
            Dim literal As System.Web.UI.LiteralControl = Me.__BuildControl__control4()
            Dim parser As System.Web.UI.IParserAccessor = div
            parser.AddParsedSubObject(literal)
            Me.__PageInspector_SetTraceData(New Object() {div, Nothing, 70317, 4024, False})
            Return div
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control5() As System.Web.UI.LiteralControl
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
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 74537, 675, True})
            Return literal
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control6() As System.Web.UI.LiteralControl
            Dim literal As New System.Web.UI.LiteralControl(vbCrLf & "                                Accept")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 75303, 40, True})
            Return literal
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlbtnSignatureAccept() As System.Web.UI.HtmlControls.HtmlButton
            Dim button As New System.Web.UI.HtmlControls.HtmlButton()
            btnSignatureAccept = button
            button.ID = "btnSignatureAccept"
            CType(button, System.Web.UI.IAttributeAccessor).SetAttribute("type", "button")
            CType(button, System.Web.UI.IAttributeAccessor).SetAttribute("value", "Accept")
            CType(button, System.Web.UI.IAttributeAccessor).SetAttribute("data-theme", "c")
            Dim literal As System.Web.UI.LiteralControl = Me.__BuildControl__control6()
            Dim parser As System.Web.UI.IParserAccessor = button
            parser.AddParsedSubObject(literal)
            Me.__PageInspector_SetTraceData(New Object() {button, Nothing, 75212, 140, False})
            Return button
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control7() As System.Web.UI.LiteralControl
            Dim literal As New System.Web.UI.LiteralControl(vbCrLf &
                "                        </div>" & vbCrLf &
                "                        <div class=""ui-block-b"">" & vbCrLf &
                "                            ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 75352, 112, True})
            Return literal
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control8() As System.Web.UI.LiteralControl
            Dim literal As New System.Web.UI.LiteralControl(vbCrLf & "                                Clear")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 75553, 39, True})
            Return literal
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlbtnSignatureClear() As System.Web.UI.HtmlControls.HtmlButton
            Dim button As New System.Web.UI.HtmlControls.HtmlButton()
            btnSignatureClear = button
            button.ID = "btnSignatureClear"
            CType(button, System.Web.UI.IAttributeAccessor).SetAttribute("type", "button")
            CType(button, System.Web.UI.IAttributeAccessor).SetAttribute("value", "Clear")
            CType(button, System.Web.UI.IAttributeAccessor).SetAttribute("data-theme", "c")
            Dim literal As System.Web.UI.LiteralControl = Me.__BuildControl__control8()
            Dim parser As System.Web.UI.IParserAccessor = button
            parser.AddParsedSubObject(literal)
            Me.__PageInspector_SetTraceData(New Object() {button, Nothing, 75464, 137, False})
            Return button
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control9() As System.Web.UI.LiteralControl
            Dim literal As New System.Web.UI.LiteralControl(vbCrLf &
                "                        </div>" & vbCrLf &
                "                    </div>" & vbCrLf &
                "                ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 75601, 78, True})
            Return literal
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControldivSignature() As System.Web.UI.HtmlControls.HtmlGenericControl
            Dim div As New System.Web.UI.HtmlControls.HtmlGenericControl("div")
            divSignature = div
            div.ID = "divSignature"
            CType(div, System.Web.UI.IAttributeAccessor).SetAttribute("data-role", "collapsible")
            CType(div, System.Web.UI.IAttributeAccessor).SetAttribute("data-collapsed", "true")
            CType(div, System.Web.UI.IAttributeAccessor).SetAttribute("data-theme", "b")
            CType(div, System.Web.UI.IAttributeAccessor).SetAttribute("data-content-theme", "c")
            Dim headerLiteral As System.Web.UI.LiteralControl = Me.__BuildControl__control5()
            Dim acceptButton As System.Web.UI.HtmlControls.HtmlButton
            Dim middleLiteral As System.Web.UI.LiteralControl
            Dim clearButton As System.Web.UI.HtmlControls.HtmlButton
            Dim footerLiteral As System.Web.UI.LiteralControl
            Dim parser As System.Web.UI.IParserAccessor = div
            parser.AddParsedSubObject(headerLiteral)
            acceptButton = Me.__BuildControlbtnSignatureAccept()
            parser.AddParsedSubObject(acceptButton)
            middleLiteral = Me.__BuildControl__control7()
            parser.AddParsedSubObject(middleLiteral)
            clearButton = Me.__BuildControlbtnSignatureClear()
            parser.AddParsedSubObject(clearButton)
            footerLiteral = Me.__BuildControl__control9()
            parser.AddParsedSubObject(footerLiteral)
            Me.__PageInspector_SetTraceData(New Object() {div, Nothing, 74394, 1291, False})
            Return div
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlbtnSaveInvoice() As System.Web.UI.HtmlControls.HtmlInputButton
            Dim button As New System.Web.UI.HtmlControls.HtmlInputButton()
            btnSaveInvoice = button
            button.ID = "btnSaveInvoice"
            CType(button, System.Web.UI.IAttributeAccessor).SetAttribute("type", "button")
            button.Value = "Save"
            CType(button, System.Web.UI.IAttributeAccessor).SetAttribute("data-role", "button")
            CType(button, System.Web.UI.IAttributeAccessor).SetAttribute("data-theme", "e")
            Me.__PageInspector_SetTraceData(New Object() {button, Nothing, 75935, 130, False})
            Return button
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControlTree(ByVal __ctrl As mobile_minvoice_aspx)
            Me.InitializeCulture()
            Dim totalsDiv As System.Web.UI.HtmlControls.HtmlGenericControl = Me.__BuildControldivTotals_employeeOnly()
            Dim addItemButton As System.Web.UI.HtmlControls.HtmlButton
            Dim attachmentsDiv As System.Web.UI.HtmlControls.HtmlGenericControl
            Dim signatureDiv As System.Web.UI.HtmlControls.HtmlGenericControl
            Dim saveButton As System.Web.UI.HtmlControls.HtmlInputButton
            Dim parser As System.Web.UI.IParserAccessor = __ctrl
            parser.AddParsedSubObject(totalsDiv)
            addItemButton = Me.__BuildControlbtnAddItem()
            parser.AddParsedSubObject(addItemButton)
            attachmentsDiv = Me.__BuildControldivAttachments()
            parser.AddParsedSubObject(attachmentsDiv)
            signatureDiv = Me.__BuildControldivSignature()
            parser.AddParsedSubObject(signatureDiv)
            saveButton = Me.__BuildControlbtnSaveInvoice()
            parser.AddParsedSubObject(saveButton)
            __ctrl.SetRenderMethodDelegate(New System.Web.UI.RenderMethod(AddressOf Me.__Render__control1))
        End Sub

        Private Sub __Render__control1(ByVal __w As System.Web.UI.HtmlTextWriter, ByVal parameterContainer As System.Web.UI.Control)
            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Mobile/mInvoice.aspx", 104, 4416, True})
            Me.WriteUTF8ResourceString(__w, 160182, 4416, True)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})

            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Mobile/mInvoice.aspx", 4520, 23, False})
            __w.Write(MaxRequestLength)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})

            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Mobile/mInvoice.aspx", 4543, 15087, True})
            Me.WriteUTF8ResourceString(__w, 164598, 15087, True)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})

            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Mobile/mInvoice.aspx", 19630, 23, False})
            __w.Write(MaxRequestLength)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})

            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Mobile/mInvoice.aspx", 19653, 3296, True})
            Me.WriteUTF8ResourceString(__w, 179685, 3296, True)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})

            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Mobile/mInvoice.aspx", 22949, 23, False})
            __w.Write(MaxRequestLength)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})

            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Mobile/mInvoice.aspx", 22972, 9371, True})
            Me.WriteUTF8ResourceString(__w, 182981, 9371, True)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})

            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Mobile/mInvoice.aspx", 32343, 13, False})
            __w.Write(UserID)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})

            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Mobile/mInvoice.aspx", 32356, 22, True})
            __w.Write("'" & vbCrLf & vbCrLf & "            if ('")
            Me.__PageInspector_EndRenderTracing(New Object() {__w})

            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Mobile/mInvoice.aspx", 32378, 20, False})
            __w.Write(blnIsEmployee)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})

            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Mobile/mInvoice.aspx", 32398, 424, True})
            Me.WriteUTF8ResourceString(__w, 192352, 424, True)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})

            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Mobile/mInvoice.aspx", 32822, 28, False})
            __w.Write(blnDisableImageResize)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})

            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Mobile/mInvoice.aspx", 32850, 25356, True})
            Me.WriteUTF8ResourceString(__w, 192776, 25356, True)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})

            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Mobile/mInvoice.aspx", 58221, 915, True})
            Me.WriteUTF8ResourceString(__w, 218132, 915, True)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})

            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Mobile/mInvoice.aspx", 59335, 236, True})
            __w.Write(vbCrLf &
                "                            <input id=""invoiceDatePicker"" class=""ReadOnly"" name=""invoiceDatePicker"" type=""text""" & vbCrLf &
                "                                value="""" readonly=""readonly"" />" & vbCrLf &
                "                        </div>" & vbCrLf &
                "                        ")
            Me.__PageInspector_EndRenderTracing(New Object() {__w})

            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Mobile/mInvoice.aspx", 59661, 1165, True})
            Me.WriteUTF8ResourceString(__w, 219047, 1165, True)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})

            parameterContainer.Controls(0).RenderControl(__w)

            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Mobile/mInvoice.aspx", 62064, 983, True})
            Me.WriteUTF8ResourceString(__w, 220212, 983, True)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})

            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Mobile/mInvoice.aspx", 63067, 5099, True})
            Me.WriteUTF8ResourceString(__w, 221195, 5099, True)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})

            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Mobile/mInvoice.aspx", 68181, 1406, True})
            Me.WriteUTF8ResourceString(__w, 226294, 1406, True)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})

            parameterContainer.Controls(1).RenderControl(__w)

            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Mobile/mInvoice.aspx", 69705, 42, True})
            __w.Write(vbCrLf & "                </div>" & vbCrLf & "                ")
            Me.__PageInspector_EndRenderTracing(New Object() {__w})

            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Mobile/mInvoice.aspx", 69760, 519, True})
            Me.WriteUTF8ResourceString(__w, 227700, 519, True)
            Me.__PageInspector_EndRenderTracing(New Object() {__w})

            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Mobile/mInvoice.aspx", 70299, 18, True})
            __w.Write(vbCrLf & "                ")
            Me.__PageInspector_EndRenderTracing(New Object() {__w})

            parameterContainer.Controls(2).RenderControl(__w)

            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Mobile/mInvoice.aspx", 74341, 18, True})
            __w.Write(vbCrLf & "                ")
            Me.__PageInspector_EndRenderTracing(New Object() {__w})

            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Mobile/mInvoice.aspx", 74376, 18, True})
            __w.Write(vbCrLf & "                ")
            Me.__PageInspector_EndRenderTracing(New Object() {__w})

            parameterContainer.Controls(3).RenderControl(__w)

            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Mobile/mInvoice.aspx", 75685, 250, True})
            __w.Write(vbCrLf &
                "            </div>" & vbCrLf &
                "        </div>" & vbCrLf &
                "        <!-- /content -->" & vbCrLf &
                "        <div id=""divFooter"" data-role=""footer"" data-position=""fixed"" data-theme=""b"">" & vbCrLf &
                "            <div class=""ui-grid-b"">" & vbCrLf &
                "                <div class=""ui-block-a"">" & vbCrLf &
                "                    ")
            Me.__PageInspector_EndRenderTracing(New Object() {__w})

            parameterContainer.Controls(4).RenderControl(__w)

            Me.__PageInspector_BeginRenderTracing(New Object() {__w, "/Mobile/mInvoice.aspx", 76065, 5329, True})
            Me.WriteUTF8ResourceString(__w, 228219, 5329, True)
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
            Return 1658889565
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
