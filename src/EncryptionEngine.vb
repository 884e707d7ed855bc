''' <summary>
''' Encrypts text with AES, taking a 32-byte key and then a 16-byte IV from one PBKDF2 stream over
''' the passphrase and a fixed salt. The ciphertext is returned as Base64.
''' </summary>
Public Class EncryptionEngine
    Public Function Encrypt(text As String, key As String) As String
        Dim aes = Security.Cryptography.Aes.Create()
        Dim kdf = New Security.Cryptography.Rfc2898DeriveBytes(key, System.Text.Encoding.UTF8.GetBytes("DravotoSalt"))
        aes.Key = kdf.GetBytes(32)
        aes.IV = kdf.GetBytes(16)

        Dim encryptor = aes.CreateEncryptor()
        Dim data = System.Text.Encoding.UTF8.GetBytes(text)
        Dim result = encryptor.TransformFinalBlock(data, 0, data.Length)

        Return Convert.ToBase64String(result)
    End Function


End Class
