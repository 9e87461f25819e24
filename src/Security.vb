Imports System.IO
Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' Symmetric encryption of short texts (stored credentials). AES-256 with a key and IV derived
''' from the key string; UTF-8 text in, Base64 text out.
''' </summary>
Public Module Security

    ''' <summary>
    ''' Fixed salt: the same key string must always give the same AES key, or stored texts could no
    ''' longer be read.
    ''' </summary>
    Private ReadOnly _salt As Byte() = Encoding.ASCII.GetBytes("DraraLia.Alerter.Salt")

    Private Function CreateAes(key As String) As Aes
        Dim aes As Aes = Aes.Create()
        Using derive As New Rfc2898DeriveBytes(key, _salt, 1000)
            aes.Key = derive.GetBytes(32)
            aes.IV = derive.GetBytes(16)
        End Using
        Return aes
    End Function

    ''' <summary>
    ''' Encrypts text with key and returns Base64 text.
    ''' </summary>
    Public Function EncryptText(text As String, key As String) As String
        Using aes As Aes = CreateAes(key), output As New MemoryStream()
            Using crypto As New CryptoStream(output, aes.CreateEncryptor(), CryptoStreamMode.Write)
                Dim plain As Byte() = Encoding.UTF8.GetBytes(If(text, ""))
                crypto.Write(plain, 0, plain.Length)
            End Using
            Return Convert.ToBase64String(output.ToArray())
        End Using
    End Function

    ''' <summary>
    ''' Reverses EncryptText. An empty text gives ""; a text not made by EncryptText with this key
    ''' throws (FormatException or CryptographicException), and the callers catch it.
    ''' </summary>
    Public Function DecryptText(text As String, key As String) As String
        If String.IsNullOrEmpty(text) Then Return ""
        Dim cipher As Byte() = Convert.FromBase64String(text)
        Using aes As Aes = CreateAes(key), input As New MemoryStream(cipher),
              crypto As New CryptoStream(input, aes.CreateDecryptor(), CryptoStreamMode.Read),
              reader As New StreamReader(crypto, Encoding.UTF8)
            Return reader.ReadToEnd()
        End Using
    End Function

End Module
