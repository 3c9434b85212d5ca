<%@ Page Language="VB" AutoEventWireup="false" Inherits="Mobile_mActivitySearch" %>
<%-- Plainest working form: the page that serves Mobile_mActivitySearch's page methods (POST mActivitySearch.aspx/Method, JSON). --%>
<!DOCTYPE html>
<html><head><title>ActivitySearch</title></head><body><form id="form1" runat="server"></form></body></html>
