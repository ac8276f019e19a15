Imports System.IO
Imports System.Security.Cryptography
Imports System.Text

Module modDeedRunner

    ''' <summary>
    ''' DES with the first 8 characters of strEncrKey and a fixed IV, as Base64; the same as the
    ''' ZalraDor and JaldeLix copies, so they read what this writes. Returns the error text on
    ''' failure (e.g. a key shorter than 8 characters).
    ''' </summary>
    Friend Function Encrypt(ByVal strText As String, ByVal strEncrKey As String) As String
        Dim byKey() As Byte = {}
        Dim IV() As Byte = {&H12, &H34, &H56, &H78, &H90, &HAB, &HCD, &HEF}

        Try
            byKey = System.Text.Encoding.UTF8.GetBytes(Left(strEncrKey, 8))

            Dim inputByteArray() As Byte = Encoding.UTF8.GetBytes(strText)
            Dim des As New DESCryptoServiceProvider()
            Dim ms As New MemoryStream()
            Dim cs As New CryptoStream(ms, des.CreateEncryptor(byKey, IV), CryptoStreamMode.Write)
            cs.Write(inputByteArray, 0, inputByteArray.Length)
            cs.FlushFinalBlock()
            Return Convert.ToBase64String(ms.ToArray())

        Catch ex As Exception
            Return ex.Message

        End Try
    End Function

End Module
