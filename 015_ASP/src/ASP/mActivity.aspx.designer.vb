Imports System.Web.UI
Imports System.Web.UI.HtmlControls

Namespace ASP
    Public Class mobile_mactivity_aspx
        Inherits Global.Mobile_mActivity

        Public Sub New()
            Me.AppRelativeVirtualPath = "~/Mobile/mActivity.aspx"
            Server.ScriptTimeout = 30000000
        End Sub

        Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
            Get
                Return False
            End Get
        End Property

        Private Shared Function JoinLines(ParamArray lines As String()) As String
            Return String.Join(vbCrLf, lines)
        End Function

        Private Function BuildBtnStartTime() As HtmlAnchor
            Dim anchor As New HtmlAnchor()
            btnStartTime = anchor
            anchor.ID = "btnStartTime"
            Dim accessor As IAttributeAccessor = anchor
            accessor.SetAttribute("data-role", "button")
            accessor.SetAttribute("rel", "external")
            accessor.SetAttribute("data-inline", "true")
            accessor.SetAttribute("class", "btnStart")
            Dim parser As IParserAccessor = anchor
            parser.AddParsedSubObject(New LiteralControl("Start"))
            Return anchor
        End Function

        Private Function BuildDivBtnStart() As HtmlGenericControl
            Dim div As New HtmlGenericControl("div")
            divbtnStart = div
            div.ID = "divbtnStart"
            Dim accessor As IAttributeAccessor = div
            accessor.SetAttribute("class", "ui-block-c")
            Dim parser As IParserAccessor = div
            parser.AddParsedSubObject(New LiteralControl(JoinLines("", "                        <br />", "                        ")))
            parser.AddParsedSubObject(BuildBtnStartTime())
            parser.AddParsedSubObject(New LiteralControl(JoinLines("", "                    ")))
            Return div
        End Function

        Private Function BuildBtnStopTime() As HtmlAnchor
            Dim anchor As New HtmlAnchor()
            btnStopTime = anchor
            anchor.ID = "btnStopTime"
            Dim accessor As IAttributeAccessor = anchor
            accessor.SetAttribute("data-role", "button")
            accessor.SetAttribute("rel", "external")
            accessor.SetAttribute("data-inline", "true")
            accessor.SetAttribute("class", "btnStop")
            Dim parser As IParserAccessor = anchor
            parser.AddParsedSubObject(New LiteralControl("Stop"))
            Return anchor
        End Function

        Private Function BuildDivBtnStop() As HtmlGenericControl
            Dim div As New HtmlGenericControl("div")
            divbtnStop = div
            div.ID = "divbtnStop"
            Dim accessor As IAttributeAccessor = div
            accessor.SetAttribute("class", "ui-block-c")
            Dim parser As IParserAccessor = div
            parser.AddParsedSubObject(New LiteralControl(JoinLines("", "                        <br />", "                        ")))
            parser.AddParsedSubObject(BuildBtnStopTime())
            parser.AddParsedSubObject(New LiteralControl(JoinLines("", "                    ")))
            Return div
        End Function

        Private Function BuildSearchAnchor(id As String, text As String) As HtmlAnchor
            Dim anchor As New HtmlAnchor()
            anchor.ID = id
            Dim accessor As IAttributeAccessor = anchor
            accessor.SetAttribute("data-role", "button")
            accessor.SetAttribute("rel", "external")
            accessor.SetAttribute("data-icon", "search")
            accessor.SetAttribute("data-inline", "true")
            accessor.SetAttribute("data-mini", "true")
            Dim parser As IParserAccessor = anchor
            parser.AddParsedSubObject(New LiteralControl(text))
            Return anchor
        End Function

        Private Function BuildBtnSelectSalesRep() As HtmlAnchor
            Dim anchor As HtmlAnchor = BuildSearchAnchor("btnSelectSalesRep", "Select Assigned To")
            btnSelectSalesRep = anchor
            Return anchor
        End Function

        Private Function BuildBtnSelectContactLink() As HtmlAnchor
            Dim anchor As HtmlAnchor = BuildSearchAnchor("btnSelectContactLink", "Select Contact")
            btnSelectContactLink = anchor
            Return anchor
        End Function

        Private Function BuildBtnSelectAssociateLink() As HtmlAnchor
            Dim anchor As HtmlAnchor = BuildSearchAnchor("btnSelectAssociateLink", "Select Associate")
            btnSelectAssociateLink = anchor
            Return anchor
        End Function

        Private Function BuildBtnSelectProjectLink() As HtmlAnchor
            Dim anchor As HtmlAnchor = BuildSearchAnchor("btnSelectProjectLink", "Select Proj./Opp.")
            btnSelectProjectLink = anchor
            Return anchor
        End Function

        Private Function BuildBtnAddProduct() As HtmlButton
            Dim button As New HtmlButton()
            btnAddProduct = button
            button.ID = "btnAddProduct"
            Dim accessor As IAttributeAccessor = button
            accessor.SetAttribute("data-icon", "plus")
            accessor.SetAttribute("data-inline", "true")
            Dim parser As IParserAccessor = button
            parser.AddParsedSubObject(New LiteralControl(JoinLines("", "                    Add Item")))
            Return button
        End Function

        Private Function BuildBtnUpdateProducts() As HtmlButton
            Dim button As New HtmlButton()
            btnUpdateProducts = button
            button.ID = "btnUpdateProducts"
            Dim accessor As IAttributeAccessor = button
            accessor.SetAttribute("data-icon", "check")
            accessor.SetAttribute("data-inline", "true")
            Dim parser As IParserAccessor = button
            parser.AddParsedSubObject(New LiteralControl(JoinLines("", "                    Update Products")))
            Return button
        End Function

        Private Function BuildDivProducts() As HtmlGenericControl
            Dim div As New HtmlGenericControl("div")
            divProducts = div
            div.ID = "divProducts"
            Dim accessor As IAttributeAccessor = div
            accessor.SetAttribute("data-role", "collapsible")
            accessor.SetAttribute("data-collapsed", "true")
            accessor.SetAttribute("data-theme", "b")
            accessor.SetAttribute("data-content-theme", "c")
            Dim parser As IParserAccessor = div
            parser.AddParsedSubObject(New LiteralControl(JoinLines(
                "",
                "                <h4>Products</h4>",
                "",
                "                <div>",
                "                    <table id=""tblProducts"" data-role=""table"" data-mode=""reflow"" class=""table-stripe table-stroke ui-responsive"">",
                "                        <thead>",
                "                            <tr>",
                "                                <th data-priority=""1""></th>",
                "",
                "                                <th data-priority=""2"">",
                "                                    <label>",
                "                                        Description</label>",
                "                                </th>",
                "                                <th data-priority=""3"">",
                "                                    <label>",
                "                                        P.O. ID</label>",
                "                                </th>",
                "                                <th data-priority=""4"">",
                "                                    <label>",
                "                                        P.O. Vendor</label>",
                "                                </th>",
                "                                <th data-priority=""5"">",
                "                                    <label>",
                "                                        P.O. Quantity</label>",
                "                                </th>",
                "                                <th data-priority=""6"">",
                "                                    <label>",
                "                                        P.O. Remarks</label>",
                "                                </th>",
                "                                <th data-priority=""2"">",
                "                                    <label>",
                "                                        Qty</label>",
                "                                </th>",
                "                                <th data-priority=""2"">",
                "                                    <label>",
                "                                        Unit Price</label>",
                "                                </th>",
                "                                <th data-priority=""1"">",
                "                                    <label>",
                "                                        Total</label>",
                "                                </th>",
                "                            </tr>",
                "                        </thead>",
                "                        <tbody id=""tbodyItems"">",
                "                        </tbody>",
                "                    </table>",
                "                </div>",
                "                ")))
            parser.AddParsedSubObject(BuildBtnAddProduct())
            parser.AddParsedSubObject(New LiteralControl(JoinLines("", "                ")))
            parser.AddParsedSubObject(BuildBtnUpdateProducts())
            parser.AddParsedSubObject(New LiteralControl(JoinLines("", "            ")))
            Return div
        End Function

        Private Function BuildDivAttachments() As HtmlGenericControl
            Dim div As New HtmlGenericControl("div")
            divAttachments = div
            div.ID = "divAttachments"
            Dim accessor As IAttributeAccessor = div
            accessor.SetAttribute("data-role", "collapsible")
            accessor.SetAttribute("data-collapsed", "true")
            accessor.SetAttribute("data-theme", "b")
            accessor.SetAttribute("data-content-theme", "c")
            Dim parser As IParserAccessor = div
            parser.AddParsedSubObject(New LiteralControl(JoinLines(
                "",
                "                <h4>Attachments</h4>",
                "",
                "                <div>",
                "                    <table id=""tblFiles"" data-role=""table"" data-mode=""reflow"" class=""table-stripe table-stroke ui-responsive"">",
                "                        <thead>",
                "                            <tr>",
                "                                <th data-priority=""1"">",
                "                                </th>",
                "                                <th data-priority=""2"">",
                "                                    Type",
                "                                </th>",
                "                                <th data-priority=""3"">",
                "                                    Description",
                "                                </th>",
                "                                <th data-priority=""4"">",
                "                                    Owner",
                "                                </th>",
                "                                <th data-priority=""5"">",
                "                                    File Location",
                "                                </th>",
                "                                <th data-priority=""6"">",
                "                                </th>",
                "                            </tr>",
                "                        </thead>",
                "                        <tbody id=""tbodyFiles"">",
                "                        </tbody>",
                "                    </table>",
                "                </div>",
                "                <input id=""btnGallery"" type=""button"" value=""View Image Gallery"" data-role=""button""",
                "                    data-theme=""d"" data-inline=""true"" data-icon=""arrow-r"" data-iconpos=""right"" disabled=""disabled"" />",
                "                <div class=""ui-grid-a"">",
                "                    <div class=""ui-block-a"">",
                "                        <label id=""btnTakePic"" data-role=""button"" class=""file-upload"">",
                "                            Take a Picture",
                "                           ",
                "                            <input id=""takePictureField"" class=""file_upload"" type=""file"" name=""files"" capture=""camera""",
                "                                accepts=""image/*"" data-url=""FileUploadHandler.ashx/ProcessRequest"" data-role=""none"" />",
                "                        </label>",
                "                    </div>",
                "                    <div class=""ui-block-b"">",
                "                        <label id=""btnSelectFiles"" data-role=""button"" class=""file-upload"">",
                "                            Select Files",
                "                           ",
                "                            <input id=""fileupload"" class=""file_upload"" type=""file"" name=""files[]"" multiple=""multiple""",
                "                                data-url=""FileUploadHandler.ashx/ProcessRequest"" data-role=""none"" />",
                "                        </label>",
                "                    </div>",
                "                </div>",
                "                <div id=""progress"">",
                "                    <div class=""bar"" style=""width: 0%;"">",
                "                    </div>",
                "                </div>",
                "                <div id=""divFileUpload"">",
                "                    <table id=""tblUpload"" data-role=""table"" data-mode=""reflow"" class=""action-table-stripe ui-responsive"">",
                "                        <thead>",
                "                            <tr>",
                "                                <th data-priority=""1"" class=""ui-body-e"">Name",
                "",
                "                                </th>",
                "                                <th data-priority=""2"" class=""ui-body-e"">Description",
                "",
                "                                </th>",
                "                            </tr>",
                "                        </thead>",
                "                        <tbody id=""tbodyUpload"">",
                "                        </tbody>",
                "                    </table>",
                "                    <input id=""btnUpload"" type=""button"" value=""Upload Files"" data-role=""button"" data-theme=""e""",
                "                        data-theme=""d"" data-inline=""true"" data-icon=""action"" data-iconpos=""right"" />",
                "                </div>",
                "            ")))
            Return div
        End Function

        Private Function BuildDivSVDocs() As HtmlGenericControl
            Dim div As New HtmlGenericControl("div")
            divSVDocs = div
            div.ID = "divSVDocs"
            Dim accessor As IAttributeAccessor = div
            accessor.SetAttribute("data-role", "collapsible")
            accessor.SetAttribute("data-collapsed", "true")
            accessor.SetAttribute("data-theme", "b")
            accessor.SetAttribute("data-content-theme", "c")
            div.Visible = False
            Dim parser As IParserAccessor = div
            parser.AddParsedSubObject(New LiteralControl(JoinLines(
                "",
                "                <h4>BelnoRen Docs</h4>",
                "",
                "                <div>",
                "                    <table id=""tblSVDocs"" data-role=""table"" data-mode=""reflow"" class=""table-stripe table-stroke ui-responsive"">",
                "                        <thead>",
                "                            <tr>",
                "                                <th data-priority=""1"">",
                "                                </th>",
                "                                <th data-priority=""2"">",
                "                                    Name",
                "                                </th>",
                "                                <th data-priority=""3"">",
                "                                    Description",
                "                                </th>",
                "                                <th data-priority=""4"">",
                "                                    Uploaded",
                "                                </th>",
                "                                <th data-priority=""5"">",
                "                                </th>",
                "                            </tr>",
                "                        </thead>",
                "                        <tbody id=""tbodyDocs"">",
                "                        </tbody>",
                "                    </table>",
                "                </div>",
                "                <div class=""ui-grid-a"">",
                "                    <div class=""ui-block-a"">",
                "                        <label id=""btnSVTakePic"" data-role=""button"" class=""file-upload"">",
                "                            Take a Picture",
                "                           ",
                "                            <input id=""takeSVPictureField"" class=""svdoc_upload"" type=""file"" name=""files"" capture=""camera""",
                "                                accepts=""image/*"" data-url=""SVDocUploadHandler.ashx/ProcessRequest"" data-role=""none"" />",
                "                        </label>",
                "                    </div>",
                "                    <div class=""ui-block-b"">",
                "                        <label id=""btnSVSelectFiles"" data-role=""button"" class=""file-upload"">",
                "                            Select Files",
                "                           ",
                "                            <input id=""svfileupload"" class=""svdoc_upload"" type=""file"" name=""files[]"" multiple=""multiple""",
                "                                data-url=""SVDocUploadHandler.ashx/ProcessRequest"" data-role=""none"" />",
                "                        </label>",
                "                    </div>",
                "                </div>",
                "                <div id=""svprogress"">",
                "                    <div class=""bar"" style=""width: 0%;"">",
                "                    </div>",
                "                </div>",
                "                <div id=""divSVDocUpload"">",
                "                    <table id=""tblSVUpload"" data-role=""table"" data-mode=""reflow"" class=""action-table-stripe ui-responsive"">",
                "                        <thead>",
                "                            <tr>",
                "                                <th data-priority=""1"" class=""ui-body-e"">Name",
                "",
                "                                </th>",
                "                                <th data-priority=""2"" class=""ui-body-e"">Description",
                "",
                "                                </th>",
                "                            </tr>",
                "                        </thead>",
                "                        <tbody id=""tbodySVUpload"">",
                "                        </tbody>",
                "                    </table>",
                "                    <input id=""btnSVUpload"" type=""button"" value=""Upload Files"" data-role=""button"" data-theme=""e""",
                "                        data-theme=""d"" data-inline=""true"" data-icon=""action"" data-iconpos=""right"" />",
                "                </div>",
                "            ")))
            Return div
        End Function

        Private Function BuildBtnSignatureAccept() As HtmlButton
            Dim button As New HtmlButton()
            btnSignatureAccept = button
            button.ID = "btnSignatureAccept"
            Dim accessor As IAttributeAccessor = button
            accessor.SetAttribute("type", "button")
            accessor.SetAttribute("value", "Accept")
            accessor.SetAttribute("data-theme", "c")
            Dim parser As IParserAccessor = button
            parser.AddParsedSubObject(New LiteralControl(JoinLines("", "                            Accept")))
            Return button
        End Function

        Private Function BuildBtnSignatureClear() As HtmlButton
            Dim button As New HtmlButton()
            btnSignatureClear = button
            button.ID = "btnSignatureClear"
            Dim accessor As IAttributeAccessor = button
            accessor.SetAttribute("type", "button")
            accessor.SetAttribute("value", "Clear")
            accessor.SetAttribute("data-theme", "c")
            Dim parser As IParserAccessor = button
            parser.AddParsedSubObject(New LiteralControl(JoinLines("", "                            Clear")))
            Return button
        End Function

        Private Function BuildDivSignature() As HtmlGenericControl
            Dim div As New HtmlGenericControl("div")
            divSignature = div
            div.ID = "divSignature"
            Dim accessor As IAttributeAccessor = div
            accessor.SetAttribute("data-role", "collapsible")
            accessor.SetAttribute("data-collapsed", "true")
            accessor.SetAttribute("data-theme", "b")
            accessor.SetAttribute("data-content-theme", "c")
            Dim parser As IParserAccessor = div
            parser.AddParsedSubObject(New LiteralControl(JoinLines(
                "",
                "                <h4>Signature</h4>",
                "",
                "                <div class=""sigPad"" style=""width: 460px; height: 130px;"">",
                "                    <div id=""signatureWrapper"" class=""sig sigWrapper"">",
                "                        <canvas id=""canvasSignature"" width=""455px"" height=""120px"" class=""pad"">",
                "                    </canvas>",
                "                        <input type=""hidden"" name=""output"" class=""output"" />",
                "                    </div>",
                "                </div>",
                "                <br />",
                "                <div class=""ui-grid-a"" style=""text-align: center;"">",
                "                    <div class=""ui-block-a"">",
                "                        ")))
            parser.AddParsedSubObject(BuildBtnSignatureAccept())
            parser.AddParsedSubObject(New LiteralControl(JoinLines(
                "",
                "                    </div>",
                "                    <div class=""ui-block-b"">",
                "                        ")))
            parser.AddParsedSubObject(BuildBtnSignatureClear())
            parser.AddParsedSubObject(New LiteralControl(JoinLines(
                "",
                "                    </div>",
                "                </div>",
                "            ")))
            Return div
        End Function

        Private Function BuildBtnSaveActivity() As HtmlInputButton
            Dim button As New HtmlInputButton()
            btnSaveActivity = button
            button.ID = "btnSaveActivity"
            Dim accessor As IAttributeAccessor = button
            accessor.SetAttribute("type", "button")
            button.Value = "Save"
            accessor.SetAttribute("data-theme", "e")
            Return button
        End Function

        Private Function BuildDivFooter() As HtmlGenericControl
            Dim div As New HtmlGenericControl("div")
            divFooter = div
            div.ID = "divFooter"
            Dim accessor As IAttributeAccessor = div
            accessor.SetAttribute("data-role", "footer")
            accessor.SetAttribute("data-position", "fixed")
            accessor.SetAttribute("data-theme", "b")
            Dim parser As IParserAccessor = div
            parser.AddParsedSubObject(New LiteralControl(JoinLines(
                "",
                "            <div class=""ui-grid-b"">",
                "                <div class=""ui-block-a"">",
                "                    ")))
            parser.AddParsedSubObject(BuildBtnSaveActivity())
            parser.AddParsedSubObject(New LiteralControl(JoinLines(
                "",
                "                </div>",
                "                <div class=""ui-block-b"">",
                "                    <input id=""btnCancel"" type=""button"" value=""Exit"" data-role=""button"" data-theme=""d"" />",
                "                </div>",
                "                <div id=""divActivityMenu"" class=""ui-block-c"">",
                "                    <a href=""#pnlActivityMenu"" data-icon=""bars"" data-role=""button"" data-theme=""b"">Activity",
                "                        Menu</a>",
                "                </div>",
                "            </div>",
                "            <div id=""activityMessages"" style=""max-height: 200px; overflow: auto"">",
                "                <h4></h4>",
                "",
                "            </div>",
                "        ")))
            Return div
        End Function

        Private Function BuildMenuInputButton(id As String, text As String) As HtmlInputButton
            Dim button As New HtmlInputButton()
            button.ID = id
            Dim accessor As IAttributeAccessor = button
            accessor.SetAttribute("type", "button")
            button.Value = text
            accessor.SetAttribute("data-role", "button")
            accessor.SetAttribute("data-mini", "true")
            accessor.SetAttribute("data-theme", "d")
            Return button
        End Function

        Private Function BuildBtnAddFollowupActivity() As HtmlInputButton
            Dim button As HtmlInputButton = BuildMenuInputButton("btnAddFollowupActivity", "Add Followup Activity")
            btnAddFollowupActivity = button
            Return button
        End Function

        Private Function BuildLiFollowUp() As HtmlGenericControl
            Dim item As New HtmlGenericControl("li")
            liFollowUp = item
            item.ID = "liFollowUp"
            Dim accessor As IAttributeAccessor = item
            accessor.SetAttribute("data-theme", "b")
            Dim parser As IParserAccessor = item
            parser.AddParsedSubObject(New LiteralControl(JoinLines("", "                            ")))
            parser.AddParsedSubObject(BuildBtnAddFollowupActivity())
            Return item
        End Function

        Private Function BuildListItem(id As String, content As String) As HtmlGenericControl
            Dim item As New HtmlGenericControl("li")
            item.ID = id
            Dim accessor As IAttributeAccessor = item
            accessor.SetAttribute("data-theme", "b")
            Dim parser As IParserAccessor = item
            parser.AddParsedSubObject(New LiteralControl(content))
            Return item
        End Function

        Private Function BuildLiAssociateActivities() As HtmlGenericControl
            Dim item As HtmlGenericControl = BuildListItem("liAssociateActivities", JoinLines(
                "",
                "                            <input id=""btnViewAssociateActivities"" type=""button"" value=""View Activities for Associate""",
                "                                data-role=""button"" data-mini=""true"" data-theme=""d"" />"))
            liAssociateActivities = item
            Return item
        End Function

        Private Function BuildLiContactActivities() As HtmlGenericControl
            Dim item As HtmlGenericControl = BuildListItem("liContactActivities", JoinLines(
                "",
                "                            <input id=""btnViewContactActivities"" type=""button"" value=""View Activities for Contact""",
                "                                data-role=""button"" data-mini=""true"" data-theme=""d"" />"))
            liContactActivities = item
            Return item
        End Function

        Private Function BuildLiVendorActivities() As HtmlGenericControl
            Dim item As New HtmlGenericControl("li")
            liVendorActivities = item
            item.ID = "liVendorActivities"
            Dim accessor As IAttributeAccessor = item
            accessor.SetAttribute("data-theme", "b")
            item.Visible = False
            Dim parser As IParserAccessor = item
            parser.AddParsedSubObject(New LiteralControl(JoinLines(
                "",
                "                            <input id=""btnViewVendorActivities"" type=""button"" value=""View Activities for Vendor""",
                "                                data-role=""button"" data-mini=""true"" data-theme=""d"" />")))
            Return item
        End Function

        Private Function BuildLiProjectActivities() As HtmlGenericControl
            Dim item As HtmlGenericControl = BuildListItem("liProjectActivities", JoinLines(
                "",
                "                            <input id=""btnViewProjectActivities"" type=""button"" value=""View Activities for Project""",
                "                                data-role=""button"" data-mini=""true"" data-theme=""d"" />"))
            liProjectActivities = item
            Return item
        End Function

        Private Function BuildActivitiesMenu() As HtmlGenericControl
            Dim div As New HtmlGenericControl("div")
            activitiesMenu = div
            div.ID = "activitiesMenu"
            Dim accessor As IAttributeAccessor = div
            accessor.SetAttribute("data-role", "collapsible")
            accessor.SetAttribute("data-inset", "false")
            accessor.SetAttribute("data-theme", "b")
            Dim parser As IParserAccessor = div
            parser.AddParsedSubObject(New LiteralControl(JoinLines(
                "",
                "                    <h2>Activities...</h2>",
                "",
                "                    <ul data-role=""listview"" data-theme=""c"" class=""nav-search"">",
                "                        ")))
            parser.AddParsedSubObject(BuildLiFollowUp())
            parser.AddParsedSubObject(New LiteralControl(JoinLines("", "                        ")))
            parser.AddParsedSubObject(BuildLiAssociateActivities())
            parser.AddParsedSubObject(New LiteralControl(JoinLines("", "                        ")))
            parser.AddParsedSubObject(BuildLiContactActivities())
            parser.AddParsedSubObject(New LiteralControl(JoinLines("", "                        ")))
            parser.AddParsedSubObject(BuildLiVendorActivities())
            parser.AddParsedSubObject(New LiteralControl(JoinLines("", "                        ")))
            parser.AddParsedSubObject(BuildLiProjectActivities())
            parser.AddParsedSubObject(New LiteralControl(JoinLines(
                "",
                "                    </ul>",
                "                ")))
            Return div
        End Function

        Private Function BuildBtnAddQuote() As HtmlInputButton
            Dim button As HtmlInputButton = BuildMenuInputButton("btnAddQuote", "Add Quote")
            btnAddQuote = button
            Return button
        End Function

        Private Function BuildBtnViewAssociateQuotes() As HtmlInputButton
            Dim button As HtmlInputButton = BuildMenuInputButton("btnViewAssociateQuotes", "View Quotes for Associate")
            btnViewAssociateQuotes = button
            Return button
        End Function

        Private Function BuildBtnViewContactQuotes() As HtmlInputButton
            Dim button As HtmlInputButton = BuildMenuInputButton("btnViewContactQuotes", "View Quotes for Contact")
            btnViewContactQuotes = button
            Return button
        End Function

        Private Function BuildBtnViewProjectQuotes() As HtmlInputButton
            Dim button As HtmlInputButton = BuildMenuInputButton("btnViewProjectQuotes", "View Quotes for Project")
            btnViewProjectQuotes = button
            Return button
        End Function

        Private Function BuildQuotesMenu() As HtmlGenericControl
            Dim div As New HtmlGenericControl("div")
            quotesMenu = div
            div.ID = "quotesMenu"
            Dim accessor As IAttributeAccessor = div
            accessor.SetAttribute("data-role", "collapsible")
            accessor.SetAttribute("data-inset", "false")
            accessor.SetAttribute("data-theme", "b")
            Dim itemSeparator As String = JoinLines(
                "</li>",
                "                        <li data-theme=""b"">",
                "                            ")
            Dim parser As IParserAccessor = div
            parser.AddParsedSubObject(New LiteralControl(JoinLines(
                "",
                "                    <h2>Quotes...</h2>",
                "",
                "                    <ul data-role=""listview"" data-theme=""c"" class=""nav-search"">",
                "                        <li data-theme=""b"">",
                "                            ")))
            parser.AddParsedSubObject(BuildBtnAddQuote())
            parser.AddParsedSubObject(New LiteralControl(itemSeparator))
            parser.AddParsedSubObject(BuildBtnViewAssociateQuotes())
            parser.AddParsedSubObject(New LiteralControl(itemSeparator))
            parser.AddParsedSubObject(BuildBtnViewContactQuotes())
            parser.AddParsedSubObject(New LiteralControl(itemSeparator))
            parser.AddParsedSubObject(BuildBtnViewProjectQuotes())
            parser.AddParsedSubObject(New LiteralControl(JoinLines(
                "</li>",
                "                    </ul>",
                "                ")))
            Return div
        End Function

        Private Sub BuildControlTree(target As mobile_mactivity_aspx)
            InitializeCulture()
            Dim parser As IParserAccessor = target
            parser.AddParsedSubObject(BuildDivBtnStart())
            parser.AddParsedSubObject(BuildDivBtnStop())
            parser.AddParsedSubObject(BuildBtnSelectSalesRep())
            parser.AddParsedSubObject(BuildBtnSelectContactLink())
            parser.AddParsedSubObject(BuildBtnSelectAssociateLink())
            parser.AddParsedSubObject(BuildBtnSelectProjectLink())
            parser.AddParsedSubObject(BuildDivProducts())
            parser.AddParsedSubObject(BuildDivAttachments())
            parser.AddParsedSubObject(BuildDivSVDocs())
            parser.AddParsedSubObject(BuildDivSignature())
            parser.AddParsedSubObject(BuildDivFooter())
            parser.AddParsedSubObject(BuildActivitiesMenu())
            parser.AddParsedSubObject(BuildQuotesMenu())
            target.SetRenderMethodDelegate(New RenderMethod(AddressOf RenderPage))
        End Sub

        Private Sub RenderPage(output As HtmlTextWriter, container As Control)
            output.Write(MaxRequestLength)
            output.Write(MaxRequestLength)
            output.Write(MaxRequestLength)
            output.Write(MaxRequestLength)
            output.Write(MaxRequestLength)
            output.Write(blnIsEmployee)
            output.Write(JoinLines(
                "' == 'True') {",
                "                isEmployee = true;",
                "            }",
                "",
                "            if ('"))
            output.Write(blnDisableImageResize)
            container.Controls(0).RenderControl(output)
            container.Controls(1).RenderControl(output)
            container.Controls(2).RenderControl(output)
            container.Controls(3).RenderControl(output)
            container.Controls(4).RenderControl(output)
            container.Controls(5).RenderControl(output)
            output.Write(JoinLines("", "            "))
            container.Controls(6).RenderControl(output)
            output.Write(JoinLines("", "            "))
            output.Write(JoinLines("", "            "))
            container.Controls(7).RenderControl(output)
            output.Write(JoinLines("", "            "))
            output.Write(JoinLines("", "            "))
            container.Controls(8).RenderControl(output)
            output.Write(JoinLines("", "            "))
            output.Write(JoinLines("", "            "))
            container.Controls(9).RenderControl(output)
            output.Write(JoinLines("", "        </div>", "        <!-- /content -->", "        "))
            container.Controls(10).RenderControl(output)
            container.Controls(11).RenderControl(output)
            output.Write(JoinLines("", "                "))
            container.Controls(12).RenderControl(output)
        End Sub

        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            BuildControlTree(Me)
            Request.ValidateInput()
        End Sub
    End Class
End Namespace
