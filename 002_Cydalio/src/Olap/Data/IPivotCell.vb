' Exposes a pivot cell through the measure it carries and a list of pivot members, both read-only.
Imports System.ComponentModel
Imports Cydalio.Common.Data
Imports Cydalio.Connectors.Olap
Namespace Olap.Data

#Region "Interfaces"
    ''' <summary>
    ''' IPivotCell Interface
    ''' </summary>
    ''' <remarks></remarks>
    Public Interface IPivotCell
        ReadOnly Property PivotMeasure As PivotMeasure
        ReadOnly Property PivotMembers As List(Of IPivotMember)
    End Interface
#End Region
End Namespace
