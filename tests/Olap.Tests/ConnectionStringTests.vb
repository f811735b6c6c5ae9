Imports Cydalio.Connectors.Olap
Imports Xunit

''' <summary>
''' A database points the server's connection at its own catalog through this builder.
''' </summary>
Public Class ConnectionStringTests

    <Fact>
    Public Sub ReplacingTheCatalogKeepsTheOtherPairsAndValuesWithEqualSigns()
        Dim Builder As New OlapConnectionStringBuilder
        Builder.ConnectionString = "Provider=MSOLAP; Data Source=localhost;Initial Catalog=Old;Password=a=b;;Broken"
        Builder.Remove("Initial Catalog")
        Builder.Add("Initial Catalog", "Sales")
        Dim Pairs() As String = Builder.ConnectionString.Split(";"c)
        Array.Sort(Pairs)
        Assert.Equal({"", "Data Source=localhost", "Initial Catalog=Sales", "Password=a=b", "Provider=MSOLAP"}, Pairs)
    End Sub

End Class
