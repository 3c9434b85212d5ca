<%@ Page Language="vb" AutoEventWireup="false" Inherits="PortalEntry" %>
<html>
<head><title>Portal Login</title></head>
<body>
    <form id="form1" runat="server">
        <asp:Label ID="lblWelcome" runat="server" />
        <asp:Label ID="lblLogin" runat="server" Text="Login" />
        <asp:Label ID="lblUser" runat="server" Text="User ID" />
        <asp:TextBox ID="TXTUSERID" runat="server" />
        <asp:Label ID="lblPassword" runat="server" Text="Password" />
        <asp:TextBox ID="TXTPASSWORD" runat="server" TextMode="Password" />
        <div id="newPassword" runat="server">
            <asp:Label ID="lblNewPassword" runat="server" Text="New Password" />
            <asp:TextBox ID="TXTNEWPASSWORD" runat="server" TextMode="Password" />
        </div>
        <asp:Label ID="lblMsg" runat="server" />
        <asp:Button ID="CmdLogin" runat="server" Text="Login" />
        <div id="divAside" runat="server"><a id="mailTo" runat="server">Contact us</a></div>
    </form>
</body>
</html>
