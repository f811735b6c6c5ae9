Imports Cydalio.Win.Controls
Imports Xunit

''' <summary>
''' The start page's node layout: the nodes of a level sit side by side, the levels one under the
''' other, sized by the node size.
''' </summary>
Public Class StartPageLayoutTests

    <Fact>
    Public Sub NodesSitSideBySideAndLevelsStackByTheNodeSize()
        Dim MyPage As New StartPage()
        MyPage.Size = New Size(300, 200)
        For Each MyCount As Integer In {3, 1}
            Dim MyLevel As New StartPageLevel()
            MyPage.StartPageLevels.Add(MyLevel)
            For i As Integer = 1 To MyCount
                MyLevel.StartPageNodes.Add(New StartPageNode())
            Next
        Next

        MyPage.SPNodeSize = SPNodeSizeEnum.NodeSizeMedium

        ' Medium nodes are 160 wide and 8 apart. A level is 74 high for a 32-pixel image and is
        ' followed by 12; its nodes are 2 less high, one pixel down.
        Dim MyFirst As StartPageLevel = MyPage.StartPageLevels(0)
        Dim MySecond As StartPageLevel = MyPage.StartPageLevels(1)
        Assert.Equal(New Rectangle(0, 0, 504, 74), MyFirst.Bounds)
        Assert.Equal(New Rectangle(168, 1, 160, 72), MyFirst.StartPageNodes(1).Bounds)
        Assert.Equal(2, MyFirst.StartPageNodes(2).Index)
        Assert.Equal(New Rectangle(0, 87, 160, 72), MySecond.StartPageNodes(0).Bounds)
        ' The page scrolls over the widest level and all the levels.
        Assert.Equal(New Size(504, 172), MyPage.AutoScrollMinSize)

        MyPage.SPNodeSize = SPNodeSizeEnum.NodeSizeLarge
        Assert.Equal(New Rectangle(210, 1, 200, 72), MyFirst.StartPageNodes(1).Bounds)
    End Sub
End Class
