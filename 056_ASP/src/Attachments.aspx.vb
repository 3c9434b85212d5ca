Partial Class Attachments
    Inherits XForm
    Implements System.Web.SessionState.IRequiresSessionState
    Dim Sys As CommonSystem.clsSystem
    Protected WithEvents ltlHeader As System.Web.UI.WebControls.Literal
    Protected WithEvents MainMenu As System.Web.UI.WebControls.Literal

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region
    Private m_ServerPath As String
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Put user code to initialize the page here

        If Not ResultsCommon.SetSys(Me, Sys) OrElse Sys.objSecurity Is Nothing Then
            XRedirect("Results.aspx?activity=security", True)
            Exit Sub
        End If
        m_ServerPath = Sys.Value("DIR_ATTACHMENTS")
        Dim s As String = Dir(m_ServerPath, vbDirectory)
    End Sub

    Private Sub cmdUpload_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdUpload.ServerClick
        FileName.InnerText = MyFile.PostedFile.FileName
        FileContent.InnerText = MyFile.PostedFile.ContentType
        FileSize.InnerHtml = MyFile.PostedFile.ContentLength
        UploadDetails.Visible = True
        Dim Filepath As String = MyFile.PostedFile.FileName
        Dim strName As String = IO.Path.GetFileName(Filepath)
        ' A file of that name already in the folder is kept: the upload's name gets a number added.
        Dim intCount As Integer = 1
        Do While IO.File.Exists(m_ServerPath & strName)
            strName = IO.Path.GetFileNameWithoutExtension(Filepath) & "(" & intCount & ")" & IO.Path.GetExtension(Filepath)
            intCount += 1
        Loop
        FinalFile.Value = strName
        Dim strServerFile As String = m_ServerPath & strName
        Try
            ' Page and script types that the web server would run or serve are refused.
            If Array.IndexOf(New String() {".asp", ".aspx", ".ashx", ".asmx", ".asax", ".ascx", ".axd", ".config", ".cshtml", ".vbhtml", ".svc", ".soap", ".rem", ".php", ".cer", ".asa", ".htm", ".html", ".xhtml", ".shtml", ".stm", ".js"}, IO.Path.GetExtension(strName.TrimEnd("."c, " "c)).ToLowerInvariant()) >= 0 Then
                Throw New ArgumentException("Invalid file name for attachment.")
            End If
            MyFile.PostedFile.SaveAs(strServerFile)
            Span1.InnerHtml = "Your File Uploaded Sucessfully"
            Span2.Visible = False
            cmdUpload.Visible = False

        Catch ex As Exception
            Span1.InnerHtml = "An error occured. Please try again."
            Span2.Visible = True
            cmdUpload.Visible = True

        End Try
    End Sub
End Class
