<%@ Page Title="Invoices" Language="VB" MasterPageFile="~/Results.master" AutoEventWireup="false" CodeFile="Info_Invoices.aspx.vb" Inherits="Info_Invoices" Debug="true"%>
<%@ Register assembly="Telerik.Web.UI" namespace="Telerik.Web.UI" tagprefix="telerik" %>
<asp:Content ID="Content1" ContentPlaceHolderID="head" Runat="Server">
</asp:Content>
<asp:Content ID="Content2" ContentPlaceHolderID="ContentPlaceHolder1" Runat="Server">
	<telerik:RadCodeBlock ID="RadCodeBlock1" runat="server">

		<script type="text/javascript">
			function OnRowDblClick(sender, args) {
				__doPostBack("<%=RadGrid1.UniqueID  %>", "RowDblClicked:" + args.getDataKeyValue("InvoiceID"));
			}
		</script>

	</telerik:RadCodeBlock>
	<div id="Div1">
		<asp:HiddenField ID="HiddenMenu" runat="server" />
		<div>
			<asp:Label ID="lblSearchType" runat="server" Text="0" Visible="false"></asp:Label>
		</div>
		<br />
		<div style="left: 35px; position: absolute">
			<table cellspacing="2" cellpadding="1" border="0">
				<tr>
					<td>
						<b>Invoices</b>
					</td>
				</tr>
				<tr>
				</tr>
			</table>
		</div>
		<br />
		<asp:Label ID="Label2" runat="server" CssClass="ValroRixText" Font-Bold="true" ForeColor="Red"></asp:Label>
		<br />
			<telerik:RadGrid ID="RadGrid1"  	runat="server" AllowFilteringByColumn="True" 
					 AllowPaging="True" 
					 PageSize="15" AllowSorting="True" CellSpacing="0" GridLines="None"
					 Height="550px" Width="99%" 
					 ShowStatusBar="true" 
					 AutoGenerateColumns="False"
					 ShowGroupPanel="true" AllowMultiRowSelection="false" style="min-width: 2000px;">
		<GroupingSettings CaseSensitive="false" />
		<PagerStyle AlwaysVisible="True" PageButtonCount="20" Mode="Advanced" Position="Bottom" />
		<MasterTableView CommandItemDisplay="Top" ItemStyle-Wrap="false" RowIndicatorColumn-ItemStyle-Wrap="false" GroupLoadMode="Client" ClientDataKeyNames="InvoiceID" TableLayout="Auto" > 
            <CommandItemTemplate>
                        <telerik:RadButton ID="cmdExportExcel"  runat="server" commandname="ExportExcel" Text="Export to Excel" 
                         ToolTip="Export to Excel">
                        <Icon PrimaryIconUrl="~/IMAGES/RENVAREL/export_excel_16x16.png" />
                        </telerik:RadButton>&nbsp;&nbsp;&nbsp;&nbsp;
                        <telerik:RadButton ID="cmdExportPDF" runat="server" commandname="ExportPDF" Text="Export to PDF" 
                         ToolTip="Export to PDF">
                        <Icon PrimaryIconUrl="~/IMAGES/RENVAREL/export_acrobat_16x16.png" />
                        </telerik:RadButton>&nbsp;&nbsp;&nbsp;&nbsp;
                        <telerik:RadButton ID="cmdOpenInvoicePayment" runat="server" commandname="OpenInvoicePayment" ToolTip="Pay Open Invoices"  Text="Pay Open Invoices">
                            <Icon PrimaryIconUrl="~/IMAGES/RENVAREL/issue_payment_16x16.png" />
                        </telerik:RadButton>
					</CommandItemTemplate>
            <RowIndicatorColumn FilterControlAltText="Filter RowIndicator column">
            </RowIndicatorColumn>
		
            <ExpandCollapseColumn FilterControlAltText="Filter ExpandColumn column" >
            </ExpandCollapseColumn>
            
            <Columns>
                <telerik:GridBoundColumn DataField="DisplayName" 
                            FilterControlAltText="Filter DisplayName column" 
                            HeaderText="Contact Display Name" HtmlEncode="true" 
                            SortExpression="DisplayName" UniqueName="DisplayName" >
                <HeaderStyle width="300px" />
                    <ItemStyle Wrap="False" />
                </telerik:GridBoundColumn>
                
                <telerik:GridBoundColumn DataField="InvoiceID" 
                            FilterControlAltText="Filter InvoiceID column" 
                            HeaderText="Invoice ID"  
                            SortExpression="InvoiceID" UniqueName="InvoiceID" >
                <HeaderStyle width="125px" />
                    <ItemStyle Wrap="False" />
                </telerik:GridBoundColumn>
                
                <telerik:GridBoundColumn DataField="InvoiceDate" 
                            FilterControlAltText="Filter InvoiceDate column" 
                            HeaderText="Invoice Date" DataFormatString="{0:d}" 
                            SortExpression="InvoiceDate" UniqueName="InvoiceDate" >
                <HeaderStyle width="125px" />
                    <ItemStyle Wrap="False" />
                </telerik:GridBoundColumn>
                
                <telerik:GridBoundColumn DataField="DueDate" 
                            FilterControlAltText="Filter DueDate column" 
                            HeaderText="Due Date" DataFormatString="{0:d}" 
                            SortExpression="DueDate" UniqueName="DueDate" >
                <HeaderStyle width="125px" />
                    <ItemStyle Wrap="False" />
                </telerik:GridBoundColumn>

                <telerik:GridBoundColumn DataField="PurchaseOrder" 
                            FilterControlAltText="Filter PurchaseOrder column" 
                            HeaderText="Purchase Order" 
                            SortExpression="PurchaseOrder" UniqueName="PurchaseOrder" >
                <HeaderStyle width="125px" />
                    <ItemStyle Wrap="False" />
                </telerik:GridBoundColumn>
                
                              <telerik:GridBoundColumn DataField="InvoiceAmount" 
                            FilterControlAltText="Filter InvoiceAmount column" 
                            HeaderText="Invoice Total" DataFormatString="{0:c}" 
                            SortExpression="InvoiceAmount" UniqueName="InvoiceAmount" >
                <HeaderStyle width="125px" />
                    <ItemStyle Wrap="False" />
                </telerik:GridBoundColumn>

                <telerik:GridBoundColumn DataField="TaxAmount" 
                            FilterControlAltText="Filter TaxAmount column" 
                            HeaderText="Tax Amount" DataFormatString="{0:c}" 
                            SortExpression="TaxAmount" UniqueName="TaxAmount" >
                <HeaderStyle width="125px" />
                    <ItemStyle wrap="false" />
                </telerik:GridBoundColumn>

                <telerik:GridBoundColumn DataField="PaymentAmount" 
                            FilterControlAltText="Filter PaymentAmount column" 
                            HeaderText="Payment Amount" DataFormatString="{0:c}" 
                            SortExpression="PaymentAmount" UniqueName="PaymentAmount" >
                <HeaderStyle width="125px" />
                    <ItemStyle Wrap="False" />
                </telerik:GridBoundColumn>
                
               <telerik:GridBoundColumn DataField="BalanceDueAmount" 
                            FilterControlAltText="Filter BalanceDueAmount column" 
                            HeaderText="Balance Due" DataFormatString="{0:c}" 
                            SortExpression="BalanceDueAmount" UniqueName="BalanceDueAmount" >
                <HeaderStyle width="125px" />
                    <ItemStyle Wrap="False" />
                </telerik:GridBoundColumn>

                <telerik:GridBoundColumn DataField="SalesRep" 
                            FilterControlAltText="Filter SalesRep column" 
                            HeaderText="Sales Rep." HtmlEncode="true" 
                            SortExpression="SalesRep" UniqueName="SalesRep" >
                <HeaderStyle width="125px" />
                    <ItemStyle Wrap="False" />
                </telerik:GridBoundColumn>
                
                <telerik:GridBoundColumn DataField="CategoryCode" 
                            FilterControlAltText="Filter CategoryCode column" 
                            HeaderText="Proj./Opp. Code" HtmlEncode="true" 
                            SortExpression="CategoryCode" UniqueName="CategoryCode" >
                <HeaderStyle width="125px" />
                    <ItemStyle Wrap="False" />
                </telerik:GridBoundColumn>
                
                <telerik:GridBoundColumn DataField="PrintedDate" 
                            FilterControlAltText="Filter PrintedDate column" 
                            HeaderText="Printed Date" DataFormatString="{0:d}" 
                            SortExpression="PrintedDate" UniqueName="PrintedDate" >
                <HeaderStyle width="125px" />
                    <ItemStyle Wrap="False" />
                </telerik:GridBoundColumn>

                  <telerik:GridBoundColumn DataField="Term" 
                            FilterControlAltText="Filter Term column" 
                            HeaderText="Term" HtmlEncode="true" 
                            SortExpression="Term" UniqueName="Term" >
                <HeaderStyle width="125px" />
                    <ItemStyle Wrap="False" />
                </telerik:GridBoundColumn>

                <telerik:GridBoundColumn DataField="TaxRate" 
                            FilterControlAltText="Filter TaxRate column" 
                            HeaderText="% Tax Rate" DataFormatString="{0:F2}" 
                            SortExpression="TaxRate" UniqueName="TaxRate" >
                <HeaderStyle width="125px" />
                    <ItemStyle wrap="false" />
                </telerik:GridBoundColumn>
            </Columns> 
            <HeaderStyle Wrap="false" />
            <ItemStyle Wrap="false" />
		</MasterTableView> 
		<ExportSettings IgnorePaging="true" HideStructureColumns="true" ExportOnlyData="true" OpenInNewWindow="true">
                        <Pdf PageHeight="420mm" PageWidth="594mm">
		        </Pdf>
		</ExportSettings>
		<ClientSettings AllowGroupExpandCollapse="true" AllowDragToGroup="true">
			<ClientEvents OnRowDblClick="OnRowDblClick" />
            <Selecting AllowRowSelect="True" />
				<Scrolling AllowScroll="true" UseStaticHeaders="true" />
				<Resizing AllowColumnResize="true" />
		</ClientSettings>
			<FilterMenu EnableImageSprites="False"></FilterMenu>
			</telerik:RadGrid>
	</div>
</asp:Content>
