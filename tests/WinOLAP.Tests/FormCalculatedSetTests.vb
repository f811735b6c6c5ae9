' Shows the calculated set form on the sample cube's product hierarchy. It fills the name item and
' the formula editor found by control name, presses OK and checks the CalculatedSet the form
' builds.
Imports Cydalio.Common.Constants
Imports Cydalio.Connectors.Olap
Imports Cydalio.Win.OLAP.Source
Imports Xunit

''' <summary>
''' The calculated set form under Xvfb over the ADOMD stand-in's sample cube: opened on a
''' hierarchy, a name and a formula typed in, OK gives the set on that hierarchy with its expression.
''' </summary>
Public Class FormCalculatedSetTests

    <Fact>
    Public Sub OkGivesTheSetWithItsExpression()
        Dim MyError As Cydalio.Common.ErrorInfo.ApplicationError = Nothing
        Dim MyServer As Server = AdomdServer.CreateInstance("SampleCube.xml", MyError)
        ' Connect reports failure through MyError, so the Null check stops the test before the
        ' cube lookups.
        MyServer.Connect(MyError)
        Assert.Null(MyError)
        Dim MyCube As Cube = MyServer.Databases("Sales Sample").Cubes("Sales")
        Dim MyProducts As Hierarchy = MyCube.Dimensions("[Product]").Hierarchies(0)

        Using MyForm As New FormCalculatedSet(New Object, MyProducts, New ImageList, ColorSchemaEnum.Blue, Nothing)
            MyForm.Show()
            Dim MyPanel = MyForm.Controls.Find("C1InputPanel1", True).OfType(Of C1.Win.C1InputPanel.C1InputPanel)().Single()
            MyPanel.Items.Cast(Of C1.Win.C1InputPanel.InputComponent)().Single(Function(i) i.Name = "TextBoxMemberName").Text = "Two Products"
            ' The formula is given with leading and trailing spaces, and the assert below expects
            ' them trimmed from Expression.
            CType(MyForm.Controls.Find("MdxEditor", True).Single(), Cydalio.Win.Controls.MdxEditor).MdxCommand = " Head([Product].[Product].Members, 2) "
            Dim MyBar = MyForm.Controls.OfType(Of C1.Win.C1Ribbon.C1StatusBar)().Single()
            MyBar.RightPaneItems.Cast(Of C1.Win.C1Ribbon.RibbonItem)().Single(Function(b) b.Name = "ButtonOK").PerformClick()

            Assert.True(MyForm.DialogOk)
            Assert.Equal("Two Products", MyForm.CalculatedSet.Name)
            ' The unique name is just the bracketed name, not prefixed with the hierarchy's unique
            ' name as the calculated member's is.
            Assert.Equal("[Two Products]", MyForm.CalculatedSet.UniqueName)
            Assert.Equal("Head([Product].[Product].Members, 2)", MyForm.CalculatedSet.Expression)
            ' The set must hold the same hierarchy object the form was opened on.
            Assert.Same(MyProducts, MyForm.CalculatedSet.Heirarchy)
        End Using
    End Sub

End Class
