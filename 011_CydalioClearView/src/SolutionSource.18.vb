' Builds single-panel analysis reports for an OLAP data source and hands them to the caller panel
' to run. The designer-based builders first check that the caller panel exists and that the
' source's cube has at least one dimension. They then show a modal designer dialog and, only on
' confirmation, wrap its result in one sheet that holds one group, which holds one panel. The
' parameterless CreateRankAnalysis first picks the data source and then passes it to the overload
' that shows the rank designer. Every guard that fails returns silently without any message.
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Connectors.Olap
Imports Cydalio.Core
Imports Cydalio.Solutions
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source.NET2.MDX

Partial Public Class SolutionSource
    Inherits System.Windows.Forms.TreeView
    Implements ISuperToolTip
    Implements IColorSchema
    Implements Common.ILicense

    ''' <summary>
    ''' Designs a segmentation analysis for the given source and runs it as a new report; a missing
    ''' caller, a missing cube or an empty dimension list ends the method before any dialog opens.
    ''' </summary>
    Private Sub CreateSegmentationAnalysis(ByVal MyDataSource As DataSource)
        Dim MyCube As Cube
        Dim PowerPanel As IPowerPanel
        Dim MySegmentation As BIAnalysis.Segmentation.SAData
        PowerPanel = Me.Caller
        If PowerPanel Is Nothing Then
            Return
        End If
        MyCube = MyDataSource.Cube
        If MyCube Is Nothing Then
            Return
        End If
        If MyCube.Dimensions Is Nothing Then
            Return
        End If
        ' Uses <= 0 rather than = 0, so any count that is not positive is treated as having
        ' nothing to design against.
        If MyCube.Dimensions.Count <= 0 Then
            Return
        End If
        MySegmentation = Nothing
        ' SAData is read inside the Using block, before the dialog is disposed. If the dialog
        ' is cancelled, MySegmentation stays Nothing and the method ends without running
        ' anything.
        Using MyDialog As New PowerSegmentation(PowerPanel, MyDataSource)
            MyDialog.ShowDialog(Me)
            If MyDialog.DialogOk Then
                ' DirectCast lets Nothing through but throws if SAData holds another type.
                MySegmentation = MyDialog.SAData
            End If
        End Using

        If MySegmentation Is Nothing Then
            Return
        End If
        ' Binds the confirmed segmentation data to the same source the dialog was opened with, so
        ' the panel queries that source.
        MySegmentation.DataSource = MyDataSource
        ' Nests the report as sheet "Sheet 1" (bound to the source's connection string), then
        ' group "Group 1", then panel "PowerPanel 1"; one data source therefore yields exactly one
        ' sheet, one group and one panel.
        Dim MySheets As New ReportSheetTypes
        Dim MySheet As New ReportSheetType("Sheet 1", MyDataSource.ConnectionString)
        Dim MyGroup As New ReportGroupType("Group 1")
        Dim MyPanel As New ReportPanelType(QueryTypeEnum.Segmentation, MySegmentation, "PowerPanel 1", QueryUsageMode.Normal)
        MyPanel.DataSource = MyDataSource
        MyGroup.ReportPanelTypes.Add(MyPanel)
        MySheet.ReportGroupTypes.Add(MyGroup)
        MySheets.Add(MySheet)

        ' CType throws InvalidCastException if the caller panel does not implement
        ' IExecuteDocuments.
        CType(PowerPanel, IExecuteDocuments).Execute(MySheets, True)

    End Sub

    ''' <summary>
    ''' Chooses a data source for a rank analysis, then delegates to the overload; it does nothing
    ''' when there is no solution client or no solution is loaded.
    ''' </summary>
    Friend Sub CreateRankAnalysis()
        Dim MyDataSource As DataSource
        Dim MySolution As Solution
        If SolutionClient Is Nothing Then
            Return
        End If
        If SolutionClient.Solutions.Count = 0 Then
            Return
        End If
        MyDataSource = Nothing
        ' With several solutions, the dialog offers data sources across the whole solution client;
        ' with exactly one, only that solution's data source client is offered.
        If SolutionClient.Solutions.Count > 1 Then
            Using MyDialog As New DialogSelectAllDataSource(SolutionClient, Me.Caller.ImageList16, "MSOLAP", Me.ColorSchema, Me)
                MyDialog.ShowDialog(Me)
                If MyDialog.DialogOk AndAlso MyDialog.DataSource IsNot Nothing Then
                    MyDataSource = MyDialog.DataSource
                End If
            End Using
        Else
            MySolution = SolutionClient.Solutions(0)
            If MySolution Is Nothing Then
                Return
            End If
            If MySolution.DataSourceClient Is Nothing Then
                Return
            End If
            Using MyDialog As New DialogSelectDataSource(MySolution.DataSourceClient, Me.Caller.ImageList16, "MSOLAP", Me.ColorSchema, Me)
                MyDialog.ShowDialog(Me)
                If MyDialog.DialogOk AndAlso MyDialog.DataSource IsNot Nothing Then
                    MyDataSource = MyDialog.DataSource
                End If
            End Using
        End If
        ' Stays Nothing if either dialog was cancelled or confirmed without a selection.
        If MyDataSource Is Nothing Then
            Return
        End If
        CreateRankAnalysis(MyDataSource)
    End Sub

    ''' <summary>
    ''' Same guard-design-run sequence as the segmentation builder, but for rank stability data.
    ''' </summary>
    Private Sub CreateRankAnalysis(ByVal MyDataSource As DataSource)
        Dim MyRankAnalysis As BIAnalysis.RankStability.RSData
        Dim MyCube As Cube
        Dim PowerPanel As IPowerPanel
        Dim DesignPanel As IPowerPanel
        PowerPanel = Me.Caller
        If PowerPanel Is Nothing Then
            Return
        End If
        MyCube = MyDataSource.Cube
        If MyCube Is Nothing Then
            Return
        End If
        If MyCube.Dimensions Is Nothing Then
            Return
        End If
        If MyCube.Dimensions.Count <= 0 Then
            Return
        End If
        MyRankAnalysis = Nothing
        DesignPanel = Me.Caller
        Using MyDialog As New DialogDesignRankAnalysis(DesignPanel, MyDataSource)
            MyDialog.ShowDialog(Me)
            If MyDialog.DialogOk Then
                MyRankAnalysis = MyDialog.RSData
            End If
        End Using
        If MyRankAnalysis Is Nothing Then
            Return
        End If
        ' The report gets the result of Clone(MyDataSource), not the object returned by the
        ' dialog, unlike the segmentation path, which sets DataSource on the dialog result itself.
        MyRankAnalysis = MyRankAnalysis.Clone(MyDataSource)
        Dim MySheets As New ReportSheetTypes
        Dim MySheet As New ReportSheetType("Sheet 1", MyDataSource.ConnectionString)
        Dim MyGroup As New ReportGroupType("Group 1")
        Dim MyPanel As New ReportPanelType(QueryTypeEnum.RankStabilityQuery, MyRankAnalysis, "PowerPanel 1", QueryUsageMode.Normal)
        MyPanel.DataSource = MyDataSource
        MyGroup.ReportPanelTypes.Add(MyPanel)
        MySheet.ReportGroupTypes.Add(MyGroup)
        MySheets.Add(MySheet)

        CType(PowerPanel, IExecuteDocuments).Execute(MySheets, True)

    End Sub

    ''' <summary>
    ''' Opens the MDX designer and runs the confirmed parser builder as the panel's query payload.
    ''' </summary>
    Private Sub CreateOlapQuery(ByVal MyDataSource As DataSource)
        Dim PowerPanel As IPowerPanel
        Dim Parser As OlapParser.ParserBuilder
        Dim MyCube As Cube
        PowerPanel = Me.Caller
        If PowerPanel Is Nothing Then
            Return
        End If
        MyCube = MyDataSource.Cube
        If MyCube Is Nothing Then
            Return
        End If
        If MyCube.Dimensions Is Nothing Then
            Return
        End If
        If MyCube.Dimensions.Count <= 0 Then
            Return
        End If
        Parser = Nothing
        Using MyDialog As New PowerMDXDesigner(PowerPanel, MyDataSource)
            MyDialog.ShowDialog(Me)
            If MyDialog.DialogOk Then
                Parser = MyDialog.ParserBuilder
            End If
        End Using

        If Parser Is Nothing Then
            Return
        End If
        Dim MySheets As New ReportSheetTypes
        Dim MySheet As New ReportSheetType("Sheet 1", MyDataSource.ConnectionString)
        Dim MyGroup As New ReportGroupType("Group 1")
        Dim MyPanel As New ReportPanelType(QueryTypeEnum.MDXQuery, Parser, "PowerPanel 1", QueryUsageMode.Normal)
        MyPanel.DataSource = MyDataSource
        MyGroup.ReportPanelTypes.Add(MyPanel)
        MySheet.ReportGroupTypes.Add(MyGroup)
        MySheets.Add(MySheet)
        ' Called directly on Caller without the IExecuteDocuments cast used by the other two
        ' builders.
        Me.Caller.Execute(MySheets, True)

    End Sub

    ''' <summary>
    ''' Runs the data source as an MDX panel straight away: no dialog, no caller check and no cube
    ''' checks, with the data source itself passed as the panel payload.
    ''' </summary>
    Private Sub ExecuteAsOlapQuery(ByVal MyDataSource As DataSource)
        Dim MySheets As New ReportSheetTypes
        Dim MySheet As New ReportSheetType("Sheet 1", MyDataSource.ConnectionString)
        Dim MyGroup As New ReportGroupType("Group 1")
        Dim MyPanel As New ReportPanelType(QueryTypeEnum.MDXQuery, MyDataSource, "PowerPanel 1", QueryUsageMode.Normal)
        MyPanel.DataSource = MyDataSource
        MyGroup.ReportPanelTypes.Add(MyPanel)
        MySheet.ReportGroupTypes.Add(MyGroup)
        MySheets.Add(MySheet)
        Me.Caller.Execute(MySheets, True)
    End Sub

    ''' <summary>
    ''' Forwards a whole solution file to the caller panel without checks.
    ''' </summary>
    Friend Sub Execute(ByRef MySolutionFile As Solutions.SolutionFile)
        Me.Caller.Execute(MySolutionFile)
    End Sub

End Class
