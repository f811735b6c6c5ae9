Namespace Olap.Data
#Region "Interfaces"
    ''' <summary>
    ''' Exception Cell interface
    ''' </summary>
    ''' <remarks></remarks>
    Public Interface IExceptionCell
        Inherits IComparable(Of Double)
        ''' <summary>
        ''' Value of the exceptoin cell
        ''' </summary>
        ''' <remarks></remarks>
        Property Value() As Double
        ''' <summary>
        ''' Caption of the Exceptoin cell
        ''' </summary>
        ''' <remarks></remarks>
        Property Caption() As String
        ''' <summary>
        ''' Percent of value in series for this cell
        ''' </summary>
        ''' <remarks></remarks>
        ReadOnly Property Percentage As Double

        ''' <summary>
        ''' Formmated Percent in series
        ''' </summary>
        ''' <remarks></remarks>
        ReadOnly Property FormattedPercentage As String

        ''' <summary>
        ''' Formmated Percent in series
        ''' </summary>
        ''' <remarks></remarks>
        ReadOnly Property FormattedValue As String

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
