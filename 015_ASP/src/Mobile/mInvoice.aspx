<%@ Page Language="VB" AutoEventWireup="false" Inherits="Mobile_mInvoice" %>
<%-- Plainest working form of the generated class mobile_minvoice_aspx (whose literal-text resource is held nowhere): the controls its code-behind names,
     and the invoice's lines (GetInvoiceDetails), each opening its line page mInvoiceItem; Add Item picks a product in mProductItemSearch. --%>
<!DOCTYPE html>
<html>
<head>
    <title>mInvoice</title>
    <meta name="viewport" content="width=device-width, initial-scale=1" />
    <link rel="stylesheet" type="text/css" href="../StyleSheets/JQueryMobile/jquery.mobile-1.3.1.min.css" />
    <script type="text/javascript" src="../Scripts/JQuery/jquery-1.7.2.min.js"></script>
    <script type="text/javascript" src="../Scripts/JQueryMobile/jquery.mobile-1.3.1.min.js"></script>
    <script type="text/javascript">
        var sUserID = '<%= UserID %>';
        var queryStringVars = [];
        $(document).ready(function () {
            var hashes = window.location.href.slice(window.location.href.indexOf('?') + 1).split('&');
            for (var i = 0; i < hashes.length; i++) { var hash = hashes[i].split("="); queryStringVars[hash[0]] = hash[1]; }
            var us = queryStringVars["UserString"], invoiceID = queryStringVars["invoiceID"];
            $('#btnGoBack').click(function () { window.location.href = "mHome.aspx?UserString=" + us; });
            $(document).ajaxError(function (event, jqXHR) { $('#invoiceMessages').text((jqXHR.responseText.match(/"Message":"([^"]*)"/) || ["", jqXHR.responseText])[1]); });
            $.ajax({ type: "POST", url: "mInvoice.aspx/GetInvoiceDetails", contentType: "application/json; charset=utf-8", dataType: "xml",
                data: "{userString:'" + us + "', invoiceID:'" + invoiceID + "'}",
                success: function (xml) {
                    var query = "?UserString=" + us + "&invoiceID=" + invoiceID + "&contactID=" + $(xml).find("ContactID").first().text();
                    $('#hContact').text($(xml).find("DisplayName").first().text());
                    $('#btnAddItem').click(function () { window.location.href = "mProductItemSearch.aspx" + query + "&action=invoice"; return false; });
                    $(xml).find("OrdersDetailID").parent().each(function () {
                        $('<a rel="external" data-role="button"></a>').attr("href", "mInvoiceItem.aspx" + query + "&invoiceItemID=" + $(this).find("OrdersDetailID").text())
                            .text($(this).find("QTYOrdered").text() + " " + $(this).find("Description").text() + " " + $(this).find("TotalPrice").text()).appendTo('#divItems');
                    });
                    $('#txtInvoiceTaxable').val($(xml).find("TaxableAmount").first().text());
                    $('#txtInvoiceTax').val($(xml).find("TaxAmount").first().text());
                    $('#txtInvoiceTotal').val($(xml).find("InvoiceAmount").first().text());
                    $('#divItems').trigger("create");
                }
            });
        });
    </script>
</head>
<body>
    <div data-role="page" id="pageInvoice">
        <div data-theme="b" data-role="header">
            <a href="#" id="btnGoBack" data-role="button" data-icon="back">Back</a>
            <h3>Invoice</h3>
        </div>
        <div data-role="content">
            <div id="invoiceMessages" class="error_message"></div>
            <h4 id="hContact"></h4>
            <div id="divItems"></div>
            <div id="divTotals_employeeOnly" runat="server">
                <label for="txtInvoiceTaxable">Taxable Total:</label>
                <input id="txtInvoiceTaxable" type="text" readonly="readonly" />
                <label for="txtInvoiceTax">Tax:</label>
                <input id="txtInvoiceTax" type="text" readonly="readonly" />
                <label for="txtInvoiceTotal">Invoice Total:</label>
                <input id="txtInvoiceTotal" type="text" readonly="readonly" />
            </div>
            <button id="btnAddItem" runat="server" data-icon="plus" data-inline="true">Add Item</button>
            <div id="divAttachments" runat="server" data-role="collapsible" data-collapsed="true"><h4>Attachments</h4></div>
            <div id="divSignature" runat="server" data-role="collapsible" data-collapsed="true"><h4>Signature</h4>
                <button id="btnSignatureAccept" runat="server" type="button">Accept</button>
                <button id="btnSignatureClear" runat="server" type="button">Clear</button>
            </div>
        </div>
        <div data-role="footer" data-theme="b">
            <input id="btnSaveInvoice" runat="server" type="button" value="Save" data-theme="e" />
        </div>
    </div>
</body>
</html>
