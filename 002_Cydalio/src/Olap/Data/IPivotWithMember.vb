Namespace Olap.Data
#Region "Interfaces"
    ''' <summary>
    ''' IPivotWithMember Interface
    ''' </summary>
    ''' <remarks></remarks>
    Public Interface IPivotWithMember

        ''' <summary>
        ''' Returns Name of the item
        ''' </summary>
        ''' <remarks></remarks>
        Property Name() As String
      
        ''' <summary>
        ''' UniqueName is settable separately from Name. Type's zero value is
        ''' PivotWithMemberType.Unknown, so an unassigned item reads as Unknown.
        ''' </summary>
        Property UniqueName() As String

        ''' <summary>
        ''' Returns Expression of the item
        ''' </summary>
        ''' <remarks></remarks>
        Property Expression() As String
        ''' <summary>
        ''' Gets or sets type of item
        ''' </summary>
        ''' <remarks></remarks>
        Property Type() As PivotWithMemberType

        Property Tag() As Object

    End Interface
#End Region
End Namespace
