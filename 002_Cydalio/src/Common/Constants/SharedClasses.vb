' Adds bracket normalization for OLAP item names to the shared CommonRoutines class, and declares
' KPI display constants for the OLAP connector. NormalizeOlapItemString does not use the
' constants; it adds only whichever square bracket is missing at either end. KPIConstants groups
' status and trend graphic names, two parallel sets of indexes for KPI fields and KPI cells, and a
' backslash path delimiter.
Option Explicit On
Option Strict On

Imports Cydalio.Common.Strings
Imports Cydalio.Common.Constants
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data

Namespace Common.Constants

    Partial Public Class CommonRoutines


        Public Shared Function NormalizeOlapItemString(ByVal ItemString As String) As String
            '-------------------------------------------------------------------------------------------------------------------------------
            ' Subroutine:	NormalizeOlapItemString
            '
            ' Purpose:      Brackets the item string with square characters:                     "[" + ItemString + "]"
            '-------------------------------------------------------------------------------------------------------------------------------
            Dim ResultString As String, NeedsFormatting As Boolean

            ResultString = ItemString

            'Check first bracket
            NeedsFormatting = (Left(ItemString, 1) <> "[")

            ' Both checks test the original ItemString, not ResultString, so each end is judged on
            ' its own. An empty string fails both checks and becomes "[]".
            If NeedsFormatting Then
                ResultString = "[" & ResultString
            End If

            'Check last bracket
            NeedsFormatting = (Right(ItemString, 1) <> "]")

            ' For example, "Sales" becomes "[Sales]" and "[Sales" also becomes "[Sales]". A lone
            ' "[" or a lone "]" becomes "[]". Brackets inside the text are never inspected or
            ' escaped.
            If NeedsFormatting Then
                ResultString = ResultString & "]"
            End If

            NormalizeOlapItemString = ResultString

        End Function

    End Class
End Namespace

Namespace Connectors.Olap

    Public Class KPIConstants

        '====================================================================================================
        ' KPI Constants
        ' Define all possible values for each KPI property here
        '====================================================================================================

        Public Const STATUS_SHAPES As String = "Shapes"
        Public Const STATUS_TRAFFIC_LIGHT As String = "Traffic Light"
        Public Const STATUS_ROAD_SIGNS As String = "Road Signs"
        Public Const STATUS_GAUGE As String = "Gauge - Ascending"
        Public Const STATUS_REVERSED_GAUGE As String = "Gauge - Descending"
        Public Const STATUS_THERMOMETER As String = "Thermometer"
        Public Const STATUS_CYLINDER As String = "Cylinder"
        ''' <summary>
        ''' STATUS_FACES and TREND_FACES share the text "Smiley Face", so the name alone does not
        ''' tell whether it refers to a status graphic or a trend graphic.
        ''' </summary>
        Public Const STATUS_FACES As String = "Smiley Face"
        Public Const STATUS_VARIANCE_ARROW As String = "Variance Arrow"

        Public Const TREND_STANDARD As String = "Standard Arrow"
        Public Const TREND_STATUS_ARROW As String = "Status Arrow - Ascending"
        Public Const TREND_REVERSED_STATUS_ARROW As String = "Status Arrow - Descending"
        Public Const TREND_FACES As String = "Smiley Face"

        '----------------------------------------------------------------------------------------------------
        ' KPI field constants
        '----------------------------------------------------------------------------------------------------
        Public Const FIELD_STRUCTURE As Integer = 0
        ''' <summary>
        ''' The FIELD indexes reserve 0 for the structure entry, so each one is one higher than the
        ''' CELL_INDEX of the same name. For example, FIELD_GOAL is 2 while CELL_INDEX_GOAL is 1.
        ''' </summary>
        Public Const FIELD_VALUE As Integer = 1
        Public Const FIELD_GOAL As Integer = 2
        Public Const FIELD_STATUS As Integer = 3
        Public Const FIELD_TREND As Integer = 4
        Public Const FIELD_WEIGHT As Integer = 5
        Public Const PATH_DELIMITER As String = "\"
        Public Const CELL_INDEX_VALUE As Integer = 0
        Public Const CELL_INDEX_GOAL As Integer = 1
        Public Const CELL_INDEX_STATUS As Integer = 2
        Public Const CELL_INDEX_TREND As Integer = 3
        Public Const CELL_INDEX_WEIGHT As Integer = 4


    End Class

    Public Class Connection

    End Class

End Namespace
