<%@ Page Language="vb" AutoEventWireup="false" CodeFile="mActivity.aspx.vb" Inherits="Mobile_mActivity" %>

<style type="text/css">
    .SubmitButton {
        background: none;
        color: #2BB673;
        font-size: 128%;
    }

    .Yes {
        background: none;
        color: green;
        font-size: 128%;
    }

    .Yes2 {
        background:url(/images/Yes.png) no-repeat;  
        color: green;
        font-size: 128%;
    }

    .No {
        background: none;
        color: red;
        font-size: 128%;
    }

    .No2 {
        background:url(/images/No.png) no-repeat;  
        color: red;
        font-size: 128%;
    }

    table {
        padding: 0;
        table-layout: fixed;
        width: 100%;
    }

    #tblFiles, #tblShipments, #tblProducts, #tblProjects, #tblProjectsContacts, #tblContacts, #tblSVDocs, #tblJournalEntries, #tblJobs, #tblFeedback, #tblOutAccounting, #tblOutCustomers,
    #tblExpenses, #tblAssociateCalendar, #tblAppointmentNotes {
        margin: 0px;
        padding: 0px;
        width:100%;
    }

        #tblFiles th:nth-child(6), #tblProducts th:nth-child(1), #tblShipments th:nth-child(1), #tblProjects th:nth-child(1), #tblProjectsContacts th:nth-child(1), #tblContacts th:nth-child(1),
        #tblSVDocs th:nth-child(5), #tblFeedback th:nth-child(1), #tblJobs th:nth-child(1), #tblJournalEntries th:nth-child(1), #tblOutAccounting th:nth-child(7),
        #tblExpenses th:nth-child(1), #tblAssociateCalendar th:nth-child(2), #tblAppointmentNotes th:nth-child(2){
            width: 80px;
        }

        #tblOutCustomers th:nth-child(1){
            width: 120px;
        }

        #tblShipments td:nth-of-type(8), #tblJobs td:nth-of-type(5), #tblJobs td:nth-of-type(6), #tblJournalEntries td:nth-of-type(5), #tblJournalEntries td:nth-of-type(6),
        #tblFeedback td:nth-of-type(8),#tblOutCustomers td:nth-of-type(1), #tblOutAccounting td:nth-of-type(7), #tblOutAccounting td:nth-of-type(10),
        #tblExpenses td:nth-of-type(1){
            width: 80px;
        }

        #tblProducts th:nth-child(2),#tblProducts th:nth-child(8), #tblContacts th:nth-child(2), #tblContacts th:nth-child(5),
        #tblShipments th:nth-child(2){
            width: 120px;
        }

        #tblProducts td:nth-child(2), #tblProducts td:nth-child(8), #tblContacts td:nth-child(2), #tblContacts td:nth-child(5),
        #tblShipments th:nth-child(2){
            width: 120px;
        }

        #tblFiles th:nth-child(2), #tblImages th:nth-child(3), #tblOutCustomers th:nth-child(9) {
            width: 150px;
        }


        #tblShipments th:nth-child(1), #tblShipments td:nth-of-type(1){
            width: 100px;
        }
</style>
<script type="text/javascript">
            // Global variable that holds the login status of the user
            var isEmployee = false;

            if ('<%= blnIsEmployee %>' == 'True') {
                isEmployee = true;
            }

            if ('<%= blnDisableImageResize %>' != 'True') {
                blnDisableImageResize = false;
            }
            else {
                blnDisableImageResize = true;
            }
</script>
<script type="text/javascript" src="../Scripts/JQuery/jquery-1.7.2.min.js"></script>
<script type="text/javascript" src="../Scripts/JQueryMobile/jquery.mobile-1.3.1.min.js"></script>
<script type="text/javascript">
    // The activity as GetActivityDetails reads it; its products each open their line page mActivityProduct. Saving a member of a
    // recurrence asks first (mActivityRecurrenceConfirm): "All Members" calls UpdateActivity(), "This Member Only" DisableRecurrence().
    var queryStringVars = [], activity = $();
    function field(name) { return activity.find(name).first().text(); }
    function UpdateActivity() {
        var a = { userString: queryStringVars["UserString"], activityID: field("ActivityID"), isCompleted: field("Completed") == "Y", activityType: field("ActivityType"), priority: field("Priority"),
            startDate: field("StartDate"), startTime: field("StartTime"), endDate: field("EndDate"), endTime: field("EndTime"), isAllDay: field("AllDayActivity") == "Y", description: field("Description"),
            location: field("Location"), status: field("ActivityStatus"), assignedTo: field("AssignedTo"), isPrivate: field("Private") == "Y", notes: field("Notes"), internalNotes: field("InternalNotes"),
            resolution: field("Resolution"), contactLink: field("ContactID"), associateLink: field("AssociateID"), projectLink: field("ProjectCode"), recurrenceID: field("RecurrenceID") };
        $.ajax({ type: "POST", url: "mActivity.aspx/UpdateActivity", contentType: "application/json; charset=utf-8", dataType: "json", data: JSON.stringify(a),
            success: function (data) { $('#activityMessages h4').text(data.d); } });
    }
    function DisableRecurrence() { activity.find("RecurrenceID").text(""); UpdateActivity(); }
    $(document).ready(function () {
        var hashes = window.location.href.slice(window.location.href.indexOf('?') + 1).split('&');
        for (var i = 0; i < hashes.length; i++) { var hash = hashes[i].split("="); queryStringVars[hash[0]] = hash[1]; }
        $(document).ajaxError(function (event, jqXHR) { $('#activityMessages h4').text((jqXHR.responseText.match(/"Message":"([^"]*)"/) || ["", jqXHR.responseText])[1]); });
        if (!queryStringVars["activityID"]) return;
        $.ajax({ type: "POST", url: "mActivity.aspx/GetActivityDetails", contentType: "application/json; charset=utf-8", dataType: "xml",
            data: "{userString:'" + queryStringVars["UserString"] + "', activityID:'" + queryStringVars["activityID"] + "', followupActivityID:'0'}",
            success: function (xml) {
                activity = $(xml).find("Activity").first();
                var query = "?UserString=" + queryStringVars["UserString"] + "&activityID=" + field("ActivityID") + "&contactID=" + field("ContactID");
                $(xml).find("ActivitiesProductsID").parent().each(function () {
                    var row = $("<tr><td><a rel='external' data-role='button' data-mini='true'>Edit</a></td><td></td></tr>").appendTo('#tbodyItems');
                    row.find("a").attr("href", "mActivityProduct.aspx" + query + "&activitiesProductsID=" + $(this).find("ActivitiesProductsID").text());
                    row.find("td").eq(1).text($(this).find("Description").text());
                });
                $('#tbodyItems').trigger("create");
                $('#btnAddProduct').click(function () { window.location.href = "mProductItemSearch.aspx" + query + "&action=activity"; return false; });
                $('#btnSaveActivity').click(function () {
                    if (field("RecurrenceID") != "" && field("RecurrenceID") != "0") $.mobile.changePage("mActivityRecurrenceConfirm.aspx", { role: "dialog" });
                    else UpdateActivity();
                });
            }
        });
    });
</script>
<div data-role="content">
                    <div id="divbtnStart" runat="server" class="ui-block-c">
                        <br />
                        <a id="btnStartTime" runat="server" data-role="button" rel="external" data-inline="true" class="btnStart">Start</a>
                    </div>
                    <div id="divbtnStop" runat="server" class="ui-block-c">
                        <br />
                        <a id="btnStopTime" runat="server" data-role="button" rel="external" data-inline="true" class="btnStop">Stop</a>
                    </div>
            <a id="btnSelectSalesRep" runat="server" data-role="button" rel="external" data-icon="search" data-inline="true" data-mini="true">Select Assigned To</a>
            <a id="btnSelectContactLink" runat="server" data-role="button" rel="external" data-icon="search" data-inline="true" data-mini="true">Select Contact</a>
            <a id="btnSelectAssociateLink" runat="server" data-role="button" rel="external" data-icon="search" data-inline="true" data-mini="true">Select Associate</a>
            <a id="btnSelectProjectLink" runat="server" data-role="button" rel="external" data-icon="search" data-inline="true" data-mini="true">Select Proj./Opp.</a>
            <div id="divProducts" runat="server" data-role="collapsible" data-collapsed="true" data-theme="b" data-content-theme="c">
                <h4>Products</h4>

                <div>
                    <table id="tblProducts" data-role="table" data-mode="reflow" class="table-stripe table-stroke ui-responsive">
                        <thead>
                            <tr>
                                <th data-priority="1"></th>

                                <th data-priority="2">
                                    <label>
                                        Description</label>
                                </th>
                                <th data-priority="3">
                                    <label>
                                        P.O. ID</label>
                                </th>
                                <th data-priority="4">
                                    <label>
                                        P.O. Vendor</label>
                                </th>
                                <th data-priority="5">
                                    <label>
                                        P.O. Quantity</label>
                                </th>
                                <th data-priority="6">
                                    <label>
                                        P.O. Remarks</label>
                                </th>
                                <th data-priority="2">
                                    <label>
                                        Qty</label>
                                </th>
                                <th data-priority="2">
                                    <label>
                                        Unit Price</label>
                                </th>
                                <th data-priority="1">
                                    <label>
                                        Total</label>
                                </th>
                            </tr>
                        </thead>
                        <tbody id="tbodyItems">
                        </tbody>
                    </table>
                </div>
                <button id="btnAddProduct" runat="server" data-icon="plus" data-inline="true">
                    Add Item</button>
                <button id="btnUpdateProducts" runat="server" data-icon="check" data-inline="true">
                    Update Products</button>
            </div>
            <div id="divAttachments" runat="server" data-role="collapsible" data-collapsed="true" data-theme="b" data-content-theme="c">
                <h4>Attachments</h4>

                <div>
                    <table id="tblFiles" data-role="table" data-mode="reflow" class="table-stripe table-stroke ui-responsive">
                        <thead>
                            <tr>
                                <th data-priority="1">
                                </th>
                                <th data-priority="2">
                                    Type
                                </th>
                                <th data-priority="3">
                                    Description
                                </th>
                                <th data-priority="4">
                                    Owner
                                </th>
                                <th data-priority="5">
                                    File Location
                                </th>
                                <th data-priority="6">
                                </th>
                            </tr>
                        </thead>
                        <tbody id="tbodyFiles">
                        </tbody>
                    </table>
                </div>
                <input id="btnGallery" type="button" value="View Image Gallery" data-role="button"
                    data-theme="d" data-inline="true" data-icon="arrow-r" data-iconpos="right" disabled="disabled" />
                <div class="ui-grid-a">
                    <div class="ui-block-a">
                        <label id="btnTakePic" data-role="button" class="file-upload">
                            Take a Picture
                           
                            <input id="takePictureField" class="file_upload" type="file" name="files" capture="camera"
                                accepts="image/*" data-url="FileUploadHandler.ashx/ProcessRequest" data-role="none" />
                        </label>
                    </div>
                    <div class="ui-block-b">
                        <label id="btnSelectFiles" data-role="button" class="file-upload">
                            Select Files
                           
                            <input id="fileupload" class="file_upload" type="file" name="files[]" multiple="multiple"
                                data-url="FileUploadHandler.ashx/ProcessRequest" data-role="none" />
                        </label>
                    </div>
                </div>
                <div id="progress">
                    <div class="bar" style="width: 0%;">
                    </div>
                </div>
                <div id="divFileUpload">
                    <table id="tblUpload" data-role="table" data-mode="reflow" class="action-table-stripe ui-responsive">
                        <thead>
                            <tr>
                                <th data-priority="1" class="ui-body-e">Name

                                </th>
                                <th data-priority="2" class="ui-body-e">Description

                                </th>
                            </tr>
                        </thead>
                        <tbody id="tbodyUpload">
                        </tbody>
                    </table>
                    <input id="btnUpload" type="button" value="Upload Files" data-role="button" data-theme="e"
                        data-theme="d" data-inline="true" data-icon="action" data-iconpos="right" />
                </div>
            </div>
            <div id="divSVDocs" runat="server" data-role="collapsible" data-collapsed="true" data-theme="b" data-content-theme="c" visible="false">
                <h4>BelnoRen Docs</h4>

                <div>
                    <table id="tblSVDocs" data-role="table" data-mode="reflow" class="table-stripe table-stroke ui-responsive">
                        <thead>
                            <tr>
                                <th data-priority="1">
                                </th>
                                <th data-priority="2">
                                    Name
                                </th>
                                <th data-priority="3">
                                    Description
                                </th>
                                <th data-priority="4">
                                    Uploaded
                                </th>
                                <th data-priority="5">
                                </th>
                            </tr>
                        </thead>
                        <tbody id="tbodyDocs">
                        </tbody>
                    </table>
                </div>
                <div class="ui-grid-a">
                    <div class="ui-block-a">
                        <label id="btnSVTakePic" data-role="button" class="file-upload">
                            Take a Picture
                           
                            <input id="takeSVPictureField" class="svdoc_upload" type="file" name="files" capture="camera"
                                accepts="image/*" data-url="SVDocUploadHandler.ashx/ProcessRequest" data-role="none" />
                        </label>
                    </div>
                    <div class="ui-block-b">
                        <label id="btnSVSelectFiles" data-role="button" class="file-upload">
                            Select Files
                           
                            <input id="svfileupload" class="svdoc_upload" type="file" name="files[]" multiple="multiple"
                                data-url="SVDocUploadHandler.ashx/ProcessRequest" data-role="none" />
                        </label>
                    </div>
                </div>
                <div id="svprogress">
                    <div class="bar" style="width: 0%;">
                    </div>
                </div>
                <div id="divSVDocUpload">
                    <table id="tblSVUpload" data-role="table" data-mode="reflow" class="action-table-stripe ui-responsive">
                        <thead>
                            <tr>
                                <th data-priority="1" class="ui-body-e">Name

                                </th>
                                <th data-priority="2" class="ui-body-e">Description

                                </th>
                            </tr>
                        </thead>
                        <tbody id="tbodySVUpload">
                        </tbody>
                    </table>
                    <input id="btnSVUpload" type="button" value="Upload Files" data-role="button" data-theme="e"
                        data-theme="d" data-inline="true" data-icon="action" data-iconpos="right" />
                </div>
            </div>
            <div id="divSignature" runat="server" data-role="collapsible" data-collapsed="true" data-theme="b" data-content-theme="c">
                <h4>Signature</h4>

                <div class="sigPad" style="width: 460px; height: 130px;">
                    <div id="signatureWrapper" class="sig sigWrapper">
                        <canvas id="canvasSignature" width="455px" height="120px" class="pad">
                    </canvas>
                        <input type="hidden" name="output" class="output" />
                    </div>
                </div>
                <br />
                <div class="ui-grid-a" style="text-align: center;">
                    <div class="ui-block-a">
                        <button id="btnSignatureAccept" runat="server" type="button" value="Accept" data-theme="c">
                            Accept</button>
                    </div>
                    <div class="ui-block-b">
                        <button id="btnSignatureClear" runat="server" type="button" value="Clear" data-theme="c">
                            Clear</button>
                    </div>
                </div>
            </div>
        </div>
        <!-- /content -->
        <div id="divFooter" runat="server" data-role="footer" data-position="fixed" data-theme="b">
            <div class="ui-grid-b">
                <div class="ui-block-a">
                    <input id="btnSaveActivity" runat="server" type="button" value="Save" data-theme="e" />
                </div>
                <div class="ui-block-b">
                    <input id="btnCancel" type="button" value="Exit" data-role="button" data-theme="d" />
                </div>
                <div id="divActivityMenu" class="ui-block-c">
                    <a href="#pnlActivityMenu" data-icon="bars" data-role="button" data-theme="b">Activity
                        Menu</a>
                </div>
            </div>
            <div id="activityMessages" style="max-height: 200px; overflow: auto">
                <h4></h4>

            </div>
        </div>
                <!-- Activities Menu -->
                <div id="activitiesMenu" runat="server" data-role="collapsible" data-inset="false" data-theme="b">
                    <h2>Activities...</h2>

                    <ul data-role="listview" data-theme="c" class="nav-search">
                        <li id="liFollowUp" runat="server" data-theme="b">
                            <input id="btnAddFollowupActivity" runat="server" type="button" value="Add Followup Activity"
                                data-role="button" data-mini="true" data-theme="d" /></li>
                        <li id="liAssociateActivities" runat="server" data-theme="b">
                            <input id="btnViewAssociateActivities" type="button" value="View Activities for Associate"
                                data-role="button" data-mini="true" data-theme="d" /></li>
                        <li id="liContactActivities" runat="server" data-theme="b">
                            <input id="btnViewContactActivities" type="button" value="View Activities for Contact"
                                data-role="button" data-mini="true" data-theme="d" /></li>
                        <li id="liVendorActivities" runat="server" data-theme="b" visible="false">
                            <input id="btnViewVendorActivities" type="button" value="View Activities for Vendor"
                                data-role="button" data-mini="true" data-theme="d" /></li>
                        <li id="liProjectActivities" runat="server" data-theme="b">
                            <input id="btnViewProjectActivities" type="button" value="View Activities for Project"
                                data-role="button" data-mini="true" data-theme="d" /></li>
                    </ul>
                </div>
                <!-- Quotes Menu -->
                <div id="quotesMenu" runat="server" data-role="collapsible" data-inset="false" data-theme="b">
                    <h2>Quotes...</h2>

                    <ul data-role="listview" data-theme="c" class="nav-search">
                        <li data-theme="b">
                            <input id="btnAddQuote" runat="server" type="button" value="Add Quote"
                                data-role="button" data-mini="true" data-theme="d" /></li>
                        <li data-theme="b">
                            <input id="btnViewAssociateQuotes" runat="server" type="button" value="View Quotes for Associate"
                                data-role="button" data-mini="true" data-theme="d" /></li>
                        <li data-theme="b">
                            <input id="btnViewContactQuotes" runat="server" type="button" value="View Quotes for Contact"
                                data-role="button" data-mini="true" data-theme="d" /></li>
                        <li data-theme="b">
                            <input id="btnViewProjectQuotes" runat="server" type="button" value="View Quotes for Project"
                                data-role="button" data-mini="true" data-theme="d" /></li>
                    </ul>
                </div>
