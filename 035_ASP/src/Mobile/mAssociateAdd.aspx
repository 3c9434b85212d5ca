<%@ Page Language="VB" AutoEventWireup="false" CodeFile="mAssociateAdd.aspx.vb" Inherits="Mobile_mAssociateAdd" %>

<!DOCTYPE html>
<html>
<head>
	<title>Add Associate</title>
	<meta name="viewport" content="width=device-width, initial-scale=1" />
	<link rel="Stylesheet" type="text/css" href="../StyleSheets/JQueryMobile/jquery.mobile-1.3.1.min.css" />
    <link rel="stylesheet" href="MobileValroRix.css" type="text/css" />

    <script type="text/javascript" src="../Scripts/Utility.js"></script>
    <script type="text/javascript" src="../Scripts/JQuery/jquery-1.7.2.min.js"></script>
    <script type="text/javascript" src="../Scripts/JQueryMobile/jquery.mobile-1.3.1.min.js"></script>

	<script type="text/javascript">

	    var queryStringVars = [];
	    var validationErrors = false;
	    var messageDiv = "";
	    var homeURL = null;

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

	    function validateFields(pageDiv) {
	        validationErrors = false;

	        $('#r_lblContactID').removeClass("missing");
	        var contactID = $('#txtContactID').val();
	        if (contactID.length > 0) {
	            if (isNaN(contactID)) {
	                $('#r_lblContactID').addClass("missing");
	                showErrorMessage("Contact ID must be a valid numeric value.");
	                validationErrors = true;
	                return;
	            }
	        } else {
	            $('#r_lblContactID').addClass("missing");
	            showErrorMessage("Please select a contact.");
	            validationErrors = true;
	            return;
	        }

	        var inputMapVar = $('input[name*="_r"]');
	        //Reset validation highlighted elements
	        inputMapVar.each(function (index) {
                $('label[for="' + this.id + '"]').removeClass("missing");
	        });
	        //Perform Validataion
	        inputMapVar.each(function (index) {
	            if ($(this).val() == null || $(this).val() == "") {
	                $('label[for="' + this.id + '"]').addClass("missing");
	                validationErrors = true;
	            }
	        });

	        var selectAssociateType = $('select[name*="r_lstAssociateType"]');
	        var selectAssociateTypeLabel = $('label[id*="r_lblAssociateType"]');
	        //Reset validation highlighted elements
	        selectAssociateTypeLabel.removeClass("missing");
	        //Perform Validataion
	        if (selectAssociateType.val() == "unselected") {
	            selectAssociateTypeLabel.addClass("missing");
	            validationErrors = true;
	        }

	        //alert to error
	        if (validationErrors) {
	            showErrorMessage("Please fill in all required fields before submitting.");
	        }
	        else {
	            clearMessage();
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
	        message = $('<div/>').text(message).html();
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
	        message = $('<div/>').text(message).html();
	        message = message.replace(/\\r\\n/g, "<br/>");
	        $(messageDiv).html(message);
	        $.mobile.silentScroll(0);
	    }

	    function clearMessage() {
	        $(messageDiv).html("");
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

	        $(document).ajaxSend(function (r, s) {
	            $.mobile.silentScroll(0);
	            $("#ajaxLoaderAdd").show();
	        });
	        $(document).ajaxComplete(function (r, s) {
	            $("#ajaxLoaderAdd").fadeOut();
	        });

	        //Load values for Associate type
	        $.ajax({
	            type: "POST",
	            url: "mAssociateAdd.aspx/GetAssociateTypes",
	            data: "{userString:'" + queryStringVars["UserString"] + "'}",
	            contentType: "application/json; charset=utf-8",
	            dataType: "xml",
	            success: function (xml) {
	                $('select#lstAssociateTypeAdd').children().remove();
	                $('select#lstAssociateTypeAdd').append("<option value='unselected'></option>");
	                $(xml).find("AssociateType").each(function () {
	                    $('select#lstAssociateTypeAdd').append($('<option></option>').val($(this).find("Code").text()).text($(this).find("Description").text()));
	                });
	                $('select#lstAssociateTypeAdd').selectmenu("refresh");
	            }
	        });


	        //page init setting
	        homeURL = "mHome.aspx?UserString=" + queryStringVars["UserString"];
	        messageDiv = "#AssociateAddMessages";
	        clearMessage();
	        $('#addHomeLink').attr("href", homeURL);
	        $("#ajaxLoaderAdd").hide();

	        if ("contactID" in queryStringVars) {
	             $('#txtContactID').val(queryStringVars["contactID"]);
	        }


	        //Add a click listener on the Associate Add button
	        $('#btnAddAssociate').click(function () {

	            validateFields("#pageAddAssociate");

	            if (validationErrors == false) {

	                $.ajax({
	                    type: "POST",
	                    url: "mAssociateAdd.aspx/AddAssociate",
	                    data: "{userString : '" + queryStringVars["UserString"] +
                        "', contactID: '" + $('#txtContactID').val() +
						"', firstName : '" + rfc3986EncodeURIComponent($('#txtAddFirstName').val()) +
						"', lastName : '" + rfc3986EncodeURIComponent($('#txtAddLastName').val()) +
						"', companyName : '" + rfc3986EncodeURIComponent($('#txtAddCompanyName').val()) +
						"', title : '" + rfc3986EncodeURIComponent($('#txtAddTitle').val()) +
						"', addressLine1: '" + rfc3986EncodeURIComponent($('#txtAddAddressLine1').val()) +
						"', addressLine2: '" + rfc3986EncodeURIComponent($('#txtAddAddressLine2').val()) +
						"', city: '" + rfc3986EncodeURIComponent($('#txtAddCity').val()) +
						"', state: '" + rfc3986EncodeURIComponent($('#txtAddState').val()) +
						"', zip: '" + rfc3986EncodeURIComponent($('#txtAddZip').val()) +
						"', workPhone: '" + rfc3986EncodeURIComponent($('#txtAddWorkPhone').val()) +
						"', workPhoneExt: '" + rfc3986EncodeURIComponent($('#txtAddWorkPhoneExt').val()) +
						"', mobilePhone: '" + rfc3986EncodeURIComponent($('#txtAddMobilePhone').val()) +
						"', mobilePhoneExt: '" + rfc3986EncodeURIComponent($('#txtAddMobilePhoneExt').val()) +
						"', faxPhone: '" + rfc3986EncodeURIComponent($('#txtAddFaxPhone').val()) +
						"', faxPhoneExt: '" + rfc3986EncodeURIComponent($('#txtAddFaxPhoneExt').val()) +
						"', homePhone: '" + rfc3986EncodeURIComponent($('#txtAddHomePhone').val()) +
						"', homePhoneExt: '" + rfc3986EncodeURIComponent($('#txtAddHomePhoneExt').val()) +
						"', email : '" + rfc3986EncodeURIComponent($('#txtAddEmail').val()) +
						"', email2 : '" + rfc3986EncodeURIComponent($('#txtAddEmail2').val()) +
						"', remarks: '" + rfc3986EncodeURIComponent($('#txtAddRemarks').val()) +
						"', associateType: '" + $('#lstAssociateTypeAdd').val() + "'}",
	                    contentType: "application/json; charset=utf-8",
	                    dataType: "json",
	                    success: function (data) {
	                        window.location.replace("mAssociateDetails.aspx?UserString=" + queryStringVars["UserString"] + "&AssociateID=" + data.d + "&New=1");
	                    }
	                });
	            }
	        });

	        //Add a click listener on the Contact Search button
	        $('#btnContactSearchLink').click(function () {
	            window.location.href = "mContactSearch.aspx?UserString=" + queryStringVars["UserString"] + "&action=assoca";
	        });

	    });
	</script>

</head>
<body>
	<div id="pageAddAssociate" data-role="page" data-theme="c">
		<div data-role="header" data-theme="b">
			<a href="mHome.aspx" data-rel="back" data-icon="back" data-theme="b">Back</a>
			<h1>
				Add Associate
			</h1>
			<a id="addHomeLink" data-icon="home" rel="external" data-theme="b">Home</a>
		</div>
		<!-- /header -->
		<div data-role="content" data-theme="c">
			<div id="AssociateAddMessages" style="max-height:200px;overflow:auto">
				<h4>
				</h4>
			</div>
			<div id="ajaxLoaderAdd" class="ui-loader ui-body-a ui-corner-all">
				<span class="ui-icon ui-icon-loading spin"></span>
			</div>

            <div data-role="fieldcontain">
                <label id="r_lblContactID" for="txtContactID">
                        Contact ID:</label>
                <div class="ui-grid-a">
                    <div class="ui-block-a">
                        <input id="txtContactID" type="text" data-clear-btn="true" name="txtContactID" data-inline="true"
                            class="number" />
                    </div>
                    <div class="ui-block-b">
                        <a id="btnContactSearchLink" data-role="button" rel="external" data-icon="search"
                            data-inline="true" data-mini="true">Search Contacts</a>
                    </div>
                </div>
            </div>
            <br />
			<label for="txtAddFirstName">
				First Name:</label>
			<input id="txtAddFirstName" name="txtAddFirstName_r" type="text" value="" data-clear-btn="true" maxlength="30"/>
            <br />
			<label for="txtAddLastName">
				Last Name:</label>
			<input id="txtAddLastName" name="txtAddLastName_r" type="text" value="" data-clear-btn="true" maxlength="30"/>
            <br />
			<label for="txtAddCompanyName">
				CompanyName:</label>
			<input id="txtAddCompanyName" name="txtAddCompanyName" type="text" value="" data-clear-btn="true" maxlength="100"/>
            <br />
			<label for="txtAddTitle">
				Title:</label>
			<input id="txtAddTitle" name="txtAddTitle" type="text" value="" data-clear-btn="true" maxlength="100"/>
            <br />
			<label for="txtAddAddressLine1">
				Address Line 1:</label>
			<input id="txtAddAddressLine1" name="txtAddAddressLine1" type="text" value="" data-clear-btn="true" maxlength="50"/>
            <br />
			<label for="txtAddAddressLine2">
				Address Line 2:</label>
			<input id="txtAddAddressLine2" name="txtAddAddressLine2" type="text" value="" data-clear-btn="true" maxlength="50"/>
            <br />
			<label for="txtAddCity">
				City:</label>
			<input id="txtAddCity" name="txtAddCity" type="text" value="" data-clear-btn="true" maxlength="50"/>
            <br />
			<label for="txtAddState">
				State:</label>
			<input id="txtAddState" name="txtAddState" type="text" value="" data-clear-btn="true" maxlength="2"/>
            <br />
			<label for="txtAddZip">
				Zip:</label>
			<input id="txtAddZip" name="txtAddZip" type="text" value="" data-clear-btn="true" maxlength="10"/>
            <br />
			<label for="txtAddWorkPhone">
				Work Phone:</label>
			<div class="ui-grid-a">
				<div class="ui-block-a" style="width: 50%; margin-right: 20px;">
					<input id="txtAddWorkPhone" name="txtAddWorkPhone" type="tel" value="" data-clear-btn="true" maxlength="21"/>
				</div>
				<div class="ui-block-b" style="width: 25%;">
					<input id="txtAddWorkPhoneExt" name="txtAddWorkPhoneExt" type="text" value="" data-clear-btn="true" maxlength="10"/>
				</div>
			</div>
            <br />
			<label for="txtAddMobilePhone">
				Mobile Phone:</label>
			<div class="ui-grid-a">
				<div class="ui-block-a" style="width: 50%; margin-right: 20px;">
					<input id="txtAddMobilePhone" name="txtAddMobilePhone" type="tel" value="" data-clear-btn="true" maxlength="21"/>
				</div>
				<div class="ui-block-b" style="width: 25%;">
					<input id="txtAddMobilePhoneExt" name="txtAddMobilePhoneExt" type="text" value="" data-clear-btn="true" maxlength="10"/>
				</div>
			</div>
            <br />
			<label for="txtAddFaxPhone">
				Fax Phone:</label>
			<div class="ui-grid-a">
				<div class="ui-block-a" style="width: 50%; margin-right: 20px;">
					<input id="txtAddFaxPhone" name="txtAddFaxPhone" type="tel" value="" data-clear-btn="true" maxlength="21"/>
				</div>
				<div class="ui-block-b" style="width: 25%;">
					<input id="txtAddFaxPhoneExt" name="txtAddFaxPhoneExt" type="text" value="" data-clear-btn="true" maxlength="10"/>
				</div>
			</div>
            <br />
			<label for="txtAddHomePhone">
				Home Phone:</label>
			<div class="ui-grid-a">
				<div class="ui-block-a" style="width: 50%; margin-right: 20px;">
					<input id="txtAddHomePhone" name="txtAddHomePhone" type="tel" value="" data-clear-btn="true" maxlength="21"/>
				</div>
				<div class="ui-block-b" style="width: 25%;">
					<input id="txtAddHomePhoneExt" name="txtAddHomePhoneExt" type="text" value="" data-clear-btn="true" maxlength="10"/>
				</div>
			</div>
            <br />
			<label for="txtAddEmail">
				Primary Email:</label>
			<input id="txtAddEmail" name="txtAddEmail" type="text" value="" data-clear-btn="true" maxlength="100"/>
            <br />
			<label for="txtAddEmail2">
				Secondary Email:</label>
			<input id="txtAddEmail2" name="txtAddEmail2" type="text" value="" data-clear-btn="true" maxlength="100"/>
            <br />
			<label for="txtAddRemarks">
				Remarks:</label>
			<input id="txtAddRemarks" name="txtAddRemarks" type="text" value="" data-clear-btn="true" maxlength="254"/>
            <br />
			<label id="r_lblAssociateTypeAdd" for="lstAssociateTypeAdd" class="select">
				Associate Type:</label>
			<select id="lstAssociateTypeAdd" name="r_lstAssociateTypeAdd">
                <option></option>
			</select>
            <br />
			<input id="btnAddAssociate" type="button" value="Add" data-theme="e" />
            <br />
		</div>
		<!-- /content -->
	</div>
	<!-- /page -->
</body>
</html>
