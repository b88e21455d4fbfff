Namespace Encryption

    ''' <summary>
    ''' The Tiny Encryption Algorithm (Wheeler and Needham, 1994) on the short blocks that printed
    ''' validations carry: a block is 4 characters of one byte each (as Chr and Asc map them), split
    ''' into two 16-bit halves, with the 32 TEA rounds in 16-bit arithmetic (the round constant cut to
    ''' its low 16 bits). The key gives the four key words one character each, its first four
    ''' characters, missing ones being 0. Text longer than a block is taken block by block; a last
    ''' block shorter than 4 characters is padded with Chr(0).
    ''' </summary>
    Public Class TEA

        Private Const Delta As Integer = &H79B9
        Private Const Rounds As Integer = 32

        Public Sub New()
        End Sub

        ''' <summary>
        ''' The text Text was encrypted from with Key.
        ''' </summary>
        Public Function Decrypt(ByVal Text As String, ByVal Key As String) As String
            Dim k(3) As Integer
            For i As Integer = 0 To Math.Min(Key.Length, 4) - 1
                k(i) = AscW(Key(i)) And &HFFFF
            Next
            Dim padded As String = Text.PadRight(CInt(Math.Ceiling(Text.Length / 4)) * 4, Chr(0))
            Dim result As New Text.StringBuilder
            For b As Integer = 0 To padded.Length - 1 Step 4
                Dim v0 As Integer = (Asc(padded(b)) And &HFF) << 8 Or (Asc(padded(b + 1)) And &HFF)
                Dim v1 As Integer = (Asc(padded(b + 2)) And &HFF) << 8 Or (Asc(padded(b + 3)) And &HFF)
                Dim sum As Integer = (Delta * Rounds) And &HFFFF
                For r As Integer = 1 To Rounds
                    v1 = (v1 - ((((v0 << 4) + k(2)) And &HFFFF) Xor ((v0 + sum) And &HFFFF) Xor ((v0 >> 5) + k(3)))) And &HFFFF
                    v0 = (v0 - ((((v1 << 4) + k(0)) And &HFFFF) Xor ((v1 + sum) And &HFFFF) Xor ((v1 >> 5) + k(1)))) And &HFFFF
                    sum = (sum - Delta) And &HFFFF
                Next
                result.Append(Chr(v0 >> 8)).Append(Chr(v0 And &HFF)).Append(Chr(v1 >> 8)).Append(Chr(v1 And &HFF))
            Next
            Return result.ToString()
        End Function

    End Class

End Namespace
