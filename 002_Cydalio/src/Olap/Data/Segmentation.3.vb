' Copies and resets the settings of a segmentation and exposes its measure, name, ID and styles.
' The two Clone overloads build a new Segmentation around a measure and copy Name, IsActive, Type
' and each simulation setting one by one. Init replaces the summary and simulation objects with
' fresh ones and loads default settings. The remaining properties read the measure, its name and
' parent total, the ID, and styles that are created on first use.
Option Strict Off
Option Explicit On

Imports Cydalio.Common.General
Imports Cydalio.Common.Collections
Imports Cydalio.Common.Analysis


Namespace Olap.Data
Partial Public Class Segmentation
    Implements ISegmentation

    ''' <summary>
    ''' Passes the same mvarPivotMeasure to the new instance, so the copy and the original refer to
    ''' one measure. The copy writes into NewSeg.SegementationSimulation, so that object must
    ''' already be non-Nothing after construction or the first assignment fails. The ID, the summary
    ''' and the styles are not set here.
    ''' </summary>
    Public Function Clone() As Segmentation
        Dim NewSeg As New Segmentation(mvarPivotMeasure)
        With NewSeg
            .Name = mvarName
            .IsActive = mvarIsActive
            .SegementationSimulation.SegmentCount = mvarSegementationSimulation.SegmentCount
            .SegementationSimulation.CapPercentage = mvarSegementationSimulation.CapPercentage
            .SegementationSimulation.ConfidenceLevel = mvarSegementationSimulation.ConfidenceLevel
            .SegementationSimulation.SegReportTop = mvarSegementationSimulation.SegReportTop
            .SegementationSimulation.ReconstituteR2 = mvarSegementationSimulation.ReconstituteR2
            .SegementationSimulation.BootstrapR2Lift = mvarSegementationSimulation.BootstrapR2Lift
            .SegementationSimulation.TargetLevel = mvarSegementationSimulation.TargetLevel
            .SegementationSimulation.Flatout = mvarSegementationSimulation.Flatout
            .SegementationSimulation.ValueDeterminent = mvarSegementationSimulation.ValueDeterminent
            .SegementationSimulation.CapMethod = mvarSegementationSimulation.CapMethod
            .SegementationSimulation.HighPercentage = mvarSegementationSimulation.HighPercentage
            .SegementationSimulation.TotalBudget = mvarSegementationSimulation.TotalBudget
            .SegementationSimulation.LowPercentage = mvarSegementationSimulation.LowPercentage
            .SegementationSimulation.Minimum = mvarSegementationSimulation.Minimum
            .SegementationSimulation.ReportFormat = mvarSegementationSimulation.ReportFormat
            .SegementationSimulation.Maximum = mvarSegementationSimulation.Maximum
            .SegementationSimulation.Increment = mvarSegementationSimulation.Increment
            .SegementationSimulation.Iterations = mvarSegementationSimulation.Iterations
            .SegementationSimulation.SampleSize = mvarSegementationSimulation.SampleSize
            .SegementationSimulation.RandomSeed = mvarSegementationSimulation.RandomSeed
            .SegementationSimulation.Simulation = mvarSegementationSimulation.Simulation
            ' Type is read through the property rather than a field, so any logic in its getter
            ' also applies to the copied value.
            .Type = Me.Type

        End With

        Clone = NewSeg

    End Function
    ''' <summary>
    ''' Same copy as the parameterless Clone, but the new instance is attached to MyMeasure instead
    ''' of this segmentation's measure. The two lists of settings are kept identical by hand, so a
    ''' setting added to one overload must also be added to the other.
    ''' </summary>
    Public Function Clone(ByVal MyMeasure As PivotMeasure) As Segmentation
        Dim NewSeg As New Segmentation(MyMeasure)
        With NewSeg
            .Name = mvarName
            .IsActive = mvarIsActive
            .SegementationSimulation.SegmentCount = mvarSegementationSimulation.SegmentCount
            .SegementationSimulation.CapPercentage = mvarSegementationSimulation.CapPercentage
            .SegementationSimulation.ConfidenceLevel = mvarSegementationSimulation.ConfidenceLevel
            .SegementationSimulation.SegReportTop = mvarSegementationSimulation.SegReportTop
            .SegementationSimulation.ReconstituteR2 = mvarSegementationSimulation.ReconstituteR2
            .SegementationSimulation.BootstrapR2Lift = mvarSegementationSimulation.BootstrapR2Lift
            .SegementationSimulation.TargetLevel = mvarSegementationSimulation.TargetLevel
            .SegementationSimulation.Flatout = mvarSegementationSimulation.Flatout
            .SegementationSimulation.ValueDeterminent = mvarSegementationSimulation.ValueDeterminent
            .SegementationSimulation.CapMethod = mvarSegementationSimulation.CapMethod
            .SegementationSimulation.HighPercentage = mvarSegementationSimulation.HighPercentage
            .SegementationSimulation.TotalBudget = mvarSegementationSimulation.TotalBudget
            .SegementationSimulation.LowPercentage = mvarSegementationSimulation.LowPercentage
            .SegementationSimulation.Minimum = mvarSegementationSimulation.Minimum
            .SegementationSimulation.ReportFormat = mvarSegementationSimulation.ReportFormat
            .SegementationSimulation.Maximum = mvarSegementationSimulation.Maximum
            .SegementationSimulation.Increment = mvarSegementationSimulation.Increment
            .SegementationSimulation.Iterations = mvarSegementationSimulation.Iterations
            .SegementationSimulation.SampleSize = mvarSegementationSimulation.SampleSize
            .SegementationSimulation.RandomSeed = mvarSegementationSimulation.RandomSeed
            .SegementationSimulation.Simulation = mvarSegementationSimulation.Simulation
            .Type = Me.Type

        End With

        Clone = NewSeg

    End Function

    ''' <summary>
    ''' Replaces the summary and simulation objects instead of clearing the existing ones. Anything
    ''' still holding the old objects stops seeing this segmentation's values after Init runs.
    ''' </summary>
    Public Sub Init() Implements ISegmentation.Init

        mvarSegementationSummary = New Cydalio.Common.Analysis.SegementationSummary
        ' Clear runs even on the just-created summary, so its starting state is whatever Clear
        ' sets, not only what the constructor sets.
        mvarSegementationSummary.Clear()

        mvarSegementationSimulation = New Cydalio.Common.Analysis.SegementationSimulation
        With mvarSegementationSimulation
            .Clear()
            ' The defaults are 5 segments, a cap of 15, confidence 80, high 30, low 20 and total
            ' budget 50; every other listed setting is 0. Simulation is not assigned here, unlike
            ' in Clone, so it keeps whatever value Clear leaves.
            .SegmentCount = 5
            .CapPercentage = 15
            .ConfidenceLevel = 80
            .SegReportTop = 0
            .ReconstituteR2 = 0
            .BootstrapR2Lift = 0
            .TargetLevel = 0
            .Flatout = 0
            .ValueDeterminent = 0
            .CapMethod = 0
            .HighPercentage = 30
            .TotalBudget = 50
            .LowPercentage = 20
            .Minimum = 0
            .ReportFormat = 0
            .Maximum = 0
            .Increment = 0
            .Iterations = 0
            .SampleSize = 0
            .RandomSeed = 0

        End With
    End Sub
#Region "ISegmentation members"
    Public Property Name() As String Implements ISegmentation.Name
        Get
            ' A Nothing name is turned into an empty string and stored. The setter still accepts
            ' Nothing, so the field can be Nothing again until the next read.
            If mvarName Is Nothing Then mvarName = String.Empty
            Return mvarName
        End Get
        Set(ByVal Value As String)
            mvarName = Value
        End Set
    End Property
#End Region

    Public ReadOnly Property ID() As String Implements ISegmentation.ID
        Get
            ' Returned without the Nothing check that Name applies, so callers may get Nothing.
            Return mvarID
        End Get
    End Property

    Public ReadOnly Property MeasureName() As String
        Get
            ' Without a measure this reads as an empty name, not an error.
            If Not mvarPivotMeasure Is Nothing Then
                Return mvarPivotMeasure.Name
            Else
                Return String.Empty
            End If
        End Get
    End Property

    Public ReadOnly Property ParentSum() As Double Implements ISegmentation.ParentSum
        Get
            ' With no measure the total reads as 0, so callers cannot tell a missing measure from a
            ' zero total.
            If mvarPivotMeasure Is Nothing Then Return 0# Else Return mvarPivotMeasure.ParentSum
        End Get
    End Property

    Public ReadOnly Property PivotMeasure() As PivotMeasure Implements ISegmentation.PivotMeasure
        Get
            ' May be Nothing; MeasureName and ParentSum guard against that, but callers of this
            ' property must check it themselves.
            Return mvarPivotMeasure
        End Get
    End Property

    Public ReadOnly Property PivotStyles() As PivotStyles Implements ISegmentation.PivotStyles
        Get
            ' Created on first read and stored, so every later read returns the same PivotStyles
            ' instance, and changes made through it persist.
            If mvarPivotStyles Is Nothing Then mvarPivotStyles = New PivotStyles
            Return mvarPivotStyles
        End Get
    End Property

End Class
End Namespace
