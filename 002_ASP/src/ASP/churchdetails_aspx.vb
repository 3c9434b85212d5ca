' Serves the church details page as one fixed block of markup. The constructor records the page's
' file dependencies once. FrameworkInitialize builds the control tree from three literal pieces
' and registers those dependencies, and the inherited ChurchDetails class supplies the load check
' and the data method. The emitted jQuery Mobile page carries no server-rendered data: its script
' reads UserString and contactID from the query string, posts them to
' ChurchDetails.aspx/GetChurchDetails, takes the first address fields from the returned XML and
' geocodes them with the Google Maps API to draw a marker map. Shared jQuery AJAX handlers show a
' loader and turn server faults into a message or a login redirect.
Imports System.Web.UI

Namespace ASP
    <System.Runtime.CompilerServices.CompilerGlobalScope()> _
    Public Class churchdetails_aspx
        Inherits Global.ChurchDetails

        ''' <summary>
        ''' Shared, so it is set by the first constructor to run in the application domain, and
        ''' later page instances skip rebuilding the dependency list.
        ''' </summary>
        Private Shared pageInitialized As Boolean
        ''' <summary>
        ''' Wrapped form of the markup and code-behind paths. It is filled once in the constructor
        ''' and handed to AddWrappedFileDependencies on each request in FrameworkInitialize, which
        ''' always runs after a constructor has set it.
        ''' </summary>
        Private Shared pageFileDependencies As Object

        Public Sub New()
            ' The client script posts to ChurchDetails.aspx/GetChurchDetails, a path that resolves
            ' relative to this virtual path.
            Me.AppRelativeVirtualPath = "~/ChurchDetails.aspx"
            If Not pageInitialized Then
                ' A VB array bound of 1 gives two slots, indexes 0 and 1, one for each path below.
                Dim dependencies(1) As String
                dependencies(0) = "~/ChurchDetails.aspx"
                dependencies(1) = "~/ChurchDetails.aspx.vb"
                pageFileDependencies = Me.GetWrappedFileDependencies(dependencies)
                pageInitialized = True
            End If
            ' ScriptTimeout is in seconds, so 30,000,000 is roughly 347 days.
            Server.ScriptTimeout = 30000000
        End Sub

        ''' <summary>
        ''' Returning False stops the framework from binding page handlers by method name, so
        ''' Page_Load in ChurchDetails runs only because it is wired with Handles Me.Load.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' Returns the markup from the doctype up to the loader div, so the tags it opens are
        ''' closed only by BuildFooterLiteral. Its codeAddress script joins the non-empty address
        ''' parts: the second line follows a space, and city, state and zip each follow a bare
        ''' comma, so parts A1, blank, C, S, Z become "A1,C,S,Z". An all-blank address skips
        ''' geocoding, and a geocoder status other than OK is shown as an info message.
        ''' </summary>
        Private Function BuildHeaderLiteral() As LiteralControl
            ' Tab runs recreate indentation inside emitted script lines: fiveTabs pads the
            ' commented-out drop-down code, and sixTabs starts the second half of the request-body
            ' expression.
            Dim fiveTabs As String = New String(ControlChars.Tab, 5)
            ' The request body is split across two array items, and the later CRLF join turns the
            ' line ending in + and the one starting with sixTabs into a single JavaScript
            ' expression. For ?UserString=abc&contactID=42, getUrlVars stores
            ' queryStringVars["contactID"] = "42", and the body becomes {userString:'abc',
            ' contactID : '42'}, which the script service binds to GetChurchDetails' parameters by
            ' name. With no ? in the URL, indexOf gives -1, so slicing starts at 0 and the whole
            ' URL becomes one entry.
            Dim sixTabs As String = New String(ControlChars.Tab, 6)
            ' The ajaxError handler parses the script service's JSON fault text by hand. Slicing
            ' from index 2 to the last } drops the leading {" and the closing brace. Splitting on
            ' "," gives pieces such as Message":"Failed to GetChurchDetails.  No Records -
            ' GetChurchDetails. The first colon separates the key, later colons are rejoined and
            ' quotes are stripped. An ExceptionType of System.UnauthorizedAccessException sends
            ' the browser to ../Login.aspx with the message; any other fault shows its Message, or
            ' else the thrown error or HTTP status, in ChurchDetailsMessages.
            Dim lines As String() = New String() { _
                "", _
                "", _
                "<!DOCTYPE html>", _
                "<html>", _
                "<head>", _
                "    <title>Church Details</title>", _
                "    <meta name=""viewport"" content=""width=device-width, initial-scale=1"" />", _
                "    <link rel=""Stylesheet"" type=""text/css"" href=""StyleSheets/JQueryMobile/jquery.mobile-1.3.1.min.css"" />", _
                "    <link rel=""stylesheet"" href=""Mobile/MobileValroRix.css"" type=""text/css"" />", _
                "", _
                "    <script type=""text/javascript"" src=""Scripts/Utility.js""></script>", _
                "", _
                "    <script type=""text/javascript"" src=""Scripts/JQuery/jquery-1.7.2.min.js""></script>", _
                "", _
                "    <script type=""text/javascript"" src=""Scripts/JQueryMobile/jquery.mobile-1.3.1.min.js""></script>", _
                "", _
                "    <script type=""text/javascript"" src=""https://maps.googleapis.com/maps/api/js""></script>", _
                "", _
                "", _
                "    <style type=""text/css"">", _
                "        #divMapCanvas", _
                "        {", _
                "            width: 100%;", _
                "            height: 400px;", _
                "            padding: 0;", _
                "        }", _
                "    </style>", _
                "", _
                "    <script type=""text/javascript"">", _
                "", _
                "        var queryStringVars = [];", _
                "        var validationErrors = false;", _
                "        var messageDiv = """";", _
                "", _
                "        function getUrlVars() {", _
                "            var href = window.location.href.replace(""#&ui-state=dialog"", """")", _
                "            var hash;", _
                "            var hashes = href.slice(window.location.href.indexOf('?') + 1).split('&');", _
                "            for (var i = 0; i < hashes.length; i++) {", _
                "                hash = hashes[i].split(""="");", _
                "                queryStringVars.push(hash[0]);", _
                "                queryStringVars[hash[0]] = hash[1];", _
                "            }", _
                "        }", _
                "", _
                "        function showErrorMessage(message) {", _
                "            var div = $(messageDiv);", _
                "            div.html("""");", _
                "            //div.removeClass(""info_message_footer"");", _
                "            div.addClass(""error_message"");", _
                "            message = message.replace(/\\r\\n/g, ""<br/>"");", _
                "            div.html(message);", _
                "        }", _
                "", _
                "        function showInfoMessage(message) {", _
                "            $(messageDiv).html("""");", _
                "            $(messageDiv).removeClass(""error_message"");", _
                "            //$(messageDiv).addClass(""info_message_footer"");", _
                "            message = message.replace(/\\r\\n/g, ""<br/>"");", _
                "            $(messageDiv).html(message);", _
                "        }", _
                "", _
                "        function clearMessage() {", _
                "            $(messageDiv).html("""");", _
                "        }", _
                "", _
                "        function codeAddress(addressLine1, addressLine2, city, state, zip) {", _
                "            var address = """";", _
                "            if (addressLine1) {", _
                "                address = address + addressLine1;", _
                "            }", _
                "            if (addressLine2) {", _
                "                address = address + "" "" + addressLine2;", _
                "            }", _
                "            if (city) {", _
                "                address = address + "","" + city;", _
                "            }", _
                "            if (state) {", _
                "                address = address + "","" + state;", _
                "            }", _
                "            if (zip) {", _
                "                address = address + "","" + zip;", _
                "            }", _
                "", _
                "            if (address) {", _
                "                var geocoder = new google.maps.Geocoder();", _
                "                geocoder.geocode({ 'address': address }, function (results, status) {", _
                "                    if (status == google.maps.GeocoderStatus.OK) {", _
                "                        drawMap(results[0].geometry.location);", _
                "                    } else {", _
                "                        showInfoMessage(""Trouble Mapping Address.  "" + status);", _
                "                    }", _
                "                });", _
                "            }", _
                "", _
                "        }", _
                "", _
                "        function drawMap(latlng) {", _
                "            if (latlng) {", _
                "                var myOptions = {", _
                "                    zoom: 13,", _
                "                    center: latlng,", _
                "                    mapTypeId: google.maps.MapTypeId.ROADMAP", _
                "                };", _
                "", _
                "                var map = new google.maps.Map(document.getElementById(""divMapCanvas""), myOptions);", _
                "", _
                "", _
                "                // Add an overlay to the map of current lat/lng", _
                "                var marker = new google.maps.Marker({", _
                "                    position: latlng,", _
                "                    map: map,", _
                "                    icon: ""Images/Maps/red-dot.png""", _
                "                });", _
                "", _
                "                $(""#divMapCanvas"").show();", _
                "            } else {", _
                "                $(""#divMapCanvas"").hide();", _
                "            }", _
                "", _
                "        }", _
                "", _
                "    </script>", _
                "", _
                "    <script type=""text/javascript"">", _
                "", _
                "        $(document).ready(function () {", _
                "            getUrlVars();", _
                "            var windowHeight = $(window).height();", _
                "            var headerHeight = $(""#divHeader"").height();", _
                "            var messagesHeight = $(""#ChurchDetailsMessages"").height();", _
                "            var loadingHeight = $(""#ajaxLoaderDetail"").height();", _
                "            var contentHeight = windowHeight - headerHeight - messagesHeight - loadingHeight;", _
                "            $(""#divMapCanvas"").height(contentHeight);", _
                "", _
                "", _
                "            $(document).ajaxError(function (event, jqXHR, textStatus, errorThrown) {", _
                "                var errorStr = jqXHR.responseText.slice(2, (jqXHR.responseText.lastIndexOf(""}"")));", _
                "                if (errorStr.length > 0) {", _
                "                    var hashes = errorStr.split('"",""');", _
                "                    var key;", _
                "                    var errorVars = [];", _
                "                    for (var i = 0; i < hashes.length; i++) {", _
                "                        hash = hashes[i].split("":"");", _
                "                        if (hash.length >= 2) {", _
                "                            key = hash[0].replace(/""/g, """");", _
                "                            errorVars.push(key);", _
                "                            errorVars[key] = hash.slice(1).join("":"").replace(/""/g, """");", _
                "                        }", _
                "                    }", _
                "                    if (errorVars[""ExceptionType""] == ""System.UnauthorizedAccessException"") {", _
                "                        window.location.replace(""../Login.aspx?msg="" + errorVars[""Message""]);", _
                "                    }", _
                "                    else {", _
                "                        showErrorMessage(errorVars[""Message""] || String(errorThrown || jqXHR.status));", _
                "                    }", _
                "                }", _
                "            });", _
                "", _
                "            $(document).ajaxSend(function (r, s) {", _
                "                $.mobile.silentScroll(0);", _
                "                $(""#ajaxLoaderDetail"").show();", _
                "            });", _
                "            $(document).ajaxComplete(function (r, s) {", _
                "                $(""#ajaxLoaderDetail"").fadeOut();", _
                "            });", _
                "", _
                "            //page init setting", _
                "            messageDiv = ""#ChurchDetailsMessages"";", _
                "            clearMessage();", _
                "", _
                "", _
                "            //Load values for contact ", _
                "            $.ajax({", _
                "                type: ""POST"",", _
                "                url: ""ChurchDetails.aspx/GetChurchDetails"",", _
                "                data: ""{userString:'"" + queryStringVars[""UserString""] +", _
                sixTabs & """', contactID : '"" + queryStringVars[""contactID""] + ""'}"",", _
                "                contentType: ""application/json; charset=utf-8"",", _
                "                dataType: ""xml"",", _
                "                success: function (xml) {", _
                "                    //populate drop downs", _
                "                    //" & fiveTabs & "$('select#lstContactTypeDetail').children().remove();", _
                "                    //" & fiveTabs & "$('select#lstContactTypeDetail').append(""<option value='unselected'></option>"");", _
                "                    //" & fiveTabs & "$(xml).find(""Contact1"").each(function() {", _
                "                    //" & sixTabs & "$('select#lstContactTypeDetail').append(""<option value='"" + $(this).find(""Code"").text() + ""'>"" + $(this).find(""Description"").text() + ""</option>"");", _
                "                    //" & fiveTabs & "});", _
                "                    //" & fiveTabs & "$('select#lstContactTypeDetail').val($(xml).find(""ContactType"").eq(0).text());", _
                "                    //" & fiveTabs & "$('select#lstContactTypeDetail').selectmenu(""refresh"");", _
                "", _
                "                    //Set Values", _
                "                    var addressLine1 = $(xml).find(""AddressLine1"").eq(0).text();", _
                "                    var addressLine2 = $(xml).find(""AddressLine2"").eq(0).text();", _
                "                    var city = $(xml).find(""City"").eq(0).text();", _
                "                    var state = $(xml).find(""State"").eq(0).text();", _
                "                    var zip = $(xml).find(""ZipCode"").eq(0).text();", _
                "", _
                "                    //                    $('#txtContactID').val($(xml).find(""ContactID"").eq(0).text());", _
                "                    //                    $('#txtFirstName').val($(xml).find(""FirstName"").eq(0).text());", _
                "                    //                    $('#txtLastName').val($(xml).find(""LastName"").eq(0).text());", _
                "                    //                    $('#txtCompanyName').val($(xml).find(""CompanyName"").eq(0).text());", _
                "                    //                  //                    $('#txtTitle').val($(xml).find(""JobTitle"").eq(0).text());", _
                "                    //                    $('#txtAddressLine1').val(addressLine1);", _
                "                    //                    $('#txtAddressLine2').val(addressLine2);", _
                "                    //                    $('#txtCity').val(city);", _
                "                    //                    $('#txtState').val(state);", _
                "                    //                    $('#txtZip').val(zip);", _
                "                    //                    $('#txtWorkPhone').val($(xml).find(""PhoneWork"").eq(0).text());", _
                "                    //                    $('#txtWorkPhoneExt').val($(xml).find(""PhoneWorkExt"").eq(0).text());", _
                "                    //                    $('#txtMobilePhone').val($(xml).find(""PhoneMobile"").eq(0).text());", _
                "                    //                    $('#txtMobilePhoneExt').val($(xml).find(""PhoneMobileExt"").eq(0).text());", _
                "                    //                    $('#txtFaxPhone').val($(xml).find(""PhoneFax"").eq(0).text());", _
                "                    //                    $('#txtFaxPhoneExt').val($(xml).find(""PhoneFaxExt"").eq(0).text());", _
                "                    //                    $('#txtHomePhone').val($(xml).find(""PhoneHome"").eq(0).text());", _
                "                    //                    $('#txtHomePhoneExt').val($(xml).find(""PhoneHomeExt"").eq(0).text());", _
                "                    //                    $('#txtEmail').val($(xml).find(""Email"").eq(0).text());", _
                "                    //                    $('#txtEmail2').val($(xml).find(""Email2"").eq(0).text());", _
                "                    //                    $('#txtRemarks').val($(xml).find(""Remarks"").eq(0).text());", _
                "", _
                "                    codeAddress(addressLine1, addressLine2, city, state, zip);", _
                "                }", _
                "            });", _
                "", _
                "", _
                "            $(""#ajaxLoaderDetail"").hide();", _
                "", _
                "        });", _
                "    </script>", _
                "", _
                "</head>", _
                "<body>", _
                "    <div id=""pageChurchDetails"" data-role=""page"" data-theme=""c"">", _
                "        <div id=""divHeader"" data-role=""header"" data-theme=""b"">", _
                "            <a id=""backbuttonLink"" data-rel=""back"" data-icon=""back"" rel=""external"" data-theme=""b"">", _
                "                Back</a>", _
                "            <h1>", _
                "            </h1>", _
                "        </div>", _
                "        <!-- /header -->", _
                "        <div data-role=""content"" data-theme=""c"">", _
                "            <div id=""ChurchDetailsMessages"" style=""max-height: 200px; overflow: auto"">", _
                "                <h4>", _
                "                </h4>", _
                "            </div>", _
                "            <div id=""ajaxLoaderDetail"" class=""ui-loader ui-body-a ui-corner-all"">", _
                "                <span class=""ui-icon ui-icon-loading spin""></span>", _
                "            </div>", _
                ""}
            ' Joined with CRLF, the two leading empty items put two line breaks before the
            ' doctype, and the trailing empty item ends the block with a line break.
            Dim header As New LiteralControl(String.Join(vbCrLf, lines))
            Return header
        End Function

        ''' <summary>
        ''' Whitespace only: a line break plus twelve spaces, placed between the header and footer
        ''' literals to keep the emitted indentation before divMapCanvas.
        ''' </summary>
        Private Function BuildSpacerLiteral() As LiteralControl
            Dim spacer As New LiteralControl(vbCrLf & "            ")
            Return spacer
        End Function

        ''' <summary>
        ''' Closes the elements BuildHeaderLiteral opened, so it forms valid markup only when added
        ''' after the header. It also holds the map container that the header script targets.
        ''' </summary>
        Private Function BuildFooterLiteral() As LiteralControl
            ' divMapCanvas is sized on ready to the window height minus the header, message and
            ' loader heights; for example 700 - 44 - 20 - 46 leaves a 590 px map. drawMap fills it
            ' at zoom 13 with a marker, or hides it when no location is passed.
            Dim lines As String() = New String() { _
                "", _
                "            <div id=""divMapCanvas"">", _
                "                <!-- map loads here...-->", _
                "            </div>", _
                "        </div>", _
                "    </div>", _
                "    <!-- /content -->", _
                "    </div>", _
                "    <!-- /page -->", _
                "</body>", _
                "</html>", _
                ""}
            ' Same CRLF join as the header; the trailing empty item ends the response with a line
            ' break.
            Dim footer As New LiteralControl(String.Join(vbCrLf, lines))
            Return footer
        End Function

        ''' <summary>
        ''' Adds the three literals as child controls in document order. The page output is their
        ''' concatenation, so reordering or dropping one breaks the HTML nesting split between
        ''' header and footer.
        ''' </summary>
        Private Sub BuildControlTree(ByVal ctrl As churchdetails_aspx)
            Me.InitializeCulture()
            Dim header As LiteralControl = BuildHeaderLiteral()
            Dim spacer As LiteralControl
            Dim footer As LiteralControl
            ' AddParsedSubObject on the page appends each literal to its Controls collection, the
            ' same route parsed markup takes.
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(header)
            spacer = BuildSpacerLiteral()
            parser.AddParsedSubObject(spacer)
            footer = BuildFooterLiteral()
            parser.AddParsedSubObject(footer)
        End Sub

        ''' <summary>
        ''' The framework calls this from ProcessRequest after the constructor, so
        ''' pageFileDependencies is already filled when it is registered here.
        ''' </summary>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            BuildControlTree(Me)
            Me.AddWrappedFileDependencies(pageFileDependencies)
            ' Turns on request validation, so form, query-string and cookie values are checked
            ' when first read, and a failing value raises HttpRequestValidationException at that
            ' point.
            Me.Request.ValidateInput()
        End Sub

        ''' <summary>
        ''' Returns a fixed value instead of one computed from the instance, so it is identical for
        ''' every request.
        ''' </summary>
        Public Overrides Function GetTypeHashCode() As Integer
            Return 1236230536
        End Function

        ''' <summary>
        ''' Delegates unchanged to the base page; the override adds no behaviour of its own.
        ''' </summary>
        Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
