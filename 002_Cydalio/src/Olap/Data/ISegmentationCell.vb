Imports Cydalio.Common.Analysis
Namespace Olap.Data
#Region "Interfaces"
    ''' <summary>
    ''' Segmentation Cell interface
    ''' </summary>
    ''' <remarks></remarks>
    Public Interface ISegmentationCell
        Inherits IComparable(Of Double)
        ''' <summary>
        ''' Value of the segmentation cell
        ''' </summary>
        ''' <remarks></remarks>
        Property Value() As Double
        ''' <summary>
        ''' Default segment type of the cell
        ''' </summary>
        ''' <remarks></remarks>
        Property DefaultType() As SegementationCellEnum
        ''' <summary>
        ''' Expected segment type of the cell
        ''' </summary>
        ''' <remarks></remarks>
        Property ExpectedType() As SegementationCellEnum
        ''' <summary>
        ''' Found segment type of the cell
        ''' </summary>
        ''' <remarks></remarks>
        Property FoundType() As SegementationCellEnum
        ''' <summary>
        ''' Caption of the segmentation cell
        ''' </summary>
        ''' <remarks></remarks>
        Property Caption() As String
        ''' <summary>
        ''' Percent of value for this cell
        ''' </summary>
        ''' <remarks></remarks>
        ReadOnly Property Percentage As Double
        ''' <summary>
        ''' Formatted percentage
        ''' </summary>
        ''' <remarks></remarks>
        ReadOnly Property FormattedPercentage As String
        ''' <summary>
        ''' Formatted value
        ''' </summary>
        ''' <remarks></remarks>
        ReadOnly Property FormattedValue As String
        ''' <summary>
        ''' Owner segmentation
        ''' </summary>
        ''' <remarks></remarks>
        ReadOnly Property Segmentation As ISegmentation
        ''' <summary>
        ''' Style name of the cell
        ''' </summary>
        ''' <remarks></remarks>
        ReadOnly Property Style As String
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
        ''' <summary>
        ''' Gets or sets tag
        ''' </summary>
        ''' <remarks></remarks>
        Property Tag() As Object
        ''' <summary>
        ''' Tooltip of the cell
        ''' </summary>
        ''' <remarks></remarks>
        ReadOnly Property Tooltip As String

    End Interface
#End Region
End Namespace
