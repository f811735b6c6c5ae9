' Holds a segmentation's private state and a constructor that gives each instance a new
' GUID-string ID, sets its type to Undefined, keeps the given pivot measure, then calls Init.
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
    ''' <summary>
    ''' ByRef is not used to reassign the caller's variable here; the measure reference is only read
    ''' and stored.
    ''' </summary>
    Public Sub New(ByRef MyPivotMeasure As PivotMeasure)

        ' Each call makes a fresh ID, so two segmentations built on the same measure still have
        ' different IDs.
        mvarID = Guid.NewGuid().ToString()
        mvarType = SegmentationEnum.Undefined
        ' The measure is stored before Init runs.
        mvarPivotMeasure = MyPivotMeasure
        Init()
    End Sub
#End Region

End Class
End Namespace
