' Provides a memory stream that reads and writes binary records: integers of 2, 3, 4 and 8 bytes
' in a chosen byte order, packed BCD bytes and dates, and UTF-8 strings with a length prefix.
' Multi-byte values go through BitConverter and are reversed when Endian is bigEndian, so writer
' and reader must use the same Endian. Each read advances the stream position, so fields must be
' read in the order they were written.
Imports System.IO
Imports System.Text

Public Class ByteArray
    Inherits MemoryStream
    Public Property Endian As endianEnum = endianEnum.bigEndian
    Public Sub New()

    End Sub
    Public Sub New(e As endianEnum)
        Endian = e
    End Sub
    Public Sub New(buf() As Byte)
        MyBase.New(buf)

    End Sub
    ''' <summary>
    ''' Splits the two nibbles; the Byte shift left drops the high nibble, so 0x25 gives 2 and 5,
    ''' returning 25.
    ''' </summary>
    Public Shared Function Bcd2Int(v As Byte) As Integer
        Dim n1 As Byte = v >> 4
        Dim n2 As Byte = v << 4 >> 4

        Return n1 * 10 + n2
    End Function
    ''' <summary>
    ''' Packs tens into the high nibble and units into the low one, so 37 becomes 0x37; only 0 to 99
    ''' give valid BCD.
    ''' </summary>
    Public Shared Function Int2Bcd(v As Byte) As Byte
        Dim n1 As Byte = v \ 10 << 4
        Dim n2 As Byte = v Mod 10 << 4 >> 4

        Return n1 Or n2

    End Function

    Public Overloads Sub Write(buf() As Byte)
        MyBase.Write(buf, 0, buf.Length)
    End Sub
    ''' <summary>
    ''' Expects six BCD bytes: years after 2000, month, day, hour, minute, second. Upper values are
    ''' clamped, but a zero month or a day beyond the month, such as 31 in February, makes the
    ''' constructor throw, and MinValue is returned.
    ''' </summary>
    Public Function ReadDate() As Date
        Dim y As Integer = ByteArray.Bcd2Int(ReadByte)
        Dim mo As Integer = ByteArray.Bcd2Int(ReadByte)
        Dim d As Integer = ByteArray.Bcd2Int(ReadByte)
        Dim h As Integer = ByteArray.Bcd2Int(ReadByte)
        Dim mi As Integer = ByteArray.Bcd2Int(ReadByte)
        Dim s As Integer = ByteArray.Bcd2Int(ReadByte)
        Try
            Return New Date(2000 + y, Math.Min(12, mo), Math.Min(31, d), Math.Min(23, h), Math.Min(59, mi), Math.Min(59, s))
        Catch ex As Exception
        End Try
        Return DateTime.MinValue
    End Function
    ''' <summary>
    ''' Reversing for big-endian assumes a little-endian host, since BitConverter follows machine
    ''' order; near the stream end, missing bytes stay zero.
    ''' </summary>
    Public Function ReadShort() As Int16
        Dim buf(1) As Byte
        Me.Read(buf, 0, buf.Length)
        If Me.Endian = endianEnum.bigEndian Then
            Array.Reverse(buf)
        End If
        Return BitConverter.ToInt16(buf, 0)
    End Function
    Public Function ReadUShort() As UInt16
        Dim buf(1) As Byte
        Me.Read(buf, 0, buf.Length)
        If Me.Endian = endianEnum.bigEndian Then
            Array.Reverse(buf)
        End If
        Return BitConverter.ToUInt16(buf, 0)
    End Function
    Public Function ReadInt() As Integer
        Dim buf(3) As Byte
        Me.Read(buf, 0, buf.Length)
        If Me.Endian = endianEnum.bigEndian Then
            Array.Reverse(buf)
        End If
        Return BitConverter.ToInt32(buf, 0)
    End Function
    Public Function ReadUInt() As UInt32
        Dim buf(3) As Byte
        Me.Read(buf, 0, buf.Length)
        If Me.Endian = endianEnum.bigEndian Then
            Array.Reverse(buf)
        End If
        Return BitConverter.ToUInt32(buf, 0)
    End Function
    Public Function ReadLong() As Int64
        Dim buf(7) As Byte
        Me.Read(buf, 0, buf.Length)
        If Me.Endian = endianEnum.bigEndian Then
            Array.Reverse(buf)
        End If
        Return BitConverter.ToInt64(buf, 0)
    End Function
    Public Function ReadInt(len As Integer) As Integer
        Dim buf(3) As Byte
        ' The len bytes (1 to 4) fill the end of the buffer in big-endian and the start in
        ' little-endian, so the high bytes are zero; e.g. big-endian len 2 reading 01 02 gives 258.
        Me.Read(buf, If(Me.Endian = endianEnum.bigEndian, buf.Length - len, 0), len)
        If Me.Endian = endianEnum.bigEndian Then
            Array.Reverse(buf)
        End If
        Return BitConverter.ToInt32(buf, 0)
    End Function

    ''' <summary>
    ''' A len of 0 gives an empty buffer and returns an empty string.
    ''' </summary>
    Public Function ReadString(len As Integer) As String
        Dim buf(len - 1) As Byte
        Me.Read(buf, 0, buf.Length)
        Return Encoding.UTF8.GetString(buf)
    End Function
    ''' <summary>
    ''' Reads the four-byte length written by WriteString, then that many UTF-8 bytes.
    ''' </summary>
    Public Function ReadString() As String
        Dim len As Int32 = Me.ReadInt()
        Dim buf(len - 1) As Byte
        Me.Read(buf, 0, buf.Length)
        Return Encoding.UTF8.GetString(buf)
    End Function

    Public Sub WriteShort(v As Int16)
        Dim bt() As Byte = BitConverter.GetBytes(v)
        If Me.Endian = endianEnum.bigEndian Then
            Array.Reverse(bt)
        End If
        Me.Write(bt, 0, bt.Length)
    End Sub
    Public Sub WriteUnShort(v As UInt16)
        Dim bt() As Byte = BitConverter.GetBytes(v)
        If Me.Endian = endianEnum.bigEndian Then
            Array.Reverse(bt)
        End If
        Me.Write(bt, 0, bt.Length)
    End Sub
    Public Sub WriteInt(v As Int32)
        Dim bt() As Byte = BitConverter.GetBytes(v)
        If Me.Endian = endianEnum.bigEndian Then
            Array.Reverse(bt)
        End If
        Me.Write(bt, 0, bt.Length)
    End Sub
    ''' <summary>
    ''' Nothing and an empty string both compare equal to Nothing here, so both write only a zero
    ''' length.
    ''' </summary>
    Public Sub WriteString(s As String)
        If s <> Nothing Then
            Dim buf() As Byte = System.Text.Encoding.UTF8.GetBytes(s)
            Me.WriteInt(buf.Length)
            Me.Write(buf, 0, buf.Length)
        Else
            WriteInt(0)
        End If
    End Sub
    Public Sub WriteLong(v As Int64)
        Dim bt() As Byte = BitConverter.GetBytes(v)
        If Me.Endian = endianEnum.bigEndian Then
            Array.Reverse(bt)
        End If
        Me.Write(bt, 0, bt.Length)
    End Sub
    Public Sub WriteUnInt(v As UInt32)
        Dim bt() As Byte = BitConverter.GetBytes(v)
        If Me.Endian = endianEnum.bigEndian Then
            Array.Reverse(bt)
        End If
        Me.Write(bt, 0, bt.Length)
    End Sub
    ''' <summary>
    ''' Keeps the low three bytes of interval in the chosen order: 0x012345 gives 01 23 45 in
    ''' big-endian and 45 23 01 in little-endian; any higher byte is dropped.
    ''' </summary>
    Shared Function GetThreeByte(interval As Integer, Endian As endianEnum) As Byte()
        Dim bt() As Byte = BitConverter.GetBytes(interval)
        If Endian = endianEnum.bigEndian Then
            Array.Reverse(bt)
        End If
        If Endian = endianEnum.littleEndian Then Return {bt(0), bt(1), bt(2)}
        Return {bt(1), bt(2), bt(3)}
    End Function

    ''' <summary>
    ''' After any reversal the three bytes are low-first and fill the bottom of a zeroed four-byte
    ''' buffer, so the result is unsigned, 0 to 16777215; big-endian 01 23 45 gives 74565.
    ''' </summary>
    Public Function ReadThree() As Integer
        Dim b() As Byte = New Byte(2) {}
        Read(b, 0, 3)
        If Endian = endianEnum.bigEndian Then
            Array.Reverse(b)
        End If
        Dim full() As Byte = New Byte(3) {}
        Buffer.BlockCopy(b, 0, full, 0, 3)
        Return BitConverter.ToInt32(full, 0)
    End Function

End Class
