Imports System.IO
Imports System.Security.Cryptography

''' <summary>
''' Provides symmetric encryption (AES) and decryption using ECB mode.
''' 
''' Features:
'''  - AES-128 (16 byte key)
'''  - ECB mode 
'''  - Built-in error handling to prevent crashes from invalid input or decryption failure
''' </summary>

Public Module Encryption

    ' 16 characters = 128-bit AES key
    Private key() As Byte = System.Text.Encoding.UTF8.GetBytes("REPLACE_16B_KEY!")

    ' Encrypt
    Public Function Encrypt(ByVal text As String) As String
        Try

            ' Create a new AES 
            Using aesAlg As Aes = Aes.Create()
                aesAlg.Key = key 'Assign encryption key
                aesAlg.Mode = CipherMode.ECB

                Dim encryptor As ICryptoTransform = aesAlg.CreateEncryptor() 'Create Encryptor

                Dim plainBytes() As Byte = System.Text.Encoding.UTF8.GetBytes(text) 'Convert text to bytes

                'Transform text to Encryptor
                Return Convert.ToBase64String(encryptor.TransformFinalBlock(plainBytes, 0, plainBytes.Length))

            End Using

        Catch ex As Exception
            MessageBox.Show("Encryption failed: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return String.Empty
        End Try
    End Function

    ' Decrypt
    Public Function Decrypt(ByVal text As String) As String
        Try
            Using aesAlg As Aes = Aes.Create()
                aesAlg.Key = key
                aesAlg.Mode = CipherMode.ECB

                Dim decryptor As ICryptoTransform = aesAlg.CreateDecryptor()

                ' Base64 string to plaintext bytes
                Dim cipherBytes() As Byte = Convert.FromBase64String(text)
                Return System.Text.Encoding.UTF8.GetString(decryptor.TransformFinalBlock(cipherBytes, 0, cipherBytes.Length))
            End Using

        Catch ex As FormatException
            ' Base64 conversion failed
            MessageBox.Show("Decryption failed: Input is not valid Base64.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return String.Empty

        Catch ex As Security.Cryptography.CryptographicException
            ' Invalid key, padding issue, or corrupted ciphertext
            MessageBox.Show("Decryption failed: Invalid key or corrupted data.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return String.Empty

        Catch ex As Exception
            MessageBox.Show("Decryption failed: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return String.Empty
        End Try
    End Function


End Module
