' Lets the user pick an OLAP data source and then either build an MDX report from it or hand it to
' segmentation analysis. Both Friend entry points share the same selection logic. With more than
' one solution they show a dialog listing data sources from every solution, and with exactly one
' they show only that solution's data sources. Both dialogs are filtered with "MSOLAP". A
' confirmed selection goes to a private overload that takes the DataSource. For the OLAP editor,
' that overload runs the MDX editor, wraps the resulting query in a one-sheet, one-group,
' one-panel report, and executes it on the calling panel.
#Region "Imports"

Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Windows.Forms.Design

Imports Cydalio
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Common.Query
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.Connection
Imports Cydalio.Win.SQL
Imports Cydalio.Win.OLAP
Imports Cydalio.Connectors.Tabular
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.ReportingServices
Imports Cydalio.ReportingServices.Data
Imports Cydalio.ReportingServices.Data.BIPBudget
Imports Cydalio.ReportingServices.Data.BIPForecast
Imports PowerPlatformType = Cydalio.Common.Constants.PowerPlatformType
Imports Cydalio.Solutions.Reports

Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Command
Imports C1.C1Excel
Imports C1.C1Report

#End Region
Partial Public Class SolutionSource
    Inherits System.Windows.Forms.TreeView
    Implements ISuperToolTip
    Implements IColorSchema
    Implements ILicense

#Region "Public methods"

#Region "OLAP Editor"

    ''' <summary>
    ''' Exits silently when there is no solution client or it holds zero solutions, so the dialogs
    ''' below can assume at least one solution exists.
    ''' </summary>
    Friend Sub CreateOlapEditor()
        Dim MySolution As Solution
        Dim MyDialogSelectSolution As DialogSelectDataSource = Nothing
        Dim MyDialogSelectAllDataSource As DialogSelectAllDataSource = Nothing
        Dim MyDataSource As DataSource
        Dim MyVisible As Boolean

        If Me.SolutionClient Is Nothing Then
            Exit Sub

        ElseIf Me.SolutionClient.Solutions.Count = 0 Then
            Exit Sub
        End If

        MyDataSource = Nothing
        ' MyVisible here means "more than one solution". For example, a Count of 1 gives False and
        ' takes the single-solution branch, which reads Solutions(0) directly.
        MyVisible = Me.SolutionClient.Solutions.Count > 1

        If MyVisible Then
            MyDialogSelectAllDataSource = New DialogSelectAllDataSource(Me.SolutionClient, Me.ImageList, "MSOLAP", Me.ColorSchema, Me)

            ' The Finally block disposes the dialog even if ShowDialog throws. The chosen
            ' DataSource is copied out before disposal, so it stays usable afterwards.
            Try
                MyDialogSelectAllDataSource.ShowDialog(Me)
                If MyDialogSelectAllDataSource.DialogOk AndAlso Not MyDialogSelectAllDataSource.DataSource Is Nothing Then
                    MyDataSource = MyDialogSelectAllDataSource.DataSource
                End If
            Finally
                If Not MyDialogSelectAllDataSource Is Nothing Then
                    MyDialogSelectAllDataSource.Dispose()
                End If
            End Try

        Else
            MySolution = Me.SolutionClient.Solutions(0)
            If MySolution Is Nothing Then Exit Sub
            ' A solution without a DataSourceClient cannot feed the dialog, so the method ends
            ' without showing anything.
            If MySolution.DataSourceClient Is Nothing Then Exit Sub

            MyDialogSelectSolution = New DialogSelectDataSource(MySolution.DataSourceClient, Me.ImageList, "MSOLAP", Me.ColorSchema, Me)

            Try
                MyDialogSelectSolution.ShowDialog(Me)
                If MyDialogSelectSolution.DialogOk AndAlso Not MyDialogSelectSolution.DataSource Is Nothing Then
                    MyDataSource = MyDialogSelectSolution.DataSource
                End If
            Finally
                If Not MyDialogSelectSolution Is Nothing Then
                    MyDialogSelectSolution.Dispose()
                End If
            End Try
        End If

        ' MyDataSource stays Nothing when the user cancels or confirms without a selection, and
        ' then no editor is opened.
        If Not MyDataSource Is Nothing Then Me.CreateOlapEditor(MyDataSource)

    End Sub

    ''' <summary>
    ''' Requires Caller to be an IPowerPanel. The CType further down also needs it to implement
    ''' IExecuteDocuments, otherwise the cast raises InvalidCastException after the editor has
    ''' closed.
    ''' </summary>
    Private Sub CreateOlapEditor(ByVal MyDataSource As DataSource)
        Dim MyCube As Cube
        Dim MyPowerPanel As IPowerPanel
        Dim MySQL As String
        Dim MyVisible As Boolean
        Dim MyEditor As PowerMDXEditor
        Dim MyPivotData As PivotData
        Dim MyGroup As ReportGroupType
        Dim MyReportPanel As ReportPanelType
        Dim MyWorksheet As ReportSheetType
        Dim MyWorksheets As ReportSheetTypes

        MyPowerPanel = Me.Caller
        If MyPowerPanel Is Nothing Then Exit Sub

        MyVisible = MyDataSource Is Nothing
        If MyVisible Then Exit Sub

        MySQL = String.Empty
        MyCube = MyDataSource.Cube

        If MyCube Is Nothing Then Exit Sub
        If MyCube.Measures Is Nothing Then Exit Sub
        ' A cube with zero measures aborts before the editor opens.
        MyVisible = MyCube.Measures.Count <= 0
        If MyVisible Then Exit Sub

        MyEditor = New PowerMDXEditor(MyPowerPanel, MyDataSource)
        Try
            MyEditor.ShowDialog(Me)
            ' MdxCommand is read only on confirmation, so a cancelled editor leaves MySQL empty.
            If MyEditor.DialogOk Then
                MySQL = MyEditor.MdxCommand
            End If
        Finally
            If Not MyEditor Is Nothing Then MyEditor.Dispose()
        End Try

        ' An empty or cancelled query skips report creation entirely.
        If Not String.IsNullOrEmpty(MySQL) Then

            MyPivotData = New PivotData(MyCube, MySQL, False)

            ' Builds the report bottom-up into a single sheet named "Sheet 1" that uses the data
            ' source's connection string. The sheet holds one group, and the group holds one MDX
            ' panel fed by MyPivotData.
            MyWorksheets = New ReportSheetTypes
            MyWorksheet = New ReportSheetType("Sheet 1", MyDataSource.ConnectionString)

            MyGroup = New ReportGroupType("Group 1")
            MyReportPanel = New ReportPanelType(QueryTypeEnum.MDX, MyPivotData, "PowerPanel 1", QueryUsageMode.Normal)
            ' The panel is given the selected DataSource explicitly, alongside the pivot data that
            ' carries the cube and query.
            MyReportPanel.DataSource = MyDataSource

            MyGroup.ReportPanelTypes.Add(MyReportPanel)
            MyWorksheet.ReportGroupTypes.Add(MyGroup)

            ' The sheet joins the collection only after its group and panel are attached, so the
            ' executed collection is already complete.
            MyWorksheets.Add(MyWorksheet)
            CType(MyPowerPanel, IExecuteDocuments).Execute(MyWorksheets, True)

        End If

    End Sub

#End Region

#Region "DAX Editor"


#End Region

#Region "Segmentation Analysis"

    ''' <summary>
    ''' Uses the same selection flow as CreateOlapEditor, including the "MSOLAP" filter and the
    ''' one-versus-many solution split. Only the final call differs.
    ''' </summary>
    Friend Sub CreateSegmentationAnalysis()
        Dim MySolution As Solution
        Dim MyDialogSelectSolution As DialogSelectDataSource = Nothing
        Dim MyDialogSelectAllDataSource As DialogSelectAllDataSource = Nothing
        Dim MyDataSource As DataSource
        Dim MyVisible As Boolean

        If Me.SolutionClient Is Nothing Then
            Exit Sub

        ElseIf Me.SolutionClient.Solutions.Count = 0 Then
            Exit Sub
        End If

        MyDataSource = Nothing
        MyVisible = Me.SolutionClient.Solutions.Count > 1

        If MyVisible Then
            MyDialogSelectAllDataSource = New DialogSelectAllDataSource(Me.SolutionClient, Me.ImageList, "MSOLAP", Me.ColorSchema, Me)

            Try
                MyDialogSelectAllDataSource.ShowDialog(Me)
                If MyDialogSelectAllDataSource.DialogOk AndAlso Not MyDialogSelectAllDataSource.DataSource Is Nothing Then
                    MyDataSource = MyDialogSelectAllDataSource.DataSource
                End If
            Finally
                If Not MyDialogSelectAllDataSource Is Nothing Then
                    MyDialogSelectAllDataSource.Dispose()
                End If
            End Try

        Else
            ' With exactly one solution, index 0 is guaranteed to exist by the Count checks above.
            MySolution = Me.SolutionClient.Solutions(0)
            If MySolution Is Nothing Then Exit Sub
            If MySolution.DataSourceClient Is Nothing Then Exit Sub

            MyDialogSelectSolution = New DialogSelectDataSource(MySolution.DataSourceClient, Me.ImageList, "MSOLAP", Me.ColorSchema, Me)

            Try
                MyDialogSelectSolution.ShowDialog(Me)
                If MyDialogSelectSolution.DialogOk AndAlso Not MyDialogSelectSolution.DataSource Is Nothing Then
                    MyDataSource = MyDialogSelectSolution.DataSource
                End If
            Finally
                If Not MyDialogSelectSolution Is Nothing Then
                    MyDialogSelectSolution.Dispose()
                End If
            End Try
        End If

        ' Passes a confirmed data source to the CreateSegmentationAnalysis overload that takes a
        ' DataSource. A cancelled dialog ends the method here.
        If Not MyDataSource Is Nothing Then Me.CreateSegmentationAnalysis(MyDataSource)

    End Sub

#End Region

#End Region

End Class
