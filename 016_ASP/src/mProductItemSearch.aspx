<%@ Page Language="VB" AutoEventWireup="false" CodeFile="mProductItemSearch.aspx.vb" Inherits="Mobile_mProductItemSearch" %>

<!DOCTYPE html>
<html>
<head>
    <title>Search Products</title>
    <meta name="viewport" content="width=device-width, initial-scale=1" />
    <link rel="Stylesheet" type="text/css" href="../StyleSheets/JQueryMobile/jquery.mobile-1.3.1.min.css" />
    <link rel="stylesheet" href="MobileValroRix.css" type="text/css" />

    <script type="text/javascript" src="../Scripts/Utility.js"></script>
    <script type="text/javascript" src="../Scripts/Utility.js"></script>
    <script type="text/javascript" src="../Scripts/JQuery/jquery-1.7.2.min.js"></script>
    <script type="text/javascript" src="../Scripts/JQueryMobile/jquery.mobile-1.3.1.min.js"></script>

    <script type="text/javascript">

		var queryStringVars = [];
		var messageDiv = "";
		var quoteID = 0;
		var contactID = 0;
		var invoiceID = 0;
		var activityID = 0;

		function getUrlVars() {
		    var href = window.location.href.replace("#&ui-state=dialog", "")
		    var hash;
		    var hashes = href.slice(window.location.href.indexOf('?') + 1).split('&');
			for (var i = 0; i < hashes.length; i++) {
				hash = hashes[i].split("=");
				queryStringVars.push(hash[0]);
				queryStringVars[hash[0]] = hash[1];
            }

            if ("quoteID" in queryStringVars) {
                quoteID = queryStringVars["quoteID"];
            }

            if ("invoiceID" in queryStringVars) {
                invoiceID = queryStringVars["invoiceID"];
            }

            if ("activityID" in queryStringVars) {
                activityID = queryStringVars["activityID"];
            }

            if ("contactID" in queryStringVars) {
                contactID = queryStringVars["contactID"];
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
            return String(value)
                .replace(/&/g, "&amp;")
                .replace(/</g, "&lt;")
                .replace(/>/g, "&gt;")
                .replace(/"/g, "&quot;")
                .replace(/'/g, "&#39;");
        }

        function SetQuoteItem(productCode) {
            $.ajax({
                type: "POST",
                url: "mQuote.aspx/AddProductItem",
                data: "{userString : '" + queryStringVars["UserString"] +
                                    "', quoteID: '" + quoteID +
        							"', productCode: '" + productCode +
        							"'}",
                contentType: "application/json; charset=utf-8",
                dataType: "json",
                success: function (data) {
                    window.location.replace("mQuoteItem.aspx?UserString=" + queryStringVars["UserString"] + "&quoteID=" + quoteID + "&contactID=" + contactID + "&quoteItemID=" + data.d);
                }
            });
        }

        function SetInvoiceItem(productCode) {
            $.ajax({
                type: "POST",
                url: "mInvoice.aspx/AddProductItem",
                data: "{userString : '" + queryStringVars["UserString"] +
                                    "', invoiceID: '" + invoiceID +
        							"', productCode: '" + productCode +
        							"'}",
                contentType: "application/json; charset=utf-8",
                dataType: "json",
                success: function (data) {
                    window.location.replace("mInvoiceItem.aspx?UserString=" + queryStringVars["UserString"] + "&invoiceID=" + invoiceID + "&contactID=" + contactID + "&invoiceItemID=" + data.d);
                }
            });
        }

        function SetActivityProduct(productCode) {
            $.ajax({
                type: "POST",
                url: "mActivity.aspx/AddProductItem",
                data: "{userString : '" + queryStringVars["UserString"] +
                                    "', activityID: '" + activityID +
                                    "', contactID: '" + contactID +
        							"', productCode: '" + productCode +
        							"'}",
                contentType: "application/json; charset=utf-8",
                dataType: "json",
                success: function (data) {
                    window.location.replace("mActivityProduct.aspx?UserString=" + queryStringVars["UserString"] + "&activityID=" + activityID + "&contactID=" + contactID + "&activitiesProductsID=" + data.d);
                }
            });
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
            messageDiv = "#ProductItemSearchMessages";
            clearMessage();
            $('#searchHomeLink').attr("href", homeURL);
            $("#ajaxLoaderSearch").hide();
            if (contactID == 0) {
                $('#cbxContactsOnly').checkboxradio('disable');
            }

            //Add a click listener on the ProductItem Search button
            $('#btnProductItemSearch').click(function () {
                $.ajax({
                    type: "POST",
                    url: "mProductItemSearch.aspx/GetProductItemSearchResults",
                    data: "{userString : '" + queryStringVars["UserString"] +
                            "', contactsOnly : '" + $('#cbxContactsOnly').is(':checked').toString() +
                            "', contactID : '" + contactID +
                    		"', code : '" + rfc3986EncodeURIComponent($('#txtSearchCode').val()) +
                    		"', line : '" + rfc3986EncodeURIComponent($('#txtSearchLine').val()) +
                    		"', description : '" + rfc3986EncodeURIComponent($('#txtSearchDescription').val()) +
                            "'}",
                    contentType: "application/json; charset=utf-8",
                    dataType: "xml",
                    success: function (xml) {
                        $('#lstProductItemsResults').children().remove('li');
                        $(xml).find("Product").each(function () {
                            var ProductItem = "<li ProductCategory=\"" + htmlEncode($(this).find("ProductCategory").text()) + "\">";
                            var ProductCode = $(this).find("ProductCode").text();

                            switch (queryStringVars["action"]) {
                                case "quote":
                                    ProductItem += "<a onclick='SetQuoteItem(\"" + rfc3986EncodeURIComponent(ProductCode) + "\");'>" + htmlEncode(ProductCode);
                                    break;
                                case "invoice":
                                    ProductItem += "<a onclick='SetInvoiceItem(\"" + rfc3986EncodeURIComponent(ProductCode) + "\");'>" + htmlEncode(ProductCode);
                                    break;
                                case "activity":
                                    ProductItem += "<a onclick='SetActivityProduct(\"" + rfc3986EncodeURIComponent(ProductCode) + "\");'>" + htmlEncode(ProductCode);
                                    break;
                            }


                            ProductItem += "<p><br/>";
                            ProductItem += htmlEncode($(this).find("ProductCategory").text()) + "<br/>";
                            ProductItem += htmlEncode($(this).find("ProductDescription").text()) + "<br/>";
                            ProductItem += "</p></a>";

                            ProductItem += "</li>";
                            $('#lstProductItemsResults').append(ProductItem);
                        });

                        if ($('#lstProductItemsResults').children().length < 1) {
                            $('#hResults').text("Search Results: 0");
                            $('#lstProductItemsResults').append('<li>No Products Found</li>');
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

                        $('#lstProductItemsResults').listview("refresh");

                        var resultsOffset = $('#hResults').get(0).offsetTop;
                        $.mobile.silentScroll(resultsOffset);
                    }
                });
            });

            $("#lstProductItemsResults").listview({
                autodividers: true,

                autodividersSelector: function (li) {

                    if (li.attr("ProductCategory")) {
                        var out = li.attr("ProductCategory");
                        return out;
                    }
                }
            }).listview("refresh");

        });
			
    </script>

</head>
<body>
    <div id="pageProductItemSearch" data-role="page" data-theme="c">
        <div data-role="header" data-position="inline" data-theme="b">
            <a href="mHome.aspx" data-rel="back" data-icon="back" data-theme="b">Back</a>
            <h1>
                Search Products
            </h1>
            <a id="searchHomeLink" data-icon="home" rel="external" data-theme="b">Home</a>
        </div>
       
        <!-- /header -->
        <div data-role="content" data-theme="c">
            <div id="ProductItemSearchMessages" style="max-height:200px;overflow:auto">
                <h4>
                </h4>
            </div>
            <div id="ajaxLoaderSearch" class="ui-loader ui-body-a ui-corner-all">
                <span class="ui-icon ui-icon-loading spin"></span>
            </div>
           
            <label for="cbxContactsOnly" >
				Show Contact's Products Only</label>
			<input id="cbxContactsOnly" type="checkbox" name="cbxContactsOnly" value="" />
            <br />
            <label for="txtSearchCode">
                Product Code:</label>
            <input id="txtSearchCode" type="text" data-clear-btn="true" name="txtSearchCode"
                value="" />
            <br />
            <label for="txtSearchLine">
                Product Line:</label>
            <input id="txtSearchLine" type="text" data-clear-btn="true" name="txtSearchLine"
                value="" />
            <br />
            <label for="txtSearchDescription">
                Description:<span style="font-size:small"> (Search for any portion of the Product Description.)</span></label>
            <textarea id="txtSearchDescription" name="txtRemarks"></textarea>
            <br />

            <input id="btnProductItemSearch" type="button" value="Search" data-theme="e" />

            <h3 id="hResults">
            </h3>
            <ul id="lstProductItemsResults" data-role="listview" data-inset="true" data-autodividers="true"
                data-dividertheme="b">
            </ul>
        </div>
        <!-- /content -->
    </div>
    <!-- /page -->
</body>
</html>
