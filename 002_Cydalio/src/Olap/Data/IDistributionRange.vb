Imports System.Drawing
Namespace Olap.Data
#Region "Interfaces"
    ''' <summary>
    ''' IDistribution Range
    ''' </summary>
    ''' <remarks></remarks>
    Public Interface IDistributionRange

        ''' <summary>
        ''' Get cells of the distribution
        ''' </summary>
        ''' <remarks></remarks>
        ReadOnly Property Cells As List(Of IDistributionCell)

        ''' <summary>
        ''' Gets or sets color of the range
        ''' </summary>
        ''' <remarks></remarks>
        Property BackColor As Color

        ''' <summary>
        ''' Gets fore color of the range
        ''' </summary>
        ''' <remarks></remarks>
        ReadOnly Property ForeColor As Color

        ''' <summary>
        ''' Gets flag wether the range is found or not found
        ''' </summary>
        ''' <remarks></remarks>
        Property IsFound() As Boolean

        ''' <summary>
        ''' Gets or sets style associated with the range
        ''' </summary>
        ''' <remarks></remarks>
        Property Style() As Object

        ''' <summary>
        ''' Get or sets low value of the range
        ''' </summary>
        ''' <remarks></remarks>
        Property Low() As Object

        ''' <summary>
        ''' Get or sets high value of the range
        ''' </summary>
        ''' <remarks></remarks>
        Property High() As Object

        ''' <summary>
        ''' Get or set a flag if range is selected
        ''' </summary>
        ''' <remarks></remarks>
        Property IsSelected() As Boolean

        ''' <summary>
        ''' Gets range aption
        ''' </summary>
        ''' <remarks></remarks>
        ReadOnly Property Caption As String

        ''' <summary>
        ''' Get formated low value of the range
        ''' </summary>
        ''' <remarks></remarks>
        ReadOnly Property FormatedLowValue() As String

        ''' <summary>
        ''' Get formated high value of the range
        ''' </summary>
        ''' <remarks></remarks>
        ReadOnly Property FormatedHighValue() As String

        ''' <summary>
        ''' Gets cells sum 
        ''' </summary>
        ''' <remarks></remarks>
        ReadOnly Property Sum() As Double

        ''' <summary>
        ''' Get style name
        ''' </summary>
        ''' <remarks></remarks>
        ReadOnly Property StyleName() As String
        ''' <summary>
        ''' Add a cell to to the distribution range
        ''' </summary>
        ''' <param name="MyRow">Distribution comntent row</param>
        ''' <param name="MyColumn">Distribution comntent column</param>
        ''' <param name="MyCellValue">Distribution comntent cell value</param>
        ''' <remarks></remarks>
        Function AddRangeCell(ByVal MyRow As Integer, ByVal MyColumn As Integer, ByRef MyCellValue As Double) As IDistributionCell

    End Interface
#End Region
End Namespace
