<%@ Page Language="VB" AutoEventWireup="false" Inherits="Mobile_mAssociateSearch" %>
<%-- Plainest working form: a contact's associates searched through Mobile_mAssociateSearch's page methods (POST mAssociateSearch.aspx/Method, JSON; answers XML), each opened in mAssociateDetails. --%>
<!DOCTYPE html>
<html>
<head>
    <title>Search Associates</title>
    <meta name="viewport" content="width=device-width, initial-scale=1" />
    <link rel="stylesheet" type="text/css" href="../StyleSheets/JQueryMobile/jquery.mobile-1.3.1.min.css" />
    <script type="text/javascript" src="../Scripts/JQuery/jquery-1.7.2.min.js"></script>
    <script type="text/javascript" src="../Scripts/JQueryMobile/jquery.mobile-1.3.1.min.js"></script>
    <script type="text/javascript">
        var queryStringVars = [];
        function getUrlVars() {
            var hashes = window.location.href.slice(window.location.href.indexOf('?') + 1).split('&');
            for (var i = 0; i < hashes.length; i++) { var hash = hashes[i].split("="); queryStringVars[hash[0]] = hash[1]; }
        }
        function htmlEncode(value) {
            return String(value).replace(/&/g, "&amp;").replace(/</g, "&lt;").replace(/>/g, "&gt;").replace(/"/g, "&quot;").replace(/'/g, "&#39;");
        }
        function contactID() { return queryStringVars["contactID"] || "0"; }

        $(document).ready(function () {
            getUrlVars();
            $('#searchHomeLink').attr("href", "mHome.aspx?UserString=" + queryStringVars["UserString"]);
            $(document).ajaxError(function (event, jqXHR) {
                var message = (jqXHR.responseText.match(/"Message":"([^"]*)"/) || ["", jqXHR.responseText])[1];
                if (jqXHR.responseText.indexOf("System.UnauthorizedAccessException") > 0) window.location.replace("../Login.aspx?msg=" + message);
                else $('#associateSearchMessages').text(message);
            });
            if (contactID() != "0") {
                $.ajax({ type: "POST", url: "mAssociateSearch.aspx/GetFormData", contentType: "application/json; charset=utf-8", dataType: "xml",
                    data: "{userString:'" + queryStringVars["UserString"] + "', contactID:'" + contactID() + "'}",
                    success: function (xml) { $('#hContact').text("Associates of " + $(xml).find("DisplayName").text()); }
                });
            }
            $('#btnAssociateSearch').click(function () {
                $('#associateSearchMessages').text("");
                $.ajax({ type: "POST", url: "mAssociateSearch.aspx/GetAssociateSearchResults", contentType: "application/json; charset=utf-8", dataType: "xml",
                    data: "{userString:'" + queryStringVars["UserString"] + "', includePhonetic:'" + $('#cbxPhonetic').is(':checked').toString() + "', contactID:'" + contactID() +
                        "', firstName:'" + encodeURIComponent($('#txtSearchFirstName').val()) + "', lastName:'" + encodeURIComponent($('#txtSearchLastName').val()) + "'}",
                    success: function (xml) {
                        var list = $('#lstAssociatesResults');
                        list.children().remove('li');
                        $(xml).find("Associate").each(function () {
                            var item = "<li><a href='" + htmlEncode("mAssociateDetails.aspx?UserString=" + queryStringVars["UserString"] + "&AssociateID=" + $(this).find("AssociateID").text()) + "' rel='external'>" +
                                htmlEncode($(this).find("FirstName").text() + " " + $(this).find("LastName").text()) + "<p>" + htmlEncode($(this).find("CompanyName").text()) + "</p>" +
                                "<p>" + htmlEncode($(this).find("CityStateZip").text()) + "</p><p>" + htmlEncode($(this).find("PhoneWork").text() + " " + $(this).find("Email").text()) + "</p></a></li>";
                            list.append(item);
                        });
                        var count = parseInt($(xml).find("NewDataSet").attr("Count")) || 0, maxRecords = parseInt($(xml).find("NewDataSet").attr("MaxRecords")) || 0;
                        $('#hResults').text("Search Results: " + (count > maxRecords ? maxRecords + " of " + count : count));
                        if (count == 0) list.append('<li>No Associates</li>');
                        list.listview("refresh");
                    }
                });
            });
        });
    </script>
</head>
<body>
    <div id="pageAssociateSearch" data-role="page" data-theme="c">
        <div data-role="header" data-theme="b">
            <a href="mHome.aspx" data-rel="back" data-icon="back">Back</a>
            <h1>Search Associates</h1>
            <a id="searchHomeLink" data-icon="home" rel="external">Home</a>
        </div>
        <div data-role="content">
            <div id="associateSearchMessages" class="error_message"></div>
            <h3 id="hContact"></h3>
            <label for="cbxPhonetic">Include Phonetic Matches</label>
            <input id="cbxPhonetic" type="checkbox" name="cbxPhonetic" />
            <label for="txtSearchFirstName">First Name:</label>
            <input id="txtSearchFirstName" type="text" data-clear-btn="true" name="txtSearchFirstName" value="" />
            <label for="txtSearchLastName">Last Name:</label>
            <input id="txtSearchLastName" type="text" data-clear-btn="true" name="txtSearchLastName" value="" />
            <input id="btnAssociateSearch" type="button" value="Search" data-theme="e" />
            <h3 id="hResults"></h3>
            <ul id="lstAssociatesResults" data-role="listview" data-inset="true"></ul>
        </div>
    </div>
</body>
</html>
