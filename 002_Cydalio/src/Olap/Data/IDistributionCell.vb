Namespace Olap.Data
#Region "Interfaces"
    ''' <summary>
    ''' IDistribution cell
    ''' </summary>
    ''' <remarks></remarks>
    Public Interface IDistributionCell
        ''' <summary>
        ''' Value of the cell
        ''' </summary>
        ''' <remarks></remarks>
        Property Value As Double
        ''' <summary>
        ''' Percent of value in series for this cell
        ''' </summary>
        ''' <remarks></remarks>
        ReadOnly Property PercentInSeries As Double
        ''' <summary>
        ''' Formmated Percent in series
        ''' </summary>
        ''' <remarks></remarks>
        ReadOnly Property FormmatedPercentInSeries As String
        ''' <summary>
        ''' Caption 
        ''' </summary>
        ''' <remarks></remarks>
        Property Caption As String
        ''' <summary>
        ''' Range
        ''' </summary>
        ''' <remarks></remarks>
        ReadOnly Property Range As IDistributionRange
        ''' <summary>
        ''' Get or set Row index of the cell
        ''' </summary>
        ''' <remarks></remarks>
        Property Row As Integer
        ''' <summary>
        ''' Get or set Column index of the cell
        ''' </summary>
        ''' <remarks></remarks>
        Property Column As Integer

    End Interface
#End Region
End Namespace
