' Handles clicks on the range grid and draws a chart of how many cells fall into each distribution
' range. A mouse-up on a data cell in column 2 flips that row's boolean, then clears the
' distribution view, raises the range-selection handler and refreshes the view. PrepareRangeGraph
' fills chart group 0 of Graph2DRange with one point per range, and ClearRangeGraph empties both
' chart groups. PrepareRangeGraph adds a new series and does not remove existing ones, so old
' series remain unless ClearRangeGraph runs first.
Imports System.Drawing
Imports System.Data
Imports System.Windows.Forms

Imports Cydalio.Win
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Controls.CSharp

Imports Cydalio.Olap
Imports Cydalio.Olap.Data
Imports C1.Win.C1Chart
Imports C1.Win.C1Command
Imports C1.Win.C1FlexGrid
Imports Cydalio.Solutions
Imports PowerPanels
Imports System.Data.SqlClient
Imports PowerPanels.CollectionWrapper

Partial Public Class DistributionExplorer
    Inherits C1.Win.C1Command.C1DockingTabPage
    Implements Cydalio.Common.IColorSchema

#Region "Private methods"
    ''' <summary>
    ''' The view is cleared before the header checks, so a click on a header row or column still
    ''' empties the distribution view before returning.
    ''' </summary>
    Private Sub OnGridRangeMouseUp(ByVal MySender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GridRange.MouseUp
        Dim cr, cc As Integer
        Dim vsel As Boolean
        Dim bChecked As Boolean
        cr = Me.GridRange.MouseRow
        cc = Me.GridRange.MouseCol
        Me.ClearDistributionGridView()
        vsel = cr <= 0
        If vsel Then Return
        vsel = cc <= 0
        If vsel Then Return
        ' Only column 2 toggles. The cell value goes through CBool and is written back inverted,
        ' for example True becomes False.
        vsel = cc = 2
        If vsel Then
            Me.GridRange.Select(cr, cc)
            bChecked = CBool(Me.GridRange(cr, 2))
            Me.GridRange(cr, 2) = Not bChecked
        End If
        ' After a toggle, or after a click on another data column, the view is cleared again and
        ' the selection handler runs with no sender before the refresh.
        Me.ClearDistributionGridView()
        Me.OnDistributionRangeSelectChanged(Nothing, EventArgs.Empty)
        Me.RefreshDistributionView()
    End Sub
#End Region

    ''' <summary>
    ''' Any exception is swallowed, for example when the chart has fewer than two chart groups, so
    ''' the caller is never interrupted.
    ''' </summary>
    Private Sub ClearRangeGraph()
        Try
            Me.Graph2DRange.ChartGroups(0).ChartData.SeriesList.Clear()
            Me.Graph2DRange.ChartGroups(1).ChartData.SeriesList.Clear()
            Me.Graph2DRange.Header.Text = ""
            Me.Graph2DRange.Header.Visible = False
        Catch ex As Exception
        End Try
    End Sub

    Private Sub PrepareRangeGraph(ByVal MyDistributionAnalysis As Olap.Data.IDistributionAnalysis)
        Try
            Dim sTexts As New List(Of String)
            Dim sText As String = ""
            Dim C As Integer = 1
            Dim I As Integer = 0

            ' With no ranges the method returns before adding a series, so the chart keeps
            ' whatever it already held.
            Dim oMemberTotals As Integer = MyDistributionAnalysis.Ranges.Count
            If oMemberTotals = 0 Then Return

            Dim LabelX As Cydalio.Win.OLAP.DistributionRange
            Dim Chart As ChartDataSeries
            Chart = CType(Me.Graph2DRange.ChartGroups(0).ChartData.SeriesList.AddNewSeries(), ChartDataSeries)
            ' X values are the zero-based positions 0 to n-1, and Y starts at zero for each range.
            Dim MyXSeries(oMemberTotals - 1), MyY(oMemberTotals - 1) As Double
            Dim MinYValue As Double = Double.MaxValue
            Dim MaxYValue As Double = Double.MinValue

            Dim TotalY As Double = 0

            For I = 0 To oMemberTotals - 1
                MyXSeries(I) = I
            Next
            For I = 0 To oMemberTotals - 1
                MyY(I) = 0
            Next
            I = 0
            ' Y is each range's cell count. The label text is the position plus one, so the third
            ' range sits at X=2 and is labelled "3".
            For Each LabelX In MyDistributionAnalysis.Ranges
                MyY(I) = CType(LabelX, DistributionRange).Cells.Count
                MinYValue = Math.Min(MinYValue, MyY(I))
                MaxYValue = Math.Max(MaxYValue, MyY(I))
                TotalY += MyY(I)
                I += 1
                sTexts.Add(I.ToString())
            Next

            Chart.X.CopyDataIn(MyXSeries)
            Chart.Y.CopyDataIn(MyY)

            With CType(Me.Graph2DRange.ChartArea.AxisX, Axis)
                .AnnoMethod = AnnotationMethodEnum.ValueLabels
                .AutoMin = True
                .AutoMax = True
                .AutoMajor = True
                .AutoMinor = True
                .AutoOrigin = True

                .Thickness = 1

                .TickMajor = TickMarksEnum.Outside
                .TickMinor = TickMarksEnum.None
                .Reversed = False

                ' Each range has one text, so each X position gets its own value label, rotated 45
                ' degrees.
                .ValueLabels.Clear()
                If sTexts IsNot Nothing AndAlso sTexts.Count > 0 Then
                    For I = 0 To oMemberTotals - 1
                        If I < sTexts.Count Then
                            Dim fs As C1.Win.C1Chart.ValueLabel = .ValueLabels.AddNewLabel()
                            fs.NumericValue = I
                            fs.Text = sTexts(I)
                        End If
                    Next
                    .AnnotationRotation = 45
                End If
            End With

            With CType(Me.Graph2DRange.ChartArea.AxisY, Axis)
                .AnnoMethod = AnnotationMethodEnum.Values
                .AnnoFormat = FormatEnum.NumericManual
                .AutoMin = True
                .AutoMax = True
                .AutoMajor = True
                .AutoMinor = True
                .AutoOrigin = False

                .UnitMajor = 0
                .Compass = CompassEnum.East
                .Reversed = False

                ' A negative minimum pins the axis there and turns off AutoMin; otherwise the axis
                ' starts at 0.
                If MinYValue < 0 Then
                    .Min = MinYValue
                    .AutoMin = False
                Else
                    .Min = 0
                End If
                .Max = MaxYValue

                ' The scale follows Max. For Max 2500 the trailing comma in "#,#0,.00 K" divides
                ' by 1000, so labels read like "2.50 K". A Max of 0 or below falls through to "n".
                If (.Max > 0 AndAlso .Max < 1000) Then
                    .AnnoFormatString = "#,#0.00"
                ElseIf (.Max >= 1000 AndAlso .Max < 1000000) Then
                    .AnnoFormatString = "#,#0,.00 K"
                ElseIf .Max >= 1000000 Then
                    .AnnoFormatString = "#,#0,,.00 M"
                Else
                    .AnnoFormatString = "n"
                End If

                .Thickness = 1

                .TickMajor = TickMarksEnum.Outside
                .TickMinor = TickMarksEnum.Outside

                ' Only major gridlines are shown, while minor ticks still appear outside the axis.
                .GridMajor.Visible = True
                .GridMinor.Visible = False
            End With
        Catch ex As Exception
        End Try
    End Sub

End Class
