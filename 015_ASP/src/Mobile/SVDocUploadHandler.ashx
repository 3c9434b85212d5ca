<%@ WebHandler Language="VB" Class="SVDocUploadHandler" %>
