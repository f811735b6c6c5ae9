' Configures the chart's X axis for the pivot graph, labelling each data point position by index.
' Both branches first reset the axis to automatic scaling with outside major ticks and clear any
' earlier value labels, so repeated calls do not pile up labels. The multiple-series layout gets
' generic numbered labels. Every other layout takes its label text from PivotGraphData.DataLabels,
' adds an XP-style scroll and zoom bar, and for some chart types pins the axis range around the
' points.
Option Strict On
Option Explicit On
Imports Cydalio.Olap
Imports Cydalio.Olap.Data
Imports C1.Win.C1Chart
Imports Cydalio.Common
Imports Cydalio.Solutions
Imports Cydalio.DBServer
Namespace Win.OLAP
Partial Public MustInherit Class PivotGraph
    Inherits C1.Win.C1Chart.C1Chart
#Region "Layout"
    ''' <summary>
    ''' Set Appereance of Axis X depending on Graph Type
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overridable Sub SetAxisXForGraph()
        ' The graph's Type alone picks the branch; the chart type of Group0 only matters in the
        ' Else branch.
        Dim blnMultipleDataSeries As Boolean = (Me.Type = CurrentMemberGraphType.MultipleDataSerie)
        If blnMultipleDataSeries Then
            Dim axis As Axis = Me.ChartArea.AxisX
            axis.AnnotationMethod = AnnotationMethodEnum.ValueLabels
            axis.AutoMajor = True
            axis.AutoMinor = True
            axis.AutoOrigin = True
            axis.AutoMin = True
            axis.AutoMax = True
            axis.Thickness = 1
            axis.TickMajor = TickMarksEnum.Outside
            axis.TickMinor = TickMarksEnum.None
            axis.Reversed = False
            axis.ValueLabels.Clear()
            axis.Min = 0
            ' Labels sit at 1 through DataPoints, not 0, so with 3 points the axis reads "Node 1"
            ' to "Node 3" at 1, 2 and 3. When DataPoints is 0 the loop adds no labels.
            For index As Integer = 0 To Me.PivotGraphData.DataPoints - 1
                Dim longLabel As ValueLabel = axis.ValueLabels.AddNewLabel()
                longLabel.NumericValue = index + 1
                longLabel.Text = "Node " & (index + 1).ToString()
            Next
            axis = Nothing
        Else
            Dim dataIndexAxis As Axis = Me.ChartArea.AxisX
            dataIndexAxis.AnnotationMethod = AnnotationMethodEnum.ValueLabels
            dataIndexAxis.AutoMajor = True
            dataIndexAxis.AutoMinor = True
            dataIndexAxis.AutoOrigin = True
            dataIndexAxis.AutoMin = True
            dataIndexAxis.AutoMax = True
            dataIndexAxis.Thickness = 1
            dataIndexAxis.TickMajor = TickMarksEnum.Outside
            dataIndexAxis.TickMinor = TickMarksEnum.None
            dataIndexAxis.Reversed = False
            dataIndexAxis.ValueLabels.Clear()
            'Set the displayed x-axis label
            Dim blnDisplayDataLabels As Boolean = False
            ' Text labels are added only when the label list exists and has items; otherwise the
            ' axis keeps no value labels at all.
            If Me.PivotGraphData.DataLabels IsNot Nothing AndAlso _
                Me.PivotGraphData.DataLabels.Count > 0 Then
                blnDisplayDataLabels = True
            End If
            If blnDisplayDataLabels Then
                For i As Integer = 0 To Me.PivotGraphData.DataPoints - 1
                    ' Points beyond the label count stay unlabelled: with 5 points and 3 labels,
                    ' only positions 1 to 3 get text.
                    If i < Me.PivotGraphData.DataLabels.Count Then
                        Dim valueLabel As ValueLabel = dataIndexAxis.ValueLabels.AddNewLabel()
                        valueLabel.NumericValue = i + 1
                        valueLabel.Text = Me.PivotGraphData.DataLabels(i).Value
                    End If
                Next
            End If
            dataIndexAxis.ScrollBar.Alignment = System.Drawing.StringAlignment.Center
            dataIndexAxis.ScrollBar.Appearance = ScrollBarAppearanceEnum.XP
            dataIndexAxis.ScrollBar.Buttons = AxisScrollBarButtonFlags.ScrollButtons Or AxisScrollBarButtonFlags.ZoomButtons
            ' The scroll range of 0 to DataPoints + 1 leaves one unit of room beyond the labelled
            ' positions 1..DataPoints.
            dataIndexAxis.ScrollBar.Max = Me.PivotGraphData.DataPoints + 1
            dataIndexAxis.ScrollBar.Min = 0
            dataIndexAxis.ScrollBar.Scale = 1
            dataIndexAxis.ScrollBar.Size = 10
            dataIndexAxis.ScrollBar.SmallChange = 0.1
            dataIndexAxis.ScrollBar.Value = 0
            ' For Area, XYPlot and Step charts the range is fixed half a unit outside the first
            ' and last point, so 4 points give an axis from 0.5 to 4.5.
            If Me.ChartGroups.Group0.ChartType = Chart2DTypeEnum.Area Then
                dataIndexAxis.AutoMin = False
                dataIndexAxis.AutoMax = False
                dataIndexAxis.Min = 0.5
                dataIndexAxis.Max = Me.PivotGraphData.DataPoints + 0.5F
            End If
            If Me.ChartGroups.Group0.ChartType = Chart2DTypeEnum.XYPlot Then
                dataIndexAxis.AutoMin = False
                dataIndexAxis.AutoMax = False
                dataIndexAxis.Min = 0.5
                dataIndexAxis.Max = Me.PivotGraphData.DataPoints + 0.5F
            End If
            If Me.ChartGroups.Group0.ChartType = Chart2DTypeEnum.Step Then
                dataIndexAxis.AutoMin = False
                dataIndexAxis.AutoMax = False
                dataIndexAxis.Min = 0.5
                dataIndexAxis.Max = Me.PivotGraphData.DataPoints + 0.5F
            End If
            dataIndexAxis = Nothing
        End If
    End Sub
#End Region
End Class
End Namespace
