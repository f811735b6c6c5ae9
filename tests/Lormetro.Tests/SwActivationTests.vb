Imports System.IO
Imports System.Security.Cryptography
Imports System.Xml.Serialization
Imports Lormetro.Client
Imports Lormetro.Core
Imports Xunit

''' <summary>
''' The licence check that ModuleMain.Main starts with: SwActivation.GetActivationData must give no
''' activation data unless a licence file holds data signed for the public key. No key is made here:
''' the public key is a fresh one whose private half signs nothing.
''' </summary>
Public Class SwActivationTests
    Implements IDisposable

    Private ReadOnly mvarFolder As String

    Public Sub New()
        SwActivation.ProductName = "LormetroTests" & Guid.NewGuid().ToString("N")
        Using dsa As New DSACryptoServiceProvider()
            SwActivation.PublicKey = dsa.ToXmlString(False)
        End Using
        mvarFolder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), SwActivation.ProductName)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Directory.Exists(mvarFolder) Then Directory.Delete(mvarFolder, True)
    End Sub

    <Fact>
    Public Sub RefusesWithoutLicenceFile()
        Assert.Null(SwActivation.Instance.GetActivationData())
    End Sub

    <Fact>
    Public Sub RefusesLicenceFileWhoseSignatureDoesNotVerify()
        Dim signature(39) As Byte
        Call New Random(7).NextBytes(signature)
        Dim info As New KeyActivationInfo With {
            .Signature = Convert.ToBase64String(signature),
            .Data = New KeyActivationData With {
                .IsTrial = False,
                .ProductFeatures = 3,
                .CustomerFullName = "Test",
                .ValidToDateUtc = DateTime.UtcNow.AddYears(1),
                .ActivatedWithClientThumbprint = SwActivation.Instance.GetThumbprint()}}
        Directory.CreateDirectory(mvarFolder)
        Using fs As New FileStream(Path.Combine(mvarFolder, SwActivation.ProductName & "_license.txt"), FileMode.Create)
            Call New XmlSerializer(GetType(KeyActivationInfo)).Serialize(fs, info)
        End Using

        Assert.Null(SwActivation.Instance.GetActivationData())
    End Sub

End Class
