Imports Cydalio.Common.Constants
Imports Cydalio.Connectors.Olap
Imports Cydalio.Win.OLAP
Imports Xunit

''' <summary>
''' The cube objects tree over the ADOMD stand-in's sample cube (SampleCube.xml): given a cube,
''' it shows a cube node holding the dimensions (with their hierarchies) and the measures; without
''' a licence it stays empty.
''' </summary>
Public Class CubeObjectsSourceTests

    ' The tree as a host grants it: a licence is given (or not) by the form around it.
    Private Class LicensedSource
        Inherits CubeObjectsSource
        Public Property Granted As LicenseEnum = LicenseEnum.Standard
        Public Overrides Property License As LicenseEnum
            Get
                Return Granted
            End Get
            Set(value As LicenseEnum)
                Granted = value
            End Set
        End Property
    End Class

    Private Shared Function SampleCube() As Cube
        Dim MyError As Cydalio.Common.ErrorInfo.ApplicationError = Nothing
        Dim MyServer As Server = AdomdServer.CreateInstance("SampleCube.xml", MyError)
        MyServer.Connect(MyError)
        Assert.Null(MyError)
        Return MyServer.Databases("Sales Sample").Cubes("Sales")
    End Function

    <Fact>
    Public Sub TheTreeShowsTheCubesDimensionsAndMeasures()
        Using MySource As New LicensedSource()
            MySource.Cube = SampleCube()

            Assert.Equal(1, MySource.Nodes.Count)
            Dim CubeNode As TreeNode = MySource.Nodes(0)
            Assert.Equal("Sales", CubeNode.Text)
            Dim Children As String() = CubeNode.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text).ToArray()
            Assert.Contains("Date", Children)
            Assert.Contains("Product", Children)
            Dim MeasuresNode As TreeNode = CubeNode.Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = "Measures")
            Assert.Contains("Sales Amount", MeasuresNode.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))
            Assert.True(CubeNode.Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = "Date").Nodes.Count > 0)

            MySource.Granted = LicenseEnum.None
            MySource.RefreshCube()
            Assert.Equal(0, MySource.Nodes.Count)
        End Using
    End Sub

End Class
