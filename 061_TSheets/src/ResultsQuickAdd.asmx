<%@ WebService Language="vb" Class="ResultsQuickAdd" %>
