<%@ Page Language="vb" AutoEventWireup="false" Inherits="SubmitFullNameforContact" %>
<html>
<head><title>Full Name</title></head>
<body>
    <form id="form1" runat="server">
        <asp:Label ID="Label1" runat="server" Text="Prefix" /> <asp:TextBox ID="txtPrefix" runat="server" AutoPostBack="true" /><br />
        <asp:Label ID="Label2" runat="server" Text="First" /> <asp:TextBox ID="txtFirst" runat="server" AutoPostBack="true" /><br />
        <asp:Label ID="Label3" runat="server" Text="Middle" /> <asp:TextBox ID="txtMiddle" runat="server" AutoPostBack="true" /><br />
        <asp:Label ID="Label4" runat="server" Text="Last" /> <asp:TextBox ID="txtLast" runat="server" AutoPostBack="true" /><br />
        <asp:Label ID="Label5" runat="server" Text="Suffix" /> <asp:TextBox ID="txtSuffix" runat="server" AutoPostBack="true" /><br />
        <asp:Label ID="lblCompany" runat="server" Text="Company" /> <asp:TextBox ID="txtCompany" runat="server" AutoPostBack="true" /><br />
        <asp:Label ID="Label6" runat="server" Text="Full Name" /> <asp:TextBox ID="txtFullName" runat="server" /><br />
        <asp:Label ID="Label7" runat="server" Text="Salutation" /> <asp:TextBox ID="txtSalutation" runat="server" /><br />
        <asp:Label ID="Label9" runat="server" Text="Display Name" /> <asp:DropDownList ID="ddisplayName" runat="server" /><br />
        <asp:Button ID="btnOk" runat="server" Text="OK" />
        <asp:Button ID="btnCancel" runat="server" Text="Cancel" OnClientClick="self.close();return false;" />
    </form>
</body>
</html>
