<%@ Page Language="VB" AutoEventWireup="false" CodeFile="mActivityAvailable.aspx.vb"
    Inherits="Mobile_mActivityAvailable" EnableSessionState="True" %>

<!DOCTYPE html>
<html>
<head>
    <title>Available Activities</title>
    <meta name="viewport" content="width=device-width, initial-scale=1" />
    <link rel="Stylesheet" type="text/css" href="../StyleSheets/JQueryMobile/jquery.mobile-1.3.1.min.css" />
    <link rel="stylesheet" href="MobileValroRix.css" type="text/css" />

    <script type="text/javascript" src="../Scripts/Utility.js"></script>

    <script type="text/javascript" src="../Scripts/JQuery/jquery-1.7.2.min.js"></script>

    <script type="text/javascript" src="../Scripts/JQueryMobile/jquery.mobile-1.3.1.min.js"></script>

    <script type="text/javascript" src="https://maps.googleapis.com/maps/api/js"></script>

    <style type="text/css">
        #pageActivityAvailable, #divMapCanvas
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
            if (navigator.geolocation) {
                navigator.geolocation.getCurrentPosition(savePosition, locationError, { maximumAge: 300000, enableHighAccuracy: true, timeout: 10000 });
            } else {
                showErrorMessage("Geolocation is not supported by this browser.");
            }
        }

        function savePosition(position) {
            userLatitude = position.coords.latitude;
            userLongitude = position.coords.longitude;
            $('#btnActivitySearch').button('enable');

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
                title: "You are here",
                icon: "http://maps.google.com/mapfiles/ms/icons/green.png"
            });
            $("#divMapCanvas").hide();

        }

        function locationError(error) {
            switch (error.code) {
                case error.PERMISSION_DENIED:
                    showErrorMessage("User denied the request for Geolocation.");
                    break;
                case error.POSITION_UNAVAILABLE:
                    showErrorMessage("Location information is unavailable.");
                    break;
                case error.TIMEOUT:
                    showErrorMessage("The request to get user location timed out.");
                    break;
                case error.UNKNOWN_ERROR:
                    showErrorMessage("An unknown error occurred.");
                    break;
            }
        }


    </script>

    <script type="text/javascript">

        $(document).ready(function () {

            getUrlVars();

            //get user geolocation
            if (userLatitude == 0 && userLongitude == 0) {
                getLocation();
            }


            $(window).resize(function () {
                $('#divMapCanvas').css("height", $(window).height() - 100);
                $('#divMapCanvas').css("width", $(window).width() - 10);
                if (map) {
                    google.maps.event.trigger(map, 'resize');
                    map.setCenter(new google.maps.LatLng(userLatitude, userLongitude));
                }
            });


            $("#divListActivities").show();
            $("#divMapCanvas").hide();
            $("#map-switch").on("click", function (e) {
                $("#divListActivities").hide();
                $("#divMapCanvas").show();
                if (map) {
                    google.maps.event.trigger(map, 'resize');
                }
            });
            $("#list-switch").on("click", function (e) {
                $("#divListActivities").show();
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

            //Load values for activity type and contacts
            $.ajax({
                type: "POST",
                url: "mActivityAvailable.aspx/GetFormData",
                data: "{userString:'" + queryStringVars["UserString"] + "'}",
                contentType: "application/json; charset=utf-8",
                dataType: "xml",
                success: function (xml) {
                    //populate drop downs
                    $('#lblToday span.ui-btn-text').text($(xml).find("NewDataSet").attr("Today"));
                    activityStartDate = $('#lblToday span.ui-btn-text').text();
                    $('#lblTomorrow span.ui-btn-text').text($(xml).find("NewDataSet").attr("NextBusinessDay"));

                    $('select#lstActivityType').children().remove();
                    $('select#lstActivityType').append("<option value='unselected'></option>");
                    $(xml).find("Data").each(function () {
                        $('select#lstActivityType').append("<option value='" + htmlEncode(rfc3986EncodeURIComponent($(this).find("code").text())) + "'>" + htmlEncode($(this).find("description").text()) + "</option>");
                    });
                    $('select#lstActivityType').selectmenu("refresh");
                }
            });

            //page init setting
            homeURL = "mHome.aspx?UserString=" + queryStringVars["UserString"];
            messageDiv = "#activityAvailableMessages";
            clearMessage();
            $('#activityAvailableHomeLink').attr("href", homeURL);
            $("#ajaxLoaderActivitySearch").hide();

            //Add a click listener on the Activity Search button
            //Add a click listener on the Activity Search button
            $('#btnActivitySearch').click(function () {
                clearMessage();
                $.ajax({
                    type: "POST",
                    url: "mActivityAvailable.aspx/GetActivityAvailableResults",
                    data: "{userString : '" + queryStringVars["UserString"] +
                            "', userLatitude: '" + userLatitude +
                            "', userLongitude: '" + userLongitude +
                            "', distance: '" + $('#lstActivityDistance').val() +
                            "', activityType: '" + $('#lstActivityType').val() +
                            "', activityStartDate: '" + activityStartDate +
						"'}",
                    contentType: "application/json; charset=utf-8",
                    dataType: "xml",
                    success: function (xml) {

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
                            title: "You are here",
                            icon: "http://maps.google.com/mapfiles/ms/icons/green.png"
                        });
                        $("#divMapCanvas").hide();


                        $('#lstActivityResults').children().remove('li');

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
                            $('#lstActivityResults').append(activity);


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
                        //list divider counts as a child
                        if ($('#lstActivityResults').children().length < 1) {
                            $('#hResults').text("Search Results: 0");
                            $('#lstActivityResults').append('<li>No Activities</li>');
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

                        $('#lstActivityResults').listview("refresh");
                        var resultsOffset = $('#hResults').get(0).offsetTop;
                        $.mobile.silentScroll(resultsOffset);
                    }
                });
            });


            $("#lstActivityResults").listview({
                autodividers: true,

                autodividersSelector: function (li) {
                    if (li.attr("DisplayName")) {
                        var out = li.attr("DisplayName").replace(/_/g, " ");
                        return out;
                    }
                }
            }).listview("refresh");


            $('#radioToday').live('change', function () {
                activityStartDate = $('#lblToday span.ui-btn-text').text();
            });

            $('#radioTomorrow').live('change', function () {
                activityStartDate = $('#lblTomorrow span.ui-btn-text').text();
            });

        });
			
    </script>

</head>
<body>
    <div id="pageActivityAvailable" data-role="page" data-theme="c">
        <div data-role="header" data-theme="b">
            <a href="mHome.aspx" data-rel="back" data-icon="back" data-theme="b">Back</a>
            <h1>
                Available Activities
            </h1>
            <a id="activityAvailableHomeLink" data-icon="home" rel="external" data-theme="b">Home</a>
        </div>
        <!-- /header -->
        <div data-role="content" data-theme="c">
            <div id="activityAvailableMessages" style="max-height: 200px; overflow: auto">
                <h4>
                </h4>
            </div>
            <div id="ajaxLoaderSearch" class="ui-loader ui-body-a ui-corner-all">
                <span class="ui-icon ui-icon-loading spin"></span>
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
            <div id="divListActivities">
                <div class="ui-grid-a ui-responsive">
                    <div class="ui-block-a" style="padding-right: 5px">
                        <label id="lblActivityDistance" for="lstActivityDistance" class="select">
                            Activity Distance:</label>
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
                <br />
                <div class="ui-grid-a ui-responsive">
                    <div class="ui-block-a" style="padding-right: 5px">
                        <label id="lblActivityType" for="lstActivityType" class="select">
                            Activity Type:</label>
                        <select id="lstActivityType" name="lstActivityType">
                        </select>
                    </div>
                    <div class="ui-block-b" style="padding-right: 5px">
                    </div>
                </div>
                <br />
                <div class="ui-grid-a ui-responsive">
                    <div class="ui-block-a" style="padding-right: 5px">
                        <fieldset data-role="controlgroup" data-type="vertical" data-mini="true">
                            <legend>Activity Start Date:</legend>
                            <input type="radio" name="radio-choice-Date" id="radioToday" value="today" checked="checked" />
                            <label id="lblToday" for="radioToday" data-mini="true">
                            </label>
                            <input type="radio" name="radio-choice-Date" id="radioTomorrow" value="tomorrow" />
                            <label id="lblTomorrow" for="radioTomorrow" data-mini="true">
                            </label>
                        </fieldset>
                    </div>
                    <div class="ui-block-b" style="padding-right: 5px">
                    </div>
                </div>
                <br />
                <div class="ui-grid-a ui-responsive">
                    <div class="ui-block-a" style="padding-right: 5px">
                        <input id="btnActivitySearch" type="button" value="Search" data-theme="e" disabled="disabled" />
                    </div>
                    <div class="ui-block-b" style="padding-right: 5px">
                    </div>
                </div>
                <br />
                <h3 id="hResults">
                </h3>
                <ul id="lstActivityResults" data-role="listview" data-inset="true" data-autodividers="true"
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
