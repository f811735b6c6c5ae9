' Describes one ranked member: its drawing bounds, its per-period time members, rank statistics,
' quadrant and a current flag.
Namespace BIAnalysis.RankStability
Public Interface IRSMember

#Region "Methods"

    Sub CalculateTrend()

#End Region

#Region "Properties"

    Property Bounds() As System.Drawing.RectangleF
    ReadOnly Property RSTimeMembers() As RSTimeMembers

    ReadOnly Property UniqueName() As String

    ReadOnly Property Caption() As String

    Property RelativeRank() As Integer
    Property MaxRank() As Integer
    Property MinRank() As Integer

    Property AverageRank() As Double

    Property Oscillation() As Integer

    Property StabilityRank() As Double

    Property Quadrant() As RSQuadrantEnum

    Property Current() As Boolean

#End Region

    ''' <summary>
    ''' Both arguments are ByRef, so an implementation may replace the caller's RSData or Cube
    ''' reference, not only read it.
    ''' </summary>
    Sub PrepareCurrentMemberTrend(ByRef MyRSData As RSData, ByRef MyCube As Connectors.Olap.Cube)
End Interface

End Namespace
