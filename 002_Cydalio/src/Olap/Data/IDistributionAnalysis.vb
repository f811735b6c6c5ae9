Imports System.ComponentModel
Imports System.Drawing

Imports Cydalio.Common.Math.Statistics

Namespace Olap.Data
#Region "Interface"
    ''' <summary>
    ''' Distribution analysis interface
    ''' </summary>
    ''' <remarks></remarks>
    Public Interface IDistributionAnalysis
        ''' <summary>
        ''' Property to set or get Low color
        ''' </summary>
        ''' <remarks></remarks>
        Property LowColor As Color

        ''' <summary>
        ''' Property to set or get High color
        ''' </summary>
        ''' <remarks></remarks>
        Property HighColor As Color 'Get or sets end color for range
        ''' <summary>
        ''' Property to set or get Reference color
        ''' </summary>
        ''' <remarks></remarks>
        Property ReferenceColor As Color

        ''' <summary>
        ''' Returns Pivot measure
        ''' </summary>
        ''' <remarks></remarks>
        ReadOnly Property PivotMeasure As PivotMeasure

        ''' <summary>
        ''' Returns distribution name
        ''' </summary>
        ''' <remarks></remarks>
        ReadOnly Property UniqueName As String
        ''' <summary>
        ''' Returns distribution caption
        ''' </summary>
        ''' <remarks></remarks>
        ReadOnly Property Caption As String

        ''' <summary>
        ''' Property to set or get BalanceValueType 
        ''' </summary>
        ''' <remarks></remarks>
        Property BalanceValueType As BalanceValueTypeEnum

        ''' <summary>
        ''' Property to set or get low segments
        ''' </summary>
        ''' <remarks></remarks>
        Property LowSegments As Integer

        ''' <summary>
        ''' Property to set or get high segments
        ''' </summary>
        ''' <remarks></remarks>
        Property HighSegments As Integer

        ''' <summary>
        ''' Property to set or get range Data
        ''' </summary>
        ''' <remarks></remarks>
        Property RangeData() As Double(,)

        ''' <summary>
        ''' Property to set or get range Colors
        ''' </summary>
        ''' <remarks></remarks>
        Property RangeColors() As Color()

        ''' <summary>
        ''' Returns distribution ranges collection 
        ''' </summary>
        ''' <remarks></remarks>
        ReadOnly Property Ranges As DistributionRanges

        ''' <summary>
        ''' Returns true if range data is available
        ''' </summary>
        ''' <remarks></remarks>
        ReadOnly Property IsRangeAvailable() As Boolean

        ''' <summary>
        ''' Get cells count
        ''' </summary>
        ''' <remarks></remarks>
        ReadOnly Property Cells As Integer

        ''' <summary>
        ''' Gets or sets reference value
        ''' </summary>
        ''' <remarks></remarks>
        Property ReferenceValue As Double

        ''' <summary>
        ''' Clones Distribution analysis project
        ''' </summary>
        ''' <remarks></remarks>
        Function Clone(ByVal MyPivotMeasure As PivotMeasure) As IDistributionAnalysis

        ''' <summary>
        ''' Returns the descriptive statistics of the measure's values
        ''' </summary>
        ReadOnly Property Description As DescriptiveStatistics

        ''' <summary>
        ''' Returns the measure's values the statistics were taken from
        ''' </summary>
        ReadOnly Property DependentVariable As Double()

    End Interface
#End Region
End Namespace
