' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports System.Drawing.Drawing2D
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Common.DataTypes
Imports Cydalio.Olap.Data
Imports Cydalio.Win.Data
Imports Cydalio.Solutions

Namespace Win.OLAP
    Partial Public MustInherit Class PivotGraph

' Moved out of PivotGraph.14.vb: SetAxisYForGraph as first written, for a graph window design (ParentWindow, Connector, Axises,
' expertise and editable-number settings, FormatNonTextAxis) that exists nowhere in this program; PivotGraph.Gaps.vb holds it as the build uses it.

        Public Overridable Sub SetAxisYForGraph()
            ' Bar mode holds when the parent window's interface has Promote set, or when the 2D
            ' chart type is Bar or Stacked_Bar. The CType requires ParentWindow to be a
            ' PivotGraph2DWindowGroupMember, or the cast throws before anything is formatted.
            Dim IsBarMode As Boolean = (CType(ParentWindow, PivotGraph2DWindowGroupMember).PgInterface.Promote) OrElse (Connector.Chart2DType = Chart2DTypeEnum.Bar) OrElse (Connector.Chart2DType = Chart2DTypeEnum.Stacked_Bar)
            ' Percentage data labels follow the Promote flag alone, whatever the chart type. So a
            ' plain Bar chart is in bar mode but without percentage labels.
            Dim IsBarShownDataLabelPerc As Boolean = (CType(ParentWindow, PivotGraph2DWindowGroupMember).PgInterface.Promote)
            Dim FirstYAxis As C1.Win.C1Chart.Axis
            Dim secondYAxis As C1.Win.C1Chart.Axis
            Dim FirstXAxis As C1.Win.C1Chart.Axis
            Dim ThirdXAxis As C1.Win.C1Chart.Axis
            Dim DataAxis As C1.Win.C1Chart.Axis
            ' Negative values are judged from group 0's data only, through MinY. For example, MinY
            ' = -3 gives True and MinY = 0 gives False. Group 0's ChartData must be a
            ' PivotGraphData for the cast to succeed.
            Dim NegativeRangeExist As Boolean = (CType(Me.ChartGroups.Group0.ChartData, PivotGraphData).MinY < 0)
            Dim ExpandAxis As CurrentMemberGraphType
            Dim ha As C1.Win.C1Chart.PlotArea
            ha = Me.ChartArea.PlotArea
            ha = Nothing
            FirstYAxis = Me.Axises.Y
            secondYAxis = Me.Axises.Y2

            FirstXAxis = Me.Axises.X
            ThirdXAxis = Me.Axises.X3
            ' ExpandAxis keeps the default value of its type unless the user is a site user and
            ' breakdown is disabled. Only in that case is it taken from the current-member display
            ' setting.
            If ExpertiseType = ExpertiseEnum.SiteUser AndAlso Me.Connector.BreakdownEnable = False Then
                ExpandAxis = CType(Me.CurrMemberShowEnum.AxisType, CurrentMemberGraphType)
            End If
            Dim maskY As String
            ' The Y mask depends only on ExtraChar. Both choices carry two decimals, and the mask
            ' is shared by every axis formatted below.
            If ExtraChar Then
                maskY = "#,##0.00"
            Else
                maskY = "#,#0.00"
            End If
            DataAxis = Me.Axises.Y
            ' nK is the decimal count handed to every formatter call below. Whole-number editing
            ' forces it to 0 whatever EditableInt holds.
            Dim nK As Integer = EditableInt
            If EditableWholeNumber Then
                nK = 0
            End If
            'Format the Left Y Axis
            If Not _ForTooltip Then
                FormatNonTextAxis(FirstYAxis, ExpandAxis, maskY, Me.AxisY.FormatY, nK, 0R)
            Else
                FormatNonTextAxis(FirstYAxis, ExpandAxis, maskY, Me.AxisY.FormatY, nK, 0R)
            End If
            ' Only the listed 2D types get a computed Y maximum. Any other CoType leaves the Y
            ' axis as FormatNonTextAxis set it, until the percentage and bar-mode steps below.
            Select Case CoType
                Case Chart2DTypeEnum.Line, Chart2DTypeEnum.XY_Scatter, Chart2DTypeEnum.Area, Chart2DTypeEnum.Scatter_Area, Chart2DTypeEnum.Bar, Chart2DTypeEnum.Stacked_Bar, Chart2DTypeEnum.Curve, Chart2DTypeEnum.Step, Chart2DTypeEnum.Scatter_Curve, Chart2DTypeEnum.Scatter_Step
                    ' Horizontal chart types swap the value axes: Y2 moves to the west side and Y
                    ' to the east.
                    If IsHorizontalChartType(_connector.Chart.ChartType) Then
                        Me.ChartArea.AxisY2.Compass = C1.Win.C1Chart.CompassEnum.West
                        Me.ChartArea.AxisY.Compass = C1.Win.C1Chart.CompassEnum.East
                    End If

                    If NegativeRangeExist Then
                        FirstYAxis.Max = CType(Me.ChartGroups.Group0.ChartData, PivotGraphData).StackedMaxY
                    Else
                        FirstYAxis.Max = CType(Me.ChartGroups.Group0.ChartData, PivotGraphData).MaxY
                    End If

                    ' This second test sets the Max that the listed types keep. A horizontal chart
                    ' with negative values gets 0. Other charts get StackedMaxY when negatives
                    ' exist and MaxY when they do not. For example, MinY -3 on a vertical line
                    ' chart yields StackedMaxY.
                    If IsHorizontalChartType(_connector.Chart.ChartType) Then

                        If NegativeRangeExist Then
                            FirstYAxis.Max = 0
                        Else
                            FirstYAxis.Max = CType(Me.ChartGroups.Group0.ChartData, PivotGraphData).MaxY
                        End If

                    Else

                        If NegativeRangeExist Then
                            FirstYAxis.Max = CType(Me.ChartGroups.Group0.ChartData, PivotGraphData).StackedMaxY
                        Else
                            FirstYAxis.Max = CType(Me.ChartGroups.Group0.ChartData, PivotGraphData).MaxY
                        End If
                    End If
                Case Else
            End Select
            ' Percentages together with negative values remove major ticks. Max is then set to 1
            ' for the 3D Stacked_Bar and Surface types and for horizontal charts. Any other chart
            ' instead spans StackedMinY to StackedMaxY, and it is the only case here that also
            ' sets Min.
            If ShowPercentage AndAlso NegativeRangeExist Then
                FirstYAxis.TickMajor = C1.Win.C1Chart.TickMarksEnum.None

                If Me.Connector.Chart3DType = Chart3DTypeEnum.Stacked_Bar Then
                    FirstYAxis.Max = 1
                ElseIf Me.Connector.Chart3DType = Chart3DTypeEnum.Surface Then
                    FirstYAxis.Max = 1
                Else
                    If IsHorizontalChartType(_connector.Chart.ChartType) Then
                        FirstYAxis.Max = 1
                    Else

                        FirstYAxis.Min = CType(Me.ChartGroups.Group0.ChartData, PivotGraphData).StackedMinY
                        FirstYAxis.Max = CType(Me.ChartGroups.Group0.ChartData, PivotGraphData).StackedMaxY

                    End If
                End If
            End If

            ' Bar mode is checked after the steps above, so its Max replaces theirs. Max becomes 1
            ' with negatives and percentage labels, and MaxY otherwise. Y2, X and X3 are formatted
            ' as text axes with mask "n", 0 decimals and value annotation, Y2 is hidden and Y is
            ' shown.
            If IsBarMode Then

                FormatTextAxis(secondYAxis, ExpandAxis, "n", 0.0R, 0.0R, True, 0, , , , C1.Win.C1Chart.AnnotationMethodEnum.Values)
                FormatTextAxis(FirstXAxis, ExpandAxis, "n", 0.0R, 0.0R, True, 0, , , , C1.Win.C1Chart.AnnotationMethodEnum.Values)
                FormatTextAxis(ThirdXAxis, ExpandAxis, "n", 0.0R, 0.0R, True, 0, , , , C1.Win.C1Chart.AnnotationMethodEnum.Values)
                Me.ChartArea.AxisY2.Visible = False
                Me.ChartArea.AxisY.Visible = True

                If NegativeRangeExist AndAlso IsBarShownDataLabelPerc Then
                    FirstYAxis.Max = 1
                Else
                    FirstYAxis.Max = CType(Me.ChartGroups.Group0.ChartData, PivotGraphData).MaxY
                End If

            Else
                ' Outside bar mode only Y2 gets a text format, using the shared Y mask, nK
                ' decimals and value-label annotation.
                FormatTextAxis(secondYAxis, ExpandAxis, maskY, 0.0R, 0.0R, True, nK, , , , C1.Win.C1Chart.AnnotationMethodEnum.ValueLabels)
            End If
            'Adjust scale range
            FormatNonTextAxis(secondYAxis, ExpandAxis, maskY, Me.AxisY.FormatSecondY, nK, 0R)
            ' X and X3 then get numeric formatting from their own AxisY formats, with the same
            ' mask and decimals as Y.
            FormatNonTextAxis(FirstXAxis, ExpandAxis, maskY, Me.AxisY.FormatX, nK, 0R)
            FormatNonTextAxis(ThirdXAxis, ExpandAxis, maskY, Me.AxisY.FormatThirdX, nK, 0R)

            ' ClearAxisX runs last, after every axis has been formatted.
            ClearAxisX()

        End Sub
End Class
End Namespace
