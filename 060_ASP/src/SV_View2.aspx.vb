' Lets a user browse, upload, download and delete the documents linked to one record through a
' Telerik RadGrid. OnLoad first resolves Sys from the UserString query value. On the first request
' it tries BelnoRen_LogIn2 and either shows the credentials panel or calls showSVData, which loads
' the record identifiers and stores them in Session("SVInfo"). Postbacks restore m_svCurRecInfo
' from that session entry, and the grid's data, insert and delete handlers all read it. Downloads
' stream the returned data to the browser in chunks and then end the request.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.IO
Imports System.Web
Imports Telerik.Web.UI
Partial Public Class BelnoRen_SV_View2
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState
    Public Sys As CommonSystem.clsSystem = Nothing
    ''' <summary>
    ''' Six slots. showSVData replaces the whole array with the one held in Session("SV_Params"),
    ''' and only indexes 1 and 2 are read.
    ''' </summary>
    Private m_strSVParams(5) As String
    ''' <summary>
    ''' Record identifiers the grid handlers read. showSVData fills them on the first load or after
    ''' CmdGo, and OnLoad restores them from Session("SVInfo") on each postback.
    ''' </summary>
    Private m_svCurRecInfo As BelnoRenMod.SVRecordHeirarchy

    ''' <summary>
    ''' Session-backed flag. Reading it when the entry is missing stores and returns True. OnLoad
    ''' clears it on every request, and AsyncUpload1_FileUploaded sets it back to True.
    ''' </summary>
    Public Property IsRadAsyncValid() As Boolean?
        Get
            If Session("IsRadAsyncValid") Is Nothing Then
                Session("IsRadAsyncValid") = True
            End If
            ' Going through ToString works whether the session holds a plain Boolean or a boxed
            ' nullable one.
            Return Convert.ToBoolean(Session("IsRadAsyncValid").ToString())
        End Get
        Set(value As Boolean?)
            Session("IsRadAsyncValid") = value
        End Set
    End Property

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        Dim strSysMobile As String = String.Empty
        Dim strResult As String
        If Not Request.QueryString("UserString") Is Nothing Then
            strSysMobile = Request.QueryString("UserString")
        End If
        strResult = String.Empty
        ' OrElse means Sys.objSecurity is only checked after SetSysMobile succeeds. Either failure
        ' redirects to the security results page, and Response.Redirect(url) ends the current
        ' response.
        If Not ResultsCommon.SetSysMobile(strSysMobile, Sys, strResult) OrElse Sys.objSecurity Is Nothing Then
            Response.Redirect("../Results.aspx?activity=security")
        End If

        If Not IsPostBack Then

            ' If login fails, the grid panel is hidden and the credentials panel is shown instead,
            ' so CmdGo_Click can save new credentials and retry.
            If Not BelnoRen_LogIn2(Sys) Then
                '--- Can't login, probably due to invalid credentials. Ask for new credentials.
                divMain.Visible = False
                divCredentials.Visible = True
            Else
                showSVData()
            End If
        Else
            ' Postbacks do not call showSVData, so the record identifiers must come from the
            ' session copy it saved.
            m_svCurRecInfo = CType(Session("SVInfo"), BelnoRenMod.SVRecordHeirarchy)
        End If
        ' Clears the session entry, so the next read of the property starts again at True.
        IsRadAsyncValid = Nothing


    End Sub


    ''' <summary>
    ''' Any failure is swallowed, and the grid is then left without a data source for this bind.
    ''' </summary>
    Protected Sub RadGrid1_NeedDataSource(ByVal source As Object, ByVal e As Telerik.Web.UI.GridNeedDataSourceEventArgs)
        Try
            RadGrid1.DataSource = SVBrowseDocs(m_svCurRecInfo.strRecordType, m_svCurRecInfo.strRecordID, m_svCurRecInfo.strApplicationType, m_svCurRecInfo.strFileID)
        Catch ex As Exception
            '--- Ignore this
        End Try
    End Sub
    Protected Sub RadGrid1_InsertCommand(ByVal source As Object, ByVal e As Telerik.Web.UI.GridCommandEventArgs)
        Try
            Dim editedItem As GridEditFormInsertItem = TryCast(e.Item, GridEditFormInsertItem)
            ' The edit form's template controls are located by their column name and control ID,
            ' so these IDs must match the grid markup.
            Dim strSVFileName As String = (TryCast(editedItem("Name").FindControl("txbName"), RadTextBox)).Text
            Dim strSVFileDescription As String = (TryCast(editedItem("Description").FindControl("txbDescription"), RadTextBox)).Text
            Dim upload As RadAsyncUpload = TryCast(editedItem("Upload").FindControl("AsyncUpload1"), RadAsyncUpload)
            ' Only the first uploaded file is used. With no file, indexing throws, and the Catch
            ' below logs it and shows the message.
            Dim validFile As UploadedFile = upload.UploadedFiles(0)
            '--- Add extension to the SVFileName
            If Not strSVFileName.Contains(".") Then
                ' The extension returned includes its dot. For example, a name of "report" and an
                ' uploaded "scan.pdf" give "report.pdf". A name already containing a dot is kept
                ' as typed.
                strSVFileName &= validFile.GetExtension
            End If
            BelnoRen_UploadStream(validFile.InputStream, strSVFileName, strSVFileDescription, m_svCurRecInfo)
        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString, Nothing)
            Events_Utility.MesgBox("Failed to upload file. " & ex.Message)
        End Try
    End Sub
    Protected Sub RadGrid1_UpdateCommand(ByVal source As Object, ByVal e As Telerik.Web.UI.GridCommandEventArgs)
        Try
            Dim editedItem As GridEditableItem = TryCast(e.Item, GridEditableItem)
            Dim strSVFileName As String = (TryCast(editedItem("Name").FindControl("txbName"), RadTextBox)).Text
            Dim strSVFileDescription As String = (TryCast(editedItem("Description").FindControl("txbDescription"), RadTextBox)).Text

            Dim upload As RadAsyncUpload = TryCast(editedItem("Upload").FindControl("AsyncUpload1"), RadAsyncUpload)
            ' The count is checked first because an update may leave the upload control empty.
            If upload.UploadedFiles.Count > 0 Then
                Dim validFile As UploadedFile = upload.UploadedFiles(0)

            End If

        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString, Nothing)
            Events_Utility.MesgBox("Failed to update file. " & ex.Message)
        End Try
    End Sub
    Protected Sub RadGrid1_ItemCommand(ByVal source As Object, ByVal e As Telerik.Web.UI.GridCommandEventArgs)
        If e.CommandName = "SVOpen" Then
            Dim item As GridDataItem = TryCast(e.Item, GridDataItem)
            ' The row's DownloadUri data key selects the content to fetch. Its Name key becomes
            ' the attachment file name the browser saves.
            PushFileToClientFromStream(BelnoRen_DownloadStream(CStr(item.GetDataKeyValue("DownloadUri"))), CStr(item.GetDataKeyValue("Name")))
        End If
    End Sub
    Protected Sub RadGrid1_DeleteCommand(ByVal source As Object, ByVal e As Telerik.Web.UI.GridCommandEventArgs)
        Try
            ' The row is identified by its DavUri data key rather than by the download key.
            BelnoRen_Delete(CStr(TryCast(e.Item, GridDataItem).GetDataKeyValue("DavUri")))
        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString, Nothing)
            Events_Utility.MesgBox("Failed to delete file. " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Sends a file from the server's disk as an attachment, with its length in the headers. The
    ''' Finally block deletes that file even when sending failed, then Response.End stops the page.
    ''' </summary>
    Private Sub PushFileToClient(ByVal v_strFilePath As String)
        Dim fiSVFile As New FileInfo(v_strFilePath)

        Try
            With System.Web.HttpContext.Current.Response
                .ClearHeaders()
                .ClearContent()
                .ContentType = "application/octet-stream"
                .AddHeader("Content-Disposition", "attachment; filename=" & fiSVFile.Name)
                .AddHeader("Content-Length", fiSVFile.Length.ToString)
                .TransmitFile(v_strFilePath)
            End With
        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString, Nothing)
        Finally
            System.Web.HttpContext.Current.Response.Flush()
            fiSVFile.Delete()
            System.Web.HttpContext.Current.Response.End()
        End Try


    End Sub
    Private Sub PushFileToClientFromStream(ByRef SVFileStream As Stream, ByVal SVFileName As String)
        Try
            ' Reading file's data in chunks
            Dim chunk As Integer = 1024 * 1024
            ' VB array bounds are upper indexes, so the buffer holds chunk + 1 bytes. Each Read
            ' asks for at most chunk bytes.
            Dim buffer As Byte() = New [Byte](chunk) {}
            '--- Just required for buffering

            Dim stream1 As New BufferedStream(SVFileStream)
            With HttpContext.Current.Response
                ' With buffering off, each written chunk goes straight to the client instead of
                ' collecting the whole file in server memory.
                .Buffer = False
                .ClearContent()
                .ClearHeaders()
                .ContentType = "application/octet-stream"
                .AddHeader("Content-Disposition", "attachment; filename=" + SVFileName)
            End With
            Dim bytesRead As Integer = 1
            ' The loop ends when Read returns 0 at end of data. For example, a 2.5 MB stream gives
            ' reads of 1048576, 1048576, 524288 and then 0.
            While bytesRead > 0
                If Response.IsClientConnected Then
                    bytesRead = stream1.Read(buffer, 0, chunk)
                    ' Write the data to the current output stream.
                    Response.OutputStream.Write(buffer, 0, bytesRead)
                    buffer = New [Byte](chunk) {}
                Else
                    ' A disconnected client stops the loop without reading further.
                    bytesRead = -1
                End If

            End While
        Catch ex As Exception
            '--- If we get an HttpException, then the transmission was probably cancelled
        Finally
            System.Web.HttpContext.Current.Response.Flush()
            ' Suppressing content keeps the page's own markup from being appended after the file
            ' bytes. CompleteRequest then skips the rest of the page pipeline.
            System.Web.HttpContext.Current.Response.SuppressContent = True
            System.Web.HttpContext.Current.ApplicationInstance.CompleteRequest()
            ' The caller's stream is closed here, whether or not the transfer finished.
            SVFileStream.Close()
        End Try

    End Sub
    Protected Sub RadGrid1_ItemCreated(ByVal sender As Object, ByVal e As Telerik.Web.UI.GridItemEventArgs)
        If TypeOf e.Item Is GridEditableItem AndAlso e.Item.IsInEditMode Then
            ' Runs for every item in edit mode. It adds a validator beside the upload control that
            ' calls the client function validateRadUpload, which asks the user to choose a file.
            Dim upload As RadAsyncUpload = TryCast((TryCast(e.Item, GridEditableItem))("Upload").FindControl("AsyncUpload1"), RadAsyncUpload)
            Dim cellForUpload As TableCell = CType(upload.Parent, TableCell)
            Dim validator As CustomValidator = New CustomValidator()
            validator.ErrorMessage = "Please select a file to be uploaded"
            validator.ClientValidationFunction = "validateRadUpload"
            validator.Display = ValidatorDisplay.Dynamic
            validator.ForeColor = System.Drawing.Color.Red
            cellForUpload.Controls.Add(validator)
        End If
    End Sub
    Protected Function TrimDescription(ByVal description As String) As String
        ' function which will trim the description if it is more than 200 characters
        If (Not String.IsNullOrEmpty(description)) AndAlso description.Length > 200 Then
            ' For example, a 250-character description becomes its first 200 characters plus
            ' "...", 203 in all. Null or empty text comes back unchanged.
            Return description.Substring(0, 200) & "..."
        Else
            Return description
        End If

    End Function
    Protected Sub AsyncUpload1_FileUploaded(ByVal sender As Object, ByVal e As Telerik.Web.UI.FileUploadedEventArgs)
        IsRadAsyncValid = True
    End Sub
    Protected Sub RadGrid1_ItemDataBound1(sender As Object, e As Telerik.Web.UI.GridItemEventArgs) Handles RadGrid1.ItemDataBound
        'Attach OnClientFileUploaded to the client file upload event when inserting New record
        If TypeOf e.Item Is GridEditFormInsertItem AndAlso e.Item.OwnerTableView.IsItemInserted Then
            Dim item As GridEditFormInsertItem = TryCast(e.Item, GridEditFormInsertItem)
            Dim upload As RadAsyncUpload = TryCast(item.FindControl("AsyncUpload1"), RadAsyncUpload)
            upload.OnClientFileUploaded = "OnClientFileUploaded"
            Dim name As RadTextBox = TryCast(item.FindControl("txbName"), RadTextBox)
            ' The client IDs of the name and description boxes are published as window globals so
            ' client script can reach the generated controls.
            Me.RadGrid1.Controls.Add(New LiteralControl("<script type='text/javascript'>window['txbName'] = '" & name.ClientID & "';</script>"))
            Dim lineCounter As RadTextBox = TryCast(item.FindControl("txbDescription"), RadTextBox)
            Me.RadGrid1.Controls.Add(New LiteralControl("<script type='text/javascript'>window['txbDescription'] = '" & lineCounter.ClientID & "';</script>"))
        End If

    End Sub

    Protected Sub cmdGetPin_Click(sender As Object, e As EventArgs) Handles cmdGetPin.Click
        Dim strPinUrl As String = BelnoRen_GetPinUrl(Me.txtSVEmail.Text)
        ' In VB, comparing with > "" treats Nothing as empty, so only a non-empty URL opens the
        ' new window.
        If strPinUrl > "" Then
            ClientScript.RegisterStartupScript(Me.GetType(), "showSVWindow",
               String.Format("<SCRIPT>window.open('{0}','_blank','{1}');</SCRIPT>", strPinUrl, String.Empty))
        End If

    End Sub

    Protected Sub CmdGo_Click(sender As Object, e As EventArgs) Handles CmdGo.Click
        ' Both the e-mail and the PIN are required before the credentials are saved.
        If txtSVEmail.Text = "" Or txtSVPin.Text = "" Then
            Events_Utility.MesgBox("Please enter something for both the PIN and the EMail")
            Exit Sub
        End If
        BelnoRen_SaveSetupInfo(Sys, txtSVEmail.Text, txtSVPin.Text)
        If BelnoRen_LogIn2(Sys) Then
            showSVData()
            ' Rebind raises NeedDataSource again, now using the identifiers that showSVData just
            ' loaded.
            RadGrid1.Rebind()
        End If

    End Sub


    Private Sub showSVData()
        Dim strRecordType As String
        Dim strRecDesc As String
        Dim strRecordInfo As String


        divMain.Visible = True
        divCredentials.Visible = False
        ' Indexes 1 and 2 of the session array are passed on to the record lookup.
        m_strSVParams = CType(Session("SV_Params"), String())
        strRecordType = ""
        strRecDesc = ""
        strRecordInfo = ""
        Call BelnoRenMod.GetCurRecordInfo(Sys, m_strSVParams(1), m_strSVParams(2), _
                Me.m_svCurRecInfo.strRecordType, Me.m_svCurRecInfo.strRecordID, Me.m_svCurRecInfo.strFileID, Me.m_svCurRecInfo.strApplicationType, _
                strRecDesc, strRecordInfo)
        ' Saved so that postbacks, which skip this method, can restore the same identifiers in
        ' OnLoad.
        Session("SVInfo") = m_svCurRecInfo
        Me.lblRecordInfo.Text = strRecordInfo

    End Sub
End Class
