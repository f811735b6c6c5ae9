' Executes a segmentation report of Bikes by Sales Amount and checks that its control starts at
' the small node size. It then finds the large toggle by name inside the
' RGSegmentationAnalysisSettings group of all the ribbon tabs and clicks it. The control must then
' be large, with the large toggle pressed and the small one released.
Imports System.Linq
Imports System.Windows.Forms
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.ClearView
Imports Cydalio.OlapParser
Imports Cydalio.Solutions
Imports Xunit

''' <summary>
''' The main window's segmentation settings group (PrepareSegAnalysisRibbonMenus, from the window's constructor): its
''' node size toggles set the node size of the segmentation control of the report's current sheet, and show it pressed.
''' </summary>
Public Class SegmentationRibbonTests
    Inherits SampleWindowTests

    <Fact>
    Public Sub TheLargeNodeToggleSetsTheSheetsSegmentationNodeSize()
        Dim MySource As DataSource = SampleSource()
        Dim MyData As New SAData()
        MyData.MemberData.Add(New ParserObject(MySource.Cube.MemberFromUniqueName("[Product].[Product].[Category].&[Bikes]")))
        MyData.MeasureData.Add(New ParserObject(MySource.Cube.Measures("[Measures].[Sales Amount]")))
        MyData.DataSource = MySource
        ExecuteReport(MySource, MyData)
        ' Pending window messages are processed before the control is read.
        Application.DoEvents()
        Dim MyControl As SegmentationControl = mvarWindow.SegmentationControl
        Assert.Equal(SANodeSizeEnum.Small, MyControl.SANodeSize)
        Dim MyRibbon As C1.Win.C1Ribbon.C1Ribbon = FindAll(Of C1.Win.C1Ribbon.C1Ribbon)(mvarWindow).Single()
        ' Single on the group's name fails if no tab holds the group, or if more than one does.
        Dim MyItems = MyRibbon.Tabs.Cast(Of C1.Win.C1Ribbon.RibbonTab)().SelectMany(Function(t) t.Groups.Cast(Of C1.Win.C1Ribbon.RibbonGroup)()).Single(Function(g) g.Name = "RGSegmentationAnalysisSettings").Items.Cast(Of C1.Win.C1Ribbon.RibbonItem)()
        Dim MyLarge As C1.Win.C1Ribbon.RibbonToggleButton = MyItems.OfType(Of C1.Win.C1Ribbon.RibbonToggleButton)().Single(Function(i) i.Name = "RTBSegAnalysisNodeSizeLarge")

        MyLarge.PerformClick()

        Assert.Equal(SANodeSizeEnum.Large, MyControl.SANodeSize)
        Assert.True(MyLarge.Checked)
        ' The small toggle must come up unpressed, so the two toggles act as one exclusive pair.
        Assert.False(MyItems.OfType(Of C1.Win.C1Ribbon.RibbonToggleButton)().Single(Function(i) i.Name = "RTBSegAnalysisNodeSizeSmall").Checked)
    End Sub

End Class
