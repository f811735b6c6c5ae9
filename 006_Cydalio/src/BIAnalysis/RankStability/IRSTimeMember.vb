' Holds one member's values for a single time point: rank, trend and actual values as Double, and
' absolute and relative ranks as Integer.
Namespace BIAnalysis.RankStability

Public Interface IRSTimeMember

#Region "Properties"

    Property RankData() As Double
    Property TrendData() As Double
    Property ActualValue() As Double

    Property AbsoluteRank() As Integer

    Property RelativeRank() As Integer

    ReadOnly Property UniqueName() As String

    ReadOnly Property Caption() As String

#End Region

End Interface
End Namespace
