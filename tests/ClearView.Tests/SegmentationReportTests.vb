' Checks that a segmentation report survives a save and a reopen. The test builds a report of one
' sheet, one group and one segmentation panel for the Bikes member by Sales Amount, executes it,
' and records the segments through Segments. It then saves the current document into
' Segments.Cydalio in the solution's Reports folder. Finally it executes the only file of a
' SolutionFolder built anew over that location and compares the reopened control's segments with
' the first ones.
Imports System.IO
Imports System.Linq
Imports System.Windows.Forms
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.ClearView
Imports Cydalio.OlapParser
Imports Cydalio.Solutions
Imports Xunit

''' <summary>
''' A report whose panel holds a segmentation, saved into a report file of its solution as the window's Save does, opens
''' again from that file read anew from its folder running the same segmentation: the same member by the same measure,
''' giving the same segments.
''' </summary>
Public Class SegmentationReportTests
    Inherits SampleWindowTests


    ''' <summary>
    ''' RunSegmentation fills a fresh Segmentation, and each cell is flattened to
    ''' caption=value:type, as in "Bikes=92100:Failure". The strings keep the order of
    ''' SegmentationCells, so the array comparison checks order as well as content.
    ''' </summary>
    Private Shared Function Segments(ByVal MyControl As SegmentationControl) As String()
        Dim MySegmentation As New Cydalio.Olap.Data.Segmentation(New Cydalio.Olap.Data.PivotMeasure())
        MyControl.RunSegmentation(MySegmentation)
        Return MySegmentation.SegmentationCells.Cast(Of Cydalio.Olap.Data.ISegmentationCell)().Select(Function(c) c.Caption & "=" & c.Value & ":" & c.DefaultType.ToString()).ToArray()
    End Function

    <Fact>
    Public Sub ASavedSegmentationOpensAgainWithTheSameSegments()
        Dim MySource As DataSource = SampleSource()
        Dim MyError As Cydalio.Common.ErrorInfo.ApplicationError = Nothing
        Dim MyClient As DataSourceClient = MySource.Solution.DataSourceClient
        ' The data source list must be empty before registering, so the sample source is not
        ' registered twice; RegisterDatasource returns whether it succeeded and fills MyError.
        Assert.Empty(MyClient.DataSources)
        Assert.True(MyClient.RegisterDatasource(MySource, MyError))
        Dim MyData As New SAData()
        MyData.MemberData.Add(New ParserObject(MySource.Cube.MemberFromUniqueName("[Product].[Product].[Category].&[Bikes]")))
        MyData.MeasureData.Add(New ParserObject(MySource.Cube.Measures("[Measures].[Sales Amount]")))
        MyData.DataSource = MySource
        Dim MySheets As New ReportSheetTypes
        Dim MySheet As New ReportSheetType("Sheet 1", MySource.ConnectionString)
        Dim MyGroup As New ReportGroupType("Group 1")
        Dim MyPanel As New ReportPanelType(QueryTypeEnum.Segmentation, MyData, "PowerPanel 1", QueryUsageMode.Normal)
        MyPanel.DataSource = MySource
        MyGroup.ReportPanelTypes.Add(MyPanel)
        MySheet.ReportGroupTypes.Add(MyGroup)
        MySheets.Add(MySheet)
        mvarWindow.Show()
        CType(mvarWindow, IExecuteDocuments).Execute(MySheets, True)
        Wait()
        Dim MyControl As SegmentationControl = mvarWindow.SegmentationControl
        Dim MySegments As String() = Segments(MyControl)
        Assert.Equal({"Bikes=92100:Failure"}, MySegments)
        Dim MyReports As SolutionFolder = MySource.Solution.Reports
        ' GetQueryFile gives the file object that Save writes to, named Segments.Cydalio in the
        ' Reports folder's display location.
        Dim MyFile As SolutionFile = MyReports.GetQueryFile(Path.Combine(MyReports.DisplayLocation, "Segments.Cydalio"))

        mvarWindow.CurrentDocument.Save(MyFile)
        ' A new SolutionFolder lists the files from the folder on disk instead of reusing
        ' MyReports' list; Single throws unless the saved report is the only file there.
        CType(mvarWindow, IExecuteDocuments).Execute(New SolutionFolder(MySource.Solution, Nothing, MyReports.DisplayLocation).SolutionFiles.Single())
        Wait()

        Dim MyReopened As SegmentationControl = mvarWindow.SegmentationControl
        ' The reopened control must be a different object, so the next assertion compares segments
        ' that were rebuilt from the file.
        Assert.NotSame(MyControl, MyReopened)
        Assert.Equal(MySegments, Segments(MyReopened))
    End Sub

End Class
