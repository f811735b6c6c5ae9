' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from SolutionSource.17.vb.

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

Partial Public Class SolutionSource

    ''' <summary>
    ''' Lets the user write a DAX query against a data source and runs the result as a new document.
    ''' It checks that a caller and a data source exist and that the cube has measures. It then
    ''' shows the DAX editor modally and keeps its SQL only when the dialog was confirmed. Non-empty
    ''' text is wrapped in a one-sheet, one-group, one-panel report tree that the caller executes.
    ''' </summary>
    Private Sub CreateDAXEditor(ByVal MyDataSource As DataSource)
        Dim MyCube As Cube
        Dim MyPowerPanel As IPowerPanel
        Dim MySQL As String
        Dim MyVisible As Boolean
        Dim MyEditor As PowerDAXEditor
        Dim MyData As DAXData
        Dim MyGroup As ReportGroupType
        Dim MyReportPanel As ReportPanelType
        Dim MyWorksheet As ReportSheetType
        Dim MyWorksheets As ReportSheetTypes

        MyPowerPanel = Me.Caller
        If MyPowerPanel Is Nothing Then Exit Sub

        ' MyVisible serves only as a flag here: a missing data source ends the method.
        MyVisible = MyDataSource Is Nothing
        If MyVisible Then Exit Sub

        MySQL = String.Empty
        ' The cube is taken from the data source's SQL property. A missing cube, null measures or
        ' zero measures all exit before the editor opens.
        MyCube = MyDataSource.SQL

        If MyCube Is Nothing Then Exit Sub
        If MyCube.GetMeasures Is Nothing Then Exit Sub
        MyVisible = MyCube.GetMeasures.Count <= 0
        If MyVisible Then Exit Sub

        MyEditor = New PowerDAXEditor(MyPowerPanel, MyDataSource)
        Try
            MyEditor.Init()
            MyEditor.ShowDialog(Me)
            ' Cancelling leaves MySQL empty, so the block below is skipped.
            If MyEditor.DialogOk Then
                MySQL = MyEditor.SQL
            End If
        Finally
            If Not MyEditor Is Nothing Then MyEditor.Dispose()
        End Try

        If Not SQLText.IsNullOrEmpty(MySQL) Then
            MyData = New DAXData
            MyData.Init(MyDataSource)
            MyData.Create(MySQL)

            MyWorksheets = New ReportSheetTypes
            MyWorksheet = New ReportSheetType("Sheet 1", MyDataSource.Conn)

            MyGroup = New ReportGroupType("Group 1")
            MyReportPanel = New ReportPanelType(QueryTypeEnum.DAXQuery, MyData, "PowerPanel 1", QueryUsageMode.Normal)

            ' The tree is built bottom-up: the panel goes into the group, the group into the sheet
            ' and the sheet into the collection, before anything executes.
            MyGroup.ReportPanelTypes.Add(MyReportPanel)
            MyWorksheet.ReportGroupTypes.Add(MyGroup)

            MyWorksheets.Add(MyWorksheet)
            ' The caller must also implement IExecuteDocuments, because CType throws here if it
            ' does not.
            CType(MyPowerPanel, IExecuteDocuments).Execute(MyWorksheets, True)

        End If

    End Sub

End Class
