' Lists chart types by family, each comment marking a run of consecutive values, from
' AreaClustered at 0 to Doughnut3DStacked at 77. Alias names that reuse those values follow, then
' one new type. Because aliases share numbers, testing a value against Pie and against Pie2D is
' the same test, and converting a shared value to text may give either name.
Namespace Graph
    '—————————————————————————————————————————————————————————————————————————————————
    ' ENUM Graph2dType
    '—————————————————————————————————————————————————————————————————————————————————
    Public Enum Graph2dType
        ' Area type
        AreaClustered
        AreaStacked
        Area100Percent
        Area3DClustered
        Area3DStacked
        Area3D100Percent

        ' Column type
        ColumnClustered
        ''' <summary>
        ''' ColumnClustered, just above, is 6. The column run ends at Column3DMultiRow, 12, and the
        ''' cylinder, cone and pyramid column runs take 13 to 16, 17 to 20 and 21 to 24.
        ''' </summary>
        ColumnStacked
        Column100Percent
        Column3DClustered
        Column3DStacked
        Column3D100Percent
        Column3DMultiRow

        ' Column Cylinder type
        ColumnCylinder3DClustered
        ColumnCylinder3DStacked
        ColumnCylinder3D100Percent
        ColumnCylinder3DMultiRow

        ' Column Cone type
        ColumnCone3DClustered
        ColumnCone3DStacked
        ColumnCone3D100Percent
        ColumnCone3DMultiRow

        ' Column Pyramid type
        ColumnPyramid3DClustered
        ColumnPyramid3DStacked
        ColumnPyramid3D100Percent
        ColumnPyramid3DMultiRow

        ' Bar type
        BarClustered
        ''' <summary>
        ''' BarClustered, just above, is 25, so each bar member sits 19 above its column
        ''' counterpart. For example, Bar3DMultiRow is 31 against 12, and BarPyramid3DMultiRow is 43
        ''' against 24.
        ''' </summary>
        BarStacked
        Bar100Percent
        Bar3DClustered
        Bar3DStacked
        Bar3D100Percent
        Bar3DMultiRow

        ' Bar Cylinder type
        BarCylinder3DClustered
        BarCylinder3DStacked
        BarCylinder3D100Percent
        BarCylinder3DMultiRow

        ' Bar Cone type
        BarCone3DClustered
        BarCone3DStacked
        BarCone3D100Percent
        BarCone3DMultiRow

        ' Bar Pyramid type
        BarPyramid3DClustered
        BarPyramid3DStacked
        BarPyramid3D100Percent
        BarPyramid3DMultiRow

        ' Line type
        LineClustered
        ''' <summary>
        ''' LineClustered, above, is 44 and the line run ends at Line3DStacked, 49. The step run, 57
        ''' to 62, repeats the same six-member order, so each step type is its line counterpart plus
        ''' 13.
        ''' </summary>
        LineStacked
        LineClusteredMarker
        LineStackedMarker
        Line3DClustered
        Line3DStacked

        ' Pie type
        Pie2D
        Pie2DExploded
        Pie3D
        Pie3DExploded

        ' Scatter type
        ScatteredWithMarkers
        Bubble
        Bubble3D

        ' Step Chart Types
        StepClustered
        StepStacked
        StepClusteredMarker
        StepStackedMarker
        Step3DClustered
        Step3DStacked

        ' Doughnut type
        Doughnut2D
        Doughnut2DExploded
        Doughnut3D
        Doughnut3DExploded

        ' Polar type
        Radar
        ''' <summary>
        ''' Radar, above, is 67 and this run ends at PolarWithMarkers, 73. The stacked pie and
        ''' doughnut members follow at 74 to 77.
        ''' </summary>
        RadarWithMarkers
        RadarStacked
        RadarFilled
        RadarFilledStacked
        Polar
        PolarWithMarkers

        ' Stacked Pie Chart types
        Pie2DStacked
        Pie3DStacked

        ' Stacked Doughnut types
        Doughnut2DStacked
        Doughnut3DStacked
        Area = AreaClustered
        Area2d = AreaClustered
        ''' <summary>
        ''' The short 3D names differ by family. Column3D, Bar3D and the cone, cylinder and pyramid
        ''' 3D aliases point at the MultiRow member, while Area3D, Line3D and StepLine3D point at
        ''' the Clustered one.
        ''' </summary>
        Area3D = Area3DClustered
        ''' <summary>
        ''' Every Stacked100 alias maps to the matching 100Percent member.
        ''' </summary>
        AreaStacked100 = Area100Percent
        Area3DStacked100 = Area3D100Percent
        ColumnStacked100 = Column100Percent
        Column3D = Column3DMultiRow
        Column3DStacked100 = Column3D100Percent
        BarStacked100 = Bar100Percent
        Bar3D = Bar3DMultiRow
        Bar3DStacked100 = Bar3D100Percent
        ''' <summary>
        ''' The cone, cylinder and pyramid aliases swap word order and drop 3D, so
        ''' ConeColumnClustered is ColumnCone3DClustered, 17.
        ''' </summary>
        ConeColumnClustered = ColumnCone3DClustered
        ConeColumnStacked = ColumnCone3DStacked
        ConeColumnStacked100 = ColumnCone3D100Percent
        ConeColumn3D = ColumnCone3DMultiRow
        ConeBarClustered = BarCone3DClustered
        ConeBarStacked = BarCone3DStacked
        ConeBarStacked100 = BarCone3D100Percent
        ConeBar3D = BarCone3DMultiRow
        CylinderColumnClustered = ColumnCylinder3DClustered
        CylinderColumnStacked = ColumnCylinder3DStacked
        CylinderColumnStacked100 = ColumnCylinder3D100Percent
        CylinderColumn3D = ColumnCylinder3DMultiRow
        CylinderBarClustered = BarCylinder3DClustered
        CylinderBarStacked = BarCylinder3DStacked
        CylinderBarStacked100 = BarCylinder3D100Percent
        CylinderBar3D = BarCylinder3DMultiRow
        PyramidColumnClustered = ColumnPyramid3DClustered
        PyramidColumnStacked = ColumnPyramid3DStacked
        PyramidColumnStacked100 = ColumnPyramid3D100Percent
        PyramidColumn3D = ColumnPyramid3DMultiRow
        PyramidBarClustered = BarPyramid3DClustered
        PyramidBarStacked = BarPyramid3DStacked
        PyramidBarStacked100 = BarPyramid3D100Percent
        PyramidBar3D = BarPyramid3DMultiRow
        Line = LineClustered
        Line2d = LineClustered
        Line3D = Line3DClustered
        LineWithMarkers = LineClusteredMarker
        LineMarkers = LineClusteredMarker
        StackedLine = LineStacked
        StackedLineWithMarkers = LineStackedMarker
        LineMarkersStacked = LineStackedMarker
        StepLine = StepClustered
        StepLineStacked = StepStacked
        StepLineMarkers = StepClusteredMarker
        StepLineMarkersStacked = StepStackedMarker
        StepLine3D = Step3DClustered
        StepLine3DStacked = Step3DStacked
        Pie = Pie2D
        PieExploded = Pie2DExploded
        PieStacked = Pie2DStacked
        Doughnut = Doughnut2D
        DoughnutExploded = Doughnut2DExploded
        DoughnutStacked = Doughnut2DStacked
        RadarMarkers = RadarWithMarkers
        ''' <summary>
        ''' Scatter and XYScatter both name ScatteredWithMarkers, 54.
        ''' </summary>
        Scatter = ScatteredWithMarkers
        XYScatter = ScatteredWithMarkers
        ''' <summary>
        ''' This is the only non-alias member after the aliases: it is set to one past
        ''' Doughnut3DStacked, giving 78. A member added after Doughnut3DStacked without a value
        ''' would also get 78, and one added after this line would get 79.
        ''' </summary>
        Line100Percent = Doughnut3DStacked + 1
    End Enum
End Namespace
