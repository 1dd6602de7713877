Imports System.Text
Imports System.Security.Cryptography
Imports System.IO

Public Class TripleDES

    Dim key() As Byte = {1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 11, 12, 13, 14, 15, 16, 17, 18, 19, 20, 21, 22, 23, 24}
    Dim kea() As Byte = {24, 23, 22, 21, 20, 19, 18, 17, 16, 15, 14, 13, 12, 11, 10, 9, 8, 7, 6, 5, 4, 3, 2, 1}

    Dim iv() As Byte = {1, 2, 3, 4, 5, 6, 7, 8}
    Dim ia() As Byte = {8, 7, 6, 5, 4, 3, 2, 1}

    Public Function Encrypt(ByVal plainText As String) As Byte()

        Dim NewEncoding As New UTF8Encoding
        Dim plainTextBytes() As Byte = System.Text.Encoding.Default.GetBytes(plainText)

        Dim tdes As New TripleDESCryptoServiceProvider()
        Dim ct As ICryptoTransform = tdes.CreateEncryptor(key, iv)

        Dim ms As New MemoryStream()
        Dim cs As New CryptoStream(ms, ct, CryptoStreamMode.Write)
        cs.Write(plainTextBytes, 0, plainTextBytes.Length)
        cs.FlushFinalBlock()

        ms.Position = 0
        Dim encryptedBytes(ms.Length - 1) As Byte
        ms.Read(encryptedBytes, 0, ms.Length)

        cs.Close()
        ms.Close()
        Return encryptedBytes
    End Function

    Public Function Decrypt(ByVal inputInbytes() As Byte) As String

        Dim NewEncoding As New UTF8Encoding
        Dim tdes As New TripleDESCryptoServiceProvider()
        Dim ct As ICryptoTransform = tdes.CreateDecryptor(key, iv)

        Dim ms As New MemoryStream()
        Dim cs As New CryptoStream(ms, ct, CryptoStreamMode.Write)
        cs.Write(inputInbytes, 0, inputInbytes.Length)
        cs.FlushFinalBlock()

        ms.Position = 0
        Dim plainTextBytes(ms.Length - 1) As Byte
        ms.Read(plainTextBytes, 0, ms.Length)

        cs.Close()
        ms.Close()
        Dim NewEncoding2 As New UTF8Encoding
        Return Encoding.Default.GetString(plainTextBytes)
    End Function



End Class
