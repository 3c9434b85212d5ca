' Prepares a fresh CommonSystem.clsSystem for a web-service call from the current HTTP request:
' server URL, physical path, browser flag, database connection, and a security object that shares
' that connection.
Imports System.web

Namespace ValroRixImportExport
Public Class clsAuthenticate


    Public Function WSSetSys(ByRef Sys As CommonSystem.clsSystem) As Boolean

       Sys = New CommonSystem.clsSystem
       Sys.SWServerName = HttpContext.Current.Request.Url.Scheme & Uri.SchemeDelimiter & HttpContext.Current.Request.Url.Host & ":" & HttpContext.Current.Request.ServerVariables("SERVER_PORT") & HttpContext.Current.Request.ApplicationPath & "/"
       Sys.AppPath = HttpContext.Current.Request.PhysicalApplicationPath	'IIS Path 
       'If AppPath Directory has \ at the end get rid of it.
       If Right(Sys.AppPath, 1) = "\" Then
          Sys.AppPath = Left(Sys.AppPath, Len(Sys.AppPath) - 1)
       End If
       Sys.SWServerPath = Sys.AppPath & "\"
       Sys.IsIE = InStr(HttpContext.Current.Request.UserAgent, "MSIE") > 0 'True if Internet Explorer
       Sys.m_arrCGIValues = Nothing

       ' The security object is given Sys.objCommonDB only after SetCommonDBConnection has been
       ' called with it.
       ResultsCommon.SetCommonDBConnection(Sys, Sys.objCommonDB, Sys.objRefCommonDB, False)
       Sys.objSecurity = New CommonSystem.clsSecurity
       Sys.objSecurity.objCommonDB = Sys.objCommonDB


       Return True
    End Function
End Class
End Namespace
