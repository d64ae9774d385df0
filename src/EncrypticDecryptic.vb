''' <summary>
''' Encrypts the values that the add-in keeps in the registry, and decrypts them again.
''' The same text always gives the same cipher text, so that stored values can be compared encrypted.
''' </summary>
Friend Class EncrypticDecryptic
    Private ReadOnly cipher As SymmetricAlgorithm = Aes.Create()

    Public Sub New()
        Using hash As MD5 = MD5.Create()
            cipher.Key = hash.ComputeHash(Encoding.UTF8.GetBytes(Product_Code & Product_Name))
            cipher.IV = hash.ComputeHash(Encoding.UTF8.GetBytes(Product_Name & Product_Code))
        End Using
    End Sub

    Public Function Encrypt(ByVal text As String) As String
        Dim plain As Byte() = Encoding.UTF8.GetBytes(text)
        Return Convert.ToBase64String(cipher.CreateEncryptor().TransformFinalBlock(plain, 0, plain.Length))
    End Function

    Public Function Decrypt(ByVal text As String) As String
        Dim encrypted As Byte() = Convert.FromBase64String(text)
        Return Encoding.UTF8.GetString(cipher.CreateDecryptor().TransformFinalBlock(encrypted, 0, encrypted.Length))
    End Function
End Class
