<%@ Page Language="VB" AutoEventWireup="false" Inherits="Events_Events_Completed" %>
<%-- The registration's last page (plainest working form: the controls that Completed.aspx.designer.vb names). --%>
<!DOCTYPE html>
<html>
<head id="Head1" runat="server">
    <title>Registration Completed</title>
    <link id="FinalStyle" runat="server" rel="stylesheet" type="text/css" href="" />
</head>
<body>
    <form id="form1" runat="server">
        <asp:Image ID="imgEvent" runat="server" />
        <h2><asp:Label ID="lblWelcome" runat="server" Text="Thank you, your registration is complete." /></h2>
        <p><asp:Label ID="lblConfirmationNumber" runat="server" /></p>
        <asp:Button ID="CmdGo" runat="server" Text="Continue" />
        <asp:Button ID="Button2" runat="server" Text="Print" OnClientClick="window.print(); return false;" />
        <asp:Label ID="lblErrMsg" runat="server" />
    </form>
</body>
</html>
