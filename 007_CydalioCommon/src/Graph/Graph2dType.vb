Namespace Graph
    '—————————————————————————————————————————————————————————————————————————————————
    ' ENUM Graph2dType
    '—————————————————————————————————————————————————————————————————————————————————
    Public Enum Graph2dType
        ' Area type
        AreaClustered
        ''' <summary>
        ''' Numbering runs through all groups without a reset: AreaClustered is 0, ColumnClustered
        ''' 6, BarClustered 25 and LineClustered 44. The group comments do not affect values.
        ''' </summary>
        AreaStacked
        Area100Percent
        Area3DClustered
        Area3DStacked
        Area3D100Percent

        ' Column type
        ColumnClustered
        ''' <summary>
        ''' Column, Bar and their Cylinder, Cone and Pyramid groups all repeat the order Clustered,
        ''' Stacked, 100Percent, and MultiRow appears only on 3D members.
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
        RadarWithMarkers
        RadarStacked
        RadarFilled
        RadarFilledStacked
        Polar
        PolarWithMarkers

        ' Stacked Pie Chart types
        Pie2DStacked
        ''' <summary>
        ''' Pie2DStacked is 74 and Doughnut2DStacked is 76, after every other group. Types added at
        ''' the end leave all earlier values unchanged.
        ''' </summary>
        Pie3DStacked

        ' Stacked Doughnut types
        Doughnut2DStacked
        Doughnut3DStacked
    End Enum
End Namespace
