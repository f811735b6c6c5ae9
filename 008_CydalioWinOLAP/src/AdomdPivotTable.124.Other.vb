' Switches the snapshot display mode from a menu click, then recomputes the snapshot values and
' redraws the grid.
Imports C1.Win.C1FlexGrid
Imports Cydalio.Common.Math.Statistics
Imports Cydalio.Olap
Imports Cydalio.Olap.Data

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    Private Sub CalculateSnapShotMeasure(ByVal MySender As Object, ByVal e As EventArgs)
        Dim menuItem As ToolStripMenuItem
        Dim tmpMeasure As StaticMember
        Dim tmpNames As String
        'MySender is the menu item that holds the measure

        If MySender Is Nothing Then Exit Sub
        ' The type check is exact, so a class derived from ToolStripMenuItem is ignored as well.
        If MySender.GetType IsNot GetType(ToolStripMenuItem) Then Exit Sub
        menuItem = CType(MySender, ToolStripMenuItem)
        If menuItem.Tag Is Nothing Then Exit Sub
        If menuItem.Tag.GetType IsNot GetType(StaticMember) Then Exit Sub
        tmpMeasure = CType(menuItem.Tag, StaticMember)
        ' Only a member whose unique name starts with [Measures] counts; a click carrying any
        ' other member does nothing.
        If Not tmpMeasure.UN.StartsWith("[Measures]") Then Exit Sub

        ' The menu caption picks the mode, so it must equal one of the case labels below.
        tmpNames = menuItem.Text

        'Handle SnapShot display format
        Select Case tmpNames
            Case "Default (Updated Over Current)"
                mvarSnapshotDisplay = SnapshotDisplayMode.None
            Case "Difference (Current - Updated)"
                mvarSnapshotDisplay = SnapshotDisplayMode.DiffInValue
            Case "Difference In % (Current - Updated)/Current"
                mvarSnapshotDisplay = SnapshotDisplayMode.DiffInPercent
            Case "Ratio (Current/Updated)"
                mvarSnapshotDisplay = SnapshotDisplayMode.CurrentRatio
            Case "Markup (Current - Updated)/Updated"
                mvarSnapshotDisplay = SnapshotDisplayMode.MarkupIn
        End Select
        ' Any other caption leaves mvarSnapshotDisplay unchanged, yet values are still recomputed
        ' and the grid refreshed; values are updated before the refresh so the grid draws the new
        ' numbers.
        UpdateSnapshotValues()
        RefreshGrid()
    End Sub

End Class
