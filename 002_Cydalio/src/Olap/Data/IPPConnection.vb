' Declares read-write string settings naming a connection's solution, data source, server and
' database.
Namespace Olap.Data
#Region "Interfaces"
    ''' <summary>
    ''' IPPConnection Interface
    ''' </summary>
    ''' <remarks></remarks>
    Public Interface IPPConnection

        ''' <summary>
        ''' No property here opens or checks a connection; each only holds a name.
        ''' </summary>
        Property SolutionName() As String

        Property DataSourceID() As String

        Property DataSourceName() As String

        Property ServerName() As String

        Property DatabaseName() As String

    End Interface
#End Region
End Namespace
