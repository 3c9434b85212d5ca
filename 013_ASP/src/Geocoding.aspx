<%@ Page Title="" Language="VB" AutoEventWireup="false" MasterPageFile="~/Results.master" Inherits="Geocoding" %>
<%-- Geocoding maintenance (plainest working form: the controls of the generated class geocoding_aspx that the code-behind names). --%>
<asp:Content ID="Content1" ContentPlaceHolderID="head" runat="server">
</asp:Content>
<asp:Content ID="Content2" ContentPlaceHolderID="ContentPlaceHolder1" runat="server">
    <br />
    <asp:Label ID="lblHeading" runat="server" Text="Geocoding Maintenance" Font-Bold="True" />
    <br />
    <div id="divSetup" runat="server">
        <asp:UpdatePanel ID="UpdatePanelSetup" runat="server">
            <ContentTemplate>
                Enter your Google API key
                <asp:TextBox ID="txtAPIKey" runat="server" CssClass="ValroRixTextBox" />
                <asp:Button ID="btnAPIKey" runat="server" CssClass="ValroRixText" Text="Save Google API Key" />
            </ContentTemplate>
        </asp:UpdatePanel>
    </div>
    <br />
    <telerik:RadAjaxPanel ID="RadAjaxPanel1" runat="server">
        <asp:Button ID="btnGeoprocess" runat="server" Text="Start Geocoding Process" />
        <asp:Timer ID="TimerKeepAlive" runat="server" Interval="10000" Enabled="false" />
        <asp:Label ID="lblGeocodeStatus" runat="server" />
        <br />
        <div id="divProcess" runat="server">
            <telerik:RadGrid ID="RadGridInfo" runat="server" GridLines="Both" AutoGenerateColumns="False" Width="700px">
                <MasterTableView TableLayout="Fixed" CommandItemDisplay="None">
                    <Columns>
                        <telerik:GridBoundColumn DataField="RecordType" HeaderText="" UniqueName="RecordType" />
                        <telerik:GridBoundColumn DataField="Total" HeaderText="Total Records" UniqueName="Total" />
                        <telerik:GridBoundColumn DataField="Geocoded" HeaderText="Geocoded" UniqueName="Geocoded" />
                        <telerik:GridBoundColumn DataField="NotGeocoded" HeaderText="Not Geocoded" UniqueName="NotGeocoded" />
                        <telerik:GridBoundColumn DataField="Failed" HeaderText="Failed Geocoding" UniqueName="Failed" />
                    </Columns>
                </MasterTableView>
            </telerik:RadGrid>
        </div>
        <div id="divFailed" runat="server">
            <h4 id="failed" style="color: Red">Failed Geocoding Records</h4>
            <telerik:RadGrid ID="RadGrid1" runat="server" AllowFilteringByColumn="True" AllowPaging="True" PageSize="15"
                AllowSorting="True" GridLines="None" ShowStatusBar="True" AutoGenerateColumns="False" Width="99%">
                <ExportSettings IgnorePaging="true" HideStructureColumns="true" ExportOnlyData="true" OpenInNewWindow="true" />
                <MasterTableView CommandItemDisplay="Top" ClientDataKeyNames="ContactID,AssociateID" NoMasterRecordsText="No Records Have Failed Geocoding.">
                    <CommandItemTemplate>
                        <telerik:RadButton ID="cmdExportExcel" runat="server" CommandName="ExportExcel" Text="Export to Excel" />
                        <telerik:RadButton ID="cmdExportPDF" runat="server" CommandName="ExportPDF" Text="Export to PDF" />
                    </CommandItemTemplate>
                    <Columns>
                        <telerik:GridBoundColumn DataField="GeocodeStatus" HeaderText="GeocodeStatus" />
                        <telerik:GridBoundColumn DataField="ContactID" HeaderText="Contact ID" />
                        <telerik:GridBoundColumn DataField="AssociateID" HeaderText="Associate ID" />
                        <telerik:GridBoundColumn DataField="DisplayName" HeaderText="Display Name" />
                        <telerik:GridBoundColumn DataField="CompanyName" HeaderText="Company Name" />
                        <telerik:GridBoundColumn DataField="AssignedTo" HeaderText="Assigned To" />
                        <telerik:GridBoundColumn DataField="ContactSalesRep" HeaderText="Sales Rep." />
                        <telerik:GridBoundColumn DataField="AddressLine1" HeaderText="Address Line 1" />
                        <telerik:GridBoundColumn DataField="AddressLine2" HeaderText="Address Line 2" />
                        <telerik:GridBoundColumn DataField="City" HeaderText="City" />
                        <telerik:GridBoundColumn DataField="State" HeaderText="State" />
                        <telerik:GridBoundColumn DataField="ZipCode" HeaderText="Zip Code" />
                        <telerik:GridBoundColumn DataField="Country" HeaderText="Country" />
                    </Columns>
                </MasterTableView>
            </telerik:RadGrid>
        </div>
    </telerik:RadAjaxPanel>
</asp:Content>
