Imports System.Drawing
Imports System.Web.Script.Serialization

''' <summary>
''' Turns the signature pad's points (JSON lines [{lx,ly,mx,my},...], as getSignatureString gives them)
''' into a bitmap the size of the page's canvas, black pen on white.
''' </summary>
Public Class Signature
    Public Width As Integer = 455
    Public Height As Integer = 120

    Public Function SignatureToImage(ByVal json As String) As Bitmap
        Dim bmp As New Bitmap(Width, Height)
        Using g As Graphics = Graphics.FromImage(bmp), pen As New Pen(Color.Black, 2)
            g.Clear(Color.White)
            g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            For Each line As Dictionary(Of String, Object) In New JavaScriptSerializer().Deserialize(Of List(Of Dictionary(Of String, Object)))(json)
                g.DrawLine(pen, CSng(line("mx")), CSng(line("my")), CSng(line("lx")), CSng(line("ly")))
            Next
        End Using
        Return bmp
    End Function
End Class
