<%@ Page Language="VB" AutoEventWireup="false" CodeFile="mGroupDetails.aspx.vb" Inherits="Mobile_mGroupDetails" %>

<!DOCTYPE html>
<html>
<head>
    <title>Groups</title>
    <meta name="viewport" content="width=device-width, initial-scale=1" />
    <link rel="Stylesheet" type="text/css" href="../StyleSheets/JQueryMobile/jquery.mobile-1.3.1.min.css" />
    <link rel="stylesheet" type="text/css" href="../StyleSheets/Datebox/jqm-datebox-1.2.0.min.css" />
    <link rel="stylesheet" href="MobileValroRix.css" type="text/css" />

    <script type="text/javascript" src="../Scripts/Utility.js"></script>
    <script type="text/javascript" src="../Scripts/JQuery/jquery-1.7.2.min.js"></script>

    <script type="text/javascript" src="../Scripts/JQueryMobile/jquery.mobile-1.3.1.min.js"></script>

    <script type="text/javascript" src="../Scripts/Datebox/jqm-datebox-1.2.0.core.min.js"></script>

    <script type="text/javascript" src="../Scripts/Datebox/jqm-datebox-1.2.0.mode.calbox.min.js"></script>

    <script type="text/javascript" src="../Scripts/Datebox/jquery.mobile.datebox.i18n.en_US.utf8.js"></script>

    <style type="text/css">
        .ui-dialog-contain {
	        width: 99%;
	        height: 99%;
	        margin: 10% auto 15px auto;
	        padding: 0;
	        position: relative;
	        top: -15px;
        }
    </style>

    <script type="text/javascript">

        var queryStringVars = [];
        var messageDiv = "#GroupMessages";
        var categoryID = 0;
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

            if ("categoryID" in queryStringVars) {
                categoryID = queryStringVars["categoryID"];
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


            //alert to error
            if (validationErrors) {
                showErrorMessage("Please fill in all required fields before submitting.");
            }

            if (!validationErrors) {
                clearMessage();
            }

        }

        function SaveGroup() {
            validateFields("#pageGroupDetail");

            if (categoryID > 0) {
                //Update
                if (validationErrors == false) {
                    $.ajax({
                        type: "POST",
                        url: "mGroupDetails.aspx/UpdateGroup",
                        data: "{userString : '" + queryStringVars["UserString"] +
            			"', categoryID: '" + categoryID +
                        "', effectiveDate:'" + $('#dpEffectiveDate').val() +
						"', expirationDate : '" + $('#dpExpirationDate').val() +
                        "', remarks: '" + rfc3986EncodeURIComponent($('#txtRemarks').val()) +
            			"'}",
                        contentType: "application/json; charset=utf-8",
                        dataType: "json",
                        success: function (data) {
                            showInfoMessage(data.d);
                        }
                    });
                }
            } else {
                //Add
                if (validationErrors == false) {
                    $.ajax({
                        type: "POST",
                        url: "mGroupDetails.aspx/AddGroup",
                        data: "{userString : '" + queryStringVars["UserString"] +
                        "', contactID: '" + contactID +
            			"', categoryCode: '" + rfc3986EncodeURIComponent($('#txtGroupCode_r').val()) +
                        "', effectiveDate:'" + $('#dpEffectiveDate').val() +
						"', expirationDate : '" + $('#dpExpirationDate').val() +
                        "', remarks: '" + rfc3986EncodeURIComponent($('#txtRemarks').val()) +
            			"'}",
                        contentType: "application/json; charset=utf-8",
                        dataType: "json",
                        success: function (data) {
                            window.location.replace("mGroupDetails.aspx?UserString=" + queryStringVars["UserString"] + "&categoryID=" + data.d + "&contactID=" + contactID);
                        }
                    });
                }
            }

        }


        //Call confirmation before deleting
        function deleteItem(itemID) {
            deleteAction = "deleteItem";
            deleteID = itemID;
            $.mobile.changePage("mDeleteConfirm.aspx", { transition: 'pop', role: 'dialog' });
        }

        function executeDelete(data) {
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
                    url: "mGroupDetails.aspx/DeleteGroup",
                    data: "{userString : '" + queryStringVars["UserString"] +
            						"', categoryID: '" + categoryID +
            						"'}",
                    contentType: "application/json; charset=utf-8",
                    dataType: "json",
                    success: function (data) {
                        window.location.replace("mContactDetails.aspx?UserString=" + queryStringVars["UserString"] + "&contactID=" + contactID);
                    }
                });
            }
        }

        function AddSelectedGroup(groupCode) {
            $('#txtGroupCode_r').val(groupCode);
            $("#dlgGroupSearch").popup("close");
            $("#ajaxLoaderSearch").fadeOut();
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


            //Load Group Item Details
            if (categoryID > 0) {
                $('#txtGroupCode_r').attr('readonly', 'readonly');
                $('#btnGroupLookup').hide();
                $('#divBy').show();

                $.ajax({
                    type: "POST",
                    url: "mGroupDetails.aspx/GetGroupDetails",
                    data: "{userString:'" + queryStringVars["UserString"] +
                            "', categoryID : '" + categoryID +
                            "'}",
                    contentType: "application/json; charset=utf-8",
                    dataType: "xml",
                    success: function (xml) {
                        $('#txtGroupCode_r').val($(xml).find("CategoryCode").text());
                        $('#dpEffectiveDate').val($(xml).find("EffectiveDate").text());
                        $('#dpExpirationDate').val($(xml).find("ExpirationDate").text());
                        $('#txtRemarks').val($(xml).find("Remarks").text());
                        $('#txtLastUpdated').val($(xml).find("UpdatedOn").text());
                        $('#txtUpdatedBy').val($(xml).find("UpdatedBy").text());
                        $('#txtCreated').val($(xml).find("AddedOn").text());
                        $('#txtCreatedBy').val($(xml).find("AddedBy").text());
                    }
                });
            } else {
                $('#txtGroupCode_r').attr('readonly', false);
                $('#btnGroupLookup').show();
                $('#divBy').hide();
            }


            homeURL = "mHome.aspx?UserString=" + queryStringVars["UserString"];
            clearMessage();
            $('#searchHomeLink').attr("href", homeURL);
            $("#ajaxLoaderSearch").hide();

            //Add a click listener on the Save button
            $('#btnSave').click(function () {
                SaveGroup(true);
            });


            //Add a click listener on the Cancel button
            $('#btnCancel').click(function () {
                window.location.replace("mContactDetails.aspx?UserString=" + queryStringVars["UserString"] + "&contactID=" + contactID);
            });

            //Add a click listener on the Delete button
            $('#btnDelete').click(function () {
                deleteItem(categoryID);
            });

            //Add a click listener on the Lookup button
            $('#btnGroupLookup').click(function () {
                $("#dlgGroupSearch").popup({
                    beforeposition: function () {
                        $(this).css({
                            width: window.innerWidth - 40,
                            height: window.innerHeight - 25
                        });
                    },
                    x: 0,
                    y: 0
                });
                $("#dlgGroupSearch").popup("open");
                $("#ajaxLoaderSearch").hide();
            });

            //Add a click listener on the Group Search button
            $('#btnGroupSearch').click(function () {
                $.ajax({
                    type: "POST",
                    url: "mGroupDetails.aspx/GetGroupSearchResults",
                    data: "{userString : '" + queryStringVars["UserString"] +
                    		"', code : '" + rfc3986EncodeURIComponent($('#txtSearchCode').val()) +
                    		"', description : '" + rfc3986EncodeURIComponent($('#txtSearchDescription').val()) +
                            "'}",
                    contentType: "application/json; charset=utf-8",
                    dataType: "xml",
                    success: function (xml) {
                        $('#lstGroupResults').children().remove('li');
                        $(xml).find("Groups").each(function () {
                            var Groups = "<li>";

                            var GroupCode = $(this).find("Code").text();
                            Groups += "<a onclick='AddSelectedGroup(\"" + GroupCode + "\");'>" + GroupCode;
                            Groups += "<p><br/>";
                            Groups += "<em>Description:  </em>" + $(this).find("Description").text() + "<br/>";
                            Groups += "</p>";

                            Groups += "</a></li>";
                            $('#lstGroupResults').append(Groups);
                        });

                        if ($('#lstGroupResults').children().length < 1) {
                            $('#hResults').text("Search Results: 0");
                            $('#lstGroupResults').append('<li>No Groups</li>');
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

                        $('#lstGroupResults').listview("refresh");
                    }
                });
            });

        });
			
    </script>

</head>
<body>
    <div id="pageGroupDetail" data-role="page" data-theme="c">
        <div data-role="header" data-position="inline" data-theme="b" >
            <a href="mHome.aspx" data-rel="back" data-icon="back" data-theme="b">Back</a>
            <h1>
                Contact Group
            </h1>
            <a id="searchHomeLink" data-icon="home" rel="external" data-theme="b">Home</a>
        </div>
        <!-- /header -->
        <div data-role="content" data-theme="c">
            <div id="GroupMessages" style="max-height: 200px; overflow: auto">
                <h4>
                </h4>
            </div>
            <div id="ajaxLoaderSearch" class="ui-loader ui-body-a ui-corner-all">
                <span class="ui-icon ui-icon-loading spin"></span>
            </div>
            <div class="ui-grid-a ui-responsive">
                <div class="ui-block-a" style="padding-right: 5px;">
                    <label for="txtGroupCode_r">
                        Group:</label>
                    <input id="txtGroupCode_r" name="txtGroupCode_r" value="" maxlength="35" />
                </div>
                <div class="ui-block-b" style="padding-top: 27px;">
                    <a id="btnGroupLookup" href="#" data-role="button" data-icon="search" data-iconpos="notext"
                        data-theme="c" data-inline="true">Search</a>
                </div>
            </div>
            <br />
            <div class="ui-grid-a ui-responsive">
                <div class="ui-block-a" style="padding-right: 5px;">
                    <label for="txtUnitMeasure">
                        Effective:</label>
                    <input id="dpEffectiveDate" name="dpEffectiveDate" type="date" data-role="datebox"
                        data-options='{"mode": "calbox", "dateFormat" : "mm/dd/YYYY"}' />
                </div>
                <div class="ui-block-b" style="padding-right: 5px;">
                    <label for="dpExpiration">
                        Expiration:</label>
                    <input id="dpExpirationDate" name="dpExpirationDate" type="date" data-role="datebox"
                        data-options='{"mode": "calbox", "dateFormat" : "mm/dd/YYYY"}' />
                </div>
            </div>
            <br />
            <label for="txtRemarks">
                Remarks:</label>
            <textarea id="txtRemarks" name="txtRemarks" maxlength="254"></textarea>
            <br />
            <div id="divBy" >
                <div class="ui-grid-a ui-responsive">
                    <div class="ui-block-a" style="padding-right: 5px;">
                        <label for="txtLastUpdated">
                            Last Updated:</label>
                        <input id="txtLastUpdated" name="txtLastUpdated" type="text" value="" data-clear-btn="true"
                            readonly="readonly" />
                    </div>
                    <div class="ui-block-b" style="padding-right: 5px;">
                        <label for="txtUpdatedBy">
                            By:</label>
                        <input id="txtUpdatedBy" name="txtUpdatedBy" type="text" value="" readonly="readonly" />
                    </div>
                </div>
                <br />
                <div class="ui-grid-a ui-responsive">
                    <div class="ui-block-a" style="padding-right: 5px;">
                        <label for="txtCreated">
                            Created:</label>
                        <input id="txtCreated" name="txtCreated" type="text" value="" data-clear-btn="true"
                            readonly="readonly" />
                    </div>
                    <div class="ui-block-b" style="padding-right: 5px;">
                        <label for="txtCreatedBy">
                            By:</label>
                        <input id="txtCreatedBy" name="txtCreatedBy" type="text" value="" readonly="readonly" />
                    </div>
                </div>
            </div>
            <!-- Group Search Dialog -->
            <div data-role="popup" id="dlgGroupSearch" data-theme="d" data-dismissible="false">
                <a href="#" data-rel="back" data-role="button" data-theme="a" data-icon="delete"
                    data-iconpos="notext" class="ui-btn-right">Close</a>
                <div data-role="header" data-theme="b">
                    <h1 id="h2">
                        Group Search
                    </h1>
                </div>
                <div data-role="content" data-theme="d">
                    <div id="divGroupSearchMessages">
                        <h4>
                        </h4>
                    </div>
                    <label for="txtSearchCode">
                        Group Code:</label>
                    <input id="txtSearchCode" type="text" data-clear-btn="true" name="txtSearchCode"
                        value="" />
                    <br />
                    <label for="txtSearchDescription">
                        Description:<span style="font-size: small"> (Search for any portion of the Group Description.)</span></label>
                    <textarea id="txtSearchDescription" name="txtRemarks"></textarea>
                    <br />
                    <div class="ui-grid-a" style="text-align: center;">
                        <div class="ui-block-a">
                            <input id="btnGroupSearch" type="button" value="Search" data-theme="e" />
                        </div>
                        <div class="ui-block-b">
                            <a href="#" data-role="button" data-rel="back" data-theme="c">Cancel</a>
                        </div>
                    </div>
                    <br />
                    <h3 id="hResults">
                    </h3>
                    <ul id="lstGroupResults" data-role="listview" data-inset="true" data-autodividers="false"
                        data-dividertheme="b">
                    </ul>
                </div>
            </div>
            <!-- /Group Search Dialog -->
        </div>
        <!-- /content -->
        <div id="divFooter" data-role="footer" data-position="fixed" data-theme="b">
            <div class="ui-grid-b">
                <div class="ui-block-a">
                    <input id="btnSave" type="button" value="Save" data-role="button" data-theme="e" />
                </div>
                <div class="ui-block-b">
                    <input id="btnCancel" type="button" value="Cancel" data-role="button" data-theme="d" />
                </div>
                <div class="ui-block-c">
                    <input id="btnDelete" type="button" value="Delete" data-role="button" data-theme="a" />
                </div>
            </div>
        </div>
    </div>
    <!-- /page -->
</body>
</html>
