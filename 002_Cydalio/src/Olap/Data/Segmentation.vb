Imports Cydalio.Common
Imports Cydalio.Common.Analysis
Imports Cydalio.Common.Data
Namespace Olap.Data
Partial Public Class Segmentation
    Implements ISegmentation

    Dim mvarName As String
    Dim mvarPivotMeasure As PivotMeasure
    Dim mvarPivotStyles As PivotStyles
    Dim mvarType As SegmentationEnum
    Dim mvarSimulation As SimulationeEnum
    Dim mvarSegementationSummary As Cydalio.Common.Analysis.SegementationSummary
    Dim mvarSegementationSimulation As Cydalio.Common.Analysis.SegementationSimulation
    Dim mvarExpectedSimulation As Cydalio.Common.Analysis.SegementationSimulation
    Dim mvarFoundSimulation As Cydalio.Common.Analysis.SegementationSimulation
    Dim mvarSegmentationCells As SegmentationCells
    Dim mvarIsActive As Boolean
    Dim mvarID As String

#Region " Constructors "
    Public Sub New(ByRef MyPivotMeasure As PivotMeasure)

        ' Every new segmentation gets its own id.
        mvarID = CreateUniqueID()
        ' Type starts as Undefined until something sets it.
        mvarType = SegmentationEnum.Undefined
        ' The measure is stored before Initialize and Find run, so both calls can already reach
        ' it.
        mvarPivotMeasure = MyPivotMeasure
        Initialize()
        Find()
    End Sub
#End Region

End Class
End Namespace
