' Computes an MD5 digest of a string as lowercase hex text and checks a string against a given
' digest. VerifyMd5Hash rehashes the input through GetMd5Hash and compares the two hex strings.
' Both methods log any exception and return an empty string or False instead of throwing.
Imports Siemens.Automation.Setup.RaSetup.StaticClasses.CommonFunction
Imports System.Text
Imports System.Security.Cryptography

Namespace SystemClasses

    Friend NotInheritable Class HashMd5

        Public Function GetMd5Hash(ByVal input As String) As String
            Try
                Dim md5Hash = MD5.Create()
                ' Encoding.Default is the system ANSI code page, so the same text can hash
                ' differently on machines with different code pages.
                Dim data As Byte() = md5Hash.ComputeHash(Encoding.Default.GetBytes(input))
                Dim sBuilder As New StringBuilder()
                Dim i As Integer
                For i = 0 To data.Length - 1
                    ' The "x2" format writes two lowercase hex digits per byte, so byte 10 becomes
                    ' "0a" and the 16-byte digest becomes 32 characters.
                    sBuilder.Append(data(i).ToString("x2"))
                Next i
                ' Return the hexadecimal string.
                Return sBuilder.ToString

            Catch ex As Exception
                PrintLogError(ex, "")
                Return String.Empty
            End Try
        End Function

        Public Function VerifyMd5Hash(ByVal input As String, ByVal hash As String) As Boolean
            Try
                ' Hash the input.
                Dim hashOfInput As String = GetMd5Hash(input)
                ' Create a StringComparer an compare the hashes.
                Dim comparer As StringComparer = StringComparer.OrdinalIgnoreCase
                ' Ignoring case lets an uppercase digest match the lowercase output.
                Return comparer.Compare(hashOfInput, hash) = 0
            Catch ex As Exception
                PrintLogError(ex, "")
                Return False
            End Try
        End Function

    End Class

End Namespace
