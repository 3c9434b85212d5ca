' Lets the user download photos from a list view in one of two forms: the selected photos as a PDF
' with one image per page, or every photo as a ZIP archive. For the PDF, the page builds a fixed
' document in memory, writes it to a new GUID-named folder under ~/Temp, and streams that file
' back through WriteResponseFromFileForRemoteClient. For the ZIP, it builds the archive in a
' MemoryStream and hands it to SendZipToClient. Both download paths end the response after
' writing. If the PDF file cannot be found, the page registers a client-side alert instead.
Imports Telerik.Web.UI
Imports Telerik.Windows.Zip
Imports Telerik.Windows.Documents.Fixed.FormatProviders.Pdf
Imports Telerik.Windows.Documents.Fixed.Model.Resources
Imports Telerik.Windows.Documents.Fixed.Model
Imports System.IO
Imports System.Web
Imports System.Web.UI

Partial Class RENVAREL_Documents
    Inherits System.Web.UI.Page
    Protected Sub RadListView1_NeedDataSource(ByVal sender As Object, ByVal e As Telerik.Web.UI.RadListViewNeedDataSourceEventArgs)
        RadListView1.DataSource = PhotoData.DataProvider.GetData()
    End Sub
    Protected Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim items As RadListViewDataItemCollection = Me.RadListView1.SelectedItems
        If items.Count > 0 Then
            Dim document As New RadFixedDocument()
            For Each item As RadListViewDataItem In items
                ' Each selected item is looked up again by its Id key, so the image is read from
                ' the photo's file path rather than from the list's bound data.
                Dim PhotoId As Integer = Convert.ToInt32(item.GetDataKeyValue("Id").ToString())
                Dim photo As PhotoData.Photo = PhotoData.DataProvider.GetPhotoByID(PhotoId)

                Using imageStream As Stream = File.OpenRead(photo.Path)
                    Dim imageSource As New ImageSource(imageStream)
                    ' Each photo gets a new page, so the page order follows the order of the
                    ' selected items.
                    document.Pages.AddPage().Content.AddImage(imageSource)
                End Using
            Next

            Dim formatProvider As New PdfFormatProvider()
            ' The N format gives 32 hex digits with no dashes. Each export therefore gets its own
            ' folder, so requests that write the same Images.pdf name do not overwrite each
            ' other's file.
            Dim PdfDir As String = Path.Combine(Server.MapPath("~\Temp"), System.Guid.NewGuid().ToString("N"))
            Directory.CreateDirectory(PdfDir)
            Dim PathPdf = PdfDir & "\Images.pdf"
            Using output As Stream = New FileStream(PathPdf, FileMode.Create)
                formatProvider.ExportSettings.ImageQuality = Telerik.Windows.Documents.Fixed.FormatProviders.Pdf.Export.ImageQuality.Medium
                formatProvider.Export(document, output)
            End Using

            WriteResponseFromFileForRemoteClient(PdfDir, "Images.pdf")
        End If
    End Sub

    Private Sub SendZipToClient(ByVal memStream As MemoryStream)
        ' ToArray copies the whole buffer whatever the position, and an empty stream leaves the
        ' response untouched.
        memStream.Seek(0, SeekOrigin.Begin)

        If memStream IsNot Nothing AndAlso memStream.Length > 0 Then
            Response.Clear()
            Response.AddHeader("content-disposition", "attachment; filename=photos.zip")
            Response.ContentType = "application/zip"
            Response.BinaryWrite(memStream.ToArray())
            Response.End()
        End If
    End Sub

    Protected Sub Button2_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim memStream As New MemoryStream()
        ' The True argument keeps memStream open after the archive is disposed. Disposing the
        ' archive at the end of this block completes the ZIP data before it is sent.
        Using zipFile As ZipArchive = New ZipArchive(memStream, ZipArchiveMode.Create, True, Nothing)
            For Each photo As PhotoData.Photo In PhotoData.DataProvider.GetData()
                ' Entries are named by photo.Name, and disposing each entry completes it before
                ' the next one is created.
                Using archiveEntry As ZipArchiveEntry = zipFile.CreateEntry(photo.Name)
                    Dim entryWriter As New BinaryWriter(archiveEntry.Open())
                    entryWriter.Write(photo.Data)
                    entryWriter.Flush()
                End Using
            Next photo
        End Using

        SendZipToClient(memStream)
    End Sub

    Private Sub WriteResponseFromFileForRemoteClient(ByVal directoryName As String, ByVal fileName As String)
        Dim fullFilePath As String = Path.Combine(directoryName, fileName)
        If Not String.IsNullOrEmpty(fullFilePath) Then
            Dim fi As New FileInfo(fullFilePath)
            If fi.Exists Then
                With HttpContext.Current.Response
                    .ClearContent()
                    .Clear()
                    ' The length comes from the file on disk. TransmitFile then sends the file to
                    ' the client without reading it into memory first.
                    .AddHeader("content-length", fi.Length.ToString())
                    .AddHeader("content-disposition", "attachment; filename=""" & fileName + """")
                    .TransmitFile(fullFilePath)
                    .Flush()
                    .End()
                End With
            Else
                DisplayMessageAlert(fileName & " Not Found.")
            End If
        Else
            DisplayMessageAlert(fileName & " Not Defined.")
        End If
    End Sub
    Private Sub DisplayMessageAlert(ByVal strMessage As String)
        ' Because the key alertScript is fixed, only the first alert registered during a request
        ' is emitted.
        ScriptManager.RegisterStartupScript(Page, GetType(Page), "alertScript", String.Format("alert('{0}');", strMessage), True)
    End Sub
End Class
