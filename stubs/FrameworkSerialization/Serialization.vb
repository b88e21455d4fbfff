' Stand-in for the outside Framework.Serialization library (SerializationWriter / SerializationReader), which no
' package registry serves. It holds only the members that CommonUtilities.SerializationHelpers calls. Each value is
' written as a one-byte type code and its binary form; values of other types (the product's Serializable objects,
' lists, DataSets) go through the framework's BinaryFormatter.
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary

''' <summary>
''' Each value is written as a one-byte code from this enum, then its payload, with the code chosen
''' by the value's runtime type; SerializationReader.ReadObject reads that byte and branches on it.
''' The byte values come from the order of the members here, so reordering them changes what bytes
''' already written decode to. The writer's two flags change only what it writes. The reader needs
''' no matching setting because compact integers have their own code.
''' </summary>
Friend Enum TypeCode As Byte
    Null
    DBNull
    [Boolean]
    [Byte]
    Int16
    Int32
    Int32Compact
    Int64
    [Single]
    [Double]
    [Decimal]
    [String]
    [Char]
    DateTime
    Guid
    TimeSpan
    ByteArray
    Other
End Enum

Public Class SerializationWriter
    Private ReadOnly _stream As New MemoryStream
    Private ReadOnly _writer As New BinaryWriter(_stream)

    ' When False, decimals are written without their trailing zeros (1.50 comes back as 1.5).
    Public Property PreserveDecimalScale As Boolean
    ' When True, whole numbers are written in 7-bit groups, so small values take fewer bytes.
    Public Property OptimizeForSize As Boolean

    Public Sub WriteObject(value As Object)
        If value Is Nothing Then
            _writer.Write(TypeCode.Null)
        ElseIf TypeOf value Is DBNull Then
            _writer.Write(TypeCode.DBNull)
        ElseIf TypeOf value Is Boolean Then
            _writer.Write(TypeCode.Boolean) : _writer.Write(CBool(value))
        ElseIf TypeOf value Is Byte Then
            _writer.Write(TypeCode.Byte) : _writer.Write(CByte(value))
        ElseIf TypeOf value Is Short Then
            _writer.Write(TypeCode.Int16) : _writer.Write(CShort(value))
        ElseIf TypeOf value Is Integer AndAlso OptimizeForSize Then
            _writer.Write(TypeCode.Int32Compact) : WriteCompact(BitConverter.ToUInt32(BitConverter.GetBytes(CInt(value)), 0))
        ElseIf TypeOf value Is Integer Then
            _writer.Write(TypeCode.Int32) : _writer.Write(CInt(value))
        ElseIf TypeOf value Is Long Then
            _writer.Write(TypeCode.Int64) : _writer.Write(CLng(value))
        ElseIf TypeOf value Is Single Then
            _writer.Write(TypeCode.Single) : _writer.Write(CSng(value))
        ElseIf TypeOf value Is Double Then
            _writer.Write(TypeCode.Double) : _writer.Write(CDbl(value))
        ElseIf TypeOf value Is Decimal Then
            Dim d As Decimal = CDec(value)
            If Not PreserveDecimalScale Then d /= 1.0000000000000000000000000000D
            _writer.Write(TypeCode.Decimal) : _writer.Write(d)
        ElseIf TypeOf value Is String Then
            _writer.Write(TypeCode.String) : _writer.Write(CStr(value))
        ElseIf TypeOf value Is Char Then
            _writer.Write(TypeCode.Char) : _writer.Write(CChar(value))
        ElseIf TypeOf value Is Date Then
            _writer.Write(TypeCode.DateTime) : _writer.Write(CDate(value).ToBinary())
        ElseIf TypeOf value Is Guid Then
            _writer.Write(TypeCode.Guid) : _writer.Write(CType(value, Guid).ToByteArray())
        ElseIf TypeOf value Is TimeSpan Then
            _writer.Write(TypeCode.TimeSpan) : _writer.Write(CType(value, TimeSpan).Ticks)
        ElseIf TypeOf value Is Byte() Then
            Dim bytes As Byte() = CType(value, Byte())
            _writer.Write(TypeCode.ByteArray) : _writer.Write(bytes.Length) : _writer.Write(bytes)
        Else
            _writer.Write(TypeCode.Other)
            _writer.Flush()
            Call New BinaryFormatter().Serialize(_stream, value)
        End If
    End Sub

    Private Sub WriteCompact(value As UInteger)
        Do While value >= &H80UI
            _writer.Write(CByte((value And &H7FUI) Or &H80UI))
            value >>= 7
        Loop
        _writer.Write(CByte(value))
    End Sub

    Public Function ToArray() As Byte()
        _writer.Flush()
        Return _stream.ToArray()
    End Function
End Class

Public Class SerializationReader
    Private ReadOnly _stream As MemoryStream
    Private ReadOnly _reader As BinaryReader

    Public Sub New(data As Byte())
        _stream = New MemoryStream(data)
        _reader = New BinaryReader(_stream)
    End Sub

    Public Function ReadObject() As Object
        Dim code As TypeCode = CType(_reader.ReadByte(), TypeCode)
        Select Case code
            Case TypeCode.Null : Return Nothing
            Case TypeCode.DBNull : Return DBNull.Value
            Case TypeCode.Boolean : Return _reader.ReadBoolean()
            Case TypeCode.Byte : Return _reader.ReadByte()
            Case TypeCode.Int16 : Return _reader.ReadInt16()
            Case TypeCode.Int32 : Return _reader.ReadInt32()
            Case TypeCode.Int32Compact : Return BitConverter.ToInt32(BitConverter.GetBytes(ReadCompact()), 0)
            Case TypeCode.Int64 : Return _reader.ReadInt64()
            Case TypeCode.Single : Return _reader.ReadSingle()
            Case TypeCode.Double : Return _reader.ReadDouble()
            Case TypeCode.Decimal : Return _reader.ReadDecimal()
            Case TypeCode.String : Return _reader.ReadString()
            Case TypeCode.Char : Return _reader.ReadChar()
            Case TypeCode.DateTime : Return Date.FromBinary(_reader.ReadInt64())
            Case TypeCode.Guid : Return New Guid(_reader.ReadBytes(16))
            Case TypeCode.TimeSpan : Return New TimeSpan(_reader.ReadInt64())
            Case TypeCode.ByteArray : Return _reader.ReadBytes(_reader.ReadInt32())
            Case TypeCode.Other : Return New BinaryFormatter().Deserialize(_stream)
        End Select
        Throw New InvalidDataException("Unknown type code " & CInt(code))
    End Function

    Private Function ReadCompact() As UInteger
        Dim value As UInteger = 0, shift As Integer = 0, b As Byte
        Do
            b = _reader.ReadByte()
            value = value Or (CUInt(b And &H7F) << shift)
            shift += 7
        Loop While (b And &H80) <> 0
        Return value
    End Function
End Class
