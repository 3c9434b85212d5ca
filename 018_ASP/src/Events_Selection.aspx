<%@ Page Language="VB" AutoEventWireup="false" CodeFile="Events_Selection.aspx.vb" Inherits="Events_Events_Selection" %>



<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml">
<head id="Head1" runat="server">
<link href="../ValroRix.css" type="text/css" rel="stylesheet" />
<title></title>
	<style type="text/css">
		.imageHeader
		{
			height: 60px;
		}
		.seperatorBar
		{
			height: 40px;
			background-color: #003366;  
		}
		.selectWelcome
		{
			height: 50px;
			text-align: center;
			font-weight: bold;
			font-size: 20pt;
			color: #8CA9CF;
			border-left-style: solid;
			border-left-width: thin;
			border-left-color: #003366;
			border-right-style: solid;
			border-right-width: thin;
			border-right-color: #003366;
		  color : yellow;                  /* color is the font color */
		  background-color: blue ;
		}
		.divLogin
		{
			background-color: #DFE4E8;
			height: 280px;
		}
		.divLoginHeader
		{
			text-align: center;
		}
		.loginHeader
		{
			text-align: center;
			font-weight: bold;
			font-size: 16pt;
			color: #8CA9CF;
		}
		.tdLogin
		{
			width: 50%;
			height: 211px;
			border-left-style: solid;
			border-left-width: thin;
			border-left-color: #003366;
		}
		.loginElements
		{
			margin-left: 10px;
		}
		.submitButton
		{
			border-color: #8CA9CF;
			border-style: ridge;
			color: #003366;
		}
		.tdAside
		{
			width: 675px;
			height: 211px;
			border-right-style: solid;
			border-right-width: thin;
			border-right-color: #003366;
		}
		.divAside
		{
			text-align: center;
			height: 280px;
		}
		.tdSpacer
		{
			width: 30%;
		}
		.tdAsideHeader
		{
			width: 70%;
			text-align: center;
			font-weight: bold;
			font-size: 16pt;
			color: #8CA9CF;
		}
		.tdAsideBody
		{
			height: 93px;
			text-align: center;
			width: 70%;
		}
		.tdAsideFooter
		{
			height: 93px;
			width: 70%;
			text-align: center;
			font-weight: bold;
			font-size: 10pt;
			color: #8CA9CF;
		}
		.tdFooter
		{
			height: 82px;
			border-left-style: solid;
			border-left-width: thin;
			border-left-color: #003366;
			border-right-style: solid;
			border-right-width: thin;
			border-right-color: #003366;
			border-bottom-style: solid;
			border-bottom-width: thin;
			border-bottom-color: #003366;
		}
		.divFooter
		{
			height: 68px;
			text-align: center;
			font-style: italic;
			font-size: 10pt;
		}
		.link
		{
			font-style: normal;
			font-size: 12pt;
		}
		.txtEntry {
	    border:1px solid #3E3E3E;
		  margin-top: 2px;
		  margin-bottom: 2px;
		  margin-right: 2px;
		  margin-left: 5px;
		}   
		</style>

  <link runat="server" href="" id="FinalStyle" type="text/css" rel="stylesheet" />
</head>
<body>
	<form id="form1" runat="server">
		<div>
			<table width="100%" cellspacing="0" cellpadding="0" border="0">
				<tr>
					<td class="imageHeader" colspan="3">
						&nbsp;<asp:Image ID="imgEventSelect" Height="70px" runat="server" ImageUrl="~/Events/Images/Select.GIF" Width="345px"/>  
					</td>
				</tr>
				<tr>
					<td class="seperatorBar" colspan="3">
					</td>
				</tr>
				<tr>
					<td class="selectWelcome" colspan="3" bgcolor="White">
						<asp:Label ID="lblWelcome" runat="server" Text="<%= EVENT_SELECTION_WELCOME%>"></asp:Label>
					</td>
				</tr>
				<tr>
					<td class="tdLeftSide" width="10%" />
					<td class="tdLogin">
						<div class="divLogin">
							<div class="divLoginHeader">
								<asp:Label ID="lblEventHeader"  CssClass='selectHeader' Text="User Event Selection" runat="server"></asp:Label>
							</div>
							<br />

  						<asp:Table class="selectTable" ID="tblEventList" runat="server">
  							<asp:TableRow class="selectTableRow" ID="TableRow1" runat="server" ForeColor="Teal">
  							<asp:TableCell></asp:TableCell>
  							<asp:TableCell>No events are currently open for registrtion</asp:TableCell>
  							<asp:TableCell></asp:TableCell>
  							<asp:TableCell></asp:TableCell>
  							</asp:TableRow>
  						</asp:Table>
							<br />
							<asp:Label ID="lblMsg" CssClass='loginElements' Text="" runat="server"></asp:Label>
							<br />
							<br />
							<asp:Button ID="CmdSelect" runat="server"  CssClass='loginElements' Text="Select Event" Width="126px" Height="26px" />
							&nbsp;&nbsp;&nbsp;&nbsp;
							<asp:Button ID="CmdCancel" runat="server"  CssClass='loginElements' Text="Cancel" Width="126px" Height="26px" Visible="False" />
							&nbsp;&nbsp;&nbsp;&nbsp;
							<asp:Button ID="cmdTest" runat="server"  CssClass='testButton' Text="Test" Width="120px" Height="26px" /> 
							<br />
							<asp:TextBox class="txtEntry" size="14" maxlength="40" value="" ID="txtSQL" runat="server" Width="544px" Visible="False"></asp:TextBox>
						</div>
					</td>
					<td class="tdAside">
						<div id="divAside" runat="server" class="divAside">
							<table>
								<tr>
									<td>
										<%= EVENT_SELECTION_EMAIL%>or email
										<br />
										<a runat="server" id="MailTo"><%= "20.0.0.179" %></a>
										</td>
								</tr>
								<tr>
									<td>
										&nbsp;
									</td>
									<td class="tdAsideFooter">
										Results<sup>&reg;</sup> for the web version:<br />
										<%= "20.0.0.179" %>
									</td>
								</tr>
							</table>
							<br />
						</div>
					</td>
				</tr>
				<tr>
					<td class="tdFooter" colspan="2">
						<div id="Div1" runat="server" class="divFooter">
							<a href="http://www.vendor-site.example" class="link">www.vendor-site.example</a><br />
							&copy;2002-<script type="text/javascript">document.write(new Date().getFullYear());</script> Contoso Ltd.</div>
					</td>
				</tr>
			</table>
		</div>
	</form>
</body>
</html>
