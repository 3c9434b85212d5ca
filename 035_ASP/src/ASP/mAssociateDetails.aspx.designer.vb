Namespace ASP

    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class mobile_massociatedetails_aspx
        Inherits Global.Mobile_mAssociateDetails
        Implements System.Web.SessionState.IRequiresSessionState

        Private Shared __initialized As Boolean

        Private Shared __stringResource As Object

        Private Shared __fileDependencies As Object

        Private Shared __PageInspector_SetTraceDataMethod As System.Reflection.MethodInfo = __PageInspector_LoadHelper("SetTraceData")

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Sub New()
            MyBase.New()
            Me.AppRelativeVirtualPath = "~/Mobile/mAssociateDetails.aspx"
            If Not __initialized Then
                ' Mono finds no string resource in the DLL: '__stringResource = Me.ReadStringResource()
                Dim dependencies(1) As String
                dependencies(0) = "~/Mobile/mAssociateDetails.aspx"
                dependencies(1) = "~/Mobile/mAssociateDetails.aspx.vb"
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
            Dim markup As String =
                vbCrLf &
                vbCrLf &
                "<!DOCTYPE html>" & vbCrLf &
                "<html>" & vbCrLf &
                "<head>" & vbCrLf &
                vbTab & "<title>Associate Details</title>" & vbCrLf &
                vbTab & "<meta name=""viewport"" content=""width=device-width, initial-scale=1"" />" & vbCrLf &
                vbTab & "<link rel=""Stylesheet"" type=""text/css"" href=""../StyleSheets/JQueryMobile/jquery.mobile-1.3.1.min.css"" />" & vbCrLf &
                "    <link rel=""stylesheet"" href=""MobileValroRix.css"" type=""text/css"" />" & vbCrLf &
                vbCrLf &
                "    <script type=""text/javascript"" src=""../Scripts/Utility.js""></script>" & vbCrLf &
                "    <script type=""text/javascript"" src=""../Scripts/JQuery/jquery-1.7.2.min.js""></script>" & vbCrLf &
                "    <script type=""text/javascript"" src=""../Scripts/JQueryMobile/jquery.mobile-1.3.1.min.js""></script>" & vbCrLf &
                vbCrLf &
                vbTab & "<script type=""text/javascript"">" & vbCrLf &
                vbCrLf &
                vbTab & "    var queryStringVars = [];" & vbCrLf &
                vbTab & "    var validationErrors = false;" & vbCrLf &
                vbTab & "    var messageDiv = """";" & vbCrLf &
                vbTab & "    var homeURL = null;" & vbCrLf &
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
                vbTab & "    function validateFields(pageDiv) {" & vbCrLf &
                vbTab & "        validationErrors = false;" & vbCrLf &
                vbCrLf &
                vbCrLf &
                vbTab & "        var div = $(pageDiv);" & vbCrLf &
                vbTab & "        //var inputMapVar = div.find(""input"");" & vbCrLf &
                vbTab & "        var inputMapVar = $('input[name*=""_r""]');" & vbCrLf &
                vbTab & "        //Reset validation highlighted elements" & vbCrLf &
                vbTab & "        inputMapVar.each(function (index) {" & vbCrLf &
                vbTab & "            $('label[for=""' + this.id + '""]').removeClass(""missing"");" & vbCrLf &
                vbTab & "        });" & vbCrLf &
                vbTab & "        //Perform Validataion" & vbCrLf &
                vbTab & "        inputMapVar.each(function (index) {" & vbCrLf &
                vbTab & "            if ($(this).val() == null || $(this).val() == """") {" & vbCrLf &
                vbTab & "                $('label[for=""' + this.id + '""]').addClass(""missing"");" & vbCrLf &
                vbTab & "                validationErrors = true;" & vbCrLf &
                vbTab & "            }" & vbCrLf &
                vbTab & "        });" & vbCrLf &
                vbCrLf &
                vbTab & "        var selectAssociateType = $('select[name*=""r_lstAssociateType""]');" & vbCrLf &
                vbTab & "        var selectAssociateTypeLabel = $('label[id*=""r_lblAssociateType""]');" & vbCrLf &
                vbTab & "        //Reset validation highlighted elements" & vbCrLf &
                vbTab & "        selectAssociateTypeLabel.removeClass(""missing"");" & vbCrLf &
                vbTab & "        //Perform Validataion" & vbCrLf &
                vbTab & "        if (selectAssociateType.val() == ""unselected"") {" & vbCrLf &
                vbTab & "            selectAssociateTypeLabel.addClass(""missing"");" & vbCrLf &
                vbTab & "            validationErrors = true;" & vbCrLf &
                vbTab & "        }" & vbCrLf &
                vbCrLf &
                vbTab & "        //alert to error" & vbCrLf &
                vbTab & "        if (validationErrors) {" & vbCrLf &
                vbTab & "            showErrorMessage(""Please fill in all required fields before submitting."");" & vbCrLf &
                vbTab & "        }" & vbCrLf &
                vbTab & "        else {" & vbCrLf &
                vbTab & "            clearMessage();" & vbCrLf &
                vbTab & "        }" & vbCrLf &
                vbCrLf &
                vbTab & "    }" & vbCrLf &
                vbCrLf &
                vbTab & "    function showErrorMessage(message) {" & vbCrLf &
                vbTab & "        if (message.indexOf(',""StackTrace""') > 0) {" & vbCrLf &
                vbTab & "            message = message.substring(0, message.indexOf(',""StackTrace""'));" & vbCrLf &
                vbTab & "        }" & vbCrLf &
                vbCrLf &
                vbTab & "        var div = $(messageDiv);" & vbCrLf &
                vbTab & "        div.html("""");" & vbCrLf &
                vbTab & "        div.removeClass(""info_message_footer"");" & vbCrLf &
                vbTab & "        div.addClass(""error_message"");" & vbCrLf &
                vbTab & "        message = htmlEncode(message);" & vbCrLf &
                vbTab & "        message = message.replace(/\\r\\n/g, ""<br/>"");" & vbTab & vbTab & vbCrLf &
                "            message = message.replace(/\\n/g, ""<br/>"");" & vbCrLf &
                vbTab & "        message = message.replace(/""/g, "" "");" & vbCrLf &
                vbTab & "        div.html(message);" & vbCrLf &
                vbTab & "        //$.mobile.silentScroll(0);" & vbCrLf &
                vbTab & "    }" & vbCrLf &
                vbCrLf &
                vbTab & "    function showInfoMessage(message) {" & vbCrLf &
                vbTab & "        $(messageDiv).html("""");" & vbCrLf &
                vbTab & "        $(messageDiv).removeClass(""error_message"");" & vbCrLf &
                vbTab & "        $(messageDiv).addClass(""info_message_footer"");" & vbCrLf &
                vbTab & "        message = htmlEncode(message);" & vbCrLf &
                vbTab & "        message = message.replace(/\\r\\n/g, ""<br/>"");" & vbCrLf &
                vbTab & "        $(messageDiv).html(message);" & vbCrLf &
                vbTab & "        //$.mobile.silentScroll(0);" & vbCrLf &
                vbTab & "    }" & vbCrLf &
                vbCrLf &
                vbTab & "    function clearMessage() {" & vbCrLf &
                vbTab & "        $(messageDiv).html("""");" & vbCrLf &
                vbTab & "    }" & vbCrLf &
                vbCrLf &
                vbTab & "    function htmlEncode(value) {" & vbCrLf &
                vbTab & "        return $(""<div/>"").text(value).html();" & vbCrLf &
                vbTab & "    }" & vbCrLf &
                vbTab & "</script>" & vbCrLf &
                vbCrLf
            markup &=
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
                vbTab & "                    hash = hashes[i].split("":"");" & vbCrLf &
                vbTab & "                    if (hash.length >= 2) {" & vbCrLf &
                vbTab & "                        key = hash[0].replace(/""/g, """");" & vbCrLf &
                vbTab & "                        errorVars.push(key);" & vbCrLf &
                vbTab & "                        errorVars[key] = hash.slice(1).join("":"").replace(/""/g, """");" & vbCrLf &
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
                vbTab & "        $(document).ajaxSend(function (r, s) {" & vbCrLf &
                vbTab & "            $.mobile.silentScroll(0);" & vbCrLf &
                vbTab & "            $(""#ajaxLoaderDetail"").show();" & vbCrLf &
                vbTab & "        });" & vbCrLf &
                vbTab & "        $(document).ajaxComplete(function (r, s) {" & vbCrLf &
                vbTab & "            $(""#ajaxLoaderDetail"").fadeOut();" & vbCrLf &
                vbTab & "        });" & vbCrLf &
                vbCrLf &
                vbCrLf &
                vbTab & "        //Load values for Associate " & vbCrLf &
                vbTab & "        $.ajax({" & vbCrLf &
                vbTab & "            type: ""POST""," & vbCrLf &
                vbTab & "            url: ""mAssociateDetails.aspx/GetAssociateDetails""," & vbCrLf &
                vbTab & "            data: ""{userString:'"" + queryStringVars[""UserString""] +" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & """', associateID : '"" + queryStringVars[""AssociateID""] + ""'}""," & vbCrLf &
                vbTab & "            contentType: ""application/json; charset=utf-8""," & vbCrLf &
                vbTab & "            dataType: ""xml""," & vbCrLf &
                vbTab & "            success: function (xml) {" & vbCrLf &
                vbTab & "                //populate drop downs" & vbCrLf &
                vbTab & "                $('select#lstAssociateTypeDetail').children().remove();" & vbCrLf &
                vbTab & "                $('select#lstAssociateTypeDetail').append(""<option value='unselected'></option>"");" & vbCrLf &
                vbTab & "                $(xml).find(""Associate1"").each(function () {" & vbCrLf &
                vbTab & "                    $('select#lstAssociateTypeDetail').append($(""<option/>"").val($(this).find(""Code"").text()).text($(this).find(""Description"").text()));" & vbCrLf &
                vbTab & "                });" & vbCrLf &
                vbTab & "                $('select#lstAssociateTypeDetail').val($(xml).find(""AssociateType"").eq(0).text());" & vbCrLf &
                vbTab & "                $('select#lstAssociateTypeDetail').selectmenu(""refresh"");" & vbCrLf &
                vbCrLf &
                vbTab & "                //Set Values " & vbCrLf &
                vbTab & "                $('#txtContactID').val($(xml).find(""ContactID"").eq(0).text());" & vbCrLf &
                vbTab & "                $('#txtAssociateID').val($(xml).find(""AssociateID"").eq(0).text());" & vbCrLf &
                vbTab & "                $('#txtFirstName').val($(xml).find(""FirstName"").eq(0).text());" & vbCrLf &
                vbTab & "                $('#txtLastName').val($(xml).find(""LastName"").eq(0).text());" & vbCrLf &
                vbTab & "                $('#txtCompanyName').val($(xml).find(""CompanyName"").eq(0).text());" & vbCrLf &
                vbTab & "                $('#txtTitle').val($(xml).find(""JobTitle"").eq(0).text());" & vbCrLf &
                vbTab & "                $('#txtAddressLine1').val($(xml).find(""AddressLine1"").eq(0).text());" & vbCrLf &
                vbTab & "                $('#txtAddressLine2').val($(xml).find(""AddressLine2"").eq(0).text());" & vbCrLf &
                vbTab & "                $('#txtCity').val($(xml).find(""City"").eq(0).text());" & vbCrLf &
                vbTab & "                $('#txtState').val($(xml).find(""State"").eq(0).text());" & vbCrLf &
                vbTab & "                $('#txtZip').val($(xml).find(""ZipCode"").eq(0).text());" & vbCrLf &
                vbTab & "                $('#txtWorkPhone').val($(xml).find(""PhoneWork"").eq(0).text());" & vbCrLf &
                vbTab & "                $('#txtWorkPhoneExt').val($(xml).find(""PhoneWorkExt"").eq(0).text());" & vbCrLf &
                vbTab & "                $('#txtMobilePhone').val($(xml).find(""PhoneMobile"").eq(0).text());" & vbCrLf &
                vbTab & "                $('#txtMobilePhoneExt').val($(xml).find(""PhoneMobileExt"").eq(0).text());" & vbCrLf &
                vbTab & "                $('#txtFaxPhone').val($(xml).find(""PhoneFax"").eq(0).text());" & vbCrLf &
                vbTab & "                $('#txtFaxPhoneExt').val($(xml).find(""PhoneFaxExt"").eq(0).text());" & vbCrLf &
                vbTab & "                $('#txtHomePhone').val($(xml).find(""PhoneHome"").eq(0).text());" & vbCrLf &
                vbTab & "                $('#txtHomePhoneExt').val($(xml).find(""PhoneHomeExt"").eq(0).text());" & vbCrLf &
                vbTab & "                $('#txtEmail').val($(xml).find(""Email"").eq(0).text());" & vbCrLf &
                vbTab & "                $('#txtEmail2').val($(xml).find(""Email2"").eq(0).text());" & vbCrLf &
                vbTab & "                $('#txtRemarks').val($(xml).find(""Remarks"").eq(0).text());" & vbCrLf &
                vbCrLf &
                "//" & vbTab & "                $('#listAssociateActivities').children().remove('li');" & vbCrLf &
                vbCrLf &
                "//" & vbTab & "                $(xml).find(""Associate"").each(function () {" & vbCrLf &
                "//" & vbTab & "                    if ($(this).find(""ActivityID"").text().length != 0) {" & vbCrLf &
                "//" & vbTab & "                        var endDate = """"" & vbCrLf &
                "//" & vbTab & "                        if ($(this).find(""StartDate"").text() != $(this).find(""EndDate"").text()) {" & vbCrLf &
                "//" & vbTab & "                            endDate = "" - "" + $(this).find(""EndDate"").text();" & vbCrLf &
                "//" & vbTab & "                        }" & vbCrLf &
                "//" & vbTab & "                        $('#listAssociateActivities').append(""<li><a href=\""mActivity.aspx?UserString="" + queryStringVars[""UserString""] + ""&activityID="" + $(this).find(""ActivityID"").text() + ""\"" rel=\""external\"">"" + $(this).find(""ActivityType"").text() + ""<p><br/>"" + $(this).find(""Description"").text() + ""<br/>Assigned To: "" + $(this).find(""AssignedTo"").text() + ""</p><p class='ui-li-aside'><strong>"" + $(this).find(""StartDate"").text() + endDate + ""<br/>"" + $(this).find(""StartTime"").text() + "" - "" + $(this).find(""StartTime"").text() + ""</strong></p></a></li>"");" & vbCrLf &
                "//" & vbTab & "                    }" & vbCrLf &
                "//" & vbTab & "                });" & vbCrLf &
                "//" & vbTab & "                $('#listAssociateActivities').listview(""refresh"");" & vbCrLf &
                vbCrLf &
                vbTab & "            }" & vbCrLf &
                vbTab & "        });" & vbCrLf &
                vbCrLf &
                vbCrLf &
                vbTab & "        //page init setting" & vbCrLf &
                vbTab & "        homeURL = ""mHome.aspx?UserString="" + queryStringVars[""UserString""];" & vbCrLf &
                vbTab & "        messageDiv = ""#AssociateDetailMessages"";" & vbCrLf &
                vbTab & "        clearMessage();" & vbCrLf &
                vbTab & "        if (queryStringVars[""New""]) {" & vbCrLf &
                vbTab & "            showInfoMessage(""Associate Added"");" & vbCrLf &
                vbTab & "        }" & vbCrLf &
                vbTab & "        $('#detailsHomeLink').attr(""href"", homeURL);" & vbCrLf &
                vbTab & "        $(""#ajaxLoaderDetail"").hide();" & vbCrLf &
                vbCrLf &
                vbCrLf
            markup &=
                vbTab & "        //Add a click listener on the Associate Update button" & vbCrLf &
                vbTab & "        $('#btnSaveAssociate').click(function () {" & vbCrLf &
                vbCrLf &
                vbTab & "            validateFields(""#pageAssociateDetails"");" & vbCrLf &
                vbCrLf &
                vbTab & "            if (validationErrors == false) {" & vbCrLf &
                vbCrLf &
                vbTab & "                $.ajax({" & vbCrLf &
                vbTab & "                    type: ""POST""," & vbCrLf &
                vbTab & "                    url: ""mAssociateDetails.aspx/UpdateAssociate""," & vbCrLf &
                vbTab & "                    data: ""{userString : '"" + queryStringVars[""UserString""] +" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & """', associateID : '"" + rfc3986EncodeURIComponent($('#txtAssociateID').val()) +" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & """', firstName : '"" + rfc3986EncodeURIComponent($('#txtFirstName').val()) +" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & """', lastName : '"" + rfc3986EncodeURIComponent($('#txtLastName').val()) +" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & """', companyName : '"" + rfc3986EncodeURIComponent($('#txtCompanyName').val()) +" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & """', title : '"" + rfc3986EncodeURIComponent($('#txtTitle').val()) +" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & """', addressLine1: '"" + rfc3986EncodeURIComponent($('#txtAddressLine1').val()) +" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & """', addressLine2: '"" + rfc3986EncodeURIComponent($('#txtAddressLine2').val()) +" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & """', city: '"" + rfc3986EncodeURIComponent($('#txtCity').val()) +" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & """', state: '"" + rfc3986EncodeURIComponent($('#txtState').val()) +" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & """', zip: '"" + rfc3986EncodeURIComponent($('#txtZip').val()) +" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & """', workPhone: '"" + rfc3986EncodeURIComponent($('#txtWorkPhone').val()) +" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & """', workPhoneExt: '"" + rfc3986EncodeURIComponent($('#txtWorkPhoneExt').val()) +" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & """', mobilePhone: '"" + rfc3986EncodeURIComponent($('#txtMobilePhone').val()) +" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & """', mobilePhoneExt: '"" + rfc3986EncodeURIComponent($('#txtMobilePhoneExt').val()) +" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & """', faxPhone: '"" + rfc3986EncodeURIComponent($('#txtFaxPhone').val()) +" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & """', faxPhoneExt: '"" + rfc3986EncodeURIComponent($('#txtFaxPhoneExt').val()) +" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & """', homePhone: '"" + rfc3986EncodeURIComponent($('#txtHomePhone').val()) +" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & """', homePhoneExt: '"" + rfc3986EncodeURIComponent($('#txtHomePhoneExt').val()) +" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & """', email : '"" + rfc3986EncodeURIComponent($('#txtEmail').val()) +" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & """', email2 : '"" + rfc3986EncodeURIComponent($('#txtEmail2').val()) +" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & """', remarks: '"" + rfc3986EncodeURIComponent($('#txtRemarks').val()) +" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & """', associateType: '"" + $('#lstAssociateTypeDetail').val() + ""'}""," & vbCrLf &
                vbTab & "                    contentType: ""application/json; charset=utf-8""," & vbCrLf &
                vbTab & "                    dataType: ""json""," & vbCrLf &
                vbTab & "                    success: function (data) {" & vbCrLf &
                vbTab & "                        showInfoMessage(data.d);" & vbCrLf &
                vbTab & "                    }" & vbCrLf &
                vbTab & "                });" & vbCrLf &
                vbTab & "            }" & vbCrLf &
                vbTab & "        });" & vbCrLf &
                vbCrLf &
                vbTab & "        $('#btnConfirmSave').click(function () {" & vbCrLf &
                vbTab & "            $('#btnSaveAssociate').click();" & vbCrLf &
                vbTab & "            $('#dlgConfirmCancel').dialog(""close"");" & vbCrLf &
                vbTab & "            $(""#ajaxLoaderDetail"").hide();" & vbCrLf &
                vbTab & "        });" & vbCrLf &
                vbCrLf &
                vbTab & "        //Add a click listener on the Cancel button" & vbCrLf &
                vbTab & "        $('#btnCancel').click(function () {" & vbCrLf &
                vbTab & "            $.mobile.changePage($(""#dlgConfirmCancel""), { transition: 'pop', role: 'dialog' });" & vbCrLf &
                vbTab & "            $(""#ajaxLoaderDetail"").hide();" & vbCrLf &
                vbTab & "        });" & vbCrLf &
                vbCrLf &
                vbTab & "        $('#btnConfirmCancel').click(function () {" & vbCrLf &
                vbTab & "            window.location.replace(homeURL);" & vbCrLf &
                vbTab & "        });" & vbCrLf &
                vbCrLf &
                vbTab & "        //Add a click listener on the Delete button" & vbCrLf &
                vbTab & "        $('#btnDeleteAssociate').click(function () {" & vbCrLf &
                vbTab & "            //alert(""TODO Delete Associate - "" + queryStringVars[""AssociateID""]);" & vbCrLf &
                vbTab & "        });" & vbCrLf &
                vbCrLf &
                vbCrLf &
                vbTab & "    });" & vbCrLf &
                vbTab & "</script>" & vbCrLf &
                vbCrLf &
                "</head>" & vbCrLf
            markup &=
                "<body>" & vbCrLf &
                vbTab & "<div id=""pageAssociateDetails"" data-role=""page"" data-theme=""c"">" & vbCrLf &
                vbTab & vbTab & "<div data-role=""header"" data-theme=""b"">" & vbCrLf &
                vbTab & vbTab & vbTab & "<a href=""mHome.aspx"" data-rel=""back"" data-icon=""back"" data-theme=""b"">Back</a>" & vbCrLf &
                vbTab & vbTab & vbTab & "<h1>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "Associate Details" & vbCrLf &
                vbTab & vbTab & vbTab & "</h1>" & vbCrLf &
                vbTab & vbTab & vbTab & "<a id=""detailsHomeLink"" data-icon=""home"" rel=""external"" data-theme=""b"">Home</a>" & vbCrLf &
                vbTab & vbTab & "</div>" & vbCrLf &
                vbTab & vbTab & "<!-- /header -->" & vbCrLf &
                vbTab & vbTab & "<div data-role=""content"" data-theme=""c"">" & vbCrLf &
                vbTab & vbTab & vbTab & "<div id=""ajaxLoaderDetail"" class=""ui-loader ui-body-a ui-corner-all"">" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<span class=""ui-icon ui-icon-loading spin""></span>" & vbCrLf &
                vbTab & vbTab & vbTab & "</div>" & vbCrLf &
                "                <label for=""txtContactID"">" & vbCrLf &
                "                    Contact ID:</label>" & vbCrLf &
                "                <input id=""txtContactID"" name=""txtContactID"" type=""text"" value="""" readonly=""readonly"" />" & vbCrLf &
                "                <br />" & vbCrLf &
                "                <label for=""txtAssociateID"">" & vbCrLf &
                "                    Associate ID:</label>" & vbCrLf &
                "                <input id=""txtAssociateID"" name=""txtAssociateID"" type=""text"" value="""" readonly=""readonly"" />" & vbCrLf &
                "                <br />" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<label for=""txtFirstName"">" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "First Name:</label>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<input id=""txtFirstName"" name=""txtFirstName_r"" type=""text"" value="""" data-clear-btn=""true"" maxlength=""30""/>" & vbCrLf &
                "                <br />" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<label for=""txtLastName"">" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "Last Name:</label>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<input id=""txtLastName"" name=""txtLasttName_r"" type=""text"" value="""" data-clear-btn=""true"" maxlength=""30""/>" & vbCrLf &
                "                <br />" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<label for=""txtCompanyName"">" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "Company Name:</label>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<input id=""txtCompanyName"" name=""txtCompanyName"" type=""text"" value="""" data-clear-btn=""true"" maxlength=""100""/>" & vbCrLf &
                "                <br />" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<label for=""txtTitle"">" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "Title:</label>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<input id=""txtTitle"" name=""txtTitle"" type=""text"" value="""" data-clear-btn=""true"" maxlength=""100""/>" & vbCrLf &
                "                <br />" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<label for=""txtAddressLine1"">" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "Address Line 1:</label>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<input id=""txtAddressLine1"" name=""txtAddressLine1"" type=""text"" value="""" data-clear-btn=""true"" maxlength=""50""/>" & vbCrLf &
                "                <br />" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<label for=""txtAddressLine2"">" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "Address Line 2:</label>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<input id=""txtAddressLine2"" name=""txtAddressLine2"" type=""text"" value="""" data-clear-btn=""true"" maxlength=""50""/>" & vbCrLf &
                "                <br />" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<label for=""txtCity"">" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "City:</label>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<input id=""txtCity"" name=""txtCity"" type=""text"" value="""" data-clear-btn=""true"" maxlength=""50""/>" & vbCrLf &
                "                <br />" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<label for=""txtState"">" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "State:</label>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<input id=""txtState"" name=""txtState"" type=""text"" value="""" data-clear-btn=""true"" maxlength=""2""/>" & vbCrLf &
                "                <br />" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<label for=""txtZip"">" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "Zip:</label>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<input id=""txtZip"" name=""txtZip"" type=""text"" value="""" data-clear-btn=""true"" maxlength=""10""/>" & vbCrLf &
                "                <br />" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<label for=""txtWorkPhone"">" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "Work Phone:</label>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<div class=""ui-grid-a"">" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""ui-block-a"" style=""width: 50%; margin-right: 20px;"">" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<input id=""txtWorkPhone"" name=""txtWorkPhone"" type=""tel"" value="""" data-clear-btn=""true"" maxlength=""21""/>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "</div>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""ui-block-b"" style=""width: 25%;"">" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<input id=""txtWorkPhoneExt"" name=""txtWorkPhoneExt"" type=""text"" value="""" data-clear-btn=""true"" maxlength=""10""/>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "</div>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "</div>" & vbCrLf &
                "                <br />" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<label for=""txtMobilePhone"">" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "Mobile Phone:</label>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<div class=""ui-grid-a"">" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""ui-block-a"" style=""width: 50%; margin-right: 20px;"">" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<input id=""txtMobilePhone"" name=""txtMobilePhone"" type=""tel"" value="""" data-clear-btn=""true"" maxlength=""21""/>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "</div>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""ui-block-b"" style=""width: 25%;"">" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<input id=""txtMobilePhoneExt"" name=""txtMobilePhoneExt"" type=""text"" value="""" data-clear-btn=""true"" maxlength=""10""/>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "</div>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "</div>" & vbCrLf &
                "                <br />" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<label for=""txtFaxPhone"">" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "Fax Phone:</label>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<div class=""ui-grid-a"">" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""ui-block-a"" style=""width: 50%; margin-right: 20px;"">" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<input id=""txtFaxPhone"" name=""txtFaxPhone"" type=""tel"" value="""" data-clear-btn=""true"" maxlength=""21""/>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "</div>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""ui-block-b"" style=""width: 25%;"">" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<input id=""txtFaxPhoneExt"" name=""txtFaxPhoneExt"" type=""text"" value="""" data-clear-btn=""true"" maxlength=""10""/>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "</div>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "</div>" & vbCrLf &
                "                <br />" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<label for=""txtHomePhone"">" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "Home Phone:</label>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<div class=""ui-grid-a"">" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""ui-block-a"" style=""width: 50%; margin-right: 20px;"">" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<input id=""txtHomePhone"" name=""txtHomePhone"" type=""tel"" value="""" data-clear-btn=""true"" maxlength=""21""/>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "</div>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "<div class=""ui-block-b"" style=""width: 25%;"">" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<input id=""txtHomePhoneExt"" name=""txtHomePhoneExt"" type=""text"" value="""" data-clear-btn=""true"" maxlength=""10""/>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "</div>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "</div>" & vbCrLf &
                "                <br />" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<label for=""txtEmail"">" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "Primary Email:</label>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<input id=""txtEmail"" name=""txtEmail"" type=""text"" value="""" data-clear-btn=""true"" maxlength=""100""/>" & vbCrLf &
                "                <br />" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<label for=""txtEmail2"">" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "Secondary Email:</label>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<input id=""txtEmail2"" name=""txtEmail2"" type=""text"" value="""" data-clear-btn=""true"" maxlength=""100""/>" & vbCrLf &
                "                <br />" & vbCrLf &
                "                <label id=""lblRemarks"" for=""txtRemarks"">" & vbCrLf &
                "                        Remarks:</label>" & vbCrLf &
                "                <textarea id=""txtRemarks"" name=""txtRemarks"" maxlength=""254""></textarea>" & vbCrLf &
                "                <br />" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<label id=""r_lblAssociateTypeDetail"" for=""lstAssociateTypeDetail"" class=""select"">" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "Associate Type:</label>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<select id=""lstAssociateTypeDetail"" name=""r_lstAssociateTypeDetail"">" & vbCrLf &
                "                    <option></option>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "</select>" & vbCrLf &
                vbTab & vbTab & "</div>" & vbCrLf &
                vbTab & vbTab & "<!-- /content -->" & vbCrLf &
                "        <div id=""divFooter"" data-role=""footer"" data-position=""fixed"" data-theme=""b"">" & vbCrLf &
                "            <div class=""ui-grid-b"">" & vbCrLf &
                "                <div class=""ui-block-a"">" & vbCrLf &
                "                    "
            Dim literal As System.Web.UI.LiteralControl = New System.Web.UI.LiteralControl(markup)
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 122, 18488, True})
            Return literal
        End Function

        Private Shared Function __PageInspector_LoadHelper(ByVal helperName As String) As System.Reflection.MethodInfo
            Dim helper As System.Reflection.MethodInfo
            Dim helperType As System.Type = System.Type.GetType("Microsoft.VisualStudio.Web.PageInspector.Runtime.WebForms.TraceHelpers, Microsoft.VisualStudio.Web.PageInspector.Tracing, Version=15.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", False, False)
            If helperType IsNot Nothing Then
                helper = helperType.GetMethod(helperName)
            Else
                helper = Nothing
            End If
            Return helper
        End Function

        Private Sub __PageInspector_SetTraceData(ByVal parameters As Object())
            If __PageInspector_SetTraceDataMethod IsNot Nothing Then
                __PageInspector_SetTraceDataMethod.Invoke(Nothing, parameters)
            End If
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlbtnSaveAssociate() As System.Web.UI.HtmlControls.HtmlInputButton
            Dim button As System.Web.UI.HtmlControls.HtmlInputButton = New System.Web.UI.HtmlControls.HtmlInputButton()
            btnSaveAssociate = button
            button.ID = "btnSaveAssociate"
            CType(button, System.Web.UI.IAttributeAccessor).SetAttribute("type", "button")
            button.Value = "Save"
            CType(button, System.Web.UI.IAttributeAccessor).SetAttribute("data-role", "button")
            CType(button, System.Web.UI.IAttributeAccessor).SetAttribute("data-theme", "e")
            Me.__PageInspector_SetTraceData(New Object() {button, Nothing, 18610, 107, False})
            Return button
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control3() As System.Web.UI.LiteralControl
            Dim literal As System.Web.UI.LiteralControl = New System.Web.UI.LiteralControl(
                vbCrLf &
                "                </div>" & vbCrLf &
                "                <div class=""ui-block-b"">" & vbCrLf &
                "                   <input id=""btnCancel"" type=""button"" value=""Exit"" data-role=""button"" data-theme=""d"" />" & vbCrLf &
                "                </div>" & vbCrLf &
                "                <div class=""ui-block-c"">" & vbCrLf &
                "                    ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 18717, 260, True})
            Return literal
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control4() As System.Web.UI.LiteralControl
            Dim literal As System.Web.UI.LiteralControl = New System.Web.UI.LiteralControl(
                vbCrLf &
                "                </div>" & vbCrLf &
                "            </div>            " & vbCrLf &
                "            <div id=""AssociateDetailMessages"" style=""max-height:200px;overflow:auto"">" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "<h4>" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "</h4>" & vbCrLf &
                vbTab & vbTab & vbTab & "</div>" & vbCrLf &
                "        </div>" & vbCrLf &
                vbTab & "</div>" & vbCrLf &
                "    <!-- Cancel Confirm Dialog -->" & vbCrLf &
                "    <div data-role=""dialog"" id=""dlgConfirmCancel"" data-theme=""d"">" & vbCrLf &
                "        <div data-role=""header"" data-theme=""e"">" & vbCrLf &
                "            <h1>Exit Page?" & vbCrLf &
                "            </h1>" & vbCrLf &
                "        </div>" & vbCrLf &
                "        <div data-role=""content"" data-theme=""d"">" & vbCrLf &
                "            <h3>Are you sure you want to exit this page without saving?</h3>" & vbCrLf &
                "            <div class=""ui-grid-a"" style=""text-align: center;"">" & vbCrLf &
                "                <div class=""ui-block-a"">" & vbCrLf &
                "                    <input id=""btnConfirmSave"" type=""button"" value=""Save Changes"" data-role=""button"" data-theme=""b"" />" & vbCrLf &
                "                </div>" & vbCrLf &
                "                <div class=""ui-block-b"">" & vbCrLf &
                "                    <input id=""btnConfirmCancel"" type=""button"" value=""Exit"" data-role=""button"" data-theme=""c"" />" & vbCrLf &
                "                </div>" & vbCrLf &
                "            </div>" & vbCrLf &
                "        </div>" & vbCrLf &
                "    </div>" & vbCrLf &
                "    <!-- /Cancel Confirm Dialog -->" & vbCrLf &
                vbTab & "<!-- /page -->" & vbCrLf &
                "</body>" & vbCrLf &
                "</html>" & vbCrLf &
                vbCrLf)
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 19081, 1098, True})
            Return literal
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControlTree(ByVal __ctrl As mobile_massociatedetails_aspx)
            Me.InitializeCulture()
            Dim headerLiteral As System.Web.UI.LiteralControl = Me.__BuildControl__control2()
            Dim saveButton As System.Web.UI.HtmlControls.HtmlInputButton
            Dim middleLiteral As System.Web.UI.LiteralControl
            Dim footerLiteral As System.Web.UI.LiteralControl
            Dim parser As System.Web.UI.IParserAccessor = CType(__ctrl, System.Web.UI.IParserAccessor)
            parser.AddParsedSubObject(headerLiteral)
            saveButton = Me.__BuildControlbtnSaveAssociate()
            parser.AddParsedSubObject(saveButton)
            middleLiteral = Me.__BuildControl__control3()
            parser.AddParsedSubObject(middleLiteral)
            footerLiteral = Me.__BuildControl__control4()
            parser.AddParsedSubObject(footerLiteral)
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
            Return -1036089129
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
            MyBase.ProcessRequest(context)
        End Sub

    End Class

End Namespace
