' Builds a multi-sheet report from the results of an A/B/C segmentation and shows it in a docked
' tab of the main window. The single method first checks the segmentation, its summary, the form's
' segmentation control, and that control's data source and cube, and returns silently if any of
' them is missing. It then asks the summary for one query string per segment, A, B and C, using
' column names taken from the control. Each non-empty query becomes one pivot panel inside one
' group inside one sheet. A report tab is added only when at least one sheet was built.
Imports System.Data.SqlClient
Imports C1.Win.C1Ribbon
Imports System.IO.IsolatedStorage
Imports Microsoft.VisualBasic.FileIO
Imports Cydalio.Common.Data.CommonSQLs
Imports Cydalio.Common
Imports Cydalio.Solutions
Imports Cydalio.Common.Data
Imports Cydalio.Win.Controls
Imports Cydalio.Olap.Common
Imports Cydalio.Common.Analysis
Imports System.Runtime.Remoting.Lifetime
Imports C1.Win.C1Report
Imports Cydalio.DBServer
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Connectors.Analysis
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.SQL
Imports Cydalio.Connectors.Olap.Sources
Imports Cydalio.Win.Controls.IExplorers
Imports Cydalio.Connectors.Olap.Model
Imports Cydalio.Win.Controls.CSharp
Imports ExcelWriter = Cydalio.Common.Reporting.Excel.Writer
Imports System.Linq.Expressions
Imports Cydalio.Olap.Common.AnalyticsData
Imports Cydalio.Win.OLAP.CSharp
Imports Cydalio.Common.Reporting
Imports Cydalio.Connectors.Olap
Imports Cydalio.Win.OLAP.TimeIntelligence
Imports Cydalio.Connectors.Olap.Utils
Imports Cydalio.Common.Reporting.Bindings
Imports Cydalio.DSO.Reporting.Reporters
Imports Cydalio.Olap.Common.CSharp
Imports Cydalio.Olap.Common.FormulasTypes

Partial Public Class PowerWindow
    Inherits C1RibbonForm
    Implements IPivotTableEvents, ISQLTableEvents, ISegmentationControlEvents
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
    ''' Called with the finished segmentation; the return value is nothing, and every failed check
    ''' exits without a message, so a caller cannot tell whether a tab was opened.
    ''' </summary>
    Private Sub OnConnectToSheetsABC(ByVal MySegmentation As Cydalio.Olap.Data.Segmentation)

        If MySegmentation Is Nothing Then
            Exit Sub
        End If

        ' The three segment queries all come from Summary, so without it there is nothing to
        ' build.
        If MySegmentation.Summary Is Nothing Then
            Exit Sub
        End If

        ' SegmentationControl is the form's member; it supplies the table and column names and the
        ' data source used for every sheet.
        Dim MySegmentationControl As Cydalio.BIAnalysis.Segmentation.SegmentationControl = SegmentationControl

        If MySegmentationControl Is Nothing Then
            Exit Sub
        End If

        Dim MySP As String
        Dim MySheets As ReportSheetTypes

        ' MySP is reused for all three queries, and MySheets collects only the sheets whose query
        ' came back non-empty.
        MySP = String.Empty
        MySheets = New ReportSheetTypes

        Dim DS As Cydalio.Solutions.DataSource = MySegmentationControl.DataSource

        If DS Is Nothing Then
            Exit Sub
        End If

        ' Each PivotData below is constructed on DS.Cube, so a data source without a cube ends the
        ' method here.
        If DS.Cube Is Nothing Then
            Exit Sub
        End If

        Dim MyGroup As ReportGroupType
        Dim MyGroup1 As ReportGroupType
        Dim MyGroup2 As ReportGroupType

        Dim MyReport As DockMultiReport

        Dim MyPanel As ReportPanelType
        Dim MyPanel1 As ReportPanelType
        Dim MyPanel2 As ReportPanelType

        Dim MySheet As ReportSheetType
        Dim MySheet1 As ReportSheetType
        Dim MySheet2 As ReportSheetType

        Dim MyPivotData_A As Cydalio.Olap.Data.PivotData
        Dim MyPivotData_B As Cydalio.Olap.Data.PivotData
        Dim MyPivotData_C As Cydalio.Olap.Data.PivotData

        ' The database argument comes from the control's own Cube, while the pivot data is built
        ' on DS.Cube; the control's OptimizeAnalysis value is converted with CBool before it is
        ' passed.
        MySP = MySegmentation.Summary.GetMdxSegement_A_ABC(MySegmentationControl.FactTableName, _
                                      MySegmentationControl.CustomerColumnName, _
                                      MySegmentationControl.ProductColumnName, _
                                      MySegmentationControl.SupplierColumnName, _
                                      MySegmentationControl.SalesAmountColumnName, _
                                      MySegmentationControl.Cube.Database, _
                                      CBool(MySegmentationControl.OptimizeAnalysis))

        ' A null or empty string skips this segment only; for example, if only the B query returns
        ' text, the report has a single sheet named "B Segment".
        If Not String.IsNullOrEmpty(MySP) Then
            MyPivotData_A = New Cydalio.Olap.Data.PivotData(DS.Cube, MySP, False)
            MyPivotData_A.DataSource = DS
            ' Each sheet carries the segment label and the name of the data source's connection.
            MySheet = New ReportSheetType("A Segment", DS.Connection.Name)
            ' Every sheet gets its own group, and each of the three groups is named "Group 1", so
            ' group names repeat across sheets.
            MyGroup = New ReportGroupType("Group 1")
            MyPanel = New ReportPanelType(QueryTypeEnum.Pivot, MyPivotData_A, "A Segment")
            MyGroup.ReportPanelTypes.Add(MyPanel)
            MySheet.ReportGroupTypes.Add(MyGroup)
            MySheets.Add(MySheet)
        End If

        ' Same steps as segment A, with the B query and the second set of sheet, group and panel
        ' variables.
        MySP = MySegmentation.Summary.GetMdxSegement_B_ABC(MySegmentationControl.FactTableName, _
                                      MySegmentationControl.CustomerColumnName, _
                                      MySegmentationControl.ProductColumnName, _
                                      MySegmentationControl.SupplierColumnName, _
                                      MySegmentationControl.SalesAmountColumnName, _
                                      MySegmentationControl.Cube.Database, _
                                      CBool(MySegmentationControl.OptimizeAnalysis))

        If Not String.IsNullOrEmpty(MySP) Then
            MyPivotData_B = New Cydalio.Olap.Data.PivotData(DS.Cube, MySP, False)
            MyPivotData_B.DataSource = DS
            MySheet1 = New ReportSheetType("B Segment", DS.Connection.Name)
            MyGroup1 = New ReportGroupType("Group 1")
            MyPanel1 = New ReportPanelType(QueryTypeEnum.Pivot, MyPivotData_B, "B Segment")
            MyGroup1.ReportPanelTypes.Add(MyPanel1)
            MySheet1.ReportGroupTypes.Add(MyGroup1)
            MySheets.Add(MySheet1)
        End If

        ' Same steps again for segment C; sheets are added in A, B, C order, which sets their
        ' order in the report.
        MySP = MySegmentation.Summary.GetMdxSegement_C_ABC(MySegmentationControl.FactTableName, _
                                      MySegmentationControl.CustomerColumnName, _
                                      MySegmentationControl.ProductColumnName, _
                                      MySegmentationControl.SupplierColumnName, _
                                      MySegmentationControl.SalesAmountColumnName, _
                                      MySegmentationControl.Cube.Database, _
                                      CBool(MySegmentationControl.OptimizeAnalysis))

        If Not String.IsNullOrEmpty(MySP) Then
            MyPivotData_C = New Cydalio.Olap.Data.PivotData(DS.Cube, MySP, False)
            MyPivotData_C.DataSource = DS
            MySheet2 = New ReportSheetType("C Segment", DS.Connection.Name)
            MyGroup2 = New ReportGroupType("Group 1")
            MyPanel2 = New ReportPanelType(QueryTypeEnum.Pivot, MyPivotData_C, "C Segment")
            MyGroup2.ReportPanelTypes.Add(MyPanel2)
            MySheet2.ReportGroupTypes.Add(MyGroup2)
            MySheets.Add(MySheet2)
        End If

        ' With zero sheets, no tab is created and the docking tab is left unchanged.
        If MySheets.Count > 0 Then
            ' The report is given this window as owner together with the collected sheets, and its
            ' tab caption is always "Segmentation".
            MyReport = New DockMultiReport(Me, MySheets)
            MyReport.Text = "Segmentation"
            Me.ReportsDockingTab.TabPages.Add(MyReport)
            ' The new tab is selected before IsDocumentChanged is reset to False and the report
            ' takes focus.
            Me.ReportsDockingTab.SelectedTab = MyReport
            IsDocumentChanged = False
            MyReport.Focus()
        End If

    End Sub

End Class
