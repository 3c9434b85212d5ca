''' <summary>
''' Data holders serialized to JSON: one for each stored file, plus a wrapper holding their array.
''' </summary>
Public Class ViewDataUploadDocs
    Property Name As String
    Property Description As String
    Property CreatedOn As String
    Property DownloadUri As String
    Property DavUri As String
    Property Message As String
End Class
Public Class ViewDataUploadDocsResult
    Property Files As Object
End Class
