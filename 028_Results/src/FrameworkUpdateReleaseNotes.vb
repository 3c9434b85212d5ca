' Release-notes window: its link fetches the update endpoint's response, reads the ReleaseNotes
' entry from the JSON, and opens that address in the browser. The address opens only when it is an
' absolute http or https URI; the close button simply closes the window.
Imports System.IO
Imports ResultsFramework
Imports ResultsBusinessLogic
Imports System.Configuration
Imports Newtonsoft.Json

Public Class FrameworkUpdateReleaseNotes

    Private Sub ReleaseNotes_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles ReleaseNotes.LinkClicked
        Dim strAppBasePath As String = Sys.Configuration.DataDirectory
        Dim strAutoUpdatePath As String

        strAppBasePath = Path.Combine(strAppBasePath, "")

        strAutoUpdatePath = System.IO.Directory.CreateDirectory(strAppBasePath).FullName
        Dim response As String = endpointAccess()

        Dim versionNumber = JsonConvert.DeserializeObject(response)
        Dim strReleaseNotesPath As String = versionNumber("ReleaseNotes").ToString
        Dim releaseNotesUri As Uri = Nothing
        ' Other schemes and relative paths are dropped silently; for example, a file: address
        ' opens nothing.
        If Uri.TryCreate(strReleaseNotesPath, UriKind.Absolute, releaseNotesUri) AndAlso
            (releaseNotesUri.Scheme = Uri.UriSchemeHttp OrElse releaseNotesUri.Scheme = Uri.UriSchemeHttps) Then
            System.Diagnostics.Process.Start(releaseNotesUri.AbsoluteUri)
        End If

    End Sub

    Private Sub btnClose_Click(sender As System.Object, e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub


End Class
