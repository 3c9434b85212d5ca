<%@ Page Language="vb" AutoEventWireup="false" MasterPageFile="~/Results.master" CodeFile="Info_Activities.aspx.vb" Inherits="Info_Activities" title="Activities" %>

<asp:Content ID="Content1" runat="server" contentplaceholderid="head">
</asp:Content>

<asp:Content ID="Content2" runat="server" contentplaceholderid="ContentPlaceHolder1">

	<telerik:RadCodeBlock ID="RadCodeBlock1" runat="server">

		<script type="text/javascript">
			function OnRowDblClick(sender, args) {
				GetActivityDetails(args.getDataKeyValue("ActivityID"));
			}

			function GetSelectedItem(key) {
				GetActivityDetails(key);
			}

			function GetActivityDetails(sKey) {
				var userString = GetParameterByName("UserString");
				window.radopen("Info_ActivityDetails.aspx?UserString=" + userString + "&id=" + sKey, "rwActivityDetails");
				return false;
			}

		</script>

	</telerik:RadCodeBlock>

	<telerik:RadAjaxManagerProxy runat="server">
        <AjaxSettings>
            <telerik:AjaxSetting AjaxControlID="RadGrid1">
                <UpdatedControls>
                    <telerik:AjaxUpdatedControl ControlID="RadGrid1" />
                </UpdatedControls>
            </telerik:AjaxSetting>        
        </AjaxSettings>
    </telerik:RadAjaxManagerProxy>
	<div id="Div1">
		<asp:HiddenField runat="server" ID="HiddenMenu" />
		<div>
			<asp:Label runat="server" ID="lblSearchType" Text="0" 
                Visible="False"></asp:Label>
		</div>
		<br />
		<div style="left: 35px; position: absolute">
			<table cellspacing="2" cellpadding="1" border="0">
				<tr>
					<td>
						<b>Activities</b>
					</td>
				</tr>
				</table>
		</div>
		<br />
		<asp:Label ID="Label2" runat="server" CssClass="ValroRixText" Font-Bold="True" ForeColor="Red"></asp:Label>
		<br />
		<telerik:RadSplitter ID="RadSplitter1" runat="server" Height="550px" Width="100%">
			<telerik:RadPane ID="RadPane2" runat="server">
				<telerik:RadGrid ID="RadGrid1" runat="server" AllowFilteringByColumn="True" 
                    AllowPaging="True" PageSize="15" AllowSorting="True" CellSpacing="0" 
                    GridLines="None" ShowStatusBar="True" AutoGenerateColumns="False"  
                    Height="550px" Width="99%" 
                    Style="min-width: 2000px" ShowGroupPanel="True" 
                    AllowMultiRowSelection="False">
                    <GroupingSettings CaseSensitive="false" />
                    <PagerStyle AlwaysVisible="True" PageButtonCount="20" Mode="NextPrevAndNumeric" Position="Bottom" />
                    <MasterTableView CommandItemDisplay="Top" ItemStyle-Wrap="false" RowIndicatorColumn-ItemStyle-Wrap="false" GroupLoadMode="Client" ClientDataKeyNames="ActivityID" TableLayout="Auto">
                        <CommandItemTemplate>
                            <telerik:RadButton ID="cmdExportExcel" runat="server" Text="Export to Excel" 
                                CommandName="ExportExcel" ToolTip="Export to Excel">
                                <Icon PrimaryIconUrl="~/IMAGES/RENVAREL/export_excel_16x16.png" />
                            </telerik:RadButton>&nbsp;&nbsp;&nbsp;&nbsp;
                            <telerik:RadButton ID="cmdExportPDF" runat="server" Text="Export to PDF" 
                                CommandName="ExportPDF" ToolTip="Export to PDF">
                                <Icon PrimaryIconUrl="~/IMAGES/RENVAREL/export_acrobat_16x16.png" />
                            </telerik:RadButton>&nbsp;&nbsp;&nbsp;&nbsp;
						</CommandItemTemplate>
                        <RowIndicatorColumn FilterControlAltText="Filter RowIndicator column">
                        </RowIndicatorColumn>
                        <ExpandCollapseColumn FilterControlAltText="Filter ExpandColumn column">
                        </ExpandCollapseColumn>
                        <Columns>
                            <telerik:GridTemplateColumn HeaderStyle-Width="60px" Reorderable="False" 
                                Resizable="False" ShowSortIcon="False" UniqueName="opencolumn" 
                                AllowFiltering="false" ItemStyle-HorizontalAlign="Center">
                                <ItemTemplate>
									<asp:HyperLink ID="hl_Select" runat="server" />
									
								</ItemTemplate>
                            </telerik:GridTemplateColumn>
                            <telerik:GridBoundColumn DataField="ActivityID" FilterControlAltText="Filter ActivityID column" HeaderText="ID" SortExpression="ActivityID" UniqueName="ActivityID" HeaderStyle-Width="125Px">
                            <ItemStyle Wrap="false" />
                            </telerik:GridBoundColumn>
                            <telerik:GridTemplateColumn DataField="Completed" 
                                FilterControlAltText="Filter Completed column" HeaderText="Completed" 
                                SortExpression="Completed" UniqueName="Completed" HeaderStyle-Width="125Px">
                                <ItemTemplate>
									<asp:CheckBox ID="ChkCompleted" runat="server" Enabled="false" 
                                        Checked='<%# IIf(Eval("Completed").ToString = "Y", true, false) %>' />
								</ItemTemplate>
                            </telerik:GridTemplateColumn>                            
                            <telerik:GridBoundColumn DataField="ActivityStatus" 
                                FilterControlAltText="Filter ActivityStatus column" HeaderText="Status" 
                                SortExpression="ActivityStatus" UniqueName="ActivityStatus" 
                                HeaderStyle-Width="125Px" HtmlEncode="true">
                                <ItemStyle Wrap="False" />
                            </telerik:GridBoundColumn>
                            <telerik:GridBoundColumn DataField="AssignedTo" 
                                FilterControlAltText="Filter AssignedTo column" HeaderText="Assigned To" 
                                SortExpression="AssignedTo" UniqueName="AssignedTo" HeaderStyle-Width="125Px" 
                                HtmlEncode="true">
                                <ItemStyle Wrap="False" />
                            </telerik:GridBoundColumn>
							<telerik:GridBoundColumn DataField="StartDateTime" 
                                FilterControlAltText="Filter StartDateTime column" HeaderText="Start Date Time" 
                                SortExpression="StartDateTime" UniqueName="StartDateTime" 
                                HeaderStyle-Width="125Px" DataFormatString="{0:g}">
                                <ItemStyle Wrap="false" />
                            </telerik:GridBoundColumn>
                            <telerik:GridBoundColumn DataField="StartTime" 
                                FilterControlAltText="Filter StartTime column" HeaderText="Start Time" 
                                SortExpression="StartTime" UniqueName="StartTime" 
                                HeaderStyle-Width="125Px" DataFormatString="{0:t}">
                                <ItemStyle Wrap="false" />
                            </telerik:GridBoundColumn>
							<telerik:GridBoundColumn DataField="TotalHours" 
                                FilterControlAltText="Filter TotalHours column" HeaderText="Hours" 
                                SortExpression="TotalHours" UniqueName="TotalHours" 
                                HeaderStyle-Width="125Px" DataFormatString="{0:F2}">
                                <ItemStyle Wrap="false" />
                            </telerik:GridBoundColumn>
                            <telerik:GridBoundColumn DataField="Description" 
                                FilterControlAltText="Filter Description column" HeaderText="Description" 
                                SortExpression="Description" UniqueName="Description" 
                                HeaderStyle-Width="300Px" HtmlEncode="true">
                                <ItemStyle Wrap="False" Width="300Px" />
                            </telerik:GridBoundColumn>
                            <telerik:GridBoundColumn DataField="Location" 
                                FilterControlAltText="Filter Location column" HeaderText="Location" 
                                SortExpression="Location" UniqueName="Location" HeaderStyle-Width="125Px" 
                                HtmlEncode="true">
                                <ItemStyle Wrap="False" />
                            </telerik:GridBoundColumn>
							<telerik:GridBoundColumn DataField="ProjectCode" 
                                FilterControlAltText="Filter ProjectCode column" HeaderText="Proj./Opp. Code" 
                                SortExpression="ProjectCode" UniqueName="ProjectCode" HeaderStyle-Width="125Px" 
                                HtmlEncode="true">
                                <ItemStyle Wrap="False" />
                            </telerik:GridBoundColumn>							
                        </Columns>
                        <HeaderStyle Wrap="false" />
                        <ItemStyle Wrap="false" />
                    </MasterTableView>
                    <ExportSettings ExportOnlyData="True" HideStructureColumns="True" 
                        IgnorePaging="True" OpenInNewWindow="true">
                        <Pdf PageHeight="420mm" PageWidth="594mm" />
                    </ExportSettings>
					<ClientSettings AllowDragToGroup="True" AllowGroupExpandCollapse="True">
						<ClientEvents OnRowDblClick="OnRowDblClick" />
						<Selecting AllowRowSelect="True" />
						<Scrolling AllowScroll="True" UseStaticHeaders="true"  />
                    <Resizing AllowColumnResize="True" />
					</ClientSettings>
                    <FilterMenu EnableImageSprites="False">
                    </FilterMenu>
                </telerik:RadGrid>
			</telerik:RadPane>
				
		</telerik:RadSplitter>
		<telerik:RadWindowManager ID="RadWindowManager1" runat="server">
			<Windows>
				<telerik:RadWindow ID="rwActivityDetails" runat="server" Title="Activity Details"
					Height="600px" Width="800px" Modal="True" 
                    Behaviors="Resize, Minimize, Close, Maximize, Move" >
				</telerik:RadWindow>
			</Windows>
		</telerik:RadWindowManager>
	</div>

</asp:Content>
