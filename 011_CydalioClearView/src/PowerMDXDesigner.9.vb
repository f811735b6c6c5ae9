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
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IStatusBar
    Implements Cydalio.Common.ISuperToolTip
    Implements IDesignOlapReport
    Implements IPivotTableEvents
    Implements IQueryHistory
    Implements ILicense
    Implements IImageList
    Implements IColorSchema

#Region " Private Variables "

#End Region

    Private Sub OnMeasureGroupSelected(ByVal MySender As Object, ByVal e As EventArgs)

        Dim mgBtn As RibbonButton

        If MySender Is Nothing Then Exit Sub

        mgBtn = TryCast(MySender, RibbonButton)

        If mgBtn Is Nothing Then Exit Sub
        If mgBtn.Tag Is Nothing Then Exit Sub

        ' The exact runtime type is compared, so a subclass of MeasureGroups or MeasureGroup
        ' matches neither branch and the click does nothing.
        If mgBtn.Tag.GetType() Is GetType(MeasureGroups) Then

            ' Errors while clearing the tabs are swallowed so the button below is still checked.
            Try
                tabAbout.ClearContent()
                tabConfirm.ClearContent()
                tabResults.ClearContent()
            Catch ex As Exception
            End Try
            Me.RibbonBuilder.RibbonCheck(mgBtn)

        ElseIf mgBtn.Tag.GetType() Is GetType(MeasureGroup) Then

            ' Errors while filling the tabs are swallowed so the button below is still checked.
            Try
                tabAbout.FillContent(CType(mgBtn.Tag, MeasureGroup))
                tabConfirm.FillContent(CType(mgBtn.Tag, MeasureGroup))
                tabResults.FillContent(CType(mgBtn.Tag, MeasureGroup))
            Catch ex As Exception
            End Try
            Me.RibbonBuilder.RibbonCheck(mgBtn)

        End If

    End Sub

    Protected Sub OnButtonOkClick(ByVal MySender As Object, ByVal e As System.EventArgs)

        If Not mvarPivotQuery Is Nothing Then
            Try

                OlapReportBuilder.OnExecute(mvarPivotQuery, True)

            Catch EX As Exception

            End Try
        End If

        ' The dialog is hidden and counted as accepted even when the execute above threw.
        Me.Hide()
        mvarDialogOk = True

    End Sub

    Protected Sub OnButtonCancelClick(ByVal MySender As Object, ByVal e As System.EventArgs)

        Me.Hide()
        mvarDialogOk = False

    End Sub

    Protected Sub OnButtonHelpClick(ByVal MySender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub OnDimPropertyChanged(ByRef MySender As Cydalio.Win.OLAP.CubeObjectsSource, ByVal MyProperty As Cydalio.Win.OLAP.CubeObjectsSourceEnum, ByRef MyDataObject As Object)

        Select Case MyProperty

            Case Cydalio.Win.OLAP.CubeObjectsSourceEnum.PrepareContextMenu

                ' All four items start disabled, so only those the sender marks as allowed become
                ' enabled again.
                Me.AddToRows.Enabled = False
                Me.AddToColumns.Enabled = False
                Me.AddToFilter.Enabled = False
                Me.AddToSubcube.Enabled = False

                MySender.PrepareContextMenu(Me.ParserBuilder, MyDataObject)

                Me.AddToRows.Enabled = CBool(MySender.MenuAddToRows)
                Me.AddToColumns.Enabled = CBool(MySender.MenuAddToColumns)
                Me.AddToFilter.Enabled = CBool(MySender.MenuAddToFilter)
                Me.AddToSubcube.Enabled = CBool(MySender.MenuAddToSubcube)

                ' Preparing the context menu adds nothing to the report, so the handler stops
                ' here.
                Exit Sub

            Case Cydalio.Win.OLAP.CubeObjectsSourceEnum.Rows
                CType(Me.AddToRows, DataOlapReport).AddPivotItem(MyDataObject)

            Case Cydalio.Win.OLAP.CubeObjectsSourceEnum.Columns
                CType(Me.AddToColumns, DataOlapReport).AddPivotItem(MyDataObject)

            Case Cydalio.Win.OLAP.CubeObjectsSourceEnum.Filter
                CType(Me.AddToFilter, DataOlapReport).AddPivotItem(MyDataObject)

            Case Cydalio.Win.OLAP.CubeObjectsSourceEnum.Hierarchies

                ' A default report is built only for a cube with at least one dimension and one
                ' measure group.
                If mvarDataSource Is Nothing Then Exit Sub

                Dim mvarCube As Cube
                Dim mxSheet As ReportSheetType
                Dim mxGroup As ReportGroupType
                Dim mxPanel As ReportPanelType
                Dim mxReport As ReportSheetTypes

                ' Any failure while building or executing the default report is swallowed and
                ' leaves the dialog as it was.
                Try

                    mvarCube = CType(mvarDataSource.DataObject, Cube)

                    If mvarCube Is Nothing Then Exit Sub
                    If mvarCube.Dimensions Is Nothing OrElse mvarCube.Dimensions.Count <= 0 Then Exit Sub
                    If mvarCube.MeasureGroups Is Nothing OrElse mvarCube.MeasureGroups.Count <= 0 Then Exit Sub

                    ' The default layout is one sheet for the default measure group, holding one
                    ' group with a single MDX matrix panel.
                    mxReport = New ReportSheetTypes
                    mxSheet = New ReportSheetType("Sheet 1", mvarDataSource.DefaultMeasureGroup.Name)
                    mxGroup = New ReportGroupType("Group 1")
                    mxPanel = New ReportPanelType(QueryTypeEnum.MDXMatrix, mvarDataSource, "PowerPanel 1", QueryUsageMode.Default)

                    mxGroup.ReportPanelTypes.Add(mxPanel)

                    mxSheet.ReportGroupTypes.Add(mxGroup)

                    mxReport.Add(mxSheet)

                    ' Execute the query with the default layout
                    CType(Me.Caller, IExecuteDocuments).Execute(mxReport, True)

                Catch ex As Exception

                End Try

            Case Cydalio.Win.OLAP.CubeObjectsSourceEnum.Subcube
                CType(Me.AddToSubcube, DataOlapReport).AddPivotItem(MyDataObject)

        End Select

    End Sub

    Private Sub OlapReportBuilder_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)

        Select Case e.KeyCode
            Case Keys.Enter
                ' Enter is ignored while OK is disabled, so the keyboard cannot get past the
                ' button's state. Escape and F1 always act.
                If Not Me.cmdOK.Enabled Then Exit Sub
                Me.OnButtonOkClick(Nothing, EventArgs.Empty)

            Case Keys.Escape
                Me.OnButtonCancelClick(Nothing, EventArgs.Empty)

            Case Keys.F1
                Me.OnButtonHelpClick(Nothing, EventArgs.Empty)

        End Select

    End Sub

    Private Sub PivotTableWindow_Shown(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Focus moves to the design grid only on the first Shown event.
        If Not mvarIsShown Then
            mvarIsShown = True
            If Not Me.OlapReportBuilder Is Nothing Then
                Me.DesignGrid.Select()
            End If
        End If

    End Sub

    Private Sub OnMeClosing(ByVal MySender As Object, ByVal e As System.ComponentModel.CancelEventArgs)

        Dim mvarIsMinimized As Boolean

        Try
            ' A minimized window is restored first, so setting Minimized below always changes the
            ' window state.
            mvarIsMinimized = (Me.WindowState = FormWindowState.Minimized)
            If mvarIsMinimized Then
                Me.WindowState = FormWindowState.Normal
            End If
            Me.WindowState = FormWindowState.Minimized
            If Not Me.OlapReportBuilder Is Nothing Then
                Me.OlapReportBuilder.Activate()
            End If
        Catch ex As Exception
        End Try

    End Sub

End Class
