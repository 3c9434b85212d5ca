Option Strict On
Option Explicit On


Namespace ASP
    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class mobile_mquotesearch_aspx
        Inherits Global.Mobile_mQuoteSearch

        Private Shared __initialized As Boolean
        Private Shared __stringResource As Object
        Private Shared __fileDependencies As Object
        Private Shared __PageInspector_SetTraceDataMethod As System.Reflection.MethodInfo = __PageInspector_LoadHelper("SetTraceData")

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Sub New()
            MyBase.New()
            Me.AppRelativeVirtualPath = "~/Mobile/mQuoteSearch.aspx"
            If Not __initialized Then
                ' Mono finds no string resource in the DLL: '__stringResource = Me.ReadStringResource()
                Dim dependencies() As String = New String(1) {}
                dependencies(0) = "~/Mobile/mQuoteSearch.aspx"
                dependencies(1) = "~/Mobile/mQuoteSearch.aspx.vb"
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
                vbTab & "<title>Search Quotes</title>" & vbCrLf &
                vbTab & "<meta name=""viewport"" content=""width=device-width, initial-scale=1"" />" & vbCrLf &
                "    <link rel=""Stylesheet"" type=""text/css"" href=""../StyleSheets/JQueryMobile/jquery.mobile-1.3.1.min.css"" />" & vbCrLf &
                "    <link rel=""stylesheet"" type=""text/css"" href=""../StyleSheets/Datebox/jqm-datebox-1.2.0.min.css"" />" & vbCrLf &
                "    <link rel=""stylesheet"" href=""MobileValroRix.css"" type=""text/css"" />" & vbCrLf &
                vbCrLf &
                "    <script type=""text/javascript"" src=""../Scripts/Utility.js""></script>" & vbCrLf &
                "    <script type=""text/javascript"" src=""../Scripts/JQuery/jquery-1.7.2.min.js""></script>" & vbCrLf &
                "    <script type=""text/javascript"" src=""../Scripts/JQueryMobile/jquery.mobile-1.3.1.min.js""></script>" & vbCrLf &
                vbCrLf &
                "    <script type=""text/javascript"" src=""../Scripts/Datebox/jqm-datebox-1.2.0.core.min.js""></script>" & vbCrLf &
                "    <script type=""text/javascript"" src=""../Scripts/Datebox/jqm-datebox-1.2.0.mode.calbox.min.js""></script>" & vbCrLf &
                "    <script type=""text/javascript"" src=""../Scripts/Datebox/jqm-datebox-1.2.0.mode.datebox.min.js""></script>" & vbCrLf &
                "    <script type=""text/javascript"" src=""../Scripts/Datebox/jquery.mobile.datebox.i18n.en_US.utf8.js""></script>" & vbCrLf &
                vbCrLf &
                vbTab & "<script type=""text/javascript"">" & vbCrLf &
                vbCrLf &
                vbTab & "    var queryStringVars = [];" & vbCrLf &
                vbTab & "    var messageDiv = """";" & vbCrLf &
                vbCrLf &
                vbTab & "    function getUrlVars() {" & vbCrLf &
                vbTab & "        var href = window.location.href.replace(""#&ui-state=dialog"", """")" & vbCrLf &
                vbTab & "        var hash;" & vbCrLf &
                vbTab & "        var hashes = href.slice(window.location.href.indexOf('?') + 1).split('&');" & vbCrLf &
                vbTab & "        for (var i = 0; i < hashes.length; i++) {" & vbCrLf &
                vbTab & "            hash = hashes[i].split(""="");" & vbCrLf &
                vbTab & "            queryStringVars.push(hash[0]);" & vbCrLf &
                vbTab & "            queryStringVars[hash[0]] = hash[1];" & vbCrLf &
                vbTab & "        }" & vbCrLf &
                vbTab & "    }" & vbCrLf &
                vbCrLf &
                vbTab & "    function showErrorMessage(message) {" & vbCrLf &
                vbTab & "        if (message.indexOf(',""StackTrace""') > 0) {" & vbCrLf &
                vbTab & "            message = message.substring(0, message.indexOf(',""StackTrace""'));" & vbCrLf &
                vbTab & "        }" & vbCrLf &
                vbCrLf &
                vbTab & "        var div = $(messageDiv);" & vbCrLf &
                vbTab & "        div.html("""");" & vbCrLf &
                vbTab & "        div.removeClass(""info_message"");" & vbCrLf &
                vbTab & "        div.addClass(""error_message"");" & vbCrLf &
                vbTab & "        message = message.replace(/\\r\\n/g, ""<br/>"");" & vbTab & vbTab & vbCrLf &
                "            message = message.replace(/\\n/g, ""<br/>"");" & vbCrLf &
                vbTab & "        message = message.replace(/""/g, "" "");" & vbCrLf &
                vbTab & "        div.html(message);" & vbCrLf &
                vbTab & "        $.mobile.silentScroll(0);" & vbCrLf &
                vbTab & "    }" & vbCrLf &
                vbCrLf &
                vbTab & "    function showInfoMessage(message) {" & vbCrLf &
                vbTab & "        $(messageDiv).html("""");" & vbCrLf &
                vbTab & "        $(messageDiv).removeClass(""error_message"");" & vbCrLf &
                vbTab & "        $(messageDiv).addClass(""info_message"");" & vbCrLf &
                vbTab & "        message = message.replace(/\\r\\n/g, ""<br/>"");" & vbCrLf &
                vbTab & "        $(messageDiv).html(message);" & vbCrLf &
                vbTab & "        $.mobile.silentScroll(0);" & vbCrLf &
                vbTab & "    }" & vbCrLf &
                vbCrLf &
                vbTab & "    function clearMessage() {" & vbCrLf &
                vbTab & "        $(messageDiv).html("""");" & vbCrLf &
                vbTab & "    }" & vbCrLf &
                vbCrLf &
                vbTab & "    function htmlEncode(value) {" & vbCrLf &
                vbTab & "        return String(value).replace(/&/g, ""&amp;"").replace(/</g, ""&lt;"").replace(/>/g, ""&gt;"").replace(/""/g, ""&quot;"").replace(/'/g, ""&#39;"");" & vbCrLf &
                vbTab & "    }" & vbCrLf &
                vbTab & "</script>" & vbCrLf &
                vbCrLf &
                vbTab & "<script type=""text/javascript"">" & vbCrLf &
                vbCrLf &
                vbTab & "    $(document).ready(function () {" & vbCrLf &
                vbCrLf &
                vbTab & "        getUrlVars();" & vbCrLf &
                vbCrLf &
                vbTab & "        $(document).ajaxError(function (event, jqXHR, textStatus, errorThrown) {" & vbCrLf &
                vbTab & "            var errorStr = jqXHR.responseText.slice(2, (jqXHR.responseText.lastIndexOf(""}"")));" & vbCrLf &
                vbTab & "            if (errorStr.length > 0) {" & vbCrLf &
                vbTab & "                var hashes = errorStr.split('"",""');" & vbCrLf &
                vbTab & "                var key;" & vbCrLf &
                vbTab & "                var errorVars = [];" & vbCrLf &
                vbTab & "                for (var i = 0; i < hashes.length; i++) {" & vbCrLf &
                vbTab & "                    hash = [hashes[i].substring(0, hashes[i].indexOf("":"")), hashes[i].substring(hashes[i].indexOf("":"") + 1)];" & vbCrLf &
                vbTab & "                    if (hashes[i].indexOf("":"") > -1) {" & vbCrLf &
                vbTab & "                        key = hash[0].replace(/""/g, """");" & vbCrLf &
                vbTab & "                        errorVars.push(key);" & vbCrLf &
                vbTab & "                        errorVars[key] = hash[1].replace(/""/g, """");" & vbCrLf &
                vbTab & "                    }" & vbCrLf &
                vbTab & "                }" & vbCrLf &
                vbTab & "                if (errorVars[""ExceptionType""] == ""System.UnauthorizedAccessException"") {" & vbCrLf &
                vbTab & "                    window.location.replace(""../Login.aspx?msg="" + errorVars[""Message""]);" & vbCrLf &
                vbTab & "                }" & vbCrLf &
                vbTab & "                else {" & vbCrLf &
                vbTab & "                    showErrorMessage(errorVars[""Message""] || String(errorThrown || jqXHR.status));" & vbCrLf &
                vbTab & "                }" & vbCrLf &
                vbTab & "            }" & vbCrLf &
                vbTab & "        });" & vbCrLf &
                vbCrLf &
                vbTab & "        //show loading dialog" & vbCrLf &
                vbTab & "        $(document).ajaxSend(function (r, s) {" & vbCrLf &
                vbTab & "            $.mobile.silentScroll(0);" & vbCrLf &
                vbTab & "            $(""#ajaxLoaderSearch"").show();" & vbCrLf &
                vbTab & "        });" & vbCrLf &
                vbTab & "        $(document).ajaxComplete(function (r, s) {" & vbCrLf &
                vbTab & "            $(""#ajaxLoaderSearch"").fadeOut();" & vbCrLf &
                vbTab & "        });" & vbCrLf &
                vbCrLf &
                vbCrLf &
                vbTab & "        //page init setting" & vbCrLf &
                vbTab & "        homeURL = ""mHome.aspx?UserString="" + queryStringVars[""UserString""];" & vbCrLf &
                vbTab & "        messageDiv = ""#quoteSearchMessages"";" & vbCrLf &
                vbTab & "        clearMessage();" & vbCrLf &
                vbTab & "        $('#searchHomeLink').attr(""href"", homeURL);" & vbCrLf &
                vbTab & "        $(""#ajaxLoaderSearch"").hide();" & vbCrLf &
                vbCrLf &
                vbCrLf &
                vbTab & "        $('#btnQuoteSearch').click(function () {" & vbCrLf &
                vbTab & "            clearMessage();" & vbCrLf &
                vbTab & "            $.ajax({" & vbCrLf &
                vbTab & "                type: ""POST""," & vbCrLf &
                vbTab & "                url: ""mQuoteSearch.aspx/GetQuoteSearchResults""," & vbCrLf &
                vbTab & "                data: ""{userString : '"" + queryStringVars[""UserString""] +" & vbCrLf &
                "                        ""', quoteID : '"" + rfc3986EncodeURIComponent($('#txtQuoteID').val()) +" & vbCrLf &
                "                        ""', contactID : '"" + rfc3986EncodeURIComponent($('#txtContactID').val()) +" & vbCrLf &
                "                        ""', afterDate : '"" + $('#afterDatePicker').val() +" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & """', beforeDate : '"" + $('#beforeDatePicker').val() +" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & """', contactName : '"" + rfc3986EncodeURIComponent($('#txtSearchContactName').val()) +" & vbCrLf &
                "                        ""', shiptoName : '"" + rfc3986EncodeURIComponent($('#txtSearchShipToName').val()) + ""'}""," & vbCrLf &
                vbTab & "                contentType: ""application/json; charset=utf-8""," & vbCrLf &
                vbTab & "                dataType: ""xml""," & vbCrLf &
                vbTab & "                success: function (xml) {" & vbCrLf &
                vbTab & "                    $('#lstQuotesResults').children().remove();" & vbCrLf &
                vbTab & "                    $(xml).find(""Quote"").each(function () {" & vbCrLf &
                vbTab & "                        var quoteAmount = """";" & vbCrLf &
                vbTab & "                        if ($(this).find(""QuoteAmount"").text().length > 0) {" & vbCrLf &
                vbTab & "                            var quoteAmount = parseFloat($(this).find(""QuoteAmount"").text(), 10).toFixed(2);" & vbCrLf &
                vbTab & "                        }" & vbCrLf &
                vbTab & "                        var quote = ""<li DisplayName=\"""" + htmlEncode($(this).find(""DisplayName"").text().replace(/\s+/g, ""_"")) + ""\"">"";" & vbCrLf &
                vbTab & "                        quote += ""<a href=\""mQuote.aspx?UserString="" + htmlEncode(queryStringVars[""UserString""]) + ""&quoteID="" + htmlEncode($(this).find(""QuoteID"").text()) + ""\"" rel=\""external\"">"" + htmlEncode($(this).find(""DisplayName"").text());" & vbCrLf &
                vbTab & "                        quote += ""<p><br/>"";" & vbCrLf &
                vbTab & "                        quote += ""<em>ID:  </em>"" + $(this).find(""QuoteID"").text() + ""<br/>"";" & vbCrLf &
                vbTab & "                        quote += ""<em>Date:  </em>"" + $(this).find(""QuoteDate"").text() + ""<br/>"";" & vbCrLf &
                vbTab & "                        quote += ""<em>Status:  </em>"" + $(this).find(""QuoteStatus"").text() + ""<br/>"";" & vbCrLf &
                vbTab & "                        quote += ""<em>Amount:  </em>$"" + quoteAmount + ""<br/>"";" & vbCrLf &
                vbTab & "                        quote += ""</p>"";" & vbCrLf &
                vbTab & "                        quote += ""<p class='ui-li-aside' style='text-align:left'>"";" & vbCrLf &
                vbTab & "                        quote += ""<strong><em><br/>Shipping To</em></strong><br/>"";" & vbCrLf &
                vbCrLf &
                vbTab & "                        var AssociateID = parseInt($(this).find(""AssociateID"").text(), 10);" & vbCrLf &
                vbTab & "                        if (AssociateID > 0) {" & vbCrLf &
                vbTab & "                            var ShipToAdress = $(this).find(""AssociateAddressLine1"").eq(0).text() + ""<br/>"";" & vbCrLf &
                vbTab & "                            if ($(this).find(""AssociateAddressLine2"").eq(0).text().length > 0) {" & vbCrLf &
                vbTab & "                                ShipToAdress += $(this).find(""AssociateAddressLine2"").eq(0).text() + ""<br/>"";" & vbCrLf &
                vbTab & "                            }" & vbCrLf &
                vbTab & "                            ShipToAdress += $(this).find(""AssociateCityStateZip"").eq(0).text() + ""<br/>"";" & vbCrLf &
                vbTab & "                            ShipToAdress += $(this).find(""AssociateCountry"").eq(0).text() + ""<br/>"";" & vbCrLf &
                vbCrLf &
                vbTab & "                            quote += $(this).find(""AssociateFullName"").text() + ""<br/>"";" & vbCrLf &
                vbTab & "                            quote += $(this).find(""AssociateJobTitle"").text() + ""<br/>"";" & vbCrLf &
                vbTab & "                            quote += $(this).find(""AssociateCompanyName"").text() + ""<br/>"";" & vbCrLf &
                vbTab & "                            quote += ShipToAdress;" & vbCrLf &
                vbCrLf &
                vbTab & "                        } else {" & vbCrLf &
                vbTab & "                            var ShipToAdress = $(this).find(""AddressLine1"").eq(0).text() + ""<br/>"";" & vbCrLf &
                vbTab & "                            if ($(this).find(""AddressLine2"").eq(0).text().length > 0) {" & vbCrLf &
                vbTab & "                                ShipToAdress += $(this).find(""AddressLine2"").eq(0).text() + ""<br/>"";" & vbCrLf &
                vbTab & "                            }" & vbCrLf &
                vbTab & "                            ShipToAdress += $(this).find(""CityStateZip"").eq(0).text() + ""<br/>"";" & vbCrLf &
                vbTab & "                            ShipToAdress += $(this).find(""Country"").eq(0).text() + ""<br/>"";" & vbCrLf &
                vbCrLf &
                vbTab & "                            quote += $(this).find(""FullName"").text() + ""<br/>"";" & vbCrLf &
                vbTab & "                            quote += $(this).find(""JobTitle"").text() + ""<br/>"";" & vbCrLf &
                vbTab & "                            quote += $(this).find(""CompanyName"").text() + ""<br/>"";" & vbCrLf &
                vbTab & "                            quote += ShipToAdress" & vbCrLf &
                vbTab & "                        }" & vbCrLf &
                vbCrLf &
                vbTab & "                        quote += ""</p></a></li>"";" & vbCrLf &
                vbTab & "                        $('#lstQuotesResults').append(quote);" & vbCrLf &
                vbTab & "                    });" & vbCrLf &
                vbCrLf &
                vbTab & "                    if ($('#lstQuotesResults').children().length < 1) {" & vbCrLf &
                vbTab & "                        $('#hResults').text(""Search Results: 0"");" & vbCrLf &
                vbTab & "                        $('#lstQuotesResults').append('<li>No Quotes</li>');" & vbCrLf &
                vbTab & "                    } else {" & vbCrLf &
                vbTab & "                        var count;" & vbCrLf &
                vbTab & "                        var maxRecords;" & vbCrLf &
                vbTab & "                        $(xml).find(""NewDataSet"").each(function () {" & vbCrLf &
                vbTab & "                            count = parseInt($(this).attr(""Count""));" & vbCrLf &
                vbTab & "                            maxRecords = parseInt($(this).attr(""MaxRecords""));" & vbCrLf &
                vbTab & "                        });" & vbCrLf &
                vbCrLf &
                vbTab & "                        if (count > maxRecords) {" & vbCrLf &
                vbTab & "                            $('#hResults').text(""Search Results: "" + maxRecords + "" of "" + count);" & vbCrLf &
                vbTab & "                        } else {" & vbCrLf &
                vbTab & "                            $('#hResults').text(""Search Results: "" + count);" & vbCrLf &
                vbTab & "                        }" & vbCrLf &
                vbTab & "                    }" & vbCrLf &
                vbCrLf &
                vbTab & "                    $('#lstQuotesResults').listview(""refresh"");" & vbCrLf &
                vbCrLf &
                vbTab & "                    var resultsOffset = $('#hResults').get(0).offsetTop;" & vbCrLf &
                vbTab & "                    $.mobile.silentScroll(resultsOffset);" & vbCrLf &
                vbTab & "                }" & vbCrLf &
                vbTab & "            });" & vbCrLf &
                vbTab & "        });" & vbCrLf &
                vbCrLf &
                vbTab & "        $(""#lstQuotesResults"").listview({" & vbCrLf &
                vbTab & "            autodividers: true," & vbCrLf &
                vbCrLf &
                vbTab & "            autodividersSelector: function (li) {" & vbCrLf &
                vbTab & "                if (li.attr(""DisplayName"")) {" & vbCrLf &
                vbTab & "                    var out = li.attr(""DisplayName"").replace(/_/g, "" "");" & vbCrLf &
                vbTab & "                    return out;" & vbCrLf &
                vbTab & "                }" & vbCrLf &
                vbTab & "            }" & vbCrLf &
                vbTab & "        }).listview(""refresh"");" & vbCrLf &
                vbCrLf &
                vbTab & "    });" & vbCrLf &
                vbTab & vbTab & vbTab & vbCrLf &
                vbTab & "</script>" & vbCrLf &
                vbCrLf &
                "</head>" & vbCrLf &
                "<body>" & vbCrLf &
                vbTab & "<div id=""pageQuoteSearch"" data-role=""page"" data-theme=""c"">" & vbCrLf &
                vbTab & vbTab & "<div data-role=""header"" data-position=""inline"" data-theme=""b"">" & vbCrLf &
                vbTab & vbTab & vbTab & "<a href=""mHome.aspx"" data-rel=""back"" data-icon=""back"" data-theme=""b"">Back</a>" & vbCrLf &
                vbTab & vbTab & vbTab & "<h1>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "Search Quotes" & vbCrLf &
                vbTab & vbTab & vbTab & "</h1>" & vbCrLf &
                vbTab & vbTab & vbTab & "<a id=""searchHomeLink"" data-icon=""home"" rel=""external"" data-theme=""b"">Home</a>" & vbCrLf &
                vbTab & vbTab & "</div>" & vbCrLf &
                vbTab & vbTab & "<!-- /header -->" & vbCrLf &
                vbCrLf &
                vbTab & vbTab & "<div data-role=""content"" data-theme=""c"">" & vbCrLf &
                vbTab & vbTab & vbTab & "<div id=""quoteSearchMessages"" style=""max-height:200px;overflow:auto"">" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<h4>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "</h4>" & vbCrLf &
                vbTab & vbTab & vbTab & "</div>" & vbCrLf &
                vbTab & vbTab & vbTab & "<div id=""ajaxLoaderSearch"" class=""ui-loader ui-body-a ui-corner-all"">" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<span class=""ui-icon ui-icon-loading spin""></span>" & vbCrLf &
                vbTab & vbTab & vbTab & "</div>" & vbCrLf &
                "                <label for=""txtContactID"">" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "Contact ID:</label>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<input id=""txtContactID"" type=""text"" data-clear-btn=""true"" name=""txtContactID"" value="""" /><br />" & vbCrLf &
                vbCrLf &
                "                <label for=""txtQuoteID"">" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "Quote ID:</label>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<input id=""txtQuoteID"" type=""text"" data-clear-btn=""true"" name=""txtQuoteID"" value="""" /><br />" & vbCrLf &
                vbCrLf &
                "                <label for=""afterDatePicker"" id=""lblAfterDatePicker"">" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "Quote Date After:</label>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<input id=""afterDatePicker"" name=""afterDatePicker"" type=""date"" data-role=""datebox"" data-options='{""mode"": ""calbox"", ""dateFormat"" : ""mm/dd/YYYY"", ""useClearButton"" : true}' /><br />" & vbCrLf &
                vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<label for=""beforeDatePicker"" id=""lblBeforeDatePicker"">" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "Quote Date Before:</label>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<input id=""beforeDatePicker"" name=""beforeDatePicker"" type=""date"" data-role=""datebox"" data-options='{""mode"": ""calbox"", ""dateFormat"" : ""mm/dd/YYYY"" , ""useClearButton"" : true}' /><br />" & vbCrLf &
                vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<label for=""txtSearchContactName"">" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "Contact Name:</label>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<input id=""txtSearchContactName"" type=""text"" data-clear-btn=""true"" name=""txtSearchContactName"" value="""" /><br />" & vbCrLf &
                vbCrLf &
                "                <label for=""txtSearchShipToName"">" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "Ship To Name:</label>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<input id=""txtSearchShipToName"" type=""text"" data-clear-btn=""true"" name=""txtSearchShipToName"" value="""" /><br />" & vbCrLf &
                vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<input id=""btnQuoteSearch"" type=""button"" value=""Search"" data-theme=""e"" />" & vbCrLf &
                vbTab & vbTab & vbTab & "<h3 id=""hResults""></h3>" & vbCrLf &
                vbTab & vbTab & vbTab & "<ul id=""lstQuotesResults"" data-role=""listview"" data-inset=""true"" data-autodividers=""true"" data-dividertheme=""b"">" & vbCrLf &
                vbTab & vbTab & vbTab & "</ul>" & vbCrLf &
                vbTab & vbTab & "</div>" & vbCrLf &
                vbTab & vbTab & "<!-- /content -->" & vbCrLf &
                vbTab & "</div>" & vbCrLf &
                vbTab & "<!-- /page -->" & vbCrLf &
                "</body>" & vbCrLf &
                "</html>" & vbCrLf)
            Dim traceData() As Object = New Object(4) {}
            traceData(0) = literal
            traceData(1) = Nothing
            traceData(2) = 112
            traceData(3) = 12560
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

        Private Sub __PageInspector_SetTraceData(ByVal parameters() As Object)
            If __PageInspector_SetTraceDataMethod IsNot Nothing Then
                __PageInspector_SetTraceDataMethod.Invoke(Nothing, parameters)
            End If
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControlTree(ByVal __ctrl As mobile_mquotesearch_aspx)
            Me.InitializeCulture()
            Dim literal As System.Web.UI.LiteralControl = Me.__BuildControl__control2()
            Dim parser As System.Web.UI.IParserAccessor = __ctrl
            parser.AddParsedSubObject(literal)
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
