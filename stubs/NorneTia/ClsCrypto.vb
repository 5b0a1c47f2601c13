' Stand-in for the outside NorneTia.ClsCrypto library that ClsLicense uses (the real one is not
' to be had). It has only the two members ClsLicense calls: AES-256 (CBC) with a key derived from a
' fixed passphrase, a fresh IV per call, and Base64 text out.
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text

Namespace NorneTia
    Public Class ClsCrypto
        Private Shared ReadOnly Salt As Byte() = Encoding.ASCII.GetBytes("NorneTia.ClsCrypto")

        Private Shared Function CreateAes() As Aes
            Dim aesAlg As Aes = Aes.Create()
            Using derive As New Rfc2898DeriveBytes("NorneTia stand-in key", Salt, 10000)
                aesAlg.Key = derive.GetBytes(32)
            End Using
            Return aesAlg
        End Function

        ''' <summary>Base64 of the IV followed by the ciphertext.</summary>
        Public Function EncryptData(ByVal plaintext As String) As String
            Using aesAlg As Aes = CreateAes()
                aesAlg.GenerateIV()
                Using ms As New MemoryStream
                    ms.Write(aesAlg.IV, 0, aesAlg.IV.Length)
                    Using cs As New CryptoStream(ms, aesAlg.CreateEncryptor(), CryptoStreamMode.Write)
                        Dim data As Byte() = Encoding.UTF8.GetBytes(If(plaintext, ""))
                        cs.Write(data, 0, data.Length)
                    End Using
                    Return Convert.ToBase64String(ms.ToArray())
                End Using
            End Using
        End Function

        Public Function DecryptData(ByVal encryptedtext As String) As String
            Dim all As Byte() = Convert.FromBase64String(encryptedtext)
            Using aesAlg As Aes = CreateAes()
                Dim iv(15) As Byte
                Array.Copy(all, iv, 16)
                aesAlg.IV = iv
                Using ms As New MemoryStream(all, 16, all.Length - 16)
                    Using cs As New CryptoStream(ms, aesAlg.CreateDecryptor(), CryptoStreamMode.Read)
                        Using reader As New StreamReader(cs, Encoding.UTF8)
                            Return reader.ReadToEnd()
                        End Using
                    End Using
                End Using
            End Using
        End Function
    End Class
End Namespace
