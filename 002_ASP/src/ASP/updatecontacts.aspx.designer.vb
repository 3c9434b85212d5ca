Option Strict On
Option Explicit On

Imports System.Web.UI
Imports System.Web.UI.HtmlControls

Namespace ASP
Public Class updatecontacts_aspx
    Inherits Global.UpdateContacts

    Private Shared initialized As Boolean
    Private Shared fileDependencies As Object

    Public Sub New()
        Me.AppRelativeVirtualPath = "~/UpdateContacts.aspx"
        If Not initialized Then
            Dim dependencies(1) As String
            dependencies(0) = "~/UpdateContacts.aspx"
            dependencies(1) = "~/UpdateContacts.aspx.vb"
            fileDependencies = Me.GetWrappedFileDependencies(dependencies)
            initialized = True
        End If
        Me.Server.ScriptTimeout = 30000000
    End Sub

    Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
        Get
            Return False
        End Get
    End Property

    Private Function BuildTitle() As HtmlTitle
        Dim title As New HtmlTitle()
        CType(title, IParserAccessor).AddParsedSubObject(New LiteralControl("Untitled Page"))
        Return title
    End Function

    Private Function BuildHead() As HtmlHead
        Dim head As New HtmlHead("head")
        CType(head, IParserAccessor).AddParsedSubObject(BuildTitle())
        Return head
    End Function

    Private Function BuildForm1() As HtmlForm
        Dim form As New HtmlForm()
        form1 = form
        form.ID = "form1"
        CType(form, IParserAccessor).AddParsedSubObject(New LiteralControl(vbCrLf & "    <div>" & vbCrLf & "    " & vbCrLf & "    </div>" & vbCrLf & "    "))
        Return form
    End Function

    Private Sub BuildControlTree(ByVal ctrl As updatecontacts_aspx)
        Me.InitializeCulture()
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd"">" & vbCrLf & vbCrLf & "<html xmlns=""http://www.w3.org/1999/xhtml"" >" & vbCrLf))
        parser.AddParsedSubObject(BuildHead())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "<body>" & vbCrLf & "    "))
        parser.AddParsedSubObject(BuildForm1())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf))
    End Sub

    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        BuildControlTree(Me)
        Me.AddWrappedFileDependencies(fileDependencies)
        Me.Request.ValidateInput()
    End Sub

    Public Overrides Function GetTypeHashCode() As Integer
        Return 783430533
    End Function
End Class
End Namespace
