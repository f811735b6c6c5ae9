' Describes a pivot query as IPivotCommand's MDX clauses plus the cube, axes, measures, filters,
' WITH members and result behind them.
Imports Cydalio.Connectors.Olap

Namespace Olap.Data
#Region "Interfaces"
    ''' <summary>
    ''' IPivotData Interface
    ''' </summary>
    ''' <remarks></remarks>
    Public Interface IPivotData
        Inherits IPivotCommand

        ReadOnly Property Cube() As Cube

        ReadOnly Property PivotAxes() As PivotAxes

        ReadOnly Property PivotMeasures() As PivotMeasures

        ReadOnly Property PivotFilters() As PivotFilters

        ReadOnly Property FilterAxis() As PivotAxis

        ReadOnly Property PivotWithMembers() As PivotWithMembers

        ''' <summary>
        ''' Typed as Object, so callers must cast the result before use.
        ''' </summary>
        ReadOnly Property Result() As Object

        ''' <summary>
        ''' Callers can set this and MeasureInFilter, while MeasurePosition and MeasureAxis are
        ''' read-only.
        ''' </summary>
        Property MeasureNotSpecified() As Boolean

        Property MeasureInFilter() As Boolean

        ReadOnly Property MeasurePosition() As MeasurePositionEnum

        ReadOnly Property MeasureAxis() As PivotAxisIndex

        ReadOnly Property IsMemberPropertyDefined() As Boolean

    End Interface
#End Region
End Namespace
