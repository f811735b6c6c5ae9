' Builds a docked "Segmentation" report from the ABC summary of a segmentation. It reads the
' server, database, cube, dimension, level and time cube from the active segmentation control,
' then asks the summary for four MDX queries: A, B and C segments, plus an aggregate over all
' segments using the control's measures. Each non-empty query becomes a PivotData panel. A and B
' go into "Group 1", while C and the aggregate go into "Group 2". Empty groups and an empty sheet
' are dropped, so no window appears when all four queries come back empty.
#Region "Imports"

Imports Cydalio.Solutions
Imports Cydalio.Analysis
Imports Cydalio.Olap.Data
Imports Cydalio.Comp.Analysis

Imports Cydalio.Connectors
Imports Cydalio.Connectors.Olap
Imports Cydalio.Connectors.Data.Olap

Imports Cydalio.Common
Imports Cydalio.Common.Analysis
Imports Cydalio.Connectors.Data
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Win.OLAP

#End Region

Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IPivotTableEvents
    Implements ISQLTableEvents
    Implements ISegmentationControlEvents
    Implements IStatusBar
    Implements IRankTrendTableEvents
    Implements IDistributionAnalysisEvents
    Implements IDAXTableEvents
    Implements IPivotGraph3DEvents
    Implements IPivotGraphEvents
    Implements ISmartPanel
    Implements IExplorers
    Implements ILicense
    Implements IExecuteDocuments
    Implements ICurrentObjects
    Implements IImageList
    Implements ISuperToolTip
    Implements ILocalization
    Implements IColorSchema



    ''' <summary>
    ''' Exits quietly when the segmentation, its summary, the active segmentation control, its data
    ''' source or the data source's cube is Nothing.
    ''' </summary>
    Private Sub OnConnectToDashboardABC(ByVal MySegmentation As Cydalio.Olap.Data.Segmentation)

        If MySegmentation Is Nothing Then
            Return
        End If

        Dim mySummary As SegementationSummary = MySegmentation.SegementationSummary

        If mySummary Is Nothing Then
            Return
        End If

        Dim myMDX As String
        Dim myGroup1 As ReportGroupType
        Dim myGroup2 As ReportGroupType

        Dim mySheet As ReportSheetType
        Dim mySheets As ReportSheetTypes

        Dim mySegmentationControl As SegmentationControl

        Dim myPivot_A As PivotData
        Dim myPanel_A As ReportPanelType

        Dim myPivot_B As PivotData
        Dim myPanel_B As ReportPanelType

        Dim myPivot_C As PivotData
        Dim myPanel_C As ReportPanelType

        Dim myPivot_All As PivotData
        Dim myPanel_All As ReportPanelType

        Dim myReportPanel As DockMultiReport

        Dim myDataSource As DataSource

        ' Query parameters come from the active control rather than from the passed segmentation,
        ' so both must refer to the same analysis.
        mySegmentationControl = ActiveSegmentationControl

        If mySegmentationControl Is Nothing Then
            Return
        End If

        myDataSource = mySegmentationControl.DataSource

        If myDataSource Is Nothing Then
            Return
        End If

        ' Every PivotData below is built on this cube, so the method stops here when it is
        ' missing.
        If myDataSource.Cube Is Nothing Then
            Return
        End If

        myMDX = String.Empty

        mySheets = New ReportSheetTypes
        ' The second argument is whatever Count returns for the data source's DSOAttributes.
        mySheet = New ReportSheetType("Segmentation", Count(myDataSource.DSOAttributes))

        myGroup1 = New ReportGroupType("Group 1")
        myGroup2 = New ReportGroupType("Group 2")

        Dim myServer As String = mySegmentationControl.Server
        Dim myDatabase As String = mySegmentationControl.Database
        Dim myCubeName As String = mySegmentationControl.Cube

        Dim myDimension As String = mySegmentationControl.Dimension
        Dim myLevel As String = mySegmentationControl.Level

        Dim myTimeCube As Cube = mySegmentationControl.CubeWithTime

        ' The time cube's name is passed into every MDX builder and to every SaveDSO call below.
        Dim myTimeCubeName As String = myTimeCube.Name

        ' For ABC
        '============

        myMDX = mySummary.GetMdxSegement_A_ABC(myServer, myDatabase, myCubeName, myDimension, myLevel, myTimeCubeName,
                mySegmentationControl.HideZeros)

        ' SaveDSO runs after each of the four MDX builds, even when the returned query is empty.
        CType(myTimeCube, ICommonServer).SaveDSO(myTimeCubeName)

        ' A Nothing or empty string skips the panel. For example, if only the C query is empty,
        ' Group 2 holds just the aggregate panel.
        If Not String.IsNullOrEmpty(myMDX) Then

            ' Queries run against the data source's own cube, cast to Cube, not against the time
            ' cube.
            myPivot_A = New PivotData(CType(myDataSource.Cube, Cube), myMDX, False)
            myPivot_A.DataSource = myDataSource

            ' All four panels use DistributionByGroup with Normal usage and differ only in their
            ' MDX and caption.
            myPanel_A = New ReportPanelType(QueryTypeEnum.DistributionByGroup, myPivot_A, "A Segment", QueryUsageMode.Normal)
            myGroup1.ReportPanelTypes.Add(myPanel_A)

        End If

        '==========================================

        myMDX = mySummary.GetMdxSegement_B_ABC(myServer, myDatabase, myCubeName, myDimension, myLevel, myTimeCubeName,
                mySegmentationControl.HideZeros)

        CType(myTimeCube, ICommonServer).SaveDSO(myTimeCubeName)

        If Not String.IsNullOrEmpty(myMDX) Then

            myPivot_B = New PivotData(CType(myDataSource.Cube, Cube), myMDX, False)
            myPivot_B.DataSource = myDataSource

            myPanel_B = New ReportPanelType(QueryTypeEnum.DistributionByGroup, myPivot_B, "B Segment", QueryUsageMode.Normal)
            myGroup1.ReportPanelTypes.Add(myPanel_B)

        End If

        '==========================================

        myMDX = mySummary.GetMdxSegement_C_ABC(myServer, myDatabase, myCubeName, myDimension, myLevel, myTimeCubeName,
                mySegmentationControl.HideZeros)

        CType(myTimeCube, ICommonServer).SaveDSO(myTimeCubeName)

        If Not String.IsNullOrEmpty(myMDX) Then

            myPivot_C = New PivotData(CType(myDataSource.Cube, Cube), myMDX, False)
            myPivot_C.DataSource = myDataSource

            myPanel_C = New ReportPanelType(QueryTypeEnum.DistributionByGroup, myPivot_C, "C Segment", QueryUsageMode.Normal)
            myGroup2.ReportPanelTypes.Add(myPanel_C)

        End If

        '==============================================================================

        Dim myMeasures As String = mySegmentationControl.Measures

        ' The aggregate query is the only one that also receives the control's measures string.
        myMDX = mySummary.GetMdxSegement_Aggregate_ABC(myServer, myDatabase, myCubeName, myDimension, myLevel, myTimeCubeName,
                myMeasures, mySegmentationControl.HideZeros)

        CType(myTimeCube, ICommonServer).SaveDSO(myTimeCubeName)

        If Not String.IsNullOrEmpty(myMDX) Then

            myPivot_All = New PivotData(CType(myDataSource.Cube, Cube), myMDX, False)
            myPivot_All.DataSource = myDataSource

            myPanel_All = New ReportPanelType(QueryTypeEnum.DistributionByGroup, myPivot_All, "All Segments", QueryUsageMode.Normal)
            myGroup2.ReportPanelTypes.Add(myPanel_All)

        End If

        '==============================================================================

        If myGroup1.ReportPanelTypes.Count > 0 Then
            ' A group is added only when at least one of its two queries produced MDX.
            mySheet.ReportGroupTypes.Add(myGroup1)
        End If

        If myGroup2.ReportPanelTypes.Count > 0 Then
            mySheet.ReportGroupTypes.Add(myGroup2)
        End If

        ' The sheet itself is kept only when at least one group survived.
        If mySheet.ReportGroupTypes.Count > 0 Then
            mySheets.Add(mySheet)
        End If

        If mySheets.Count > 0 Then

            Dim MyForm As Form = Me

            ' The report receives this form as its owner along with the sheet list.
            myReportPanel = New DockMultiReport(MyForm, mySheets)

            myReportPanel.Text = "Segmentation"

            ' The panel is added to the ribbon's controls and then docked as a document, in that
            ' order.
            Me.PowerDashboardRibbon1.Controls.Add(myReportPanel)
            Me.PowerDashboardRibbon1.DockDocument(myReportPanel)

            ' The changed flag is cleared because building and docking the report does not count
            ' as a user edit.
            IsDocumentChanged = False

            myReportPanel.Show()

        End If

    End Sub

End Class
