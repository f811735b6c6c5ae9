' Builds a segmentation control from SAData naming the Bikes category and the sales measure. It
' runs the control's query, polling IsExecuting for up to 10 seconds while pumping messages, then
' lets RunSegmentation turn the result into the cells of a fresh segmentation. The sample pivot
' table supplies only the data source.
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Common.Analysis
Imports Cydalio.OlapParser
Imports Xunit

''' <summary>
''' The segmentation control over the sample cube runs its segmentation data's query (its member by
''' its measure) and makes the result the segmentation's cells.
''' </summary>
Public Class SegmentationControlTests

    <Fact>
    Public Sub TheControlSegmentsTheResultOfItsQuery()
        Using MySample As New SamplePivotTable("SELECT {[Measures].[Sales Amount]} ON COLUMNS FROM [Sales]")
            Dim MyCube As Cydalio.Connectors.Olap.Cube = MySample.Table.QueryDataSource.Cube
            Dim MyData As New SAData()
            MyData.MemberData.Add(New ParserObject(MyCube.MemberFromUniqueName("[Product].[Product].[Category].&[Bikes]")))
            MyData.MeasureData.Add(New ParserObject(MyCube.Measures("[Measures].[Sales Amount]")))
            Dim MyControl As SegmentationControl = AdomdSegmentationControl.CreateInstance(MySample.Table.QueryDataSource, MyData)

            MyControl.ExecuteQuery()
            Dim MyWatch As Stopwatch = Stopwatch.StartNew()
            Do While MyControl.IsExecuting AndAlso MyWatch.ElapsedMilliseconds < 10000
                Application.DoEvents()
                Threading.Thread.Sleep(10)
            Loop
            ' The segmentation starts with no cells and an empty measure; RunSegmentation fills
            ' its cells from the control's last result.
            Dim MySegmentation As New Cydalio.Olap.Data.Segmentation(New Cydalio.Olap.Data.PivotMeasure())
            MyControl.RunSegmentation(MySegmentation)

            ' Mountain-100 52500 and Road-200 39600 are the Bikes.
            Dim MyCell As Cydalio.Olap.Data.ISegmentationCell = Assert.Single(MySegmentation.SegmentationCells)
            Assert.Equal("Bikes", MyCell.Caption)
            ' One member gives one cell, whose value is 52500 + 39600 = 92100.
            Assert.Equal(92100.0, MyCell.Value)
            Assert.Equal(SegementationCellEnum.Failure, MyCell.DefaultType)
        End Using
    End Sub

End Class
