' Names the KPI status and trend display styles as text, and numbers the KPI fields from 0 to 5.
' The display strings are labels, and the field numbers are positions.
Namespace Constants
Public Class KPIConstants
    'Kpi Display constants
    Public Const STATUS_SHAPES As String = "Shapes"
    Public Const STATUS_TRAFFIC_LIGHT As String = "Traffic Light"
    Public Const STATUS_ROAD_SIGNS As String = "Road Signs"
    Public Const STATUS_GAUGE As String = "Gauge - Ascending"
    Public Const STATUS_REVERSED_GAUGE As String = "Gauge - Descending"
    Public Const STATUS_THERMOMETER As String = "Thermometer"
    Public Const STATUS_CYLINDER As String = "Cylinder"
    ''' <summary>
    ''' STATUS_FACES and TREND_FACES have the same text, so the string alone does not show whether
    ''' it names a status or a trend style.
    ''' </summary>
    Public Const STATUS_FACES As String = "Smiley Face"
    Public Const STATUS_VARIANCE_ARROW As String = "Variance Arrow"
    Public Const TREND_STANDARD As String = "Standard Arrow"
    Public Const TREND_STATUS_ARROW As String = "Status Arrow - Ascending"
    Public Const TREND_REVERSED_STATUS_ARROW As String = "Status Arrow - Descending"
    Public Const TREND_FACES As String = "Smiley Face"

    'Kpi Field constants
    Public Const FIELD_STRUCTURE As Integer = 0
    ''' <summary>
    ''' The field positions run from 0 to 5 without gaps, with FIELD_STRUCTURE at 0.
    ''' </summary>
    Public Const FIELD_VALUE As Integer = 1
    Public Const FIELD_GOAL As Integer = 2
    Public Const FIELD_STATUS As Integer = 3
    Public Const FIELD_TREND As Integer = 4
    Public Const FIELD_WEIGHT As Integer = 5

End Class
End Namespace
