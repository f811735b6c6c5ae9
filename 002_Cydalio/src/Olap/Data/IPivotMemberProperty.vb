Imports Cydalio.Connectors.Olap
Imports Cydalio.Common.Data

Imports System.ComponentModel

Namespace Olap.Data
#Region "Interfaces"
    ''' <summary>
    ''' IPivotMemberProperty Interface
    ''' </summary>
    ''' <remarks></remarks>
    Public Interface IPivotMemberProperty
        ''' <summary>
        ''' MemberProperty's UniqueName
        ''' </summary>
        ''' <remarks></remarks>
        Property UniqueName() As String

        ''' <summary>
        ''' MemberProperty's name
        ''' </summary>
        ''' <remarks></remarks>
        Property Name() As String

        ''' <summary>
        ''' MemberProperty's value
        ''' </summary>
        ''' <remarks></remarks>
        Property Value() As Object

        ''' <summary>
        ''' MemberProperty's measure
        ''' </summary>
        ''' <remarks></remarks>
        ReadOnly Property Measure() As Measure


        ''' <summary>
        ''' Owner
        ''' </summary>
        ''' <remarks></remarks>
        ReadOnly Property PivotMember() As PivotMember
    End Interface
#End Region
End Namespace
