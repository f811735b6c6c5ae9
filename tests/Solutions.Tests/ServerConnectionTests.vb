Imports Cydalio.Solutions
Imports Xunit

''' <summary>
''' A server named by its cube file is created, connected and registered by the OLAP client, which
''' then finds the file's database; a server that can't be reached is refused with an error.
''' </summary>
Public Class ServerConnectionTests

    <Fact>
    Public Sub AServerIsConnectedThroughItsCubeFileAndListsItsDatabase()
        Dim MyClient As OlapClient = New SolutionClient().OlapClient
        Dim MyError As Cydalio.Common.ErrorInfo.ApplicationError = Nothing

        Assert.True(MyClient.ConnectToServer("SampleCube.xml", MyError))
        Assert.Equal("Sales Sample", MyClient.Database("SampleCube.xml", "Sales Sample", MyError, False).Name)

        Assert.False(MyClient.ConnectToServer("NoSuchCube.xml", MyError))
        Assert.NotNull(MyError)
    End Sub

End Class
