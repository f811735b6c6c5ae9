Namespace Olap.Data

#Region "Interfaces"
    ''' <summary>
    ''' IPivotCommand Interface
    ''' </summary>
    ''' <remarks></remarks>
    Public Interface IPivotCommand

        ''' <summary> 
        ''' Orginal Mdx used to build PivotData
        ''' </summary> 
        ''' <remarks></remarks> 
        Property OrginalMdx() As String

        ''' <summary>
        ''' Current Mdx  
        ''' </summary>
        ''' <remarks></remarks>
        Property CurrentMdx As String

        ''' <summary>
        ''' WITH Clause for PivotMdx
        ''' </summary>
        ''' <remarks></remarks>
        Property WithClause() As String
        ''' <summary>
        ''' SELECT clause for PivotMdx
        ''' </summary>
        ''' <remarks></remarks>
        Property SelectClause() As String
        ''' <summary>
        ''' FROM clause for PivotMdx
        ''' </summary>
        ''' <remarks></remarks>
        Property FromClause() As String
        ''' <summary>
        ''' WHERE clause for PivotMdx
        ''' </summary>
        ''' <remarks></remarks>
        Property WhereClause() As String
        ''' <summary>
        ''' CELL PROPERTIES clause for PivotMdx
        ''' </summary>
        ''' <remarks></remarks>
        Property CellPropertiesClause() As String

    End Interface
#End Region
End Namespace
