Imports System.Security.Cryptography
Imports System.IO
Imports System.Text

''' <summary>
''' Wraps RSA key generation, encryption, decryption and MD5-based signing, plus DES string
''' encryption and hex helpers. Key material moves between methods as the XML strings produced by
''' RSACryptoServiceProvider.ToXmlString.
''' </summary>
Public Class MyRSA
    Dim mykey As String = "qfedocym"
    Public Sub RSAKey(ByRef PrivateKeyPath As String, ByRef PublicKeyPath As String)

        Try
            ' Each call creates a fresh key pair. The parameterless constructor uses the
            ' provider's default size of 1024 bits. Despite their names, both ByRef arguments
            ' receive XML key text rather than file paths: ToXmlString(True) includes the private
            ' parameters, and ToXmlString(False) holds only the modulus and exponent.
            Dim rsa As New RSACryptoServiceProvider()
            '私鑰匙
            PrivateKeyPath = rsa.ToXmlString(True)

            '公鑰匙
            PublicKeyPath = rsa.ToXmlString(False)
        Catch ex As Exception
            Throw ex
        End Try

    End Sub
    '產生數位簽章    
    Public Function GetHash(ByVal m_strSource As String) As String
        '從一個字串產生Hash Code
        Dim Algorithm As System.Security.Cryptography.HashAlgorithm = System.Security.Cryptography.HashAlgorithm.Create("MD5")
        ' MD5 always yields 16 bytes, so the Base64 result is always 24 characters.
        ' SignatureFormatter expects exactly this form, because it Base64-decodes its input back
        ' into the 16-byte hash.
        Dim HashSignature() As Byte
        Dim bytSource() As Byte
        '解析原字串為位元陣列，以準備進行雜湊值計算
        '涵蓋所有文字
        bytSource = System.Text.Encoding.UTF8.GetBytes(m_strSource)
        '計算位元陣列的雜湊值，HashSignature 成為雜湊值位元陣列
        HashSignature = Algorithm.ComputeHash(bytSource)
        '傳回以 Base64 字串表示的雜湊值
        Return Convert.ToBase64String(HashSignature)
    End Function

    '##################################
    '公鑰加密
    Public Function RSAEncrypt(ByVal xmlPublicKey As String, _
    ByVal m_strEncryptString As String) _
    As String
        Dim objRsa As RSACryptoServiceProvider
        Dim aryRaw() As Byte
        Dim aryEncrypted() As Byte
        Try
            '將 RSA 演算法初始化為其 XML 字串描述
            objRsa = New RSACryptoServiceProvider

            ' Only the public parameters are needed here, so either XML string from RSAKey works.
            objRsa.FromXmlString(xmlPublicKey)
            '使用 Unicode 位元組解碼來轉換要加密的陣列，然後
            '為這些陣列加密
            aryRaw = New System.Text.UnicodeEncoding().GetBytes(m_strEncryptString)
            ' Passing False selects PKCS#1 v1.5 padding, which limits plaintext to the key size in
            ' bytes minus 11. With a 1024-bit key that is 117 bytes, so at most 58 characters once
            ' UnicodeEncoding turns each char into 2 bytes.
            aryEncrypted = objRsa.Encrypt(aryRaw, False)
            '在將資料寫入 XML 檔案中的元素前，
            '將加密資料從一個位元組陣列轉換為 Base64 字串
            Return System.Convert.ToBase64String(aryEncrypted)
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    '##################################
    '私鑰解密
    Public Function RSADecrypt(ByVal xmlPrivateKey As String, _
    ByVal m_strDecryptString As String) As String

        Dim objRsa As RSACryptoServiceProvider
        Dim bytRaw() As Byte
        Dim bytDecrypted() As Byte

        Try
            ' The XML must contain the private parameters (ToXmlString(True)). Decrypt also needs
            ' False, the same padding mode RSAEncrypt used, or it throws.
            Dim t As String
            '將 RSA 演算法初始化為其 XML 字串描述
            objRsa = New RSACryptoServiceProvider()
            '將私密金鑰提供給 RSA 演算法
            objRsa.FromXmlString(xmlPrivateKey)
            '在讀取原許或任何原始資料前，
            '將元素讀取為具有 Base64 編碼的字串，然後
            '再將其轉換為位元組陣列
            bytRaw = System.Convert.FromBase64String(m_strDecryptString)
            '解密並剖析 Unicode 位元組解碼後的陣列
            bytDecrypted = objRsa.Decrypt(bytRaw, False)

            ' Decodes with UnicodeEncoding to mirror the UTF-16 bytes RSAEncrypt produced.
            t = New System.Text.UnicodeEncoding().GetString(bytDecrypted)

            Return t
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Signs an already-computed hash, not raw data. The input is the Base64 MD5 value from
    ''' GetHash. The signature comes back as uppercase hex: a 1024-bit key gives 128 bytes, which is
    ''' 256 hex characters.
    ''' </summary>
    Function SignatureFormatter(ByVal p_strKeyPrivate As String, _
    ByVal m_strHashbyteSignature As String) _
    As String
        'p_strKeyPrivate：私密金鑰
        'm_strHashbyteSignature：Hash 後資料
        Dim HashbyteSignature() As Byte
        Dim bytSignature() As Byte
        HashbyteSignature = Convert.FromBase64String(m_strHashbyteSignature)
        '輸入私密金鑰
        Dim objRsa As New RSACryptoServiceProvider()
        objRsa.FromXmlString(p_strKeyPrivate)

        ' SetHashAlgorithm("MD5") must come before CreateSignature. The hash passed in must then
        ' be the 16-byte MD5 length.
        Dim objFormatter As New RSAPKCS1SignatureFormatter(objRsa)

        '設定簽章的雜湊演算法為 MD5
        objFormatter.SetHashAlgorithm("MD5")

        ' 建立數位簽章
        bytSignature = objFormatter.CreateSignature(HashbyteSignature)
        ' Hex rather than Base64 is returned, so SignatureDeformatter reads the signature back
        ' through MyHEX_TO_BYTE.
        Return MyBytes_To_Hex(bytSignature)
    End Function
    ''' <summary>
    ''' Reads two hex characters per byte, so "0AFF" gives {10, 255}. An odd-length string makes the
    ''' final Substring throw.
    ''' </summary>
    Public Function MyHEX_TO_BYTE(S As String) As Byte()
        Dim i As Integer
        Dim SendBuffer As New List(Of Byte)
        For i = 0 To S.Length - 1 Step 2
            SendBuffer.Add(Convert.ToByte(S.Substring(i, 2), 16))
        Next
        Return SendBuffer.ToArray
    End Function
    ''' <summary>
    ''' Uses the same pairing as MyHEX_TO_BYTE, then decodes the bytes as UTF-8 text.
    ''' </summary>
    Public Function MyHEX_TO_String(S As String) As String
        Dim i As Integer
        Dim Rst As String = ""
        Dim SendBuffer As New List(Of Byte)
        For i = 0 To S.Length - 1 Step 2
            SendBuffer.Add(Convert.ToByte(S.Substring(i, 2), 16))
        Next
        Rst = System.Text.Encoding.UTF8.GetString(SendBuffer.ToArray)
        Return Rst
    End Function
    ''' <summary>
    ''' Emits exactly two uppercase digits per byte, so {10, 255} gives "0AFF" and an empty array
    ''' gives "".
    ''' </summary>
    Function MyBytes_To_Hex(b As Byte()) As String
        ' convert a array of bytes in a string of hex digits.
        Dim i As Integer
        Dim Rst As String = ""
        For i = 0 To b.Length - 1
            Rst += String.Format("{0:X2}", b(i))
        Next
        Return Rst
    End Function
    ''' <summary>
    ''' Takes the public-key XML, the Base64 MD5 hash from GetHash, and the hex signature from
    ''' SignatureFormatter.
    ''' </summary>
    Public Function SignatureDeformatter(p_strKeyPublic As String, p_strHashbyteDeformatter As String, p_strDeformatterData As String) As Boolean

        'p_strKeyPublic：公開金鑰
        'p_strHashbyteDeformatter：Hash後的簽章資料
        'p_strDeformatterData：簽章內容
        Dim HashbyteDeformatter() As Byte
        Dim bytDeformatter() As Byte
        Try
            HashbyteDeformatter = Convert.FromBase64String(p_strHashbyteDeformatter)
            '輸入公開金鑰
            Dim objRsa As New RSACryptoServiceProvider
            '從字串形式載入公開金鑰.
            objRsa.FromXmlString(p_strKeyPublic)
            Dim objDeformatter As New RSAPKCS1SignatureDeformatter(objRsa)
            '指定解密過程中取回的雜湊演算法為 MD5
            objDeformatter.SetHashAlgorithm("MD5")

            '將簽章內容還原成Byte()陣列
            bytDeformatter = Convert.FromBase64String(p_strDeformatterData)
            ' This hex parse supplies the signature bytes that VerifySignature actually checks.
            bytDeformatter = MyHEX_TO_BYTE(p_strDeformatterData)
            If objDeformatter.VerifySignature(HashbyteDeformatter, bytDeformatter) Then
                '驗證簽章 
                Return True
            Else
                Return False
            End If
        Catch
            ' Any failure, such as bad XML, bad Base64 or bad hex, is reported as False rather
            ' than thrown.
            Return False
        End Try
    End Function
    '###################################
    Public Sub CreatePublicKeyXML(path As String, publickey As String)
        Try
            ' FileMode.Create overwrites any existing file.
            Dim fs As FileStream = New FileStream(path, FileMode.Create)
            Dim wr As StreamWriter = New StreamWriter(fs)
            wr.WriteLine(publickey)
            ' Closing the writer first flushes its buffered text into the stream.
            wr.Close()
            fs.Close()
        Catch

            Throw
        End Try
    End Sub
    Public Sub CreatePrivateKeyXML(path As String, privatekey As String)
        Try
            ' Same as CreatePublicKeyXML: the file is overwritten and the key is followed by a
            ' line break.
            Dim fs As FileStream = New FileStream(path, FileMode.Create)
            Dim wr As StreamWriter = New StreamWriter(fs)
            wr.WriteLine(privatekey)
            wr.Close()
            fs.Close()
        Catch

            Throw
        End Try
    End Sub
    Public Function ReadPublicKey(path As String) As String
        Dim sr As StreamReader = New StreamReader(path)
        ' ReadToEnd returns the whole file, including the line break that CreatePublicKeyXML wrote
        ' after the key.
        Dim key As String = sr.ReadToEnd()
        sr.Close()
        Return key
    End Function

    Public Function ReadPrivateKey(path As String) As String
        Dim sr As StreamReader = New StreamReader(path)
        ' ReadToEnd returns the whole file, including the trailing line break that
        ' CreatePrivateKeyXML wrote.
        Dim key As String = sr.ReadToEnd()
        sr.Close()
        Return key
    End Function

    Public Function Encrypt(pToEncrypt As String, sKey As String) As String
        ' The output is hex, two uppercase characters per ciphertext byte. CBC mode with PKCS7
        ' padding rounds the data up to the next 8-byte block, so 5 input bytes give 8 bytes,
        ' which is 16 characters.
        Dim des As DESCryptoServiceProvider = New DESCryptoServiceProvider
        Dim inputByteArray() As Byte = Encoding.Default.GetBytes(pToEncrypt)

        ' DES needs an 8-byte key, so sKey must be exactly 8 ASCII characters, otherwise the
        ' assignment throws. The same bytes serve as the IV.
        des.Key = ASCIIEncoding.ASCII.GetBytes(sKey)
        des.IV = ASCIIEncoding.ASCII.GetBytes(sKey)
        Dim ms As MemoryStream = New MemoryStream
        Dim cs As CryptoStream = New CryptoStream(ms, des.CreateEncryptor, CryptoStreamMode.Write)

        cs.Write(inputByteArray, 0, inputByteArray.Length)
        ' FlushFinalBlock writes the padded last block. Without it, the trailing block would be
        ' missing from ms.
        cs.FlushFinalBlock()

        Dim ret As StringBuilder = New StringBuilder
        Dim b As Byte
        For Each b In ms.ToArray
            ret.AppendFormat("{0:X2}", b)
        Next

        Return ret.ToString
    End Function

    Public Function Decrypt(pToDecrypt As String, sKey As String) As String
        Dim des As DESCryptoServiceProvider = New DESCryptoServiceProvider
        Dim len As Integer
        ' Turns the hex length into the last array index: 16 characters give 16/2 - 1 = 7, so the
        ' array has 8 bytes. The hex parsing sits outside the Try, so malformed hex throws rather
        ' than returning "".
        len = CInt(pToDecrypt.Length / 2 - 1)
        Dim inputByteArray(len) As Byte
        Dim x, i As Integer

        For x = 0 To len
            i = Convert.ToInt32(pToDecrypt.Substring(x * 2, 2), 16)
            inputByteArray(x) = CType(i, Byte)
        Next

        des.Key = ASCIIEncoding.ASCII.GetBytes(sKey)
        des.IV = ASCIIEncoding.ASCII.GetBytes(sKey)

        Try
            Dim ms As MemoryStream = New MemoryStream()
            Dim cs As CryptoStream = New CryptoStream(ms, des.CreateDecryptor, CryptoStreamMode.Write)
            cs.Write(inputByteArray, 0, inputByteArray.Length)
            cs.FlushFinalBlock()

            ' The plaintext bytes are decoded as UTF-8, whereas Encrypt produced them with
            ' Encoding.Default.
            Return Encoding.UTF8.GetString(ms.ToArray)
        Catch er As Exception
            ' A wrong key, corrupt padding or other failure in decryption yields an empty string
            ' instead of an exception.
            Return ""
        End Try

    End Function
End Class
