<%@ Page Language="vb" AutoEventWireup="false" Inherits="SubmitFullNameforContact" %>
<html>
<head><title>Full Name</title>
    <script type="text/javascript">
        // OK copies the names back to the contact screen (64) before the page posts them: a blank full name is made of the
        // parts, a blank salutation of the prefix and last name.
        function Submitvalue() {
            var v = function (id) { return document.getElementById(id).value; };
            var join = function (ids) { return ids.map(v).filter(function (s) { return s.trim().length > 0; }).join(" "); };
            if (v("txtFullName").trim().length == 0) document.getElementById("txtFullName").value = join(["txtPrefix", "txtFirst", "txtMiddle", "txtLast", "txtSuffix"]);
            if (v("txtSalutation").trim().length == 0) document.getElementById("txtSalutation").value = join(["txtPrefix", "txtLast"]);
            opener.document.SWMain.SW7.value=document.getElementById("txtPrefix").value;
            opener.document.SWMain.SW2.value=document.getElementById("txtFirst").value;
            opener.document.SWMain.SW8.value=document.getElementById("txtMiddle").value;
            opener.document.SWMain.SW3.value=document.getElementById("txtLast").value;
            opener.document.SWMain.SW9.value=document.getElementById("txtSuffix").value;
            opener.document.SWMain.SW6.value=document.getElementById("txtFullName").value;
            opener.document.SWMain.SW10.value=document.getElementById("txtSalutation").value;
            opener.document.SWMain.SW4.value=document.getElementById("txtCompany").value;
            opener.document.SWMain.SW5.value=document.getElementById("ddisplayName").value;
            return true;
        }
    </script>
</head>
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
        <asp:Button ID="btnOk" runat="server" Text="OK" OnClientClick="Submitvalue()" />
        <asp:Button ID="btnCancel" runat="server" Text="Cancel" OnClientClick="self.close();return false;" />
    </form>
</body>
</html>
