<%@ Page Language="vb" AutoEventWireup="false" CodeFile="mQuote.aspx.vb" Inherits="Mobile_mQuote" %>

<!DOCTYPE html>

<html>
<head>
    <title>mQuote</title>
    <meta name="viewport" content="width=device-width, initial-scale=1" />
    <link rel="stylesheet" type="text/css" href="../StyleSheets/JQueryMobile/jquery.mobile-1.3.1.min.css" />
    <script type="text/javascript" src="../Scripts/JQuery/jquery-1.7.2.min.js"></script>
    <script type="text/javascript" src="../Scripts/JQueryMobile/jquery.mobile-1.3.1.min.js"></script>
    <script type="text/javascript">
        // The quote's lines (GetQuoteDetails), each opening its line page mQuoteItem; Add Item picks a product in mProductItemSearch.
        var queryStringVars = [];
        $(document).ready(function () {
            var hashes = window.location.href.slice(window.location.href.indexOf('?') + 1).split('&');
            for (var i = 0; i < hashes.length; i++) { var hash = hashes[i].split("="); queryStringVars[hash[0]] = hash[1]; }
            var us = queryStringVars["UserString"], quoteID = queryStringVars["quoteID"];
            $('#btnGoBack').click(function () { window.location.href = "mHome.aspx?UserString=" + us; });
            $(document).ajaxError(function (event, jqXHR) { $('#divQuoteReminder').text((jqXHR.responseText.match(/"Message":"([^"]*)"/) || ["", jqXHR.responseText])[1]); });
            $.ajax({ type: "POST", url: "mQuote.aspx/GetQuoteDetails", contentType: "application/json; charset=utf-8", dataType: "xml",
                data: "{userString:'" + us + "', quoteID:'" + quoteID + "'}",
                success: function (xml) {
                    var query = "?UserString=" + us + "&quoteID=" + quoteID + "&contactID=" + $(xml).find("ContactID").first().text();
                    $('#btnAddItem').click(function () { window.location.href = "mProductItemSearch.aspx" + query + "&action=quote"; return false; });
                    $(xml).find("QuotesDetailID").parent().each(function () {
                        $('<a rel="external" data-role="button"></a>').attr("href", "mQuoteItem.aspx" + query + "&quoteItemID=" + $(this).find("QuotesDetailID").text())
                            .text($(this).find("QTYOrdered").text() + " " + $(this).find("Description").text() + " " + $(this).find("TotalPrice").text()).appendTo('#divItems');
                    });
                    $('#txtQuoteTaxable').val($(xml).find("TaxableAmount").first().text());
                    $('#txtQuoteTax').val($(xml).find("TaxAmount").first().text());
                    $('#txtQuoteTotal').val($(xml).find("QuoteAmount").first().text());
                    $('#divItems').trigger("create");
                }
            });
        });
    </script>

    <script type="text/javascript">

        MaxRequestLength: <%= MaxRequestLength %>

        var sUserID = '<%= UserID %>'

            if ('<%= blnIsEmployee %>' === 'Yes') {
            //Check if drop down list for employees exists in page.

        }

    </script>

    <script id="JS" type="text/javascript">

        blnResizeImage =<%= blnDisableImageResize %>;
        var dLatitude;
        var dLongitude;
        var dHeight;
        var dMeterFactor = 3.2808399;
        var blnTakeOK = true;
        var blnUploadOK = true;
        var imageScale = 1;
        var listCurrentQuote = [];

    </script>
</head>
<body>
    <!--Start of Page Content-->
    <div data-role="page" id="pageQuote">
        <div data-theme="b" data-role="header" data-position="fixed">
            <a href="#" id="btnGoBack" data-role="button" data-icon="back" class="ui-btn-left">Back</a>
            <h3>
                Quote</h3>
            <a href="#pageMenu" data-role="button" data-icon="bars" data-rel="popup" data-transition="slideup"
                class="ui-btn-right">Menu</a>
            <div data-role="navbar">
                <ul>
                    <li><a href="#tabItems" data-role="tab" class="ui-btn-active" data-theme="b">Items</a></li>
                    <li><a href="#tabAttachments" data-role="tab" data-theme="b">Attachments</a></li>
                </ul>
            </div>
            <!-- /navbar -->
        </div>
        <!-- /header -->
        <div data-role="content" id="divContent">
            <div data-role="tab" class="ui-body-p" id="tabItems">
                <select id="selNote" name="selNote" data-native-menu="false" data-inline="true">
                </select>
                <input type="hidden" value="" required="required" id="txtQuoteReference" name="txtQuoteReference"
                    readonly="readonly" />
                <div style="text-align: right">
                    <div id="tblItemsHeaders" class="ui-grid-d ui-responsive grid-fixed-header" readonly="readonly">
                        <div class="ui-grid-header ui-body-b">
                            <div class="ui-block-a">
                                Qty
                            </div>
                            <div class="ui-block-b">
                                Part #
                            </div>
                            <div class="ui-block-c">
                                Item Name
                            </div>
                            <div class="ui-block-d">
                                Price
                            </div>
                            <div class="ui-block-e">
                                Tax(T/NT)
                            </div>
                        </div>
                    </div>
                    <div id="divItems" data-role="collapsible-set" class="ui-responsive">
                    </div>
                    <div id="divTotals_employeeOnly" runat="server">
                        <div class="ui-grid-b ui-responsive">
                            <div class="ui-block-a" style="padding-right: 5px">
                                <label for="txtQuoteTaxable">
                                    Taxable Total:</label>
                                <input id="txtQuoteTaxable" name="txtQuoteTaxable" type="text" value="" readonly="readonly" />
                            </div>
                            <div class="ui-block-b" style="padding-right: 5px">
                                <label for="txtQuoteTax">
                                    Tax:</label>
                                <input id="txtQuoteTax" name="txtQuoteTax" type="text" value="" readonly="readonly" />
                            </div>
                            <div class="ui-block-c">
                                <label for="txtQuoteTotal">
                                    Quote Total:</label>
                                <input id="txtQuoteTotal" name="txtQuoteTotal" type="text" value="" readonly="readonly" />
                            </div>
                        </div>
                    </div>
                    <br />
                    <button id="btnAddItem" runat="server" data-icon="plus" data-inline="true">
                        Add Item</button>
                </div>
                <div id="divQuoteReminder">
                </div>
            </div>
            <div data-role="tab" id="tabAttachments" class="ui-body-p">
                <div id="divAttachments" runat="server" data-role="collapsible" data-collapsed="true" data-theme="b"
                    data-content-theme="c">
                    <h4>
                        Attachments</h4>
                    <div>
                        <table id="tblFiles" data-role="table" data-mode="reflow" class="table-stripe table-stroke ui-responsive">
                            <thead>
                                <tr>
                                    <th data-priority="1">
                                    </th>
                                    <th data-priority="2">
                                        Type
                                    </th>
                                    <th data-priority="3">
                                        Description
                                    </th>
                                    <th data-priority="4">
                                        Owner
                                    </th>
                                    <th data-priority="5">
                                        File Location
                                    </th>
                                    <th data-priority="6">
                                    </th>
                                </tr>
                            </thead>
                            <tbody id="tbodyFiles">
                            </tbody>
                        </table>
                    </div>
                    <input id="btnGallery" type="button" value="View Image Gallery" data-role="button"
                        data-theme="d" data-inline="true" data-icon="arrow-r" data-iconpos="right" disabled="disabled" />
                    <div class="ui-grid-a">
                        <div class="ui-block-a">
                            <label id="btnTakePic" data-role="button" class="file-upload">
                                Take a Picture
                                <input id="takePictureField" class="file_upload" type="file" name="files" capture="camera"
                                    accepts="image/*" data-url="FileUploadHandler.ashx/ProcessRequest" data-role="none" />
                            </label>
                        </div>
                        <div class="ui-block-b">
                            <label id="btnSelectFiles" data-role="button" class="file-upload">
                                Select Files
                                <input id="fileupload" class="file_upload" type="file" name="files[]" multiple="multiple"
                                    data-url="FileUploadHandler.ashx/ProcessRequest" data-role="none" />
                            </label>
                        </div>
                    </div>
                    <div id="progress">
                        <div class="bar" style="width: 0%;">
                        </div>
                    </div>
                    <div id="divFileUpload">
                        <table id="tblUpload" data-role="table" data-mode="reflow" class="action-table-stripe ui-responsive">
                            <thead>
                                <tr>
                                    <th data-priority="1" class="ui-body-e">
                                        Name
                                    </th>
                                    <th data-priority="2" class="ui-body-e">
                                        Description
                                    </th>
                                </tr>
                            </thead>
                            <tbody id="tbodyUpload">
                            </tbody>
                        </table>
                        <input id="btnUpload" type="button" value="Upload Files" data-role="button" data-theme="e"
                            data-theme="d" data-inline="true" data-icon="action" data-iconpos="right" />
                    </div>
                </div>
                <div id="divResources" runat="server" data-role="collapsible" data-collapsed="true" data-theme="b"
                    data-content-theme="c">
                    <h4>
                        Resources</h4>
                    <div>
                        <table id="tblResources" data-role="table" data-mode="reflow" class="table-stripe table-stroke ui-responsive">
                            <thead>
                                <tr>
                                    <th data-priority="1">
                                    </th>
                                    <th data-priority="2">
                                        Resource Name
                                    </th>
                                    <th data-priority="3">
                                        Efective
                                    </th>
                                    <th data-priority="4">
                                        Expires
                                    </th>
                                    <th data-priority="5">
                                        Remarks
                                    </th>
                                </tr>
                            </thead>
                            <tbody id="tbodyResources">
                            </tbody>
                        </table>
                    </div>
                    <button id="btnAddResource" runat="server" data-icon="plus" data-inline="true">
                        Add Resource</button>
                </div>
                <div id="divSignature" runat="server" data-role="collapsible" data-collapsed="true" data-theme="b"
                    data-content-theme="c">
                    <h4>
                        Signature</h4>
                    <div class="sigPad" style="width: 460px; height: 130px;">
                        <div id="signatureWrapper" class="sig sigWrapper">
                            <canvas id="canvasSignature" width="455px" height="120px" class="pad">
                    </canvas>
                            <input type="hidden" name="output" class="output" />
                        </div>
                    </div>
                    <br />
                    <div class="ui-grid-a" style="text-align: center;">
                        <div class="ui-block-a">
                            <button id="btnSignatureAccept" runat="server" type="button" value="Accept" data-theme="c">
                                Accept</button>
                        </div>
                        <div class="ui-block-b">
                            <button id="btnSignatureClear" runat="server" type="button" value="Clear" data-theme="c">
                                Clear</button>
                        </div>
                    </div>
                </div>
            </div>
        </div>
        <!-- /content -->
        <div id="divFooter" data-role="footer" data-position="fixed" data-theme="b">
            <div class="ui-grid-b">
                <div class="ui-block-a">
                    <input id="btnSaveQuote" runat="server" type="button" value="Save" data-role="button" data-theme="e" />
                </div>
                <div class="ui-block-b" id="FooterNetworkConnected" style="text-align: center;">
                </div>
                <div class="ui-block-c">
                    <input id="btnConvertToInvoice" runat="server" type="button" value="Convert To Invoice" data-role="button"
                        data-mini="true" data-theme="e" />
                </div>
            </div>
        </div>
        <!-- /footer -->

        <div id="divShowPictureQuote" style="display: none">
            <img id="imgSavedPhoto" class="ImageLoad" alt="" src=""
                style="max-height: 450px; max-width: 400px;" />
        </div>
    </div>
</body>
</html>
