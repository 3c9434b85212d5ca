<%@ Page Language="vb" AutoEventWireup="false" Inherits="ConvertToInvoice" CodeFile="ConvertToInvoice.aspx.vb" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml">
<head id="Head1" runat="server">
    <title>Rapid Add Groups/Categories</title>
    <meta content="Microsoft Visual Studio .NET 7.1" name="GENERATOR">
    <meta content="Visual Basic .NET 7.1" name="CODE_LANGUAGE">
    <meta content="JavaScript" name="vs_defaultClientScript">
    <meta content="http://schemas.microsoft.com/intellisense/ie5" name="vs_targetSchema">
    <link href="ValroRix.css" type="text/css" rel="stylesheet" title="ElriVia">
    <style type="text/css">
        .rforwtext
        {
            margin-left: 5px;
            margin-right: 5px;
        }
    </style>
</head>
<body>

    <script type="text/javascript">
        function ConvertSalesOppPrompt() {
            var message = "Would you like the system to automatically Convert the Linked Sales Opportunity to a Project?\r\n\r\n"
		            + "WARNING: This option will eliminate the Sales Opportunity record and automatically Convert it to a Project with the same Code and all linked data.\r\n\r\n"
					+ "NOTE: If you want to keep the Sales Opportunity record, for audit purposes or reporting on completed/closed Sales Opportunities, "
					+ "click 'Cancel' for this option and Manually add the Project record.";
            var convertSalesOpp = window.confirm(message);
            document.getElementById('hfConvertSalesOpp').value = convertSalesOpp;
        }
    </script>

    <form id="form1" runat="server">

        <div>
            <asp:HiddenField ID="hfConvertSalesOpp" runat="server" Value="false" EnableViewState="False" />
            <table cellspacing="0" cellpadding="0" width="100%" align="center" border="0">
                <tr>
                    <td align="center">
                        <b>Convert Quote to Invoice</b>
                    </td>
                </tr>
                <tr>
                    <td>
                        &nbsp;
                    </td>
                </tr>
                <tr>
                    <td align="center">
                        <asp:Label ID="lblMsg" runat="server" Font-Size="Smaller" Visible="True" Width="100%"
                            ForeColor="Red" Font-Bold="True" />
                    </td>
                </tr>
                <tr>
                    <td>
                        &nbsp;
                    </td>
                </tr>
                <tr>
                    <td align="center">
                        <asp:Button Width="100px" ID="btnConvert" Text="OK" CssClass="rforwtext" runat="server" />
                        &nbsp;
                        <asp:Button Width="100px" ID="btnCancel" CssClass="rforwtext" runat="server" Text="Cancel" />
                        &nbsp;
                        <asp:Button ID="btnGoToInvoice" CssClass="rforwtext" runat="server" Text="Go To Invoice"
                            Width="100px" Visible="False" />
                        &nbsp;
                    </td>
                </tr>
            </table>
        </div>
    </form>
</body>
</html>
