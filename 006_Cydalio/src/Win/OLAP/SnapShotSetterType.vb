' Snapshot display options: setter type, simple colour, icon family, and how current and updated
' values are compared.
Namespace Win.OLAP
Public Enum SnapShotSetterType
    None
    Simple
    Icons
End Enum

Public Enum SnapshotSimpleColors
    Positive 'Green
    Negative 'Red
    ''' <summary>
    ''' Here None is 2, the last value, whereas SnapShotSetterType.None is 0.
    ''' </summary>
    None
End Enum

Public Enum SnapshotSimpleIcons
    Cylinder
    Face
    Gauge
    ReverseGauge
    RoadSign
    Shape
    Thermometer
    TrafficLight
    Variance
End Enum

Public Enum SnapshotViews
    UpdatedOverCurrent
    CurrentOverUpdated
    Difference
    DifferencePercent
    Ratio
    Markup
    Current
    Updated
End Enum
End Namespace
