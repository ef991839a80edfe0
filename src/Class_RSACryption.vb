Imports Microsoft.VisualBasic
Imports System
Imports System.Text
Imports System.IO
Imports System.Security.Cryptography

''' <summary>
''' rsa加密算法
''' </summary>
''' <remarks></remarks>
Public Class Class_RSACryption

    ''' <summary>
    ''' 产生密钥以及公钥
    ''' </summary>
    ''' <param name="xmlKeys">私钥</param>
    ''' <param name="xmlPublicKey">公钥</param>
    ''' <remarks></remarks>
    Public Sub RSAKey(ByRef xmlKeys As String, ByRef xmlPublicKey As String)
        Try
            Dim rsa As New RSACryptoServiceProvider()
            xmlKeys = rsa.ToXmlString(True)
            xmlPublicKey = rsa.ToXmlString(False)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' 加密方法
    ''' </summary>
    ''' <param name="xmlPublicKey">公钥</param>
    ''' <param name="m_strEncryptString">明文</param>
    ''' <returns>密文</returns>
    ''' <remarks></remarks>
    Public Function RSAEncrypt(ByVal xmlPublicKey As String, ByVal m_strEncryptString As String) As String
        Try
            Dim byteEncrypt As Byte() = Encoding.UTF8.GetBytes(m_strEncryptString)
            Dim rsa As New RSACryptoServiceProvider()
            rsa.FromXmlString(xmlPublicKey)
            Dim x As Integer = byteEncrypt.Length \ 64
            Dim i As Integer = 64
            Dim sb As New System.Text.StringBuilder()
            Do While x >= 0
                If x = byteEncrypt.Length \ 64 Then
                    i = byteEncrypt.Length Mod 64
                End If
                If i = 0 Then
                    x -= 1
                    i = 64
                    Continue Do
                End If
                Dim temp As Byte() = New Byte(i - 1) {}
                Array.Copy(byteEncrypt, 64 * x, temp, 0, i)
                Dim temprs As Byte() = rsa.Encrypt(temp, False)
                sb.Append(Convert.ToBase64String(temprs))
                i = 64
                x -= 1
            Loop
            Return sb.ToString()
        Catch
        End Try
    End Function


    ''' <summary>
    ''' 加密方法
    ''' </summary>
    ''' <param name="xmlPublicKey">公钥</param>
    ''' <param name="EncryptString">字节流</param>
    ''' <returns>密文</returns>
    ''' <remarks></remarks>
    Public Function RSAEncrypt(ByVal xmlPublicKey As String, ByVal EncryptString As Byte()) As String
        Try
            Dim rsa As New RSACryptoServiceProvider()
            rsa.FromXmlString(xmlPublicKey)
            Dim temprs As Byte() = rsa.Encrypt(EncryptString, False)
            Return Convert.ToBase64String(temprs)
        Catch
        End Try
    End Function

    ''' <summary>
    ''' 解密方法
    ''' </summary>
    ''' <param name="xmlPrivateKey">私钥</param>
    ''' <param name="m_strDecryptString">密文</param>
    ''' <returns>明文</returns>
    ''' <remarks></remarks>
    Public Function RSADecrypt(ByVal xmlPrivateKey As String, ByVal m_strDecryptString As String) As String
        Try
            Dim rsa As New RSACryptoServiceProvider()
            rsa.FromXmlString(xmlPrivateKey)
            Dim msDecrypt As New MemoryStream()
            Dim s As String = m_strDecryptString
            Dim blk As Integer = ((rsa.KeySize \ 8 + 2) \ 3) * 4
            Dim x As Integer = s.Length \ blk
            Dim i As Integer = blk
            Do While x >= 0
                If x = s.Length \ blk Then
                    i = s.Length Mod blk
                End If
                If i = 0 Then
                    x -= 1
                    i = blk
                    Continue Do
                End If
                Dim temp As String = s.Substring(blk * x, i)
                Dim temds As Byte() = rsa.Decrypt(Convert.FromBase64String(temp), False)
                msDecrypt.Write(temds, 0, temds.Length)
                x -= 1
            Loop
            Return Encoding.UTF8.GetString(msDecrypt.ToArray())
        Catch
        End Try
    End Function
    ''' <summary>
    ''' 解密方法
    ''' </summary>
    ''' <param name="xmlPrivateKey">私钥</param>
    ''' <param name="DecryptString">字节流</param>
    ''' <returns>明文</returns>
    ''' <remarks></remarks>
    Public Function RSADecrypt(ByVal xmlPrivateKey As String, ByVal DecryptString As Byte()) As String
        Dim rsa As New RSACryptoServiceProvider()
        rsa.FromXmlString(xmlPrivateKey)
        Dim rs As Byte() = rsa.Decrypt(DecryptString, False)
        Return Encoding.UTF8.GetString(rs)
    End Function

    ''' <summary>
    ''' Hash运算
    ''' </summary>
    ''' <param name="m_strSource">待加密字串</param>
    ''' <param name="HashData">输出的字节数组</param>
    ''' <returns>是否成功</returns>
    ''' <remarks></remarks>
    Public Function GetHash(ByVal m_strSource As String, ByRef HashData As Byte()) As Boolean
        'Hash运算  
        Try
            Dim MD5 As HashAlgorithm = New MD5CryptoServiceProvider()
            Dim Buffer As Byte() = Encoding.GetEncoding("gb2312").GetBytes(m_strSource)
            HashData = MD5.ComputeHash(Buffer)
            Return True
        Catch
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Hash运算
    ''' </summary>
    ''' <param name="m_strSource">待加密字串</param>
    ''' <param name="strHashData">Hash运算后的字串</param>
    ''' <returns>是否成功</returns>
    ''' <remarks></remarks>
    Public Function GetHash(ByVal m_strSource As String, ByRef strHashData As String) As Boolean

        'Hash运算  
        Try

            Dim MD5 As HashAlgorithm = New MD5CryptoServiceProvider()
            Dim Buffer As Byte() = Encoding.GetEncoding("gb2312").GetBytes(m_strSource)
            Dim HashData As Byte() = MD5.ComputeHash(Buffer)
            strHashData = Convert.ToBase64String(HashData)
            Return True
        Catch
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Hash运算
    ''' </summary>
    ''' <param name="objFile">待加密文件</param>
    ''' <param name="HashData">输出的字节数组</param>
    ''' <returns>是否成功</returns>
    ''' <remarks></remarks>
    Public Function GetHash(ByVal objFile As FileStream, ByRef HashData As Byte()) As Boolean


        'Hash运算  
        Try

            Dim MD5 As HashAlgorithm = New MD5CryptoServiceProvider()
            HashData = MD5.ComputeHash(objFile)
            objFile.Close()
            Return True

        Catch
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Hash运算
    ''' </summary>
    ''' <param name="objFile">待加密文件</param>
    ''' <param name="strHashData">Hash运算后的字串</param>
    ''' <returns>是否成功</returns>
    ''' <remarks></remarks>
    Public Function GetHash(ByVal objFile As FileStream, ByRef strHashData As String) As Boolean


        'Hash运算  
        Try

            Dim MD5 As HashAlgorithm = New MD5CryptoServiceProvider()
            Dim HashData As Byte() = MD5.ComputeHash(objFile)
            objFile.Close()
            strHashData = Convert.ToBase64String(HashData)
            Return True

        Catch
            Return False
        End Try

    End Function

#Region "数字签名"

    ''' <summary>
    ''' 获取数字签名（1）
    ''' </summary>
    ''' <param name="p_strKeyPrivate">私钥</param>
    ''' <param name="HashbyteSignature">待签名Hash值</param>
    ''' <param name="EncryptedSignatureData">返回签名后的Hash值</param>
    ''' <returns>是否成功</returns>
    ''' <remarks></remarks>
    Public Function SignatureFormatter(ByVal p_strKeyPrivate As String, ByVal HashbyteSignature As Byte(), ByRef EncryptedSignatureData As Byte()) As Boolean
        Try

            Dim RSA As New RSACryptoServiceProvider()

            RSA.FromXmlString(p_strKeyPrivate)
            ' Create an RSAPKCS1SignatureFormatter object and pass it the
            ' RSACryptoServiceProvider to transfer the private key.
            Dim RSAFormatter As New RSAPKCS1SignatureFormatter(RSA)
            ' Set the hash algorithm to MD5.
            RSAFormatter.SetHashAlgorithm("MD5")
            ' Create a signature for HashValue and return it.
            EncryptedSignatureData = RSAFormatter.CreateSignature(HashbyteSignature)

            Return True

        Catch
            Return False
        End Try

    End Function

    ''' <summary>
    ''' 获取数字签名（2）
    ''' </summary>
    ''' <param name="p_strKeyPrivate">私钥</param>
    ''' <param name="HashbyteSignature">待签名Hash值</param>
    ''' <param name="m_strEncryptedSignatureData">返回签名后的Hash值</param>
    ''' <returns>是否成功</returns>
    ''' <remarks></remarks>
    Public Function SignatureFormatter(ByVal p_strKeyPrivate As String, ByVal HashbyteSignature As Byte(), ByRef m_strEncryptedSignatureData As String) As Boolean
        Try

            Dim RSA As New RSACryptoServiceProvider()

            RSA.FromXmlString(p_strKeyPrivate)
            ' Create an RSAPKCS1SignatureFormatter object and pass it the
            ' RSACryptoServiceProvider to transfer the private key.
            Dim RSAFormatter As New RSAPKCS1SignatureFormatter(RSA)
            ' Set the hash algorithm to MD5.
            RSAFormatter.SetHashAlgorithm("MD5")
            ' Create a signature for HashValue and return it.
            Dim EncryptedSignatureData As Byte() = RSAFormatter.CreateSignature(HashbyteSignature)
            m_strEncryptedSignatureData = Convert.ToBase64String(EncryptedSignatureData)
            Return True

        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' 获取数字签名（3）
    ''' </summary>
    ''' <param name="p_strKeyPrivate">私钥</param>
    ''' <param name="m_strHashbyteSignature">待签名Hash值</param>
    ''' <param name="EncryptedSignatureData">返回签名后的Hash值</param>
    ''' <returns>是否成功</returns>
    ''' <remarks></remarks>
    Public Function SignatureFormatter(ByVal p_strKeyPrivate As String, ByVal m_strHashbyteSignature As String, ByRef EncryptedSignatureData As Byte()) As Boolean
        Try

            Dim RSA As New RSACryptoServiceProvider()

            RSA.FromXmlString(p_strKeyPrivate)

            ' Create an RSAPKCS1SignatureFormatter object and pass it the
            ' RSACryptoServiceProvider to transfer the private key.
            Dim RSAFormatter As New RSAPKCS1SignatureFormatter(RSA)
            ' Set the hash algorithm to MD5.
            RSAFormatter.SetHashAlgorithm("MD5")
            ' Create a signature for HashValue and return it.
            Dim HashbyteSignature As Byte() = Convert.FromBase64String(m_strHashbyteSignature)
            EncryptedSignatureData = RSAFormatter.CreateSignature(HashbyteSignature)

            Return True

        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' 获取数字签名（4）
    ''' </summary>
    ''' <param name="p_strKeyPrivate">私钥</param>
    ''' <param name="m_strHashbyteSignature">待签名Hash值</param>
    ''' <param name="m_strEncryptedSignatureData">返回签名后的Hash值</param>
    ''' <returns>是否成功</returns>
    ''' <remarks></remarks>
    Public Function SignatureFormatter(ByVal p_strKeyPrivate As String, ByVal m_strHashbyteSignature As String, ByRef m_strEncryptedSignatureData As String) As Boolean
        Try

            Dim RSA As New RSACryptoServiceProvider()

            RSA.FromXmlString(p_strKeyPrivate)

            ' Create an RSAPKCS1SignatureFormatter object and pass it the
            ' RSACryptoServiceProvider to transfer the private key.
            Dim RSAFormatter As New RSAPKCS1SignatureFormatter(RSA)
            ' Set the hash algorithm to MD5.
            RSAFormatter.SetHashAlgorithm("MD5")
            ' Create a signature for HashValue and return it.
            Dim HashbyteSignature As Byte() = Convert.FromBase64String(m_strHashbyteSignature)
            Dim EncryptedSignatureData As Byte() = RSAFormatter.CreateSignature(HashbyteSignature)

            m_strEncryptedSignatureData = Convert.ToBase64String(EncryptedSignatureData)

            Return True

        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' 数字签名解密(1)
    ''' </summary>
    ''' <param name="p_strKeyPublic">公钥</param>
    ''' <param name="HashbyteDeformatter">解密Hash值</param>
    ''' <param name="DeformatterData">签名Hash值</param>
    ''' <returns>是否成功</returns>
    ''' <remarks></remarks>
    Public Function SignatureDeformatter(ByVal p_strKeyPublic As String, ByVal HashbyteDeformatter As Byte(), ByVal DeformatterData As Byte()) As Boolean
        Try
            Dim RSA As New RSACryptoServiceProvider()
            RSA.FromXmlString(p_strKeyPublic)

            Dim RSADeformatter As New RSAPKCS1SignatureDeformatter(RSA)
            RSADeformatter.SetHashAlgorithm("MD5")
            If RSADeformatter.VerifySignature(HashbyteDeformatter, DeformatterData) Then
                Return True
            Else
                Return False
            End If

        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' 数字签名解密(2)
    ''' </summary>
    ''' <param name="p_strKeyPublic">公钥</param>
    ''' <param name="p_strHashbyteDeformatter">解密Hash值</param>
    ''' <param name="DeformatterData">签名Hash值</param>
    ''' <returns>是否成功</returns>
    ''' <remarks></remarks>
    Public Function SignatureDeformatter(ByVal p_strKeyPublic As String, ByVal p_strHashbyteDeformatter As String, ByVal DeformatterData As Byte()) As Boolean
        Try
            Dim RSA As New RSACryptoServiceProvider()
            RSA.FromXmlString(p_strKeyPublic)

            Dim RSADeformatter As New RSAPKCS1SignatureDeformatter(RSA)
            RSADeformatter.SetHashAlgorithm("MD5")

            Dim HashbyteDeformatter As Byte() = Convert.FromBase64String(p_strHashbyteDeformatter)

            If RSADeformatter.VerifySignature(HashbyteDeformatter, DeformatterData) Then
                Return True
            Else
                Return False
            End If

        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' 数字签名解密(3)
    ''' </summary>
    ''' <param name="p_strKeyPublic">公钥</param>
    ''' <param name="HashbyteDeformatter">解密Hash值</param>
    ''' <param name="p_strDeformatterData">签名Hash值</param>
    ''' <returns>是否成功</returns>
    ''' <remarks></remarks>
    Public Function SignatureDeformatter(ByVal p_strKeyPublic As String, ByVal HashbyteDeformatter As Byte(), ByVal p_strDeformatterData As String) As Boolean
        Try
            Dim RSA As New RSACryptoServiceProvider()
            RSA.FromXmlString(p_strKeyPublic)

            Dim RSADeformatter As New RSAPKCS1SignatureDeformatter(RSA)
            RSADeformatter.SetHashAlgorithm("MD5")

            Dim DeformatterData As Byte() = Convert.FromBase64String(p_strDeformatterData)
            If RSADeformatter.VerifySignature(HashbyteDeformatter, DeformatterData) Then
                Return True
            Else
                Return False
            End If

        Catch
            Return False
        End Try

    End Function

    ''' <summary>
    ''' 数字签名解密(4)
    ''' </summary>
    ''' <param name="p_strKeyPublic">公钥</param>
    ''' <param name="p_strHashbyteDeformatter">解密Hash值</param>
    ''' <param name="p_strDeformatterData">签名Hash值</param>
    ''' <returns>是否成功</returns>
    ''' <remarks></remarks>
    Public Function SignatureDeformatter(ByVal p_strKeyPublic As String, ByVal p_strHashbyteDeformatter As String, ByVal p_strDeformatterData As String) As Boolean
        Try
            Dim RSA As New RSACryptoServiceProvider()
            RSA.FromXmlString(p_strKeyPublic)

            Dim RSADeformatter As New RSAPKCS1SignatureDeformatter(RSA)
            RSADeformatter.SetHashAlgorithm("MD5")

            Dim HashbyteDeformatter As Byte() = Convert.FromBase64String(p_strHashbyteDeformatter)
            Dim DeformatterData As Byte() = Convert.FromBase64String(p_strDeformatterData)
            If RSADeformatter.VerifySignature(HashbyteDeformatter, DeformatterData) Then
                Return True
            Else
                Return False
            End If

        Catch
            Return False
        End Try

    End Function

#End Region

End Class
