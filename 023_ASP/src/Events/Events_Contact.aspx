<%@ Page Language="VB" AutoEventWireup="false" Inherits="Events_Events_Contact" %>
<%-- The guest contact form (plainest working form: the controls that Events_Contact.aspx.designer.vb names). --%>
<!DOCTYPE html>
<html>
<head id="Head1" runat="server">
    <title>Contact</title>
    <link id="FinalStyle" runat="server" rel="stylesheet" type="text/css" href="" />
    <link id="ThisPgStyle" runat="server" rel="stylesheet" type="text/css" href="" />
</head>
<body>
    <form id="form1" runat="server">
        <asp:Image ID="logo2" runat="server" />
        <asp:Label ID="nothinghere" runat="server" />
        <h2><asp:Label ID="lblWelcome" runat="server" /></h2>
        <table id="tblContactTable" runat="server">
            <tr id="trCName" runat="server"><td>Name</td><td><asp:TextBox ID="txtFullName" runat="server" /> <asp:TextBox ID="txtFirstName" runat="server" /> <asp:TextBox ID="txtLastName" runat="server" /></td></tr>
            <tr id="trCChurch" runat="server"><td>Church</td><td><asp:TextBox ID="txtChurch" runat="server" /></td></tr>
            <tr id="trCAddress" runat="server"><td>Address</td><td><asp:TextBox ID="txtAddr1" runat="server" /><br /><asp:TextBox ID="txtAddr2" runat="server" /></td></tr>
            <tr id="trCCity" runat="server"><td>City</td><td><asp:TextBox ID="txtCity" runat="server" /></td></tr>
            <tr id="trCState" runat="server"><td>State / Zip</td><td><asp:DropDownList ID="txtState" runat="server"><asp:ListItem></asp:ListItem><asp:ListItem>AL</asp:ListItem><asp:ListItem>AK</asp:ListItem><asp:ListItem>AZ</asp:ListItem><asp:ListItem>AR</asp:ListItem><asp:ListItem>CA</asp:ListItem><asp:ListItem>CO</asp:ListItem><asp:ListItem>CT</asp:ListItem><asp:ListItem>DC</asp:ListItem><asp:ListItem>DE</asp:ListItem><asp:ListItem>FL</asp:ListItem><asp:ListItem>GA</asp:ListItem><asp:ListItem>HI</asp:ListItem><asp:ListItem>ID</asp:ListItem><asp:ListItem>IL</asp:ListItem><asp:ListItem>IN</asp:ListItem><asp:ListItem>IA</asp:ListItem><asp:ListItem>KS</asp:ListItem><asp:ListItem>KY</asp:ListItem><asp:ListItem>LA</asp:ListItem><asp:ListItem>ME</asp:ListItem><asp:ListItem>MD</asp:ListItem><asp:ListItem>MA</asp:ListItem><asp:ListItem>MI</asp:ListItem><asp:ListItem>MN</asp:ListItem><asp:ListItem>MS</asp:ListItem><asp:ListItem>MO</asp:ListItem><asp:ListItem>MT</asp:ListItem><asp:ListItem>NE</asp:ListItem><asp:ListItem>NV</asp:ListItem><asp:ListItem>NH</asp:ListItem><asp:ListItem>NJ</asp:ListItem><asp:ListItem>NM</asp:ListItem><asp:ListItem>NY</asp:ListItem><asp:ListItem>NC</asp:ListItem><asp:ListItem>ND</asp:ListItem><asp:ListItem>OH</asp:ListItem><asp:ListItem>OK</asp:ListItem><asp:ListItem>OR</asp:ListItem><asp:ListItem>PA</asp:ListItem><asp:ListItem>RI</asp:ListItem><asp:ListItem>SC</asp:ListItem><asp:ListItem>SD</asp:ListItem><asp:ListItem>TN</asp:ListItem><asp:ListItem>TX</asp:ListItem><asp:ListItem>UT</asp:ListItem><asp:ListItem>VT</asp:ListItem><asp:ListItem>VA</asp:ListItem><asp:ListItem>WA</asp:ListItem><asp:ListItem>WV</asp:ListItem><asp:ListItem>WI</asp:ListItem><asp:ListItem>WY</asp:ListItem></asp:DropDownList> <asp:TextBox ID="txtZip" runat="server" /></td></tr>
            <tr id="trCCountry" runat="server"><td>Country</td><td><asp:TextBox ID="txtCountry" runat="server" /></td></tr>
            <tr id="trCPhone" runat="server"><td>Phone</td><td><asp:TextBox ID="txtPhone" runat="server" /></td></tr>
            <tr id="trCEMail" runat="server"><td>E-Mail</td><td><asp:TextBox ID="txtEMail" runat="server" /></td></tr>
            <tr id="trCPW" runat="server"><td>Password</td><td><asp:TextBox ID="txtPW1" runat="server" TextMode="Password" /> <asp:TextBox ID="txtPW2" runat="server" TextMode="Password" /></td></tr>
        </table>
        <asp:Label ID="lblMsg" runat="server" /><br />
        <asp:Button ID="cmdBack" runat="server" Text="Back" />
        <asp:Button ID="cmdGo" runat="server" Text="Continue" />
        <asp:Button ID="cmdTest" runat="server" Text="Test" />
    </form>
</body>
</html>
