Imports System.Text
Imports System.Security.Cryptography
Imports System.IO

Public Class TripleDES

    Dim key() As Byte = {1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 11, 12, 13, 14, 15, 16, 17, 18, 19, 20, 21, 22, 23, 24}

    Dim iv() As Byte = {1, 2, 3, 4, 5, 6, 7, 8}

    Public Function Encrypt(ByVal plainText As String) As Byte()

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
        Return Encoding.Default.GetString(plainTextBytes)
    End Function



End Class
