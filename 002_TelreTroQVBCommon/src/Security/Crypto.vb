Imports System.IO
Imports System.Security.Cryptography
Imports System.Text

Namespace Security

  ''' <summary>
  ''' Hashes (SHA-256, hex) and text encryption (AES-256, key derived from the key string, random IV
  ''' stored before the cipher text, all Base64) used by the data file, the keys and the dialogs.
  ''' </summary>
  Friend NotInheritable Class Crypto

    Private Sub New()
    End Sub

    Private Shared ReadOnly Salt As Byte() = Encoding.UTF8.GetBytes("TelreTro.QVB.Crypto")

    Friend Shared Function HashText(ByVal value As String) As String
      Using sha As SHA256 = SHA256.Create()
        Dim hash As Byte() = sha.ComputeHash(Encoding.UTF8.GetBytes(If(value, "")))
        Return BitConverter.ToString(hash).Replace("-", "")
      End Using
    End Function

    Friend Shared Function EncryptText(ByVal text As String, ByVal key As String) As String
      If String.IsNullOrEmpty(text) Then Return ""
      Using aes As Aes = CreateAes(key)
        aes.GenerateIV()
        Using ms As New MemoryStream()
          ms.Write(aes.IV, 0, aes.IV.Length)
          Using cs As New CryptoStream(ms, aes.CreateEncryptor(), CryptoStreamMode.Write)
            Dim data As Byte() = Encoding.UTF8.GetBytes(text)
            cs.Write(data, 0, data.Length)
          End Using
          Return Convert.ToBase64String(ms.ToArray())
        End Using
      End Using
    End Function

    ''' <summary>Wrong key or altered text throws CryptographicException or FormatException.</summary>
    Friend Shared Function DecryptText(ByVal text As String, ByVal key As String) As String
      If String.IsNullOrEmpty(text) Then Return ""
      Dim data As Byte() = Convert.FromBase64String(text)
      Using aes As Aes = CreateAes(key)
        Dim iv(aes.BlockSize \ 8 - 1) As Byte
        Array.Copy(data, iv, iv.Length)
        aes.IV = iv
        Using ms As New MemoryStream(data, iv.Length, data.Length - iv.Length)
          Using cs As New CryptoStream(ms, aes.CreateDecryptor(), CryptoStreamMode.Read)
            Using reader As New StreamReader(cs, Encoding.UTF8)
              Return reader.ReadToEnd()
            End Using
          End Using
        End Using
      End Using
    End Function

    ''' <summary>A token proving the caller knows the id of the dialog it opens.</summary>
    Friend Shared Function CreateCodeHash(ByVal id As String) As String
      Return HashText(id & My.User.Name)
    End Function

    Friend Shared Function CheckCodeHash(ByVal codeHash As String, ByVal id As String) As Boolean
      Return codeHash = CreateCodeHash(id)
    End Function

    Private Shared Function CreateAes(ByVal key As String) As Aes
      Dim aes As Aes = Aes.Create()
      Using derive As New Rfc2898DeriveBytes(If(key, ""), Salt, 1000)
        aes.Key = derive.GetBytes(32)
      End Using
      Return aes
    End Function

  End Class

End Namespace
