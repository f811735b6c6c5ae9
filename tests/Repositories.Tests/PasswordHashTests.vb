Imports Xunit
Imports CP.CryptoAPI_NET

Public Class PasswordHashTests

    ' UserGroup.AddUser stores these hashes of the password, domain and user name in VarChar(100)
    ' parameters, called in exactly this form.
    <Fact>
    Public Sub PasswordsAndNamesHashToTheBase64OfTheirSha512()
        Dim MyCrypto As New CryptoAPI()
        Dim Hash As String = MyCrypto.CreateHash("Secret", CryptoAPI.HashTypes.SHA2_512, True, False, False)
        Assert.Equal("CtZMCP0hJ18ocG64RbvllTxqXw5kEjD3iApRegvP2xWrVO2++PYkJjsIy3eNBDieimgsBBbGfhxOiz1PxBIGdQ==", Hash)
        Assert.True(Hash.Length <= 100)
        Assert.Equal("+1t6ZnnrMgnPsEs9sjAbdStJCn1t2wTfOR6d+dAJ743Oa5jB2vrpZmbvH7zIP7dllLS5mcra/sUmC7LqN4Gasw==",
                     MyCrypto.CreateHash("contoso".ToUpper, CryptoAPI.HashTypes.SHA2_512, True, False, False))
        Assert.Equal("z4PhNX7vuL3xVChQ1m2AB9Yg5AULVxXcg/SpIdNs6c5H0NE8XYXysP+DGNKHfuwvY7kxvUdBeoGlODJ6+SfaPg==",
                     MyCrypto.CreateHash("", CryptoAPI.HashTypes.SHA2_512, True, False, False))
    End Sub

End Class
