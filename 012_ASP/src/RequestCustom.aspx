<%@ Page Language="VB" AutoEventWireup="false" CodeFile="RequestCustom.aspx.vb" Inherits="RequestCustom" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server">
    <title></title>
</head>
<body>
    <style type="text/css">
        #myiframecontainer
        {
            width: 99%;
            height: 1680px;
            overflow: hidden;
        }
        
        #myiframe
        {
            width: 99%;
            height: 1700px;
            border: 0;
        }
    </style>
    <form id="form1" runat="server">
    <telerik:radscriptmanager id="RadScriptManager1" runat="server">
    </telerik:radscriptmanager>
    <p>
        <font face="Verdana" size="6" color="#336699">PRICE REQUEST FORM FOR RENLATO ELEVATOR</font>
    </p>
    <telerik:RadButton ID="RadButton1" runat="server" Text="Return To Home Page" Skin="Bootstrap"
        BackColor="LightGray" Height="40px" Width="200px">
    </telerik:RadButton>
    </form>
    <div id="myiframecontainer">
        <iframe id="myiframe" src="RequestCustomForm.aspx"  onload="scroll(0,0);"></iframe>
    </div>
    <p style="margin-top: 0; margin-bottom: 0">
        <i><font face="Veranda" size="5" color="#336699"><span lang="en-ca">&nbsp;Thank you
            for considering Renlato Elevator! </span></font></i>
    </p>
    <p style="margin-top: 0; margin-bottom: 0">
        &nbsp;</p>
    <h5 style="margin-top: 0; margin-bottom: 0">
        <font color="#336699">Call Alex at: 1-555-010-0100 for immediate response<br>
            Copyright © 200<span lang="en-ca">4</span> [<span lang="en-ca">Renlato Elevator</span>].
            All rights reserved.<br>
            &nbsp;</font>
    </h5>
</body>
</html>
