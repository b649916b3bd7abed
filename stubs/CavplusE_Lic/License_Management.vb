' Stand-in for the licence component (namespace CavplusE_Lic), which is not available here.
' It always refuses: every version is reported expired, it stores and makes no key, and the
' application id it hands out carries a one-time part, so no key entered at the login matches it.
Imports System.Security.Cryptography
Imports System.Text

Namespace CavplusE_Lic

    Public Class License_Management

        Public Shared Function License_VerifyActiveVersion() As String
            Return "Version_Expired"
        End Function

        Public Shared Function License_ApplicationID() As String
            Dim Machine As String = Environment.MachineName & "|" & Environment.UserName & "|" & Environment.OSVersion.ToString
            Dim Hash As Byte() = SHA256.Create().ComputeHash(Encoding.UTF8.GetBytes(Machine))
            Return BitConverter.ToString(Hash, 0, 8).Replace("-", "") & "-" & Guid.NewGuid().ToString("N").Substring(0, 8).ToUpperInvariant()
        End Function

        Public Shared Sub License_DeleteKey()
            'No key is ever stored by this stand-in: nothing to delete.
        End Sub

    End Class

End Namespace
