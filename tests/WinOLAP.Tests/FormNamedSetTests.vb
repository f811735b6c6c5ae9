Imports Cydalio.Common.Constants
Imports Cydalio.Connectors.Olap
Imports Cydalio.Win.OLAP.Source
Imports Xunit

''' <summary>
''' The named set dialog under Xvfb over the ADOMD stand-in's sample cube: opened on a group, a
''' name, the hierarchies the set rests on and a formula typed in, OK gives the named set in that
''' group with its expression.
''' </summary>
Public Class FormNamedSetTests

    <Fact>
    Public Sub OkGivesTheSetWithItsExpression()
        Dim MyError As Cydalio.Common.ErrorInfo.ApplicationError = Nothing
        Dim MyServer As Server = AdomdServer.CreateInstance("SampleCube.xml", MyError)
        MyServer.Connect(MyError)
        Assert.Null(MyError)
        Dim MyCube As Cube = MyServer.Databases("Sales Sample").Cubes("Sales")
        Dim MyGroup As New NamedSetGroup(MyCube, NamedSetGroupEnum.UserDefinedGroup)
        MyGroup.Name = "Local"
        Dim MyProducts As New Hierarchies
        MyProducts.Add(MyCube.Dimensions("[Product]").Hierarchies(0))

        Using MyForm As New FormNamedSet(New Object, MyGroup, New ImageList, ColorSchemaEnum.Blue, Nothing)
            MyForm.Show()
            Dim MyPanel = MyForm.Controls.Find("C1InputPanel1", True).OfType(Of C1.Win.C1InputPanel.C1InputPanel)().Single()
            MyPanel.Items.Cast(Of C1.Win.C1InputPanel.InputComponent)().Single(Function(i) i.Name = "TextBoxMemberName").Text = "Top Bikes"
            MyForm.Hierarchies = MyProducts
            MyForm.SetExpression = "TopCount([Product].[Product].Members, 2)"
            Dim MyBar = MyForm.Controls.OfType(Of C1.Win.C1Ribbon.C1StatusBar)().Single()
            MyBar.RightPaneItems.Cast(Of C1.Win.C1Ribbon.RibbonItem)().Single(Function(b) b.Name = "ButtonOK").PerformClick()

            Assert.True(MyForm.DialogOk)
            Assert.Equal("Top Bikes", MyForm.NamedSet.Name)
            Assert.Equal("[Top Bikes]", MyForm.NamedSet.UniqueName)
            Assert.Equal("TopCount([Product].[Product].Members, 2)", MyForm.NamedSet.SetExpression)
            Assert.Same(MyGroup, MyForm.NamedSet.NamedSetGroup)
        End Using
    End Sub

End Class
