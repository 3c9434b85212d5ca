Imports System.Web.UI
Imports System.Web.UI.HtmlControls

Namespace ASP

    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class mobile_mcontactdetails_aspx
        Inherits Global.Mobile_mContactDetails

        Private Shared initialized As Boolean
        Private Shared fileDependencies As Object

        <DebuggerNonUserCode()>
        Public Sub New()
            MyBase.New()
            Me.AppRelativeVirtualPath = "~/Mobile/mContactDetails.aspx"
            If Not initialized Then
                Dim dependencies(1) As String
                dependencies(0) = "~/Mobile/mContactDetails.aspx"
                dependencies(1) = "~/Mobile/mContactDetails.aspx.vb"
                fileDependencies = GetWrappedFileDependencies(dependencies)
                initialized = True
            End If
            Server.ScriptTimeout = 30000000
        End Sub

        Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
            Get
                Return False
            End Get
        End Property

        <DebuggerNonUserCode()>
        Private Function BuildDocumentStartLiteral() As LiteralControl
            Dim literal As New LiteralControl(String.Join(vbCrLf, New String() {
                "",
                "",
                "<!DOCTYPE html>",
                "<html>",
                "<head>",
                "    <title>Contact Details</title>",
                "    <meta name=""viewport"" content=""width=device-width, initial-scale=1"" />",
                "    <link rel=""Stylesheet"" type=""text/css"" href=""../StyleSheets/JQueryMobile/jquery.mobile-1.3.1.min.css"" />",
                "    <link rel=""stylesheet"" href=""MobileValroRix.css"" type=""text/css"" />",
                "",
                "    <script type=""text/javascript"" src=""../Scripts/Utility.js""></script>",
                "",
                "    <script type=""text/javascript"" src=""../Scripts/JQuery/jquery-1.7.2.min.js""></script>",
                "",
                "    <script type=""text/javascript"" src=""../Scripts/JQueryMobile/jquery.mobile-1.3.1.min.js""></script>",
                "",
                "    <style type=""text/css"">",
                "        .ui-dialog-contain {",
                vbTab & "        width: 100%;",
                vbTab & "        margin: 10% auto 15px auto;",
                vbTab & "        padding: 0;",
                vbTab & "        position: relative;",
                vbTab & "        top: -15px;",
                "        }",
                "    </style>",
                "",
                "    <script type=""text/javascript"">",
                "",
                "        var queryStringVars = [];",
                "        var validationErrors = false;",
                "        var messageDiv = """";",
                "        var homeURL = null;",
                "        var userID = """";",
                "        var action = """";",
                "        var groupID = """";",
                "        var projectCode = """";",
                "        var deleteID = 0;",
                "        var deleteAction = """";",
                "        var contactID = 0;",
                "",
                "",
                "        function getUrlVars() {",
                "            var href = window.location.href.replace(""#&ui-state=dialog"", """")",
                "            var hash;",
                "            var hashes = href.slice(window.location.href.indexOf('?') + 1).split('&');",
                "            for (var i = 0; i < hashes.length; i++) {",
                "                hash = hashes[i].split(""="");",
                "                queryStringVars.push(hash[0]);",
                "                queryStringVars[hash[0]] = hash[1];",
                "            }",
                "",
                "            if (""contactID"" in queryStringVars) {",
                "                contactID = queryStringVars[""contactID""];",
                "            }",
                "        }",
                "",
                "        function validateFields(pageDiv) {",
                "            validationErrors = false;",
                "",
                "            var inputMapVar = $('input[name*=""_r""]');",
                "            //Reset validation highlighted elements",
                "            inputMapVar.each(function (index) {",
                "                $('label[for=""' + this.id + '""]').removeClass(""missing"");",
                "            });",
                "            //Perform Validataion",
                "            inputMapVar.each(function (index) {",
                "                if ($(this).val() == null || $(this).val() == """") {",
                "                    $('label[for=""' + this.id + '""]').addClass(""missing"");",
                "                    validationErrors = true;",
                "                }",
                "            });",
                "",
                "            var selectContactType = $('select[name*=""r_lstContactType""]');",
                "            var selectContactTypeLabel = $('label[id*=""r_lblContactType""]');",
                "            //Reset validation highlighted elements",
                "            selectContactTypeLabel.removeClass(""missing"");",
                "            //Perform Validataion",
                "            if (selectContactType.val() == ""unselected"") {",
                "                selectContactTypeLabel.addClass(""missing"");",
                "                validationErrors = true;",
                "            }",
                "",
                "            //alert to error",
                "            if (validationErrors) {",
                "                showErrorMessage(""Please fill in all required fields before submitting."");",
                "            }",
                "            else {",
                "                clearMessage();",
                "            }",
                "",
                "        }",
                "",
                "        function showErrorMessage(message) {",
                "            if (message.indexOf(',""StackTrace""') > 0) {",
                "                message = message.substring(0, message.indexOf(',""StackTrace""'));",
                "            }",
                "",
                "            var div = $(messageDiv);",
                "            div.html("""");",
                "            div.removeClass(""info_message_footer"");",
                "            div.addClass(""error_message"");",
                "            message = message.replace(/\\r\\n/g, ""<br/>"");",
                "            message = message.replace(/\\n/g, ""<br/>"");",
                "            message = message.replace(/""/g, "" "");",
                "            div.html(message);",
                "        }",
                "",
                "        function showInfoMessage(message) {",
                "            $(messageDiv).html("""");",
                "            $(messageDiv).removeClass(""error_message"");",
                "            $(messageDiv).addClass(""info_message_footer"");",
                "            message = message.replace(/\\r\\n/g, ""<br/>"");",
                "            $(messageDiv).html(message);",
                "        }",
                "",
                "        function clearMessage() {",
                "            $(messageDiv).html("""");",
                "        }",
                "",
                "        function htmlEncode(value) {",
                "            return String(value).replace(/&/g, ""&amp;"").replace(/</g, ""&lt;"").replace(/>/g, ""&gt;"").replace(/""/g, ""&quot;"").replace(/'/g, ""&#39;"");",
                "        }",
                "",
                "        function SetGroups(xml) {",
                "            $(xml).find(""Contact2"").each(function () {",
                "",
                "                var buttonGroup = """";",
                "                buttonGroup = ""<button type='button' width='50px' data-mini='true' data-icon='info' value='"" + htmlEncode($(this).find(""CategoryID"").text()) + ""' onClick='EditGroup(this.value);'>Edit</button><button type='button' width='50px' data-mini='true' data-icon='delete' value='"" + htmlEncode($(this).find(""CategoryID"").text()) + ""' onClick='deleteGroup(this.value);'>Delete</button></td>""",
                "",
                "                var item = ""<tr><td>"" + buttonGroup + ""<td>"" + htmlEncode($(this).find(""CategoryCode"").text()) + ""</td><td>"" + htmlEncode($(this).find(""EffectiveDate"").text()) + ""</td><td>"" + htmlEncode($(this).find(""ExpirationDate"").text()) + ""</td><td>"" + htmlEncode($(this).find(""Remarks"").text()) + ""</td></tr>""",
                "                    ",
                "                $('#tbodyItems').append(item).trigger(""create"");",
                "            });",
                "",
                "",
                "            $('#tblGroups').table(""refresh"");",
                "        }",
                "",
                "        function SaveContact() {",
                "            validateFields(""#pageContactDetails"");",
                "",
                "            if (validationErrors == false) {",
                "",
                "                $.ajax({",
                "                    type: ""POST"",",
                "                    url: ""mContactDetails.aspx/UpdateContact"",",
                "                    data: ""{userString : '"" + queryStringVars[""UserString""] +",
                StrDup(6, vbTab) & """', contactID : '"" + rfc3986EncodeURIComponent($('#txtContactID').val()) +",
                StrDup(6, vbTab) & """', firstName : '"" + rfc3986EncodeURIComponent($('#txtFirstName').val()) +",
                StrDup(6, vbTab) & """', lastName : '"" + rfc3986EncodeURIComponent($('#txtLastName').val()) +",
                StrDup(6, vbTab) & """', companyName : '"" + rfc3986EncodeURIComponent($('#txtCompanyName').val()) +",
                StrDup(6, vbTab) & """', title : '"" + rfc3986EncodeURIComponent($('#txtTitle').val()) +",
                StrDup(6, vbTab) & """', addressLine1: '"" + rfc3986EncodeURIComponent($('#txtAddressLine1').val()) +",
                StrDup(6, vbTab) & """', addressLine2: '"" + rfc3986EncodeURIComponent($('#txtAddressLine2').val()) +",
                StrDup(6, vbTab) & """', city: '"" + rfc3986EncodeURIComponent($('#txtCity').val()) +",
                StrDup(6, vbTab) & """', state: '"" + rfc3986EncodeURIComponent($('#txtState').val()) +",
                StrDup(6, vbTab) & """', zip: '"" + rfc3986EncodeURIComponent($('#txtZip').val()) +",
                StrDup(6, vbTab) & """', workPhone: '"" + rfc3986EncodeURIComponent($('#txtWorkPhone').val()) +",
                StrDup(6, vbTab) & """', workPhoneExt: '"" + rfc3986EncodeURIComponent($('#txtWorkPhoneExt').val()) +",
                StrDup(6, vbTab) & """', mobilePhone: '"" + rfc3986EncodeURIComponent($('#txtMobilePhone').val()) +",
                StrDup(6, vbTab) & """', mobilePhoneExt: '"" + rfc3986EncodeURIComponent($('#txtMobilePhoneExt').val()) +",
                StrDup(6, vbTab) & """', faxPhone: '"" + rfc3986EncodeURIComponent($('#txtFaxPhone').val()) +",
                StrDup(6, vbTab) & """', faxPhoneExt: '"" + rfc3986EncodeURIComponent($('#txtFaxPhoneExt').val()) +",
                StrDup(6, vbTab) & """', homePhone: '"" + rfc3986EncodeURIComponent($('#txtHomePhone').val()) +",
                StrDup(6, vbTab) & """', homePhoneExt: '"" + rfc3986EncodeURIComponent($('#txtHomePhoneExt').val()) +",
                StrDup(6, vbTab) & """', email : '"" + rfc3986EncodeURIComponent($('#txtEmail').val()) +",
                StrDup(6, vbTab) & """', email2 : '"" + rfc3986EncodeURIComponent($('#txtEmail2').val()) +",
                StrDup(6, vbTab) & """', remarks: '"" + rfc3986EncodeURIComponent($('#txtRemarks').val()) +",
                StrDup(6, vbTab) & """', contactType: '"" + $('#lstContactTypeDetail').val() +",
                "                        ""', notes : '"" + rfc3986EncodeURIComponent($('#txtNotes').val()) +",
                "                        ""', assignedTo : '"" + rfc3986EncodeURIComponent($('#txtAssignedTo').val()) +",
                "                        ""', salesRep : '"" + rfc3986EncodeURIComponent($('#txtSalesRep').val()) +",
                "                        ""'}"",",
                "                    contentType: ""application/json; charset=utf-8"",",
                "                    dataType: ""json"",",
                "                    success: function (data) {",
                "                        SuccesfulUpdate(data.d);",
                "                    }",
                "                });",
                "            }",
                "        }",
                "",
                "        function SuccesfulUpdate(data) {",
                "",
                "            switch (action) {",
                "                case ""AddGroup"":",
                "                    window.location.href = ""mGroupDetails.aspx?UserString="" + queryStringVars[""UserString""] + ""&contactID="" + contactID;",
                "                    break;",
                "                case ""EditGroup"":",
                "                    if (groupID > 0) {",
                "                        window.location.href = ""mGroupDetails.aspx?UserString="" + queryStringVars[""UserString""] + ""&categoryID="" + groupID + ""&contactID="" + contactID;",
                "                        contact = 0;",
                "                    }",
                "                    break;",
                "                case ""SelectProject"":",
                "                    window.location.href = ""mProject.aspx?UserString="" + queryStringVars[""UserString""] + ""&code="" + projectCode;",
                "                    break;",
                "                case ""SelectAssignedTo"":",
                "                    window.location.href = ""mUsersSearch.aspx?UserString="" + queryStringVars[""UserString""] + ""&contactID="" + contactID + ""&action=ca"";",
                "                    break; ",
                "                case ""SelectSalesRep"":",
                "                    window.location.href = ""mUsersSearch.aspx?UserString="" + queryStringVars[""UserString""] + ""&contactID="" + contactID + ""&action=cs"";",
                "                    break;",
                "                default:",
                "                    showInfoMessage(data);",
                "            }",
                "            action = """";",
                "        }",
                "",
                "",
                "        function EditGroup(categoryID) {",
                "            groupID = categoryID;",
                "            action = ""EditGroup"";",
                "            SaveContact();",
                "        }",
                "",
                "        function deleteGroup(categoryID) {",
                "            deleteAction = ""deleteGroup"";",
                "            deleteID = categoryID;",
                "            $.mobile.changePage(""mDeleteConfirm.aspx"", { transition: 'pop', role: 'dialog' });",
                "            $(""#ajaxLoaderQuote"").fadeOut();",
                "        }",
                "",
                "        function executeDelete() {",
                "            SaveContact();",
                "            switch (deleteAction) {",
                "                case ""deleteGroup"":",
                "                    executeDeleteGroup();",
                "                    break;",
                "            }",
                "",
                "            deleteID = 0;",
                "            deleteAction = """";",
                "        }",
                "",
                "        function executeDeleteGroup() {",
                "            if (deleteID > 0) {",
                "                $.ajax({",
                "                    type: ""POST"",",
                "                    url: ""mGroupDetails.aspx/DeleteGroup"",",
                "                    data: ""{userString : '"" + queryStringVars[""UserString""] +",
                "            " & StrDup(6, vbTab) & """', categoryID: '"" + deleteID +",
                "            " & StrDup(6, vbTab) & """'}"",",
                "                    contentType: ""application/json; charset=utf-8"",",
                "                    dataType: ""json"",",
                "                    success: function (data) {",
                "                        window.location.replace(""mContactDetails.aspx?UserString="" + queryStringVars[""UserString""] + ""&contactID="" + contactID);",
                "                    }",
                "                });",
                "            }",
                "        }",
                "",
                "        function GetProjects() {",
                "            if ($('#tblProjects tr').length == 1) {",
                "                $.ajax({",
                "                    type: ""POST"",",
                "                    url: ""mContactDetails.aspx/GetContactProjects"",",
                "                    data: ""{userString : '"" + queryStringVars[""UserString""] +",
                StrDup(9, vbTab) & "            ""', contactID: '"" + contactID +",
                StrDup(9, vbTab) & "            ""'}"",",
                "                    contentType: ""application/json; charset=utf-8"",",
                "                    dataType: ""xml"",",
                "                    success: function (xml) {",
                "                        $(xml).find(""Projects"").each(function () {",
                "                            var code = $(this).find(""Code"").text();",
                "                            var name = $(this).find(""ProjectName"").text();",
                "                            var status = $(this).find(""ProjectStatus"").text();",
                "                            var percentComplete = $(this).find(""PercentComplete"").text();",
                "",
                "                            var item = ""<tr><th><button type='button' width='50px' data-mini='true' value='"" + htmlEncode(code) + ""' onClick='SelectProject(this.value);'>Select</button></th><td>"" + htmlEncode(code) + ""</td><td>"" + htmlEncode(name) + ""</td><td>"" + htmlEncode(status) + ""</td><td>"" + htmlEncode(percentComplete) + ""</td></tr>"";",
                "                            $('#tbodyProjects').append(item).trigger(""create"");",
                "                        });",
                "",
                "                        $('#tblProjects').table('refresh');",
                "                    }",
                "                });",
                "            }",
                "        }",
                "",
                "        function SelectProject(code) {",
                "            projectCode = code;",
                "            action = ""SelectProject"";",
                "            SaveContact();",
                "        }",
                "",
                "    </script>",
                "",
                "    <script type=""text/javascript"">",
                "        $.fn.selectRange = function (start, end) {",
                "            return this.each(function () {",
                "                if (this.setSelectionRange) {",
                "                    this.focus();",
                "                    this.setSelectionRange(start, end);",
                "                } else if (this.createTextRange) {",
                "                    var range = this.createTextRange();",
                "                    range.collapse(true);",
                "                    range.moveEnd('character', end);",
                "                    range.moveStart('character', start);",
                "                    range.select();",
                "                }",
                "            });",
                "        };",
                "",
                "        $(document).ready(function () {",
                "            getUrlVars();",
                "",
                "            $(document).ajaxError(function (event, jqXHR, textStatus, errorThrown) {",
                "                var errorStr = jqXHR.responseText.slice(2, (jqXHR.responseText.lastIndexOf(""}"")));",
                "                if (errorStr.length > 0) {",
                "                    var hashes = errorStr.split('"",""');",
                "                    var key;",
                "                    var errorVars = [];",
                "                    for (var i = 0; i < hashes.length; i++) {",
                "                        hash = hashes[i].split("":"");",
                "                        if (hash.length >= 2) {",
                "                            key = hash[0].replace(/""/g, """");",
                "                            errorVars.push(key);",
                "                            errorVars[key] = hash.slice(1).join("":"").replace(/""/g, """");",
                "                        }",
                "                    }",
                "                    if (errorVars[""ExceptionType""] == ""System.UnauthorizedAccessException"") {",
                "                        window.location.replace(""../Login.aspx?msg="" + errorVars[""Message""]);",
                "                    }",
                "                    else {",
                "                        showErrorMessage(errorVars[""Message""] || String(errorThrown || jqXHR.status));",
                "                    }",
                "                }",
                "            });",
                "",
                "            $(document).ajaxSend(function (r, s) {",
                "                $.mobile.silentScroll(0);",
                "                $(""#ajaxLoaderDetail"").show();",
                "            });",
                "            $(document).ajaxComplete(function (r, s) {",
                "                $(""#ajaxLoaderDetail"").fadeOut();",
                "            });",
                "",
                "",
                "            //Load values for contact ",
                "            $.ajax({",
                "                type: ""POST"",",
                "                url: ""mContactDetails.aspx/GetContactDetails"",",
                "                data: ""{userString:'"" + queryStringVars[""UserString""] +",
                StrDup(6, vbTab) & """', contactID : '"" + contactID + ""'}"",",
                "                contentType: ""application/json; charset=utf-8"",",
                "                dataType: ""xml"",",
                "                success: function (xml) {",
                "                    //populate drop downs",
                "                    $('select#lstContactTypeDetail').children().remove();",
                "                    $('select#lstContactTypeDetail').append(""<option value='unselected'></option>"");",
                "                    $(xml).find(""Contact1"").each(function () {",
                "                        $('select#lstContactTypeDetail').append(""<option value='"" + htmlEncode($(this).find(""Code"").text()) + ""'>"" + htmlEncode($(this).find(""Description"").text()) + ""</option>"");",
                "                    });",
                "                    $('select#lstContactTypeDetail').val($(xml).find(""ContactType"").eq(0).text());",
                "                    $('select#lstContactTypeDetail').selectmenu(""refresh"");",
                "",
                "                    //Set Values",
                "                    $('#txtContactID').val($(xml).find(""ContactID"").eq(0).text());",
                "                    $('#txtFirstName').val($(xml).find(""FirstName"").eq(0).text());",
                "                    $('#txtLastName').val($(xml).find(""LastName"").eq(0).text());",
                "                    $('#txtCompanyName').val($(xml).find(""CompanyName"").eq(0).text());",
                "                    $('#txtTitle').val($(xml).find(""JobTitle"").eq(0).text());",
                "                    $('#txtAddressLine1').val($(xml).find(""AddressLine1"").eq(0).text());",
                "                    $('#txtAddressLine2').val($(xml).find(""AddressLine2"").eq(0).text());",
                "                    $('#txtCity').val($(xml).find(""City"").eq(0).text());",
                "                    $('#txtState').val($(xml).find(""State"").eq(0).text());",
                "                    $('#txtZip').val($(xml).find(""ZipCode"").eq(0).text());",
                "                    $('#txtWorkPhone').val($(xml).find(""PhoneWork"").eq(0).text());",
                "                    $('#txtWorkPhoneExt').val($(xml).find(""PhoneWorkExt"").eq(0).text());",
                "                    $('#txtMobilePhone').val($(xml).find(""PhoneMobile"").eq(0).text());",
                "                    $('#txtMobilePhoneExt').val($(xml).find(""PhoneMobileExt"").eq(0).text());",
                "                    $('#txtFaxPhone').val($(xml).find(""PhoneFax"").eq(0).text());",
                "                    $('#txtFaxPhoneExt').val($(xml).find(""PhoneFaxExt"").eq(0).text());",
                "                    $('#txtHomePhone').val($(xml).find(""PhoneHome"").eq(0).text());",
                "                    $('#txtHomePhoneExt').val($(xml).find(""PhoneHomeExt"").eq(0).text());",
                "                    $('#txtEmail').val($(xml).find(""Email"").eq(0).text());",
                "                    $('#txtEmail2').val($(xml).find(""Email2"").eq(0).text());",
                "                    $('#txtRemarks').val($(xml).find(""Remarks"").eq(0).text());",
                "                    $('#txtAssignedTo').val($(xml).find(""AssignedTo"").eq(0).text());",
                "                    $('#txtSalesRep').val($(xml).find(""ContactSalesRep"").eq(0).text());",
                "",
                "                    $('#listContactActivities').children().remove('li');",
                "",
                "                    $(xml).find(""Contact"").each(function () {",
                "                        if ($(this).find(""ActivityID"").text().length != 0) {",
                "                            var endDate = """"",
                "                            if ($(this).find(""StartDate"").text() != $(this).find(""EndDate"").text()) {",
                "                                endDate = "" - "" + htmlEncode($(this).find(""EndDate"").text());",
                "                            }",
                "                            $('#listContactActivities').append(""<li><a href=\""mActivity.aspx?UserString="" + htmlEncode(queryStringVars[""UserString""]) + ""&activityID="" + htmlEncode($(this).find(""ActivityID"").text()) + ""\"" rel=\""external\"">"" + htmlEncode($(this).find(""ActivityType"").text()) + ""<p><br/>"" + htmlEncode($(this).find(""Description"").text()) + ""<br/>Assigned To: "" + htmlEncode($(this).find(""AssignedTo"").text()) + ""</p><p class='ui-li-aside'><strong>"" + htmlEncode($(this).find(""StartDate"").text()) + endDate + ""<br/>"" + htmlEncode($(this).find(""StartTime"").text()) + "" - "" + htmlEncode($(this).find(""EndTime"").text()) + ""</strong></p></a></li>"");",
                "                        }",
                "                    });",
                "                    $('#listContactActivities').listview(""refresh"");",
                "",
                "",
                "                    $('#txtNotes').val($(xml).find(""Notes"").eq(0).text());",
                "                    $('#txtNotes').trigger(""keyup"");  //trigger the auto grow functionality to properly size ",
                "",
                "                    userID = $(xml).find(""NewDataSet"").attr(""userID"");",
                "",
                "                    SetGroups(xml);",
                "                }",
                "            });",
                "",
                "",
                "            //page init setting",
                "            homeURL = ""mHome.aspx?UserString="" + queryStringVars[""UserString""];",
                "            messageDiv = ""#contactDetailMessages"";",
                "            clearMessage();",
                "            if (queryStringVars[""New""]) {",
                "                showInfoMessage(""Contact Added"");",
                "            }",
                "            $('#detailsHomeLink').attr(""href"", homeURL);",
                "            $(""#ajaxLoaderDetail"").hide();",
                "",
                "            //Set the expanded div based on memory if returning to the page",
                "            try {",
                "                if (localStorage['contactID'] == contactID) {",
                "",
                "                    if (localStorage['divContactSummaryExpanded'] == 'false') {",
                "                        $('#divSummary').trigger(""collapse"");",
                "                    } else {",
                "                        $('#divSummary').trigger(""expand"");",
                "                    }",
                "",
                "                    if (localStorage['divContactNotesExpanded'] == 'true') {",
                "                        $('#divNotes').trigger(""expand"");",
                "                    } else {",
                "                        $('#divNotes').trigger(""collapse"");",
                "                    }",
                "",
                "                    if (localStorage['divContactActivitiesExpanded'] == 'true') {",
                "                        $('#divActivities').trigger(""expand"");",
                "                    } else {",
                "                        $('#divActivities').trigger(""collapse"");",
                "                    }",
                "",
                "                    if (localStorage['divContactProjectsExpanded'] == 'true') {",
                "                        GetProjects();",
                "                        $('#divProjects').trigger(""expand"");",
                "                    } else {",
                "                        $('#divProjects').trigger(""collapse"");",
                "                    }",
                "",
                "                    if (localStorage['divContactGroupsExpanded'] == 'true') {",
                "                        $('#divGroups').trigger(""expand"");",
                "                    } else {",
                "                        $('#divGroups').trigger(""collapse"");",
                "                    }",
                "",
                "                } else {",
                "                    localStorage['contactID'] = contactID;",
                "                }",
                "            }",
                "            catch (err) {",
                "            }",
                "",
                "",
                "            //Add a listener to collapsible divs to set in local memory",
                "            $('#divSummary').bind('expand', function () {",
                "                try {",
                "                    localStorage['divContactSummaryExpanded'] = true;",
                "                }",
                "                catch (err) { }",
                "            }).bind('collapse', function () {",
                "                try {",
                "                    localStorage['divContactSummaryExpanded'] = false;",
                "                }",
                "                catch (err) { }",
                "            });",
                "",
                "            $('#divNotes').bind('expand', function () {",
                "                try {",
                "                    localStorage['divContactNotesExpanded'] = true;",
                "                }",
                "                catch (err) { }",
                "            }).bind('collapse', function () {",
                "                try {",
                "                    localStorage['divContactNotesExpanded'] = false;",
                "                }",
                "                catch (err) { }",
                "            });",
                "",
                "            $('#divActivities').bind('expand', function () {",
                "                try {",
                "                    localStorage['divContactActivitiesExpanded'] = true;",
                "                }",
                "                catch (err) { }",
                "            }).bind('collapse', function () {",
                "                try {",
                "                    localStorage['divContactActivitiesExpanded'] = false;",
                "                }",
                "                catch (err) { }",
                "            });",
                "",
                "            $('#divProjects').bind('expand', function () {",
                "                GetProjects()",
                "                try {",
                "                    localStorage['divContactProjectsExpanded'] = true;",
                "                }",
                "                catch (err) { }",
                "            }).bind('collapse', function () {",
                "                try {",
                "                    localStorage['divContactProjectsExpanded'] = false;",
                "                }",
                "                catch (err) { }",
                "            });",
                "",
                "            $('#divGroups').bind('expand', function () {",
                "                try {",
                "                    $('#txtNotes').trigger(""keyup"");  //trigger the auto grow functionality to properly size ",
                "                    localStorage['divContactGroupsExpanded'] = true;",
                "                }",
                "                catch (err) { }",
                "            }).bind('collapse', function () {",
                "                try {",
                "                    localStorage['divContactGroupsExpanded'] = false;",
                "                }",
                "                catch (err) { }",
                "            });",
                "",
                "        ",
                "",
                "            //Add a click listener on the Contact Update button",
                "            $('#btnSaveContact').click(function () {",
                "                SaveContact();",
                "            });",
                "",
                "            $('#btnConfirmSave').click(function () {",
                "                $('#btnSaveContact').click();",
                "                $('#dlgConfirmCancel').dialog(""close"");",
                "                $(""#ajaxLoaderDetail"").hide();",
                "            });",
                "",
                "            //Add a click listener on the Cancel button",
                "            $('#btnCancel').click(function () {",
                "                $.mobile.changePage($(""#dlgConfirmCancel""), { transition: 'pop', role: 'dialog' });",
                "                $(""#ajaxLoaderDetail"").hide();",
                "            });",
                "",
                "            $('#btnConfirmCancel').click(function () {",
                "                window.location.replace(homeURL);",
                "            });",
                "",
                "            //Add a click listener on the Delete button",
                "            $('#btnDeleteContact').click(function () {",
                "            });",
                "",
                "            $('#btnDateTimeStampNotes').click(function () {",
                "                var now = new Date();",
                "                var dateTime = (now.getMonth() + 1) + '/' + now.getDate() + '/' + now.getFullYear() + '  ' + now.toLocaleTimeString();",
                "                var user = '(' + userID + ') - ';",
                "                var dateTimeStamp = dateTime + '  ' + user + '\r\n';",
                "                $('#txtNotes').val(dateTimeStamp + $('#txtNotes').val());",
                "                $('#txtNotes').selectRange(dateTimeStamp.length - 2, dateTimeStamp.length - 2);",
                "                $('#txtNotes').focus();",
                "            });",
                "",
                "            //Add a click listener on the AddGroup button",
                "            $('#btnAddGroup').click(function () {",
                "                action = ""AddGroup"";",
                "                SaveContact();",
                "            });",
                "",
                "",
                "            //Add a click listener on the Assigned To Select button",
                "            $('#btnSelectAssignedTo').click(function () {",
                "                action = ""SelectAssignedTo"";",
                "                SaveContact();",
                "            });",
                "",
                "",
                "            //Add a click listener on the Sales Rep To Select button",
                "            $('#btnSelectSalesRep').click(function () {",
                "                action = ""SelectSalesRep"";",
                "                SaveContact();",
                "            });",
                "",
                "        });",
                "    </script>",
                "",
                "</head>",
                "<body>",
                "    <div id=""pageContactDetails"" data-role=""page"" data-theme=""c"">",
                "        <div data-role=""header"" data-theme=""b"">",
                "            <a href=""mHome.aspx"" data-rel=""back"" data-icon=""back"" data-theme=""b"">Back</a>",
                "            <h1>",
                "                Contact Details",
                "            </h1>",
                "            <a id=""detailsHomeLink"" data-icon=""home"" rel=""external"" data-theme=""b"">Home</a>",
                "        </div>",
                "        <!-- /header -->",
                "        <div data-role=""content"" data-theme=""c"">",
                "            <div id=""ajaxLoaderDetail"" class=""ui-loader ui-body-a ui-corner-all"">",
                "                <span class=""ui-icon ui-icon-loading spin""></span>",
                "            </div>",
                "            "}))
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildSummaryStartLiteral() As LiteralControl
            Dim literal As New LiteralControl(String.Join(vbCrLf, New String() {
                "",
                "            <div id=""divSummary"" data-role=""collapsible"" data-collapsed=""false"" data-theme=""b""",
                "                data-content-theme=""c"">",
                "                <h4>",
                "                    Summary</h4>",
                "                <label for=""txtContactID"">",
                "                    Contact ID:</label>",
                "                <input id=""txtContactID"" name=""txtContactID"" type=""text"" value="""" readonly=""readonly"" />",
                "                <br />",
                "                <label for=""txtFirstName"">",
                "                    First Name:</label>",
                "                <input id=""txtFirstName"" name=""txtFirstName"" type=""text"" value="""" data-clear-btn=""true""",
                "                    maxlength=""30"" />",
                "                <br />",
                "                <label for=""txtLastName"">",
                "                    Last Name:</label>",
                "                <input id=""txtLastName"" name=""txtLasttName"" type=""text"" value="""" data-clear-btn=""true""",
                "                    maxlength=""30"" />",
                "                <br />",
                "                <label for=""txtCompanyName"">",
                "                    Company Name:</label>",
                "                <input id=""txtCompanyName"" name=""txtCompanyName"" type=""text"" value="""" data-clear-btn=""true""",
                "                    maxlength=""100"" />",
                "                <br />",
                "                <label for=""txtTitle"">",
                "                    Title:</label>",
                "                <input id=""txtTitle"" name=""txtTitle"" type=""text"" value="""" data-clear-btn=""true"" maxlength=""100"" />",
                "                <br />",
                "                <label for=""txtAddressLine1"">",
                "                    Address Line 1:</label>",
                "                <input id=""txtAddressLine1"" name=""txtAddressLine1"" type=""text"" value="""" data-clear-btn=""true""",
                "                    maxlength=""50"" />",
                "                <br />",
                "                <label for=""txtAddressLine2"">",
                "                    Address Line 2:</label>",
                "                <input id=""txtAddressLine2"" name=""txtAddressLine2"" type=""text"" value="""" data-clear-btn=""true""",
                "                    maxlength=""50"" />",
                "                <br />",
                "                <label for=""txtCity"">",
                "                    City:</label>",
                "                <input id=""txtCity"" name=""txtCity"" type=""text"" value="""" data-clear-btn=""true"" maxlength=""50"" />",
                "                <br />",
                "                <label for=""txtState"">",
                "                    State:</label>",
                "                <input id=""txtState"" name=""txtState"" type=""text"" value="""" data-clear-btn=""true"" maxlength=""2"" />",
                "                <br />",
                "                <label for=""txtZip"">",
                "                    Zip:</label>",
                "                <input id=""txtZip"" name=""txtZip"" type=""text"" value="""" data-clear-btn=""true"" maxlength=""10"" />",
                "                <br />",
                "                <label for=""txtWorkPhone"">",
                "                    Work Phone:</label>",
                "                <div class=""ui-grid-a"">",
                "                    <div class=""ui-block-a"" style=""width: 50%; margin-right: 20px;"">",
                "                        <input id=""txtWorkPhone"" name=""txtWorkPhone"" type=""tel"" value="""" data-clear-btn=""true""",
                "                            maxlength=""21"" />",
                "                    </div>",
                "                    <div class=""ui-block-b"" style=""width: 25%;"">",
                "                        <input id=""txtWorkPhoneExt"" name=""txtWorkPhoneExt"" type=""text"" value="""" data-clear-btn=""true""",
                "                            maxlength=""10"" />",
                "                    </div>",
                "                </div>",
                "                <br />",
                "                <label for=""txtMobilePhone"">",
                "                    Mobile Phone:</label>",
                "                <div class=""ui-grid-a"">",
                "                    <div class=""ui-block-a"" style=""width: 50%; margin-right: 20px;"">",
                "                        <input id=""txtMobilePhone"" name=""txtMobilePhone"" type=""tel"" value="""" data-clear-btn=""true""",
                "                            maxlength=""21"" />",
                "                    </div>",
                "                    <div class=""ui-block-b"" style=""width: 25%;"">",
                "                        <input id=""txtMobilePhoneExt"" name=""txtMobilePhoneExt"" type=""text"" value="""" data-clear-btn=""true""",
                "                            maxlength=""10"" />",
                "                    </div>",
                "                </div>",
                "                <br />",
                "                <label for=""txtFaxPhone"">",
                "                    Fax Phone:</label>",
                "                <div class=""ui-grid-a"">",
                "                    <div class=""ui-block-a"" style=""width: 50%; margin-right: 20px;"">",
                "                        <input id=""txtFaxPhone"" name=""txtFaxPhone"" type=""tel"" value="""" data-clear-btn=""true""",
                "                            maxlength=""21"" />",
                "                    </div>",
                "                    <div class=""ui-block-b"" style=""width: 25%;"">",
                "                        <input id=""txtFaxPhoneExt"" name=""txtFaxPhoneExt"" type=""text"" value="""" data-clear-btn=""true""",
                "                            maxlength=""10"" />",
                "                    </div>",
                "                </div>",
                "                <br />",
                "                <label for=""txtHomePhone"">",
                "                    Home Phone:</label>",
                "                <div class=""ui-grid-a"">",
                "                    <div class=""ui-block-a"" style=""width: 50%; margin-right: 20px;"">",
                "                        <input id=""txtHomePhone"" name=""txtHomePhone"" type=""tel"" value="""" data-clear-btn=""true""",
                "                            maxlength=""21"" />",
                "                    </div>",
                "                    <div class=""ui-block-b"" style=""width: 25%;"">",
                "                        <input id=""txtHomePhoneExt"" name=""txtHomePhoneExt"" type=""text"" value="""" data-clear-btn=""true""",
                "                            maxlength=""10"" />",
                "                    </div>",
                "                </div>",
                "                <br />",
                "                <label for=""txtEmail"">",
                "                    Primary Email:</label>",
                "                <input id=""txtEmail"" name=""txtEmail"" type=""text"" value="""" data-clear-btn=""true"" maxlength=""100"" />",
                "                <br />",
                "                <label for=""txtEmail2"">",
                "                    Secondary Email:</label>",
                "                <input id=""txtEmail2"" name=""txtEmail2"" type=""text"" value="""" data-clear-btn=""true""",
                "                    maxlength=""100"" />",
                "                <br />",
                "                <label id=""lblRemarks"" for=""txtRemarks"">",
                "                    Remarks:</label>",
                "                <textarea id=""txtRemarks"" name=""txtRemarks"" maxlength=""254""></textarea>",
                "                <br />",
                "                <label id=""r_lblContactTypeDetail"" for=""lstContactTypeDetail"" class=""select"">",
                "                    Contact Type:</label>",
                "                <select id=""lstContactTypeDetail"" name=""r_lstContactTypeDetail"">",
                "                    <option></option>",
                "                </select>",
                "                <br />",
                "",
                "                <div id=""divAssignedTo"">",
                "                    <label id=""lblAssignedTo"" for=""txtAssignedTo"">",
                "                        Assigned To:</label>",
                "                    <div data-role=""fieldcontain"">",
                "                        <div class=""ui-grid-a"">",
                "                            <div class=""ui-block-a"">",
                "                                <input id=""txtAssignedTo"" type=""text"" data-clear-btn=""true"" name=""txtAssignedTo""",
                "                                    data-inline=""true"" />",
                "                            </div>",
                "                            <div class=""ui-block-b"">",
                "                                "}))
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildSelectAssignedToTextLiteral() As LiteralControl
            Dim literal As New LiteralControl("Select Assigned To")
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildSelectAssignedToAnchor() As HtmlAnchor
            Dim anchor As New HtmlAnchor()
            btnSelectAssignedTo = anchor
            anchor.ID = "btnSelectAssignedTo"
            CType(anchor, IAttributeAccessor).SetAttribute("data-role", "button")
            CType(anchor, IAttributeAccessor).SetAttribute("rel", "external")
            CType(anchor, IAttributeAccessor).SetAttribute("data-icon", "search")
            CType(anchor, IAttributeAccessor).SetAttribute("data-inline", "true")
            CType(anchor, IAttributeAccessor).SetAttribute("data-mini", "true")
            Dim text As LiteralControl = BuildSelectAssignedToTextLiteral()
            Dim parser As IParserAccessor = anchor
            parser.AddParsedSubObject(text)
            Return anchor
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildSalesRepStartLiteral() As LiteralControl
            Dim literal As New LiteralControl(String.Join(vbCrLf, New String() {
                "",
                "                            </div>",
                "                        </div>",
                "                    </div>",
                "                </div>",
                "",
                "                <div id=""div1"">",
                "                    <label id=""lblSalesRep"" for=""txtSalesRep"">",
                "                        Sales Rep:</label>",
                "                    <div data-role=""fieldcontain"">",
                "                        <div class=""ui-grid-a"">",
                "                            <div class=""ui-block-a"">",
                "                                <input id=""txtSalesRep"" type=""text"" data-clear-btn=""true"" name=""txtSalesRep""",
                "                                    data-inline=""true"" />",
                "                            </div>",
                "                            <div class=""ui-block-b"">",
                "                                "}))
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildSelectSalesRepTextLiteral() As LiteralControl
            Dim literal As New LiteralControl("Select Sales Rep")
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildSelectSalesRepAnchor() As HtmlAnchor
            Dim anchor As New HtmlAnchor()
            btnSelectSalesRep = anchor
            anchor.ID = "btnSelectSalesRep"
            CType(anchor, IAttributeAccessor).SetAttribute("data-role", "button")
            CType(anchor, IAttributeAccessor).SetAttribute("rel", "external")
            CType(anchor, IAttributeAccessor).SetAttribute("data-icon", "search")
            CType(anchor, IAttributeAccessor).SetAttribute("data-inline", "true")
            CType(anchor, IAttributeAccessor).SetAttribute("data-mini", "true")
            Dim text As LiteralControl = BuildSelectSalesRepTextLiteral()
            Dim parser As IParserAccessor = anchor
            parser.AddParsedSubObject(text)
            Return anchor
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildSummaryEndLiteral() As LiteralControl
            Dim literal As New LiteralControl(String.Join(vbCrLf, New String() {
                "",
                "                            </div>",
                "                        </div>",
                "                    </div>",
                "                </div>",
                "            </div>",
                "            "}))
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildNotesLiteral() As LiteralControl
            Dim literal As New LiteralControl(String.Join(vbCrLf, New String() {
                "",
                "            <div id=""divNotes"" data-role=""collapsible"" data-collapsed=""true"" data-theme=""b"" data-content-theme=""c"">",
                "                <h4>",
                "                    Notes</h4>",
                "                <textarea id=""txtNotes"" name=""txtNotes""></textarea><br />",
                "                <button id=""btnDateTimeStampNotes"" type=""button"" value=""DateTimeStamp"" data-theme=""c""",
                "                    data-inline=""true"" data-mini=""true"">",
                "                    Date & Time Stamp</button>",
                "            </div>",
                "            "}))
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildActivitiesLiteral() As LiteralControl
            Dim literal As New LiteralControl(String.Join(vbCrLf, New String() {
                "",
                "            <div id=""divActivities"" data-role=""collapsible"" data-collapsed=""true"" data-theme=""b"" data-content-theme=""c"">",
                "                <h4>",
                "                    Activities</h4>",
                "                <ul id=""listContactActivities"" data-role=""listview"" data-inset=""true"">",
                "                </ul>",
                "            </div>",
                "            "}))
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildProjectsLiteral() As LiteralControl
            Dim literal As New LiteralControl(String.Join(vbCrLf, New String() {
                "",
                "            <div id=""divProjects"" data-role=""collapsible"" data-collapsed=""true"" data-theme=""b""",
                "                data-content-theme=""c"">",
                "                <h4>",
                "                    Projects</h4>",
                "                <div>",
                "                    <table id=""tblProjects"" data-role=""table"" data-mode=""reflow"" class=""table-stripe table-stroke ui-responsive"">",
                "                        <thead>",
                "                            <tr>",
                "                                <th data-priority=""1"">",
                "                                </th>",
                "                                <th data-priority=""2"">",
                "                                    <label>",
                "                                        Code</label>",
                "                                </th>",
                "                                <th data-priority=""3"">",
                "                                    <label>",
                "                                        Name</label>",
                "                                </th>",
                "                                <th data-priority=""4"">",
                "                                    <label>",
                "                                        Status</label>",
                "                                </th>",
                "                                <th data-priority=""5"">",
                "                                    <label>",
                "                                        % Complete</label>",
                "                                </th>",
                "                            </tr>",
                "                        </thead>",
                "                        <tbody id=""tbodyProjects"">",
                "                        </tbody>",
                "                    </table>",
                "                </div>",
                ""}))
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildProjectsEndLiteral() As LiteralControl
            Dim literal As New LiteralControl(String.Join(vbCrLf, New String() {
                "",
                "            </div>",
                "            "}))
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildGroupsLiteral() As LiteralControl
            Dim literal As New LiteralControl(String.Join(vbCrLf, New String() {
                "",
                "            <div id=""divGroups"" data-role=""collapsible"" data-collapsed=""true"" data-theme=""b""",
                "                data-content-theme=""c"">",
                "                <h4>",
                "                    Groups</h4>",
                "                <div>",
                "                    <table id=""tblGroups"" data-role=""table"" data-mode=""reflow"" class=""table-stripe table-stroke ui-responsive"">",
                "                        <thead>",
                "                            <tr>",
                "                                <th data-priority=""1"">",
                "                                </th>",
                "                                <th data-priority=""2"">",
                "                                    <label>",
                "                                        Group</label>",
                "                                </th>",
                "                                <th data-priority=""3"">",
                "                                    <label>",
                "                                        Effective</label>",
                "                                </th>",
                "                                <th data-priority=""4"">",
                "                                    <label>",
                "                                        Expiration</label>",
                "                                </th>",
                "                                <th data-priority=""5"">",
                "                                    <label>",
                "                                        Remarks</label>",
                "                                </th>",
                "                            </tr>",
                "                        </thead>",
                "                        <tbody id=""tbodyItems"">",
                "                        </tbody>",
                "                    </table>",
                "                </div>",
                "                "}))
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildAddGroupTextLiteral() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                    Add Item")
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildAddGroupButton() As HtmlButton
            Dim button As New HtmlButton()
            btnAddGroup = button
            button.ID = "btnAddGroup"
            CType(button, IAttributeAccessor).SetAttribute("data-icon", "plus")
            CType(button, IAttributeAccessor).SetAttribute("data-inline", "true")
            Dim text As LiteralControl = BuildAddGroupTextLiteral()
            Dim parser As IParserAccessor = button
            parser.AddParsedSubObject(text)
            Return button
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildGroupsSpacingLiteral() As LiteralControl
            Dim literal As New LiteralControl(vbCrLf & "                ")
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildFooterStartLiteral() As LiteralControl
            Dim literal As New LiteralControl(String.Join(vbCrLf, New String() {
                "",
                "            </div>",
                "        </div>",
                "        <!-- /content -->",
                "        <div id=""divFooter"" data-role=""footer"" data-position=""fixed"" data-theme=""b"">",
                "            <div class=""ui-grid-b"">",
                "                <div class=""ui-block-a"">",
                "                    "}))
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildSaveContactButton() As HtmlInputButton
            Dim button As New HtmlInputButton()
            btnSaveContact = button
            button.ID = "btnSaveContact"
            CType(button, IAttributeAccessor).SetAttribute("type", "button")
            button.Value = "Save"
            CType(button, IAttributeAccessor).SetAttribute("data-role", "button")
            CType(button, IAttributeAccessor).SetAttribute("data-theme", "e")
            Return button
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildFooterMiddleLiteral() As LiteralControl
            Dim literal As New LiteralControl(String.Join(vbCrLf, New String() {
                "",
                "                </div>",
                "                <div class=""ui-block-b"">",
                "                    <input id=""btnCancel"" type=""button"" value=""Exit"" data-role=""button"" data-theme=""d"" />",
                "                </div>",
                "                <div class=""ui-block-c"">",
                "                    "}))
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildDocumentEndLiteral() As LiteralControl
            Dim literal As New LiteralControl(String.Join(vbCrLf, New String() {
                "",
                "                </div>",
                "            </div>",
                "            <div id=""contactDetailMessages"" style=""max-height: 200px; overflow: auto"">",
                "                <h4>",
                "                </h4>",
                "            </div>",
                "        </div>",
                "    </div>",
                "    <!-- Cancel Confirm Dialog -->",
                "    <div data-role=""dialog"" id=""dlgConfirmCancel"" data-theme=""d"">",
                "        <div data-role=""header"" data-theme=""e"">",
                "            <h1>Exit Page?",
                "            </h1>",
                "        </div>",
                "        <div data-role=""content"" data-theme=""d"">",
                "            <h3>Are you sure you want to exit this page without saving?</h3>",
                "            <div class=""ui-grid-a"" style=""text-align: center;"">",
                "                <div class=""ui-block-a"">",
                "                    <input id=""btnConfirmSave"" type=""button"" value=""Save Changes"" data-role=""button"" data-theme=""b"" />",
                "                </div>",
                "                <div class=""ui-block-b"">",
                "                    <input id=""btnConfirmCancel"" type=""button"" value=""Exit"" data-role=""button"" data-theme=""c"" />",
                "                </div>",
                "            </div>",
                "        </div>",
                "    </div>",
                "    <!-- /Cancel Confirm Dialog -->",
                "    <!-- /page -->",
                "</body>",
                "</html>",
                ""}))
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Sub BuildControlTree(pageControl As mobile_mcontactdetails_aspx)
            InitializeCulture()
            Dim documentStart As LiteralControl = BuildDocumentStartLiteral()
            Dim projectsEnd, groups As LiteralControl
            Dim addGroup As HtmlButton
            Dim groupsSpacing, footerStart As LiteralControl
            Dim saveContact As HtmlInputButton
            Dim footerMiddle, documentEnd, summaryStart As LiteralControl
            Dim selectAssignedTo As HtmlAnchor
            Dim salesRepStart As LiteralControl
            Dim selectSalesRep As HtmlAnchor
            Dim summaryEnd, notes, activities, projects As LiteralControl
            Dim parser As IParserAccessor = pageControl
            parser.AddParsedSubObject(documentStart)
            summaryStart = BuildSummaryStartLiteral()
            parser.AddParsedSubObject(summaryStart)
            selectAssignedTo = BuildSelectAssignedToAnchor()
            parser.AddParsedSubObject(selectAssignedTo)
            salesRepStart = BuildSalesRepStartLiteral()
            parser.AddParsedSubObject(salesRepStart)
            selectSalesRep = BuildSelectSalesRepAnchor()
            parser.AddParsedSubObject(selectSalesRep)
            summaryEnd = BuildSummaryEndLiteral()
            parser.AddParsedSubObject(summaryEnd)
            notes = BuildNotesLiteral()
            parser.AddParsedSubObject(notes)
            activities = BuildActivitiesLiteral()
            parser.AddParsedSubObject(activities)
            projects = BuildProjectsLiteral()
            parser.AddParsedSubObject(projects)
            projectsEnd = BuildProjectsEndLiteral()
            parser.AddParsedSubObject(projectsEnd)
            groups = BuildGroupsLiteral()
            parser.AddParsedSubObject(groups)
            addGroup = BuildAddGroupButton()
            parser.AddParsedSubObject(addGroup)
            groupsSpacing = BuildGroupsSpacingLiteral()
            parser.AddParsedSubObject(groupsSpacing)
            footerStart = BuildFooterStartLiteral()
            parser.AddParsedSubObject(footerStart)
            saveContact = BuildSaveContactButton()
            parser.AddParsedSubObject(saveContact)
            footerMiddle = BuildFooterMiddleLiteral()
            parser.AddParsedSubObject(footerMiddle)
            documentEnd = BuildDocumentEndLiteral()
            parser.AddParsedSubObject(documentEnd)
        End Sub

        <DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            BuildControlTree(Me)
            AddWrappedFileDependencies(fileDependencies)
            Request.ValidateInput()
        End Sub

        <DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            Return 994033196
        End Function

        <DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(context As System.Web.HttpContext)
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
