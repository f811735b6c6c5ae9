Imports Cydalio.Connectors.Olap
Imports Cydalio.Common.Data

Namespace Olap.Data
#Region "Interfaces"
    ''' <summary>
    ''' OLAP Filter Interface 
    ''' </summary>
    ''' <remarks></remarks>
    Public Interface IPivotFilter

        ReadOnly Property UniqueName() As String

        ReadOnly Property Caption() As String

        ''' <summary>
        ''' IsUserDefined and IsCalculated are independent settable flags, and the contract does not
        ''' keep them consistent.
        ''' </summary>
        Property IsUserDefined() As Boolean

        Property IsCalculated() As Boolean

        ''' <summary>
        ''' Gets or sets Key used when connection to SMO server
        ''' </summary>
        ''' <remarks></remarks>
        Property MemberKey() As String

        ''' <summary>
        ''' Gets or sets Member Tag
        ''' </summary>
        ''' <remarks></remarks>
        Property Tag() As Object

        ''' <summary>
        ''' Returns Pivot filter Level  
        ''' </summary>
        ''' <remarks></remarks>
        ReadOnly Property Level() As Level
        ''' <summary>
        ''' Returns Pivot filter Heirarchy 
        ''' </summary>
        ''' <remarks></remarks>
        ReadOnly Property Heirarchy() As Hierarchy

        ''' <summary>
        ''' Returns Pivot filter Dimension 
        ''' </summary>
        ''' <remarks></remarks>
        ReadOnly Property Dimension() As Dimension

        ''' <summary>
        ''' Clone returns the concrete PivotFilter class rather than IPivotFilter, so every
        ''' implementation must be able to produce that class.
        ''' </summary>
        Function Clone() As PivotFilter

    End Interface

#End Region

End Namespace
