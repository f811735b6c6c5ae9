Namespace Olap.Data
#Region "Interfaces"
    ''' <summary>
    ''' Icon Set Cell interface
    ''' </summary>
    ''' <remarks></remarks>
    Public Interface IIconSetCell
        Inherits IComparable(Of Double)
        ''' <summary>
        ''' Value of the icon set cell
        ''' </summary>
        ''' <remarks></remarks>
        Property Value() As Double
        ''' <summary>
        ''' Caption of the icon set cell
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
        ''' Icon set of the cell
        ''' </summary>
        ''' <remarks></remarks>
        ReadOnly Property IconSet As IconSet

        ''' <summary>
        ''' Get or set index of the cell
        ''' </summary>
        ''' <remarks></remarks>
        Property Index As Integer

        ''' <summary>
        ''' Gets or sets tag
        ''' </summary>
        ''' <remarks></remarks>
        Property Tag() As Object

    End Interface
#End Region
End Namespace
