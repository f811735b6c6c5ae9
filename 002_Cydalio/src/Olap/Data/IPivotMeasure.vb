Imports Cydalio.Connectors.Olap
Imports Cydalio.Common.Data

Namespace Olap.Data
#Region "Interfaces"

    ''' <summary>
    ''' Olap Measure Interface  
    ''' </summary>
    ''' <remarks></remarks>
    Public Interface IPivotMeasure

        Property Name() As String
        ''' <summary>
        ''' Gets or sets Measure Caption
        ''' </summary>
        ''' <remarks></remarks>
        Property Caption() As String


        ''' <summary>
        ''' Average, MaxValue, MinValue and Sum are read-only. CellCount can be set directly as well
        ''' as changed through IncreaseCellCount and ResetCellCount.
        ''' </summary>
        ReadOnly Property Average() As Double
        ''' <summary>
        ''' Gets or sets measure's CellCount
        ''' </summary>
        ''' <remarks></remarks>
        Property CellCount() As Integer
        ''' <summary>
        ''' Return MaxValue
        ''' </summary>
        ''' <remarks></remarks>
        ReadOnly Property MaxValue() As Double
        ''' <summary>
        ''' Return MinValue
        ''' </summary>
        ''' <remarks></remarks>
        ReadOnly Property MinValue() As Double
        ''' <summary>
        ''' Return Measure Sum
        ''' </summary>
        ''' <remarks></remarks>
        ReadOnly Property Sum() As Double
        ''' <summary>
        ''' Measure's Format String
        ''' </summary>
        ''' <remarks></remarks>
        Property FormatString() As String
        ''' <summary>
        ''' Measure's Format String2
        ''' </summary>
        ''' <remarks></remarks>
        Property FormatString2() As String
        ''' <summary>
        ''' Measure's Style
        ''' </summary>
        ''' <remarks></remarks>
        Property Style() As String

        ''' <summary>
        ''' Measure's DataType
        ''' </summary>
        ''' <remarks></remarks>
        Property DataType() As DbType

        ''' <summary>
        ''' Returns IsExceptionDefined
        ''' </summary>
        ''' <remarks></remarks>
        ReadOnly Property IsExceptionDefined() As Boolean

        ''' <summary>
        ''' Returns IsPercent
        ''' </summary>
        ''' <remarks></remarks>
        Property IsPercent() As Boolean

        ''' <summary>
        ''' Returns IsCalculated
        ''' </summary>
        ''' <remarks></remarks>
        Property IsCalculated() As Boolean

        ''' <summary>
        ''' Returns IsEmbeded
        ''' </summary>
        ''' <remarks></remarks>
        Property IsUserDefined() As Boolean

        ''' <summary>
        ''' Returns IsBoolean
        ''' </summary>
        ''' <remarks></remarks>
        ReadOnly Property IsBoolean() As Boolean

        ''' <summary>
        ''' Returns IsString
        ''' </summary>
        ''' <remarks></remarks>
        ReadOnly Property IsString() As Boolean

        ''' <summary>
        ''' Returns IsDateTime
        ''' </summary>
        ''' <remarks></remarks>
        ReadOnly Property IsDateTime() As Boolean


        ''' <summary>
        ''' Returns IsNumeric
        ''' </summary>
        ''' <remarks></remarks>
        ReadOnly Property IsNumeric() As Boolean

        ''' <summary>
        ''' Returs PivotExceptions
        ''' </summary>
        ''' <remarks></remarks>
        ReadOnly Property PivotExceptions() As PivotExceptions

        ''' <summary>
        ''' IncreaseCellCount returns a Long even though CellCount is an Integer. A call without an
        ''' argument passes a cell value of 0.
        ''' </summary>
        Function IncreaseCellCount(Optional ByVal MyCellValue As Double = 0) As Long
        Sub ResetCellCount()
        Sub ResetExceptions()
        Function GetExceptionName() As String
        ''' <summary>
        ''' KPIMember, KPI, IsKPITrend and IsKPIStatus are read-only. This call with the cube is the
        ''' only member of the contract that takes what they are derived from.
        ''' </summary>
        Sub ExtractKPIInfo(ByVal MyCube As Cube)
        ReadOnly Property KPIMember As KPIMember
        ReadOnly Property KPI As KPI
        ReadOnly Property IsKPITrend() As Boolean
        ReadOnly Property IsKPIStatus() As Boolean
    End Interface
#End Region
End Namespace
