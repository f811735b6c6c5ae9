' Checks the SmartPanelViewer layout on a 308-by-100 viewer holding three panels. The tests check
' the panel bounds and percentages, the splitter controls placed between panels in Controls, a
' splitter drop through EndResizeOperation, and requested shares through Satellite_W followed by
' ArrangePanels.
Imports Cydalio.Win.Controls
Imports Xunit

''' <summary>
''' The layout rules of a dashboard sheet: the panels of a SmartPanelViewer share its width, with a
''' 4-pixel splitter between two panels.
''' </summary>
Public Class SmartPanelLayoutTests

    ' 308 pixels less two 4-pixel gaps leave 300 for three panels.
    Private Function NewViewer() As SmartPanelViewer
        Dim MyViewer As New SmartPanelViewer()
        MyViewer.Size = New Size(308, 100)
        For i As Integer = 1 To 3
            MyViewer.SmartPanels.Add(New SmartPanel())
        Next
        Return MyViewer
    End Function

    <Fact>
    Public Sub PanelsGetEqualSharesAndASplitterInEachGap()
        Dim MyViewer As SmartPanelViewer = NewViewer()

        For i As Integer = 0 To 2
            ' Panel i starts at i times 104 (a 100-wide panel plus a 4-wide gap); 33.33 is 100/3
            ' rounded to two places.
            Assert.Equal(New Rectangle(i * 104, 0, 100, 100), MyViewer.SmartPanels(i).Bounds)
            Assert.Equal(33.33D, MyViewer.SmartPanels(i).PanelPercent)
        Next
        ' The splitters sit at Controls indices 1 and 3, each filling the 4-pixel gap after a
        ' panel.
        Assert.IsType(Of SmartPanelSplitter)(MyViewer.Controls(1))
        Assert.Equal(New Rectangle(100, 0, 4, 100), MyViewer.Controls(1).Bounds)
        Assert.Equal(New Rectangle(204, 0, 4, 100), MyViewer.Controls(3).Bounds)
    End Sub

    <Fact>
    Public Sub DroppedSplitterMovesTheSpaceBetweenItsTwoPanels()
        Dim MyViewer As SmartPanelViewer = NewViewer()

        ' Dropping the first splitter 24 pixels right widens panel 0 from 100 to 120 and narrows
        ' panel 1 from 100 to 80. The third panel stays at x 208. The percentages become 120/300 =
        ' 40 and 80/300 = 26.67.
        MyViewer.EndResizeOperation(CType(MyViewer.Controls(1), ResizeBar), 24)

        Assert.Equal(New Rectangle(0, 0, 120, 100), MyViewer.SmartPanels(0).Bounds)
        Assert.Equal(New Rectangle(120, 0, 4, 100), MyViewer.Controls(1).Bounds)
        Assert.Equal(New Rectangle(124, 0, 80, 100), MyViewer.SmartPanels(1).Bounds)
        Assert.Equal(New Rectangle(208, 0, 100, 100), MyViewer.SmartPanels(2).Bounds)
        Assert.Equal(40D, MyViewer.SmartPanels(0).PanelPercent)
        Assert.Equal(26.67D, MyViewer.SmartPanels(1).PanelPercent)
    End Sub

    <Fact>
    Public Sub ArrangePanelsAppliesRequestedSharesOnlyWhenTheyMakeAboutAHundred()
        Dim MyViewer As SmartPanelViewer = NewViewer()
        MyViewer.SmartPanels(0).Satellite_W = 50
        MyViewer.SmartPanels(1).Satellite_W = 25
        MyViewer.SmartPanels(2).Satellite_W = 25

        ' Shares of 50/25/25 of the 300 panel pixels give widths 150, 75 and 75, starting at 0,
        ' 154 and 233 once the 4-pixel gaps are included.
        MyViewer.ArrangePanels()

        Assert.Equal(New Rectangle(0, 0, 150, 100), MyViewer.SmartPanels(0).Bounds)
        Assert.Equal(New Rectangle(154, 0, 75, 100), MyViewer.SmartPanels(1).Bounds)
        Assert.Equal(New Rectangle(233, 0, 75, 100), MyViewer.SmartPanels(2).Bounds)

        ' 60 + 30 + 20 = 110 passes the 100 + 3 panels tolerance: nothing changes.
        MyViewer.SmartPanels(0).Satellite_W = 60
        MyViewer.SmartPanels(1).Satellite_W = 30
        MyViewer.SmartPanels(2).Satellite_W = 20
        MyViewer.ArrangePanels()
        ' The 50 percent and the old bounds from the first arrangement remain, showing the
        ' out-of-range shares were not applied.
        Assert.Equal(50D, MyViewer.SmartPanels(0).PanelPercent)
        Assert.Equal(New Rectangle(154, 0, 75, 100), MyViewer.SmartPanels(1).Bounds)
    End Sub
End Class
