Namespace Olap.Data
#Region "Interfaces"
    ''' <summary>
    ''' ISQL Command Interface
    ''' </summary>
    ''' <remarks></remarks>
    Public Interface ISQLCommand
        ''' <summary>
        ''' ORGINAL SQL 
        ''' </summary>
        ''' <remarks></remarks>
        Property OrginalSql() As String

    End Interface
#End Region
End Namespace
