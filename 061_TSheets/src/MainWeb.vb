' Helpers for web pages that put request settings (server URL, physical path, browser flag) into a
' clsSystem, write to the response, collect error text and build message pages. MyMsgBox and
' ContinueBox each write a banner file through clsPL and SendBanner and close it. They then write
' a detail HTML file and pass both file names, plus the banner result, to SendMainFrame. InitCgi
' and InitCgiMasterPage do the same setup for a Page or a MasterPage, but only InitCgi sets the
' module-wide SysSWServerHost.
Imports System
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.IO
Imports System.Data.SqlClient
Imports CommonSystem
Imports WebPL
Imports System.Drawing
Imports System.Web.Mail
Imports System.EventArgs
Imports System.Object

Imports System.Reflection

Public Module MainWeb
    ''' <summary>
    ''' Being a module field, one value is shared by every request in the application; it holds
    ''' scheme, host and port without the application path.
    ''' </summary>
    Public SysSWServerHost As String


    Public Const pTIMEOUT As Integer = 60
    Public Const pDEBUGFILE As Integer = 20
    Public Const pBANNERFILE As Integer = 21
    Public Const pGRIDFILE As Integer = 22
    Public Const pDETAILFILE As Integer = 23

    Private Const pCGINAME As Integer = 0
    Private Const pCGIVALUE As Integer = 1


    ''' <summary>
    ''' The text in v_strErrors is written as-is, not encoded, so callers can pass HTML markup such
    ''' as line breaks.
    ''' </summary>
    Public Sub MyMsgBox(ByRef Sys As clsSystem, ByVal v_strErrors As String, Optional ByVal v_blnErrorMsg As Boolean = True)
        Dim intResponse As Integer
        Dim clsFileB As New clsPL
        Dim strFileNameB As String
        Dim strFileNameD As String

        clsFileB.OpenFile(Sys, "BN", "")
        strFileNameB = clsFileB.FileName
        ' The banner result is kept and later handed to SendMainFrame along with the banner file
        ' name.
        intResponse = UtilityWeb.SendBanner(Sys, clsFileB)
        clsFileB.CloseFile()

        ' A fresh clsPL is used for the detail file only after the banner file has been closed.
        clsFileB = New clsPL
        clsFileB.OpenFile(Sys, "DT", "")
        strFileNameD = clsFileB.FileName

        clsFileB.PrintLine("<html>")
        clsFileB.PrintLine("<body>")
        ' The red heading appears only when v_blnErrorMsg is True, which is the default; with
        ' False only the supplied text is shown.
        If v_blnErrorMsg Then
            clsFileB.PrintLine("<p><font color=""#FF0000"">Errors Were Generated!<br>")
            clsFileB.PrintLine("Please Read and Correct!<br>")
            clsFileB.PrintLine("Press the &quot;Back&quot; To Correct!</font></p>")
        End If
        clsFileB.PrintLine(v_strErrors)
        clsFileB.PrintLine("</BODY>")
        clsFileB.PrintLine("</HTML>")
        clsFileB.PrintLine("</body>")
        clsFileB.PrintLine("</html>")
        clsFileB.CloseFile()

        ' SendMainFrame joins the banner and detail files into the page sent back, titled "Error
        ' Screen".
        UtilityWeb.SendMainFrame(Sys, "Error Screen", strFileNameB, intResponse, strFileNameD, "", 0, "", "")
    End Sub

    Public Sub ContinueBox(ByRef Sys As clsSystem, ByVal v_strMsg As String, Optional ByVal v_blnShowContinue As Boolean = True, Optional ByVal v_strAction As String = "")
        Dim intResponse As Integer
        Dim clsFileB As New clsPL
        Dim strFileNameB As String
        Dim strFileNameD As String

        clsFileB.OpenFile(Sys, "BN", "")
        strFileNameB = clsFileB.FileName
        intResponse = UtilityWeb.SendBanner(Sys, clsFileB)
        clsFileB.CloseFile()

        clsFileB = New clsPL
        clsFileB.OpenFile(Sys, "DT", "")
        strFileNameD = clsFileB.FileName

        clsFileB.PrintLine("<html>")
        clsFileB.PrintLine("<body>")
        clsFileB.PrintLine("<p align=""center""><font color=""#FF0000"">")
        clsFileB.PrintLine(v_strMsg & "<br>")
        clsFileB.PrintLine("</font></p>")
        If v_blnShowContinue Then
            ' The action is attribute-encoded; an empty v_strAction yields an empty action, which
            ' posts back to the current URL, and target _top replaces the whole window rather than
            ' one frame.
            clsFileB.PrintLine("<form method=""POST"" action=""" & HttpUtility.HtmlAttributeEncode(v_strAction) & """ target=""_top"">")
            clsFileB.PrintLine("<p align=""center"">")

            clsFileB.PrintLine("<input border=""0"" src=""" & HttpUtility.HtmlAttributeEncode(Sys.SWServerName & "Images/NEXT.gif") & """ name=""cmdNext"" width=""62"" height=""23"" type=""image"">")

            clsFileB.PrintLine("</p>")
            clsFileB.PrintLine("</form>")
        End If
        clsFileB.PrintLine("</BODY>")
        clsFileB.PrintLine("</HTML>")
        clsFileB.PrintLine("</body>")
        clsFileB.PrintLine("</html>")
        clsFileB.CloseFile()

        UtilityWeb.SendMainFrame(Sys, "Error Screen", strFileNameB, intResponse, strFileNameD, "", 0, "", "")
    End Sub

    Public Sub InitCgi(ByRef Sys As clsSystem, ByVal r_webParent As Page)
        ' Get the path to this ASP session
        Sys.SWServerName = r_webParent.Request.Url.Scheme & Uri.SchemeDelimiter & r_webParent.Request.Url.Host & ":" & r_webParent.Request.ServerVariables("SERVER_PORT") & r_webParent.Request.ApplicationPath & "/"

        SysSWServerHost = r_webParent.Request.Url.Scheme & Uri.SchemeDelimiter & r_webParent.Request.Url.Host & ":" & r_webParent.Request.ServerVariables("SERVER_PORT")


        ' change path 
        Sys.AppPath = r_webParent.Request.PhysicalApplicationPath
        ' A single trailing backslash is trimmed, so "C:\web\" becomes "C:\web" and SWServerPath
        ' becomes "C:\web\" again.
        If Right(Sys.AppPath, 1) = "\" Then
            Sys.AppPath = Left(Sys.AppPath, Len(Sys.AppPath) - 1)
        End If
        Sys.SWServerPath = Sys.AppPath & "\"
        ' check that we are using Internet Explorer 
        Sys.IsIE = (InStr(r_webParent.Request.UserAgent, "MSIE") > 0)  ' TRUE for Internet Explorer

        'Setups for CGI
        Sys.m_arrCGIValues = Nothing
    End Sub

    ''' <summary>
    ''' Text is appended with no separator, so callers must add their own breaks between messages.
    ''' </summary>
    Public Sub SendError(ByVal s As String, ByRef Sys As clsSystem)
        Sys.m_strErrors = Sys.m_strErrors & s
    End Sub

    ''' <summary>
    ''' Output goes through Sys.WebParent.Response, so WebParent must be set before this is called.
    ''' </summary>
    Public Sub Send(ByRef Sys As clsSystem, ByVal s As String)
        'Write to the ASP html stream.
        'append a line feed
        s = s & vbCrLf
        Sys.WebParent.Response.Write(s)
    End Sub

    Public Sub GetReport(ByRef Sys As clsSystem)
        Dim strReportName As String = ""
        Dim v_obj As Object = Nothing
        Dim intReportIndex As Integer
        intReportIndex = 1
        ' The report name is upper-cased so the Select compares names without regard to case.
        strReportName = UCase(UtilityWeb.GetCgiValue(Sys, "REPORTNAME"))
        Select Case UCase(strReportName)
            Case "CR200_CONTACT_NAME_AND_PHONE_LIST"
            Case Else
        End Select

        v_obj.Sys = Sys
        ' The report source and filter come from the session values ReportFrom and ReportFilter.
        v_obj.ReportFrom = Sys.WebParent.XSession("ReportFrom")
        v_obj.ReportFilter = Sys.WebParent.XSession("ReportFilter")

    End Sub


    ''' <summary>
    ''' Same setup as InitCgi, but for a MasterPage, and SysSWServerHost is left unchanged.
    ''' </summary>
    Public Sub InitCgiMasterPage(ByRef Sys As clsSystem, ByVal r_webParent As MasterPage)
        ' Get the path to this ASP session
        Sys.SWServerName = r_webParent.Request.Url.Scheme & Uri.SchemeDelimiter & r_webParent.Request.Url.Host & ":" & r_webParent.Request.ServerVariables("SERVER_PORT") & r_webParent.Request.ApplicationPath & "/"

        ' change path 
        Sys.AppPath = r_webParent.Request.PhysicalApplicationPath
        If Right(Sys.AppPath, 1) = "\" Then
            Sys.AppPath = Left(Sys.AppPath, Len(Sys.AppPath) - 1)
        End If
        Sys.SWServerPath = Sys.AppPath & "\"
        ' check that we are using Internet Explorer 
        Sys.IsIE = (InStr(r_webParent.Request.UserAgent, "MSIE") > 0)  ' TRUE for Internet Explorer

        'Setups for CGI
        Sys.m_arrCGIValues = Nothing
    End Sub


End Module
