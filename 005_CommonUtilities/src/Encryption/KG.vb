Option Strict On
Imports System.Text

Namespace Encryption
    ' URL http://www.codeproject.com/cs/algorithms/LicensingAlgorithm.asp
    Public Class KG
        '' Legal alphabets we can use:
        '    No vowels (U, E, O, A, I), to avoid embarrassing words
        '    No "0" or "1", because these digits are easily
        '    confused with "O" and "I"
        '  The sequence of characters in this constant must not change.

        ' We need at least this number to break the symmetry of
        ' cyphered keys. See comments to understand.
        Private Const MinSum As Integer = 2000

        ' Use only the fractional part in this validation. See
        ' comments to understand.
        Private Const Mask As Integer = &HFFFFF ' 20 bits

        ' Build a new key based on the random value we choose.
        Public Shared Function BuildKey(ByVal hiddenData As Byte, ByVal KeyChars As String) As String
            Dim mMatchMod As Integer
            Dim mKeyDWords(3) As UInteger
            Dim abKeyBytes As Byte()
            Dim bitIndex As Integer
            Dim keyStr As StringBuilder
            Dim index As Integer

            Do
                ' Select a random 128 bit key.
                Dim g As Guid = Guid.NewGuid()
                abKeyBytes = g.ToByteArray

                ' Make sure our sum of bytes meets our minimum (defined above) or
                ' we will restart. This prevents possible brute force methods
                ' which are only interested in large sums of bytes (255*16 max).
                If abKeyBytes.Aggregate(0, Function(current, b) current + b) < MinSum Then
                    Continue Do
                End If

                ' Get our UINT values from GUID bytes
                For idx As Integer = 0 To 3
                    mKeyDWords(idx) = CUInt(BitConverter.ToUInt32(abKeyBytes, idx * 4) And Mask)
                Next

                ' Make sure local sum of these 4 UINTs gets us a match.
                If mKeyDWords(0) + mKeyDWords(1) + mKeyDWords(2) = mKeyDWords(3) Then
                    mMatchMod = 3
                ElseIf mKeyDWords(0) + mKeyDWords(1) + mKeyDWords(3) = mKeyDWords(2) Then
                    mMatchMod = 2
                ElseIf mKeyDWords(0) + mKeyDWords(3) + mKeyDWords(2) = mKeyDWords(1) Then
                    mMatchMod = 1
                ElseIf mKeyDWords(3) + mKeyDWords(1) + mKeyDWords(2) = mKeyDWords(0) Then
                    mMatchMod = 0
                Else
                    Continue Do
                End If
                Exit Do
            Loop

            ' Store the data in the key, exclusive or with the
            ' existing random data, so the generated key will
            ' set examine different and will be different.
            hiddenData = CByte(hiddenData Xor abKeyBytes(0) Xor abKeyBytes(4) Xor abKeyBytes(8) Xor _
                abKeyBytes(12))

            ' Compute key components, one at a time, adding
            ' its 4 bytes in reverse order.
            For idx As Integer = 0 To 3
                mKeyDWords(idx) = BitConverter.ToUInt32(abKeyBytes, idx * 4)
            Next

            ' Clear the mod 5 remainder bits. These bits are
            '   crucial, and are ignored in the selection.
            '   We will put our bits here, so we can validate
            '   them when a key is examined.
            mKeyDWords(mMatchMod) = CUInt(mKeyDWords(mMatchMod) And &HFFFFFF)
            ' Store the data in unused bits.
            mKeyDWords(mMatchMod) = mKeyDWords(mMatchMod) Or (CUInt(hiddenData) << 24)
            For idx As Integer = 0 To 3
                Dim tempb As Byte() = BitConverter.GetBytes(mKeyDWords(idx))
                For idx2 As Integer = 0 To 3
                    abKeyBytes((idx * 4) + idx2) = tempb(idx2)
                Next
            Next

            ' Compute a text key value, in groups of 6 chars.
            bitIndex = 0
            keyStr = New StringBuilder
            Do While bitIndex < 128
                index = Get5Bits(abKeyBytes, bitIndex)
                If keyStr.Length > 0 AndAlso (keyStr.Length Mod 6) = 0 Then
                    keyStr.Append("-"c)
                End If
                keyStr.Append(KeyChars(index))
                bitIndex += 5
            Loop

            ' Return Alphanumeric License Key.
            Return keyStr.ToString()
        End Function


        ' Read and validate key data
        Public Shared Function TryReadKey(ByVal key As String, ByRef hiddenData As Byte, ByVal KeyChars As String) As Boolean
            Dim fg As Integer
            Dim mKeyDWords() As UInteger
            Dim mMatchMod As Integer

            hiddenData = 0
            If key Is Nothing Then
                Return False
            End If

            key = key.Replace("-", String.Empty)
            If key.Length <> 26 Then
                Return False
            End If

            ' Read the input key, char by char.
            Dim abKeyBytes(15) As Byte ' 128/8=16
            Dim bitIndex = 0
            For Each ch As Char In key
                Dim index = CByte(255)

                ' Find in which pos we have the read char.
                For pchar As Byte = 0 To CByte(KeyChars.Length - 1)
                    If KeyChars(pchar) = ch Then
                        index = pchar
                        Exit For
                    End If
                Next
                If index = 255 Then
                    Return False
                End If
                Put5Bits(abKeyBytes, bitIndex, index)
                bitIndex += 5
            Next

            ' Make sure our sum of bytes meets our minimum (defined above) or
            ' we will restart. This prevents possible brute force methods
            ' which are only interested in large sums of bytes (255*16 max).
            ' We add 256 to the sum to compensate for the fact that we
            ' always remove any excess bits generated as our alphabet needs only
            ' 5 bits for each character (so valid sum may have already been rejected
            ' later on because of invalid bits).
            If (abKeyBytes.Aggregate(0, Function(current, b) current + b) + 256) < MinSum Then
                Return False
            End If

            'The 5 top bits of first three DWORDs are not used.
            ' Sharing the first 3 bytes, they can be used to detect
            ' a key created by another, less biased algorithm, where
            ' all bits are dependent.

            ' Get the original 4 UINT values from GUID bytes
            ReDim mKeyDWords(3)
            For idx As Integer = 0 To 3
                mKeyDWords(idx) = CUInt(BitConverter.ToUInt32(abKeyBytes, idx * 4) And Mask)
            Next

            ' Check to see if remainder bits fit and that we have a local match
            If mKeyDWords(0) + mKeyDWords(1) + mKeyDWords(2) = mKeyDWords(3) Then
                fg = 3
            ElseIf mKeyDWords(0) + mKeyDWords(1) + mKeyDWords(3) = mKeyDWords(2) Then
                fg = 2
            ElseIf mKeyDWords(0) + mKeyDWords(3) + mKeyDWords(2) = mKeyDWords(1) Then
                fg = 1
            ElseIf mKeyDWords(3) + mKeyDWords(1) + mKeyDWords(2) = mKeyDWords(0) Then
                fg = 0
            Else
                Return False
            End If
            mMatchMod = fg

            ' We have a valid key.
            mKeyDWords(mMatchMod) = BitConverter.ToUInt32(abKeyBytes, mMatchMod * 4)

            ' Decode hidden information on the key.
            hiddenData = CByte((mKeyDWords(mMatchMod) >> 24))

            ' Undo masking.
            hiddenData = CByte(hiddenData Xor (abKeyBytes(0)) Xor (abKeyBytes(4)) Xor (abKeyBytes(8)) Xor (abKeyBytes(12)))

            Return True
        End Function

        Private Shared Function Get5Bits(ByVal buffer As Byte(), ByVal bitIndex As Integer) As Byte
            Dim inByteShift As Integer = bitIndex Mod 8

            If inByteShift < 4 Then
                Return CByte((buffer(bitIndex \ 8) And (&HFF >> inByteShift)) >> (3 - inByteShift))
            Else
                Dim b As Byte = CByte((buffer(bitIndex \ 8) And (&HFF >> inByteShift)) << (inByteShift - 3))
                If 1 + bitIndex \ 8 = buffer.Length Then
                    Return CByte(buffer(buffer.Length - 1) And &H7)
                ElseIf bitIndex \ 8 < 16 Then
                    Return CByte(b Or CByte(buffer(1 + bitIndex \ 8) >> (11 - inByteShift And 7)))
                Else
                    Return b
                End If
            End If
        End Function

        Private Shared Sub Put5Bits(ByVal buffer As Byte(), ByVal bitIndex As Integer, ByVal value As Byte)
            Dim inByteShift As Integer = bitIndex Mod 8

            If inByteShift < 4 Then
                buffer(bitIndex \ 8) = CByte(CByte(buffer(bitIndex \ 8)) Or CByte(value << (3 - inByteShift)))
            Else
                If 1 + bitIndex \ 8 = buffer.Length Then
                    buffer(buffer.Length - 1) = CByte(CByte(buffer(buffer.Length - 1)) Or CByte(value And 7))
                ElseIf bitIndex \ 8 < 16 Then
                    buffer(bitIndex \ 8) = CByte(CByte(buffer(bitIndex \ 8)) Or CByte(value >> (inByteShift - 3)))
                    buffer(1 + bitIndex \ 8) = CByte(CByte(buffer(1 + bitIndex \ 8)) Or CByte(value << (11 - inByteShift)))
                End If
            End If
        End Sub
    End Class
End Namespace
