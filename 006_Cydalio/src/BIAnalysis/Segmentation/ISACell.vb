' Describes one segmentation cell: its level, a numeric value and percentage with their display
' strings, and three classification slots for the default, expected and found types.
Imports Cydalio.Connectors.Olap
Imports Cydalio.Common.Analysis

Namespace BIAnalysis.Segmentation
Public Interface ISACell

#Region " Properties "


    Property DefaultType() As SegementationCellEnum
    Property ExpectedType() As SegementationCellEnum
    Property FoundType() As SegementationCellEnum

    Property Level() As Level
    Property Value() As Double
    Property Percentage() As Double
    Property FormattedValue() As String
    Property FormattedPercentage() As String
#End Region

End Interface
End Namespace
