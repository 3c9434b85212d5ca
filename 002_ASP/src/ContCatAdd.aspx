<%@ Page Language="vb" AutoEventWireup="false" Inherits="ContCatAdd" %>
<html>
<head runat="server"><title>Add Categories</title></head>
<body>
    <form id="Form1" runat="server">
        <asp:Label ID="lblErrors" runat="server" />
        <asp:Table ID="tblCategories" runat="server"><asp:TableRow><asp:TableCell>
            <asp:Panel ID="Panel1" runat="server"><asp:TreeView ID="treCategories" runat="server" ShowCheckBoxes="Leaf" /></asp:Panel>
        </asp:TableCell></asp:TableRow></asp:Table>
        <asp:Button ID="btnAddAndExit" runat="server" Text="Add and Exit" />
        <asp:Button ID="btnExit" runat="server" Text="Exit" />
    </form>
</body>
</html>
