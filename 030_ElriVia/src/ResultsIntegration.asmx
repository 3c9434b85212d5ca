<%@ WebService Language="vb" Class="ElriVia.ResultsIntegration" %>
