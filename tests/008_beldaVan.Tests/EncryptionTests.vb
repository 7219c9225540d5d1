Imports beldaVan.Security
Imports Xunit

Public Class EncryptionTests

    <Fact>
    Public Sub DecryptGivesBackTheTextThatWasEncrypted()
        Dim text As String = "Café Zürich"
        Assert.Equal(text, Encryption.Decrypt(Encryption.Encrypt(text, "8charkey"), "8charkey"))
        Assert.Equal(text, Encryption.Decrypt(Encryption.Encrypt(text)))
        Dim rijndael As New Encryption
        Assert.Equal(text, rijndael.DecryptString(rijndael.EncryptString(text)))
    End Sub

End Class
