<%@ Page Language="VB" MasterPageFile="~/Results.master" AutoEventWireup="false" CodeFile="Reports.aspx.vb" Inherits="Reports" %>
<%@ Register TagPrefix="datagridpager" TagName="datagridpager" Src="~/DataGridPager.ascx" %>

<asp:Content ID="Content1" ContentPlaceHolderID="head" runat="Server">
</asp:Content>

<asp:Content ID="Content2" ContentPlaceHolderID="ContentPlaceHolder1" runat="Server">
	<div>

		<script language="JavaScript">
//			<!--			Begin
//			document.cookie = "ScreenWidth=" + document.body.scrollWidth
//			End -->	
		</script>

		<table cellspacing="0" cellpadding="0" width="100%" border="0">
			<tr>
				<td align="left" height="20" >
				</td>
			</tr>
			<tr>
				<td valign="top" align="right" width="50%" colspan="2">
					<asp:Label ID="lblUser" runat="server" Font-Italic="True" Font-Size="Smaller"></asp:Label>
				</td>
			</tr>
		</table>
		<table cellspacing="0" cellpadding="0" width="100%" border="0">
			<tr>
				<td colspan="4">
					<p:pintoolbar runat="server" Visible="True" ID="ToolbarTop" 
                        Width="100%" Height="40px">
						<p:Toolbar Action="onToolbarButtonClick">
							<p:Separator ImageUrl="design/image/style3/tbbegin.gif" />
							<p:Button Tag="ADVSEARCH" ImageUrl="../images/AdvSearch.gif" ID="tboAdvSearch" ToolTip="Advanced Search" Visible="false" />
							<p:Separator ImageUrl="design/image/style3/separator.gif" />
							<p:Button Tag="FILTER" ImageUrl="../images/Filter.gif" ID="tboFilter" ToolTip="Select Filter" />
							<p:Separator ImageUrl="design/image/style3/separator.gif" />
							<p:Button Tag="RETURN" ImageUrl="../images/Exit.gif" ID="tboReturn" ToolTip="Return" />
						</p:Toolbar>
					</p:pintoolbar>
				</td>
			</tr>
		</table>
		<br>
		<table id="Table1" cellspacing="0" cellpadding="0" width="98%" border="0" align="center">
			<tr>
				<td valign="top" align="left" colspan="2" width="50%">
					<asp:Label ID="lblTitle" runat="server" Font-Bold="True" Font-Size="Larger">Reports</asp:Label>
				</td>
			</tr>
			<tr>
				<td valign="bottom" colspan="2" class="style1">
					<p>
						<asp:Label ID="lblErrors" runat="server" Font-Bold="True" Font-Size="Smaller" ForeColor="red" Visible="False">Errors will appear here</asp:Label></p>
				</td>
				<td colspan="2" class="style1">
				</td>
			</tr>
			<tr>
				<td colspan="2">
					<asp:Label ID="lblSelection" runat="server" Font-Bold="True" Font-Size="Smaller" 
                        CssClass="ValroRixText">&nbsp;Selection 
                        Criteria:</asp:Label>&nbsp;<asp:Label ID="lblSelectionCriteria" runat="server" Font-Italic="True" 
                        CssClass="ValroRixText">{Include 
                        All Records}</asp:Label>
				</td>
				<td align="left" colspan="2">
					<asp:Label ID="lblPageSize" runat="server" TabIndex="4" CssClass="ValroRixText">Show&nbsp;</asp:Label><asp:TextBox ID="txtbPageSize" runat="server" TabIndex="5" Width="30px" CssClass="ValroRixTextBox"
						AutoPostBack="True">20</asp:TextBox><asp:Label ID="Label1" runat="server" TabIndex="4" CssClass="ValroRixText">&nbsp;reports 
                        per page.</asp:Label>&nbsp;&nbsp;
					<br>
					<asp:RequiredFieldValidator ID="reqtxtbPageSize" runat="server" CssClass="ValroRixText" Display="none"
						ErrorMessage="Please specify the page size." ControlToValidate="txtbPageSize"></asp:RequiredFieldValidator><asp:RangeValidator ID="rngtxtbPageSize" runat="server" CssClass="ValroRixText" Display="None"
						ErrorMessage="Please specify a page size between 1 and 100." ControlToValidate="txtbPageSize"
						MinimumValue="1" MaximumValue="100" Type="Integer"></asp:RangeValidator>
				</td>
				<td>
					&nbsp;
				</td>
			</tr>
			<tr>
				<td colspan="4">
					<asp:Label ID="lblSelect" runat="server" CssClass="ValroRixText" TabIndex="8">&nbsp;</asp:Label><asp:Label
						ID="lblCount" runat="server" CssClass="ValroRixText" TabIndex="11" Font-Bold="True"></asp:Label>
					&nbsp;&nbsp;
				</td>
			</tr>
			<tr>
				<td align="left" colspan="4" width="100%">
					<asp:DataGrid ID="dgReportList" runat="server" CssClass="ValroRixDataGrid" 
                        BorderColor="#3636AB" BorderStyle="Solid" CellPadding="1" Width="65%" 
                        AllowSorting="True" ShowFooter="True" AllowPaging="True"
						PagerStyle-Visible="False" DataKeyField="ReportID" TabIndex="10" 
                        AutoGenerateColumns="False" HorizontalAlign="Left" OnItemCommand="ManageRecords">
						<FooterStyle CssClass="ValroRixDataGridFooter" />
						<AlternatingItemStyle CssClass="ValroRixDataGridAlternateItem" />
						<ItemStyle CssClass="ValroRixDataGridItem" />
						<HeaderStyle CssClass="ValroRixDataGridHeader" ForeColor="#CCCC33" />
						<Columns>
							<asp:TemplateColumn Visible="False">
								<ItemTemplate>
									<%# Container.DataItem("ReportID") %>
								</ItemTemplate>
							</asp:TemplateColumn>
							<asp:TemplateColumn HeaderText="Open">
								<ItemStyle HorizontalAlign="Center" Width="1%" Wrap="False"></ItemStyle>
								<FooterStyle HorizontalAlign="Center"></FooterStyle>
								<ItemTemplate>
									<!--<asp:imagebutton id="ibFilter" ToolTip="Select Records" CommandName="FILTER" runat="server" ImageUrl="images\advsearch.gif" CommandArgument='<%# Container.DataItem("ReportID") %>' Visible='<%# Clickable() %>'></asp:imagebutton>-->
									<asp:imagebutton id="ibPreview" ToolTip="Print/Preview" CommandName="PREVIEW" CommandArgument='<%# Container.DataItem("ReportID") %>' runat="server" ImageUrl="images\openfile.gif" Visible='<%# Clickable() %>'></asp:imagebutton>
									<!--&nbsp;&nbsp; &nbsp;&nbsp;
									<asp:imagebutton id="ibEmail" runat="server" ImageUrl="~/IMAGES/email.gif" ToolTip="Email" CommandName="EMAIL" CommandArgument='<%# Container.DataItem("ReportID") %>'
										Visible="true"></asp:imagebutton>
										<asp:imagebutton id="ibPrint" ToolTip="Print Report" CommandName="PRINT" CommandArgument='<%# Container.DataItem("ReportID") %>' runat="server" ImageUrl="images\print.gif" Visible='<%# Clickable() %>'></asp:imagebutton>
										<asp:imagebutton id="ibExport" ToolTip="Export Report" CommandName="EXPORT" CommandArgument='<%# Container.DataItem("ReportID") %>' runat="server" ImageUrl="images\export.gif" Visible='<%# Clickable() %>'></asp:imagebutton>-->
								</ItemTemplate>
								<FooterTemplate>
									<asp:Button ID="bSearch" ToolTip="Filter Grid" CssClass="rforwtext" CommandName="Search"
										Runat="server" Text="Search"></asp:Button>
								</FooterTemplate>
								<HeaderStyle HorizontalAlign="Center"></HeaderStyle>
							</asp:TemplateColumn>
							<asp:BoundColumn Visible="False" DataField="ReportID" HeaderText="Report ID" SortExpression="ReportID">
								<ItemStyle Width="2%"></ItemStyle>
							</asp:BoundColumn>
							<asp:TemplateColumn Visible="False" HeaderText="Module" SortExpression="ReportModule">
								<ItemTemplate>
									<asp:TextBox CssClass="rforwtext" ID="txtbReportModule" Width="100%" runat="server"
										ForeColor="Navy" ReadOnly="True" BorderStyle="None" BorderWidth="0px" BackColor="Transparent"
										ToolTip='<%# Container.DataItem("ReportModule") %>'
										Text='<%# Container.DataItem("ReportModule") %>'></asp:TextBox>
								</ItemTemplate>
								<HeaderStyle HorizontalAlign="Left"></HeaderStyle>
								<ItemStyle HorizontalAlign="Left" Width="8%"></ItemStyle>
								<FooterStyle HorizontalAlign="Center"></FooterStyle>
								<FooterTemplate>
									<asp:TextBox runat="server" ID="txtbSrchRptModule" CssClass="ValroRixText" Width="100%"
										ForeColor="Navy" Text='<%# GetValue("txtbSrchRptModule") %>'></asp:TextBox>
									<asp:RegularExpressionValidator ID="regtxtbSrchRptModule" runat="server" CssClass="ValroRixText" Display="None"
										ErrorMessage="Please enter only alphanumeric characters in the Module search column."
										ControlToValidate="txtbSrchRptModule" ValidationExpression="^[\w]{1,20}"></asp:RegularExpressionValidator>
								</FooterTemplate>
							</asp:TemplateColumn>
							<asp:TemplateColumn HeaderText="Description" SortExpression="ReportDescription">
								<ItemTemplate>
									<asp:TextBox CssClass="rforwtext" ID="txtbReportDescription" runat="server" Width="100%"
										ForeColor="Navy" ReadOnly="True" BorderStyle="None" BorderWidth="0px" BackColor="Transparent"
										ToolTip='<%# Container.DataItem("ReportDescription") %>'
										Text='<%# Container.DataItem("ReportDescription") %>'></asp:TextBox>
								</ItemTemplate>
								<HeaderStyle HorizontalAlign="Left"></HeaderStyle>
								<ItemStyle HorizontalAlign="Left" Width="25%"></ItemStyle>
								<FooterTemplate>
									<asp:TextBox runat="server" ID="txtbSrchRptDesc" CssClass="ValroRixText" Width="50%"
										Font-Names="arial" ForeColor="Navy" Text='<%# GetValue("txtbSrchRptDesc") %>'></asp:TextBox>
									<asp:RegularExpressionValidator ID="RegtxtbRptDesc" runat="server" CssClass="ValroRixText" Display="None"
										ErrorMessage="Please enter only alphanumeric characters in the Description search column."
										ControlToValidate="txtbSrchRptDesc" ValidationExpression="^[\w\s]{1,254}"></asp:RegularExpressionValidator>
								</FooterTemplate>
							</asp:TemplateColumn>
							<asp:TemplateColumn HeaderText="Report ID" SortExpression="ReportNumber" 
                                Visible="True">
								<ItemTemplate>
									<asp:TextBox CssClass="rforwtext" ID="txtbReportNumber" runat="server" Width="100%"
										ForeColor="Navy" ReadOnly="True" BorderStyle="None" BorderWidth="0px" BackColor="Transparent"
										ToolTip='<%# Container.DataItem("ReportNumber") %>'
										Text='<%# Container.DataItem("ReportNumber") %>'></asp:TextBox>
								</ItemTemplate>
								<HeaderStyle HorizontalAlign="Left" />
								<ItemStyle HorizontalAlign="Left" Width="5%" />
								<FooterStyle HorizontalAlign="Center" />
								<FooterTemplate>
									<asp:TextBox runat="server" ID="txtbSrchRptNumber" CssClass="ValroRixText" Width="100%"
										ForeColor="Navy" Text='<%# GetValue("txtbSrchRptNumber") %>'></asp:TextBox>
								</FooterTemplate>
							</asp:TemplateColumn>
							<asp:TemplateColumn Visible="False" HeaderText="Name" SortExpression="ReportName">
								<ItemTemplate>
									<asp:TextBox CssClass="rforwtext" ID="txtbReportName" runat="server" Width="100%"
										ForeColor="Navy" ReadOnly="True" BorderStyle="None" BorderWidth="0px" BackColor="Transparent"
										ToolTip='<%# Container.DataItem("ReportName") %>'
										Text='<%# Container.DataItem("ReportName") %>'></asp:TextBox>
								</ItemTemplate>
								<HeaderStyle HorizontalAlign="Left"></HeaderStyle>
								<ItemStyle HorizontalAlign="Left" Width="20%"></ItemStyle>
								<FooterStyle HorizontalAlign="Center"></FooterStyle>
								<FooterTemplate>
									<asp:TextBox runat="server" ID="txtbSrchRptName" CssClass="ValroRixText" Width="100%"
										ForeColor="Navy" Text='<%# GetValue("txtbSrchRptName") %>'></asp:TextBox>
									<asp:RegularExpressionValidator ID="RegtxtbSrchRptName" runat="server" CssClass="ValroRixText" Display="None"
										ErrorMessage="Please enter only alphanumeric characters in the Name search column."
										ControlToValidate="txtbSrchRptName" ValidationExpression="^[\w\s]{1,254}"></asp:RegularExpressionValidator>
								</FooterTemplate>
							</asp:TemplateColumn>
							<asp:TemplateColumn Visible="False" HeaderText="Layout" SortExpression="ReportLayout">
								<ItemTemplate>
									<asp:TextBox CssClass="rforwtext" ID="txtbReportLayout" runat="server" Width="100%"
										ForeColor="Navy" ReadOnly="True" BorderStyle="None" BorderWidth="0px" BackColor="Transparent"
										ToolTip='<%# Container.DataItem("ReportLayout") %>'
										Text='<%# ReportModule.Truncate(Container.DataItem("ReportLayout"), 10) %>'></asp:TextBox>
								</ItemTemplate>
								<HeaderStyle HorizontalAlign="Left"></HeaderStyle>
								<ItemStyle HorizontalAlign="Left" Width="15%" Wrap="False"></ItemStyle>
								<FooterStyle HorizontalAlign="Center"></FooterStyle>
								<FooterTemplate>
									<asp:TextBox runat="server" ID="txtbSrchRptLayout" CssClass="ValroRixText" Width="100%"
										ForeColor="Navy" Text='<%# GetValue("txtbSrchRptLayout") %>'></asp:TextBox>
									<asp:RegularExpressionValidator ID="RegtxtbSrchRptLayout" runat="server" CssClass="ValroRixText" Display="None"
										ErrorMessage="Please enter only alphanumeric characters in the Layout search column."
										ControlToValidate="txtbSrchRptLayout" ValidationExpression="^[\w\s]{1,254}"></asp:RegularExpressionValidator>
								</FooterTemplate>
							</asp:TemplateColumn>
							<asp:TemplateColumn Visible="False" HeaderText="Filter" SortExpression="ReportFilter">
								<ItemTemplate>
									<asp:TextBox CssClass="rforwtext" ID="txtbReportFilter" runat="server" Width="100%"
										ForeColor="Navy" ReadOnly="True" BorderStyle="None" BorderWidth="0px" BackColor="Transparent"
										ToolTip='<%# Container.DataItem("ReportFilter") %>'
										Text='<%# ReportModule.Truncate(Container.DataItem("ReportFilter"), 8) %>'></asp:TextBox>
								</ItemTemplate>
								<HeaderStyle HorizontalAlign="Left"></HeaderStyle>
								<ItemStyle HorizontalAlign="Left" Width="10%"></ItemStyle>
								<FooterStyle HorizontalAlign="Center"></FooterStyle>
								<FooterTemplate>
									<asp:TextBox runat="server" ID="txtbSrchRptFilter" CssClass="ValroRixText" Width="100%"
										ForeColor="Navy" Text='<%# GetValue("txtbSrchRptFilter") %>'></asp:TextBox>
									<asp:RegularExpressionValidator ID="RegtxtbSrchRptFilter" runat="server" CssClass="ValroRixText" Display="None"
										ErrorMessage="Please enter only alphanumeric characters in the Filter search column."
										ControlToValidate="txtbSrchRptFilter" ValidationExpression="^[\w\s]{1,254}"></asp:RegularExpressionValidator>
								</FooterTemplate>
							</asp:TemplateColumn>
							<asp:TemplateColumn Visible="False" HeaderText="Sort" SortExpression="ReportSort">
								<ItemTemplate>
									<asp:TextBox CssClass="rforwtext" ID="txtbReportSort" runat="server" Width="100%"
										ForeColor="Navy" ReadOnly="True" BorderStyle="None" BorderWidth="0px" BackColor="Transparent"
										ToolTip='<%# Container.DataItem("ReportSort") %>'
										Text='<%# ReportModule.Truncate(Container.DataItem("ReportSort"), 8) %>'></asp:TextBox>
								</ItemTemplate>
								<HeaderStyle HorizontalAlign="Left"></HeaderStyle>
								<ItemStyle HorizontalAlign="Left" Width="10%"></ItemStyle>
								<FooterStyle HorizontalAlign="Center"></FooterStyle>
								<FooterTemplate>
									<asp:TextBox runat="server" ID="txtbSrchRptSort" CssClass="ValroRixText" Width="100%"
										ForeColor="Navy" Text='<%# GetValue("txtbSrchRptSort") %>'></asp:TextBox>
									<asp:RegularExpressionValidator ID="RegtxtbSrchRptSort" runat="server" CssClass="ValroRixText" Display="None"
										ErrorMessage="Please enter only alphanumeric characters in the Sort search column."
										ControlToValidate="txtbSrchRptSort" ValidationExpression="^[\w\s]{1,124}"></asp:RegularExpressionValidator>
								</FooterTemplate>
							</asp:TemplateColumn>
						</Columns>
					</asp:DataGrid>
				</td>
			</tr>
			<tr>
				<td class="rforwtext" nowrap align="left" colspan="2">
					<datagridpager:datagridpager id="dgPager" DataGridToAttachTo="dgReportList" Runat="Server"></datagridpager:datagridpager>
				</td>
				<td align="left" width="25%">
					&nbsp;<asp:Label ID="lblPage" runat="server" CssClass="ValroRixText" TabIndex="12"></asp:Label>
				</td>
			</tr>
			<tr>
				<td colspan="4">
					<asp:ValidationSummary ID="vsFilters" runat="server" CssClass="ValroRixText" 
                        HeaderText="Invalid Values:" ShowMessageBox="True" DisplayMode="List"></asp:ValidationSummary>
				</td>
			</tr>
		</table>
	</div>
</asp:Content>
