' Left out (README): the older single-table window (PowerWindow and PowerPanels replaced it): nothing that builds creates it.
Imports PowerPanels.Repositories
Imports Cydalio.Common.Formatters
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Common.Data
Imports Cydalio.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.Olap.Linq
Imports Cydalio.Olap.Server
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.CSharp
Imports Cydalio.Win.OLAP
Imports C1.C1Excel
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Ribbon
Imports C1.Win.C1Command
Imports Lormetro.Client
Imports Lormetro.Core
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.Connection
Imports Cydalio.Win.SQL
Imports Cydalio.Common
Imports Cydalio.Common.Math
Imports Cydalio.Common.Math.Statistics
Imports System.DirectoryServices


Partial Public Class PivotTableWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    Implements IStatusBar, Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents, Cydalio.Win.OLAP.IDistributionAnalysisEvents, Cydalio.Win.OLAP.IPivotTableEvents,
               Cydalio.Common.IColorSchema, Cydalio.Common.ILocalization, Cydalio.Common.ISuperToolTip, Cydalio.Common.IImageList


    ''' <summary>
    ''' Returns the analysis of the measure picked in RSBDistributionSelected, but only while the
    ''' active pivot table has a selection with at least one row; in every other case the caller
    ''' gets Nothing.
    ''' </summary>
    Public ReadOnly Property DistributionAnalysis() As Cydalio.Olap.Data.IDistributionAnalysis Implements Cydalio.Win.OLAP.IDistributionAnalysisEvents.DistributionAnalysis
        Get
            Dim activeTable As Cydalio.Win.OLAP.PivotTable = ActivePivotTable
            If activeTable IsNot Nothing AndAlso activeTable.Selection IsNot Nothing AndAlso activeTable.Selection.RowCount > 0 AndAlso _
                    RSBDistributionSelected.SelectedItem IsNot Nothing Then
                ' The comparison is on the exact runtime type, so an item whose type derives from
                ' PivotMeasure is treated as no measure and yields Nothing.
                If RSBDistributionSelected.SelectedItem.GetType() Is GetType(Cydalio.Olap.Data.PivotMeasure) Then
                    Return CType(CType(RSBDistributionSelected.SelectedItem, Cydalio.Olap.Data.PivotMeasure).DistributionAnalysis, Cydalio.Olap.Data.IDistributionAnalysis)
                End If
            End If
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Builds the selected measure's distribution from its descriptive statistics. It picks a
    ''' reference value from the checked parameter button, splits the values into low and high
    ''' segments around it, and colours the segments. It then fills analysis.Ranges and refreshes
    ''' the view through RefreshDistributionAnalysis. It uses the same preconditions as the
    ''' DistributionAnalysis property and returns quietly when any of them fails.
    ''' </summary>
    Private Sub InitialiseDistribution()

        Dim stats As DescriptiveStatistics
        Dim analysis As Cydalio.Olap.Data.IDistributionAnalysis
        Dim highColors() As Color
        Dim highSegments As Integer
        Dim lowColors() As Color
        Dim lowSegments As Integer
        Dim activeTable As Cydalio.Win.OLAP.PivotTable
        Dim distribution(,) As Double
        Dim measure As Cydalio.Olap.Data.PivotMeasure
        Dim index As Integer
        Dim colors() As Color
        Dim rangeIndex As Integer
        Dim range As Cydalio.Win.OLAP.DistributionRange

        'get the grid first
        activeTable = ActivePivotTable
        'validations
        If activeTable Is Nothing OrElse activeTable.Selection Is Nothing OrElse activeTable.Selection.RowCount <= 0 OrElse _
            RSBDistributionSelected.SelectedItem Is Nothing Then
            Return
        End If
        ' As in the property, only an item whose exact type is PivotMeasure goes on; anything else
        ' ends the method with nothing changed.
        If RSBDistributionSelected.SelectedItem.GetType() IsNot GetType(Cydalio.Olap.Data.PivotMeasure) Then
            Return
        End If

        measure = CType(RSBDistributionSelected.SelectedItem, Cydalio.Olap.Data.PivotMeasure)
        ' Statistics are computed on demand: the table first prepares the measure's samples, then
        ' the measure computes its statistics. When SampleValues is already set, both calls are
        ' skipped and the cached figures are reused.
        If measure.SampleValues Is Nothing Then
            activeTable.PrepareDescriptiveStatistics(measure)
            measure.CalculateDescriptiveStatistics()
        End If

        analysis = CType(measure.DistributionAnalysis, Cydalio.Olap.Data.IDistributionAnalysis)
        If analysis Is Nothing Then
            Return
        End If
        ' The reference is reset to zero first. If none of the parameter buttons below is checked,
        ' the reference stays 0, and Balance and RMParameters keep their previous values.
        analysis.ReferenceValue = 0

        ' Only runs if the earlier preparation still left SampleValues empty, so usually it does
        ' nothing.
        If measure.SampleValues Is Nothing Then
            activeTable.PrepareDescriptiveStatistics(measure)
            measure.CalculateDescriptiveStatistics()
        End If

        'get the descriptive stats for the selected measure
        stats = CType(measure.DescriptiveStatistics, DescriptiveStatistics)
        ' With no statistics there is nothing to derive a reference from, so the analysis keeps
        ' reference 0 and its old ranges.
        If stats Is Nothing Then
            Return
        End If

        'set the reference value and its balance
        Select Case True
            Case RBParameters_Mean.Checked
                analysis.ReferenceValue = stats.Average
                analysis.Balance = BalanceValueTypeEnum.Average
                RMParameters.Text = RBParameters_Mean.Text

            Case RBParameters_Median.Checked
                analysis.ReferenceValue = stats.Median
                analysis.Balance = BalanceValueTypeEnum.Median
                RMParameters.Text = RBParameters_Median.Text

            Case RBParameters_0315_Average.Checked
                analysis.ReferenceValue = stats.Average * (1 - 0.685)
                analysis.Balance = BalanceValueTypeEnum.Average_68_LOW
                RMParameters.Text = RBParameters_0315_Average.Text

            Case RBParameters_1685_Average.Checked
                analysis.ReferenceValue = stats.Average * 1.685
                analysis.Balance = BalanceValueTypeEnum.Average_68_HIGH
                RMParameters.Text = RBParameters_1685_Average.Text

            ' With Average 200 this gives about 10 (200 * 0.05), and the 195% case below gives
            ' 390.
            Case RBParameters_005_Average.Checked
                analysis.ReferenceValue = stats.Average * (1 - 0.95)
                analysis.Balance = BalanceValueTypeEnum.Average_95_LOW
                RMParameters.Text = RBParameters_005_Average.Text

            Case RBParameters_195Average.Checked
                analysis.ReferenceValue = stats.Average * 1.95
                analysis.Balance = BalanceValueTypeEnum.Average_95_HIGH
                RMParameters.Text = RBParameters_195Average.Text

            ' Example with Average 200 and StdDev 30: this case gives 170, the plus-one case 230,
            ' and the three-deviation cases 110 and 290.
            Case RBParameters_Average_STdDev.Checked
                analysis.ReferenceValue = stats.Average - stats.StdDev
                analysis.Balance = BalanceValueTypeEnum.AverageMinusStdDev
                RMParameters.Text = RBParameters_Average_STdDev.Text

            Case RBParameters_Average_And_StdDev.Checked
                analysis.ReferenceValue = stats.Average + stats.StdDev
                analysis.Balance = BalanceValueTypeEnum.AveragePlusStdDev
                RMParameters.Text = RBParameters_Average_And_StdDev.Text

            Case RBParameters_Average_3_StdDev.Checked
                analysis.ReferenceValue = stats.Average - 3 * stats.StdDev
                analysis.Balance = BalanceValueTypeEnum.AverageMinus3StdDev
                RMParameters.Text = RBParameters_Average_3_StdDev.Text

            Case RBParameters_Average_And_3_StdDev.Checked
                analysis.ReferenceValue = stats.Average + 3 * stats.StdDev
                analysis.Balance = BalanceValueTypeEnum.AveragePlus3StdDev
                RMParameters.Text = RBParameters_Average_And_3_StdDev.Text

            ' The maximum-based cases scale the largest value; with Maximum 500 they give 100,
            ' 200, 300 and 400.
            Case RBParameters_20_Maximum.Checked
                analysis.ReferenceValue = 0.2 * stats.Maximum
                analysis.Balance = BalanceValueTypeEnum.Max_20
                RMParameters.Text = RBParameters_20_Maximum.Text

            Case RBParameters_40_Maximum.Checked
                analysis.ReferenceValue = 0.4 * stats.Maximum
                analysis.Balance = BalanceValueTypeEnum.Max_40
                RMParameters.Text = RBParameters_40_Maximum.Text

            Case RBParameters_60_Maximum.Checked
                analysis.ReferenceValue = 0.6 * stats.Maximum
                analysis.Balance = BalanceValueTypeEnum.Max_60
                RMParameters.Text = RBParameters_60_Maximum.Text

            Case RBParameters_80_Maximum.Checked
                analysis.ReferenceValue = 0.8 * stats.Maximum
                analysis.Balance = BalanceValueTypeEnum.Max_80
                RMParameters.Text = RBParameters_80_Maximum.Text
        End Select

        'number of segments below and above the reference value
        lowSegments = 5
        highSegments = 5

        Select Case True
            Case RTBLowAreaSegments_5.Checked
                lowSegments = 5
            Case RTBLowAreaSegments_10.Checked
                lowSegments = 10
            Case RTBLowAreaSegments_15.Checked
                lowSegments = 15
            Case RTBLowAreaSegments_20.Checked
                lowSegments = 20
            Case RTBLowAreaSegments_25.Checked
                lowSegments = 25
        End Select

        Select Case True
            Case RTBHighAreaSegments_5.Checked
                highSegments = 5
            Case RTBHighAreaSegments_10.Checked
                highSegments = 10
            Case RTBHighAreaSegments_15.Checked
                highSegments = 15
            Case RTBHighAreaSegments_20.Checked
                highSegments = 20
            Case RTBHighAreaSegments_25.Checked
                highSegments = 25
        End Select

        ' The counts are stored on the analysis before the distribution is computed, so they match
        ' the array built from the same numbers.
        analysis.LowAreaSegments = lowSegments
        analysis.HighAreaSegments = highSegments

        'array to hold the distribution analysis values
        distribution = CType(stats.CalculateDistribution(lowSegments, highSegments, analysis.ReferenceValue), Double(,))
        If distribution Is Nothing Then
            Return
        End If
        analysis.Distribution = distribution

        'colours of the segments
        ReDim lowColors(lowSegments - 1)
        ReDim highColors(highSegments - 1)
        ' The low side fades from the low-area colour into the reference colour, and the high side
        ' from the reference colour into the high-area colour, so the reference colour sits where
        ' the two gradients meet.
        CreateGradientColors(lowColors, RCPLowAreaColor.Color, RCPReferenceColor.Color)
        CreateGradientColors(highColors, RCPReferenceColor.Color, RCPHighAreaColor.Color)
        analysis.LowAreaColor = RCPLowAreaColor.Color
        analysis.HighAreaColor = RCPHighAreaColor.Color
        analysis.ReferenceColor = RCPReferenceColor.Color

        ' Joins the two gradients in order, low first, then high. Example with 5 low and 10 high
        ' segments: 15 colours, indices 0–4 from the low gradient and 5–14 from the high one.
        If lowColors IsNot Nothing AndAlso highColors IsNot Nothing Then
            ReDim colors(lowSegments - 1)
            For index = lowColors.GetLowerBound(0) To lowColors.GetUpperBound(0)
                colors(index) = lowColors(index)
            Next
            For index = highColors.GetLowerBound(0) To highColors.GetUpperBound(0)
                ' Grows the array by one slot per high colour and writes into the new last slot.
                ReDim Preserve colors(colors.GetUpperBound(0) + 1)
                colors(colors.GetUpperBound(0)) = highColors(index)
            Next
            analysis.Colors = colors
        End If

        'fill the distribution ranges
        analysis.Ranges.Clear()
        If analysis.Distribution IsNot Nothing AndAlso analysis.Distribution.Length > 0 Then
            rangeIndex = 0
            ' Row i of the distribution becomes range i and gets colour i. The distribution
            ' therefore must not have more rows than low plus high segments, or the colour lookup
            ' goes out of bounds.
            For row As Integer = analysis.Distribution.GetLowerBound(0) To analysis.Distribution.GetUpperBound(0)
                range = New Cydalio.Win.OLAP.DistributionRange()
                range.Value = CDbl(analysis.Distribution.GetValue(row, analysis.Distribution.GetLowerBound(1)))
                range.Frequency = CDbl(analysis.Distribution.GetValue(row, analysis.Distribution.GetUpperBound(1)))
                range.Color = CType(analysis.Colors, Color())(rangeIndex)
                range.Visible = True
                range.Selected = False
                range.Cells.Clear()
                ' Ranges is cast to a concrete List(Of IDistributionRange); any other collection
                ' type behind the interface would throw InvalidCastException here.
                CType(analysis.Ranges, List(Of Cydalio.Olap.Data.IDistributionRange)).Add(range)
                rangeIndex += 1
            Next
        End If

        ' The view is redrawn only when at least one range was built, so an empty distribution
        ' leaves the display as it was.
        If analysis.Ranges.Count > 0 Then
            RefreshDistributionAnalysis(Nothing, EventArgs.Empty)
        End If

    End Sub

End Class
