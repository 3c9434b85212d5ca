Imports System.Web.UI
Imports System.Web.UI.HtmlControls

Namespace ASP

    <System.Runtime.CompilerServices.CompilerGlobalScope()> _
    Public Class findachurchhq_aspx
        Inherits Global.FindAChurchHQ

        Private Shared __initialized As Boolean
        Private Shared __fileDependencies As Object

        <System.Diagnostics.DebuggerNonUserCode()> _
        Public Sub New()
            Me.AppRelativeVirtualPath = "~/FindAChurchHQ.aspx"
            If Not __initialized Then
                Dim dependencies(1) As String
                dependencies(0) = "~/FindAChurchHQ.aspx"
                dependencies(1) = "~/FindAChurchHQ.aspx.vb"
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

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControl__control2() As LiteralControl
            Dim html As New System.Text.StringBuilder
            html.Append(vbCrLf)
            html.Append(vbCrLf)
            html.Append("<!DOCTYPE html>" & vbCrLf)
            html.Append("<html>" & vbCrLf)
            html.Append("<head>" & vbCrLf)
            html.Append("    <title>Find A Church</title>" & vbCrLf)
            html.Append("    <meta name=""viewport"" content=""width=device-width, initial-scale=1"" />" & vbCrLf)
            html.Append("    <link rel=""Stylesheet"" type=""text/css"" href=""StyleSheets/JQueryMobile/jquery.mobile-1.3.1.min.css"" />" & vbCrLf)
            html.Append("    <link rel=""stylesheet"" href=""Mobile/MobileValroRix.css"" type=""text/css"" />" & vbCrLf)
            html.Append(vbCrLf)
            html.Append("    <script type=""text/javascript"" src=""Scripts/Utility.js""></script>" & vbCrLf)
            html.Append("    <script type=""text/javascript"" src=""Scripts/JQuery/jquery-1.7.2.min.js""></script>" & vbCrLf)
            html.Append("    <script type=""text/javascript"" src=""Scripts/JQueryMobile/jquery.mobile-1.3.1.min.js""></script>" & vbCrLf)
            html.Append(vbCrLf)
            html.Append("    <script type=""text/javascript"">" & vbCrLf)
            html.Append(vbCrLf)
            html.Append("        var queryStringVars = [];" & vbCrLf)
            html.Append("        var messageDiv = """";" & vbCrLf)
            html.Append("        var previousSearch = false;" & vbCrLf)
            html.Append(vbCrLf)
            html.Append("        function getUrlVars() {" & vbCrLf)
            html.Append("            var href = window.location.href.replace(""#&ui-state=dialog"", """")" & vbCrLf)
            html.Append("            var hash;" & vbCrLf)
            html.Append("            var hashes = href.slice(window.location.href.indexOf('?') + 1).split('&');" & vbCrLf)
            html.Append("            for (var i = 0; i < hashes.length; i++) {" & vbCrLf)
            html.Append("                hash = hashes[i].split(""="");" & vbCrLf)
            html.Append("                queryStringVars.push(hash[0]);" & vbCrLf)
            html.Append("                queryStringVars[hash[0]] = hash[1];" & vbCrLf)
            html.Append("            }" & vbCrLf)
            html.Append("        }" & vbCrLf)
            html.Append(vbCrLf)
            html.Append("        function showErrorMessage(message) {" & vbCrLf)
            html.Append("            var div = $(messageDiv);" & vbCrLf)
            html.Append("            div.html("""");" & vbCrLf)
            html.Append("            div.removeClass(""info_message"");" & vbCrLf)
            html.Append("            div.addClass(""error_message"");" & vbCrLf)
            html.Append("            message = message.replace(/\\r\\n/g, ""<br/>"");" & vbCrLf)
            html.Append("            div.html(message);" & vbCrLf)
            html.Append("            $.mobile.silentScroll(0);" & vbCrLf)
            html.Append("        }" & vbCrLf)
            html.Append(vbCrLf)
            html.Append("        function showInfoMessage(message) {" & vbCrLf)
            html.Append("            $(messageDiv).html("""");" & vbCrLf)
            html.Append("            $(messageDiv).removeClass(""error_message"");" & vbCrLf)
            html.Append("            $(messageDiv).addClass(""info_message"");" & vbCrLf)
            html.Append("            message = message.replace(/\\r\\n/g, ""<br/>"");" & vbCrLf)
            html.Append("            $(messageDiv).html(message);" & vbCrLf)
            html.Append("            $.mobile.silentScroll(0);" & vbCrLf)
            html.Append("        }" & vbCrLf)
            html.Append(vbCrLf)
            html.Append("        function clearMessage() {" & vbCrLf)
            html.Append("            $(messageDiv).html("""");" & vbCrLf)
            html.Append("        }" & vbCrLf)
            html.Append(vbCrLf)
            html.Append("        function htmlEncode(value) {" & vbCrLf)
            html.Append("            return String(value).replace(/&/g, ""&amp;"").replace(/</g, ""&lt;"").replace(/>/g, ""&gt;"").replace(/""/g, ""&quot;"").replace(/'/g, ""&#39;"");" & vbCrLf)
            html.Append("        }" & vbCrLf)
            html.Append(vbCrLf)
            html.Append("    </script>" & vbCrLf)
            html.Append(vbCrLf)
            html.Append("    <script type=""text/javascript"">" & vbCrLf)
            html.Append(vbCrLf)
            html.Append("        $(document).ready(function () {" & vbCrLf)
            html.Append(vbCrLf)
            html.Append("            getUrlVars();" & vbCrLf)
            html.Append(vbCrLf)
            html.Append("            $(document).ajaxError(function (event, jqXHR, textStatus, errorThrown) {" & vbCrLf)
            html.Append("                var errorStr = jqXHR.responseText.slice(2, (jqXHR.responseText.lastIndexOf(""}"")));" & vbCrLf)
            html.Append("                if (errorStr.length > 0) {" & vbCrLf)
            html.Append("                    var hashes = errorStr.split('"",""');" & vbCrLf)
            html.Append("                    var key;" & vbCrLf)
            html.Append("                    var errorVars = [];" & vbCrLf)
            html.Append("                    for (var i = 0; i < hashes.length; i++) {" & vbCrLf)
            html.Append("                        hash = hashes[i].split("":"");" & vbCrLf)
            html.Append("                        if (hash.length >= 2) {" & vbCrLf)
            html.Append("                            key = hash[0].replace(/""/g, """");" & vbCrLf)
            html.Append("                            errorVars.push(key);" & vbCrLf)
            html.Append("                            errorVars[key] = hash.slice(1).join("":"").replace(/""/g, """");" & vbCrLf)
            html.Append("                        }" & vbCrLf)
            html.Append("                    }" & vbCrLf)
            html.Append("                    if (errorVars[""ExceptionType""] && errorVars[""ExceptionType""].length > 0) {" & vbCrLf)
            html.Append("                        showErrorMessage(errorVars[""Message""]);" & vbCrLf)
            html.Append("                    }" & vbCrLf)
            html.Append("                }" & vbCrLf)
            html.Append("            });" & vbCrLf)
            html.Append(vbCrLf)
            html.Append("            //show loading dialog" & vbCrLf)
            html.Append("            $(document).ajaxSend(function (r, s) {" & vbCrLf)
            html.Append("                $.mobile.silentScroll(0);" & vbCrLf)
            html.Append("                $(""#ajaxLoaderSearch"").show();" & vbCrLf)
            html.Append("            });" & vbCrLf)
            html.Append("            $(document).ajaxComplete(function (r, s) {" & vbCrLf)
            html.Append("                $(""#ajaxLoaderSearch"").fadeOut();" & vbCrLf)
            html.Append("            });" & vbCrLf)
            html.Append(vbCrLf)
            html.Append(vbCrLf)
            html.Append("            //page init setting" & vbCrLf)
            html.Append("            messageDiv = ""#ChurchesSearchMessages"";" & vbCrLf)
            html.Append("            clearMessage();" & vbCrLf)
            html.Append("            $(""#ajaxLoaderSearch"").hide();" & vbCrLf)
            html.Append(vbCrLf)
            html.Append("            //Reset any previous search values" & vbCrLf)
            html.Append("            if (localStorage['txtCity']) {" & vbCrLf)
            html.Append("                $('#txtCity').val(localStorage['txtCity']);" & vbCrLf)
            html.Append("                previousSearch = true;" & vbCrLf)
            html.Append("            }" & vbCrLf)
            html.Append("            if (localStorage['txtZipcode']) {" & vbCrLf)
            html.Append("                $('#txtZipcode').val(localStorage['txtZipcode']);" & vbCrLf)
            html.Append("                previousSearch = true;" & vbCrLf)
            html.Append("            }" & vbCrLf)
            html.Append(vbCrLf)
            html.Append(vbCrLf)
            html.Append("            //Load values for dropdowns" & vbCrLf)
            html.Append("            $.ajax({" & vbCrLf)
            html.Append("                type: ""POST""," & vbCrLf)
            html.Append("                url: ""FindAChurchHQ.aspx/GetFormData""," & vbCrLf)
            html.Append("                contentType: ""application/json; charset=utf-8""," & vbCrLf)
            html.Append("                dataType: ""xml""," & vbCrLf)
            html.Append("                success: function (xml) {" & vbCrLf)
            html.Append("                    //populate drop downs" & vbCrLf)
            html.Append("                    $('select#lstStates').children().remove();" & vbCrLf)
            html.Append("                    $('select#lstStates').append(""<option value='unselected'></option>"");" & vbCrLf)
            html.Append("                    $(xml).find(""Data"").each(function () {" & vbCrLf)
            html.Append("                        $('select#lstStates').append(""<option value='"" + rfc3986EncodeURIComponent($(this).find(""code"").text()) + ""'>"" + $(this).find(""description"").text() + ""</option>"");" & vbCrLf)
            html.Append("                    });" & vbCrLf)
            html.Append(vbCrLf)
            html.Append("                    if (localStorage['lstStates']) {" & vbCrLf)
            html.Append("                        $('#lstStates').val(localStorage['lstStates']).attr('selected', true).siblings('option').removeAttr('selected');" & vbCrLf)
            html.Append("                    }" & vbCrLf)
            html.Append(vbCrLf)
            html.Append("                    $('select#lstStates').selectmenu(""refresh"");" & vbCrLf)
            html.Append(vbCrLf)
            html.Append("                    if ($('#lstStates').val() != 'unselected') {" & vbCrLf)
            html.Append("                        previousSearch = true;" & vbCrLf)
            html.Append("                    }" & vbCrLf)
            html.Append(vbCrLf)
            html.Append("                    if (previousSearch == true) {" & vbCrLf)
            html.Append("                        $('#btnChurchSearch').click();" & vbCrLf)
            html.Append("                    }" & vbCrLf)
            html.Append("                }" & vbCrLf)
            html.Append("            });" & vbCrLf)
            html.Append(vbCrLf)
            html.Append("            //Add a listener for State select" & vbCrLf)
            html.Append("            $('#lstStates').live('change', function () {" & vbCrLf)
            html.Append("                if (localStorage['lstStates'] != $('#lstStates').val()) {" & vbCrLf)
            html.Append("                    localStorage['txtCity'] = """";" & vbCrLf)
            html.Append("                    $('#txtCity').val(localStorage['txtCity']);" & vbCrLf)
            html.Append("                    localStorage['txtZipcode'] = """";" & vbCrLf)
            html.Append("                    $('#txtZipcode').val(localStorage['txtZipcode']);" & vbCrLf)
            html.Append("                }" & vbCrLf)
            html.Append("            });" & vbCrLf)
            html.Append(vbCrLf)
            html.Append("            //Add a click listener on the Contact Search button" & vbCrLf)
            html.Append("            $('#btnChurchSearch').click(function () {" & vbCrLf)
            html.Append("                clearMessage();" & vbCrLf)
            html.Append("                $('#hResults').text("""");" & vbCrLf)
            html.Append("                $('#lstChurchesResults').children().remove('li');" & vbCrLf)
            html.Append(vbCrLf)
            html.Append("                //save search params" & vbCrLf)
            html.Append("                try {" & vbCrLf)
            html.Append("                    localStorage['lstStates'] = $('#lstStates').val();" & vbCrLf)
            html.Append("                    localStorage['txtCity'] = $('#txtCity').val();" & vbCrLf)
            html.Append("                    localStorage['txtZipcode'] = $('#txtZipcode').val();" & vbCrLf)
            html.Append("                }" & vbCrLf)
            html.Append("                catch (err) { }" & vbCrLf)
            html.Append(vbCrLf)
            html.Append(vbCrLf)
            html.Append("                $.ajax({" & vbCrLf)
            html.Append("                    type: ""POST""," & vbCrLf)
            html.Append("                    url: ""FindAChurchHQ.aspx/GetChurchSearchResults""," & vbCrLf)
            html.Append("                    data: ""{city : '"" + rfc3986EncodeURIComponent($('#txtCity').val()) +" & vbCrLf)
            html.Append("                        ""', state : '"" + $('#lstStates').val() +" & vbCrLf)
            html.Append(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & """', zipcode : '"" + rfc3986EncodeURIComponent($('#txtZipcode').val()) + ""'}""," & vbCrLf)
            html.Append("                    contentType: ""application/json; charset=utf-8""," & vbCrLf)
            html.Append("                    dataType: ""xml""," & vbCrLf)
            html.Append("                    success: function (xml) {" & vbCrLf)
            html.Append("                        $('#lstChurchesResults').children().remove('li');" & vbCrLf)
            html.Append("                        $('#lstChurchesResults').append(""<li data-role='list-divider'>Churches</li>"")" & vbCrLf)
            html.Append(vbCrLf)
            html.Append("                        $(xml).find(""Contact"").each(function () {" & vbCrLf)
            html.Append(vbCrLf)
            html.Append("                            var contact = ""<li>"";" & vbCrLf)
            html.Append("                            contact += ""<a href=\""ChurchDetails.aspx?contactID="" + htmlEncode($(this).find(""ContactID"").text()) + ""\"" rel=\""external\"">"" + htmlEncode($(this).find(""CompanyName"").text());" & vbCrLf)
            html.Append("                            contact += ""<p><br/>"";" & vbCrLf)
            html.Append("                            contact += ""<span style='float:right;'><b>Click to see Map</b></span>""" & vbCrLf)
            html.Append("                            contact += htmlEncode($(this).find(""AddressLine1"").eq(0).text()) + ""<br/>"";" & vbCrLf)
            html.Append("                            if ($(this).find(""AddressLine2"").eq(0).text().length > 0) {" & vbCrLf)
            html.Append("                                contact += htmlEncode($(this).find(""AddressLine2"").eq(0).text()) + ""<br/>"";" & vbCrLf)
            html.Append("                            }" & vbCrLf)
            html.Append("                            contact += htmlEncode($(this).find(""CityStateZip"").eq(0).text()) + ""<br/>"";" & vbCrLf)
            html.Append("                            contact += htmlEncode($(this).find(""Country"").eq(0).text());" & vbCrLf)
            html.Append("                            contact += ""</p></a>"";" & vbCrLf)
            html.Append(vbCrLf)
            html.Append(vbCrLf)
            html.Append(vbCrLf)
            html.Append("                            if ($(this).find(""PhoneWork"").eq(0).text().length > 0) {" & vbCrLf)
            html.Append("                                contact += ""<p style='padding-left:15px'><a href=\""tel:"" + htmlEncode($(this).find(""PhoneWork"").text()) + ""\"">Phone: "" + htmlEncode($(this).find(""PhoneWork"").text()) + ""</a></p><br/>"";" & vbCrLf)
            html.Append("                            }" & vbCrLf)
            html.Append(vbCrLf)
            html.Append("                            if ($(this).find(""Email"").eq(0).text().length > 0) {" & vbCrLf)
            html.Append("                                contact += ""<p style='padding-left:15px'><a href=\""mailto:"" + htmlEncode($(this).find(""Email"").text()) + ""\"">Email: "" + htmlEncode($(this).find(""Email"").text()) + ""</a></p><br/>"";" & vbCrLf)
            html.Append("                            }" & vbCrLf)
            html.Append(vbCrLf)
            html.Append(vbCrLf)
            html.Append("                            if ($(this).find(""Website"").eq(0).text().length > 0) {" & vbCrLf)
            html.Append("                                var website = $(this).find(""Website"").text();" & vbCrLf)
            html.Append("                                var scheme = (website.indexOf(""https://"") == 0) ? ""https://"" : ""http://"";" & vbCrLf)
            html.Append("                                website = website.replace(scheme, """");" & vbCrLf)
            html.Append("                                contact += ""<p style='padding-left:15px'><a href=\"""" + scheme + htmlEncode(website) + ""\"" target='_blank'> "" + htmlEncode(website) + ""</a></p><br/>"";" & vbCrLf)
            html.Append("                            }" & vbCrLf)
            html.Append(vbCrLf)
            html.Append("                            contact += ""</li>"";" & vbCrLf)
            html.Append("                            $('#lstChurchesResults').append(contact);" & vbCrLf)
            html.Append("                        });" & vbCrLf)
            html.Append(vbCrLf)
            html.Append("                        if ($('#lstChurchesResults').children().length < 2) {" & vbCrLf)
            html.Append("                            $('#hResults').text(""Search Results: 0"");" & vbCrLf)
            html.Append("                            $('#lstChurchesResults').append('<li>No Churches</li>');" & vbCrLf)
            html.Append("                        } else {" & vbCrLf)
            html.Append("                            var count;" & vbCrLf)
            html.Append("                            var maxRecords;" & vbCrLf)
            html.Append("                            $(xml).find(""NewDataSet"").each(function () {" & vbCrLf)
            html.Append("                                count = parseInt($(this).attr(""Count""));" & vbCrLf)
            html.Append("                                maxRecords = parseInt($(this).attr(""MaxRecords""));" & vbCrLf)
            html.Append("                            });" & vbCrLf)
            html.Append(vbCrLf)
            html.Append("                            if (count > maxRecords) {" & vbCrLf)
            html.Append("                                $('#hResults').text(""Search Results: "" + maxRecords + "" of "" + count);" & vbCrLf)
            html.Append("                            } else {" & vbCrLf)
            html.Append("                                $('#hResults').text(""Search Results: "" + count);" & vbCrLf)
            html.Append("                            }" & vbCrLf)
            html.Append("                        }" & vbCrLf)
            html.Append(vbCrLf)
            html.Append("                        $('#lstChurchesResults').listview(""refresh"");" & vbCrLf)
            html.Append(vbCrLf)
            html.Append("                        var resultsOffset = $('#hResults').get(0).offsetTop;" & vbCrLf)
            html.Append("                        $.mobile.silentScroll(resultsOffset);" & vbCrLf)
            html.Append("                    }" & vbCrLf)
            html.Append("                });" & vbCrLf)
            html.Append("            });" & vbCrLf)
            html.Append(vbCrLf)
            html.Append("        });" & vbCrLf)
            html.Append(vbTab & vbTab & vbTab & vbCrLf)
            html.Append("    </script>" & vbCrLf)
            html.Append(vbCrLf)
            html.Append("</head>" & vbCrLf)
            html.Append("<body>" & vbCrLf)
            html.Append("    <div id=""pageChurchesSearch"" data-role=""page"" data-theme=""c"">" & vbCrLf)
            html.Append("        ")
            Dim literal As New LiteralControl(html.ToString)
            Return literal
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControl__control3() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "            ")
            Return literal
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControl__control4() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                Back")
            Return literal
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlbackbuttonLink() As HtmlAnchor
            Dim anchor As New HtmlAnchor
            backbuttonLink = anchor
            anchor.ID = "backbuttonLink"
            DirectCast(anchor, IAttributeAccessor).SetAttribute("data-rel", "back")
            DirectCast(anchor, IAttributeAccessor).SetAttribute("data-icon", "back")
            DirectCast(anchor, IAttributeAccessor).SetAttribute("rel", "external")
            DirectCast(anchor, IAttributeAccessor).SetAttribute("data-theme", "b")
            Dim backText As LiteralControl = __BuildControl__control4()
            Dim parser As IParserAccessor = anchor
            parser.AddParsedSubObject(backText)
            Return anchor
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControl__control5() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "            <h1>" & vbCrLf & "                Find A Church" & vbCrLf & "            </h1>" & vbCrLf & "        ")
            Return literal
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControldivHeader() As HtmlGenericControl
            Dim headerDiv As New HtmlGenericControl("div")
            divHeader = headerDiv
            headerDiv.ID = "divHeader"
            DirectCast(headerDiv, IAttributeAccessor).SetAttribute("data-role", "header")
            DirectCast(headerDiv, IAttributeAccessor).SetAttribute("data-position", "inline")
            DirectCast(headerDiv, IAttributeAccessor).SetAttribute("data-theme", "b")
            Dim leadingText As LiteralControl = __BuildControl__control3()
            Dim anchor As HtmlAnchor
            Dim titleText As LiteralControl
            Dim parser As IParserAccessor = headerDiv
            parser.AddParsedSubObject(leadingText)
            anchor = __BuildControlbackbuttonLink()
            parser.AddParsedSubObject(anchor)
            titleText = __BuildControl__control5()
            parser.AddParsedSubObject(titleText)
            Return headerDiv
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControl__control6() As LiteralControl
            Dim html As New System.Text.StringBuilder
            html.Append(vbCrLf)
            html.Append("       " & vbCrLf)
            html.Append("        <!-- /header -->" & vbCrLf)
            html.Append("        <div data-role=""content"" data-theme=""c"">" & vbCrLf)
            html.Append("            <div id=""ChurchesSearchMessages"" style=""max-height:200px;overflow:auto"">" & vbCrLf)
            html.Append("                <h4>" & vbCrLf)
            html.Append("                </h4>" & vbCrLf)
            html.Append("            </div>" & vbCrLf)
            html.Append("            <div id=""ajaxLoaderSearch"" class=""ui-loader ui-body-a ui-corner-all"">" & vbCrLf)
            html.Append("                <span class=""ui-icon ui-icon-loading spin""></span>" & vbCrLf)
            html.Append("            </div>" & vbCrLf)
            html.Append("            <h2>Find A Church</h2>" & vbCrLf)
            html.Append("            <label>Enter in a state, city and/or zip code and click the Search button to find a church.</label>" & vbCrLf)
            html.Append("            <br />" & vbCrLf)
            html.Append("            <br />" & vbCrLf)
            html.Append("            <label id=""lblStates"" for=""lstStates"" class=""select"">" & vbCrLf)
            html.Append(vbTab & vbTab & vbTab & vbTab & "State:</label>" & vbCrLf)
            html.Append(vbTab & vbTab & vbTab & "<select id=""lstStates"" name=""lstStates"">" & vbCrLf)
            html.Append("                <option></option>" & vbCrLf)
            html.Append(vbTab & vbTab & vbTab & "</select>" & vbCrLf)
            html.Append("            <br />" & vbCrLf)
            html.Append("            <label for=""txtCity"">" & vbCrLf)
            html.Append(vbTab & vbTab & vbTab & vbTab & "City (optional):</label>" & vbCrLf)
            html.Append(vbTab & vbTab & vbTab & "<input id=""txtCity"" type=""text"" data-clear-btn=""true"" name=""txtCity"" value="""" />" & vbCrLf)
            html.Append("            <br />" & vbCrLf)
            html.Append("            <label for=""txtZipcode"">" & vbCrLf)
            html.Append("                Zip Code (optional):</label>" & vbCrLf)
            html.Append("            <input id=""txtZipcode"" type=""text"" data-clear-btn=""true"" name=""txtZipcode"" value="""" />" & vbCrLf)
            html.Append("          " & vbCrLf)
            html.Append("            <br />" & vbCrLf)
            html.Append("            <input id=""btnChurchSearch"" type=""button"" value=""Search"" data-theme=""e"" />" & vbCrLf)
            html.Append("            <br />" & vbCrLf)
            html.Append("            <h3 id=""hResults"">" & vbCrLf)
            html.Append("            </h3>" & vbCrLf)
            html.Append("            <ul id=""lstChurchesResults"" data-role=""listview"" data-inset=""true"" data-dividertheme=""b"">" & vbCrLf)
            html.Append("            </ul>" & vbCrLf)
            html.Append("        </div>" & vbCrLf)
            html.Append("        <!-- /content -->" & vbCrLf)
            html.Append("    </div>" & vbCrLf)
            html.Append("    <!-- /page -->" & vbCrLf)
            html.Append("</body>" & vbCrLf)
            html.Append("</html>" & vbCrLf)
            html.Append(vbCrLf)
            Dim literal As New LiteralControl(html.ToString)
            Return literal
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub __BuildControlTree(ByVal __ctrl As findachurchhq_aspx)
            InitializeCulture()
            Dim headText As LiteralControl = __BuildControl__control2()
            Dim headerDiv As HtmlGenericControl
            Dim bodyText As LiteralControl
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(headText)
            headerDiv = __BuildControldivHeader()
            parser.AddParsedSubObject(headerDiv)
            bodyText = __BuildControl__control6()
            parser.AddParsedSubObject(bodyText)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()> _
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            Me.__BuildControlTree(Me)
            Me.AddWrappedFileDependencies(__fileDependencies)
            Me.Request.ValidateInput()
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()> _
        Public Overrides Function GetTypeHashCode() As Integer
            Return -790340832
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
