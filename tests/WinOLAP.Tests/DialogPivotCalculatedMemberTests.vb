' Drives the calculated member dialog as a user would. It connects to the sample server, takes the
' cube's one measure dimension, shows the dialog on that hierarchy, fills the name, format and
' solve order items and the formula editor found by control name, then presses the status bar's OK
' button. The asserts read back the CalculatedMember the dialog built, so a renamed control or
' item fails in a Single lookup rather than in an assert.
Imports Cydalio.Common.Constants
Imports Cydalio.Connectors.Olap
Imports Cydalio.Win.OLAP.Source
Imports Xunit

''' <summary>
''' The calculated member dialog under Xvfb over the ADOMD stand-in's sample cube: on the measures
''' hierarchy, a name and a formula typed in and OK give the calculated member with its
''' expression, format, solve order and unique name.
''' </summary>
Public Class DialogPivotCalculatedMemberTests

    <Fact>
    Public Sub OkGivesTheMemberWithItsExpression()
        Dim MyError As Cydalio.Common.ErrorInfo.ApplicationError = Nothing
        Dim MyServer As Server = AdomdServer.CreateInstance("SampleCube.xml", MyError)
        ' Connect reports failure through MyError rather than by throwing, so the Null check stops
        ' the test before the cube lookups fail less clearly.
        MyServer.Connect(MyError)
        Assert.Null(MyError)
        Dim MyCube As Cube = MyServer.Databases("Sales Sample").Cubes("Sales")
        Dim MyMeasures As Hierarchy = MyCube.Dimensions.Cast(Of Dimension)().Single(Function(d) d.IsMeasureDimension).Hierarchies(0)

        Using MyDialog As New DialogPivotCalculatedMember(New Object, MyMeasures, New ImageList, ColorSchemaEnum.Blue, Nothing)
            MyDialog.Show()
            Dim MyPanel = MyDialog.Controls.Find("C1InputPanel1", True).OfType(Of C1.Win.C1InputPanel.C1InputPanel)().Single()
            Dim MyItems = MyPanel.Items.Cast(Of C1.Win.C1InputPanel.InputComponent)()
            MyItems.Single(Function(i) i.Name = "TextBoxMemberName").Text = "Margin"
            MyItems.Single(Function(i) i.Name = "cboFormatString").Text = "Percent"
            CType(MyItems.Single(Function(i) i.Name = "NUDSolveOrder"), C1.Win.C1InputPanel.InputNumericBox).Value = 3
            CType(MyDialog.Controls.Find("MdxEditor", True).Single(), Cydalio.Win.Controls.MdxEditor).MdxCommand = "[Measures].[Sales Amount] - [Measures].[Cost]"
            Dim MyBar = MyDialog.Controls.OfType(Of C1.Win.C1Ribbon.C1StatusBar)().Single()
            MyBar.RightPaneItems.Cast(Of C1.Win.C1Ribbon.RibbonItem)().Single(Function(b) b.Name = "ButtonOK").PerformClick()

            Assert.True(MyDialog.DialogOk)
            Dim MyMember As CalculatedMember = MyDialog.CalculatedMember
            Assert.Equal("Margin", MyMember.Name)
            Assert.Equal("[Measures].[Sales Amount] - [Measures].[Cost]", MyMember.Expression)
            ' The unique name is the hierarchy's unique name with the bracketed typed name
            ' appended.
            Assert.Equal(MyMeasures.UniqueName & ".[Margin]", MyMember.UniqueName)
            Assert.Equal("Percent", MyMember.FormatString)
            ' SolveOrder comes back as the string "3", though the numeric box was given the number
            ' 3.
            Assert.Equal("3", MyMember.SolveOrder)
        End Using
    End Sub

End Class
