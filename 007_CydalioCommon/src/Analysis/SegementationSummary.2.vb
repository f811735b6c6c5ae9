' Declares, as auto-properties, the segment counts D to J, the contributions A to J, the
' simulation kind and the found, fail, warning and normal figures of a segmentation summary. Clear
' calls Reset first and then zeroes the seven found and sensitivity values, so those end at 0
' whatever Reset does to them.
Namespace Analysis
Partial Public Class SegementationSummary

  ' Counts and contributions of segments D to J, the simulation type and the fail/warning/normal
  ' split that a segmentation's PrepareSegmentSummary fills.
  Public Property SegmentNumber_D As Integer
  Public Property SegmentNumber_E As Integer
  Public Property SegmentNumber_F As Integer
  Public Property SegmentNumber_G As Integer
  Public Property SegmentNumber_H As Integer
  Public Property SegmentNumber_I As Integer
  Public Property SegmentNumber_J As Integer
  Public Property SegmentContribution_A As Integer
  Public Property SegmentContribution_B As Integer
  Public Property SegmentContribution_C As Integer
  Public Property SegmentContribution_D As Integer
  Public Property SegmentContribution_E As Integer
  Public Property SegmentContribution_F As Integer
  Public Property SegmentContribution_G As Integer
  Public Property SegmentContribution_H As Integer
  Public Property SegmentContribution_I As Integer
  Public Property SegmentContribution_J As Integer
  ''' <summary>
  ''' A new instance starts at Simulation_ABC, the member whose value is 0.
  ''' </summary>
  Public Property Simulation As SimulationeEnum
  Public Property FoundSensitivity As Double
  Public Property FoundFail As Integer
  Public Property FailSensitivity As Double
  Public Property FoundWarning As Integer
  Public Property WarningSensitivity As Double
  Public Property FoundNormal As Integer
  Public Property NormalSensitivity As Double

  Public Sub Clear()
    Reset()
    ' Simulation and the segment count and contribution properties are not assigned by these
    ' lines.
    FoundSensitivity = 0 : FoundFail = 0 : FailSensitivity = 0 : FoundWarning = 0
    WarningSensitivity = 0 : FoundNormal = 0 : NormalSensitivity = 0
  End Sub

End Class
End Namespace
