' Builds a random string of intLength characters from an allowed set using a cryptographic
' generator. The result is typed Object, so callers must cast it.
Option Strict On
Imports System.Text
Imports System.Security.Cryptography

Namespace CVPS_Objects
Public Class GenerateRndSessionKey
    Public Function GetRandomString(intLength As Integer, Optional strAllowedCharacters As String = "abcdefghijklmnopqrstuvwxyzABCDEFGHIJKLMNOPQRSTUVWXYZ0123456789") As Object
        Randomize()

        Dim allowedCharacters() As Char = strAllowedCharacters.ToCharArray
        Dim strChars As New StringBuilder()
        Dim objRandom As New Random


        Try
            While Len(strChars.ToString) < intLength
                Dim rngCrypto = New Security.Cryptography.RNGCryptoServiceProvider
                Dim data(3) As Byte
                rngCrypto.GetBytes(data)
                Dim result As Integer = BitConverter.ToInt32(data, 0)

                ' Clearing the sign bit keeps the value non-negative before Mod picks an index.
                ' For example, 125 Mod 62 = 1 picks 'b' from the default set.
                Dim index As Integer = (result And Integer.MaxValue) Mod allowedCharacters.Length
                strChars.Append(allowedCharacters(index))
            End While

        Catch ex As Exception
            ' An empty allowed set divides by zero and lands here. The fallback uses hyphenated
            ' hex from a Guid, which is 36 characters long, so an intLength above 36 throws from
            ' this line and the exception is not caught.
            strChars = New StringBuilder()
            strChars.Append(Guid.NewGuid.ToString().Substring(0, intLength))
        End Try


        Return strChars.ToString
    End Function

End Class
End Namespace
