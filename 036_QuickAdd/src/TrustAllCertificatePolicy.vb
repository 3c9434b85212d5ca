' Certificate validation callback that accepts a server certificate only when SSL policy checking
' reported no errors.
Imports System.Net.Security
Imports System.Security
Imports System.Security.Cryptography.X509Certificates

Public Class TrustAllCertificatePolicy

    Public Function ValidateCertificate(ByVal sender As Object, ByVal certificate As X509Certificate, ByVal chain As X509Chain, ByVal sslPolicyErrors As SslPolicyErrors) As Boolean
        Return sslPolicyErrors = SslPolicyErrors.None
    End Function

End Class
