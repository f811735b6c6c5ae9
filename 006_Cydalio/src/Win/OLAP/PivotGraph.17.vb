' Applies a pivot series' display settings to the matching C1Chart data series. The method picks
' the chart group for the selected Y axis and copies the series colors onto the data series at
' MySeries.Index. With any flag set, it then pushes only the flagged attributes to every series in
' the group; with no flag, it applies all attributes to that one series. For XY-plot and step
' charts, the graph type finally overrides markers or line pattern. Exceptions are swallowed, so a
' failure part-way leaves the chart partly restyled.
Imports C1.Win.C1Chart
Imports C1.Win.C1Chart3D
Imports Cydalio.Common
Imports Cydalio.Common.Graph
Imports Cydalio.Olap.Data

Namespace Win.OLAP
Partial Public MustInherit Class PivotGraph
    Inherits C1.Win.C1Chart.C1Chart
    Implements Cydalio.Common.ISuperToolTip
    Implements Cydalio.Olap.Data.IPivotGraph2D
    Implements Cydalio.Solutions.IQuery
    Implements Cydalio.Common.IColorSchema
    Implements Cydalio.Common.ILicense
    Implements INewWindow
    Implements IRemoveFromOwner

#Region "Setting Styles for the graph"
    ''' <summary>
    ''' The flags choose which attributes spread across the whole group. For example, MyThickness
    ''' True with three series sets Thickness on all three. All flags False styles only the indexed
    ''' series, with every attribute.
    ''' </summary>
    Public Sub SetStylesForGraph(ByVal MySeries As Cydalio.Common.Graph.PivotGraphSeries, _
                            Optional ByVal MyType As Boolean = False, _
                            Optional ByVal MyGradient As Boolean = False, _
                            Optional ByVal MyHatch As Boolean = False, _
                            Optional ByVal MyPattern As Boolean = False, _
                            Optional ByVal MyThickness As Boolean = False, _
                            Optional ByVal MyShape As Boolean = False, _
                            Optional ByVal MySize As Boolean = False)
        ' A missing series changes nothing in either mode.
        If MySeries Is Nothing Then Exit Sub

        ' Any single flag switches to group-wide mode; colors still go only to the indexed series
        ' below.
        If MyType OrElse MyGradient OrElse MyHatch OrElse MyPattern OrElse MyThickness OrElse MyShape OrElse MySize Then
            Try
                Dim MyList As C1.Win.C1Chart.ChartGroup
                Dim myGraphType As Cydalio.Common.Graph.Graph2dType
                Dim MyData As ChartDataSeries

                ' Defaults to the primary group and graph type when the Y2 axis is not selected.
                MyList = Me.ChartGroups.Group0
                myGraphType = Me.Graph2dType
                ' With the Y2 axis selected the second group and its graph type are used. Otherwise the first
                ' group and its graph type are used.
                If Me.IsAxisY2Selected Then
                    MyList = Me.ChartGroups.Group1
                    myGraphType = Me.Graph2dType2
                End If

                ' An empty group ends the call before indexing or looping.
                If MyList.ChartData.SeriesList.Count <= 0 Then Exit Sub

                ' An out-of-range index skips only the color copy; the flagged attributes below
                ' still reach every series. For example, Index -1 with MyHatch still updates each
                ' hatch-filled series.
                If MySeries.Index >= 0 AndAlso MySeries.Index < MyList.ChartData.SeriesList.Count Then
                    MyData = MyList.ChartData.SeriesList(MySeries.Index)
                    If MyData IsNot Nothing Then
                        ' The series Color feeds both the fill's first color and the line color,
                        ' so line and fill match.
                        MyData.FillStyle.Color1 = MySeries.Color
                        MyData.FillStyle.Color2 = MySeries.Color2
                        MyData.LineStyle.Color = MySeries.Color
                        MyData.SymbolStyle.Color = MySeries.SymbolColor
                    End If
                End If

                ' MySeries supplies the same values for every series in the group, so the flagged
                ' attributes end up uniform across it.
                For Each MyData In MyList.ChartData.SeriesList
                    If MyType Then
                        ' This runs before the gradient and hatch checks, so with MyType and
                        ' MyGradient both set, a series just switched to Gradient also gets the
                        ' new gradient style.
                        MyData.FillStyle.FillType = CType(MySeries.FillType, FillTypeEnum)
                    End If
                    If MyGradient Then
                        ' Gradient style is written only to series whose fill is already Gradient;
                        ' other fill types keep theirs.
                        If MyData.FillStyle.FillType = FillTypeEnum.Gradient Then
                            MyData.FillStyle.GradientStyle = CType(MySeries.GradientStyle, GradientStyleEnum)
                        End If
                    End If
                    If MyHatch Then
                        ' Hatch style likewise reaches only series whose fill is Hatch.
                        If MyData.FillStyle.FillType = FillTypeEnum.Hatch Then
                            MyData.FillStyle.HatchStyle = CType(MySeries.HatchStyle, HatchStyleEnum)
                        End If
                    End If
                    If MyPattern Then
                        MyData.LineStyle.Pattern = CType(MySeries.LinePattern, LinePatternEnum)
                    End If
                    If MyThickness Then
                        MyData.LineStyle.Thickness = MySeries.Thickness
                    End If
                    If MyShape Then
                        MyData.SymbolStyle.Shape = CType(MySeries.MarkerStyle, SymbolShapeEnum)
                    End If
                    If MySize Then
                        MyData.SymbolStyle.Size = MySeries.Size
                    End If

                    ' These corrections run after the flagged attributes, so they win. For
                    ' example, MyShape on a Line graph sets a marker shape, then this resets it to
                    ' None.
                    If MyList.ChartType = Chart2DTypeEnum.XYPlot Then
                        Select Case myGraphType
                            Case Cydalio.Common.Graph.Graph2dType.Line, Cydalio.Common.Graph.Graph2dType.StackedLine
                                MyData.SymbolStyle.Shape = SymbolShapeEnum.None
                            ' Marker line types keep whatever symbol shape was set.
                            Case Cydalio.Common.Graph.Graph2dType.LineWithMarkers, Cydalio.Common.Graph.Graph2dType.StackedLineWithMarkers
                            Case Cydalio.Common.Graph.Graph2dType.Line100Percent
                                MyData.SymbolStyle.Shape = SymbolShapeEnum.None
                            Case Cydalio.Common.Graph.Graph2dType.Line3D
                                MyData.SymbolStyle.Shape = SymbolShapeEnum.None
                            ' Scatter removes the connecting line even when MyPattern just set
                            ' one.
                            Case Cydalio.Common.Graph.Graph2dType.Scatter
                                MyData.LineStyle.Pattern = LinePatternEnum.None
                        End Select
                    End If
                    ' Step charts get the same symbol and line corrections as XY plots.
                    If MyList.ChartType = Chart2DTypeEnum.Step Then
                        Select Case myGraphType
                            Case Cydalio.Common.Graph.Graph2dType.Line, Cydalio.Common.Graph.Graph2dType.StackedLine
                                MyData.SymbolStyle.Shape = SymbolShapeEnum.None
                            Case Cydalio.Common.Graph.Graph2dType.LineWithMarkers, Cydalio.Common.Graph.Graph2dType.StackedLineWithMarkers
                            Case Cydalio.Common.Graph.Graph2dType.Line100Percent
                                MyData.SymbolStyle.Shape = SymbolShapeEnum.None
                            Case Cydalio.Common.Graph.Graph2dType.Line3D
                                MyData.SymbolStyle.Shape = SymbolShapeEnum.None
                            Case Cydalio.Common.Graph.Graph2dType.Scatter
                                MyData.LineStyle.Pattern = LinePatternEnum.None
                        End Select
                    End If
                Next
            Catch ex As Exception
            End Try
        Else
            ' Single-series mode: every attribute of MySeries is copied onto the one indexed data
            ' series.
            Try
                Dim MyList As C1.Win.C1Chart.ChartGroup
                Dim myGraphType As Cydalio.Common.Graph.Graph2dType
                Dim MyData As ChartDataSeries

                MyList = Me.ChartGroups.Group0
                myGraphType = Me.Graph2dType
                ' Uses the same Y2 group choice as the group-wide branch.
                If Me.IsAxisY2Selected Then
                    MyList = Me.ChartGroups.Group1
                    myGraphType = Me.Graph2dType2
                End If

                ' Nothing to style in an empty group.
                If MyList.ChartData.SeriesList.Count <= 0 Then Exit Sub

                ' Unlike the group-wide branch, an out-of-range index leaves the chart untouched.
                If MySeries.Index >= 0 AndAlso MySeries.Index < MyList.ChartData.SeriesList.Count Then
                    MyData = MyList.ChartData.SeriesList(MySeries.Index)
                    ' A null slot in the list ends the call quietly.
                    If MyData Is Nothing Then Exit Sub

                    MyData.FillStyle.Color1 = MySeries.Color
                    MyData.FillStyle.Color2 = MySeries.Color2
                    ' Fill type is set first so the gradient and hatch checks below test the new
                    ' fill type, not the old one.
                    MyData.FillStyle.FillType = CType(MySeries.FillType, FillTypeEnum)
                    ' A non-gradient fill keeps its previous gradient style value untouched.
                    If MyData.FillStyle.FillType = FillTypeEnum.Gradient Then
                        MyData.FillStyle.GradientStyle = CType(MySeries.GradientStyle, GradientStyleEnum)
                    End If
                    If MyData.FillStyle.FillType = FillTypeEnum.Hatch Then
                        MyData.FillStyle.HatchStyle = CType(MySeries.HatchStyle, HatchStyleEnum)
                    End If
                    ' Line color reuses the primary fill color, not Color2.
                    MyData.LineStyle.Color = MySeries.Color
                    MyData.LineStyle.Pattern = CType(MySeries.LinePattern, LinePatternEnum)
                    MyData.LineStyle.Thickness = MySeries.Thickness
                    ' The symbol has its own color, separate from the line and fill.
                    MyData.SymbolStyle.Color = MySeries.SymbolColor
                    ' This shape may be replaced right after by the graph-type correction.
                    MyData.SymbolStyle.Shape = CType(MySeries.MarkerStyle, SymbolShapeEnum)
                    MyData.SymbolStyle.Size = MySeries.Size

                    ' Applied after the marker and pattern assignments so that plain line types
                    ' lose the symbol just set. For example, a LineWithMarkers graph keeps shape
                    ' 145, while Line clears it.
                    If MyList.ChartType = Chart2DTypeEnum.XYPlot Then
                        Select Case myGraphType
                            Case Cydalio.Common.Graph.Graph2dType.Line, Cydalio.Common.Graph.Graph2dType.StackedLine
                                MyData.SymbolStyle.Shape = SymbolShapeEnum.None
                            Case Cydalio.Common.Graph.Graph2dType.LineWithMarkers, Cydalio.Common.Graph.Graph2dType.StackedLineWithMarkers
                            Case Cydalio.Common.Graph.Graph2dType.Line100Percent
                                MyData.SymbolStyle.Shape = SymbolShapeEnum.None
                            Case Cydalio.Common.Graph.Graph2dType.Line3D
                                MyData.SymbolStyle.Shape = SymbolShapeEnum.None
                            ' Scatter keeps markers but drops the line pattern set above.
                            Case Cydalio.Common.Graph.Graph2dType.Scatter
                                MyData.LineStyle.Pattern = LinePatternEnum.None
                        End Select
                    End If
                    ' Step charts follow the same overrides as XY plots.
                    If MyList.ChartType = Chart2DTypeEnum.Step Then
                        Select Case myGraphType
                            Case Cydalio.Common.Graph.Graph2dType.Line, Cydalio.Common.Graph.Graph2dType.StackedLine
                                MyData.SymbolStyle.Shape = SymbolShapeEnum.None
                            Case Cydalio.Common.Graph.Graph2dType.LineWithMarkers, Cydalio.Common.Graph.Graph2dType.StackedLineWithMarkers
                            Case Cydalio.Common.Graph.Graph2dType.Line100Percent
                                MyData.SymbolStyle.Shape = SymbolShapeEnum.None
                            Case Cydalio.Common.Graph.Graph2dType.Line3D
                                MyData.SymbolStyle.Shape = SymbolShapeEnum.None
                            Case Cydalio.Common.Graph.Graph2dType.Scatter
                                MyData.LineStyle.Pattern = LinePatternEnum.None
                        End Select
                    End If
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub
#End Region

End Class
End Namespace
