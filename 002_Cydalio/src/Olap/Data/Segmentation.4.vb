' Sorts a segmentation's ordered cells into failure, warning and normal bands by their running
' total of values, and exposes the simulation, summary, cell and type state behind that split.
' PrepareSegmentSummary walks the cells in collection order and records how many leading cells it
' takes to reach 30% and then 80% of the total. PrepareDefaultSegmentTypes reads those band sizes
' back from the summary to label each cell, so it must run after the summary is prepared. The
' simulation object is built with default settings on first read, and SetSimulation overwrites the
' stored one field by field.
Imports System.Text

Namespace Olap.Data
Partial Public Class Segmentation
    Implements Global.Cydalio.Olap.Data.ISegmentation


    Public Sub PrepareSegmentSummary() Implements Global.Cydalio.Olap.Data.ISegmentation.PrepareSegmentSummary

        ' With no cells the summary is left as it was, and the cells' ParentSum and
        ' FoundSensitivity are not updated.
        If Me.SegmentationCells.Count <= 0 Then
            Exit Sub
        End If

        ' The total below is built with += and the fail cutoff is detected by FailSensitivity
        ' still being 0, so both depend on the state Clear leaves.
        Me.SegementationSummary.Clear()
        Me.SegementationSummary.ParentSum = Me.ParentSum

        ' The first pass sums every cell value; that total sets both thresholds for the second
        ' pass.
        For Each SegmentationCell As ISegmentationCell In Me.SegmentationCells
            Me.SegementationSummary.FoundSensitivity += SegmentationCell.Value
        Next

        Dim myFoundSensitivity As Double = 0.0
        Dim i As Int32 = 0
        Dim myWarningFound As Boolean = False

        ' Example: values 50, 30, 10, 10 give a total of 100. The running sum 50 at cell 1 reaches
        ' 30, so FoundFail=1 and FailSensitivity=50. The sum 80 at cell 2 reaches 80, so
        ' FoundWarning=2-1=1 and WarningSensitivity=30. Normal then gets 4-2=2 cells and
        ' 100-80=20.
        For Each SegmentationCell As ISegmentationCell In Me.SegmentationCells
            i += 1
            myFoundSensitivity += SegmentationCell.Value

            ' FailSensitivity of 0 marks the fail cutoff as not yet found. When the total is 0 it
            ' stays 0, so this branch runs on every cell and FoundFail ends at the last index.
            If Me.SegementationSummary.FailSensitivity = 0 Then
                If myFoundSensitivity >= 0.3 * Me.SegementationSummary.FoundSensitivity Then
                    Me.SegementationSummary.FoundFail = i
                    Me.SegementationSummary.FailSensitivity = myFoundSensitivity
                End If
            End If

            If Not myWarningFound Then
                ' A single cell can cross both thresholds. With values 90 and 10, cell 1 sets
                ' FoundFail=1 and also FoundWarning=0, leaving the warning band empty.
                If myFoundSensitivity >= 0.8 * Me.SegementationSummary.FoundSensitivity Then
                    myWarningFound = True
                    ' Warning is stored as the count beyond the fail band, not as an index, so the
                    ' three counts are band sizes that add up to the cell count.
                    Me.SegementationSummary.FoundWarning = i - Me.SegementationSummary.FoundFail
                    Me.SegementationSummary.WarningSensitivity = myFoundSensitivity - Me.SegementationSummary.FailSensitivity
                End If
            End If
        Next

        ' Normal takes whatever cells and value remain after the fail and warning bands.
        Me.SegementationSummary.FoundNormal = Me.SegmentationCells.Count - (Me.SegementationSummary.FoundFail + Me.SegementationSummary.FoundWarning)
        Me.SegementationSummary.NormalSensitivity = Me.SegementationSummary.FoundSensitivity - (Me.SegementationSummary.FailSensitivity + Me.SegementationSummary.WarningSensitivity)

        ' The cells collection gets the same parent sum and total that the summary holds.
        Me.SegmentationCells.ParentSum = Me.ParentSum
        Me.SegmentationCells.FoundSensitivity = Me.SegementationSummary.FoundSensitivity

    End Sub


    Public ReadOnly Property SegementationSimulation() As Global.Cydalio.Common.Analysis.SegementationSimulation Implements Global.Cydalio.Olap.Data.ISegmentation.SegementationSimulation
        Get
            ' The object is created on first read only. Later reads return the same instance,
            ' including any values written by SetSimulation.
            If mvarSegementationSimulation Is Nothing Then
                mvarSegementationSimulation = New Global.Cydalio.Common.Analysis.SegementationSimulation

                With mvarSegementationSimulation

                    .Clear()
                    .CountTotalFound = 5
                    .ID = 15
                    .PercentageSensitivity = 80
                    .AddedTargets = 0
                    .CountNotTarget = 0
                    .CountNotFound = 0
                    .CountTarget = 0
                    .FalsePositive = 0
                    .FoundSensitivity = 0
                    .FoundSensitivityavg = 0
                    .CountExpectedTarget = 30
                    .Sensitivity = 50
                    .TopPercentTarget = 20
                    .FoundTarget = 0
                    .TotalTargets = 0
                    .WarningFound = 0
                    .FailFound = 0
                    .NormalFound = 0
                    .CountFound = 0
                    .CountNotExpectedTarget = 0

                End With
            End If
            Return mvarSegementationSimulation
        End Get

    End Property


    ''' <summary>
    ''' Unlike SegementationSimulation, this getter creates nothing and returns the field as it
    ''' stands.
    ''' </summary>
    Public ReadOnly Property ExpectedSimulation() As Global.Cydalio.Common.Analysis.SegementationSimulation Implements Global.Cydalio.Olap.Data.ISegmentation.ExpectedSimulation
        Get
            Return mvarExpectedSimulation
        End Get

    End Property

    Public ReadOnly Property FoundSimulation() As Global.Cydalio.Common.Analysis.SegementationSimulation Implements Global.Cydalio.Olap.Data.ISegmentation.FoundSimulation
        Get
            Return mvarFoundSimulation
        End Get

    End Property


    Public ReadOnly Property SegementationSummary() As Global.Cydalio.Common.Analysis.SegementationSummary Implements Global.Cydalio.Olap.Data.ISegmentation.SegementationSummary
        Get
            Return mvarSegementationSummary
        End Get

    End Property

    ''' <summary>
    ''' Values are copied into the stored object instead of replacing it, so code holding a
    ''' reference to it sees the new values. SensitivityEnum is copied here although the defaults
    ''' never set it.
    ''' </summary>
    Public Sub SetSimulation(ByRef MySegementationSimulation As Global.Cydalio.Common.Analysis.SegementationSimulation) Implements Global.Cydalio.Olap.Data.ISegmentation.SetSimulation
        With mvarSegementationSimulation

            .CountTotalFound = MySegementationSimulation.CountTotalFound
            .ID = MySegementationSimulation.ID
            .PercentageSensitivity = MySegementationSimulation.PercentageSensitivity
            .AddedTargets = MySegementationSimulation.AddedTargets
            .CountNotTarget = MySegementationSimulation.CountNotTarget
            .CountNotFound = MySegementationSimulation.CountNotFound
            .CountTarget = MySegementationSimulation.CountTarget
            .FalsePositive = MySegementationSimulation.FalsePositive
            .FoundSensitivity = MySegementationSimulation.FoundSensitivity
            .FoundSensitivityavg = MySegementationSimulation.FoundSensitivityavg
            .CountExpectedTarget = MySegementationSimulation.CountExpectedTarget
            .Sensitivity = MySegementationSimulation.Sensitivity
            .TopPercentTarget = MySegementationSimulation.TopPercentTarget
            .FoundTarget = MySegementationSimulation.FoundTarget
            .TotalTargets = MySegementationSimulation.TotalTargets
            .WarningFound = MySegementationSimulation.WarningFound
            .FailFound = MySegementationSimulation.FailFound
            .NormalFound = MySegementationSimulation.NormalFound
            .CountFound = MySegementationSimulation.CountFound
            .CountNotExpectedTarget = MySegementationSimulation.CountNotExpectedTarget
            .SensitivityEnum = MySegementationSimulation.SensitivityEnum
        End With
    End Sub


    Public ReadOnly Property Simulation() As Global.Cydalio.Common.Analysis.SimulationeEnum Implements Global.Cydalio.Olap.Data.ISegmentation.Simulation
        Get
            Return mvarSimulation
        End Get

    End Property

    Public ReadOnly Property SegmentationCells() As Global.Cydalio.Olap.Data.SegmentationCells Implements Global.Cydalio.Olap.Data.ISegmentation.SegmentationCells
        Get
            ' The collection is created on first access, so the Count checks in both Prepare
            ' methods get an empty collection rather than Nothing.
            If mvarSegmentationCells Is Nothing Then mvarSegmentationCells = New Global.Cydalio.Olap.Data.SegmentationCells

            Return mvarSegmentationCells
        End Get
    End Property

    Public Property Type() As Global.Cydalio.Common.Analysis.SegmentationEnum Implements Global.Cydalio.Olap.Data.ISegmentation.Type
        Set(ByVal Value As Global.Cydalio.Common.Analysis.SegmentationEnum)
            mvarType = Value
        End Set
        Get
            Return mvarType
        End Get
    End Property

    ''' <summary>
    ''' With 4 cells, FoundFail=1 and FoundWarning=1, cell 1 becomes Failure, cell 2 becomes
    ''' Warning, and cells 3 and 4 become Normal.
    ''' </summary>
    Public Sub PrepareDefaultSegmentTypes() Implements Global.Cydalio.Olap.Data.ISegmentation.PrepareDefaultSegmentTypes

        If Me.SegmentationCells.Count <= 0 Then

            Exit Sub
        End If
        Dim i As Int32 = 0
        For Each Cell As ISegmentationCell In Me.SegmentationCells
            i += 1

            ' The position i counts from 1, matching how PrepareSegmentSummary counted the cells.
            If i <= Me.SegementationSummary.FoundFail Then
                Cell.DefaultType = Global.Cydalio.Common.Analysis.SegementationCellEnum.Failure
            ElseIf i > Me.SegementationSummary.FoundFail AndAlso i <= Me.SegementationSummary.FoundWarning + Me.SegementationSummary.FoundFail Then
                Cell.DefaultType = Global.Cydalio.Common.Analysis.SegementationCellEnum.Warning
            Else
                Cell.DefaultType = Global.Cydalio.Common.Analysis.SegementationCellEnum.Normal
            End If
        Next


    End Sub


    Public Property IsActive() As Boolean
        Set(ByVal Value As Boolean)
            mvarIsActive = Value
        End Set
        Get
            Return mvarIsActive
        End Get
    End Property

    ''' <summary>
    ''' The builder receives no content, so the result is always an empty string.
    ''' </summary>
    Overloads Function BuildString() As String
        Dim sb As New StringBuilder(String.Empty)

        Return sb.ToString
    End Function
End Class
End Namespace
