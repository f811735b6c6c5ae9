' Builds a docked report tab of OLAP query results for a segmentation. It reads the key figures,
' level column, attributes and cube from the form's segmentation control. It asks the segmentation
' summary for one query string each for the A, B and C segments, and a fourth one covering all
' segments. Each non-empty query becomes a PivotData wrapped in a ReportPanelType, with A and B
' placed in the first group and C and the aggregate in the second. Groups, the sheet and the sheet
' list are filled only when they hold something, so no tab opens unless at least one query is
' non-empty.
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Controls
Imports Cydalio.Common.Analysis
Imports C1.C1Excel
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Chart
Imports C1.C1Report

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    ''' <summary>
    ''' Takes the segmentation to report on and, if any query results, adds and runs a new
    ''' "Segmentation" tab in DockingTabMain.
    ''' </summary>
    Private Sub OnConnectToDashboardABC(ByVal MySegmentation As Cydalio.Olap.Data.Segmentation)
        Dim mySolution As DataSource
        Dim mDX As String
        Dim mainGroup, subGroupA As ReportGroupType
        Dim reportSheet As ReportSheetType
        Dim reportSheets As ReportSheetTypes
        Dim sc As Cydalio.BIAnalysis.Segmentation.SegmentationControl
        Dim aPivotData As Cydalio.Olap.Data.PivotData
        Dim aReportPanel As ReportPanelType
        Dim bPivotData As Cydalio.Olap.Data.PivotData
        Dim bReportPanel As ReportPanelType
        Dim cPivotData As Cydalio.Olap.Data.PivotData
        Dim cReportPanel As ReportPanelType
        Dim allsegPivotData As Cydalio.Olap.Data.PivotData
        Dim allsegReportPanel As ReportPanelType
        Dim dockReport As DockMultiReport
        Dim presentForm As Form
        Dim ySum As SegementationSummary
        Dim valueString, key2Figure, key3Figure, keyDim, c_attribute, tranCube, aggregateColumn, myDax As String
        Dim keyCube As Cydalio.Connectors.Olap.Cube

        ' If the segmentation, its summary, the control, its data source or that source's cube is
        ' missing, the method returns silently and opens no tab.
        If MySegmentation Is Nothing Then Exit Sub
        If MySegmentation.SegementationSummary Is Nothing Then Exit Sub
        sc = SegmentationControl
        If sc Is Nothing Then Exit Sub
        mySolution = sc.DataSource
        If mySolution Is Nothing Then Exit Sub
        If mySolution.Cube Is Nothing Then Exit Sub

        mDX = String.Empty
        reportSheets = New ReportSheetTypes
        ' The sheet is titled "Segmentation" and also carries the name of the data source's
        ' database.
        reportSheet = New ReportSheetType("Segmentation", mySolution.Database.Name)
        mainGroup = New ReportGroupType("Group 1")
        subGroupA = New ReportGroupType("Group 2")

        ' A segment
        ySum = MySegmentation.SegementationSummary
        ' Each of the four blocks re-reads the same control properties before building its query,
        ' so all four queries use identical inputs apart from the method called.
        valueString = sc.KeyFigure_1
        key2Figure = sc.KeyFigure_2
        key3Figure = sc.KeyFigure_3
        keyDim = sc.Levelcolumn
        c_attribute = sc.C_Attributes
        keyCube = sc.Cube
        tranCube = keyCube.CubeName
        ' The last argument is IsDimPeriods evaluated on the control's current details data, and
        ' it is passed unchanged to every segment query.
        myDax = ySum.GetMdxSegement_A_ABC(valueString, key2Figure, key3Figure, keyDim, c_attribute, tranCube, IsDimPeriods(sc.CurrentDetailsData))
        ' This call runs on the control's Cube using its own name, while the PivotData below is
        ' built on the data source's Cube.
        keyCube.SelectMeasuresValuesFromCube(tranCube)
        mDX = myDax
        ' A Nothing or empty query skips this segment entirely, so no empty panel is added for it.
        If String.IsNullOrEmpty(mDX) = False Then
            aPivotData = New Cydalio.Olap.Data.PivotData(CType(mySolution.Cube, Cydalio.Connectors.Olap.Cube), mDX, False)
            aPivotData.DataSource = mySolution
            ' Each panel is an OLAP query marked Optional and titled with the segment label shown
            ' on the report.
            aReportPanel = New ReportPanelType(QueryTypeEnum.Olap, aPivotData, "A Segment", QueryUsageMode.Optional)
            mainGroup.ReportPanelTypes.Add(aReportPanel)
        End If

        ' B segment
        ySum = MySegmentation.SegementationSummary
        valueString = sc.KeyFigure_1
        key2Figure = sc.KeyFigure_2
        key3Figure = sc.KeyFigure_3
        keyDim = sc.Levelcolumn
        c_attribute = sc.C_Attributes
        keyCube = sc.Cube
        tranCube = keyCube.CubeName
        myDax = ySum.GetMdxSegement_B_ABC(valueString, key2Figure, key3Figure, keyDim, c_attribute, tranCube, IsDimPeriods(sc.CurrentDetailsData))
        keyCube.SelectMeasuresValuesFromCube(tranCube)
        mDX = myDax
        If String.IsNullOrEmpty(mDX) = False Then
            bPivotData = New Cydalio.Olap.Data.PivotData(CType(mySolution.Cube, Cydalio.Connectors.Olap.Cube), mDX, False)
            bPivotData.DataSource = mySolution
            bReportPanel = New ReportPanelType(QueryTypeEnum.Olap, bPivotData, "B Segment", QueryUsageMode.Optional)
            mainGroup.ReportPanelTypes.Add(bReportPanel)
        End If

        ' C segment
        ySum = MySegmentation.SegementationSummary
        valueString = sc.KeyFigure_1
        key2Figure = sc.KeyFigure_2
        key3Figure = sc.KeyFigure_3
        keyDim = sc.Levelcolumn
        c_attribute = sc.C_Attributes
        keyCube = sc.Cube
        tranCube = keyCube.CubeName
        myDax = ySum.GetMdxSegement_C_ABC(valueString, key2Figure, key3Figure, keyDim, c_attribute, tranCube, IsDimPeriods(sc.CurrentDetailsData))
        keyCube.SelectMeasuresValuesFromCube(tranCube)
        mDX = myDax
        If String.IsNullOrEmpty(mDX) = False Then
            cPivotData = New Cydalio.Olap.Data.PivotData(CType(mySolution.Cube, Cydalio.Connectors.Olap.Cube), mDX, False)
            cPivotData.DataSource = mySolution
            cReportPanel = New ReportPanelType(QueryTypeEnum.Olap, cPivotData, "C Segment", QueryUsageMode.Optional)
            ' C goes into the second group rather than the first, so it is laid out apart from A
            ' and B.
            subGroupA.ReportPanelTypes.Add(cReportPanel)
        End If

        ' All segments
        ySum = MySegmentation.SegementationSummary
        valueString = sc.KeyFigure_1
        key2Figure = sc.KeyFigure_2
        key3Figure = sc.KeyFigure_3
        keyDim = sc.Levelcolumn
        c_attribute = sc.C_Attributes
        keyCube = sc.Cube
        tranCube = keyCube.CubeName
        ' Only the all-segments query reads AggregateColumn, passing it just before the periods
        ' flag.
        aggregateColumn = sc.AggregateColumn
        myDax = ySum.GetMdxSegement_Aggregate_ABC(valueString, key2Figure, key3Figure, keyDim, c_attribute, tranCube, aggregateColumn, IsDimPeriods(sc.CurrentDetailsData))
        keyCube.SelectMeasuresValuesFromCube(tranCube)
        mDX = myDax
        If String.IsNullOrEmpty(mDX) = False Then
            allsegPivotData = New Cydalio.Olap.Data.PivotData(CType(mySolution.Cube, Cydalio.Connectors.Olap.Cube), mDX, False)
            allsegPivotData.DataSource = mySolution
            allsegReportPanel = New ReportPanelType(QueryTypeEnum.Olap, allsegPivotData, "All Segments", QueryUsageMode.Optional)
            subGroupA.ReportPanelTypes.Add(allsegReportPanel)
        End If

        ' Groups are attached only if they have panels: for example, if only the C query is
        ' non-empty, the first group is dropped and the sheet holds just the second group.
        If mainGroup.ReportPanelTypes.Count > 0 Then
            reportSheet.ReportGroupTypes.Add(mainGroup)
        End If
        If subGroupA.ReportPanelTypes.Count > 0 Then
            reportSheet.ReportGroupTypes.Add(subGroupA)
        End If
        If reportSheet.ReportGroupTypes.Count > 0 Then
            reportSheets.Add(reportSheet)
        End If
        ' With no sheet there is nothing to show, and the method ends without touching the tab
        ' control.
        If reportSheets.Count > 0 Then
            presentForm = Me
            ' The form itself is passed to the report as its owner form, together with the
            ' collected sheets.
            dockReport = New DockMultiReport(presentForm, reportSheets)
            dockReport.Name = "Segmentation"
            DockingTabMain.TabPages.Add(dockReport)
            DockingTabMain.SelectedTab = dockReport
            ' The changed flag is cleared after the tab is added and selected, but before the
            ' report runs.
            IsDocumentChanged = False
            ' Execute comes last, once the tab is docked and selected.
            dockReport.Execute()
        End If
    End Sub

End Class
