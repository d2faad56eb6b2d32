Imports System.Security.Cryptography
Imports System.Text

Module modCifrado

    ''' <summary>
    ''' accion 1 encrypts texto and returns it as Base64; accion 2 takes that Base64 back to the
    ''' original text. The AES key is the SHA-256 hash of clave, and each encryption uses a new IV,
    ''' stored ahead of the cipher text.
    ''' </summary>
    Public Function EncryptString(ByVal clave As String, ByVal texto As String, ByVal accion As Integer) As String
        Using aes As Aes = Aes.Create(), sha As SHA256 = SHA256.Create()
            aes.Key = sha.ComputeHash(Encoding.UTF8.GetBytes(clave))
            If accion = 1 Then
                Dim datos As Byte() = Encoding.UTF8.GetBytes(texto)
                Dim cifrado As Byte() = aes.CreateEncryptor().TransformFinalBlock(datos, 0, datos.Length)
                Dim resultado(aes.IV.Length + cifrado.Length - 1) As Byte
                aes.IV.CopyTo(resultado, 0)
                cifrado.CopyTo(resultado, aes.IV.Length)
                Return Convert.ToBase64String(resultado)
            Else
                Dim datos As Byte() = Convert.FromBase64String(texto)
                Dim iv(aes.IV.Length - 1) As Byte
                Array.Copy(datos, iv, iv.Length)
                aes.IV = iv
                Dim plano As Byte() = aes.CreateDecryptor().TransformFinalBlock(datos, iv.Length, datos.Length - iv.Length)
                Return Encoding.UTF8.GetString(plano)
            End If
        End Using
    End Function

End Module
