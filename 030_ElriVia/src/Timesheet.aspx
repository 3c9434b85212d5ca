<%@ Page Language="vb" AutoEventWireup="false" Inherits="ElriVia.Timesheet" %>
<%@ Register TagPrefix="tb" Namespace="Solberix.Components.Web.pinToolbar" Assembly="SolberixComponentsWebpinToolbar" %>
<html>
<head><title>Timesheet</title><link href="ValroRix.css" type="text/css" rel="stylesheet"></head>
<body>
<form id="Form1" method="post" runat="server">
<asp:Literal id="ltlHeader" runat="server" />
<asp:Literal id="MainMenu" runat="server" />
<tb:pinToolbar id="ToolbarTop" runat="server"><Items><tb:Toolbar Action="onToolbarButtonClick"><Items><tb:Button Id="tboRefresh" Tag="REFRESH" Text="Refresh" /></Items></tb:Toolbar></Items></tb:pinToolbar>
<table id="table1" runat="server"><tr><td><asp:Label id="lblTitle" runat="server" Text="Timesheet" Font-Bold="True" /> <asp:Label id="lblUser" runat="server" /></td></tr></table>
<asp:Label id="lblErrors" runat="server" ForeColor="Red" />
<asp:Panel id="pnlDefaults" runat="server">
Start <asp:TextBox id="txtbTSStartDate" runat="server" AutoPostBack="True" /><img id="dtmStart" runat="server" src="images/calendar.gif" alt="" />
<asp:RequiredFieldValidator id="reqtxtbStartDate" runat="server" ControlToValidate="txtbTSStartDate" ErrorMessage="Please enter a start date." />
<asp:RangeValidator id="rngtxtbStartDate" runat="server" ControlToValidate="txtbTSStartDate" Type="Date" CultureInvariantValues="True" MinimumValue="1900/01/01" MaximumValue="2100/12/31" ErrorMessage="Please enter a valid start date." />
<asp:DropDownList id="ddlDuration" runat="server" AutoPostBack="True"><asp:ListItem Value="0">Weekly</asp:ListItem><asp:ListItem Value="1">Bi-Weekly</asp:ListItem><asp:ListItem Value="2">Semi-Monthly</asp:ListItem><asp:ListItem Value="3">Monthly</asp:ListItem></asp:DropDownList>
End <asp:TextBox id="txtbTSEndDate" runat="server" /><img id="dtmEnd" runat="server" src="images/calendar.gif" alt="" />
<asp:RequiredFieldValidator id="reqtxtbEndDate" runat="server" ControlToValidate="txtbTSEndDate" ErrorMessage="Please enter an end date." />
<asp:RangeValidator id="rngtxtbEndDate" runat="server" ControlToValidate="txtbTSEndDate" Type="Date" CultureInvariantValues="True" MinimumValue="1900/01/01" MaximumValue="2100/12/31" ErrorMessage="Please enter a valid end date." />
<asp:Button id="btnDefaults" runat="server" Text="Defaults" Visible="False" />
<asp:DropDownList id="ddlUsers" runat="server" /><br />
Contact <asp:TextBox id="txtbContactID" runat="server" /><img id="ibtnLookupContact" runat="server" src="images/lookup.gif" alt="" />
<asp:RangeValidator id="rngtxtbContactID" runat="server" ControlToValidate="txtbContactID" Type="Integer" MinimumValue="0" MaximumValue="2147483647" ErrorMessage="Please enter a valid Contact ID." />
Project <asp:TextBox id="txtbProjectCode" runat="server" /><img id="ibtnLookupProject" runat="server" src="images/lookup.gif" alt="" />
<asp:RegularExpressionValidator id="regtxtbProjectCode" runat="server" ControlToValidate="txtbProjectCode" ValidationExpression=".{0,85}" ErrorMessage="Please enter a valid Project Code." />
Order <asp:DropDownList id="ddlLoadOrder" runat="server"><asp:ListItem Value="ContactName">Contact</asp:ListItem><asp:ListItem Value="ProjectCode">Project</asp:ListItem><asp:ListItem Value="ActivityType">Activity Type</asp:ListItem></asp:DropDownList><br />
<asp:CheckBox id="chkbExclPending" runat="server" Text="Only completed" /> <asp:Button id="btnViewExclPending" runat="server" Text="View pending" CausesValidation="False" />
<asp:CheckBox id="chkbExclPrivate" runat="server" Text="Exclude private" /> <asp:Button id="btnViewExclPrivate" runat="server" Text="View private" CausesValidation="False" />
<asp:Label id="lblAllDayHours" runat="server" Text="All day hours" /> <asp:TextBox id="txtbAllDayHours" runat="server" Columns="3" />
<asp:RangeValidator id="rngtxtbAllDayHours" runat="server" ControlToValidate="txtbAllDayHours" Type="Double" MinimumValue="0" MaximumValue="24" ErrorMessage="Please enter the hours of a day." />
<asp:Button id="btnInitialize" runat="server" Text="Load" />
</asp:Panel>
<asp:Panel id="pnlTimesheet" runat="server">
<asp:DataGrid id="dgTimeEntryGrid" runat="server" AutoGenerateColumns="False" ShowFooter="True" OnEditCommand="dgTimeEntryGrid_Edit" OnCancelCommand="dgTimeEntryGrid_Cancel" OnUpdateCommand="dgTimeEntryGrid_Update">
<Columns>
<asp:EditCommandColumn EditText="Edit" UpdateText="Save" CancelText="Cancel" />
<asp:TemplateColumn><ItemTemplate><asp:LinkButton runat="server" CommandName="List" Text="List" CommandArgument='<%# Eval("ContactID") & "," & Eval("ProjectCode") & "," & Eval("ActivityType") %>' /></ItemTemplate><FooterTemplate><asp:Button id="ftrbtnSave" runat="server" CommandName="Save" Text="Save" /></FooterTemplate></asp:TemplateColumn>
<asp:TemplateColumn HeaderText="Contact"><ItemTemplate><%# Eval("ContactID") %></ItemTemplate><EditItemTemplate> <asp:TextBox id="edtxtbContactID" runat="server" Text='<%# Eval("ContactID") %>' /></EditItemTemplate><FooterTemplate><asp:TextBox id="ftrtxtbContactID" runat="server" /></FooterTemplate></asp:TemplateColumn>
<asp:TemplateColumn HeaderText="Project"><ItemTemplate><%# Eval("ProjectCode") %></ItemTemplate><EditItemTemplate> <asp:TextBox id="edtxtbProjectCode" runat="server" Text='<%# Eval("ProjectCode") %>' /></EditItemTemplate><FooterTemplate><asp:TextBox id="ftrtxtbProjectCode" runat="server" /></FooterTemplate></asp:TemplateColumn>
<asp:TemplateColumn HeaderText="Type"><ItemTemplate><%# Eval("ActivityType") %></ItemTemplate><EditItemTemplate> <asp:TextBox id="edtxtbActivityType" runat="server" Text='<%# Eval("ActivityType") %>' /></EditItemTemplate><FooterTemplate><asp:TextBox id="ftrtxtbActivityType" runat="server" /></FooterTemplate></asp:TemplateColumn>
<asp:TemplateColumn HeaderText="Description"><ItemTemplate><%# Eval("ActivityType2") %></ItemTemplate><EditItemTemplate> <asp:TextBox id="edtxtbDescription" runat="server" Text='<%# Eval("ActivityType2") %>' /></EditItemTemplate><FooterTemplate><asp:TextBox id="ftrtxtbDescription" runat="server" /></FooterTemplate></asp:TemplateColumn>
<asp:BoundColumn DataField="DurationTotal" HeaderText="Total" ReadOnly="True" />
<asp:TemplateColumn><ItemTemplate><%# Eval("Day0") %></ItemTemplate><EditItemTemplate> <asp:TextBox id="edtxtbDay0" runat="server" Columns="3" Text='<%# Eval("Day0") %>' /></EditItemTemplate><FooterTemplate><asp:TextBox id="ftrtxtbDay0" runat="server" Columns="3" /></FooterTemplate></asp:TemplateColumn>
<asp:TemplateColumn><ItemTemplate><%# Eval("Day1") %></ItemTemplate><EditItemTemplate> <asp:TextBox id="edtxtbDay1" runat="server" Columns="3" Text='<%# Eval("Day1") %>' /></EditItemTemplate><FooterTemplate><asp:TextBox id="ftrtxtbDay1" runat="server" Columns="3" /></FooterTemplate></asp:TemplateColumn>
<asp:TemplateColumn><ItemTemplate><%# Eval("Day2") %></ItemTemplate><EditItemTemplate> <asp:TextBox id="edtxtbDay2" runat="server" Columns="3" Text='<%# Eval("Day2") %>' /></EditItemTemplate><FooterTemplate><asp:TextBox id="ftrtxtbDay2" runat="server" Columns="3" /></FooterTemplate></asp:TemplateColumn>
<asp:TemplateColumn><ItemTemplate><%# Eval("Day3") %></ItemTemplate><EditItemTemplate> <asp:TextBox id="edtxtbDay3" runat="server" Columns="3" Text='<%# Eval("Day3") %>' /></EditItemTemplate><FooterTemplate><asp:TextBox id="ftrtxtbDay3" runat="server" Columns="3" /></FooterTemplate></asp:TemplateColumn>
<asp:TemplateColumn><ItemTemplate><%# Eval("Day4") %></ItemTemplate><EditItemTemplate> <asp:TextBox id="edtxtbDay4" runat="server" Columns="3" Text='<%# Eval("Day4") %>' /></EditItemTemplate><FooterTemplate><asp:TextBox id="ftrtxtbDay4" runat="server" Columns="3" /></FooterTemplate></asp:TemplateColumn>
<asp:TemplateColumn><ItemTemplate><%# Eval("Day5") %></ItemTemplate><EditItemTemplate> <asp:TextBox id="edtxtbDay5" runat="server" Columns="3" Text='<%# Eval("Day5") %>' /></EditItemTemplate><FooterTemplate><asp:TextBox id="ftrtxtbDay5" runat="server" Columns="3" /></FooterTemplate></asp:TemplateColumn>
<asp:TemplateColumn><ItemTemplate><%# Eval("Day6") %></ItemTemplate><EditItemTemplate> <asp:TextBox id="edtxtbDay6" runat="server" Columns="3" Text='<%# Eval("Day6") %>' /></EditItemTemplate><FooterTemplate><asp:TextBox id="ftrtxtbDay6" runat="server" Columns="3" /></FooterTemplate></asp:TemplateColumn>
<asp:TemplateColumn><ItemTemplate><%# Eval("Day7") %></ItemTemplate><EditItemTemplate> <asp:TextBox id="edtxtbDay7" runat="server" Columns="3" Text='<%# Eval("Day7") %>' /></EditItemTemplate><FooterTemplate><asp:TextBox id="ftrtxtbDay7" runat="server" Columns="3" /></FooterTemplate></asp:TemplateColumn>
<asp:TemplateColumn><ItemTemplate><%# Eval("Day8") %></ItemTemplate><EditItemTemplate> <asp:TextBox id="edtxtbDay8" runat="server" Columns="3" Text='<%# Eval("Day8") %>' /></EditItemTemplate><FooterTemplate><asp:TextBox id="ftrtxtbDay8" runat="server" Columns="3" /></FooterTemplate></asp:TemplateColumn>
<asp:TemplateColumn><ItemTemplate><%# Eval("Day9") %></ItemTemplate><EditItemTemplate> <asp:TextBox id="edtxtbDay9" runat="server" Columns="3" Text='<%# Eval("Day9") %>' /></EditItemTemplate><FooterTemplate><asp:TextBox id="ftrtxtbDay9" runat="server" Columns="3" /></FooterTemplate></asp:TemplateColumn>
<asp:TemplateColumn><ItemTemplate><%# Eval("Day10") %></ItemTemplate><EditItemTemplate> <asp:TextBox id="edtxtbDay10" runat="server" Columns="3" Text='<%# Eval("Day10") %>' /></EditItemTemplate><FooterTemplate><asp:TextBox id="ftrtxtbDay10" runat="server" Columns="3" /></FooterTemplate></asp:TemplateColumn>
<asp:TemplateColumn><ItemTemplate><%# Eval("Day11") %></ItemTemplate><EditItemTemplate> <asp:TextBox id="edtxtbDay11" runat="server" Columns="3" Text='<%# Eval("Day11") %>' /></EditItemTemplate><FooterTemplate><asp:TextBox id="ftrtxtbDay11" runat="server" Columns="3" /></FooterTemplate></asp:TemplateColumn>
<asp:TemplateColumn><ItemTemplate><%# Eval("Day12") %></ItemTemplate><EditItemTemplate> <asp:TextBox id="edtxtbDay12" runat="server" Columns="3" Text='<%# Eval("Day12") %>' /></EditItemTemplate><FooterTemplate><asp:TextBox id="ftrtxtbDay12" runat="server" Columns="3" /></FooterTemplate></asp:TemplateColumn>
<asp:TemplateColumn><ItemTemplate><%# Eval("Day13") %></ItemTemplate><EditItemTemplate> <asp:TextBox id="edtxtbDay13" runat="server" Columns="3" Text='<%# Eval("Day13") %>' /></EditItemTemplate><FooterTemplate><asp:TextBox id="ftrtxtbDay13" runat="server" Columns="3" /></FooterTemplate></asp:TemplateColumn>
<asp:TemplateColumn><ItemTemplate><%# Eval("Day14") %></ItemTemplate><EditItemTemplate> <asp:TextBox id="edtxtbDay14" runat="server" Columns="3" Text='<%# Eval("Day14") %>' /></EditItemTemplate><FooterTemplate><asp:TextBox id="ftrtxtbDay14" runat="server" Columns="3" /></FooterTemplate></asp:TemplateColumn>
<asp:TemplateColumn><ItemTemplate><%# Eval("Day15") %></ItemTemplate><EditItemTemplate> <asp:TextBox id="edtxtbDay15" runat="server" Columns="3" Text='<%# Eval("Day15") %>' /></EditItemTemplate><FooterTemplate><asp:TextBox id="ftrtxtbDay15" runat="server" Columns="3" /></FooterTemplate></asp:TemplateColumn>
<asp:TemplateColumn><ItemTemplate><%# Eval("Day16") %></ItemTemplate><EditItemTemplate> <asp:TextBox id="edtxtbDay16" runat="server" Columns="3" Text='<%# Eval("Day16") %>' /></EditItemTemplate><FooterTemplate><asp:TextBox id="ftrtxtbDay16" runat="server" Columns="3" /></FooterTemplate></asp:TemplateColumn>
<asp:TemplateColumn><ItemTemplate><%# Eval("Day17") %></ItemTemplate><EditItemTemplate> <asp:TextBox id="edtxtbDay17" runat="server" Columns="3" Text='<%# Eval("Day17") %>' /></EditItemTemplate><FooterTemplate><asp:TextBox id="ftrtxtbDay17" runat="server" Columns="3" /></FooterTemplate></asp:TemplateColumn>
<asp:TemplateColumn><ItemTemplate><%# Eval("Day18") %></ItemTemplate><EditItemTemplate> <asp:TextBox id="edtxtbDay18" runat="server" Columns="3" Text='<%# Eval("Day18") %>' /></EditItemTemplate><FooterTemplate><asp:TextBox id="ftrtxtbDay18" runat="server" Columns="3" /></FooterTemplate></asp:TemplateColumn>
<asp:TemplateColumn><ItemTemplate><%# Eval("Day19") %></ItemTemplate><EditItemTemplate> <asp:TextBox id="edtxtbDay19" runat="server" Columns="3" Text='<%# Eval("Day19") %>' /></EditItemTemplate><FooterTemplate><asp:TextBox id="ftrtxtbDay19" runat="server" Columns="3" /></FooterTemplate></asp:TemplateColumn>
<asp:TemplateColumn><ItemTemplate><%# Eval("Day20") %></ItemTemplate><EditItemTemplate> <asp:TextBox id="edtxtbDay20" runat="server" Columns="3" Text='<%# Eval("Day20") %>' /></EditItemTemplate><FooterTemplate><asp:TextBox id="ftrtxtbDay20" runat="server" Columns="3" /></FooterTemplate></asp:TemplateColumn>
<asp:TemplateColumn><ItemTemplate><%# Eval("Day21") %></ItemTemplate><EditItemTemplate> <asp:TextBox id="edtxtbDay21" runat="server" Columns="3" Text='<%# Eval("Day21") %>' /></EditItemTemplate><FooterTemplate><asp:TextBox id="ftrtxtbDay21" runat="server" Columns="3" /></FooterTemplate></asp:TemplateColumn>
<asp:TemplateColumn><ItemTemplate><%# Eval("Day22") %></ItemTemplate><EditItemTemplate> <asp:TextBox id="edtxtbDay22" runat="server" Columns="3" Text='<%# Eval("Day22") %>' /></EditItemTemplate><FooterTemplate><asp:TextBox id="ftrtxtbDay22" runat="server" Columns="3" /></FooterTemplate></asp:TemplateColumn>
<asp:TemplateColumn><ItemTemplate><%# Eval("Day23") %></ItemTemplate><EditItemTemplate> <asp:TextBox id="edtxtbDay23" runat="server" Columns="3" Text='<%# Eval("Day23") %>' /></EditItemTemplate><FooterTemplate><asp:TextBox id="ftrtxtbDay23" runat="server" Columns="3" /></FooterTemplate></asp:TemplateColumn>
<asp:TemplateColumn><ItemTemplate><%# Eval("Day24") %></ItemTemplate><EditItemTemplate> <asp:TextBox id="edtxtbDay24" runat="server" Columns="3" Text='<%# Eval("Day24") %>' /></EditItemTemplate><FooterTemplate><asp:TextBox id="ftrtxtbDay24" runat="server" Columns="3" /></FooterTemplate></asp:TemplateColumn>
<asp:TemplateColumn><ItemTemplate><%# Eval("Day25") %></ItemTemplate><EditItemTemplate> <asp:TextBox id="edtxtbDay25" runat="server" Columns="3" Text='<%# Eval("Day25") %>' /></EditItemTemplate><FooterTemplate><asp:TextBox id="ftrtxtbDay25" runat="server" Columns="3" /></FooterTemplate></asp:TemplateColumn>
<asp:TemplateColumn><ItemTemplate><%# Eval("Day26") %></ItemTemplate><EditItemTemplate> <asp:TextBox id="edtxtbDay26" runat="server" Columns="3" Text='<%# Eval("Day26") %>' /></EditItemTemplate><FooterTemplate><asp:TextBox id="ftrtxtbDay26" runat="server" Columns="3" /></FooterTemplate></asp:TemplateColumn>
<asp:TemplateColumn><ItemTemplate><%# Eval("Day27") %></ItemTemplate><EditItemTemplate> <asp:TextBox id="edtxtbDay27" runat="server" Columns="3" Text='<%# Eval("Day27") %>' /></EditItemTemplate><FooterTemplate><asp:TextBox id="ftrtxtbDay27" runat="server" Columns="3" /></FooterTemplate></asp:TemplateColumn>
<asp:TemplateColumn><ItemTemplate><%# Eval("Day28") %></ItemTemplate><EditItemTemplate> <asp:TextBox id="edtxtbDay28" runat="server" Columns="3" Text='<%# Eval("Day28") %>' /></EditItemTemplate><FooterTemplate><asp:TextBox id="ftrtxtbDay28" runat="server" Columns="3" /></FooterTemplate></asp:TemplateColumn>
<asp:TemplateColumn><ItemTemplate><%# Eval("Day29") %></ItemTemplate><EditItemTemplate> <asp:TextBox id="edtxtbDay29" runat="server" Columns="3" Text='<%# Eval("Day29") %>' /></EditItemTemplate><FooterTemplate><asp:TextBox id="ftrtxtbDay29" runat="server" Columns="3" /></FooterTemplate></asp:TemplateColumn>
<asp:TemplateColumn><ItemTemplate><%# Eval("Day30") %></ItemTemplate><EditItemTemplate> <asp:TextBox id="edtxtbDay30" runat="server" Columns="3" Text='<%# Eval("Day30") %>' /></EditItemTemplate><FooterTemplate><asp:TextBox id="ftrtxtbDay30" runat="server" Columns="3" /></FooterTemplate></asp:TemplateColumn>
</Columns>
</asp:DataGrid>
</asp:Panel>
<asp:Panel id="pnlTimesheetFooter" runat="server">
<asp:Button id="btnExport" runat="server" Text="Export" Enabled="False" CausesValidation="False" />
<asp:Button id="btnCancel" runat="server" Text="Cancel" Enabled="False" CausesValidation="False" />
<asp:Label id="lblKey" runat="server" />
</asp:Panel>
<input id="hidContactID" type="hidden" runat="server" /><input id="hidProjectCode" type="hidden" runat="server" /><input id="hidActivityType" type="hidden" runat="server" /><input id="hidActivityDesc" type="hidden" runat="server" />
</form>
</body>
</html>
