' Serves stored documents for the mobile pages in three ways: a page load that streams one file to
' the browser, a web method that deletes a document by its URI, and a web method that lists a
' record's documents as XML. Each entry point authenticates the user string through SetSysMobile
' before any work. The page load reads its inputs from the query string and passes them to
' DownloadFile, which copies the source stream to the response in 1 MB chunks. Deletion also
' requires a ValidUser check that is not read-only. GetSVDocs resolves the module record to its
' document hierarchy before browsing the files.
Imports CommonSystem
Imports CommonDBLayer
Imports Microsoft.VisualBasic
Imports BelnoRenMod
Imports System.Web
Imports System.Web.Services
Imports System.Web.Script.Services
Imports System.Web.Script.Serialization
Imports System.Xml
Imports System.Data
Imports System.Text
Imports System.IO

Partial Class Mobile_mSVDocument
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The download runs only on the first request for the page, not on postbacks.
        If (Not IsPostBack) Then
            Dim strUserString As String = String.Empty
            ' A missing query value leaves the corresponding variable as an empty string.
            If (Request.QueryString("UserString") IsNot Nothing) Then
                strUserString = Request.QueryString("UserString")
            End If

            Dim downloadUri As String = String.Empty
            If (Request.QueryString("downloadUri") IsNot Nothing) Then
                ' Only the download URI is URL-decoded; the file name is used exactly as it
                ' appears in the query string.
                downloadUri = HttpUtility.UrlDecode(Request.QueryString("downloadUri"))
            End If

            Dim fileName As String = String.Empty
            If (Request.QueryString("fileName") IsNot Nothing) Then
                fileName = Request.QueryString("fileName")
            End If

            Dim objSystem As New clsSystem
            Dim strError As String = String.Empty
            ' This check sits outside the Try below, so an authentication failure is thrown from
            ' Page_Load instead of being shown through MesgBox.
            If ((Not ResultsCommon.SetSysMobile(strUserString, objSystem, strError)) Or objSystem.objSecurity Is Nothing) Then
                Throw New System.UnauthorizedAccessException(strError)
            End If

            Try
                ' A failed download is logged and reported to the user through MesgBox rather than
                ' being rethrown.
                DownloadFile(downloadUri, fileName)
            Catch ex As Exception
                WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString, Nothing)
                MesgBox("Failed to get file. " & ex.Message)
            End Try
        End If
    End Sub

    ' Downloads a file and writes it to the browser's output stream.
    ' The sourcePath is the uri of the item in BelnoRen.
    ' The name is the name to use for the downloaded file.
    Private Shared Sub DownloadFile(ByVal sourcePath As String, ByVal name As String)
        ' Opened before the Try, so if this call throws, the Finally block that closes the stream
        ' and ends the response does not run.
        Dim sourceStream As Stream = BelnoRen_DownloadStream(sourcePath)
        Try
            ' VB array bounds are inclusive, so this buffer holds 1,048,577 bytes, while each read
            ' asks for at most 1,048,576.
            Dim buffer() As Byte = New Byte((1024 * 1024)) {}
            Dim bufferedStream As BufferedStream = New BufferedStream(sourceStream)
            With HttpContext.Current.Response
                ' With buffering off, each chunk goes to the client as it is written instead of
                ' being held until the whole file is read.
                .Buffer = False
                ' Clears any content and headers the page already produced, so the response holds
                ' only the file bytes and the attachment headers.
                .ClearContent()
                .ClearHeaders()
                .ContentType = "application/octet-stream"
                .AddHeader("Content-Disposition", "attachment; filename=" & name)
            End With
            ' Starts at 1 only so that the loop body runs at least once.
            Dim count As Integer = 1
            While (count > 0)
                If (HttpContext.Current.Response.IsClientConnected) Then
                    ' Read returns 0 at the end of the stream, which ends the loop after the final
                    ' write of zero bytes.
                    count = bufferedStream.Read(buffer, 0, 1024 * 1024)
                    HttpContext.Current.Response.OutputStream.Write(buffer, 0, count)
                    ReDim buffer(1024 * 1024)
                Else
                    ' If the client disconnects, reading stops and the rest of the file is never
                    ' fetched.
                    count = -1
                End If
            End While
            Return
        Catch ex As Exception
            ' A bare Throw keeps the original stack trace for the caller's log.
            Throw
        Finally
            ' Runs on success and on failure. It flushes what was sent, stops the page's own
            ' markup from being appended, and skips the rest of the request pipeline.
            HttpContext.Current.Response.Flush()
            HttpContext.Current.Response.SuppressContent = True
            HttpContext.Current.ApplicationInstance.CompleteRequest()
            ' Closing the source stream here also covers the buffered wrapper, which holds no
            ' resource of its own beyond that stream.
            sourceStream.Close()
        End Try
    End Sub

    <ScriptMethod(ResponseFormat:=ResponseFormat.Json), WebMethod()> _
    Public Shared Function DeleteDocument(ByVal userString As String, ByVal davUri As String) As Boolean
        Dim bReadOnly As Boolean
        Dim bReturn As Boolean
        Dim objSystem As New clsSystem
        Dim strError As String = String.Empty
        If ((Not ResultsCommon.SetSysMobile(userString, objSystem, strError)) Or objSystem.objSecurity Is Nothing) Then
            Throw New System.UnauthorizedAccessException(strError)
        Else
            ' A user with no access gets UnauthorizedAccessException, while a user with read-only
            ' access gets a general Exception; only full access reaches the delete.
            If (objSystem.objSecurity.ValidUser(1043, bReadOnly) = True) Then 'RAD Only
                If (bReadOnly) Then
                    Throw New System.Exception("Read Only access is assigned")
                End If
            Else
                Throw New System.UnauthorizedAccessException("Access is not assigned")
            End If
        End If

        ' The URI arrives URL-encoded and is decoded and trimmed before use.
        davUri = HttpUtility.UrlDecode(davUri).Trim()

        Try
            BelnoRen_Delete(davUri)

            ' Only reached when the delete does not throw; a failed delete raises an exception
            ' instead of returning False.
            bReturn = True
        Catch ex As Exception
            WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString, Nothing)
            Throw New System.Exception("Failed To Delete Document.  " & ex.Message)
        End Try

        Return bReturn
    End Function

    <ScriptMethod(ResponseFormat:=ResponseFormat.Xml), WebMethod()> _
    Public Shared Function GetSVDocs(ByVal userString As String, ByVal strModule As String, ByVal moduleID As Integer) As String
        ' A non-positive module ID returns an empty string before any authentication or database
        ' work.
        If (moduleID <= 0) Then
            Return String.Empty
        End If

        Dim objSystem As New clsSystem
        Dim strError As String = String.Empty
        If ((Not ResultsCommon.SetSysMobile(userString, objSystem, strError)) Or objSystem.objSecurity Is Nothing) Then
            Throw New System.UnauthorizedAccessException(strError)
        End If

        Try
            Dim strXML As String = String.Empty
            If (Not objSystem Is Nothing) Then
                Dim dt As New DataTable("SVDocs")

                'Check BelnoRen
                Dim arrSet As New Arrayset
                Dim strSQL As String = "Select BelnoRenID From Results_SystemConfiguration"
                If (objSystem.objCommonDB.OpenArraySet(strSQL, arrSet) = True) Then
                    ' Documents are browsed only when the configuration has a non-empty BelnoRenID
                    ' and the login succeeds. Otherwise the table stays without columns or rows
                    ' and is serialized as it is.
                    If (arrSet.IsEmptySet = False) AndAlso (String.IsNullOrEmpty(CStr(arrSet.DefField("BelnoRenID").Value(-1))) = False) Then
                        If (BelnoRen_LogIn2(objSystem) = True) Then
                            Dim svRecordInfo As SVRecordHeirarchy
                            Dim ModuleRecordID As String = "", strModuleDavUri As String = "", strModuleName As String = ""
                            ' Fills the record type, record ID, file ID and application type of
                            ' svRecordInfo, which then select the documents to browse.
                            GetCurRecordInfo(objSystem, strModule, CStr(moduleID), svRecordInfo.strRecordType, svRecordInfo.strRecordID, svRecordInfo.strFileID, svRecordInfo.strApplicationType, strModuleDavUri, strModuleName)
                            Dim svDocs() As SVFile = SVBrowseDocs(svRecordInfo.strRecordType, svRecordInfo.strRecordID, svRecordInfo.strApplicationType, svRecordInfo.strFileID)

                            Dim dc As DataColumn
                            dc = New DataColumn("Name")
                            dt.Columns.Add(dc)
                            dc = New DataColumn("Description")
                            dt.Columns.Add(dc)
                            dc = New DataColumn("CreatedOn")
                            dt.Columns.Add(dc)
                            dc = New DataColumn("DownloadUri")
                            dt.Columns.Add(dc)
                            dc = New DataColumn("DavUri")
                            dt.Columns.Add(dc)

                            ' Each document becomes one row holding its name, description,
                            ' creation time and both URIs, so the client can download by
                            ' DownloadUri and delete by DavUri.
                            For Each doc As SVFile In svDocs
                                Dim dr As DataRow = dt.NewRow()
                                dr("Name") = doc.Name
                                dr("Description") = doc.Description
                                dr("CreatedOn") = doc.CreatedOn
                                dr("DownloadUri") = doc.DownloadUri
                                dr("DavUri") = doc.DavUri

                                dt.Rows.Add(dr)
                            Next
                        End If
                    End If
                End If


                Dim sb As StringBuilder = New StringBuilder()
                Dim sw As StringWriter = New StringWriter(sb)
                ' IgnoreSchema writes only the data, so the client receives row elements named
                ' after the table, SVDocs, without an inline schema.
                dt.WriteXml(sw, XmlWriteMode.IgnoreSchema)

                strXML = sb.ToString()

            End If

            Return strXML
        Catch ex As Exception
            ' The full exception is logged, and the caller receives a new exception whose message
            ' is the "Failed To Get SVDocuments." prefix followed by the original message.
            WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString, Nothing)
            Throw New System.Exception("Failed To Get SVDocuments.  " & ex.Message)
        End Try
    End Function

End Class
