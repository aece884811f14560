Imports System.IO
Imports System.Security.Cryptography
Imports System.Text
''' <summary>
''' Nested helpers turn strings into uppercase hex: Mydes encrypts and decrypts with DES, and MyMD5
''' hashes. Encrypt and Decrypt must get the same sKey, whose ASCII bytes serve as both key and IV.
''' Plaintext bytes use Encoding.Default both ways.
''' </summary>
Public Class jm
    Public Class Mydes
        Public Shared Function Encrypt(ByVal pToEncrypt As String, ByVal sKey As String) As String

            Dim des As New DESCryptoServiceProvider() '把字符串放入byte数组

            Dim inputByteArray() As Byte

            inputByteArray = Encoding.Default.GetBytes(pToEncrypt)

            '建立加密对象的密钥和偏移量，使得加密的密码能够解密(注意:此变量可自行改写)

            des.Key = ASCIIEncoding.ASCII.GetBytes(sKey)

            ' DES needs 8-byte keys and IVs, so sKey must give exactly 8 ASCII bytes or these
            ' setters throw.
            des.IV = ASCIIEncoding.ASCII.GetBytes(sKey)

            Dim ms As New MemoryStream()

            Dim cs As New Security.Cryptography.CryptoStream(ms, des.CreateEncryptor(), CryptoStreamMode.Write)

            cs.Write(inputByteArray, 0, inputByteArray.Length)

            cs.FlushFinalBlock()

            Dim ret As New StringBuilder()

            Dim b As Byte

            For Each b In ms.ToArray()

                ' Each byte becomes two uppercase digits, so 10 gives "0A" and the output is twice
                ' the ciphertext length.
                ret.AppendFormat("{0:X2}", b)

            Next

            Return ret.ToString()

        End Function
        Public Shared Function Decrypt(ByVal pToDecrypt As String, ByVal sKey As String) As String

            Dim des As New DESCryptoServiceProvider

            ' For "0A1B", 4 / 2 - 1 = 1, so the array holds indices 0 to 1.
            Dim len As Integer = pToDecrypt.Length / 2 - 1

            Dim inputByteArray(len) As Byte

            Dim x, i As Integer

            For x = 0 To len

                i = Convert.ToInt32(pToDecrypt.Substring(x * 2, 2), 16)

                inputByteArray(x) = CType(i, Byte)

            Next

            des.Key = ASCIIEncoding.ASCII.GetBytes(sKey)

            des.IV = ASCIIEncoding.ASCII.GetBytes(sKey)

            Dim ms As New System.IO.MemoryStream()


            Dim cs As New Security.Cryptography.CryptoStream(ms, des.CreateDecryptor(), CryptoStreamMode.Write)


            cs.Write(inputByteArray, 0, inputByteArray.Length)


            ' Removes padding; a wrong key or damaged input fails here.
            cs.FlushFinalBlock()

            Return Encoding.Default.GetString(ms.ToArray())

        End Function

    End Class
    Public Class MyMD5
        Shared Function MD5(ByVal S As String) As String
            Dim m As New MD5CryptoServiceProvider()
            Dim b As Byte() = New UTF8Encoding().GetBytes(S)
            Dim v As Byte() = m.ComputeHash(b)
            ' BitConverter writes "AB-CD-…"; removing dashes leaves 32 hex characters.
            Dim s2 As String = BitConverter.ToString(v).Replace("-", "")
            Return s2
        End Function

    End Class

End Class
