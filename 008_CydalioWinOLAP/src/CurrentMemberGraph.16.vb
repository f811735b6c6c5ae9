' Shared helpers that each take an untyped object, cast it to one known type and return a single
' property of it. Callers can hold simulation, summary or color-generator objects as Object and
' read these values through the helpers.
Imports Cydalio.Common
Imports Cydalio.OlapServer
Imports Cydalio.Win
Imports Cydalio.Common.Graph
Imports Cydalio.Common.Analysis

Partial Public Class CurrentMemberGraph
    Inherits PivotGraph

    ''' <summary>
    ''' DirectCast does no conversion, so an argument of any other type raises InvalidCastException
    ''' instead of returning a default value.
    ''' </summary>
    Friend Shared Function GetSimulationSegmentValueI(ByVal simulation As Object) As Double
        Return DirectCast(simulation, SegementationSimulation).SegmentValue_I
    End Function

    Friend Shared Function GetSimulationSegmentNumberJ(ByVal simulation As Object) As Integer
        Return DirectCast(simulation, SegementationSimulation).SegmentNumber_J
    End Function

    ''' <summary>
    ''' Returns the color-generator's tenth data-point color.
    ''' </summary>
    Friend Shared Function GetDataPoint10Color(ByVal colorGenerator As Object) As System.Drawing.Color
        Return DirectCast(colorGenerator, PivotGraphColorGenerator).DataPoint10Color
    End Function

    ''' <summary>
    ''' The summary helpers below follow the same cast-then-read pattern, one property per call.
    ''' </summary>
    Friend Shared Function GetSummarySegmentValueA(ByVal summary As Object) As Double
        Return DirectCast(summary, SegementationSummary).SegmentValue_A
    End Function

    Friend Shared Function GetSummarySegmentNumberB(ByVal summary As Object) As Integer
        Return DirectCast(summary, SegementationSummary).SegmentNumber_B
    End Function

    Friend Shared Function GetSummarySegmentValueB(ByVal summary As Object) As Double
        Return DirectCast(summary, SegementationSummary).SegmentValue_B
    End Function

    Friend Shared Function GetSummarySegmentNumberC(ByVal summary As Object) As Integer
        Return DirectCast(summary, SegementationSummary).SegmentNumber_C
    End Function

    ''' <summary>
    ''' Returns RunningSum as stored on the summary; nothing is added up here.
    ''' </summary>
    Friend Shared Function GetSummaryRunningSum(ByVal summary As Object) As Double
        Return DirectCast(summary, SegementationSummary).RunningSum
    End Function

End Class
