<%@ Page Language="VB" %>
<%-- The site's login page: 061 SecurityHTML.GetUserID sends here with msg, new (password reset) and user;
     the form posts to Results.aspx, whose LOGIN activity checks TXTUSERID/TXTPASSWORD/TXTNEWPASSWORD. --%>
<html>
<head><title>Login</title></head>
<body>
    <form method="post" action="Results.aspx?Activity=LOGIN">
        <p id="msg"><%= HttpUtility.HtmlEncode(Request.QueryString("msg")) %></p>
        <p>UserID <input name="TXTUSERID" value="<%= HttpUtility.HtmlAttributeEncode(Request.QueryString("user")) %>" /></p>
        <p>Password <input type="password" name="TXTPASSWORD" /></p>
        <% If Request.QueryString("new") = "True" Then %>
        <p>New password again <input type="password" name="TXTNEWPASSWORD" /></p>
        <% End If %>
        <p><input type="submit" value="Login" /></p>
    </form>
</body>
</html>
