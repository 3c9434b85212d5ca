' Opens the release-notes page when the link is clicked. The address comes from the "ReleaseNotes"
' property of the JSON text in Program.endpointAccess, is checked, and is then handed to
' Process.Start so the system's default handler opens it.
Imports Newtonsoft.Json

Public Class FormOnlineUpdates
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Dim windowsPath = Program.Sys.Configuration.DataDirectory

        Dim updatesPath As String = System.IO.Directory.CreateDirectory(System.IO.Path.Combine(windowsPath, "")).FullName

        Dim jsonString = Program.endpointAccess

        Dim jsonDecoded = JsonConvert.DeserializeObject(jsonString)

        Dim link1 = jsonDecoded("ReleaseNotes").ToString
        Dim releaseNotesUri As Uri = Nothing
        ' Only absolute http or https addresses are launched; a relative, malformed or
        ' other-scheme value is ignored and nothing happens.
        If Uri.TryCreate(link1, UriKind.Absolute, releaseNotesUri) AndAlso
            (releaseNotesUri.Scheme = Uri.UriSchemeHttp OrElse releaseNotesUri.Scheme = Uri.UriSchemeHttps) Then
            Process.Start(releaseNotesUri.AbsoluteUri)
        End If
    End Sub
End Class
