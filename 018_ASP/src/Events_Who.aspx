<%@ page language="VB" autoeventwireup="false" inherits="Events_Events_Who" Codebehind="Events_Who.aspx.vb" %>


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
		.whoWelcome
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
		.whoIWish
		{}
		.whoTotalGuests
		{}
		.whoMultiText
		{}
	</style>

  <link id="FinalStyle" runat="server" href="" type="text/css" rel="stylesheet" />
</head>
<body>
	<form id="form1" runat="server">
		<div>
			<table width="100%" cellspacing="0" cellpadding="0" border="0">
				<tr class="whoImage">
					<td class="whoImage" align="center" >
						&nbsp;<asp:Image ID="imgEventSelect" runat="server"
							Height="70px" ImageUrl="~/Events/Images/Select.GIF" 
							Width="345px" CssClass="whoImage" ImageAlign="Middle" />  
					</td>
				</tr>
				<tr>
					<td class="seperatorBar">
					</td>
				</tr>
				<tr>
					<td class="whoWelcome" bgcolor="White">
						<asp:Label ID="lblWelcome" runat="server" Text="<%= EVENT_WHO_WELCOME%>" />
						<asp:Label ID="lblMulti" runat="server" Text="<%= EVENT_WHO_MULTI%>" 
							Visible="false" />
					</td>
				</tr>
				<tr id="trWhoRadio" runat="server">
					<td class="whoRadio" align="center">
						<br /><br />
						<asp:RadioButton ID="rdNew" runat="server" Text="New Registrant, not yet in system"
							GroupName="radioWho" Checked="True" />
					  &nbsp;&nbsp;
						<asp:RadioButton ID="rdExists" runat="server" 
							Text="Prior Registrant or exists in system" GroupName="radioWho" />
			      <br /><br />
					</td>
				</tr>
				<tr id="trWhoIWish" runat="server">
					<td class="whoIWish" align="center">
					  <br />
						<asp:Label ID="lblIWish" runat="server" Text="I wish to register the following:" 
							CssClass="whoIWish" />
  				  <br /><br />
					</td>
				</tr>
				<tr id="trWhoGuests" runat="server">
					<td class="whoTotalGuests" align="center">
					  <br />
						<asp:Label ID="lblTotalGuests" runat="server" Text="Total Guests:" CssClass="whoTotalGuests" 
							Style="text-align: center" />
						&nbsp;&nbsp;
						<asp:TextBox Width="63px" ID="txtTotalGuests" runat="server"
							Text="1" CssClass="whoTotalGuests" />
						<br /><br />
						<asp:Button ID="cmdGo" runat="server" Height="26px" 
							Text="Submit" Width="126px" CssClass="loginElements" AutoPostBack="true" />
					</td>
				</tr>

				<tr id="trWhoMulti" visible="false" runat="server">
					<td class="whoMulti" align="center">
						<br /><br />
						<asp:Label ID="lblWhoMultiLn1" runat="server" 
							 Width="796px" Text="You have selected to register multiple individuals" CssClass="whoMultiText" />
						<br /><br />
						<asp:Label ID="lblWhoMultiLn2" runat="server" Text="You will be prompted to register each individual seperately." 
							CssClass="whoMultiText" Style="text-align: center" />
					  <br /><br />
						<asp:Label ID="lblWhoMultiLn3" runat="server" Text="When you are done, click Add to Cart to go to the next individual." 
							CssClass="whoMultiText" Style="text-align: center" />
					  <br /><br />
						<asp:Button ID="cmdGo2" runat="server" Height="26px" 
							Text="Continue" Width="126px" CssClass="loginElements" />
						<asp:Button ID="cmdMultiGoBack" runat="server" Height="26px" 
							Text="Go Back" Width="126px" CssClass="loginElements" />
					</td>
				</tr>



				<tr>
					<td class="tdFooter">
						<div id="Div1" class="divFooter" runat="server">
							<br /><br />
							<a href="http://www.eventvendor.example" class="link">www.eventvendor.example</a><br />
							&copy;2002-<script type="text/javascript">document.write(new Date().getFullYear());</script> Contoso Registration LLC
						</div>
					</td>
				</tr>
			</table>
		</div>
	</form>
</body>
</html>
