<%@ Page Language="VB" AutoEventWireup="false" CodeFile="mQuoteItem.aspx.vb" Inherits="Mobile_mQuoteItem" %>

<!DOCTYPE html>
<html>
<head>
    <title>Quote Item</title>
    <meta name="viewport" content="width=device-width, initial-scale=1" />
    <link rel="Stylesheet" type="text/css" href="../StyleSheets/JQueryMobile/jquery.mobile-1.3.1.min.css" />
    <link rel="stylesheet" href="MobileValroRix.css" type="text/css" />

    <script type="text/javascript" src="../Scripts/Utility.js"></script>
    <script type="text/javascript" src="../Scripts/JQuery/jquery-1.7.2.min.js"></script>
    <script type="text/javascript" src="../Scripts/JQueryMobile/jquery.mobile-1.3.1.min.js"></script>

    <script type="text/javascript">

		var queryStringVars = [];
		var messageDiv = "";
		var quoteID = 0;
		var quoteItemID = 0;
		var contactID = 0;
		var deleteID = 0;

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

            if ("quoteItemID" in queryStringVars) {
                quoteItemID = queryStringVars["quoteItemID"];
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
			div.removeClass("info_message_footer");
		    div.addClass("error_message");
		    message = $("<div/>").text(message).html();
		    message = message.replace(/\\r\\n/g, "<br/>");	
            message = message.replace(/\\n/g, "<br/>");
		    message = message.replace(/"/g, " ");
		    div.html(message);
		    $.mobile.silentScroll(0);
		}

		function showInfoMessage(message) {
			$(messageDiv).html("");
			$(messageDiv).removeClass("error_message");
			$(messageDiv).addClass("info_message_footer");
			message = $("<div/>").text(message).html();
			message = message.replace(/\\r\\n/g, "<br/>");
			$(messageDiv).html(message);
			$.mobile.silentScroll(0);
		}

		function clearMessage() {
			$(messageDiv).html("");
        }

        function validateFields(pageDiv) {
            validationErrors = false;

            var inputMapVar = $('input[name*="_r"]');
            //Reset validation highlighted elements
            inputMapVar.each(function (index) {
                $('label[for="' + this.id + '"]').removeClass("missing");
            });
            //Perform Validataion
            inputMapVar.each(function (index) {
                if ($(this).val() == null || $(this).val() == "") {
                    $('label[for="' + this.id + '"]').addClass("missing");
                    validationErrors = true;
                }
            });

            var textAreaDesc = $('textarea[name*="txtDescription_r"]');
            var textAreaDescLabel = $('label[id*="r_lblDescription"]');
            //Reset validation highlighted elements
            textAreaDescLabel.removeClass("missing");
            //Perform Validataion
            if (textAreaDesc.val() == "") {
                textAreaDescLabel.addClass("missing");
                validationErrors = true;
            }


            //alert to error
            if (validationErrors) {
                showErrorMessage("Please fill in all required fields before submitting.");
            }

            if (!validationErrors) {
                clearMessage();
            }

        }

        function SaveQuoteItem(blnClose) {
            validateFields("#pageQuoteItem");
            if (validationErrors == false) {
                $.ajax({
                    type: "POST",
                    url: "mQuoteItem.aspx/UpdateQuoteItem",
                    data: JSON.stringify({ userString: String(queryStringVars["UserString"]),
                                        quoteItemID: String(quoteItemID),
                                        sequence: rfc3986EncodeURIComponent($('#txtSequence').val()),
                                        description: rfc3986EncodeURIComponent($('#txtDescription_r').val()),
                                        quantity: rfc3986EncodeURIComponent($('#txtQuantity').val()),
                                        discount: rfc3986EncodeURIComponent($('#txtDiscount').val()),
                                        unitMeasure: rfc3986EncodeURIComponent($('#txtUnitMeasure').val()),
                                        unitPrice: rfc3986EncodeURIComponent($('#txtUnitPrice').val()),
                                        taxable: $('#cbxTaxable').is(':checked').toString(),
                                        remarks: rfc3986EncodeURIComponent($('#txtRemarks').val())
                    }),
                    contentType: "application/json; charset=utf-8",
                    dataType: "json",
                    success: function (data) {
                        if (blnClose) {
                            window.location.replace("mQuote.aspx?UserString=" + queryStringVars["UserString"] + "&quoteID=" + quoteID);
                        } else {
                            window.location.href = "mProductItemSearch.aspx?UserString=" + queryStringVars["UserString"] + "&quoteID=" + quoteID + "&contactID=" + contactID + "&action=quote";
                        }
                    }
                });
            }
        }


        //Call confirmation before deleting
        function deleteItem(itemID) {
            deleteAction = "deleteItem";
            deleteID = itemID;
            $.mobile.changePage("mDeleteConfirm.aspx", { transition: 'pop', role: 'dialog' });
        }

        function executeDelete() {
            switch (deleteAction) {
                case "deleteItem":
                    executeDeleteItem();
                    break;
            }

            deleteID = 0;
            deleteAction = "";
        }

        function executeDeleteItem() {
            if (deleteID > 0) {
                $.ajax({
                    type: "POST",
                    url: "mQuoteItem.aspx/DeleteQuoteItem",
                    data: JSON.stringify({ userString: String(queryStringVars["UserString"]),
                                        quoteItemID: String(deleteID)
                    }),
                    contentType: "application/json; charset=utf-8",
                    dataType: "json",
                    success: function (data) {
                        window.location.replace("mQuote.aspx?UserString=" + queryStringVars["UserString"] + "&quoteID=" + quoteID);
                    }
                });
            }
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

            //Load Quote Item Details
            $.ajax({
                type: "POST",
                url: "mQuoteItem.aspx/GetQuoteItemDetails",
                data: JSON.stringify({ userString: String(queryStringVars["UserString"]),
                        quoteItemID: String(quoteItemID)
                }),
                contentType: "application/json; charset=utf-8",
                dataType: "xml",
                success: function (xml) {
                    if ($(xml).find("IsEmployee").text() != "True") {
                        $('div[id*="_employeeOnly"]').hide();
                    }

                    $('#txtProductCode').val($(xml).find("ProductCode").text());
                    if ($(xml).find("Price").text().length > 0) {
                        $('#txtProductPrice').val("$" + parseFloat($(xml).find("Price").text()).toFixed(2));
                    }

                    $('#txtSequence').val($(xml).find("PrintSequence").text());
                    $('#txtDescription_r').val($(xml).find("Description").text());
                    $('#txtQuantity').val($(xml).find("QTYOrdered").text());
                    $('#txtDiscount').val($(xml).find("DiscountRate").text());
                    if ($('#txtProductPrice').val().replace("$", "") == 0) {
                        $('#txtDiscount').prop('readonly', true);
                    }
                    if ($(xml).find("UnitPrice").text().length > 0) {
                        $('#txtUnitPrice').val("$" + parseFloat($(xml).find("UnitPrice").text()).toFixed(2));
                    }

                    $('#txtUnitMeasure').val($(xml).find("UnitofMeasure").text());
                    $('#txtWeight').val($(xml).find("TotalWeight").text());

                    if ($(xml).find("Taxable").text() == 'Y') {
                        $('#cbxTaxable').attr('checked', true).checkboxradio("refresh");
                    } else {
                        $('#cbxTaxable').attr('checked', false).checkboxradio("refresh");
                    }

                    if ($(xml).find("TaxAmount").text().length > 0) {
                        $('#txtTaxAmount').val("$" + parseFloat($(xml).find("TaxAmount").text()).toFixed(2));
                    }

                    if ($(xml).find("TotalPrice").text().length > 0) {
                        $('#txtTotal').val("$" + parseFloat($(xml).find("TotalPrice").text()).toFixed(2));
                    }

                    $('#txtRemarks').val($(xml).find("Remarks").text());

                    //Class
                    var detailClassCode = $(xml).find("DetailClassCode").text();
                    $('select#lstClass').children().remove();
                    $('select#lstClass').append("<option value='unselected'></option>");

                    $(xml).find("Data1").each(function () {
                        var classCode = $(this).find("ClassCode").text();
                        $('select#lstClass').append($("<option></option>").val(classCode).text(classCode));
                    });
                    $('select#lstClass').val(detailClassCode);
                    $('select#lstClass').selectmenu("refresh");
                }
            });

            //page init setting $(xml).find("Quote4")
            homeURL = "mHome.aspx?UserString=" + queryStringVars["UserString"];
            messageDiv = "#QuoteItemMessages";
            clearMessage();
            $('#searchHomeLink').attr("href", homeURL);
            $("#ajaxLoaderSearch").hide();
            if (contactID == 0) {
                $('#btnSaveAdd').parent().hide();
            }


            //Add a click listener on the Save and Close button
            $('#btnSaveClose').click(function () {
                SaveQuoteItem(true);
            });

            //Add a click listener on the Save and Add button
            $('#btnSaveAdd').click(function () {
                SaveQuoteItem(false);
            });

            //Add a click listener on the Cancel button
            $('#btnCancel').click(function () {
                window.location.replace("mQuote.aspx?UserString=" + queryStringVars["UserString"] + "&quoteID=" + quoteID);
            });

            //Add a click listener on the Delete button
            $('#btnDeleteQuoteItem').click(function () {
                deleteItem(quoteItemID);
            });

            //Add onChange listener to Unit Price
            $('#txtUnitPrice').bind("change", function (event, ui) {
                var textUnitPrice = $('#txtUnitPrice').val().replace("$", "");
                var textUnitPriceLabel = $('label[id*="lblUnitPrice"]');

                if (isFinite(textUnitPrice)) {
                    textUnitPriceLabel.removeClass("missing");
                    clearMessage();

                    var productPrice = $('#txtProductPrice').val().replace("$", "")
                    if (productPrice > 0) {
                        var discount = ((productPrice - textUnitPrice) / productPrice) * 100
                        $('#txtDiscount').val(parseFloat(discount).toFixed(4));
                    }
                } else {
                    textUnitPriceLabel.addClass("missing");
                    showErrorMessage("Must enter a numeric value");
                    $('#txtUnitPrice').val("");
                }
            });

            //Add onChange listener to Discount Rate
            $('#txtDiscount').bind("change", function (event, ui) {
                var textDiscount = $('input[name*="txtDiscount"]');
                var textDiscountLabel = $('label[id*="lblDiscount"]');

                if (isFinite($('#txtDiscount').val())) {
                    textDiscountLabel.removeClass("missing");
                    clearMessage();

                    var productPrice = $('#txtProductPrice').val().replace("$", "")
                    if (productPrice > 0) {
                        var unitPrice = productPrice - (productPrice * ($('#txtDiscount').val() * 0.01))
                        $('#txtUnitPrice').val(parseFloat(unitPrice).toFixed(2));
                    }
                } else {
                    textDiscountLabel.addClass("missing");
                    showErrorMessage("Must enter a numeric value");
                    $('#txtDiscount').val("");
                }
            });

        });
			
    </script>

</head>
<body>
    <div id="pageQuoteItem" data-role="page" data-theme="c">
        <div data-role="header" data-position="inline" data-theme="b">
            <a href="mHome.aspx" data-rel="back" data-icon="back" data-theme="b">Back</a>
            <h1>
                Quote Item
            </h1>
            <a id="searchHomeLink" data-icon="home" rel="external" data-theme="b">Home</a>
        </div>
       
        <!-- /header -->
        <div data-role="content" data-theme="c">
            <div id="QuoteItemMessages" style="max-height:200px;overflow:auto">
                <h4>
                </h4>
            </div>
            <div id="ajaxLoaderSearch" class="ui-loader ui-body-a ui-corner-all">
                <span class="ui-icon ui-icon-loading spin"></span>
            </div>
           
            <div class="ui-grid-b ui-responsive">
                <div class="ui-block-a" style="padding-right: 5px;">
                    <label for="txtProductCode">
                        Product:</label>
                    <input id="txtProductCode" name="txtProductCode" type="text" value="" readonly="readonly" />
                </div>
                <div class="ui-block-b" style="padding-right: 5px;" id="divProductPrice_employeeOnly">
                    <label for="txtProductPrice">
                        Product Price:</label>
                    <input id="txtProductPrice" name="txtProductPrice" type="text" value="" readonly="readonly"/>
                </div>
                <div class="ui-block-c">
                    <label for="txtSequence">
                        Sequence:</label>
                    <input id="txtSequence" name="txtSequence" type="text" value="" data-clear-btn="true"/>
                </div>
            </div>

            <br />
            <label id="r_lblDescription" for="txtDescription">
                Description:</label>
            <textarea id="txtDescription_r" name="txtDescription_r" ></textarea>

            <br />
            <div class="ui-grid-b ui-responsive">
                <div class="ui-block-a" style="padding-right: 5px;">
                    <label for="txtQuantity">
                        Quantity:</label>
                    <input id="txtQuantity" name="txtQuantity" type="text" value="" data-clear-btn="true"/>
                </div>
                <div class="ui-block-b" style="padding-right: 5px;" id="divDiscount_employeeOnly">
                    <label id="lblDiscount" for="txtDiscount">
                        Discount Rate(%):</label>
                    <input id="txtDiscount" name="txtDiscount" type="text" value="" data-clear-btn="true"/>
                </div>
                <div class="ui-block-c" id="divUnitPrice_employeeOnly" >
                    <label id="lblUnitPrice" for="txtUnitPrice" >
                        Unit Price:</label>
                    <input id="txtUnitPrice" name="txtUnitPrice" type="text" value="" data-clear-btn="true"/>
                </div>
            </div>
 
            <br />
            <div class="ui-grid-b ui-responsive" >
                <div class="ui-block-a" style="padding-right: 5px;">
                    <label for="txtUnitMeasure">
                        Unit Measure:</label>
                    <input id="txtUnitMeasure" name="txtUnitMeasure" type="text" value="" data-clear-btn="true" maxlength="5"/>
                </div>
                <div class="ui-block-b" style="padding-right: 5px;">
                    <label for="txtWeight">
                        Total Weight:</label>
                    <input id="txtWeight" name="txtWeight" type="text" value="" readonly="readonly"/>
                </div>
                <div class="ui-block-c">
                    <label id="lblClass" for="lstClass" class="select">
                        Class:</label>
                    <select id="lstClass" name="lstClass">
                        <option></option>
                    </select>
                </div>
            </div>

            <br />
            <div class="ui-grid-b ui-responsive">
                <div class="ui-block-a" style="padding-right: 5px;">
                    <br />
                    <label for="cbxTaxable">
                        Taxable</label>
                    <input id="cbxTaxable" type="checkbox" name="cbxTaxable" value="" />
                </div>
                <div class="ui-block-b" style="padding-right: 5px;" id="divTaxAmount_employeeOnly">
                    <label for="txtTaxAmount">
                        Tax Amount:</label>
                    <input id="txtTaxAmount" name="txtTaxAmount" type="text" value="" readonly="readonly" />
                </div>
                <div class="ui-block-c" id="divTotal_employeeOnly">
                    <label for="txtTotal">
                        Total:</label>
                    <input id="txtTotal" name="txtTotal" type="text" value="" readonly="readonly"/>
                </div>
            </div>

            <br />
            <label for="txtRemarks">
                Remarks:</label>
            <textarea id="txtRemarks" name="txtRemarks" maxlength="254"></textarea>
        </div>
        <!-- /content -->
        <div id="divFooter" data-role="footer" data-position="fixed" data-theme="b">
            <div class="ui-grid-c">
                <div class="ui-block-a">
                    <input id="btnSaveClose" type="button" value="Save and Close" data-role="button" data-theme="e" />
                </div>
                <div class="ui-block-b">
                    <input id="btnSaveAdd" type="button" value="Save and Add Another Item" data-role="button" data-theme="c" />
                </div>
                <div class="ui-block-c">
                   <input id="btnCancel" type="button" value="Cancel" data-role="button" data-theme="d" />
                </div>
                <div class="ui-block-d">
                    <input id="btnDeleteQuoteItem" type="button" value="Delete" data-role="button" data-theme="a" />
                </div>
            </div>
        </div>
    </div>
    <!-- /page -->
</body>
</html>
