Option Strict On
Option Explicit On


Namespace ASP
<System.Runtime.CompilerServices.CompilerGlobalScope()> _
Public Class mobile_mcontactadd_aspx
    Inherits Global.Mobile_mContactAdd
    Implements System.Web.SessionState.IRequiresSessionState

    Private Shared __initialized As Boolean
    Private Shared __stringResource As Object
    Private Shared __fileDependencies As Object
    Private Shared __PageInspector_SetTraceDataMethod As System.Reflection.MethodInfo = __PageInspector_LoadHelper("SetTraceData")

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        Me.AppRelativeVirtualPath = "~/Mobile/mContactAdd.aspx"
        If Not __initialized Then
            ' Mono finds no string resource in the DLL: '__stringResource = Me.ReadStringResource()
            Dim dependencies(1) As String
            dependencies(0) = "~/Mobile/mContactAdd.aspx"
            dependencies(1) = "~/Mobile/mContactAdd.aspx.vb"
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
    Private Function __BuildControl__control2() As System.Web.UI.LiteralControl
        Dim literal As New System.Web.UI.LiteralControl( _
            vbCrLf & _
            vbCrLf & _
            "<!DOCTYPE html>" & vbCrLf & _
            "<html>" & vbCrLf & _
            "<head>" & vbCrLf & _
            vbTab & "<title>Add Contact</title>" & vbCrLf & _
            vbTab & "<meta name=""viewport"" content=""width=device-width, initial-scale=1"" />" & vbCrLf & _
            vbTab & "<link rel=""Stylesheet"" type=""text/css"" href=""../StyleSheets/JQueryMobile/jquery.mobile-1.3.1.min.css"" />" & vbCrLf & _
            "    <link rel=""stylesheet"" href=""MobileValroRix.css"" type=""text/css"" />" & vbCrLf & _
            vbCrLf & _
            "    <script type=""text/javascript"" src=""../Scripts/Utility.js""></script>" & vbCrLf & _
            "    <script type=""text/javascript"" src=""../Scripts/JQuery/jquery-1.7.2.min.js""></script>" & vbCrLf & _
            "    <script type=""text/javascript"" src=""../Scripts/JQueryMobile/jquery.mobile-1.3.1.min.js""></script>" & vbCrLf & _
            vbCrLf & _
            vbTab & "<script type=""text/javascript"">" & vbCrLf & _
            vbCrLf & _
            vbTab & vbTab & "var queryStringVars = [];" & vbCrLf & _
            vbTab & vbTab & "var validationErrors = false;" & vbCrLf & _
            vbTab & vbTab & "var messageDiv = """";" & vbCrLf & _
            vbTab & vbTab & "var homeURL = null;" & vbCrLf & _
            vbCrLf & _
            vbTab & vbTab & "function getUrlVars() {" & vbCrLf & _
            vbTab & vbTab & "    var href = window.location.href.replace(""#&ui-state=dialog"", """")" & vbCrLf & _
            vbTab & vbTab & "    var hash;" & vbCrLf & _
            vbTab & vbTab & "    var hashes = href.slice(window.location.href.indexOf('?') + 1).split('&');" & vbCrLf & _
            vbTab & vbTab & vbTab & "for (var i = 0; i < hashes.length; i++) {" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "hash = hashes[i].split(""="");" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "queryStringVars.push(hash[0]);" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "queryStringVars[hash[0]] = hash[1];" & vbCrLf & _
            vbTab & vbTab & vbTab & "}" & vbCrLf & _
            vbTab & vbTab & "}" & vbCrLf & _
            vbCrLf & _
            vbTab & vbTab & "function validateFields(pageDiv) {" & vbCrLf & _
            vbTab & vbTab & vbTab & "validationErrors = false;" & vbCrLf & _
            vbCrLf & _
            vbTab & vbTab & vbTab & "var inputMapVar = $('input[name*=""_r""]');" & vbCrLf & _
            vbTab & vbTab & vbTab & "//Reset validation highlighted elements" & vbCrLf & _
            vbTab & vbTab & vbTab & "inputMapVar.each(function(index) {" & vbCrLf & _
            vbTab & vbTab & vbTab & "    $('label[for=""' + this.id + '""]').removeClass(""missing"");" & vbCrLf & _
            vbTab & vbTab & vbTab & "});" & vbCrLf & _
            vbTab & vbTab & vbTab & "//Perform Validataion" & vbCrLf & _
            vbTab & vbTab & vbTab & "inputMapVar.each(function(index) {" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "if ($(this).val() == null || $(this).val() == """") {" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "    $('label[for=""' + this.id + '""]').addClass(""missing"");" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & vbTab & "validationErrors = true;" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "}" & vbCrLf & _
            vbTab & vbTab & vbTab & "});" & vbCrLf & _
            vbCrLf & _
            vbTab & vbTab & vbTab & "var selectContactType = $('select[name*=""r_lstContactType""]');" & vbCrLf & _
            vbTab & vbTab & vbTab & "var selectContactTypeLabel = $('label[id*=""r_lblContactType""]');" & vbCrLf & _
            vbTab & vbTab & vbTab & "//Reset validation highlighted elements" & vbCrLf & _
            vbTab & vbTab & vbTab & "selectContactTypeLabel.removeClass(""missing"");" & vbCrLf & _
            vbTab & vbTab & vbTab & "//Perform Validataion" & vbCrLf & _
            vbTab & vbTab & vbTab & "if (selectContactType.val() == ""unselected"") {" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "selectContactTypeLabel.addClass(""missing"");" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "validationErrors = true;" & vbCrLf & _
            vbTab & vbTab & vbTab & "}" & vbCrLf & _
            vbCrLf & _
            vbTab & vbTab & vbTab & "//alert to error" & vbCrLf & _
            vbTab & vbTab & vbTab & "if (validationErrors) {" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "showErrorMessage(""Please fill in all required fields before submitting."");" & vbCrLf & _
            vbTab & vbTab & vbTab & "}" & vbCrLf & _
            vbTab & vbTab & vbTab & "else {" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "clearMessage();" & vbCrLf & _
            vbTab & vbTab & vbTab & "}" & vbCrLf & _
            vbCrLf & _
            vbTab & vbTab & "}" & vbCrLf & _
            vbCrLf & _
            vbTab & vbTab & "function showErrorMessage(message) {" & vbCrLf & _
            vbTab & vbTab & "    if (message.indexOf(',""StackTrace""') > 0) {" & vbCrLf & _
            vbTab & vbTab & "        message = message.substring(0, message.indexOf(',""StackTrace""'));" & vbCrLf & _
            vbTab & vbTab & "    }" & vbCrLf & _
            vbCrLf & _
            vbTab & vbTab & "    var div = $(messageDiv);" & vbCrLf & _
            vbTab & vbTab & "    div.html("""");" & vbCrLf & _
            vbTab & vbTab & "    div.removeClass(""info_message"");" & vbCrLf & _
            vbTab & vbTab & "    div.addClass(""error_message"");" & vbCrLf & _
            vbTab & vbTab & "    message = message.replace(/\\r\\n/g, ""<br/>"");" & vbTab & "   " & vbTab & vbCrLf & _
            "            message = message.replace(/\\n/g, ""<br/>"");" & vbCrLf & _
            vbTab & vbTab & "    message = message.replace(/""/g, "" "");" & vbCrLf & _
            vbTab & vbTab & "    div.html(message);" & vbCrLf & _
            vbTab & vbTab & "    $.mobile.silentScroll(0);" & vbCrLf & _
            vbTab & vbTab & "}" & vbCrLf & _
            vbCrLf & _
            vbTab & vbTab & "function showInfoMessage(message) {" & vbCrLf & _
            vbTab & vbTab & vbTab & "$(messageDiv).html("""");" & vbCrLf & _
            vbTab & vbTab & vbTab & "$(messageDiv).removeClass(""error_message"");" & vbCrLf & _
            vbTab & vbTab & vbTab & "$(messageDiv).addClass(""info_message"");" & vbCrLf & _
            vbTab & vbTab & vbTab & "message = message.replace(/\\r\\n/g, ""<br/>"");" & vbCrLf & _
            vbTab & vbTab & vbTab & "$(messageDiv).html(message);" & vbCrLf & _
            vbTab & vbTab & vbTab & "$.mobile.silentScroll(0);" & vbCrLf & _
            vbTab & vbTab & "}" & vbCrLf & _
            vbCrLf & _
            vbTab & vbTab & "function clearMessage() {" & vbCrLf & _
            vbTab & vbTab & vbTab & "$(messageDiv).html("""");" & vbCrLf & _
            vbTab & vbTab & "}" & vbCrLf & _
            vbTab & "</script>" & vbCrLf & _
            vbCrLf & _
            vbTab & "<script type=""text/javascript"">" & vbCrLf & _
            vbCrLf & _
            vbTab & vbTab & "$(document).ready(function() {" & vbCrLf & _
            vbCrLf & _
            vbTab & vbTab & vbTab & "getUrlVars();" & vbCrLf & _
            vbCrLf & _
            vbTab & vbTab & vbTab & "$(document).ajaxError(function(event, jqXHR, textStatus, errorThrown) {" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "var errorStr = jqXHR.responseText.slice(2, (jqXHR.responseText.lastIndexOf(""}"")));" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "if (errorStr.length > 0) {" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & vbTab & "var hashes = errorStr.split('"",""');" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & vbTab & "var key;" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & vbTab & "var errorVars = [];" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & vbTab & "for (var i = 0; i < hashes.length; i++) {" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "hash = hashes[i].split("":"");" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "if (hash.length >= 2) {" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "key = hash[0].replace(/""/g, """");" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "errorVars.push(key);" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "errorVars[key] = hash.slice(1).join("":"").replace(/""/g, """");" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "}" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & vbTab & "}" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & vbTab & "if (errorVars[""ExceptionType""] == ""System.UnauthorizedAccessException"") {" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "window.location.replace(""../Login.aspx?msg="" + errorVars[""Message""]);" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & vbTab & "}" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & vbTab & "else {" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "showErrorMessage(errorVars[""Message""] || String(errorThrown || jqXHR.status));" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & vbTab & "}" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "}" & vbCrLf & _
            vbTab & vbTab & vbTab & "});" & vbCrLf & _
            vbCrLf & _
            vbTab & vbTab & vbTab & "$(document).ajaxSend(function(r, s) {" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "$.mobile.silentScroll(0);" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "$(""#ajaxLoaderAdd"").show();" & vbCrLf & _
            vbTab & vbTab & vbTab & "});" & vbCrLf & _
            vbTab & vbTab & vbTab & "$(document).ajaxComplete(function(r, s) {" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "$(""#ajaxLoaderAdd"").fadeOut();" & vbCrLf & _
            vbTab & vbTab & vbTab & "});" & vbCrLf & _
            vbCrLf & _
            vbTab & vbTab & vbTab & "//Load values for contact type" & vbCrLf & _
            vbTab & vbTab & vbTab & "$.ajax({" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "type: ""POST""," & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "url: ""mContactAdd.aspx/GetContactType""," & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "data: ""{userString:'"" + queryStringVars[""UserString""] + ""'}""," & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "contentType: ""application/json; charset=utf-8""," & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "dataType: ""xml""," & vbCrLf & _
            "                success: function (xml) {" & vbCrLf & _
            vbTab & "                $('select#lstContactTypeAdd').children().remove();" & vbCrLf & _
            vbTab & "                $('select#lstContactTypeAdd').append(""<option value='unselected'></option>"");" & vbCrLf & _
            vbTab & "                $(xml).find(""ContactType"").each(function () {" & vbCrLf & _
            vbTab & "                    $('select#lstContactTypeAdd').append(""<option value='"" + $(this).find(""Code"").text() + ""'>"" + $(this).find(""Description"").text() + ""</option>"");" & vbCrLf & _
            vbTab & "                });" & vbCrLf & _
            vbTab & "                $('select#lstContactTypeAdd').selectmenu(""refresh"");" & vbCrLf & _
            vbTab & "            }" & vbCrLf & _
            vbTab & vbTab & vbTab & "});" & vbCrLf & _
            vbCrLf & _
            vbCrLf & _
            vbTab & vbTab & vbTab & "//page init setting" & vbCrLf & _
            vbTab & vbTab & vbTab & "homeURL = ""mHome.aspx?UserString="" + queryStringVars[""UserString""];" & vbCrLf & _
            vbTab & vbTab & vbTab & "messageDiv = ""#contactAddMessages"";" & vbCrLf & _
            vbTab & vbTab & vbTab & "clearMessage();" & vbCrLf & _
            vbTab & vbTab & vbTab & "$('#addHomeLink').attr(""href"", homeURL);" & vbCrLf & _
            vbTab & vbTab & vbTab & "$(""#ajaxLoaderAdd"").hide();" & vbCrLf & _
            vbCrLf & _
            vbCrLf & _
            vbTab & vbTab & vbTab & "//Add a click listener on the Contact Add button" & vbCrLf & _
            vbTab & vbTab & vbTab & "$('#btnAddContact').click(function() {" & vbCrLf & _
            vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "validateFields(""#pageAddContact"");" & vbCrLf & _
            vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "if (validationErrors == false) {" & vbCrLf & _
            vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & vbTab & "$.ajax({" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "type: ""POST""," & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "url: ""mContactAdd.aspx/AddContact""," & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "data: ""{userString : '"" + queryStringVars[""UserString""] +" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & """', firstName : '"" + rfc3986EncodeURIComponent($('#txtAddFirstName').val()) +" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & """', lastName : '"" + rfc3986EncodeURIComponent($('#txtAddLastName').val()) +" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & """', companyName : '"" + rfc3986EncodeURIComponent($('#txtAddCompanyName').val()) +" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & """', title : '"" + rfc3986EncodeURIComponent($('#txtAddTitle').val()) +" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & """', addressLine1: '"" + rfc3986EncodeURIComponent($('#txtAddAddressLine1').val()) +" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & """', addressLine2: '"" + rfc3986EncodeURIComponent($('#txtAddAddressLine2').val()) +" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & """', city: '"" + rfc3986EncodeURIComponent($('#txtAddCity').val()) +" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & """', state: '"" + rfc3986EncodeURIComponent($('#txtAddState').val()) +" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & """', zip: '"" + rfc3986EncodeURIComponent($('#txtAddZip').val()) +" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & """', workPhone: '"" + rfc3986EncodeURIComponent($('#txtAddWorkPhone').val()) +" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & """', workPhoneExt: '"" + rfc3986EncodeURIComponent($('#txtAddWorkPhoneExt').val()) +" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & """', mobilePhone: '"" + rfc3986EncodeURIComponent($('#txtAddMobilePhone').val()) +" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & """', mobilePhoneExt: '"" + rfc3986EncodeURIComponent($('#txtAddMobilePhoneExt').val()) +" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & """', faxPhone: '"" + rfc3986EncodeURIComponent($('#txtAddFaxPhone').val()) +" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & """', faxPhoneExt: '"" + rfc3986EncodeURIComponent($('#txtAddFaxPhoneExt').val()) +" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & """', homePhone: '"" + rfc3986EncodeURIComponent($('#txtAddHomePhone').val()) +" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & """', homePhoneExt: '"" + rfc3986EncodeURIComponent($('#txtAddHomePhoneExt').val()) +" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & """', email : '"" + rfc3986EncodeURIComponent($('#txtAddEmail').val()) +" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & """', email2 : '"" + rfc3986EncodeURIComponent($('#txtAddEmail2').val()) +" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & """', remarks: '"" + rfc3986EncodeURIComponent($('#txtAddRemarks').val()) +" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & """', contactType: '"" + $('#lstContactTypeAdd').val() + ""'}""," & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "contentType: ""application/json; charset=utf-8""," & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "dataType: ""json""," & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "success: function(data) {" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "window.location.replace(""mContactDetails.aspx?UserString="" + queryStringVars[""UserString""] + ""&contactID="" + data.d + ""&New=1"");" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "}" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & vbTab & "});" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "}" & vbCrLf & _
            vbTab & vbTab & vbTab & "});" & vbCrLf & _
            vbCrLf & _
            vbTab & vbTab & "});" & vbCrLf & _
            vbTab & "</script>" & vbCrLf & _
            vbCrLf & _
            "</head>" & vbCrLf & _
            "<body>" & vbCrLf & _
            vbTab & "<div id=""pageAddContact"" data-role=""page"" data-theme=""c"">" & vbCrLf & _
            vbTab & vbTab & "<div data-role=""header"" data-theme=""b"">" & vbCrLf & _
            vbTab & vbTab & vbTab & "<a href=""mHome.aspx"" data-rel=""back"" data-icon=""back"" data-theme=""b"">Back</a>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<h1>" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "Add Contact" & vbCrLf & _
            vbTab & vbTab & vbTab & "</h1>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<a id=""addHomeLink"" data-icon=""home"" rel=""external"" data-theme=""b"">Home</a>" & vbCrLf & _
            vbTab & vbTab & "</div>" & vbCrLf & _
            vbTab & vbTab & "<!-- /header -->" & vbCrLf & _
            vbTab & vbTab & "<div data-role=""content"" data-theme=""c"">" & vbCrLf & _
            vbTab & vbTab & vbTab & "<div id=""contactAddMessages"" style=""max-height:200px;overflow:auto"">" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "<h4>" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "</h4>" & vbCrLf & _
            vbTab & vbTab & vbTab & "</div>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<div id=""ajaxLoaderAdd"" class=""ui-loader ui-body-a ui-corner-all"">" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "<span class=""ui-icon ui-icon-loading spin""></span>" & vbCrLf & _
            vbTab & vbTab & vbTab & "</div>" & vbCrLf & _
            vbCrLf & _
            vbTab & vbTab & vbTab & "<label for=""txtAddFirstName"">" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "First Name:</label>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<input id=""txtAddFirstName"" name=""txtAddFirstName"" type=""text"" value="""" data-clear-btn=""true"" maxlength=""30""/>" & vbCrLf & _
            "            <br />" & vbCrLf & _
            vbTab & vbTab & vbTab & "<label for=""txtAddLastName"">" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "Last Name:</label>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<input id=""txtAddLastName"" name=""txtAddLastName"" type=""text"" value="""" data-clear-btn=""true"" maxlength=""30""/>" & vbCrLf & _
            "            <br />" & vbCrLf & _
            vbTab & vbTab & vbTab & "<label for=""txtAddCompanyName"">" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "Company Name:</label>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<input id=""txtAddCompanyName"" name=""txtAddCompanyName"" type=""text"" value="""" data-clear-btn=""true"" maxlength=""100""/>" & vbCrLf & _
            "            <br />" & vbCrLf & _
            vbTab & vbTab & vbTab & "<label for=""txtAddTitle"">" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "Title:</label>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<input id=""txtAddTitle"" name=""txtAddTitle"" type=""text"" value="""" data-clear-btn=""true"" maxlength=""100""/>" & vbCrLf & _
            "            <br />" & vbCrLf & _
            vbTab & vbTab & vbTab & "<label for=""txtAddAddressLine1"">" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "Address Line 1:</label>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<input id=""txtAddAddressLine1"" name=""txtAddAddressLine1"" type=""text"" value="""" data-clear-btn=""true"" maxlength=""50""/>" & vbCrLf & _
            "            <br />" & vbCrLf & _
            vbTab & vbTab & vbTab & "<label for=""txtAddAddressLine2"">" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "Address Line 2:</label>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<input id=""txtAddAddressLine2"" name=""txtAddAddressLine2"" type=""text"" value="""" data-clear-btn=""true"" maxlength=""50""/>" & vbCrLf & _
            "            <br />" & vbCrLf & _
            vbTab & vbTab & vbTab & "<label for=""txtAddCity"">" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "City:</label>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<input id=""txtAddCity"" name=""txtAddCity"" type=""text"" value="""" data-clear-btn=""true"" maxlength=""50""/>" & vbCrLf & _
            "            <br />" & vbCrLf & _
            vbTab & vbTab & vbTab & "<label for=""txtAddState"">" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "State:</label>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<input id=""txtAddState"" name=""txtAddState"" type=""text"" value="""" data-clear-btn=""true"" maxlength=""2""/>" & vbCrLf & _
            "            <br />" & vbCrLf & _
            vbTab & vbTab & vbTab & "<label for=""txtAddZip"">" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "Zip:</label>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<input id=""txtAddZip"" name=""txtAddZip"" type=""text"" value="""" data-clear-btn=""true"" maxlength=""10""/>" & vbCrLf & _
            "            <br />" & vbCrLf & _
            vbTab & vbTab & vbTab & "<label for=""txtAddWorkPhone"">" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "Work Phone:</label>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<div class=""ui-grid-a"">" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "<div class=""ui-block-a"" style=""width: 50%; margin-right: 20px;"">" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & vbTab & "<input id=""txtAddWorkPhone"" name=""txtAddWorkPhone"" type=""tel"" value="""" data-clear-btn=""true"" maxlength=""21""/>" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "</div>" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "<div class=""ui-block-b"" style=""width: 25%;"">" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & vbTab & "<input id=""txtAddWorkPhoneExt"" name=""txtAddWorkPhoneExt"" type=""text"" value="""" data-clear-btn=""true"" maxlength=""10""/>" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "</div>" & vbCrLf & _
            vbTab & vbTab & vbTab & "</div>" & vbCrLf & _
            "            <br />" & vbCrLf & _
            vbTab & vbTab & vbTab & "<label for=""txtAddMobilePhone"">" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "Mobile Phone:</label>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<div class=""ui-grid-a"">" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "<div class=""ui-block-a"" style=""width: 50%; margin-right: 20px;"">" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & vbTab & "<input id=""txtAddMobilePhone"" name=""txtAddMobilePhone"" type=""tel"" value="""" data-clear-btn=""true"" maxlength=""21""/>" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "</div>" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "<div class=""ui-block-b"" style=""width: 25%;"">" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & vbTab & "<input id=""txtAddMobilePhoneExt"" name=""txtAddMobilePhoneExt"" type=""text"" value="""" data-clear-btn=""true"" maxlength=""10""/>" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "</div>" & vbCrLf & _
            vbTab & vbTab & vbTab & "</div>" & vbCrLf & _
            "            <br />" & vbCrLf & _
            vbTab & vbTab & vbTab & "<label for=""txtAddFaxPhone"">" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "Fax Phone:</label>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<div class=""ui-grid-a"">" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "<div class=""ui-block-a"" style=""width: 50%; margin-right: 20px;"">" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & vbTab & "<input id=""txtAddFaxPhone"" name=""txtAddFaxPhone"" type=""tel"" value="""" data-clear-btn=""true"" maxlength=""21""/>" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "</div>" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "<div class=""ui-block-b"" style=""width: 25%;"">" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & vbTab & "<input id=""txtAddFaxPhoneExt"" name=""txtAddFaxPhoneExt"" type=""text"" value="""" data-clear-btn=""true"" maxlength=""10""/>" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "</div>" & vbCrLf & _
            vbTab & vbTab & vbTab & "</div>" & vbCrLf & _
            "            <br />" & vbCrLf & _
            vbTab & vbTab & vbTab & "<label for=""txtAddHomePhone"">" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "Home Phone:</label>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<div class=""ui-grid-a"">" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "<div class=""ui-block-a"" style=""width: 50%; margin-right: 20px;"">" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & vbTab & "<input id=""txtAddHomePhone"" name=""txtAddHomePhone"" type=""tel"" value="""" data-clear-btn=""true"" maxlength=""21""/>" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "</div>" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "<div class=""ui-block-b"" style=""width: 25%;"">" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & vbTab & "<input id=""txtAddHomePhoneExt"" name=""txtAddHomePhoneExt"" type=""text"" value="""" data-clear-btn=""true"" maxlength=""10""/>" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "</div>" & vbCrLf & _
            vbTab & vbTab & vbTab & "</div>" & vbCrLf & _
            "            <br />" & vbCrLf & _
            vbTab & vbTab & vbTab & "<label for=""txtAddEmail"">" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "Primary Email:</label>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<input id=""txtAddEmail"" name=""txtAddEmail"" type=""text"" value="""" data-clear-btn=""true"" maxlength=""100""/>" & vbCrLf & _
            "            <br />" & vbCrLf & _
            vbTab & vbTab & vbTab & "<label for=""txtAddEmail2"">" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "Secondary Email:</label>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<input id=""txtAddEmail2"" name=""txtAddEmail2"" type=""text"" value="""" data-clear-btn=""true"" maxlength=""100""/>" & vbCrLf & _
            "            <br />" & vbCrLf & _
            vbTab & vbTab & vbTab & "<label for=""txtAddRemarks"">" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "Remarks:</label>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<input id=""txtAddRemarks"" name=""txtAddRemarks"" type=""text"" value="""" data-clear-btn=""true"" maxlength=""254""/>" & vbCrLf & _
            "            <br />" & vbCrLf & _
            vbTab & vbTab & vbTab & "<label id=""r_lblContactTypeAdd"" for=""lstContactTypeAdd"" class=""select"">" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "Contact Type:</label>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<select id=""lstContactTypeAdd"" name=""r_lstContactTypeAdd"">" & vbCrLf & _
            "                <option></option>" & vbCrLf & _
            vbTab & vbTab & vbTab & "</select>" & vbCrLf & _
            "            <br />" & vbCrLf & _
            vbTab & vbTab & vbTab & "<input id=""btnAddContact"" type=""button"" value=""Add"" data-theme=""e"" />" & vbCrLf & _
            "            <br />" & vbCrLf & _
            vbTab & vbTab & "</div>" & vbCrLf & _
            vbTab & vbTab & "<!-- /content -->" & vbCrLf & _
            vbTab & "</div>" & vbCrLf & _
            vbTab & "<!-- /page -->" & vbCrLf & _
            "</body>" & vbCrLf & _
            "</html>" & vbCrLf)
        Dim traceData(4) As Object
        traceData(0) = literal
        traceData(1) = Nothing
        traceData(2) = 110
        traceData(3) = 12890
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

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub __BuildControlTree(ByVal __ctrl As mobile_mcontactadd_aspx)
        Me.InitializeCulture()
        Dim literal As System.Web.UI.LiteralControl = Me.__BuildControl__control2()
        Dim parser As System.Web.UI.IParserAccessor = __ctrl
        parser.AddParsedSubObject(literal)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        Me.SetStringResourcePointer(__stringResource, 0)
        Me.__BuildControlTree(Me)
        Me.AddWrappedFileDependencies(__fileDependencies)
        Me.Request.ValidateInput()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Overrides Function GetTypeHashCode() As Integer
        Return 1236230536
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
        MyBase.ProcessRequest(context)
    End Sub

End Class
End Namespace
