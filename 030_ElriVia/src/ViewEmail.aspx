<%@ Page Language="vb" AutoEventWireup="false" Inherits="ElriVia.ViewEmail" %>
<%@ Register TagPrefix="tb" Namespace="Solberix.Components.Web.pinToolbar" Assembly="SolberixComponentsWebpinToolbar" %>
<html>
<head><title>View Email</title><link href="ValroRix.css" type="text/css" rel="stylesheet"></head>
<body>
<form id="Form1" method="post" runat="server">
<asp:Literal id="ltlHeader" runat="server" />
<asp:Literal id="MainMenu" runat="server" />
<tb:pinToolbar id="ToolbarTop" runat="server"><Items><tb:Toolbar Action="onToolbarButtonClick"><Items><tb:Button Id="tboClose" Tag="CLOSE" Text="Close" /></Items></tb:Toolbar></Items></tb:pinToolbar>
<asp:Label id="lblTitle" runat="server" Text="View Email" Font-Bold="True" /> <asp:Label id="lblUser" runat="server" /><br />
<asp:Label id="lblErrors" runat="server" ForeColor="Red" />
<asp:Panel id="pnlMessage" runat="server">
<table>
<tr><td><asp:Label id="lblFrom" runat="server" Text="From:" /></td><td><asp:Label id="lblFrom1" runat="server" /></td></tr>
<tr><td><asp:Label id="lblDate" runat="server" Text="Date:" /></td><td><asp:Label id="lblDate1" runat="server" /></td></tr>
<tr><td><asp:Label id="lblTo" runat="server" Text="To:" /></td><td><asp:Label id="lblTo1" runat="server" /></td></tr>
<tr><td><asp:Label id="lblCC" runat="server" Text="CC:" /></td><td><asp:Label id="lblCC1" runat="server" /></td></tr>
<tr><td><asp:Label id="lblAttachment" runat="server" Text="Attachments:" /></td><td><asp:Label id="lblAttachment1" runat="server" /></td></tr>
<tr><td><asp:Label id="lblSubject" runat="server" Text="Subject:" /></td><td><asp:Label id="lblSubject1" runat="server" /></td></tr>
</table>
<textarea id="txtbBody" runat="server" rows="20" cols="80"></textarea><br />
<asp:Button id="btnAddActivity" runat="server" Text="Add Activity" />
<asp:Button id="cmdReturn" runat="server" Text="Return" />
</asp:Panel>
</form>
</body>
</html>
