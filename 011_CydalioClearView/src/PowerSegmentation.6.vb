' Left out (README): the ribbon handlers of another segmentation editor (SegmentationDimensions/Measures/Filters lists, MenuClearDimensions..., SegmentationControl.Clear/Execute(SegmentationQuery), saving through DataSource.Folder and a report model of ServerName/DatabaseName/PanelFile) that nothing wires.
Imports C1.Win.C1Ribbon
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Common
Imports Cydalio.Solutions
Imports Cydalio.Win.OLAP.Source

Partial Public Class PowerSegmentation
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements ISegmentationControlEvents, ISuperToolTip, _
    IDesignOlapReport, IStatusBar, ILocalization, ILicense, IImageList, IColorSchema

#Region "Variables"

#End Region

    ''' <summary>
    ''' Acts on the menu item that raised the event, compared by reference. Clear All resets the
    ''' filters with Reset, while Clear Filters only empties their Items. UpdateData then runs for
    ''' any non-Nothing sender, even one that matches no case.
    ''' </summary>
    Private Sub MenuClearAll_Click(ByVal MySender As Object, ByVal e As System.EventArgs)
        If MySender Is Nothing Then Exit Sub

        ' Select Case True runs only the first case whose identity test is true.
        Select Case True
            Case MySender Is MenuClearAll
                SegmentationDimensions.Items.Clear()
                SegmentationMeasures.Items.Clear()
                SegmentationFilters.Reset()
            Case MySender Is MenuClearDimensions
                SegmentationDimensions.Items.Clear()
            Case MySender Is MenuClearMeasures
                SegmentationMeasures.Items.Clear()
            Case MySender Is MenuClearFilters
                SegmentationFilters.Items.Clear()
        End Select

        UpdateData()
    End Sub

    ''' <summary>
    ''' With no cube the segmentation control is cleared and no query runs. Otherwise UpdateData is
    ''' called first, then SegmentationQuery is executed.
    ''' </summary>
    Private Sub MenuExecute_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim CubeIsMissing As Boolean

        CubeIsMissing = (Cube Is Nothing)

        If CubeIsMissing Then
            SegmentationControl.Clear()
        Else
            UpdateData()
            SegmentationControl.Execute(SegmentationQuery)
        End If
    End Sub

    Private Sub MenuSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim MySolutionFile As SolutionFile
        Dim MyPanel As IPowerPanel

        ' The save needs a cube and a data source folder with a parent, because that parent is
        ' cast to Solution for the dialog.
        If Cube Is Nothing Then Exit Sub
        If DataSource Is Nothing Then Exit Sub
        If DataSource.Folder Is Nothing Then Exit Sub
        If DataSource.Folder.Parent Is Nothing Then Exit Sub

        MySolutionFile = Nothing
        MyPanel = CType(MainPanel, IPowerPanel)

        ' SolutionFile is read after the dialog closes, whatever the dialog returns. Any
        ' non-Nothing file is added to the solution explorer before the report is built.
        Using MyDialog As New DialogSave(MyPanel, CType(DataSource.Folder.Parent, Solution))
            MyDialog.ShowDialog(Me)
            MySolutionFile = CType(MyDialog.SolutionFile, SolutionFile)
            If MySolutionFile IsNot Nothing Then
                MainPanel.SolutionExplorer.AddSolutionFile(MySolutionFile)
            End If
        End Using

        ' Nothing here ends the save with no report created.
        If MySolutionFile Is Nothing Then Exit Sub

        Try
            ' Only the first sheet, group and panel types are filled in. They are named after the
            ' solution file, and the panel gets the cube's server, database and cube name.
            Dim MySheetTypes As ReportSheetTypes = CType(GetReportSheetTypes(CVDashboardLayoutEnum.Default, mvarDataSource.Folder.Parent), ReportSheetTypes)
            If MySheetTypes Is Nothing Then Exit Sub
            If MySheetTypes.Count <= 0 Then Exit Sub

            Dim MySheetType As ReportSheetType = MySheetTypes(0)
            MySheetType.Name = MySolutionFile.Name
            If MySheetType.ReportGroupTypes.Count <= 0 Then Exit Sub

            Dim MyGroupType As ReportGroupType = MySheetType.ReportGroupTypes(0)
            If MyGroupType.ReportPanelTypes.Count <= 0 Then Exit Sub

            Dim MyPanelType As ReportPanelType = MyGroupType.ReportPanelTypes(0)
            MyPanelType.Name = MySolutionFile.Name
            MyPanelType.ServerName = Cube.ServerName
            MyPanelType.DatabaseName = Cube.DatabaseName
            MyPanelType.CubeName = Cube.Name

            MySolutionFile.CreateReportSheets(MySheetTypes, New LinkedParameters(), String.Empty, False)

            ' Index 0 is read here with no count checks, unlike the type lists above.
            Dim MySheet As ReportSheet = MySolutionFile.ReportSheets(0)
            Dim MyGroup As ReportGroup = MySheet.ReportGroups(0)
            Dim MyReportPanel As ReportPanel = MyGroup.ReportPanels(0)
            If MyReportPanel.PanelFile Is Nothing Then Exit Sub

            Cube.SaveToFile(MyReportPanel.PanelFile.FullName, True)
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(Me, ex.Message)
        End Try
    End Sub

#Region " Designer Variables "

#End Region

End Class
