<%@ Page Language="VB" AutoEventWireup="false" Inherits="Mobile_mAssociateSearch" %>
<%-- Plainest working form: the page that serves Mobile_mAssociateSearch's page methods (POST mAssociateSearch.aspx/Method, JSON). --%>
<!DOCTYPE html>
<html><head><title>AssociateSearch</title></head><body><form id="form1" runat="server"></form></body></html>
