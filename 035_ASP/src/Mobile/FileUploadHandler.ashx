<%@ WebHandler Language="VB" Class="FileUploadHandler" %>
