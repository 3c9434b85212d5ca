Option Strict On
Option Explicit On


Namespace ASP
    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class mobile_mcontactsearch_aspx
        Inherits Global.Mobile_mContactSearch

        Private Shared __initialized As Boolean
        Private Shared __stringResource As Object
        Private Shared __fileDependencies As Object
        Private Shared __PageInspector_SetTraceDataMethod As System.Reflection.MethodInfo = __PageInspector_LoadHelper("SetTraceData")

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Sub New()
            MyBase.New()
            Me.AppRelativeVirtualPath = "~/Mobile/mContactSearch.aspx"
            If Not __initialized Then
                __stringResource = Me.ReadStringResource()
                Dim dependencies(1) As String
                dependencies(0) = "~/Mobile/mContactSearch.aspx"
                dependencies(1) = "~/Mobile/mContactSearch.aspx.vb"
                __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                __initialized = True
            End If
            Me.Server.ScriptTimeout = 30000000
        End Sub

        Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
            Get
                Return False
            End Get
        End Property

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control2() As System.Web.UI.LiteralControl
            Dim literal As New System.Web.UI.LiteralControl(vbCrLf & vbCrLf &
                "<!DOCTYPE html>" & vbCrLf &
                "<html>" & vbCrLf &
                "<head>" & vbCrLf &
                "    <title>Search Contacts</title>" & vbCrLf &
                "    <meta name=""viewport"" content=""width=device-width, initial-scale=1"" />" & vbCrLf &
                "    <link rel=""Stylesheet"" type=""text/css"" href=""../StyleSheets/JQueryMobile/jquery.mobile-1.3.1.min.css"" />" & vbCrLf &
                "    <link rel=""stylesheet"" href=""MobileValroRix.css"" type=""text/css"" />" & vbCrLf &
                vbCrLf &
                "    <script type=""text/javascript"" src=""../Scripts/Utility.js""></script>" & vbCrLf &
                vbCrLf &
                "    <script type=""text/javascript"" src=""../Scripts/JQuery/jquery-1.7.2.min.js""></script>" & vbCrLf &
                vbCrLf &
                "    <script type=""text/javascript"" src=""../Scripts/JQueryMobile/jquery.mobile-1.3.1.min.js""></script>" & vbCrLf &
                vbCrLf &
                "    <script type=""text/javascript"">" & vbCrLf &
                vbCrLf &
                "        var queryStringVars = [];" & vbCrLf &
                "        var messageDiv = """";" & vbCrLf &
                vbCrLf &
                "        function getUrlVars() {" & vbCrLf &
                "            var href = window.location.href.replace(""#&ui-state=dialog"", """")" & vbCrLf &
                "            var hash;" & vbCrLf &
                "            var hashes = href.slice(window.location.href.indexOf('?') + 1).split('&');" & vbCrLf &
                "            for (var i = 0; i < hashes.length; i++) {" & vbCrLf &
                "                hash = hashes[i].split(""="");" & vbCrLf &
                "                queryStringVars.push(hash[0]);" & vbCrLf &
                "                queryStringVars[hash[0]] = hash[1];" & vbCrLf &
                "            }" & vbCrLf &
                "        }" & vbCrLf &
                vbCrLf &
                "        function showErrorMessage(message) {" & vbCrLf &
                "            if (message.indexOf(',""StackTrace""') > 0) {" & vbCrLf &
                "                message = message.substring(0, message.indexOf(',""StackTrace""'));" & vbCrLf &
                "            }" & vbCrLf &
                vbCrLf &
                "            var div = $(messageDiv);" & vbCrLf &
                "            div.html("""");" & vbCrLf &
                "            div.removeClass(""info_message"");" & vbCrLf &
                "            div.addClass(""error_message"");" & vbCrLf &
                "            message = message.replace(/\\r\\n/g, ""<br/>"");" & vbCrLf &
                "            message = message.replace(/\\n/g, ""<br/>"");" & vbCrLf &
                "            message = message.replace(/""/g, "" "");" & vbCrLf &
                "            div.html(message);" & vbCrLf &
                "            $.mobile.silentScroll(0);" & vbCrLf &
                "        }" & vbCrLf &
                vbCrLf &
                "        function showInfoMessage(message) {" & vbCrLf &
                "            $(messageDiv).html("""");" & vbCrLf &
                "            $(messageDiv).removeClass(""error_message"");" & vbCrLf &
                "            $(messageDiv).addClass(""info_message"");" & vbCrLf &
                "            message = message.replace(/\\r\\n/g, ""<br/>"");" & vbCrLf &
                "            $(messageDiv).html(message);" & vbCrLf &
                "            $.mobile.silentScroll(0);" & vbCrLf &
                "        }" & vbCrLf &
                vbCrLf &
                "        function clearMessage() {" & vbCrLf &
                "            $(messageDiv).html("""");" & vbCrLf &
                "        }" & vbCrLf &
                vbCrLf &
                "        function htmlEncode(value) {" & vbCrLf &
                "            return String(value).replace(/&/g, ""&amp;"").replace(/</g, ""&lt;"").replace(/>/g, ""&gt;"").replace(/""/g, ""&quot;"").replace(/'/g, ""&#39;"");" & vbCrLf &
                "        }" & vbCrLf &
                vbCrLf &
                "        function CreateQuote(contactID) {" & vbCrLf &
                "            $.ajax({" & vbCrLf &
                "                type: ""POST""," & vbCrLf &
                "                url: ""mQuote.aspx/CreateQuote""," & vbCrLf &
                "                data: ""{userString : '"" + queryStringVars[""UserString""] +" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & """', contactID: '"" + contactID +" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & """'}""," & vbCrLf &
                "                contentType: ""application/json; charset=utf-8""," & vbCrLf &
                "                dataType: ""json""," & vbCrLf &
                "                success: function (data) {" & vbCrLf &
                "                    window.location.replace(""mQuote.aspx?UserString="" + queryStringVars[""UserString""] + ""&quoteID="" + data.d);" & vbCrLf &
                "                }" & vbCrLf &
                "            });" & vbCrLf &
                "        }" & vbCrLf &
                vbCrLf &
                "        function SetActivityContact(contactID) {" & vbCrLf &
                "            $.ajax({" & vbCrLf &
                "                type: ""POST""," & vbCrLf &
                "                url: ""mActivity.aspx/SetContact""," & vbCrLf &
                "                data: ""{userString : '"" + queryStringVars[""UserString""] +" & vbCrLf &
                "                        ""', activityID: '"" + queryStringVars[""activityID""] +" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & """', contactID: '"" + contactID +" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & """'}""," & vbCrLf &
                "                contentType: ""application/json; charset=utf-8""," & vbCrLf &
                "                dataType: ""json""," & vbCrLf &
                "                success: function (data) {" & vbCrLf &
                "                    window.location.replace(""mActivity.aspx?UserString="" + queryStringVars[""UserString""] + ""&update=1&activityID="" + data.d);" & vbCrLf &
                "                }" & vbCrLf &
                "            });" & vbCrLf &
                "        }" & vbCrLf &
                vbCrLf &
                "        function CreateInvoice(contactID) {" & vbCrLf &
                "            $.ajax({" & vbCrLf &
                "                type: ""POST""," & vbCrLf &
                "                url: ""mInvoice.aspx/CreateInvoice""," & vbCrLf &
                "                data: ""{userString : '"" + queryStringVars[""UserString""] +" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & """', contactID: '"" + contactID +" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & """'}""," & vbCrLf &
                "                contentType: ""application/json; charset=utf-8""," & vbCrLf &
                "                dataType: ""json""," & vbCrLf &
                "                success: function (data) {" & vbCrLf &
                "                    window.location.replace(""mInvoice.aspx?UserString="" + queryStringVars[""UserString""] + ""&invoiceID="" + data.d);" & vbCrLf &
                "                }" & vbCrLf &
                "            });" & vbCrLf &
                "        }" & vbCrLf &
                vbCrLf &
                "        function AssociateSearch(contactID) {" & vbCrLf &
                "            window.location.replace(""mAssociateSearch.aspx?UserString="" + queryStringVars[""UserString""] + ""&contactID="" + contactID);" & vbCrLf &
                "        }" & vbCrLf &
                vbCrLf &
                "        function AssociateAdd(contactID) {" & vbCrLf &
                "            window.location.replace(""mAssociateAdd.aspx?UserString="" + queryStringVars[""UserString""] + ""&contactID="" + contactID);" & vbCrLf &
                "        }" & vbCrLf &
                vbCrLf &
                "        function redirectToContact(contactID) {" & vbCrLf &
                "            window.location.href = ""mContactDetails.aspx?UserString="" + queryStringVars[""UserString""] + ""&contactID="" + contactID;" & vbCrLf &
                "        }" & vbCrLf &
                vbCrLf &
                "    </script>" & vbCrLf &
                vbCrLf &
                "    <script type=""text/javascript"">" & vbCrLf &
                vbCrLf &
                "        $(document).ready(function () {" & vbCrLf &
                vbCrLf &
                "            getUrlVars();" & vbCrLf &
                vbCrLf &
                "            $(document).ajaxError(function (event, jqXHR, textStatus, errorThrown) {" & vbCrLf &
                "                var errorStr = jqXHR.responseText.slice(2, (jqXHR.responseText.lastIndexOf(""}"")));" & vbCrLf &
                "                if (errorStr.length > 0) {" & vbCrLf &
                "                    var hashes = errorStr.split('"",""');" & vbCrLf &
                "                    var key;" & vbCrLf &
                "                    var errorVars = [];" & vbCrLf &
                "                    for (var i = 0; i < hashes.length; i++) {" & vbCrLf &
                "                        hash = hashes[i].split("":"");" & vbCrLf &
                "                        if (hash.length >= 2) {" & vbCrLf &
                "                            key = hash[0].replace(/""/g, """");" & vbCrLf &
                "                            errorVars.push(key);" & vbCrLf &
                "                            errorVars[key] = hash.slice(1).join("":"").replace(/""/g, """");" & vbCrLf &
                "                        }" & vbCrLf &
                "                    }" & vbCrLf &
                "                    if (errorVars[""ExceptionType""] == ""System.UnauthorizedAccessException"") {" & vbCrLf &
                "                        window.location.replace(""../Login.aspx?msg="" + errorVars[""Message""]);" & vbCrLf &
                "                    }" & vbCrLf &
                "                    else {" & vbCrLf &
                "                        showErrorMessage(errorVars[""Message""] || String(errorThrown || jqXHR.status));" & vbCrLf &
                "                    }" & vbCrLf &
                "                }" & vbCrLf &
                "            });" & vbCrLf &
                vbCrLf &
                "            //show loading dialog" & vbCrLf &
                "            $(document).ajaxSend(function (r, s) {" & vbCrLf &
                "                $.mobile.silentScroll(0);" & vbCrLf &
                "                $(""#ajaxLoaderSearch"").show();" & vbCrLf &
                "            });" & vbCrLf &
                "            $(document).ajaxComplete(function (r, s) {" & vbCrLf &
                "                $(""#ajaxLoaderSearch"").fadeOut();" & vbCrLf &
                "            });" & vbCrLf &
                vbCrLf &
                "            //Load values for activity type and contacts" & vbCrLf &
                "            $.ajax({" & vbCrLf &
                "                type: ""POST""," & vbCrLf &
                "                url: ""mContactSearch.aspx/GetFormData""," & vbCrLf &
                "                data: ""{userString:'"" + queryStringVars[""UserString""] + ""'}""," & vbCrLf &
                "                contentType: ""application/json; charset=utf-8""," & vbCrLf &
                "                dataType: ""xml""," & vbCrLf &
                "                success: function (xml) {" & vbCrLf &
                "                    $('select#lstContactTypeSearch').children().remove();" & vbCrLf &
                "                    $('select#lstContactTypeSearch').append(""<option value='unselected'></option>"");" & vbCrLf &
                "                    $(xml).find(""ContactType"").each(function () {" & vbCrLf &
                "                        $('select#lstContactTypeSearch').append(""<option value='"" + htmlEncode($(this).find(""Code"").text()) + ""'>"" + htmlEncode($(this).find(""Description"").text()) + ""</option>"");" & vbCrLf &
                "                    });" & vbCrLf &
                "                    $('select#lstContactTypeSearch').selectmenu(""refresh"");" & vbCrLf &
                "                }" & vbCrLf &
                "            });" & vbCrLf &
                vbCrLf &
                "            //page init setting" & vbCrLf &
                "            homeURL = ""mHome.aspx?UserString="" + queryStringVars[""UserString""];" & vbCrLf &
                "            messageDiv = ""#contactSearchMessages"";" & vbCrLf &
                "            clearMessage();" & vbCrLf &
                "            $('#searchHomeLink').attr(""href"", homeURL);" & vbCrLf &
                "            $(""#ajaxLoaderSearch"").hide();" & vbCrLf &
                vbCrLf &
                vbCrLf &
                "            //Add a click listener on the Contact Search button" & vbCrLf &
                "            $('#btnContactSearch').click(function () {" & vbCrLf &
                "                clearMessage();" & vbCrLf &
                "                $.ajax({" & vbCrLf &
                "                    type: ""POST""," & vbCrLf &
                "                    url: ""mContactSearch.aspx/GetContactSearchResults""," & vbCrLf &
                "                    data: ""{userString : '"" + queryStringVars[""UserString""] +" & vbCrLf &
                "                        ""', contactID : '"" + rfc3986EncodeURIComponent($('#txtContactID').val()) +" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & """', includePhonetic : '"" + $('#cbxPhonetic').is(':checked').toString() +" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & """', firstName : '"" + rfc3986EncodeURIComponent($('#txtSearchFirstName').val()) +" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & """', lastName : '"" + rfc3986EncodeURIComponent($('#txtSearchLastName').val()) +" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & """', companyName : '"" + rfc3986EncodeURIComponent($('#txtSearchCompanyName').val()) +" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & """', contactType: '"" + $('#lstContactTypeSearch').val() + ""'}""," & vbCrLf &
                "                    contentType: ""application/json; charset=utf-8""," & vbCrLf &
                "                    dataType: ""xml""," & vbCrLf &
                "                    success: function (xml) {" & vbCrLf &
                "                        $('#lstContactsResults').children().remove('li');" & vbCrLf &
                "                        $(xml).find(""Contact"").each(function () {" & vbCrLf &
                "                            var ContactOnClick = """";" & vbCrLf &
                "                            var liHeight = """";" & vbCrLf &
                "                            var contact = ""<li lastName='"" + htmlEncode($(this).find(""LastName"").text()) + ""'>"";" & vbCrLf &
                "                            var contactIDArg = htmlEncode(JSON.stringify($(this).find(""ContactID"").text()));" & vbCrLf &
                vbCrLf &
                "                            switch (queryStringVars[""action""]) {" & vbCrLf &
                "                                case ""quote"":" & vbCrLf &
                "                                    ContactOnClick = ""onclick='CreateQuote("" + contactIDArg + "")'"";" & vbCrLf &
                "                                    break;" & vbCrLf &
                "                                case ""act"":" & vbCrLf &
                "                                    ContactOnClick = ""onclick='SetActivityContact("" + contactIDArg + "")'"";" & vbCrLf &
                "                                    break;" & vbCrLf &
                "                                case ""invoice"":" & vbCrLf &
                "                                    ContactOnClick = ""onclick='CreateInvoice("" + contactIDArg + "")'"";" & vbCrLf &
                "                                    break;" & vbCrLf &
                "                                case ""assocs"":" & vbCrLf &
                "                                    ContactOnClick = ""onclick='AssociateSearch("" + contactIDArg + "")'"";" & vbCrLf &
                "                                    break;" & vbCrLf &
                "                                case ""assoca"":" & vbCrLf &
                "                                    ContactOnClick = ""onclick='AssociateAdd("" + contactIDArg + "")'"";" & vbCrLf &
                "                                    break;" & vbCrLf &
                "                                default:" & vbCrLf &
                "                                    ContactOnClick = ""onclick='redirectToContact("" + contactIDArg + "")'"";" & vbCrLf &
                "                            }" & vbCrLf &
                "                            contact += ""<a "" + ContactOnClick + "">"" + htmlEncode($(this).find(""FirstName"").text()) + "" "" + htmlEncode($(this).find(""LastName"").text()) + ""</a>"";" & vbCrLf &
                "                            liHeight += ""</br>"";" & vbCrLf &
                vbCrLf &
                "                            if ($(this).find(""CompanyName"").eq(0).text().length > 0) {" & vbCrLf &
                "                                contact += ""<p class='pIndent'>"";" & vbCrLf &
                "                                contact += htmlEncode($(this).find(""CompanyName"").text());" & vbCrLf &
                "                                contact += ""</p>"";" & vbCrLf &
                "                                liHeight += ""</br>"";" & vbCrLf &
                "                            }" & vbCrLf &
                vbCrLf &
                "                            if ($(this).find(""AddressLine1"").eq(0).text().length > 0) {" & vbCrLf &
                "                                var ContactAddress = htmlEncode($(this).find(""AddressLine1"").eq(0).text()) + ""<br/>"";" & vbCrLf &
                "                                var mapAddress = $(this).find(""AddressLine1"").eq(0).text() + "" "";" & vbCrLf &
                "                                liHeight += ""</br>"";" & vbCrLf &
                "                                if ($(this).find(""AddressLine2"").eq(0).text().length > 0) {" & vbCrLf &
                "                                    ContactAddress += htmlEncode($(this).find(""AddressLine2"").eq(0).text()) + ""<br/>"";" & vbCrLf &
                "                                    mapAddress += $(this).find(""AddressLine2"").eq(0).text() + "" "";" & vbCrLf &
                "                                    liHeight += ""</br>"";" & vbCrLf &
                "                                }" & vbCrLf &
                "                                if ($(this).find(""CityStateZip"").eq(0).text().length > 0) {" & vbCrLf &
                "                                    ContactAddress += htmlEncode($(this).find(""CityStateZip"").eq(0).text()) + ""<br/>"";" & vbCrLf &
                "                                    mapAddress += $(this).find(""CityStateZip"").eq(0).text() + "" "";" & vbCrLf &
                "                                    liHeight += ""</br>"";" & vbCrLf &
                "                                }" & vbCrLf &
                "                                var contactAddressLink = ""<p class='pIndent'><a href='http://maps.google.com/maps?q="" + htmlEncode(encodeURIComponent(mapAddress)) + ""' target='_blank'>"" + ContactAddress + ""</a></p></br>"";" & vbCrLf &
                vbCrLf &
                "                                contact += contactAddressLink;" & vbCrLf &
                "                            }" & vbCrLf &
                vbCrLf &
                vbCrLf &
                "                            if ($(this).find(""PhoneWork"").eq(0).text().length > 0) {" & vbCrLf &
                "                                contact += ""<p class='pIndent'><a href=\""tel:"" + htmlEncode($(this).find(""PhoneWork"").text()) + ""\"">Work: "" + htmlEncode($(this).find(""PhoneWork"").text()) + ""</a></p>"";" & vbCrLf &
                "                                liHeight += ""</br>"";" & vbCrLf &
                "                            }" & vbCrLf &
                vbCrLf &
                "                            if ($(this).find(""Email"").eq(0).text().length > 0) {" & vbCrLf &
                "                                contact += ""<br/><p class='pIndent'><a href=\""mailto:"" + htmlEncode($(this).find(""Email"").text()) + ""\"">Email: "" + htmlEncode($(this).find(""Email"").text()) + ""</a></p>"";" & vbCrLf &
                "                                liHeight += ""</br>"";" & vbCrLf &
                "                            }" & vbCrLf &
                vbCrLf &
                "                            contact += ""<div class='ui-li-aside' "" + ContactOnClick + "" title='"" + htmlEncode($(this).find(""ContactID"").text()) + ""' >"" + liHeight + ""</li>"";" & vbCrLf &
                "                            $('#lstContactsResults').append(contact);" & vbCrLf &
                "                        });" & vbCrLf &
                vbCrLf &
                "                        if ($('#lstContactsResults').children().length < 1) {" & vbCrLf &
                "                            $('#hResults').text(""Search Results: 0"");" & vbCrLf &
                "                            $('#lstContactsResults').append('<li>No Contacts</li>');" & vbCrLf &
                "                        } else {" & vbCrLf &
                "                            var count;" & vbCrLf &
                "                            var maxRecords;" & vbCrLf &
                "                            $(xml).find(""NewDataSet"").each(function () {" & vbCrLf &
                "                                count = parseInt($(this).attr(""Count""));" & vbCrLf &
                "                                maxRecords = parseInt($(this).attr(""MaxRecords""));" & vbCrLf &
                "                            });" & vbCrLf &
                vbCrLf &
                "                            if (count > maxRecords) {" & vbCrLf &
                "                                $('#hResults').text(""Search Results: "" + maxRecords + "" of "" + count);" & vbCrLf &
                "                            } else {" & vbCrLf &
                "                                $('#hResults').text(""Search Results: "" + count);" & vbCrLf &
                "                            }" & vbCrLf &
                "                        }" & vbCrLf &
                vbCrLf &
                "                        $('#lstContactsResults').listview(""refresh"");" & vbCrLf &
                vbCrLf &
                "                        var resultsOffset = $('#hResults').get(0).offsetTop;" & vbCrLf &
                "                        $.mobile.silentScroll(resultsOffset);" & vbCrLf &
                "                    }" & vbCrLf &
                "                });" & vbCrLf &
                "            });" & vbCrLf &
                vbCrLf &
                "            $(""#lstContactsResults"").listview({" & vbCrLf &
                "                autodividers: true," & vbCrLf &
                vbCrLf &
                "                autodividersSelector: function (li) {" & vbCrLf &
                "                    var out = li.attr(""lastName"");" & vbCrLf &
                "                    return out;" & vbCrLf &
                "                }" & vbCrLf &
                "            }).listview(""refresh"");" & vbCrLf &
                vbCrLf &
                "        });" & vbCrLf &
                vbTab & vbTab & vbTab & vbCrLf &
                "    </script>" & vbCrLf &
                vbCrLf &
                "</head>" & vbCrLf &
                "<body>" & vbCrLf &
                "    <div id=""pageContactSearch"" data-role=""page"" data-theme=""c""> " & vbCrLf &
                "        <div data-role=""header"" data-position=""inline"" data-theme=""b"">" & vbCrLf &
                "            <a href=""mHome.aspx"" data-rel=""back"" data-icon=""back"" data-theme=""b"">Back</a>" & vbCrLf &
                "            <h1>" & vbCrLf &
                "                Search Contacts" & vbCrLf &
                "            </h1>" & vbCrLf &
                "            <a id=""searchHomeLink"" data-icon=""home"" rel=""external"" data-theme=""b"">Home</a>" & vbCrLf &
                "        </div>" & vbCrLf &
                "        <!-- /header -->" & vbCrLf &
                "        <div data-role=""content"" data-theme=""c"">" & vbCrLf &
                "            <div id=""contactSearchMessages"" style=""max-height: 200px; overflow: auto"">" & vbCrLf &
                "                <h4>" & vbCrLf &
                "                </h4>" & vbCrLf &
                "            </div>" & vbCrLf &
                "            <div id=""ajaxLoaderSearch"" class=""ui-loader ui-body-a ui-corner-all"">" & vbCrLf &
                "                <span class=""ui-icon ui-icon-loading spin""></span>" & vbCrLf &
                "            </div>" & vbCrLf &
                "            <label for=""txtContactID"">" & vbCrLf &
                "                Contact ID:</label>" & vbCrLf &
                "            <input id=""txtContactID"" type=""text"" data-clear-btn=""true"" name=""txtContactID"" value="""" />" & vbCrLf &
                "            <br />" & vbCrLf &
                "            <label for=""cbxPhonetic"">" & vbCrLf &
                "                Include Phonetic Matches</label>" & vbCrLf &
                "            <input id=""cbxPhonetic"" type=""checkbox"" name=""cbxPhonetic"" value="""" />" & vbCrLf &
                "            <br />" & vbCrLf &
                "            <label for=""txtSearchFirstName"">" & vbCrLf &
                "                First Name:</label>" & vbCrLf &
                "            <input id=""txtSearchFirstName"" type=""text"" data-clear-btn=""true"" name=""txtSearchFirstName""" & vbCrLf &
                "                value="""" />" & vbCrLf &
                "            <br />" & vbCrLf &
                "            <label for=""txtSearchLastName"">" & vbCrLf &
                "                Last Name:</label>" & vbCrLf &
                "            <input id=""txtSearchLastName"" type=""text"" data-clear-btn=""true"" name=""txtSearchLastName""" & vbCrLf &
                "                value="""" />" & vbCrLf &
                "            <br />" & vbCrLf &
                "            <label for=""txtSearchCompanyName"">" & vbCrLf &
                "                Company Name:</label>" & vbCrLf &
                "            <input id=""txtSearchCompanyName"" type=""text"" data-clear-btn=""true"" name=""txtSearchCompanyName""" & vbCrLf &
                "                value="""" />" & vbCrLf &
                "            <br />" & vbCrLf &
                "            <label id=""lblContactTypeSearch"" for=""lstContactTypeSearch"" class=""select"">" & vbCrLf &
                "                Contact Type:</label>" & vbCrLf &
                "            <select id=""lstContactTypeSearch"" name=""lstContactTypeSearch"">" & vbCrLf &
                "                <option></option>" & vbCrLf &
                "            </select>" & vbCrLf &
                "            <br />" & vbCrLf &
                "            <input id=""btnContactSearch"" type=""button"" value=""Search"" data-theme=""e"" />" & vbCrLf &
                "            <br />" & vbCrLf &
                "            <h3 id=""hResults"">" & vbCrLf &
                "            </h3>" & vbCrLf &
                "            <ul id=""lstContactsResults"" data-role=""listview"" data-inset=""true"" data-autodividers=""true""" & vbCrLf &
                "                data-dividertheme=""b"">" & vbCrLf &
                "            </ul>" & vbCrLf &
                "        </div>" & vbCrLf &
                "        <!-- /content -->" & vbCrLf &
                "    </div>" & vbCrLf &
                "    <!-- /page -->" & vbCrLf &
                "</body>" & vbCrLf &
                "</html>" & vbCrLf)
            Dim traceData(4) As Object
            traceData(0) = literal
            traceData(1) = Nothing
            traceData(2) = 121
            traceData(3) = 17191
            traceData(4) = True
            Me.__PageInspector_SetTraceData(traceData)
            Return literal
        End Function

        Private Shared Function __PageInspector_LoadHelper(ByVal helperName As String) As System.Reflection.MethodInfo
            Dim helperType As System.Type = System.Type.GetType("Microsoft.VisualStudio.Web.PageInspector.Runtime.WebForms.TraceHelpers, Microsoft.VisualStudio.Web.PageInspector.Tracing, Version=15.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", False, False)
            If helperType IsNot Nothing Then
                Return helperType.GetMethod(helperName)
            Else
                Return Nothing
            End If
        End Function

        Private Sub __PageInspector_SetTraceData(ByVal parameters As Object())
            If __PageInspector_SetTraceDataMethod IsNot Nothing Then
                __PageInspector_SetTraceDataMethod.Invoke(Nothing, parameters)
            End If
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControlTree(ByVal __ctrl As mobile_mcontactsearch_aspx)
            Me.InitializeCulture()
            Dim control2 As System.Web.UI.LiteralControl = Me.__BuildControl__control2()
            Dim parser As System.Web.UI.IParserAccessor = __ctrl
            parser.AddParsedSubObject(control2)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            Me.SetStringResourcePointer(__stringResource, 0)
            Me.__BuildControlTree(Me)
            Me.AddWrappedFileDependencies(__fileDependencies)
            Me.Request.ValidateInput()
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            Return 1236230536
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
