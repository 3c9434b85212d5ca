<%@ Page Language="vb" AutoEventWireup="false" ValidateRequest="false" Inherits="ElriVia.SWPreview" %>
<%@ Register TagPrefix="tb" Namespace="Solberix.Components.Web.pinToolbar" Assembly="SolberixComponentsWebpinToolbar" %>
<%@ Register TagPrefix="pe" Namespace="Solberix.Components.Web.pinEdit" Assembly="SolberixComponentsWebpinEdit" %>
<html>
<head><title id="title" runat="server">Mail Merge</title><link href="ValroRix.css" type="text/css" rel="stylesheet"></head>
<body>
<form id="Form1" method="post" runat="server">
<tb:pinToolbar id="ToolbarTop" runat="server" Visible="False" />
<asp:Label id="lblText" runat="server" Text="Send to:" Visible="False" />
<asp:CheckBoxList id="cblEmailAddresses" runat="server" Visible="False" />
<asp:Label id="lblBCC" runat="server" Text="Add your e-mail to BCC line?" />
<asp:CheckBox id="cbBCC" runat="server" />
<asp:CheckBox id="cbAddActivity" runat="server" Text="Add an activity record?" /><br />
<input id="emailhtml" type="button" value="E-mail" runat="server" visible="false" />
<input id="email" type="button" value="E-mail" runat="server" />
<input id="print" type="submit" value="Print" runat="server" />
<input id="returntoletters" type="submit" value="Return to Mail Merge Grid" runat="server" />
<asp:Label id="lblSentMessage" runat="server" /><br />
<div id="document" runat="server"></div>
<div id="text" runat="server" visible="false"></div>
<pe:pinEdit id="editor" runat="server" Visible="False" />
<tb:pinToolbar id="ToolbarBottom" runat="server" Visible="False" />
</form>
</body>
</html>
