<%@ Page Language="VB" AutoEventWireup="false" CodeFile="mSearchArea.aspx.vb" Inherits="Mobile_mSearchArea" %>

<!DOCTYPE html>
<html>
<head>
    <title>Search Area</title>
    <meta name="viewport" content="width=device-width, initial-scale=1" />
    <link rel="Stylesheet" type="text/css" href="../StyleSheets/JQueryMobile/jquery.mobile-1.3.1.min.css" />
    <link rel="stylesheet" href="MobileValroRix.css" type="text/css" />

    <script type="text/javascript" src="../Scripts/Utility.js"></script>

    <script type="text/javascript" src="../Scripts/JQuery/jquery-1.7.2.min.js"></script>

    <script type="text/javascript" src="../Scripts/JQueryMobile/jquery.mobile-1.3.1.min.js"></script>

    <script type="text/javascript" src="https://maps.googleapis.com/maps/api/js?key=YOUR_GOOGLE_MAPS_API_KEY"></script>


    <style type="text/css">
        #pageSearchArea, #divMapCanvas
        {
            width: 100%;
            height: 800px;
            padding: 0;
        }
    </style>

    <script type="text/javascript">

        var queryStringVars = [];
        var messageDiv = "";
        var userLatitude = 0;
        var userLongitude = 0;
        var map;
        var geocoder;
        var activityStartDate = "";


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
            message = message.replace(/\\r/g, "");
            message = message.replace(/\\u0027/g, "'");
            $(messageDiv).html(message);
            $.mobile.silentScroll(0);
        }

        function clearMessage() {
            $(messageDiv).html("");
        }

        function htmlEncode(value) {
            return String(value).replace(/&/g, "&amp;").replace(/</g, "&lt;").replace(/>/g, "&gt;").replace(/"/g, "&quot;").replace(/'/g, "&#39;");
        }


        function getLocation() {
            clearOrigin();
            if (navigator.geolocation) {
                navigator.geolocation.getCurrentPosition(savePosition, locationError, { maximumAge: 300000, enableHighAccuracy: true, timeout: 10000 });
            } else {
                showErrorMessage("Geolocation is not supported by this browser.");
            }
        }

        function savePosition(position) {

            userLatitude = position.coords.latitude;
            userLongitude = position.coords.longitude;
            $('#txtLatitude').val(userLatitude);
            $('#txtLongitude').val(userLongitude);


            $("#divMapCanvas").show();
            var userLatLng = new google.maps.LatLng(userLatitude, userLongitude);
            
            map.setCenter(userLatLng);

            // Add an overlay to the map of current lat/lng
            var marker = new google.maps.Marker({
                position: userLatLng,
                map: map,
                title: "Origin",
                icon: "http://maps.google.com/mapfiles/ms/icons/green.png"
            });
            $("#divMapCanvas").hide();

            getAddress();

        }

        function getAddress() {
            if (userLatitude != 0 && userLongitude != 0) {
                var userLatLng = new google.maps.LatLng(userLatitude, userLongitude);
                geocoder.geocode({ 'latLng': userLatLng }, showAddress);
            }
        }

        function showAddress(results, status) {
            if (status == google.maps.GeocoderStatus.OK) {
                try {
                    if (results[0]) {

                        //parse result components
                        var address_components = results[0].address_components;
                        var components = {};
                        $.each(address_components, function (k, v1) { jQuery.each(v1.types, function (k2, v2) { components[v2] = v1.long_name }); })

                        $('#txtAddressLine1').val(components['street_number'] + ' ' + components['route']);
                        $('#txtAddressLine2').val('');
                        $('#txtCity').val(components['locality']);
                        $('#txtState').val(components['administrative_area_level_1']);
                        $('#txtZip').val(components['postal_code']);
                    }
                }
                catch (err) { }
            }
        }

        function codeAddress() {
            var address = $('#txtAddressLine1').val() + ' ' + $('#txtAddressLine2').val() + ' ' + $('#txtCity').val() + ' ' + $('#txtState').val() + ' ' + $('#txtZip').val();
            geocoder.geocode({ 'address': address }, function (results, status) {
                if (status == google.maps.GeocoderStatus.OK) {
                    map.setCenter(results[0].geometry.location);

                    var marker = new google.maps.Marker({
                        map: map,
                        position: results[0].geometry.location
                    });
                    userLatitude = results[0].geometry.location.lat()
                    userLongitude = results[0].geometry.location.lng()
                    $('#txtLatitude').val(userLatitude);
                    $('#txtLongitude').val(userLongitude);

                    GetSearchResults();
                } else {
                    showErrorMessage("Geocode was not successful for the following reason: " + status);
                }
            });
        }

        function locationError(error) {
            showErrorMessage("Error (" + error.code + "): " + error.message);
        }

        function clearOrigin() {
            userLatitude = 0;
            $('#txtLatitude').val('');
            userLongitude = 0;
            $('#txtLongitude').val('');

            $('#txtAddressLine1').val('');
            $('#txtAddressLine2').val('');
            $('#txtCity').val('');
            $('#txtState').val('');
            $('#txtZip').val('');
        }

        function GetSearchResults() {
            $.ajax({
                type: "POST",
                url: "mSearchArea.aspx/GetSearchResults",
                data: "{userString : '" + queryStringVars["UserString"] +
                            "', userLatitude: '" + userLatitude +
                            "', userLongitude: '" + userLongitude +
                            "', findObject: '" + $('#lstFindObject').val() +
                            "', objectType: '" + rfc3986EncodeURIComponent($('#lstObjectType').val()) +
                            "', distance: '" + $('#lstActivityDistance').val() +
						"'}",
                contentType: "application/json; charset=utf-8",
                dataType: "xml",
                success: function (xml) {
                    PreSearch();
                    $("#divMapCanvas").show();
                    var userLatLng = new google.maps.LatLng(userLatitude, userLongitude);
                    var myOptions = {
                        zoom: 10,
                        center: userLatLng,
                        mapTypeId: google.maps.MapTypeId.ROADMAP
                    };

                    map = new google.maps.Map(document.getElementById("divMapCanvas"), myOptions);

                    // Add an overlay to the map of current lat/lng
                    var marker = new google.maps.Marker({
                        position: userLatLng,
                        map: map,
                        title: "Origin",
                        icon: "http://maps.google.com/mapfiles/ms/icons/green.png"
                    });
                    $("#divMapCanvas").hide();


                    $('#lstResults').children().remove('li');

                    if ($('#lstFindObject').val() == "contact") {
                        DisplayContacts(xml);
                    } else if ($('#lstFindObject').val() == "associate") {
                        DisplayAssociates(xml);
                    } else if ($('#lstFindObject').val() == "activity") {
                        DisplayActivities(xml);
                    }


                    //list divider counts as a child
                    if ($('#lstResults').children().length < 1) {
                        $('#hResults').text("Search Results: 0");
                        $('#lstResults').append('<li>No Results</li>');
                    } else {
                        $('#list-switch').checkboxradio('enable');
                        $('#map-switch').checkboxradio('enable');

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

                    $('#lstResults').listview("refresh");
                    var resultsOffset = $('#hResults').get(0).offsetTop;
                    $.mobile.silentScroll(resultsOffset);
                }
            });
        }


        function DisplayActivities(xml) {
            var blnNewClientSite = true;
            var markerContentString = "";
            $(xml).find("Activity").each(function () {
                //Create the list item
                var displayName = $(this).find("DisplayName").text();
                var activity = "<li DisplayName=\"" + htmlEncode(displayName.replace(/\s+/g, "_")) + "\">";
                activity += "<a href=\"" + htmlEncode("mActivity.aspx?UserString=" + queryStringVars["UserString"] + "&activityID=" + $(this).find("ActivityID").text()) + "\" rel=\"external\">" + htmlEncode($(this).find("ActivityType").text());
                activity += "<p><br/>";
                activity += '<em>Description:  </em>' + htmlEncode($(this).find("Description").text()) + "<br/>";
                if ($(this).find("AssociateID").eq(0).text() > 0) {
                    activity += '<em>Associate:  </em>' + htmlEncode(displayName) + "<br/>";
                } else {
                    activity += '<em>Contact:  </em>' + htmlEncode(displayName) + "<br/>";
                }

                activity += '<em>Location:  </em>' + htmlEncode($(this).find("Location").eq(0).text()) + "<br/>";
                activity += "</p>";

                if ($(this).find("StartDate").eq(0).text() != $(this).find("EndDate").eq(0).text()) {
                    activity += "<p class='ui-li-aside'><strong>" + htmlEncode($(this).find("StartDate").text()) + " - " + htmlEncode($(this).find("EndDate").text());
                } else {
                    activity += "<p class='ui-li-aside'><strong>" + htmlEncode($(this).find("StartDate").text());
                }
                activity += "<br />" + htmlEncode($(this).find("StartTime").text()) + " - " + htmlEncode($(this).find("EndTime").text());
                activity += "<br />" + htmlEncode($(this).find("Distance").text()) + " miles";
                activity += "</strong></p></a>";


                if ($(this).find("PhoneWork").eq(0).text().length > 0) {
                    activity += "<p style='padding-left:15px'><a href=\"tel:" + htmlEncode($(this).find("PhoneWork").text()) + "\">Work: " + htmlEncode($(this).find("PhoneWork").text()) + "</a></p>";
                }

                if ($(this).find("Email").eq(0).text().length > 0) {
                    activity += "<br/><p style='padding-left:15px'><a href=\"mailto:" + htmlEncode($(this).find("Email").text()) + "\">Email: " + htmlEncode($(this).find("Email").text()) + "</a></p>";
                }

                activity += "</li>";
                $('#lstResults').append(activity);


                //Create the map item
                if (blnNewClientSite == true) {
                    //start a new marker content
                    markerContentString = "<div>" +
                                            "<h1>Activities for " + htmlEncode(displayName) + "</h1>" +
                                           "<div>"
                }

                //append the current activity to the marker content
                var markerURL = "mActivity.aspx?UserString=" + queryStringVars['UserString'] + "&activityID=" + $(this).find("ActivityID").text();
                markerContentString += "<p><a rel='external' href='" + htmlEncode(markerURL) + "'>" + htmlEncode($(this).find("ActivityType").text()) + "</a><br/>";
                markerContentString += htmlEncode($(this).find("StartTime").text()) + " - " + htmlEncode($(this).find("EndTime").text()) + "<br/>";
                markerContentString += "<em>Description:  </em>" + htmlEncode($(this).find("Description").text()) + "<br/>";
                markerContentString += "</p>";

                //check if the next activity belongs to this marker content also
                //if next activiy at same location wait to add the marker; else add marker to map
                var nextActivity = $(this).next();
                if (nextActivity) {
                    if (nextActivity.find("DisplayName").text() == displayName) {
                        blnNewClientSite = false;
                    } else {
                        blnNewClientSite = true;
                    }
                } else {
                    blnNewClientSite = true;
                }

                //next activity is a new site so close up this content and add to map
                if (blnNewClientSite == true) {

                    markerContentString = markerContentString + "</div>" + "</div>";
                    var infowindow = new google.maps.InfoWindow({
                        content: markerContentString
                    });

                    var myLatlng = new google.maps.LatLng($(this).find("Latitude").text(), $(this).find("Longitude").text());
                    var marker = new google.maps.Marker({
                        position: myLatlng,
                        map: map,
                        title: displayName
                    });
                    google.maps.event.addListener(marker, 'click', function () {
                        infowindow.open(map, marker);
                    });
                }

            });
        }


        function DisplayContacts(xml) {
            var blnNewClientSite = true;
            var markerContentString = "";
            $(xml).find("Contacts").each(function () {
                //Create the list item
                var displayName = $(this).find("DisplayName").text();
                var Associate = "<li lastName=\"" + htmlEncode($(this).find("LastName").text()) + "\">";
                Associate += "<a href=\"" + htmlEncode("mContactDetails.aspx?UserString=" + queryStringVars["UserString"] + "&contactID=" + $(this).find("ContactID").text()) + "\" rel=\"external\">" + htmlEncode($(this).find("FirstName").text() + " " + $(this).find("LastName").text());

                Associate += "<p><br/>";
                Associate += htmlEncode($(this).find("CompanyName").text()) + "<br/>";
                Associate += htmlEncode($(this).find("AddressLine1").eq(0).text()) + "<br/>";
                if ($(this).find("AddressLine2").eq(0).text().length > 0) {
                    Associate += htmlEncode($(this).find("AddressLine2").eq(0).text()) + "<br/>";
                }
                Associate += htmlEncode($(this).find("CityStateZip").eq(0).text()) + "<br/>";
                Associate += htmlEncode($(this).find("Country").eq(0).text());
                Associate += "</p>";

                var inProgress = $(this).find("ActivityProgressCount").eq(0).text();
                if (inProgress == 1) {
                    Associate += "<p class='ui-li-aside'><strong><br/>" + htmlEncode($(this).find("ActivityProgressCount").eq(0).text()) + "  Activity in Progress";
                    Associate += "</strong></p>";
                } else if (inProgress > 1) {
                    Associate += "<p class='ui-li-aside'><strong><br/>" + htmlEncode($(this).find("ActivityProgressCount").eq(0).text()) + "  Activities in Progress";
                    Associate += "</strong></p>";
                }
                Associate += "</a>";


                if ($(this).find("PhoneWork").eq(0).text().length > 0) {
                    Associate += "<p style='padding-left:15px'><a href=\"tel:" + htmlEncode($(this).find("PhoneWork").text()) + "\">Work: " + htmlEncode($(this).find("PhoneWork").text()) + "</a></p>";
                }

                if ($(this).find("Email").eq(0).text().length > 0) {
                    Associate += "<br/><p style='padding-left:15px'><a href=\"mailto:" + htmlEncode($(this).find("Email").text()) + "\">Email: " + htmlEncode($(this).find("Email").text()) + "</a></p>";
                }

                Associate += "</li>";
                $('#lstResults').append(Associate);


                //Create the map item
                if (blnNewClientSite == true) {
                    //start a new marker content
                    markerContentString = "";
                }

                //append the current associate to the marker content
                var markerURL = "mContactDetails.aspx?UserString=" + queryStringVars['UserString'] + "&contactID=" + $(this).find("ContactID").text();
                markerContentString += "<p><a rel='external' href='" + htmlEncode(markerURL) + "'>" + htmlEncode($(this).find("DisplayName").text()) + "</a><br/>";
                markerContentString += "</p>";


                //next associate is a new site so close up this content and add to map
                if (blnNewClientSite == true) {

                    markerContentString = markerContentString + "</div>" + "</div>";
                    var infowindow = new google.maps.InfoWindow({
                        content: markerContentString
                    });

                    var myLatlng = new google.maps.LatLng($(this).find("Latitude").text(), $(this).find("Longitude").text());
                    var marker = new google.maps.Marker({
                        position: myLatlng,
                        map: map,
                        title: displayName
                    });
                    google.maps.event.addListener(marker, 'click', function () {
                        infowindow.open(map, marker);
                    });
                }

            });
        }


        function DisplayAssociates(xml) {
            var blnNewClientSite = true;
            var markerContentString = "";
            $(xml).find("Associates").each(function () {
                //Create the list item
                var displayName = $(this).find("DisplayName").text();
                var Associate = "<li lastName=\"" + htmlEncode($(this).find("LastName").text()) + "\">";
                Associate += "<a href=\"" + htmlEncode("mAssociateDetails.aspx?UserString=" + queryStringVars["UserString"] + "&AssociateID=" + $(this).find("AssociateID").text()) + "\" rel=\"external\">" + htmlEncode($(this).find("FirstName").text() + " " + $(this).find("LastName").text());

                Associate += "<p><br/>";
                Associate += htmlEncode($(this).find("CompanyName").text()) + "<br/>";
                Associate += htmlEncode($(this).find("AddressLine1").eq(0).text()) + "<br/>";
                if ($(this).find("AddressLine2").eq(0).text().length > 0) {
                    Associate += htmlEncode($(this).find("AddressLine2").eq(0).text()) + "<br/>";
                }
                Associate += htmlEncode($(this).find("CityStateZip").eq(0).text()) + "<br/>";
                Associate += htmlEncode($(this).find("Country").eq(0).text());
                Associate += "</p>";

                var inProgress = $(this).find("ActivityProgressCount").eq(0).text();
                if (inProgress == 1) {
                    Associate += "<p class='ui-li-aside'><strong><br/>" + htmlEncode($(this).find("ActivityProgressCount").eq(0).text()) + "  Activity in Progress";
                    Associate += "</strong></p>";
                } else if (inProgress > 1) {
                    Associate += "<p class='ui-li-aside'><strong><br/>" + htmlEncode($(this).find("ActivityProgressCount").eq(0).text()) + "  Activities in Progress";
                    Associate += "</strong></p>";
                }
                Associate += "</a>";

                if ($(this).find("PhoneWork").eq(0).text().length > 0) {
                    Associate += "<p style='padding-left:15px'><a href=\"tel:" + htmlEncode($(this).find("PhoneWork").text()) + "\">Work: " + htmlEncode($(this).find("PhoneWork").text()) + "</a></p>";
                }

                if ($(this).find("Email").eq(0).text().length > 0) {
                    Associate += "<br/><p style='padding-left:15px'><a href=\"mailto:" + htmlEncode($(this).find("Email").text()) + "\">Email: " + htmlEncode($(this).find("Email").text()) + "</a></p>";
                }

                Associate += "</li>";
                $('#lstResults').append(Associate);


                //Create the map item
                if (blnNewClientSite == true) {
                    //start a new marker content
                    markerContentString = "";
                }

                //append the current associate to the marker content
                var markerURL = "mAssociateDetails.aspx?UserString=" + queryStringVars['UserString'] + "&AssociateID=" + $(this).find("AssociateID").text();
                markerContentString += "<p><a rel='external' href='" + htmlEncode(markerURL) + "'>" + htmlEncode($(this).find("DisplayName").text()) + "</a><br/>";
                markerContentString += "</p>";


                //next associate is a new site so close up this content and add to map
                if (blnNewClientSite == true) {

                    markerContentString = markerContentString + "</div>" + "</div>";
                    var infowindow = new google.maps.InfoWindow({
                        content: markerContentString
                    });

                    var myLatlng = new google.maps.LatLng($(this).find("Latitude").text(), $(this).find("Longitude").text());
                    var marker = new google.maps.Marker({
                        position: myLatlng,
                        map: map,
                        title: displayName
                    });
                    google.maps.event.addListener(marker, 'click', function () {
                        infowindow.open(map, marker);
                    });
                }

            });
        }


        function SavePageValuesLocally() {
            try {
                localStorage['txtAddressLine1'] = $('#txtAddressLine1').val();
                localStorage['txtAddressLine2'] = $('#txtAddressLine2').val();
                localStorage['txtCity'] = $('#txtCity').val();
                localStorage['txtState'] = $('#txtState').val();
                localStorage['txtZip'] = $('#txtZip').val();

                localStorage['lstFindObject'] = $('#lstFindObject').val();
                localStorage['lstObjectType'] = $('#lstObjectType').val();
                localStorage['lstActivityDistance'] = $('#lstActivityDistance').val();
            }
            catch (err) { 
            }
        }

        function SetPageValues() {
            try {
                $('#txtAddressLine1').val(localStorage['txtAddressLine1']);
                $('#txtAddressLine2').val(localStorage['txtAddressLine2']);
                $('#txtCity').val(localStorage['txtCity']);
                $('#txtState').val(localStorage['txtState']);
                $('#txtZip').val(localStorage['txtZip']);

                $('#lstFindObject').val(localStorage['lstFindObject']).selectmenu('refresh');
                $('#lstActivityDistance').val(localStorage['lstActivityDistance']).selectmenu('refresh');
            }
            catch (err) {
            }

        }

        function PreSearch() {
            SavePageValuesLocally();
            $('#divOrigin').trigger("collapse");
            $('#divFilter').trigger("collapse");
        }


    </script>

    <script type="text/javascript">

        $(document).ready(function () {
            getUrlVars();

            try {
                var myOptions = {
                    zoom: 10,
                    mapTypeId: google.maps.MapTypeId.ROADMAP
                };
                map = new google.maps.Map(document.getElementById("divMapCanvas"), myOptions);
                geocoder = new google.maps.Geocoder();
            }
            catch (err) { }

            $(window).resize(function () {
                $('#divMapCanvas').css("height", $(window).height() - 100);
                $('#divMapCanvas').css("width", $(window).width() - 10);
                if (map) {
                    google.maps.event.trigger(map, 'resize');
                    map.setCenter(new google.maps.LatLng(userLatitude, userLongitude));
                }
            });


            $("#divListResults").show();
            $("#divMapCanvas").hide();
            $("#map-switch").on("click", function (e) {
                $("#divListResults").hide();
                $("#divMapCanvas").show();
                if (map) {
                    google.maps.event.trigger(map, 'resize');
                }
            });
            $("#list-switch").on("click", function (e) {
                $("#divListResults").show();
                $("#divMapCanvas").hide();
            });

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
            messageDiv = "#divMessages";
            clearMessage();
            $('#urlHomelink').attr("href", homeURL);
            $("#ajaxLoaderSearch").hide();

            SetPageValues();


            //PRELOAD available types based on object selected
            var findObject;
            if (localStorage['lstFindObject']) {
                findObject = localStorage['lstFindObject'];
            } else {
                findObject = $('#lstFindObject').val()
            }

            $.ajax({
                type: "POST",
                url: "mSearchArea.aspx/GetObjectTypes",
                data: "{userString : '" + queryStringVars["UserString"] +
                        "', findObject: '" + findObject +
						"'}",
                contentType: "application/json; charset=utf-8",
                dataType: "xml",
                success: function (xml) {
                    $('select#lstObjectType').children().remove();
                    $('select#lstObjectType').append("<option value=''></option>");
                    $(xml).find("ObjectTypes").each(function () {
                        $('select#lstObjectType').append("<option value='" + rfc3986EncodeURIComponent($(this).find("Code").text()) + "'>" + htmlEncode($(this).find("Description").text()) + "</option>");
                    });

                    $('select#lstObjectType').selectmenu("refresh");
                    $('#lstObjectType').val(localStorage['lstObjectType']).selectmenu('refresh');
                }
            });


            //get available types based on object selected
            $('#lstFindObject').on('change', function () {
                //get available types based on object selected
                $.ajax({
                    type: "POST",
                    url: "mSearchArea.aspx/GetObjectTypes",
                    data: "{userString : '" + queryStringVars["UserString"] +
                            "', findObject: '" + $('#lstFindObject').val() +
							"'}",
                    contentType: "application/json; charset=utf-8",
                    dataType: "xml",
                    success: function (xml) {
                        $('select#lstObjectType').children().remove();
                        $('select#lstObjectType').append("<option value=''></option>");
                        $(xml).find("ObjectTypes").each(function () {
                            $('select#lstObjectType').append("<option value='" + rfc3986EncodeURIComponent($(this).find("Code").text()) + "'>" + htmlEncode($(this).find("Description").text()) + "</option>");
                        });
                        $('select#lstObjectType').selectmenu("refresh");
                    }
                });
                $.mobile.silentScroll($("#divFilter").offset().top);
            });


            //Add a click listener on the Search button
            $('#btnSearch').click(function () {
                clearMessage();
                codeAddress();
            });


            $("#lstResults").listview({
                autodividers: true,

                autodividersSelector: function (li) {
                    if (li.attr("DisplayName")) {
                        var out = li.attr("DisplayName").replace(/_/g, " ");
                        return out;
                    }
                }
            }).listview("refresh");


            //Add a click listener on the Add Item button
            $('#btnUseCurrentLocation').click(function () {
                //get user geolocation
                getLocation();
            });

        });
			
    </script>

</head>
<body>
    <div id="pageSearchArea" data-role="page" data-theme="c">
        <div data-role="header" data-theme="b">
            <a href="mHome.aspx" data-rel="back" data-icon="back" data-theme="b">Back</a>
            <h1>
                Search Area
            </h1>
            <a id="urlHomelink" data-icon="home" rel="external" data-theme="b">Home</a>
        </div>
        <!-- /header -->
        <div data-role="content" data-theme="c">
            <div id="divMessages" style="max-height: 200px; overflow: auto">
                <h4>
                </h4>
            </div>
            <div id="ajaxLoaderSearch" class="ui-loader ui-body-a ui-corner-all">
                <span class="ui-icon ui-icon-loading spin"></span>
            </div>
            <div id="divOrigin" data-role="collapsible" data-collapsed="false" data-theme="b"
                data-content-theme="c">
                <h4>
                    Search Area</h4>
                <br />
                <div data-role="fieldcontain">
                    <div class="ui-grid-a">
                        <div class="ui-block-a">
                            <a id="btnUseCurrentLocation" data-role="button" rel="external" data-icon="search" data-inline="true" data-mini="true" runat="server">Use Current Location</a>
                        </div>
                        <div class="ui-block-b">
                        </div>
                    </div>
                </div>
                <hr />
                <br />
                <label for="txtAddressLine1">
                    Address Line 1:</label>
                <input id="txtAddressLine1" name="txtAddressLine1" type="text" value="" data-clear-btn="true"
                    maxlength="50" />
                <br />
                <label for="txtAddLine2">
                    Address Line 2:</label>
                <input id="txtAddressLine2" name="txtAddressLine2" type="text" value="" data-clear-btn="true"
                    maxlength="50" />
                <br />
                <label for="txtCity">
                    City:</label>
                <input id="txtCity" name="txtCity" type="text" value="" data-clear-btn="true" maxlength="50" />
                <br />
                <label for="txtState">
                    State:</label>
                <input id="txtState" name="txtState" type="text" value="" data-clear-btn="true" maxlength="2" />
                <br />
                <label for="txtZip">
                    Zip:</label>
                <input id="txtZip" name="txtZip" type="text" value="" data-clear-btn="true" maxlength="10" />
                <br />
                <div data-role="fieldcontain">
                    <div class="ui-grid-a">
                        <div class="ui-block-a">
                            <label id="lblLatitude" for="txtLatitude" class="select" style="font-style: italic">
                                Latitude:</label>
                            <input id="txtLatitude" type="text" data-clear-btn="true" name="txtLatitude" data-inline="true"
                                readonly="true" />
                        </div>
                        <div id="div1" class="ui-block-b">
                            <label id="lblLongitude" for="txtLongitude" class="select" style="font-style: italic">
                                Longitude:</label>
                            <input id="txtLongitude" type="text" data-clear-btn="true" name="txtLongitude" data-inline="true"
                                readonly="true" />
                        </div>
                    </div>
                </div>
                <br />
            </div>
            <div id="divFilter" data-role="collapsible" data-collapsed="false" data-theme="b"
                data-content-theme="c">
                <h4>
                    Search Filters</h4>
                <div class="ui-grid-a ui-responsive">
                    <div class="ui-block-a" style="padding-right: 5px">
                        <label id="lblFindObject" for="lstActivityDistance" class="select">
                            Find:</label>
                        <select id="lstFindObject" name="lstFindObject">
                            <option value="contact">Contact</option>
                            <option value="associate">Associate</option>
                            <option value="activity">Activity</option>
                        </select>
                    </div>
                    <div class="ui-block-b" style="padding-right: 5px">
                    </div>
                </div>
                <br />
                <div class="ui-grid-a ui-responsive">
                    <div class="ui-block-a" style="padding-right: 5px">
                        <label id="lblObjectType" for="lstObjectType" class="select">
                            Type:</label>
                        <select id="lstObjectType" name="lstObjectType">
                        </select>
                    </div>
                    <div class="ui-block-b" style="padding-right: 5px">
                    </div>
                </div>
                <br />
                <div class="ui-grid-a ui-responsive">
                    <div class="ui-block-a" style="padding-right: 5px">
                        <label id="lblActivityDistance" for="lstActivityDistance" class="select">
                            Distance:</label>
                        <select id="lstActivityDistance" name="lstActivityDistance">
                            <option value="5">5 miles</option>
                            <option value="10">10 miles</option>
                            <option value="25">25 miles</option>
                            <option value="50">50 miles</option>
                        </select>
                    </div>
                    <div class="ui-block-b" style="padding-right: 5px">
                    </div>
                </div>
            </div>
            <br />
            <div class="ui-grid-a ui-responsive">
                <div class="ui-block-a" style="padding-right: 5px">
                    <input id="btnSearch" type="button" value="Search" data-theme="e" />
                </div>
                <div class="ui-block-b" style="padding-right: 5px">
                </div>
            </div>
            <fieldset data-role="controlgroup" data-type="horizontal" data-mini="true">
                <input type="radio" name="switch" id="list-switch" value="list" checked="checked"
                    disabled="disabled">
                <label for="list-switch">
                    List</label>
                <input type="radio" name="switch" id="map-switch" value="map" disabled="disabled">
                <label for="map-switch">
                    Map</label>
            </fieldset>
            <br />
            <br />
            <div id="divListResults">
                <h3 id="hResults">
                </h3>
                <ul id="lstResults" data-role="listview" data-inset="true" data-autodividers="true"
                    data-dividertheme="b">
                </ul>
                <br />
            </div>
            <div id="divMapCanvas">
                <!-- map loads here...-->
            </div>
        </div>
        <!-- /content -->
    </div>
    <!-- /page -->
</body>
</html>
