Imports C1.Win.C1Ribbon
Imports Cydalio.Win.OLAP

Partial Public Class PowerPanels

    ''' <summary>
    ''' The Snap Shot button: the current pivot table keeps the values it shows as its snapshot (the
    ''' current values), which the values of its later queries (the updated values) are compared
    ''' with; the snapshot tab then shows how. PowerPanels.136.SnapShot holds the first version,
    ''' over a page history no part holds (README).
    ''' </summary>
    Private Sub OnRBSnapShotNewWindow(ByVal MySender As Object, ByVal e As System.EventArgs) Handles RBSnapShot.Click
        Dim MyTable As AdomdPivotTable = TryCast(Me.PivotTable, AdomdPivotTable)
        If MyTable Is Nothing Then Exit Sub
        MyTable.TakeSnapshot()
        Me.InitialiseSnapshotMenus()
    End Sub

    ''' <summary>
    ''' A snapshot calculation shows that view of the current pivot table's snapshot; a highlighting
    ''' entry shows its colours in the pickers, an icon set its images (InitialiseSnapshotMenus reads
    ''' the selections back).
    ''' </summary>
    Private Sub OnSimpleSelection(ByVal MySender As Object, ByVal e As EventArgs)
        Dim MyButton As RibbonButton = TryCast(MySender, RibbonButton)
        If mvarSnapshotChanged OrElse MyButton Is Nothing OrElse MyButton.Tag Is Nothing OrElse Me.PivotTable Is Nothing Then Exit Sub
        If TypeOf MyButton.Tag Is SnapshotViews Then
            Me.PivotTable.SnapshotView = CType(MyButton.Tag, SnapshotViews)
            Me.PivotTable.DisplaySnapshotImage()
        ElseIf TypeOf MyButton.Tag Is SnapshotSimpleIcons Then
            Me.PivotTable.SnapShotSetter.Icons = CType(MyButton.Tag, SnapshotSimpleIcons)
        End If
        Me.InitialiseSnapshotMenus()
    End Sub

    ''' <summary>
    ''' The fore and back colour pickers set the colours of the highlighting entry selected
    ''' (a rise, a fall, no change) and the snapshot is shown again in them.
    ''' </summary>
    Private Sub OnSelectedColor(ByVal MySender As Object, ByVal e As EventArgs)
        Dim MyButton As RibbonButton = TryCast(RCBSimpleColors.SelectedItem, RibbonButton)
        If mvarSnapshotChanged OrElse Me.PivotTable Is Nothing OrElse MyButton Is Nothing OrElse Not TypeOf MyButton.Tag Is SnapshotSimpleColors Then Exit Sub
        With Me.PivotTable.SnapShotSetter
            Select Case CType(MyButton.Tag, SnapshotSimpleColors)
                Case SnapshotSimpleColors.Positive
                    .PositiveFore = RCBSimpleForeColor.Color
                    .PositiveBack = RCBSimpleBackColor.Color
                Case SnapshotSimpleColors.Negative
                    .NegativeFore = RCBSimpleForeColor.Color
                    .NegativeBack = RCBSimpleBackColor.Color
                Case SnapshotSimpleColors.None
                    .NoneFore = RCBSimpleForeColor.Color
                    .NoneBack = RCBSimpleBackColor.Color
            End Select
        End With
        Me.PivotTable.DisplaySnapshotImage()
    End Sub

    ''' <summary>
    ''' The Show toggles (none, simple highlighting, icons) set how the current pivot table shows
    ''' its snapshot; the snapshot groups follow (InitialiseSnapshotMenus).
    ''' </summary>
    Private Sub OnRibbonItemClick(ByVal MySender As Object, ByVal e As EventArgs)
        If mvarSnapshotChanged OrElse Me.PivotTable Is Nothing Then Exit Sub
        If MySender Is RTBNone Then Me.PivotTable.SnapShotSetter.Type = SnapShotSetterType.None
        If MySender Is RTBSimple Then Me.PivotTable.SnapShotSetter.Type = SnapShotSetterType.Simple
        If MySender Is RTBIcons Then Me.PivotTable.SnapShotSetter.Type = SnapShotSetterType.Icons
        Me.PivotTable.DisplaySnapshotImage()
        Me.InitialiseSnapshotMenus()
    End Sub

    ''' <summary>
    ''' The Display button: the snapshot explorer lists the cells of the selected measure that rose,
    ''' fell or did not change (the "Show only" entry), with their current and updated values.
    ''' </summary>
    Private Sub OnRibbonSimpleDisplay(ByVal MySender As Object, ByVal e As EventArgs)
        Dim MyView As RibbonButton = TryCast(RCBSimpleView.SelectedItem, RibbonButton)
        Dim MyMeasure As RibbonButton = TryCast(RCBSimpleMeasures.SelectedItem, RibbonButton)
        If mvarSnapshotChanged OrElse MyView Is Nothing OrElse MyMeasure Is Nothing OrElse Not TypeOf MyMeasure.Tag Is Cydalio.Olap.Data.PivotMeasure Then Exit Sub
        Me.SnapshotExplorer.Visible = True
        Me.ShowExplorer(Me.SnapshotExplorer)
        Me.SnapshotExplorer.SimpleGrid.DisplayGrid(CType(MyMeasure.Tag, Cydalio.Olap.Data.PivotMeasure), CType(MyView.Tag, SnapshotSimpleColors))
    End Sub

End Class
