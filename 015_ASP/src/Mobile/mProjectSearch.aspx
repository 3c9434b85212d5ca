<%@ Page Language="VB" AutoEventWireup="false" CodeFile="mProjectSearch.aspx.vb" Inherits="Mobile_mProjectSearch" %>

<!DOCTYPE html>
<html>
<head>
    <title>Search Proj./Opp.</title>
    <meta name="viewport" content="width=device-width, initial-scale=1" />
    <link rel="Stylesheet" type="text/css" href="../StyleSheets/JQueryMobile/jquery.mobile-1.3.1.min.css" />
    <link rel="stylesheet" href="MobileValroRix.css" type="text/css" />

    <script type="text/javascript" src="../Scripts/Utility.js"></script>
    <script type="text/javascript" src="../Scripts/JQuery/jquery-1.7.2.min.js"></script>
    <script type="text/javascript" src="../Scripts/JQueryMobile/jquery.mobile-1.3.1.min.js"></script>

    <script type="text/javascript">

		var queryStringVars = [];
		var messageDiv = "";
		var contactID = 0;
		var associateID = 0;

		function getUrlVars() {
		    var href = window.location.href.replace("#&ui-state=dialog", "")
		    var hash;
		    var hashes = href.slice(window.location.href.indexOf('?') + 1).split('&');
			for (var i = 0; i < hashes.length; i++) {
				hash = hashes[i].split("=");
				queryStringVars.push(hash[0]);
				queryStringVars[hash[0]] = hash[1];
            }

            if ("contactID" in queryStringVars) {
                contactID = queryStringVars["contactID"];
            }

            if ("assocID" in queryStringVars) {
                associateID = queryStringVars["assocID"];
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

        function SetQuoteProjOpp(projectID) {
            $.ajax({
                type: "POST",
                url: "mQuote.aspx/SetProjOpp",
                data: "{userString : '" + queryStringVars["UserString"] +
                        "', quoteID: '" + queryStringVars["quoteID"] +
					    "', projectID: '" + projectID +
					    "'}",
                contentType: "application/json; charset=utf-8",
                dataType: "json",
                success: function (data) {
                    window.location.replace("mQuote.aspx?UserString=" + queryStringVars["UserString"] + "&update=1&quoteID=" + data.d);
                }
            });
        }

        function SetActivityProjOpp(projectID) {
            $.ajax({
                type: "POST",
                url: "mActivity.aspx/SetProjOpp",
                data: "{userString : '" + queryStringVars["UserString"] +
                        "', activityID: '" + queryStringVars["activityID"] +
						"', projectID: '" + projectID +
						"'}",
                contentType: "application/json; charset=utf-8",
                dataType: "json",
                success: function (data) {
                    window.location.replace("mActivity.aspx?UserString=" + queryStringVars["UserString"] + "&update=1&activityID=" + data.d);
                }
            });
        }

        function SetInvoiceProjOpp(projectID) {
            $.ajax({
                type: "POST",
                url: "mInvoice.aspx/SetProjOpp",
                data: "{userString : '" + queryStringVars["UserString"] +
                        "', invoiceID: '" + queryStringVars["invoiceID"] +
					    "', projectID: '" + projectID +
					    "'}",
                contentType: "application/json; charset=utf-8",
                dataType: "json",
                success: function (data) {
                    window.location.replace("mInvoice.aspx?UserString=" + queryStringVars["UserString"] + "&update=1&invoiceID=" + data.d);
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

            //Load Form Values
            $.ajax({
                type: "POST",
                url: "mProjectSearch.aspx/GetFormData",
                data: "{userString:'" + queryStringVars["UserString"] +
                        "', contactID : '" + contactID +
                        "', associateID : '" + associateID +
                        "'}",
                contentType: "application/json; charset=utf-8",
                dataType: "xml",
                success: function (xml) {
                    $('#txtContactName').val($(xml).find("DisplayName").text());
                    $('#txtAssociateName').val($(xml).find("AssociateDisplayName").text());

                    //populate drop downs
                    $('select#lstProjectType').children().remove();
                    $('select#lstProjectType').append("<option value='unselected'></option>");
                    $(xml).find("Data1").each(function () {
                        $('select#lstProjectType').append("<option value='" + htmlEncode($(this).find("Code").text()) + "'>" + htmlEncode($(this).find("Description").text()) + "</option>");
                    });
                    $('select#lstProjectType').selectmenu("refresh");


                    $('select#lstProjectStatus').children().remove();
                    $('select#lstProjectStatus').append("<option value='unselected'></option>");
                    $(xml).find("Data2").each(function () {
                        $('select#lstProjectStatus').append("<option value='" + htmlEncode($(this).find("Code").text()) + "'>" + htmlEncode($(this).find("Description").text()) + "</option>");
                    });
                    $('select#lstProjectStatus').selectmenu("refresh");


                    $('select#lstProjectStage').children().remove();
                    $('select#lstProjectStage').append("<option value='unselected'></option>");
                    $(xml).find("Data3").each(function () {
                        $('select#lstProjectStage').append("<option value='" + htmlEncode($(this).find("Code").text()) + "'>" + htmlEncode($(this).find("Description").text()) + "</option>");
                    });
                    $('select#lstProjectStage').selectmenu("refresh");
                }
            });


            //page init setting
            homeURL = "mHome.aspx?UserString=" + queryStringVars["UserString"];
            messageDiv = "#ProjectSearchMessages";
            clearMessage();
            $('#searchHomeLink').attr("href", homeURL);
            $("#ajaxLoaderSearch").hide();


            //Add a click listener on the SalesOpp Search button
            $('#btnProjectSearch').click(function () {
                $.ajax({
                    type: "POST",
                    url: "mProjectSearch.aspx/GetProjectSearchResults",
                    data: "{userString : '" + queryStringVars["UserString"] +
                    		"', code : '" + rfc3986EncodeURIComponent($('#txtSearchCode').val()) +
                    		"', name : '" + rfc3986EncodeURIComponent($('#txtSearchName').val()) +
                    		"', contactName : '" + rfc3986EncodeURIComponent($('#txtContactName').val()) +
                            "', associateName : '" + rfc3986EncodeURIComponent($('#txtAssociateName').val()) +
                            "', type: '" + rfc3986EncodeURIComponent($('#lstProjectType').val()) +
                            "', status: '" + rfc3986EncodeURIComponent($('#lstProjectStatus').val()) +
                            "', stage: '" + rfc3986EncodeURIComponent($('#lstProjectStage').val()) +
                            "'}",
                    contentType: "application/json; charset=utf-8",
                    dataType: "xml",
                    success: function (xml) {
                        $('#lstProjectResults').children().remove('li');
                        $(xml).find("Project").each(function () {
                            var Project = "<li>";

                            switch (queryStringVars["action"]) {
                                case "quote":
                                    Project += "<a onclick='SetQuoteProjOpp(" + htmlEncode(JSON.stringify($(this).find("ProjectID").text())) + ");'>" + htmlEncode($(this).find("Code").text());
                                    break;
                                case "act":
                                    Project += "<a onclick='SetActivityProjOpp(" + htmlEncode(JSON.stringify($(this).find("ProjectID").text())) + ");'>" + htmlEncode($(this).find("Code").text());
                                    break;
                                case "invoice":
                                    Project += "<a onclick='SetInvoiceProjOpp(" + htmlEncode(JSON.stringify($(this).find("ProjectID").text())) + ");'>" + htmlEncode($(this).find("Code").text());
                                    break;
                                default:
                                    Project += "<a>" + htmlEncode($(this).find("Code").text());
                            }

                            Project += "<p><br/>";
                            Project += "Name: " + htmlEncode($(this).find("ProjectName").eq(0).text()) + "<br/>";
                            Project += "Type: " + htmlEncode($(this).find("ProjectType").eq(0).text()) + "<br/>";
                            Project += "Status: " + htmlEncode($(this).find("ProjectStatus").eq(0).text()) + "<br/>";
                            Project += "Stage: " + htmlEncode($(this).find("ProjectStage").eq(0).text()) + "<br/>";
                            Project += htmlEncode($(this).find("Description").eq(0).text());

                            Project += "</a></li>";
                            $('#lstProjectResults').append(Project);
                        });

                        if ($('#lstProjectResults').children().length < 1) {
                            $('#hResults').text("Search Results: 0");
                            $('#lstProjectResults').append('<li>No Proj./Opp.</li>');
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

                        $('#lstProjectResults').listview("refresh");

                        var resultsOffset = $('#hResults').get(0).offsetTop;
                        $.mobile.silentScroll(resultsOffset);
                    }
                });
            });

        });
			
    </script>

</head>
<body>
    <div id="pageProjectSearch" data-role="page" data-theme="c">
        <div data-role="header" data-position="inline" data-theme="b">
            <a href="mHome.aspx" data-rel="back" data-icon="back" data-theme="b">Back</a>
            <h1>
                Search Proj./Opp.
            </h1>
            <a id="searchHomeLink" data-icon="home" rel="external" data-theme="b">Home</a>
        </div>
       
        <!-- /header -->
        <div data-role="content" data-theme="c">
            <div id="ProjectSearchMessages" style="max-height:200px;overflow:auto">
                <h4>
                </h4>
            </div>
            <div id="ajaxLoaderSearch" class="ui-loader ui-body-a ui-corner-all">
                <span class="ui-icon ui-icon-loading spin"></span>
            </div>
           
            <label for="txtSearchCode">
                Proj./Opp. Code:</label>
            <input id="txtSearchCode" type="text" data-clear-btn="true" name="txtSearchCode" value="" />
            <br />
            <label for="txtSearchName">
                Name:</label>
            <input id="txtSearchName" type="text" data-clear-btn="true" name="txtSearchName" value="" />
            <br />
            <label for="txtContactName">
                Contact Name:</label>
            <input id="txtContactName" type="text" readonly="readonly" name="txtContactName" value="" />
            <br />
            <label for="txtAssociateName">
                Associate Name:</label>
            <input id="txtAssociateName" type="text" readonly="readonly" name="txtAssociateName" value="" />
            <br />
            <label id="lblProjectType" for="lstProjectType" class="select">
				Type:</label>
			<select id="lstProjectType" name="lstProjectType">
                <option></option>
			</select>
            <br />
            <label id="lblProjectStatus" for="lstProjectStatus" class="select">
				Status:</label>
			<select id="lstProjectStatus" name="lstProjectStatus">
                <option></option>
			</select>
            <br />
            <label id="lblProjectStage" for="lstProjectStage" class="select">
				Stage:</label>
			<select id="lstProjectStage" name="lstProjectStage">
                <option></option>
			</select>
            <br />
            <input id="btnProjectSearch" type="button" value="Search" data-theme="e" />
            <br />
            <h3 id="hResults">
            </h3>
            <ul id="lstProjectResults" data-role="listview" data-inset="true">
            </ul>
        </div>
        <!-- /content -->
    </div>
    <!-- /page -->
</body>
</html>
