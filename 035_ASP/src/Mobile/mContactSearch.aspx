<%@ Page Language="VB" AutoEventWireup="false" CodeFile="mContactSearch.aspx.vb" Inherits="Mobile_mContactSearch" %>

<!DOCTYPE html>
<html>
<head>
    <title>Search Contacts</title>
    <meta name="viewport" content="width=device-width, initial-scale=1" />
    <link rel="Stylesheet" type="text/css" href="../StyleSheets/JQueryMobile/jquery.mobile-1.3.1.min.css" />
    <link rel="stylesheet" href="MobileValroRix.css" type="text/css" />

    <script type="text/javascript" src="../Scripts/Utility.js"></script>

    <script type="text/javascript" src="../Scripts/JQuery/jquery-1.7.2.min.js"></script>

    <script type="text/javascript" src="../Scripts/JQueryMobile/jquery.mobile-1.3.1.min.js"></script>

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

        function CreateQuote(contactID) {
            $.ajax({
                type: "POST",
                url: "mQuote.aspx/CreateQuote",
                data: "{userString : '" + queryStringVars["UserString"] +
						"', contactID: '" + contactID +
						"'}",
                contentType: "application/json; charset=utf-8",
                dataType: "json",
                success: function (data) {
                    window.location.replace("mQuote.aspx?UserString=" + queryStringVars["UserString"] + "&quoteID=" + data.d);
                }
            });
        }

        function SetActivityContact(contactID) {
            $.ajax({
                type: "POST",
                url: "mActivity.aspx/SetContact",
                data: "{userString : '" + queryStringVars["UserString"] +
                        "', activityID: '" + queryStringVars["activityID"] +
						"', contactID: '" + contactID +
						"'}",
                contentType: "application/json; charset=utf-8",
                dataType: "json",
                success: function (data) {
                    window.location.replace("mActivity.aspx?UserString=" + queryStringVars["UserString"] + "&update=1&activityID=" + data.d);
                }
            });
        }

        function CreateInvoice(contactID) {
            $.ajax({
                type: "POST",
                url: "mInvoice.aspx/CreateInvoice",
                data: "{userString : '" + queryStringVars["UserString"] +
						"', contactID: '" + contactID +
						"'}",
                contentType: "application/json; charset=utf-8",
                dataType: "json",
                success: function (data) {
                    window.location.replace("mInvoice.aspx?UserString=" + queryStringVars["UserString"] + "&invoiceID=" + data.d);
                }
            });
        }

        function AssociateSearch(contactID) {
            window.location.replace("mAssociateSearch.aspx?UserString=" + queryStringVars["UserString"] + "&contactID=" + contactID);
        }

        function AssociateAdd(contactID) {
            window.location.replace("mAssociateAdd.aspx?UserString=" + queryStringVars["UserString"] + "&contactID=" + contactID);
        }

        function redirectToContact(contactID) {
            window.location.href = "mContactDetails.aspx?UserString=" + queryStringVars["UserString"] + "&contactID=" + contactID;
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

            //Load values for activity type and contacts
            $.ajax({
                type: "POST",
                url: "mContactSearch.aspx/GetFormData",
                data: "{userString:'" + queryStringVars["UserString"] + "'}",
                contentType: "application/json; charset=utf-8",
                dataType: "xml",
                success: function (xml) {
                    $('select#lstContactTypeSearch').children().remove();
                    $('select#lstContactTypeSearch').append("<option value='unselected'></option>");
                    $(xml).find("ContactType").each(function () {
                        $('select#lstContactTypeSearch').append("<option value='" + htmlEncode($(this).find("Code").text()) + "'>" + htmlEncode($(this).find("Description").text()) + "</option>");
                    });
                    $('select#lstContactTypeSearch').selectmenu("refresh");
                }
            });

            //page init setting
            homeURL = "mHome.aspx?UserString=" + queryStringVars["UserString"];
            messageDiv = "#contactSearchMessages";
            clearMessage();
            $('#searchHomeLink').attr("href", homeURL);
            $("#ajaxLoaderSearch").hide();


            //Add a click listener on the Contact Search button
            $('#btnContactSearch').click(function () {
                clearMessage();
                $.ajax({
                    type: "POST",
                    url: "mContactSearch.aspx/GetContactSearchResults",
                    data: "{userString : '" + queryStringVars["UserString"] +
                        "', contactID : '" + rfc3986EncodeURIComponent($('#txtContactID').val()) +
						"', includePhonetic : '" + $('#cbxPhonetic').is(':checked').toString() +
						"', firstName : '" + rfc3986EncodeURIComponent($('#txtSearchFirstName').val()) +
						"', lastName : '" + rfc3986EncodeURIComponent($('#txtSearchLastName').val()) +
						"', companyName : '" + rfc3986EncodeURIComponent($('#txtSearchCompanyName').val()) +
						"', contactType: '" + $('#lstContactTypeSearch').val() + "'}",
                    contentType: "application/json; charset=utf-8",
                    dataType: "xml",
                    success: function (xml) {
                        $('#lstContactsResults').children().remove('li');
                        $(xml).find("Contact").each(function () {
                            var ContactOnClick = "";
                            var liHeight = "";
                            var contact = "<li lastName='" + htmlEncode($(this).find("LastName").text()) + "'>";
                            var contactIDArg = htmlEncode(JSON.stringify($(this).find("ContactID").text()));

                            switch (queryStringVars["action"]) {
                                case "quote":
                                    ContactOnClick = "onclick='CreateQuote(" + contactIDArg + ")'";
                                    break;
                                case "act":
                                    ContactOnClick = "onclick='SetActivityContact(" + contactIDArg + ")'";
                                    break;
                                case "invoice":
                                    ContactOnClick = "onclick='CreateInvoice(" + contactIDArg + ")'";
                                    break;
                                case "assocs":
                                    ContactOnClick = "onclick='AssociateSearch(" + contactIDArg + ")'";
                                    break;
                                case "assoca":
                                    ContactOnClick = "onclick='AssociateAdd(" + contactIDArg + ")'";
                                    break;
                                default:
                                    ContactOnClick = "onclick='redirectToContact(" + contactIDArg + ")'";
                            }
                            contact += "<a " + ContactOnClick + ">" + htmlEncode($(this).find("FirstName").text()) + " " + htmlEncode($(this).find("LastName").text()) + "</a>";
                            liHeight += "</br>";

                            if ($(this).find("CompanyName").eq(0).text().length > 0) {
                                contact += "<p class='pIndent'>";
                                contact += htmlEncode($(this).find("CompanyName").text());
                                contact += "</p>";
                                liHeight += "</br>";
                            }

                            if ($(this).find("AddressLine1").eq(0).text().length > 0) {
                                var ContactAddress = htmlEncode($(this).find("AddressLine1").eq(0).text()) + "<br/>";
                                var mapAddress = $(this).find("AddressLine1").eq(0).text() + " ";
                                liHeight += "</br>";
                                if ($(this).find("AddressLine2").eq(0).text().length > 0) {
                                    ContactAddress += htmlEncode($(this).find("AddressLine2").eq(0).text()) + "<br/>";
                                    mapAddress += $(this).find("AddressLine2").eq(0).text() + " ";
                                    liHeight += "</br>";
                                }
                                if ($(this).find("CityStateZip").eq(0).text().length > 0) {
                                    ContactAddress += htmlEncode($(this).find("CityStateZip").eq(0).text()) + "<br/>";
                                    mapAddress += $(this).find("CityStateZip").eq(0).text() + " ";
                                    liHeight += "</br>";
                                }
                                var contactAddressLink = "<p class='pIndent'><a href='http://maps.google.com/maps?q=" + htmlEncode(encodeURIComponent(mapAddress)) + "' target='_blank'>" + ContactAddress + "</a></p></br>";

                                contact += contactAddressLink;
                            }


                            if ($(this).find("PhoneWork").eq(0).text().length > 0) {
                                contact += "<p class='pIndent'><a href=\"tel:" + htmlEncode($(this).find("PhoneWork").text()) + "\">Work: " + htmlEncode($(this).find("PhoneWork").text()) + "</a></p>";
                                liHeight += "</br>";
                            }

                            if ($(this).find("Email").eq(0).text().length > 0) {
                                contact += "<br/><p class='pIndent'><a href=\"mailto:" + htmlEncode($(this).find("Email").text()) + "\">Email: " + htmlEncode($(this).find("Email").text()) + "</a></p>";
                                liHeight += "</br>";
                            }

                            contact += "<div class='ui-li-aside' " + ContactOnClick + " title='" + htmlEncode($(this).find("ContactID").text()) + "' >" + liHeight + "</li>";
                            $('#lstContactsResults').append(contact);
                        });

                        if ($('#lstContactsResults').children().length < 1) {
                            $('#hResults').text("Search Results: 0");
                            $('#lstContactsResults').append('<li>No Contacts</li>');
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

                        $('#lstContactsResults').listview("refresh");

                        var resultsOffset = $('#hResults').get(0).offsetTop;
                        $.mobile.silentScroll(resultsOffset);
                    }
                });
            });

            $("#lstContactsResults").listview({
                autodividers: true,

                autodividersSelector: function (li) {
                    var out = li.attr("lastName");
                    return out;
                }
            }).listview("refresh");

        });
			
    </script>

</head>
<body>
    <div id="pageContactSearch" data-role="page" data-theme="c"> 
        <div data-role="header" data-position="inline" data-theme="b">
            <a href="mHome.aspx" data-rel="back" data-icon="back" data-theme="b">Back</a>
            <h1>
                Search Contacts
            </h1>
            <a id="searchHomeLink" data-icon="home" rel="external" data-theme="b">Home</a>
        </div>
        <!-- /header -->
        <div data-role="content" data-theme="c">
            <div id="contactSearchMessages" style="max-height: 200px; overflow: auto">
                <h4>
                </h4>
            </div>
            <div id="ajaxLoaderSearch" class="ui-loader ui-body-a ui-corner-all">
                <span class="ui-icon ui-icon-loading spin"></span>
            </div>
            <label for="txtContactID">
                Contact ID:</label>
            <input id="txtContactID" type="text" data-clear-btn="true" name="txtContactID" value="" />
            <br />
            <label for="cbxPhonetic">
                Include Phonetic Matches</label>
            <input id="cbxPhonetic" type="checkbox" name="cbxPhonetic" value="" />
            <br />
            <label for="txtSearchFirstName">
                First Name:</label>
            <input id="txtSearchFirstName" type="text" data-clear-btn="true" name="txtSearchFirstName"
                value="" />
            <br />
            <label for="txtSearchLastName">
                Last Name:</label>
            <input id="txtSearchLastName" type="text" data-clear-btn="true" name="txtSearchLastName"
                value="" />
            <br />
            <label for="txtSearchCompanyName">
                Company Name:</label>
            <input id="txtSearchCompanyName" type="text" data-clear-btn="true" name="txtSearchCompanyName"
                value="" />
            <br />
            <label id="lblContactTypeSearch" for="lstContactTypeSearch" class="select">
                Contact Type:</label>
            <select id="lstContactTypeSearch" name="lstContactTypeSearch">
                <option></option>
            </select>
            <br />
            <input id="btnContactSearch" type="button" value="Search" data-theme="e" />
            <br />
            <h3 id="hResults">
            </h3>
            <ul id="lstContactsResults" data-role="listview" data-inset="true" data-autodividers="true"
                data-dividertheme="b">
            </ul>
        </div>
        <!-- /content -->
    </div>
    <!-- /page -->
</body>
</html>
