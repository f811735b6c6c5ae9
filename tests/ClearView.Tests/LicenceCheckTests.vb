Imports System.Linq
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

    ' An expired trial asks for a key again (DialogActivation); with the dialog cancelled no key comes back, a message says
    ' so, and the check refuses. A watcher closes each modal form the check opens, as a user would cancel it.
    <Fact>
    Public Sub ExpiredTrialRefusedWhenNoNewKeyIsGiven()
        Dim MyShown As New List(Of String)
        Dim MyDone As Boolean = False
        Dim MyWatcher As New System.Threading.Thread(
            Sub()
                While Not MyDone
                    System.Threading.Thread.Sleep(200)
                    For Each MyForm As System.Windows.Forms.Form In System.Windows.Forms.Application.OpenForms.Cast(Of System.Windows.Forms.Form)().ToList()
                        If MyForm.Visible AndAlso MyForm.Modal Then
                            SyncLock MyShown
                                MyShown.Add(MyForm.GetType().Name)
                            End SyncLock
                            MyForm.BeginInvoke(New Action(AddressOf MyForm.Close))
                        End If
                    Next
                End While
            End Sub)
        MyWatcher.IsBackground = True
        MyWatcher.Start()
        Try
            Assert.False(CheckKeyData(New KeyActivationData With {.IsTrial = True, .ValidToDateUtc = DateTime.Now.Date.AddDays(-1)}))
        Finally
            MyDone = True
        End Try
        Assert.Contains("DialogActivation", MyShown)
    End Sub

End Class
