<%@ Page Language="vb" AutoEventWireup="false" CodeFile="mQuoteResource.aspx.vb" Inherits="Mobile_mQuoteResource"%>

<!DOCTYPE html>
<html>
<head>
    <title>Quote Resource</title>
    <meta name="viewport" content="width=device-width, initial-scale=1" />
    <link rel="Stylesheet" type="text/css" href="../StyleSheets/JQueryMobile/jquery.mobile-1.3.1.min.css" />
    <link rel="stylesheet" type="text/css" href="../StyleSheets/Datebox/jqm-datebox-1.2.0.min.css" />
    <link rel="stylesheet" type="text/css" href="../StyleSheets/SignaturePad/jquery.signaturepad.css" />
    <link rel="stylesheet" type="text/css" href="../StyleSheets/SwipeBox/swipebox.css" />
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
        var quoteID = 0;
        var quoteResourceID = 0;
        var resourceName = "";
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

            if ("quoteResourceID" in queryStringVars) {
                quoteResourceID = queryStringVars["quoteResourceID"];
            }

            if ("quoteID" in queryStringVars) {
                quoteID = queryStringVars["quoteID"];
            }

            if ("resourceName" in queryStringVars) {
                resourceName = queryStringVars["resourceName"];
            }

        }

        function validateFields(pageDiv) {
            validationErrors = false;
            $('label[id*="lblContactLink"]').removeClass("missing");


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


            //alert to error
            if (validationErrors) {
                showErrorMessage("Please fill in all required fields before submitting.");
            }


            if (!validationErrors) {
                clearMessage();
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
            message = message.replace(/\\r\\n/g, "<br/>");
            $(messageDiv).html(message);
            $.mobile.silentScroll(0);
        }

        function clearMessage() {
            $(messageDiv).html("");
        }

        function SaveQuoteResource(blnClose) {
            validateFields("#pageQuoteResource");
            if (validationErrors == false) {
                $.ajax({
                    type: "POST",
                    url: "mQuoteResource.aspx/SaveQuoteResource",
                    data: "{userString : '" + queryStringVars["UserString"] +
									    "', quoteID: '" + quoteID +
                                        "', quoteResourceID: '" + quoteResourceID +
                                        "', resourceName: '" + rfc3986EncodeURIComponent($('#txtResourceName').val()) +
                                        "', effective : '" + $('#effectiveDatePicker').val() +
                                        "', expire : '" + $('#expireDatePicker').val() +
                                        "', remarks: '" + rfc3986EncodeURIComponent($('#txtRemarks').val()) +
									    "'}",
                    contentType: "application/json; charset=utf-8",
                    dataType: "json",
                    success: function (data) {
                        if (blnClose) {
                            window.location.replace("mQuote.aspx?UserString=" + queryStringVars["UserString"] + "&quoteID=" + quoteID);
                        } else {
                            window.location.href = "mQuoteResource.aspx?UserString=" + queryStringVars["UserString"] + "&quoteID=" + quoteID;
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
                    url: "mQuoteResource.aspx/DeleteQuoteResource",
                    data: "{userString : '" + queryStringVars["UserString"] +
            						"', quoteResourceID: '" + deleteID +
            						"'}",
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


            //page init setting
            homeURL = "mHome.aspx?UserString=" + queryStringVars["UserString"];
            if (quoteResourceID > 0) {
                //Load Quote Item Detail
                $.ajax({
                    type: "POST",
                    url: "mQuoteResource.aspx/GetQuoteResource",
                    data: "{userString:'" + queryStringVars["UserString"] +
                        "', quoteResourceID : '" + quoteResourceID +
                        "'}",
                    contentType: "application/json; charset=utf-8",
                    dataType: "xml",
                    success: function (xml) {
                        $('#txtResourceName').val($(xml).find("ResourceName").text());
                        $('#effectiveDatePicker').val($(xml).find("Effective").eq(0).text());
                        $('#expireDatePicker').val($(xml).find("Expire").eq(0).text());
                        $('#txtRemarks').val($(xml).find("Remarks").text());
                    }
                });
            }

            if (resourceName.length > 0) {
                $('#txtResourceName').val(resourceName);
                if (localStorage['Effective'].length > 0) {
                    $('#effectiveDatePicker').val(localStorage['Effective']);
                    localStorage.removeItem['Effective'];
                }

                if (localStorage['Expire'].length > 0) {
                    $('#expireDatePicker').val(localStorage['Expire']);
                    localStorage.removeItem['Expire'];
                }

                if (localStorage['Remarks'].length > 0) {
                    $('#txtRemarks').val(localStorage['Remarks']);
                    localStorage.removeItem['Remarks'];
                }

            }




            messageDiv = "#QuoteResourceMessages";
            clearMessage();
            $('#searchHomeLink').attr("href", homeURL);
            $("#ajaxLoaderSearch").hide();

            //Add a click listener on the Save and Close button
            $('#btnSaveClose').click(function () {
                SaveQuoteResource(true);
            });

            //Add a click listener on the Cancel button
            $('#btnCancel').click(function () {
                window.location.replace("mQuote.aspx?UserString=" + queryStringVars["UserString"] + "&quoteID=" + quoteID);
            });

            //Add a click listener on the Delete button
            $('#btnDeleteQuoteResource').click(function () {
                deleteItem(quoteResourceID);
            });

            //Add a click listener on the Sales Rep To Select button
            $('#btnSelectSalesRep').click(function () {
                //save form data
                try {
                    localStorage['Effective'] = $('#effectiveDatePicker').val()
                    localStorage['Expire'] = $('#expireDatePicker').val()
                    localStorage['Remarks'] = $('#txtRemarks').val()
                }
                catch (err) { }
                window.location.href = "mUsersSearch.aspx?UserString=" + queryStringVars["UserString"] + "&quoteID=" + quoteID + "&quoteResourceID=" + quoteResourceID + "&action=qres";
            });

        });


    </script>

</head>
<body>
    <div id="pageQuoteResource" data-role="page" data-theme="c">
        <div data-role="header" data-position="inline" data-theme="b">
            <a href="mHome.aspx" data-rel="back" data-icon="back" data-theme="b">Back</a>
            <h1>
                Quote Resource
            </h1>
            <a id="searchHomeLink" data-icon="home" rel="external" data-theme="b">Home</a>
        </div>

        <!-- /header -->
        <div data-role="content" data-theme="c">
            <div id="QuoteResourceMessages" style="max-height:200px;overflow:auto;white-space:pre" >
                <h4>
                </h4>
            </div>
            <div id="ajaxLoaderSearch" class="ui-loader ui-body-a ui-corner-all">
                <span class="ui-icon ui-icon-loading spin"></span>
            </div>
            <label id="lblResourceName" for="txtResourceName">
                Name:</label>
            <div data-role="fieldcontain">
                <div class="ui-grid-a">
                    <div class="ui-block-a">
                        <input id="txtResourceName" type="text" data-clear-btn="true" name="txtResourceName_r"
                            data-inline="true" />
                    </div>
                    <div class="ui-block-b">
                        <a id="btnSelectSalesRep" data-role="button" rel="external" data-icon="search" data-inline="true"
                            data-mini="true">Select User</a>
                    </div>
                </div>
            </div>
            <label for="effectiveDatePicker" id="lbleffectiveDatePicker">
                Effective:</label>
            <input id="effectiveDatePicker" name="effectiveDatePicker" type="date" data-role="datebox"
                data-options='{"mode": "calbox", "dateFormat" : "mm/dd/YYYY"}' data-clear-btn="true"/><br />
            <label for="expireDatePicker" id="lblexpireDatePicker">
                Expires:</label>
            <input id="expireDatePicker" name="expireDatePicker" type="date" data-role="datebox"
                data-options='{"mode": "calbox", "dateFormat" : "mm/dd/YYYY"}' data-clear-btn="true"/><br />
            <label id="lblRemarks" for="txtRemarks">
                Remarks:</label>
            <textarea id="txtRemarks" name="txtRemarks" maxlength="254"></textarea><br />
        </div>
        <!-- /content -->
        <div id="divFooter" data-role="footer" data-position="fixed" data-theme="b">
            <div class="ui-grid-b">
                <div class="ui-block-a">
                    <input id="btnSaveClose" type="button" value="Save and Close" data-role="button" data-theme="e" />
                </div>
                <div class="ui-block-c">
                   <input id="btnCancel" type="button" value="Cancel" data-role="button" data-theme="d" />
                </div>
                <div class="ui-block-d">
                    <input id="btnDeleteQuoteResource" type="button" value="Delete" data-role="button" data-theme="a" />
                </div>
            </div>
        </div>
    </div>
    <!-- /page -->
</body>
</html>
