Imports System.Security.Cryptography
Imports System.Text

Namespace Cylaza.Mediware.CAS.Core
    Public Class ClassDbFunctions
        ''' <summary>The hex of the text's SHA-256 hash: one way, and safe in a query string.</summary>
        Public Function EncriptPass(ByVal text As String) As String
            Using sha As SHA256 = SHA256.Create()
                Return String.Concat(sha.ComputeHash(Encoding.UTF8.GetBytes(text)).Select(Function(b) b.ToString("x2")))
            End Using
        End Function
    End Class
End Namespace
