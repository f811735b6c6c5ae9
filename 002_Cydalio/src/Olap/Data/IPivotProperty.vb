Namespace Olap.Data
#Region "Interfaces"
    ''' <summary>
    ''' IPivotProperty Interface
    ''' </summary>
    ''' <remarks></remarks>
    Public Interface IPivotProperty

        ''' <summary>
        ''' Returns PivotProperties collection 
        ''' </summary>
        ''' <remarks></remarks>
        ReadOnly Property PivotProperties() As PivotProperties

    End Interface
#End Region
End Namespace
