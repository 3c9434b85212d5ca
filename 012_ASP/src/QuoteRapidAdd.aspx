<%@ Page Language="VB" AutoEventWireup="false" CodeFile="QuoteRapidAdds.aspx.vb" Inherits="QuoteRapidAdd" %>
<!DOCTYPE html>
<html>
<head id="Head1" runat="server">
    <title>Add Products to Quote</title>
</head>
<body>
    <form id="Form1" runat="server">
        <asp:Table ID="tblCategories" runat="server">
            <asp:TableRow><asp:TableCell>
                <asp:Panel ID="Panel1" runat="server" ScrollBars="Auto" Height="400px">
                    <asp:TreeView ID="treCategories" runat="server" ShowCheckBoxes="Leaf" />
                </asp:Panel>
            </asp:TableCell></asp:TableRow>
            <asp:TableRow><asp:TableCell>
                <asp:Button ID="btnAddAndExit" runat="server" Text="Add and Exit" />
                <asp:Button ID="btnExit" runat="server" Text="Exit" />
                <asp:Label ID="lblErrors" runat="server" ForeColor="Red" />
            </asp:TableCell></asp:TableRow>
        </asp:Table>
    </form>
</body>
</html>
