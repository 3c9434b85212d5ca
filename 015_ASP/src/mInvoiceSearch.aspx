<%@ Page Language="VB" AutoEventWireup="false" CodeFile="mInvoiceSearch.aspx.vb" Inherits="Mobile_mInvoiceSearch" %>

<!DOCTYPE html>
<html>
<head>
	<title>Search Invoices</title>
	<meta name="viewport" content="width=device-width, initial-scale=1" />
    <link rel="Stylesheet" type="text/css" href="../StyleSheets/JQueryMobile/jquery.mobile-1.3.1.min.css" />
    <link rel="stylesheet" type="text/css" href="../StyleSheets/Datebox/jqm-datebox-1.2.0.min.css" />
    <link rel="stylesheet" href="MobileValroRix.css" type="text/css" />

    <script type="text/javascript" src="../Scripts/Utility.js"></script>
    <script type="text/javascript" src="../Scripts/JQuery/jquery-1.7.2.min.js"></script>
    <script type="text/javascript" src="../Scripts/JQueryMobile/jquery.mobile-1.3.1.min.js"></script>

    <script type="text/javascript" src="../Scripts/Datebox/jqm-datebox-1.2.0.core.min.js"></script>
    <script type="text/javascript" src="../Scripts/Datebox/jqm-datebox-1.2.0.mode.calbox.min.js"></script>
    <script type="text/javascript" src="../Scripts/Datebox/jqm-datebox-1.2.0.mode.datebox.min.js"></script>
    <script type="text/javascript" src="../Scripts/Datebox/jquery.mobile.datebox.i18n.en_US.utf8.js"></script>

	<script type="text/javascript">

	    var queryStringVars = [];
	    var messageDiv = "";

	    function getUrlVars() {
	        var href = window.location.href.replace("#&ui-state=dialog", "")
	        var hash;
	        var hashes = href.slice(window.location.href.indexOf('?') + 1).split('&');
	        for (var i = 0; i < hashes.length; i++) {
	            hash = hashes[i].split("=");
	            queryStringVars.push(hash[0]);
	            queryStringVars[hash[0]] = hash[1];
	        }
	    }

	    function showErrorMessage(message) {
	        if (message.indexOf(',"StackTrace"') > 0) {
	            message = message.substring(0, message.indexOf(',"StackTrace"'));
	        }

	        var div = $(messageDiv);
	        div.html("");
	        div.removeClass("info_message");
	        div.addClass("error_message");
	        message = message.replace(/\\r\\n/g, "<br/>");			
            message = message.replace(/\\n/g, "<br/>");
	        message = message.replace(/"/g, " ");
	        div.html(message);
	        $.mobile.silentScroll(0);
	    }

	    function showInfoMessage(message) {
	        $(messageDiv).html("");
	        $(messageDiv).removeClass("error_message");
	        $(messageDiv).addClass("info_message");
	        message = message.replace(/\\r\\n/g, "<br/>");
	        $(messageDiv).html(message);
	        $.mobile.silentScroll(0);
	    }

	    function clearMessage() {
	        $(messageDiv).html("");
	    }

	    function htmlEncode(value) {
	        return String(value).replace(/&/g, "&amp;").replace(/</g, "&lt;").replace(/>/g, "&gt;").replace(/"/g, "&quot;").replace(/'/g, "&#39;");
	    }
	</script>

	<script type="text/javascript">

	    $(document).ready(function () {

	        getUrlVars();

	        $(document).ajaxError(function (event, jqXHR, textStatus, errorThrown) {
	            var errorStr = jqXHR.responseText.slice(2, (jqXHR.responseText.lastIndexOf("}")));
	            if (errorStr.length > 0) {
	                var hashes = errorStr.split('","');
	                var key;
	                var errorVars = [];
	                for (var i = 0; i < hashes.length; i++) {
	                    hash = hashes[i].split(":");
	                    if (hash.length >= 2) {
	                        key = hash[0].replace(/"/g, "");
	                        errorVars.push(key);
	                        errorVars[key] = hash.slice(1).join(":").replace(/"/g, "");
	                    }
	                }
	                if (errorVars["ExceptionType"] == "System.UnauthorizedAccessException") {
	                    window.location.replace("../Login.aspx?msg=" + errorVars["Message"]);
	                }
	                else {
	                    showErrorMessage(errorVars["Message"] || String(errorThrown || jqXHR.status));
	                }
	            }
	        });

	        //show loading dialog
	        $(document).ajaxSend(function (r, s) {
	            $.mobile.silentScroll(0);
	            $("#ajaxLoaderSearch").show();
	        });
	        $(document).ajaxComplete(function (r, s) {
	            $("#ajaxLoaderSearch").fadeOut();
	        });


	        //page init setting
	        homeURL = "mHome.aspx?UserString=" + queryStringVars["UserString"];
	        messageDiv = "#invoiceSearchMessages";
	        clearMessage();
	        $('#searchHomeLink').attr("href", homeURL);
	        $("#ajaxLoaderSearch").hide();


	        $('#btnInvoiceSearch').click(function () {
	            clearMessage();
	            $.ajax({
	                type: "POST",
	                url: "mInvoiceSearch.aspx/GetInvoiceSearchResults",
	                data: "{userString : '" + queryStringVars["UserString"] +
                        "', invoiceID : '" + rfc3986EncodeURIComponent($('#txtInvoiceID').val()) +
                        "', contactID : '" + rfc3986EncodeURIComponent($('#txtContactID').val()) +
                        "', afterDate : '" + $('#afterDatePicker').val() +
						"', beforeDate : '" + $('#beforeDatePicker').val() +
						"', contactName : '" + rfc3986EncodeURIComponent($('#txtSearchContactName').val()) +
                        "', billtoName : '" + rfc3986EncodeURIComponent($('#txtSearchBillToName').val()) + "'}",
	                contentType: "application/json; charset=utf-8",
	                dataType: "xml",
	                success: function (xml) {
	                    $('#lstInvoicesResults').children().remove();
	                    $(xml).find("Invoice").each(function () {
	                        var invoiceAmount = "";
	                        if ($(this).find("InvoiceAmount").text().length > 0) {
	                            var invoiceAmount = parseFloat($(this).find("InvoiceAmount").text(), 10).toFixed(2);
	                        }
	                        var invoice = "<li DisplayName=\"" + htmlEncode($(this).find("DisplayName").text().replace(/\s+/g, "_")) + "\">";
	                        invoice += "<a href=\"mInvoice.aspx?UserString=" + htmlEncode(queryStringVars["UserString"]) + "&invoiceID=" + htmlEncode($(this).find("InvoiceID").text()) + "\" rel=\"external\">" + htmlEncode($(this).find("DisplayName").text());
	                        invoice += "<p><br/>";
	                        invoice += "<em>ID:  </em>" + $(this).find("InvoiceID").text() + "<br/>";
	                        invoice += "<em>Date:  </em>" + $(this).find("InvoiceDate").text() + "<br/>";
	                        invoice += "<em>Amount:  </em>$" + invoiceAmount + "<br/>";
	                        invoice += "</p>";
	                        invoice += "<p class='ui-li-aside' style='text-align:left'>";
	                        invoice += "<strong><em><br/>Billing To</em></strong><br/>";

	                        var AssociateID = parseInt($(this).find("AssociateID").text(), 10);
	                        if (AssociateID > 0) {
	                            var BillToAdress = $(this).find("AssociateAddressLine1").eq(0).text() + "<br/>";
	                            if ($(this).find("AssociateAddressLine2").eq(0).text().length > 0) {
	                                BillToAdress += $(this).find("AssociateAddressLine2").eq(0).text() + "<br/>";
	                            }
	                            BillToAdress += $(this).find("AssociateCityStateZip").eq(0).text() + "<br/>";
	                            BillToAdress += $(this).find("AssociateCountry").eq(0).text() + "<br/>";

	                            invoice += $(this).find("AssociateFullName").text() + "<br/>";
	                            invoice += $(this).find("AssociateJobTitle").text() + "<br/>";
	                            invoice += $(this).find("AssociateCompanyName").text() + "<br/>";
	                            invoice += BillToAdress;

	                        } else {
	                            var BillToAdress = $(this).find("AddressLine1").eq(0).text() + "<br/>";
	                            if ($(this).find("AddressLine2").eq(0).text().length > 0) {
	                                BillToAdress += $(this).find("AddressLine2").eq(0).text() + "<br/>";
	                            }
	                            BillToAdress += $(this).find("CityStateZip").eq(0).text() + "<br/>";
	                            BillToAdress += $(this).find("Country").eq(0).text() + "<br/>";

	                            invoice += $(this).find("FullName").text() + "<br/>";
	                            invoice += $(this).find("JobTitle").text() + "<br/>";
	                            invoice += $(this).find("CompanyName").text() + "<br/>";
	                            invoice += BillToAdress
	                        }

	                        invoice += "</p></a></li>";
	                        $('#lstInvoicesResults').append(invoice);
	                    });

	                    if ($('#lstInvoicesResults').children().length < 1) {
	                        $('#hResults').text("Search Results: 0");
	                        $('#lstInvoicesResults').append('<li>No Invoices</li>');
	                    } else {
	                        var count;
	                        var maxRecords;
	                        $(xml).find("NewDataSet").each(function () {
	                            count = parseInt($(this).attr("Count"));
	                            maxRecords = parseInt($(this).attr("MaxRecords"));
	                        });

	                        if (count > maxRecords) {
	                            $('#hResults').text("Search Results: " + maxRecords + " of " + count);
	                        } else {
	                            $('#hResults').text("Search Results: " + count);
	                        }
	                    }

	                    $('#lstInvoicesResults').listview("refresh");

	                    var resultsOffset = $('#hResults').get(0).offsetTop;
	                    $.mobile.silentScroll(resultsOffset);
	                }
	            });
	        });

	        $("#lstInvoicesResults").listview({
	            autodividers: true,

	            autodividersSelector: function (li) {
	                if (li.attr("DisplayName")) {
	                    var out = li.attr("DisplayName").replace(/_/g, " ");
	                    return out;
	                }
	            }
	        }).listview("refresh");

	    });
			
	</script>

</head>
<body>
	<div id="pageInvoiceSearch" data-role="page" data-theme="c">
		<div data-role="header" data-position="inline" data-theme="b">
			<a href="mHome.aspx" data-rel="back" data-icon="back" data-theme="b">Back</a>
			<h1>
				Search Invoices
			</h1>
			<a id="searchHomeLink" data-icon="home" rel="external" data-theme="b">Home</a>
		</div>
		<!-- /header -->

		<div data-role="content" data-theme="c">
			<div id="invoiceSearchMessages" style="max-height:200px;overflow:auto">
				<h4>
				</h4>
			</div>
			<div id="ajaxLoaderSearch" class="ui-loader ui-body-a ui-corner-all">
				<span class="ui-icon ui-icon-loading spin"></span>
			</div>
                <label for="txtContactID">
					Contact ID:</label>
				<input id="txtContactID" type="text" data-clear-btn="true" name="txtContactID" value="" /><br />

                <label for="txtInvoiceID">
					Invoice ID:</label>
				<input id="txtInvoiceID" type="text" data-clear-btn="true" name="txtInvoiceID" value="" /><br />

                <label for="afterDatePicker" id="lblAfterDatePicker">
					Invoice Date After:</label>
				<input id="afterDatePicker" name="afterDatePicker" type="date" data-role="datebox" data-options='{"mode": "calbox", "dateFormat" : "mm/dd/YYYY", "useClearButton" : true}' /><br />

				<label for="beforeDatePicker" id="lblBeforeDatePicker">
					Invoice Date Before:</label>
				<input id="beforeDatePicker" name="beforeDatePicker" type="date" data-role="datebox" data-options='{"mode": "calbox", "dateFormat" : "mm/dd/YYYY" , "useClearButton" : true}' /><br />

				<label for="txtSearchContactName">
					Contact Name:</label>
				<input id="txtSearchContactName" type="text" data-clear-btn="true" name="txtSearchContactName" value="" /><br />

                <label for="txtSearchBillToName">
					Bill To Name:</label>
				<input id="txtSearchBillToName" type="text" data-clear-btn="true" name="txtSearchBillToName" value="" /><br />

				<input id="btnInvoiceSearch" type="button" value="Search" data-theme="e" />
			<h3 id="hResults"></h3>
			<ul id="lstInvoicesResults" data-role="listview" data-inset="true" data-autodividers="true" data-dividertheme="b">
			</ul>
		</div>
		<!-- /content -->
	</div>
	<!-- /page -->
</body>
</html>
