<%@ Page Language="vb" AutoEventWireup="false" CodeFile="CRPreview.aspx.vb" Inherits="CRPreview" %>
<%@ Register TagPrefix="CR" Namespace="CrystalDecisions.Web" Assembly="CrystalDecisions.Web" %>

<!DOCTYPE HTML PUBLIC "-//W3C//DTD HTML 4.0 Transitional//EN">
<html>
<head>
    <title>Reports</title>
    <meta content="Microsoft Visual Studio .NET 7.1" name="GENERATOR">
    <meta content="Visual Basic .NET 7.1" name="CODE_LANGUAGE">
    <meta content="JavaScript" name="vs_defaultClientScript">
    <meta content="http://schemas.microsoft.com/intellisense/ie3-2nav3-0" name="vs_targetSchema">
    <meta http-equiv="Pragma" content="no-cache">
    <meta http-equiv="Expires" content="-1">
</head>
<body>
    <form id="Form1" method="post" runat="server">
        &nbsp;
        <asp:Label ID="lblErrors" runat="server" Font-Bold="True" ForeColor="Red" Visible="false">Errors</asp:Label>

        <CR:CrystalReportViewer ID="CrystalReportViewer1" runat="server" AutoDataBind="True"
            Height="50px" Width="350px"></CR:CrystalReportViewer>
    </form>
</body>

</html>
