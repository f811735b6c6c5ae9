' Four context-menu handlers turn a clicked pivot cell into a new highlighting exception rule on
' that cell's measure. Each expects the menu item's Tag to hold the AdomdPivotCell it was opened
' for. Each builds a PivotException from the cell's measure and the dimension of the cell's
' SolveException, then appends it to the measure's Exceptions. It redraws it with
' DisplayExceptions inside a BeginUpdate/EndUpdate pair and raises ExceptionChanged. The handlers
' differ only in the connector they set and whether the colour is red (Min, MinMore) or green
' (Max, MaxMore).
Imports Cydalio
Imports Cydalio.Win.Controls
Imports Cydalio.Solutions
Imports C1.Win.C1Ribbon
Imports Cydalio.Common
Imports Cydalio.Olap.Data
Imports Cydalio.OlapServer
Imports C1.Win.C1FlexGrid
Imports Cydalio.Win.Controls.FormLanguage
Imports C1.Win.C1Chart
Imports C1.Win.C1SuperTooltip
Imports C1.Win.C1InputPanel
Imports C1.Win.C1Chart3D
Imports Microsoft.AnalysisServices.AdomdClient
Imports System.Windows.Forms
Imports Cydalio.OLAPserver.Adomd

#If NOLAPVIEW = 0 Then
''' <summary>
''' Adomd Pivot table control
''' </summary>
''' <remarks></remarks>
Partial Public Class AdomdPivotTable
    Inherits PivotTable
    ''' <summary>
    ''' Adds a Min exception for the measure of the cell stored in the clicked menu item's Tag; does
    ''' nothing if the sender, Tag or measure do not qualify.
    ''' </summary>
    Private Sub ExceptionCellMinClicked(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The check compares exact runtime types, so a sender whose type derives from
        ' ToolStripMenuItem is ignored rather than handled.
        If Not sender Is Nothing AndAlso sender.GetType() Is GetType(ToolStripMenuItem) Then
            Dim item As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
            ' The Tag must be exactly an AdomdPivotCell; any other or empty Tag leaves the pivot
            ' unchanged.
            If Not item Is Nothing AndAlso Not item.Tag Is Nothing AndAlso item.Tag.GetType() Is GetType(AdomdPivotCell) Then
                Dim cell As AdomdPivotCell = CType(item.Tag, AdomdPivotCell)
                If Not cell.Measure Is Nothing Then
                    ' The measure caption goes to the constructor, while the unique name below is
                    ' what links the rule to its measure.
                    Dim pivotException As New Cydalio.Olap.Data.PivotException(cell.Measure.Caption)
                    pivotException.MeasureName = cell.Measure.UniqueName
                    ' The new rule starts as not applied; DisplayExceptions is then called with it
                    ' directly.
                    pivotException.IsApplied = False
                    pivotException.SolveConnector = Olap.Data.PivotExceptionConnector.Min
                    pivotException.PivotName = Me.Name
                    ' An alpha of 180 out of 255 gives a semi-transparent red, so the cell's
                    ' content stays visible under the highlight.
                    pivotException.BackColor = Color.FromArgb(180, Color.Red)
                    pivotException.ForeColor = Color.Black
                    ' DimensionName is only assigned when the cell's SolveException names a
                    ' dimension; otherwise the constructor's value stays.
                    If Not cell.SolveException.ExDimension Is Nothing Then
                        pivotException.DimensionName = cell.SolveException.ExDimension.UniqueName
                    End If
                    ' The rule is stored on the measure before it is displayed, so redraws and
                    ' ExceptionChanged listeners can find it in Exceptions.
                    cell.Measure.Exceptions.Add(pivotException)
                    ' DisplayExceptions runs between BeginUpdate and EndUpdate, so the grid
                    ' changes it makes are grouped into a single update.
                    Me.BeginUpdate()
                    Me.DisplayExceptions(CType(cell.Measure, Cydalio.Olap.Data.PivotMeasure), pivotException)
                    Me.EndUpdate()
                    ' Listeners are told after the display step, passing the measure whose
                    ' exception list grew.
                    Me.OnPropertyChanged(Me, PivotTableEvents.ExceptionChanged, cell.Measure)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same flow as the Min handler, but the rule uses the MinMore connector with the same red
    ''' highlight.
    ''' </summary>
    Private Sub ExceptionCellMinMoreClicked(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not sender Is Nothing AndAlso sender.GetType() Is GetType(ToolStripMenuItem) Then
            Dim item As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
            If Not item Is Nothing AndAlso Not item.Tag Is Nothing AndAlso item.Tag.GetType() Is GetType(AdomdPivotCell) Then
                Dim cell As AdomdPivotCell = CType(item.Tag, AdomdPivotCell)
                If Not cell.Measure Is Nothing Then
                    Dim pivotException As New Cydalio.Olap.Data.PivotException(cell.Measure.Caption)
                    pivotException.MeasureName = cell.Measure.UniqueName
                    pivotException.IsApplied = False
                    pivotException.SolveConnector = Olap.Data.PivotExceptionConnector.MinMore
                    pivotException.PivotName = Me.Name
                    pivotException.BackColor = Color.FromArgb(180, Color.Red)
                    pivotException.ForeColor = Color.Black
                    If Not cell.SolveException.ExDimension Is Nothing Then
                        pivotException.DimensionName = cell.SolveException.ExDimension.UniqueName
                    End If
                    cell.Measure.Exceptions.Add(pivotException)
                    Me.BeginUpdate()
                    Me.DisplayExceptions(CType(cell.Measure, Cydalio.Olap.Data.PivotMeasure), pivotException)
                    Me.EndUpdate()
                    Me.OnPropertyChanged(Me, PivotTableEvents.ExceptionChanged, cell.Measure)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same flow as the Min handler, but builds a MaxMore rule with a green highlight.
    ''' </summary>
    Private Sub ExceptionCellMaxMoreClicked(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not sender Is Nothing AndAlso sender.GetType() Is GetType(ToolStripMenuItem) Then
            Dim item As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
            If Not item Is Nothing AndAlso Not item.Tag Is Nothing AndAlso item.Tag.GetType() Is GetType(AdomdPivotCell) Then
                Dim cell As AdomdPivotCell = CType(item.Tag, AdomdPivotCell)
                If Not cell.Measure Is Nothing Then
                    Dim pivotException As New Cydalio.Olap.Data.PivotException(cell.Measure.Caption)
                    pivotException.MeasureName = cell.Measure.UniqueName
                    pivotException.IsApplied = False
                    pivotException.SolveConnector = Olap.Data.PivotExceptionConnector.MaxMore
                    pivotException.PivotName = Me.Name
                    ' Max-side rules use semi-transparent green (alpha 180), against red for the
                    ' Min-side ones.
                    pivotException.BackColor = Color.FromArgb(180, Color.Green)
                    pivotException.ForeColor = Color.Black
                    If Not cell.SolveException.ExDimension Is Nothing Then
                        pivotException.DimensionName = cell.SolveException.ExDimension.UniqueName
                    End If
                    cell.Measure.Exceptions.Add(pivotException)
                    Me.BeginUpdate()
                    Me.DisplayExceptions(CType(cell.Measure, Cydalio.Olap.Data.PivotMeasure), pivotException)
                    Me.EndUpdate()
                    Me.OnPropertyChanged(Me, PivotTableEvents.ExceptionChanged, cell.Measure)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same flow as the Min handler, but builds a Max rule with a green highlight.
    ''' </summary>
    Private Sub ExceptionCellMaxClicked(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not sender Is Nothing AndAlso sender.GetType() Is GetType(ToolStripMenuItem) Then
            Dim item As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
            If Not item Is Nothing AndAlso Not item.Tag Is Nothing AndAlso item.Tag.GetType() Is GetType(AdomdPivotCell) Then
                Dim cell As AdomdPivotCell = CType(item.Tag, AdomdPivotCell)
                If Not cell.Measure Is Nothing Then
                    Dim pivotException As New Cydalio.Olap.Data.PivotException(cell.Measure.Caption)
                    pivotException.MeasureName = cell.Measure.UniqueName
                    pivotException.IsApplied = False
                    pivotException.SolveConnector = Olap.Data.PivotExceptionConnector.Max
                    pivotException.PivotName = Me.Name
                    pivotException.BackColor = Color.FromArgb(180, Color.Green)
                    pivotException.ForeColor = Color.Black
                    If Not cell.SolveException.ExDimension Is Nothing Then
                        pivotException.DimensionName = cell.SolveException.ExDimension.UniqueName
                    End If
                    ' Each click appends another rule, so choosing the same item twice leaves two
                    ' Max entries on the measure.
                    cell.Measure.Exceptions.Add(pivotException)
                    Me.BeginUpdate()
                    Me.DisplayExceptions(CType(cell.Measure, Cydalio.Olap.Data.PivotMeasure), pivotException)
                    Me.EndUpdate()
                    Me.OnPropertyChanged(Me, PivotTableEvents.ExceptionChanged, cell.Measure)
                End If
            End If
        End If
    End Sub
End Class
#End If
