<%@ Page Language="VB" AutoEventWireup="false" Inherits="Mobile_mProject" %>
<%-- Plainest working form of the generated class mobile_mproject_aspx (whose literal-text resource is held nowhere): the project of the code in the address, read through GetProjectDetails. --%>
<!DOCTYPE html>
<html>
<head>
    <title>Project</title>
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
            $('#homeLink').attr("href", "mHome.aspx?UserString=" + queryStringVars["UserString"]);
            $(document).ajaxError(function (event, jqXHR) {
                var message = (jqXHR.responseText.match(/"Message":"([^"]*)"/) || ["", jqXHR.responseText])[1];
                if (jqXHR.responseText.indexOf("System.UnauthorizedAccessException") > 0) window.location.replace("../Login.aspx?msg=" + message);
                else $('#projectMessages').text(message);
            });
            $.ajax({ type: "POST", url: "mProject.aspx/GetProjectDetails", contentType: "application/json; charset=utf-8", dataType: "xml",
                data: "{userString:'" + queryStringVars["UserString"] + "', code:'" + (queryStringVars["code"] || "") + "'}",
                success: function (xml) {
                    var project = $(xml).find("Project").first();
                    $('#divProject span').each(function () { $(this).text(project.find(this.id.substring(3)).text()); });
                    // the type and status lookups come as the 2nd and 3rd tables
                    $(xml).find("Project1").each(function () { if ($(this).find("Code").text() == project.find("ProjectStatus").text()) $('#spnProjectStatus').text($(this).find("Description").text()); });
                    $(xml).find("Project2").each(function () { if ($(this).find("Code").text() == project.find("ProjectType").text()) $('#spnProjectType').text($(this).find("Description").text()); });
                }
            });
        });
    </script>
</head>
<body>
    <div id="pageProject" data-role="page" data-theme="c">
        <div data-role="header" data-theme="b">
            <a data-rel="back" data-icon="back">Back</a>
            <h1>Project</h1>
            <a id="homeLink" data-icon="home" rel="external">Home</a>
        </div>
        <div data-role="content" id="divProject">
            <div id="projectMessages" class="error_message"></div>
            <p>Code: <span id="spnCode"></span></p>
            <p>Name: <span id="spnProjectName"></span></p>
            <p>Type: <span id="spnProjectType"></span></p>
            <p>Status: <span id="spnProjectStatus"></span></p>
            <p>Sales Rep: <span id="spnSalesRep"></span></p>
            <p>Started: <span id="spnProjectStarted"></span></p>
            <p>Contract Amount: <span id="spnContractAmount"></span></p>
            <p>Description: <span id="spnDescription"></span></p>
            <p>Notes: <span id="spnNotes"></span></p>
        </div>
    </div>
</body>
</html>
