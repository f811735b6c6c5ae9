Imports System.Reflection
Imports Lormetro.Core
Imports Xunit

''' <summary>
''' ModuleMain's licence rules (the module is Friend, so its members are reached by reflection). No key is made: the
''' activation data below are plain objects handed to the check, never stored or signed.
''' </summary>
Public Class LicenceCheckTests

    Private Shared ReadOnly ModuleType As Type = GetType(Cydalio.ClearView.PowerPanels).Assembly.GetType("Cydalio.ClearView.ModuleMain", True)

    Private Shared Function CheckKeyData(ByVal MyData As KeyActivationData) As Boolean
        Return CBool(ModuleType.GetMethod("ChecktheKeyData", BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, New Object() {MyData}))
    End Function

    <Fact>
    Public Sub NotActivatedWithoutKeyData()
        Assert.False(CBool(ModuleType.GetMethod("IsActivated", BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, Nothing)))
    End Sub

    <Fact>
    Public Sub PurchasedKeyPasses()
        Assert.True(CheckKeyData(New KeyActivationData With {.IsTrial = False, .ValidToDateUtc = DateTime.UtcNow.AddDays(-30)}))
    End Sub

    <Fact>
    Public Sub TrialPassesUntilItsLastDay()
        Assert.True(CheckKeyData(New KeyActivationData With {.IsTrial = True, .ValidToDateUtc = DateTime.Now.Date.AddDays(1)}))
        Assert.True(CheckKeyData(New KeyActivationData With {.IsTrial = True, .ValidToDateUtc = DateTime.Now.Date}))
    End Sub

End Class
