' Receives files posted to this handler, stores each one in an attachments folder chosen by module
' letter and record number, records it as a document row, and writes a JSON list of the stored
' files back to the client. ProcessRequest first authenticates the caller from the user string.
' For each posted file it checks the target folder and file name with IsInsideFolder and
' IsBlockedFileType, saves the bytes, and sends the insert and the parent-record update as one SQL
' batch. It then fills a ViewDataUploadFiles entry, with IsValidImage setting the image flag, and
' ViewDataUploadFilesResult wraps the list for JavaScriptSerializer.
Imports System.IO
Imports System.Web
Imports System.Web.SessionState
Imports System.Web.Script.Serialization
Imports System.Web.Services
Imports System.Drawing
Imports CommonDBLayer

Public Class FileUploadHandler
    Implements IHttpHandler, IRequiresSessionState

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest

        'initial variable declaration
        Dim temp As String
        Dim js As New JavaScriptSerializer()
        Dim objSystem as New CommonSystem.clsSystem

        'get user string and validate
        dim userString as string
        userstring = String.Empty
        try
            ' Reading Params can raise HttpException when the post exceeds the configured request
            ' size, so an HttpException here is reported as a size message instead.
            userstring = context.Request.Params("UserString")
        catch ex as HttpException
            Dim maxRequestLength as integer = 4096
            ' The httpRuntime limit is in kilobytes, so a limit of 4096 divided by 1024 is shown
            ' as 4MB. The exception is thrown outside the later Try, so that Try does not log it.
            Integer.TryParse(CStr(HttpContext.Current.GetSection("system.web/httpRuntime").MaxRequestLength), maxRequestLength)
            throw new Exception(String.Concat("File is larger than ", CStr(maxRequestLength / 1024), "MB and cannot be uploaded."))
        end try
        dim ErrorString as string = String.Empty
        ' Both conditions are evaluated. A failed login or a missing security object stops the
        ' request before any folder or file is created, and this exception is also raised outside
        ' the logging Try.
        If SetSysMobile(userString, objSystem, ErrorString) = False Or objSystem.objSecurity Is Nothing then
            throw New UnauthorizedAccessException(ErrorString)
        end if

        Try
            context.Response.ContentType = "text/plain"

            'Get js structure
            Dim uploadedFiles As New List(Of ViewDataUploadFiles)()
            ' strModule, moduleID, categoryCode, contactID and uploadDescription are request
            ' values shared by every file in this post. moduleID and contactID convert to Integer
            ' here, so a non-numeric value fails into the Catch below.
            dim strModule as string = context.Request.Params("strModule")
            Dim ModuleID As Integer = context.Request.Params("moduleID")
            dim Category As String = ResultsCommon.sqlEncode(HttpUtility.UrlDecode(context.Request.Params("categoryCode")))
            dim contactID as integer = HttpUtility.UrlDecode(context.Request.Params("contactID"))
            dim Description as string = HttpUtility.UrlDecode(context.Request.Params("uploadDescription"))

            ' Files are processed in order, and an exception on one file ends the loop. Files
            ' saved before it stay on disk and keep their database rows.
            For intFileIndex As Integer = 0 To context.Request.Files.Count - 1
                Dim hpf As HttpPostedFile = context.Request.Files(intFileIndex)
                
                Dim fileName As String = String.Empty
                Dim DirectoryTarget As String = String.Empty
                Dim FileDestination As String = String.Empty
                Dim LocationPhysical as string = String.Empty
                
                '**************************************************/
                '   Determine Target/Destination Dir.
                '**************************************************/
                DirectoryTarget = System.IO.Path.Combine(CStr(objSystem.value("DIR_ATTACHMENTS")), String.Concat(strModule, ModuleID))
                If Not IsInsideFolder(CStr(objSystem.value("DIR_ATTACHMENTS")), DirectoryTarget) OrElse Not (strModule = "Q" OrElse strModule = "A" OrElse strModule = "I") Then
                    Throw New ArgumentException("Invalid module for attachment.")
                End If
                ' The folder is created on the first upload for a record, before the file name is
                ' checked.
                If Not Directory.Exists(DirectoryTarget) Then
                    Directory.CreateDirectory(DirectoryTarget)
                End If
                
                '**************************************************/
                '   Process file
                '**************************************************/
                If System.Web.HttpContext.Current.Request.Browser.Browser.ToUpper() = "IE" Then
                    ' Internet Explorer may send the full client path, so only the part after the
                    ' last backslash is kept; for example, C:\docs\plan.pdf becomes plan.pdf.
                    Dim files As String() = hpf.FileName.Split(New Char() {"\"c})
                    fileName = files(files.Length - 1)
                Else
                    fileName = Path.GetFileName(hpf.FileName)
                End If

                '**************************************************/
                '   Append number to file name if dupe file name
                '**************************************************/
                Dim counter as integer = 1
                dim targetFileName as string = fileName
                ' Names are numbered from the original name, not from the previous attempt. If
                ' plan.pdf and plan(1).pdf both exist, the file is saved as plan(2).pdf.
                while System.IO.File.Exists(System.IO.Path.Combine(DirectoryTarget, targetFileName))
                    targetFileName = Path.GetFileNameWithoutExtension(fileName) & "(" & counter & ")" & Path.GetExtension(fileName)
                    counter += 1
                End While
                fileName = targetFileName

                FileDestination = System.IO.Path.Combine(DirectoryTarget, fileName)
                ' The check runs after renaming, so the final name is the one tested. A path that
                ' leaves the folder or a blocked extension throws, and the Catch turns that into
                ' the generic failure.
                If Not IsInsideFolder(DirectoryTarget, FileDestination) OrElse IsBlockedFileType(fileName) Then
                    Throw New ArgumentException("Invalid file name for attachment.")
                End If
        
                ' Zero-length files are not saved, get no document row and are left out of the
                ' reply.
                If (hpf.ContentLength > 0) Then
                    hpf.SaveAs(FileDestination)

                    '**************************************************/
                    ' Update DB
                    '**************************************************/
                    Dim ds As New DataSet
                    Dim strSQL As New System.Text.StringBuilder
                    Dim lngReturned as Integer = 0
                    Dim UserEntered, UserDomain, UserNetwork As String
                    UserEntered = String.Empty
                    UserDomain = String.Empty
                    UserNetwork = String.Empty

                    SecurityHTML.UnFormatUserString(userString, UserEntered, UserDomain, UserNetwork)

                    ' The same timestamp string fills DocumentDate, AddedOn and UpdatedOn in the
                    ' insert below.
                    Dim strDate as string = SQLDate(objSystem.DBType, DateTime.Now, DateTime.Now)

                    Dim lngID as integer = 0
                    ' The new DocumentID is taken before the insert and is also returned to the
                    ' client in the reply entry.
                    lngID = NewSeqID(objSystem.objCommonDB, "Results_Documents", "DocumentID", "SeqNumbers", "Results_Documents", True)

                    ' The stored location is relative and uses a forward slash, as in
                    ' Q42/plan(2).pdf. The same string is appended after _Attachments to build
                    ' FilePath.
                    LocationPhysical = String.Concat(strModule, CStr(ModuleID), "/", fileName )

                    strSQL.Append("INSERT INTO Results_Documents")
                    ' The three cases differ only in the key column (QuoteID, ActivityID or
                    ' InvoiceID) and in the parent table whose UpdatedOn and UpdatedBy are set.
                    ' The insert and the parent update go to the database together in one
                    ' ExecuteSQL call.
                    select case strModule
                        case "Q"
                            strSQL.Append(" (DocumentID,DocumentType,Location,LocationType,Owner,Private,IsMailMergeDoc,DocumentDate,AddedBy,AddedOn,UpdatedBy,UpdatedOn,ContactID,CategoryCode,QuoteID,Description)")
                            strSQl.Append(string.Format(" Values ({0},'MOBILE','{1}','D','{2}','N','N',{3},'{2}',{3},'{2}',{3},{4},'{5}',{6},'{7}')", lngID, sqlEncode(LocationPhysical), sqlEncode(UserEntered), strDate, contactID, Category, ModuleID, sqlEncode(Description)))
                            strSQL.Append(string.Format(" UPDATE Results_Quotes SET UpdatedOn = GETDATE(), UpdatedBy = '{0}' WHERE QuoteID = {1}", sqlEncode(UserEntered), ModuleID))
                        case "A"
                            strSQL.Append(" (DocumentID,DocumentType,Location,LocationType,Owner,Private,IsMailMergeDoc,DocumentDate,AddedBy,AddedOn,UpdatedBy,UpdatedOn,ContactID,CategoryCode,ActivityID,Description)")
                            strSQl.Append(string.Format(" Values ({0},'MOBILE','{1}','D','{2}','N','N',{3},'{2}',{3},'{2}',{3},{4},'{5}',{6},'{7}')", lngID, sqlEncode(LocationPhysical), sqlEncode(UserEntered), strDate, contactID, Category, ModuleID, sqlEncode(Description)))
                            strSQL.Append(string.Format(" UPDATE Results_Activities SET UpdatedOn = GETDATE(), UpdatedBy = '{0}' WHERE ActivityID = {1} ", sqlEncode(UserEntered), ModuleID))
                        case "I"
                            strSQL.Append(" (DocumentID,DocumentType,Location,LocationType,Owner,Private,IsMailMergeDoc,DocumentDate,AddedBy,AddedOn,UpdatedBy,UpdatedOn,ContactID,CategoryCode,InvoiceID,Description)")
                            strSQl.Append(string.Format(" Values ({0},'MOBILE','{1}','D','{2}','N','N',{3},'{2}',{3},'{2}',{3},{4},'{5}',{6},'{7}')", lngID, sqlEncode(LocationPhysical), sqlEncode(UserEntered), strDate, contactID, Category, ModuleID, sqlEncode(Description)))
                            strSQL.Append(string.Format(" UPDATE Results_Orders SET UpdatedOn = GETDATE(), UpdatedBy = '{0}' WHERE InvoiceID = {1}", sqlEncode(UserEntered), ModuleID))
                    end select
                    objSystem.objCommonDB.ExecuteSQL(strSQL.ToString())

                    '**************************************************/
                    ' Load up reply
                    '**************************************************/
                    Dim uploadedFile as New ViewDataUploadFiles()
                    
                    Dim fileUrl As String = System.Web.HttpContext.Current.Request.Url.Scheme + Uri.SchemeDelimiter + System.Web.HttpContext.Current.Request.Url.Host + ":" + System.Web.HttpContext.Current.Request.ServerVariables("SERVER_PORT") + System.Web.HttpContext.Current.Request.ApplicationPath & "//_Attachments/" & strModule & ModuleID & "/"
                    uploadedFile.DocumentDescription = Description
                    uploadedFile.DocumentID = lngID
                    uploadedFile.DocumentType = "MOBILE"
                    ' The key is the name up to the first dot, then up to the first parenthesis:
                    ' plan(2).pdf gives plan, and my.plan.pdf gives my.
                    uploadedFile.DocumentKey = fileName.Split(New Char() {"."c})(0).Split(New Char() {"("c})(0)
                    uploadedFile.Owner = Trim(UserEntered)
                    ' The check runs on the saved copy, so the flag reflects whether the contents
                    ' decode as an image rather than what the extension says.
                    uploadedFile.IsImage = IsValidImage(System.IO.Path.Combine (DirectoryTarget,fileName))
                    ' The address is built from the request scheme, host, server port and
                    ' application path, followed by //_Attachments/ and the relative location.
                    uploadedFile.FilePath = System.Web.HttpContext.Current.Request.Url.Scheme + Uri.SchemeDelimiter + System.Web.HttpContext.Current.Request.Url.Host + ":" + System.Web.HttpContext.Current.Request.ServerVariables("SERVER_PORT") + System.Web.HttpContext.Current.Request.ApplicationPath & "//_Attachments/" & LocationPhysical
                    uploadedFile.Location = LocationPhysical
                    uploadedFile.Message = "Good"
                    uploadedFiles.Add(uploadedFile)
                End If
            Next

            ' Json Serialiser
            Dim myObjects As New ViewDataUploadFilesResult()
            ' The reply is serialized as an object with a Files array; a post with no non-empty
            ' files yields an empty array.
            myObjects.Files = uploadedFiles.ToArray()
            temp = js.Serialize(myObjects)
            context.Response.Write(temp.ToString())
        Catch ex As Exception
            ' The detail goes to the error log, and the caller sees the same fixed message
            ' whatever failed.
            ErrorLog.WriteEvent(ex.Source, "Failed To Add File: " & ex.Message, ex.StackTrace, ex.GetBaseException.ToString(), Nothing)
            Throw New Exception("Failed To Add File")
        End Try
    End Sub

    'check that a path lies below a base folder
    Private Function IsInsideFolder(ByVal baseFolder As String, ByVal targetPath As String) As Boolean
        ' Both paths are resolved to full form, which folds any .. segments, and then compared
        ' case-insensitively. An empty base is taken as the current folder.
        If String.IsNullOrEmpty(baseFolder) Then baseFolder = "."
        ' The trailing separator keeps a base of D:\att from matching a sibling path such as
        ' D:\attic\file.
        Dim basePath As String = Path.GetFullPath(baseFolder).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) & Path.DirectorySeparatorChar
        Dim fullTarget As String = Path.GetFullPath(targetPath)
        Return fullTarget.StartsWith(basePath, StringComparison.OrdinalIgnoreCase)
    End Function

    'check for script or page file types that the web server may run or serve
    Private Function IsBlockedFileType(ByVal fileName As String) As Boolean
        Dim blocked As String() = {".asp", ".aspx", ".ashx", ".asmx", ".asax", ".ascx", ".axd", ".config", ".cshtml", ".vbhtml", ".svc", ".soap", ".rem", ".php", ".cer", ".asa", ".htm", ".html", ".xhtml", ".shtml", ".stm", ".js"}
        ' Trailing dots and spaces are trimmed first because Windows drops them when creating a
        ' file, so page.aspx. is still caught as .aspx. The extension is lowercased so .ASPX
        ' matches too.
        Dim ext As String = Path.GetExtension(fileName.TrimEnd("."c, " "c)).ToLowerInvariant()
        Return Array.IndexOf(blocked, ext) >= 0
    End Function

    'check image file
    private function IsValidImage(filePath as string) as Boolean
        Try
            ' Image.FromFile throws for content it cannot decode, so any exception means the file
            ' is not an image. Disposing releases the open handle on the saved attachment.
            Dim newImage as Image = Image.FromFile(filePath)
            newImage.Dispose()
        Catch ex As Exception
            Return false
        End Try

        Return True
    End function

    Public ReadOnly Property IsReusable() As Boolean Implements IHttpHandler.IsReusable
        Get
            ' Returning False means a new handler instance is used for each request.
            Return False
        End Get
    End Property

End Class

'to be converted into a dynamic table representing an file upload
public class ViewDataUploadFiles 
    ''' <summary>
    ''' One entry is created per stored file, filled after its database row is written and
    ''' serialized as-is into the reply. Message is always Good for entries that reach the list.
    ''' </summary>
    Public Property DocumentID As Integer
    Public Property DocumentType As String
    Public Property DocumentKey As String
    Public Property DocumentDescription As String
    Public Property Owner As String
    Public Property Location As String
    Public Property FilePath As String
    Public Property IsImage As Boolean
    Public Property Message As String
End Class

public class ViewDataUploadFilesResult
    ''' <summary>
    ''' Holds the array of ViewDataUploadFiles, which JavaScriptSerializer writes under the name
    ''' Files.
    ''' </summary>
    public property Files as Object
End class
