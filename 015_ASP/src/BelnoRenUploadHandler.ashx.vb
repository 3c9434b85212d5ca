' Takes files posted to this handler, checks the caller's user string through SetSysMobile and
' resolves the target record once, then sends each non-empty file to the document store and
' answers with a JSON list of what was stored. The record details found before the loop are shared
' by every file in the request. Request parameters feed both the record lookup and each upload.
' Any failure after the caller check is logged and replaced by a generic exception, so the client
' never sees the underlying message.
Imports Newtonsoft
Imports System.Web
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Web.Script.Serialization
Imports System.IO
Imports System.Web.SessionState
Imports System.Data.SqlClient

Public Class SVDocUploadHandler
    Implements System.Web.IHttpHandler, IRequiresSessionState


    Public Sub ProcessRequest(ByVal context As System.Web.HttpContext) Implements System.Web.IHttpHandler.ProcessRequest

        Dim js As System.Web.Script.Serialization.JavaScriptSerializer = New System.Web.Script.Serialization.JavaScriptSerializer()
        Dim clsSystem As New CommonSystem.clsSystem
        Dim strUserString As String = String.Empty
        Try
            ' Reading Params can throw HttpException when the request is larger than the
            ' configured maximum length, so a too-large upload surfaces here.
            strUserString = context.Request.Params("UserString")
        Catch ex As HttpException
            Dim maxRequestLength As Integer = 4096
            ' MaxRequestLength is in kilobytes, so the default of 4096 becomes 4096 / 1024 = 4 in
            ' the message.
            Integer.TryParse(HttpContext.Current.GetSection("system.web/httpRuntime").MaxRequestLength, maxRequestLength)
            Throw New System.Exception("File is larger than " & (maxRequestLength / 1024) & "MB and cannot be uploaded.")
        End Try

        Dim strError As String = String.Empty
        ' Or evaluates both sides, so the security check runs even when setup reports failure;
        ' either condition rejects the caller.
        If Not SetSysMobile(strUserString, clsSystem, strError) Or clsSystem.objSecurity Is Nothing Then
            Throw New System.UnauthorizedAccessException(strError)
        End If

        Dim moduleID As Integer
        Dim categoryCode As String
        Dim contactID As Integer

        Try
            context.Response.ContentType = "text/plain"

            Dim resultList = New List(Of ViewDataUploadDocs)()
            Dim strDescription As String

            Dim strModule As String = context.Request.Params("strModule")
            moduleID = CInt(context.Request.Params("moduleID"))
            categoryCode = sqlEncode(System.Web.HttpUtility.UrlDecode(context.Request.Params("categoryCode")))
            contactID = CInt(System.Web.HttpUtility.UrlDecode(context.Request.Params("contactID")))
            strDescription = System.Web.HttpUtility.UrlDecode(context.Request.Params("uploadDescription"))

            ' If the login below fails, the lookup is skipped and every upload uses curRecordInfo
            ' with its default values.
            Dim curRecordInfo As BelnoRenMod.SVRecordHeirarchy
            If BelnoRenMod.BelnoRen_LogIn2(clsSystem) = True Then
                BelnoRenMod.GetCurRecordInfo(clsSystem, strModule, moduleID, curRecordInfo.strRecordType, curRecordInfo.strRecordID, curRecordInfo.strFileID, curRecordInfo.strApplicationType, String.Empty, String.Empty)
            End If

            For intFileIndex As Integer = 0 To context.Request.Files.Count - 1
                Dim file As HttpPostedFile = context.Request.Files(intFileIndex)
                Dim t() As String
                Dim strFileName As String = String.Empty
                ' IE can post the full client path, so only the part after the last backslash is
                ' kept, e.g. "C:\docs\a.pdf" becomes "a.pdf".
                If HttpContext.Current.Request.Browser.Browser.ToUpper() = "IE" Then
                    t = file.FileName.Split("\"c)
                    strFileName = t(t.Length - 1)
                Else
                    strFileName = file.FileName
                End If

                ' Empty files are skipped and produce no entry in the response.
                If file.ContentLength > 0 Then

                    'Create
                    Dim resp As BelnoRen.Proto.NodeResponse = BelnoRenMod.BelnoRen_UploadStream(file.InputStream, strFileName, strDescription, curRecordInfo)
                    Dim viewData As ViewDataUploadDocs = New ViewDataUploadDocs()
                    viewData.Name = resp.Message.Name
                    viewData.Description = resp.Message.Description
                    Dim dtCreatedOn As Date
                    ' If the store's date cannot be parsed, the server's current time is used; "g"
                    ' is the short date and time in the current culture.
                    If Date.TryParse(resp.Message.CreatedOn, dtCreatedOn) Then
                        viewData.CreatedOn = dtCreatedOn.ToString("g")
                    Else
                        viewData.CreatedOn = Date.Now.ToString("g")
                    End If
                    viewData.DownloadUri = resp.Message.DownloadUri
                    viewData.DavUri = resp.Message.DavUri
                    viewData.Message = "Good"
                    resultList.Add(viewData)
                End If
            Next

            Dim result As ViewDataUploadDocsResult = New ViewDataUploadDocsResult()
            ' The list is converted to an array before serializing the result.
            result.Files = resultList.ToArray()

            Dim strJSON As String = js.Serialize(result)

            context.Response.Write(strJSON.ToString())
        Catch ex As System.Exception
            ErrorLog.WriteEvent(ex.Source, "Failed To Add File: " & ex.Message, ex.StackTrace, ex.GetBaseException.ToString, Nothing)
            ' The original exception is logged above and then replaced, so callers only see this
            ' fixed text.
            Throw New Exception("Failed To Add File")
        End Try

    End Sub

    Public ReadOnly Property IsReusable() As Boolean Implements System.Web.IHttpHandler.IsReusable
        Get
            ' Returning False makes ASP.NET create a new handler for each request.
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Loading the file as an image is the whole test: any exception means invalid, and disposing
    ''' releases the file.
    ''' </summary>
    Private Function IsValidImage(filePath As String) As Boolean
        Try
            Dim i = System.Drawing.Image.FromFile(filePath)
            i.Dispose()
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

End Class
