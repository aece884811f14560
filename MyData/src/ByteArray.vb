' Extends MemoryStream with typed reads and writes of fixed-width integers, length-prefixed UTF-8
' strings, three-byte integers and six-byte BCD timestamps. Every multi-byte method checks Endian.
' BitConverter produces and consumes host byte order, and for bigEndian the bytes are reversed,
' which gives network order on a little-endian host. WriteString and the parameterless ReadString
' share a four-byte length prefix, so data must be read back in the order it was written and with
' the same Endian.
Imports System.IO

Public Class ByteArray
	Inherits MemoryStream
	'请注意，该代码中的方法名和读写顺序和原变量名请不要改动

#Region "读写属性相关的解析"

	'以大端模式进行读写
	Public Property Endian As endianEnum = endianEnum.bigEndian
	Public Sub New()
		MyBase.New()
	End Sub
	Public Sub New(ByVal e As endianEnum)
		Endian = e
	End Sub

	''' <summary>
	''' The stream works directly on buf and cannot grow past its length.
	''' </summary>
	Public Sub New(ByVal buf As Byte())
		MyBase.New(buf)
	End Sub
	''' <summary>
	''' Decodes packed BCD with the high nibble as tens and the low nibble as units, so &amp;H45
	''' gives 4*10+5 = 45; nibbles above 9 are not rejected.
	''' </summary>
	Public Shared Function Bcd2Int(ByVal v As Byte) As Integer
		Return ((v >> 4) And 15) * 10 + (v And 15)
	End Function
	''' <summary>
	''' Inverse of Bcd2Int for 0 to 99: 45 gives (4 &lt;&lt; 4) Or 5 = &amp;H45.
	''' </summary>
	Public Shared Function Int2Bcd(ByVal v As Byte) As Byte
		Return CByte((v \ 10 << 4) Or (v Mod 10 << 4 >> 4))
	End Function
	''' <summary>
	''' Writes the whole array; Write(buf, offset, count) still reaches MemoryStream.
	''' </summary>
	Public Overloads Sub Write(ByVal buf As Byte())
		MyBase.Write(buf, 0, buf.Length)
	End Sub
#End Region
#Region "解析日期，不支持格式化输出"
	''' <summary>
	''' Reads six BCD bytes: the year as an offset from 2000, then month, day, hour, minute and
	''' second. Each field is capped at its maximum, but a combination that still fails, such as
	''' month 0 or day 30 of February, is swallowed and yields Nothing, the default Date.
	''' </summary>
	Public Function ReadDate() As Date
		Dim y As Integer = Bcd2Int(CByte(ReadByte()))
		Dim m As Integer = Bcd2Int(CByte(ReadByte()))
		Dim d As Integer = Bcd2Int(CByte(ReadByte()))
		Dim h As Integer = Bcd2Int(CByte(ReadByte()))
		Dim n As Integer = Bcd2Int(CByte(ReadByte()))
		Dim s As Integer = Bcd2Int(CByte(ReadByte()))
		Try
			Return New Date(2000 + y, Math.Min(12, m), Math.Min(31, d), Math.Min(23, h), Math.Min(59, n), Math.Min(59, s))
		Catch ex As Exception
		End Try
		Return Nothing
	End Function

#End Region

#Region "加载一个短整型，或者整形，或者字符串"
	Public Function ReadShort() As Short
		Dim br() As Byte = New Byte(1) {}
		Read(br, 0, br.Length)
		' For bigEndian, &H01 &H02 is reversed before BitConverter and gives 258. The 4-byte and
		' 8-byte readers below follow the same pattern.
		If Endian = endianEnum.bigEndian Then Array.Reverse(br)
		Return BitConverter.ToInt16(br, 0)
	End Function
	Public Function ReadUShort() As UShort
		Dim br() As Byte = New Byte(1) {}
		Read(br, 0, br.Length)
		If Endian = endianEnum.bigEndian Then Array.Reverse(br)
		Return BitConverter.ToUInt16(br, 0)
	End Function
       Public Function ReadInt() As Integer
           Dim br() As Byte = New Byte(3) {}
           Read(br, 0, br.Length)
           If Endian = endianEnum.bigEndian Then Array.Reverse(br)
           Return BitConverter.ToInt32(br, 0)
       End Function

       Public Function ReadUInt() As UInteger
           Dim br() As Byte = New Byte(3) {}
           Read(br, 0, br.Length)
           If Endian = endianEnum.bigEndian Then Array.Reverse(br)
           Return BitConverter.ToUInt32(br, 0)
       End Function

       Public Function ReadLong() As Long
           Dim br() As Byte = New Byte(7) {}
           Read(br, 0, br.Length)
           If Endian = endianEnum.bigEndian Then Array.Reverse(br)
           Return BitConverter.ToInt64(br, 0)
       End Function

       ''' <summary>
       ''' 返回一个整形根据传入的字节数长度
       ''' </summary>
       Public Function ReadInt(ByVal len As Integer) As Integer
           ' len must be 1 to 4. In big-endian mode the bytes fill the tail of a zeroed four-byte
           ' buffer, so reading 01 02 with len 2 gives 258; otherwise they fill its head.
           Dim br() As Byte = New Byte(3) {}
           Read(br, If(Endian = endianEnum.bigEndian, br.Length - len, 0), len)
           If Endian = endianEnum.bigEndian Then Array.Reverse(br)
           Return BitConverter.ToInt32(br, 0)
       End Function
       Public Function ReadString(ByVal len As Integer) As String
           Dim br() As Byte = New Byte(len - 1) {}
           Read(br, 0, br.Length)
           Return System.Text.Encoding.UTF8.GetString(br)
       End Function
       ''' <summary>
       ''' Counterpart of WriteString. A length of 0 allocates an empty array and returns an empty
       ''' string.
       ''' </summary>
       Public Function ReadString() As String
           Dim len As Integer = ReadInt()
           Dim br() As Byte = New Byte(len - 1) {}
           Read(br, 0, br.Length)
           Return System.Text.Encoding.UTF8.GetString(br)
       End Function

#End Region
#Region "写入一个短整型，或者整形，或者字符串"
	Public Sub WriteShort(ByVal v As Short)
		Dim br() As Byte = BitConverter.GetBytes(v)
		' Mirrors the readers, so WriteShort(258) emits &H01 &H02 in bigEndian.
		If Endian = endianEnum.bigEndian Then Array.Reverse(br)
		Write(br, 0, br.Length)
	End Sub
	Public Sub WriteUnShort(ByVal v As UShort)
		Dim br() As Byte = BitConverter.GetBytes(v)
		If Endian = endianEnum.bigEndian Then Array.Reverse(br)
		Write(br, 0, br.Length)
	End Sub
	Public Sub WriteInt(ByVal v As Integer)
		Dim br() As Byte = BitConverter.GetBytes(v)
		If Endian = endianEnum.bigEndian Then Array.Reverse(br)
		Write(br, 0, br.Length)
	End Sub
	Public Sub WriteString(ByVal s As String)
		' In VB, s = Nothing is also True for "", so both are written as a bare length of 0. The
		' prefix counts UTF-8 bytes, not characters.
		If Not s = Nothing Then
			Dim br() As Byte = System.Text.Encoding.UTF8.GetBytes(s)
               WriteInt(br.Length)
               Write(br, 0, br.Length)
           Else
               WriteInt(0)
           End If

       End Sub
       Public Sub WriteLong(ByVal v As Long)
           Dim br() As Byte = BitConverter.GetBytes(v)
           If Endian = endianEnum.bigEndian Then Array.Reverse(br)
           Write(br, 0, br.Length)
       End Sub
       Public Sub WriteUnInt(ByVal v As UInteger)
           Dim br() As Byte = BitConverter.GetBytes(v)
           If Endian = endianEnum.bigEndian Then Array.Reverse(br)
           Write(br, 0, br.Length)
       End Sub
#End Region
       ''' <summary>
       ''' Returns the low three bytes of interval and drops the top byte. For &amp;H00010203 that
       ''' is 01 02 03 for bigEndian and 03 02 01 otherwise. Endian here is the parameter, not the
       ''' property.
       ''' </summary>
       Public Shared Function GetThreeByte(ByVal interval As Integer, ByVal Endian As endianEnum) As Byte()
           Dim br() As Byte = BitConverter.GetBytes(interval)
           If Endian = endianEnum.bigEndian Then Array.Reverse(br)
           Return If(Endian = endianEnum.bigEndian, New Byte() {br(1), br(2), br(3)}, New Byte() {br(0), br(1), br(2)})
       End Function

#Region "读取三个字节"
       ''' <summary>
       ''' Fills the low three bytes of a zeroed four-byte buffer, so the result runs from 0 to
       ''' 16777215 and is never negative. Big-endian 01 02 03 is reversed to 03 02 01, padded to 03
       ''' 02 01 00, and read as 66051.
       ''' </summary>
       Public Function ReadThree() As Integer
           Dim br() As Byte = New Byte(2) {}
           Read(br, 0, 3)
           If Endian = endianEnum.bigEndian Then Array.Reverse(br)
           Dim valuer As Integer = 0
           Dim temp() As Byte = New Byte(3) {}
           Buffer.BlockCopy(br, 0, temp, 0, 3)
           valuer = BitConverter.ToInt32(temp, 0)
           Return valuer
       End Function
#End Region

   End Class
