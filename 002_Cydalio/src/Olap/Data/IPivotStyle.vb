Namespace Olap.Data
#Region "Interfaces"
    ''' <summary>
    ''' IPivotStyle Interface
    ''' </summary>
    ''' <remarks></remarks>
    Public Interface IPivotStyle

        ''' <summary>
        ''' Returns PivotStyles collection 
        ''' </summary>
        ''' <remarks></remarks>
        ReadOnly Property PivotStyles() As PivotStyles

    End Interface
#End Region
End Namespace
