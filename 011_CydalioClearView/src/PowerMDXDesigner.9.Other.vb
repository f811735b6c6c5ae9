' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerMDXDesigner.9.vb.

Imports Cydalio.ClearView.DataAccess
Imports C1.Win.C1Ribbon
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports Cydalio.Solutions
Imports Cydalio.Win.Dialogs
Imports CydalioType = Cydalio.Common.Type
Imports Cydalio.OlapParser
Imports Cydalio.Win.OLAP
Imports Cydalio.Mdx.Linq
Imports Cydalio.ClearView.OLAP

Partial Public Class PowerMDXDesigner

    ''' <summary>
    ''' Responds to notifications from a cube objects source, choosing what to do by the property
    ''' value it reports. For PrepareContextMenu, the four add menu items are switched off, the
    ''' source decides from the parser builder and the clicked object which of them apply, and its
    ''' answers are copied back. Rows, columns, filter and subcube pass the object to the matching
    ''' target. Hierarchies builds a report of one sheet, one group and one MDX matrix panel from
    ''' the data source and hands it to the caller to execute.
    ''' </summary>
    Private Sub OnDimPropertyChanged(ByRef MySender As Cydalio.Win.OLAP.CubeObjectsSource, ByVal MyProperty As Cydalio.Win.OLAP.CubeObjectsSourceEnum, ByRef MyDataObject As Object)

        Select Case MyProperty

            Case Cydalio.Win.OLAP.CubeObjectsSourceEnum.PrepareContextMenu

                ' Switching the items off first means each one stays off unless the source reports
                ' it as allowed.
                Me.AddToRows.Enabled = False
                Me.AddToColumns.Enabled = False
                Me.AddToFilter.Enabled = False
                Me.AddToSubcube.Enabled = False

                MySender.PrepareContextMenu(Me.ParserBuilder, MyDataObject)

                ' CBool turns each of the source's menu flags into the Enabled state. A flag that
                ' is Nothing converts to False.
                Me.AddToRows.Enabled = CBool(MySender.MenuAddToRows)
                Me.AddToColumns.Enabled = CBool(MySender.MenuAddToColumns)
                Me.AddToFilter.Enabled = CBool(MySender.MenuAddToFilter)
                Me.AddToSubcube.Enabled = CBool(MySender.MenuAddToSubcube)

                Exit Sub

            Case Cydalio.Win.OLAP.CubeObjectsSourceEnum.Rows
                CType(Me.AddToRows, DataOlapReport).AddPivotItem(MyDataObject)

            Case Cydalio.Win.OLAP.CubeObjectsSourceEnum.Columns
                CType(Me.AddToColumns, DataOlapReport).AddPivotItem(MyDataObject)

            Case Cydalio.Win.OLAP.CubeObjectsSourceEnum.Filter
                CType(Me.AddToFilter, DataOlapReport).AddPivotItem(MyDataObject)

            Case Cydalio.Win.OLAP.CubeObjectsSourceEnum.Hierarchies

                ' No report is built when the data source is missing or its cube has no dimensions
                ' or no measure groups.
                If mvarDataSource Is Nothing Then Exit Sub

                Dim mvarCube As Cube
                Dim mxSheet As ReportSheetType
                Dim mxGroup As ReportGroupType
                Dim mxPanel As ReportPanelType
                Dim mxReport As ReportSheetTypes

                Try

                    ' This local mvarCube shadows the field of the same name, so the cube set in
                    ' the constructor is not touched here.
                    mvarCube = CType(mvarDataSource.DataObject, Cube)

                    If mvarCube Is Nothing Then Exit Sub
                    If mvarCube.Dimensions Is Nothing OrElse mvarCube.Dimensions.Count <= 0 Then Exit Sub
                    If mvarCube.MeasureGroups Is Nothing OrElse mvarCube.MeasureGroups.Count <= 0 Then Exit Sub

                    mxReport = New ReportSheetTypes
                    ' The sheet takes the data source's default measure group name as its second
                    ' argument, and the panel is created as an MDX matrix query in default usage
                    ' mode.
                    mxSheet = New ReportSheetType("Sheet 1", mvarDataSource.DefaultMeasureGroup.Name)
                    mxGroup = New ReportGroupType("Group 1")
                    mxPanel = New ReportPanelType(QueryTypeEnum.MDXMatrix, mvarDataSource, "PowerPanel 1", QueryUsageMode.Default)

                    mxGroup.ReportPanelTypes.Add(mxPanel)

                    mxSheet.ReportGroupTypes.Add(mxGroup)

                    ' The report nests one panel in one group in one sheet. It is then passed to
                    ' the caller cast as IExecuteDocuments, and that cast throws inside the Try
                    ' when the caller does not implement the interface.
                    mxReport.Add(mxSheet)

                    ' Execute the query with the default layout
                    CType(Me.Caller, IExecuteDocuments).Execute(mxReport, True)

                Catch ex As Exception

                End Try

            Case Cydalio.Win.OLAP.CubeObjectsSourceEnum.Subcube
                CType(Me.AddToSubcube, DataOlapReport).AddPivotItem(MyDataObject)

        End Select

    End Sub

End Class
