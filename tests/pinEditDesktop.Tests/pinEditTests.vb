Imports System
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports System.Windows.Forms
Imports Solberix.Components.Desktop.pinEdit
Imports Xunit

Public Class pinEditTests
    ' The editor on a form, loaded from the editor folder beside the tests, as a host form places it.
    Private Shared Function Editor(html As String, Optional setup As Action(Of pinEditWinFormControl) = Nothing) As pinEditWinFormControl
        Dim form As Form = New Form()
        Dim editorControl As pinEditWinFormControl = New pinEditWinFormControl()
        If setup IsNot Nothing Then setup(editorControl)
        editorControl.EditorDirectory = AppDomain.CurrentDomain.BaseDirectory
        form.Controls.Add(editorControl)
        form.Show()
        Dim i As Integer = 0
        While i < 500 AndAlso Not editorControl.ReadyState : Application.DoEvents() : Thread.Sleep(5) : i += 1 : End While
        Assert.True(editorControl.ReadyState)
        editorControl.Text = html
        Return editorControl
    End Function

    Private Shared Function Body(editor As pinEditWinFormControl) As String
        editor.TextMode = pinEditWinFormControl.enTextMode.HTMLBody : Return editor.Text
    End Function

    <Fact>
    Public Sub LoadFormatAndReadBackRaisesChanged()
        Dim editor As pinEditWinFormControl = pinEditTests.Editor("<p>Hello world</p>")
        Dim changed As Integer = 0
        AddHandler editor.Changed, Sub(s) changed += 1
        editor.EditSelectAll()
        editor.EditBold(True)
        Assert.Equal("<b><p>Hello world</p></b>", Body(editor))
        Assert.Equal(1, changed)
        editor.EditBold(False)
        Assert.Equal("<p>Hello world</p>", Body(editor))
    End Sub

    <Fact>
    Public Sub TextSetBeforeTheLanguageInTheFormsLoadIsShown()
        ' The host form's Load sets Text and then Language before the page reports LOADED.
        Dim form As Form = New Form()
        Dim editor As pinEditWinFormControl = New pinEditWinFormControl()
        editor.EditorDirectory = AppDomain.CurrentDomain.BaseDirectory
        form.Controls.Add(editor)
        AddHandler form.Load,
            Sub()
                editor.Text = "<p>Draft</p>"
                editor.Language = "en"
            End Sub
        form.Show()
        Dim i As Integer = 0
        While i < 500 AndAlso Not editor.ReadyState : Application.DoEvents() : Thread.Sleep(5) : i += 1 : End While
        Assert.Equal("<p>Draft</p>", Body(editor))
    End Sub

    <Fact>
    Public Sub UndoAndRedo()
        Dim editor As pinEditWinFormControl = pinEditTests.Editor("one")
        editor.EditSetCursorEnd()
        editor.EditInsertText(" & two")
        Assert.Equal("one &amp; two", Body(editor))
        editor.EditUndo()
        Assert.Equal("one", Body(editor))
        editor.EditRedo()
        Assert.Equal("one &amp; two", Body(editor))
    End Sub

    <Fact>
    Public Sub ReplaceTextSkipsMarkupAndFollowsCase()
        Dim editor As pinEditWinFormControl = pinEditTests.Editor("<p class=""cat"">Cat and cat</p>")
        editor.EditReplaceText("cat", "dog", True)
        Assert.Equal("<p class=""cat"">Cat and dog</p>", Body(editor))
        editor.EditReplaceText("cat", "cats")
        Assert.Equal("<p class=""cat"">cats and dog</p>", Body(editor))
    End Sub

    <Fact>
    Public Sub ListsTablesLinksAndImages()
        Dim editor As pinEditWinFormControl = pinEditTests.Editor("a<br>b")
        editor.EditSelectAll()
        editor.EditOrderedList()
        Assert.Equal("<ol><li>a</li><li>b</li></ol>", Body(editor))

        editor.Text = ""
        Dim cancel As Boolean = True
        AddHandler editor.CreateTable, Sub(s As Object, rows As Integer, cols As Integer, ByRef c As Boolean) c = cancel
        editor.EditInsertTable(2, 2)
        Assert.Equal("", Body(editor))
        cancel = False
        editor.EditInsertTable(1, 2)
        editor.EditSetCursorHome()
        editor.EditInsertText("x")
        Assert.StartsWith("x<table", Body(editor))
        editor.Text = "<table border=""1""><tr><td>c1</td><td>c2</td></tr></table>"
        editor.EditReplaceText("c1", "c1")
        editor.EditInsertRowAfter()
        Assert.Equal("<table border=""1""><tr><td>c1</td><td>c2</td></tr><tr><td>&nbsp;</td><td>&nbsp;</td></tr></table>", Body(editor))

        editor.Text = "here"
        editor.EditSelectAll()
        editor.EditCreateLink("http://example.org/", "_blank")
        Assert.Equal("<a href=""http://example.org/"" target=""_blank"">here</a>", Body(editor))
        Assert.True(editor.EditIsLinkActive())
        Assert.True(editor.EditRemoveActiveLink())
        Assert.Equal("", Body(editor))
        Dim img As mshtml.HTMLImg = DirectCast(editor.EditAddImage("pic.png"), mshtml.HTMLImg)
        Assert.Equal("pic.png", img.src)
        Assert.Equal("<img src='pic.png' border=0>", Body(editor))
    End Sub

    <Fact>
    Public Sub ToolbarClicksRaiseToolbarAction()
        Dim editor As pinEditWinFormControl = pinEditTests.Editor("")
        Dim key As String = Nothing
        AddHandler editor.ToolbarAction, Sub(s, k) key = k
        editor.ClientInterface("T", "SAVE", "", "", "", "", "")
        Assert.Equal("SAVE", key)
    End Sub

    <Fact>
    Public Sub PdfExportWritesTheDocumentText()
        ' The PDF settings reach the page when it loads.
        Dim editor As pinEditWinFormControl = pinEditTests.Editor("<p>Quarterly &amp; yearly report</p>", Sub(e) e.PdfTitle = "Report")
        Dim dir As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())
        Directory.CreateDirectory(dir)
        Dim created As String = Nothing
        AddHandler editor.PDFCreated, Sub(s, path) created = path
        editor.PdfOutputPath = dir
        editor.PdfOutputFileName = "report.pdf"
        editor.ClientInterface("", "PDF", "", "", "", "", "")
        Assert.NotNull(created)
        Using pdf = UglyToad.PdfPig.PdfDocument.Open(Path.Combine(dir, "report.pdf"))
            Assert.Equal("Report", pdf.Information.Title)
            Assert.Contains("Quarterly & yearly report", pdf.GetPage(1).Text)
        End Using
    End Sub

    <Fact>
    Public Sub PdfExportTakesATitleSetAfterLoading()
        Dim editor As pinEditWinFormControl = pinEditTests.Editor("<p>Minutes</p>", Sub(e) e.PdfTitle = "Draft")
        Dim dir As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())
        Directory.CreateDirectory(dir)
        editor.PdfTitle = "Minutes of May"
        editor.PdfOutputPath = dir
        editor.PdfOutputFileName = "minutes.pdf"
        editor.ClientInterface("", "PDF", "", "", "", "", "")
        Using pdf = UglyToad.PdfPig.PdfDocument.Open(Path.Combine(dir, "minutes.pdf"))
            Assert.Equal("Minutes of May", pdf.Information.Title)
        End Using
    End Sub

    <Fact>
    Public Sub FtpUploadSendsTheFile()
        Dim control As TcpListener = New TcpListener(IPAddress.Loopback, 0), data As TcpListener = New TcpListener(IPAddress.Loopback, 0)
        control.Start() : data.Start()
        Dim received As String = Nothing, user As String = Nothing
        ' A small FTP server on this machine: login, passive mode and STOR.
        Dim server As Thread = New Thread(
            Sub()
                Using c As TcpClient = control.AcceptTcpClient()
                    Dim r As StreamReader = New StreamReader(c.GetStream())
                    Dim w As StreamWriter = New StreamWriter(c.GetStream()) With {.AutoFlush = True, .NewLine = vbCrLf}
                    w.WriteLine("220 ready")
                    Dim line As String = r.ReadLine()
                    While line IsNot Nothing
                        Dim cmd As String = line.Split(" "c)(0).ToUpper()
                        If cmd = "USER" Then
                            user = line.Substring(5) : w.WriteLine("331 password")
                        ElseIf cmd = "PASS" Then
                            w.WriteLine("230 logged in")
                        ElseIf cmd = "PWD" Then
                            w.WriteLine("257 ""/""")
                        ElseIf cmd = "PASV" Then
                            Dim p As Integer = DirectCast(data.LocalEndpoint, IPEndPoint).Port : w.WriteLine("227 Entering Passive Mode (127,0,0,1," & p \ 256 & "," & p Mod 256 & ")")
                        ElseIf cmd = "STOR" Then
                            w.WriteLine("150 open")
                            Using d As TcpClient = data.AcceptTcpClient() : received = New StreamReader(d.GetStream()).ReadToEnd() : End Using
                            w.WriteLine("226 done")
                        ElseIf cmd = "QUIT" Then
                            w.WriteLine("221 bye") : Exit While
                        Else
                            w.WriteLine("200 ok")
                        End If
                        line = r.ReadLine()
                    End While
                End Using
            End Sub)
        server.Start()
        Dim file As String = Path.GetTempFileName()
        System.IO.File.WriteAllText(file, "<p>letter</p>")
        Dim ftp As clsFTP = New pinEditWinFormControl().Ftp
        ftp.Server = "127.0.0.1"
        ftp.Port = DirectCast(control.LocalEndpoint, IPEndPoint).Port
        ftp.UserName = "editor"
        ftp.Upload(file, "letters/letter.html")
        server.Join(5000)
        Assert.Equal("editor", user)
        Assert.Equal("<p>letter</p>", received)
    End Sub
End Class
