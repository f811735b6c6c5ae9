Imports Cydalio.Connectors.Olap
Imports Cydalio.Common.Data

Imports System.ComponentModel

Namespace Olap.Data
#Region "Interfaces"
    ''' <summary>
    ''' IPivotMember Interface
    ''' </summary>
    ''' <remarks></remarks>
    Public Interface IPivotMember
        ''' <summary>
        ''' Axis is typed as PivotAxisIndex, whose zero value is AxisIndexColumn. An unassigned Axis
        ''' therefore reads as the column axis, not AxisIndexUndefined (-2). Hierarchy and Level are
        ''' read-only, so only the implementation can set them.
        ''' </summary>
        Property UniqueName() As String

        ''' <summary>
        ''' caption or name of a member
        ''' </summary>
        ''' <remarks></remarks>
        Property Caption() As String

        ''' <summary>
        ''' Get or sets  Axis Index
        ''' </summary>
        ''' <remarks></remarks>
        Property Axis() As PivotAxisIndex

        ''' <summary>
        ''' Returs Heirarchy
        ''' </summary>
        ''' <remarks></remarks>
        ReadOnly Property Hierarchy() As Hierarchy

        ''' <summary>
        ''' Returs Level
        ''' </summary>
        ''' <remarks></remarks>
        ReadOnly Property Level() As Level

        ''' <summary>
        ''' Gets or sets tag
        ''' </summary>
        ''' <remarks></remarks>
        Property Tag() As Object

        ''' <summary>
        ''' Gets properties collection 
        ''' </summary>
        ''' <remarks></remarks>
        ReadOnly Property PivotMemberProperties() As PivotMemberProperties

    End Interface
#End Region
End Namespace
