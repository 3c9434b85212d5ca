Imports System.Web.Mail
Imports System.Web.UI
Imports CrystalDecisions.CrystalReports.Engine

Module MainWeb
    '    This code is used to control all aspects of program operation
    Public Const pTIMEOUT = 120
    Public Const pDEBUGFILE = 20
    Public Const pBANNERFILE = 21
    Public Const pGRIDFILE = 22
    Public Const pDETAILFILE = 23



    '    added for FB 17 - custom cgi parameters
    Const pCGINAME = 0
    Const pCGIVALUE = 1

    Public Sub MyMsgBox(ByRef Sys As CommonSystem.clsSystem, ByVal v_strErrors As String, Optional ByVal v_blnErrorMsg As Boolean = True)
        Dim l_intRCGridFileNumber As Integer
        Dim l_strBannerFileName, l_strDetailFileName As String
        Dim globalPL As clsPL

        globalPL = New clsPL
        globalPL.OpenFile(Sys, "BN", "")
        l_strBannerFileName = globalPL.FileName
        l_intRCGridFileNumber = SendBanner(Sys, globalPL)
        globalPL.CloseFile()

        globalPL = New clsPL
        globalPL.OpenFile(Sys, "DT", "")
        l_strDetailFileName = globalPL.FileName

        globalPL.PrintLine("<html>")
        globalPL.PrintLine("<body>")

        ' toggle error header
        If v_blnErrorMsg = True Then
            globalPL.PrintLine("<p><font color=""#FF0000"">Errors Were Generated!<br>")
            globalPL.PrintLine("Please Read and Correct!<br>")
            globalPL.PrintLine("Press the &quot;Back&quot; To Correct!</font></p>")
        End If
        globalPL.PrintLine(v_strErrors)

        globalPL.PrintLine("</BODY>")
        globalPL.PrintLine("</HTML>")
        globalPL.PrintLine("</body>")
        globalPL.PrintLine("</html>")
        globalPL.CloseFile()

        SendMainFrame(Sys, "Error Screen", l_strBannerFileName, l_intRCGridFileNumber, l_strDetailFileName, "", 0, "", "")
    End Sub

    Public Sub ContinueBox(ByRef Sys As CommonSystem.clsSystem, ByVal v_strMsg As String, Optional ByVal v_blnShowContinue As Boolean = True, Optional ByVal v_strAction As String = "")
        Dim l_intRCGridFileNumber As Integer
        Dim l_strBannerFileName, l_strDetailFileName As String
        Dim globalPL As clsPL

        globalPL = New clsPL
        globalPL.OpenFile(Sys, "BN", "")
        l_strBannerFileName = globalPL.FileName
        l_intRCGridFileNumber = SendBanner(Sys, globalPL)
        globalPL.CloseFile()

        globalPL = New clsPL
        globalPL.OpenFile(Sys, "DT", "")
        l_strDetailFileName = globalPL.FileName

        globalPL.PrintLine("<html>")
        globalPL.PrintLine("<body>")

        globalPL.PrintLine("<p align=""center""><font color=""#FF0000"">")
        globalPL.PrintLine(v_strMsg & "<br>")
        globalPL.PrintLine("</font></p>")
        If v_blnShowContinue Then
            globalPL.PrintLine("<form method=""POST"" action=""" & System.Web.HttpUtility.HtmlAttributeEncode(v_strAction) & """ target=""_top"">")
            globalPL.PrintLine("<p align=""center"">")
            globalPL.PrintLine("<input border=""0"" src=""" & Sys.SWServerName & "Images/NEXT.gif"" name=""cmdNext"" width=""62"" height=""23"" type=""image"">")
            globalPL.PrintLine("</p>")
            globalPL.PrintLine("</form>")
        End If

        globalPL.PrintLine("</BODY>")
        globalPL.PrintLine("</HTML>")
        globalPL.PrintLine("</body>")
        globalPL.PrintLine("</html>")
        globalPL.CloseFile()

        SendMainFrame(Sys, "Error Screen", l_strBannerFileName, l_intRCGridFileNumber, l_strDetailFileName, "", 0, "", "")
    End Sub

    Public Sub InitCgi(ByRef Sys As CommonSystem.clsSystem, ByVal r_webParent As System.Web.UI.Page)
        ' we need to create a function that is like the VB6 version that will handle
        ' the state of the object
        ' when we start each request the object is set public to nothing and starts
        ' we are going to Gather items like the physical path to the web server here
        ' and it would be super easy to change. Also, we may gather things like the users address here
        ' to save needing to calculate it from this point on.
        Sys.SWServerName = r_webParent.Request.Url.Scheme & System.Uri.SchemeDelimiter & r_webParent.Request.Url.Host & ":" & r_webParent.Request.ServerVariables("SERVER_PORT") & r_webParent.Request.ApplicationPath & "/"
       
        Sys.AppPath = r_webParent.Request.PhysicalApplicationPath
        If Right(Sys.AppPath, 1) = "\" Then Sys.AppPath = Left(Sys.AppPath, Len(Sys.AppPath) - 1)
        Sys.SWServerPath = Sys.AppPath & "\"
        Sys.IsIE = (InStr(r_webParent.Request.UserAgent, "MSIE") > 0)
        Sys.RemoteAddr = r_webParent.Request.UserHostAddress
        Sys.m_arrCGIValues = Nothing ' clear the CGI values to avoid a name lookup error on stale values
    End Sub

    Public Sub SetCgiValue(ByRef Sys As CommonSystem.clsSystem, ByVal cgiName As String, ByVal v_varValue As Object)
        ' check to see if the array is defined first
        ' this function will build an array of case insensitive values 
        ' therefore it is the responsibility of the developers to make sure that
        ' the value we insert is unique
        ' we are first converting the name request value to upper
        Dim l_intUpper As Integer
        Dim l_intIndex As Integer

        cgiName = UCase(cgiName)
        l_intIndex = 0
        l_intUpper = -1



        If Not IsNothing(Sys.m_arrCGIValues) Then
            l_intUpper = UBound(Sys.m_arrCGIValues, 2)

            For l_intIndex = 0 To l_intUpper Step 1
                If Sys.m_arrCGIValues(0, l_intIndex) = cgiName Then
                    Exit For
                End If
            Next
        End If

        If l_intIndex > l_intUpper Then
            If IsNothing(Sys.m_arrCGIValues) Then
                ReDim Preserve Sys.m_arrCGIValues(1, 0)
                l_intIndex = 0
            Else
                ReDim Preserve Sys.m_arrCGIValues(1, UBound(Sys.m_arrCGIValues, 2) + 1)

            End If
            l_intIndex = UBound(Sys.m_arrCGIValues, 2)
            Sys.m_arrCGIValues(pCGINAME, l_intIndex) = cgiName
        End If

        Sys.m_arrCGIValues(pCGIVALUE, l_intIndex) = v_varValue
    End Sub

    Public Sub SendError(ByVal s As String, ByRef Sys As CommonSystem.clsSystem)
        Sys.m_strErrors = Sys.m_strErrors & s & "<br>" & vbCr
    End Sub

    Public Sub Send(ByRef Sys As CommonSystem.clsSystem, ByVal s As String)
        ' modern layer 2 print functionality for a div command
        s = s & vbCrLf
        Sys.WebParent.Response.Write(s)
    End Sub

    Public Sub GetReport(ByRef Sys As CommonSystem.clsSystem)
        ' step 1: get report and retrieve the info
        Dim l_strReportName As String = ""
        Dim R_objReportFile As Object = Nothing
        Dim i As Integer = 1

        l_strReportName = UCase(GetCgiValue(Sys, "REPORTNAME"))

        Select Case UCase(l_strReportName)
            Case "CR200_CONTACT_NAME_AND_PHONE_LIST"
        End Select

        R_objReportFile.Sys = Sys
        R_objReportFile.ReportFrom = Sys.WebParent.Session("ReportFrom")
        R_objReportFile.ReportFilter = Sys.WebParent.Session("ReportFilter")
    End Sub

End Module
