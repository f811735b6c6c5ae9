Imports Cydalio.Connectors.Olap
Imports Cydalio.Solutions
Imports Xunit

''' <summary>
''' A calculated set added to a cube's hierarchy is kept in the local object store (SolutionObjects.Cydalio) and is
''' offered again by that hierarchy in the next session.
''' </summary>
Public Class ObjectStoreTests

    Private Shared Function ProductHierarchy(ByVal MyClient As SolutionClient) As Hierarchy
        Dim MyError As Cydalio.Common.ErrorInfo.ApplicationError = Nothing
        MyClient.OlapClient.ConnectToServer("SampleCube.xml", MyError)
        Return MyClient.OlapClient.Cube("SampleCube.xml", "Sales Sample", "Sales", MyError, True).Dimensions("[Product]").Hierarchies("[Product].[Product]")
    End Function

    <Fact>
    Public Sub ACalculatedSetIsOfferedAgainInTheNextSession()
        Dim MyName As String = "Test " & Guid.NewGuid.ToString("N")
        Dim MySet As New CalculatedSet(ProductHierarchy(New SolutionClient())) With {.Name = MyName, .Expression = "[Product].[Product].[Category].MEMBERS"}
        MySet.Heirarchy.AddCalculatedSet(MySet)

        Dim MyNext As New SolutionClient()
        Try
            Assert.NotNull(ProductHierarchy(MyNext).CalculatedSets(True).Item(MyName))
        Finally
            Dim MyStored As SolutionHierarchy = MyNext.SolutionObjectsClient.SolutionHierarchy(MySet.Heirarchy)
            MyStored.SolutionSets.Remove(MyStored.SolutionSets(MyName))
            MyNext.SolutionObjectsClient.SaveDocument()
        End Try
    End Sub

End Class
