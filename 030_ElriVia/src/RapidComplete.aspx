<%@ Page Language="vb" AutoEventWireup="false" Inherits="ElriVia.RapidComplete" %>
<html>
<head><title>Activity Completion</title><link href="ValroRix.css" type="text/css" rel="stylesheet"></head>
<body>
<form id="Form1" method="post" runat="server">
<asp:Panel id="pnlRecur" runat="server" Visible="False">
<asp:Label id="lblRecur" runat="server" Text="Do you want to edit all<br>members of this Recurrence?" /><br />
<asp:Button id="btnYes" runat="server" Text="Yes" ToolTip="Change the completed status of all members of this Recurrence." />
<asp:Button id="btnNo" runat="server" Text="No" ToolTip="Change the completed status of the selected Activity and remove it from the Recurrence." />
<asp:Button id="btnRecurCancel" runat="server" Text="Cancel" ToolTip="Cancel this change and return to the WAM." />
</asp:Panel>
<asp:Panel id="pnlBillable" runat="server" Visible="False">
<asp:Label id="lblBillable" runat="server" Text="Please confirm billing information:" /><br />
<asp:CheckBox id="chkbBillable" runat="server" Text="Billable" AutoPostBack="True" /><br />
Hours <asp:TextBox id="txtbBilledHours" runat="server" />
<asp:RequiredFieldValidator id="reqtxtBilledHours" runat="server" ControlToValidate="txtbBilledHours" ErrorMessage="Please enter billable hours." /><br />
Bill To <asp:TextBox id="txtbBillCode" runat="server" />
<asp:RequiredFieldValidator id="reqtxtbBillCode" runat="server" ControlToValidate="txtbBillCode" ErrorMessage="Please specify a Bill To code." /><br />
<asp:CheckBox id="chkbOverridePrice" runat="server" Text="Override Price" AutoPostBack="True" />
<asp:TextBox id="txtbOverrideprice" runat="server" Text="0.00" />
<asp:RangeValidator id="rngOverridePrice" runat="server" ControlToValidate="txtbOverrideprice" ErrorMessage="Please enter a valid dollar amount." Type="Currency" MinimumValue="0" MaximumValue="99999" /><br />
<asp:Button id="btnSave" runat="server" Text="Confirm" />
<asp:Button id="btnBillCancel" runat="server" Text="Cancel" CausesValidation="False" />
</asp:Panel>
<asp:Panel id="pnlCompleted" runat="server" Visible="False">
<asp:Label id="lblCompleted" runat="server" /><br />
<asp:Button id="btnClose" runat="server" Text="Close" />
</asp:Panel>
<input id="hiddenRecurID" type="hidden" value="0" runat="server" />
</form>
</body>
</html>
