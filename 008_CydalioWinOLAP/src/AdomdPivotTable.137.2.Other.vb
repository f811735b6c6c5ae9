' Makes ExtractDimensionMembers callable through a shared function with plain Object arguments.
' The first argument is cast to AdomdPivotTable and the second to a Hierarchy before the call is
' delegated.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Runtime.CompilerServices
Imports C1.Win.C1FlexGrid
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.OlapServer
Imports Cydalio.OlapServer.Adomd
Imports Cydalio.Solutions
Imports C1.Win.C1Chart
Imports Cydalio.Common.Extensions
Imports Cydalio.Connectors
Imports System.Drawing
Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' NoInlining keeps this wrapper as a separate call. DirectCast throws InvalidCastException if
    ''' either argument is of another type.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function CallExtractDimensionMembers(b As Object, c As Object) As Object
        Return DirectCast(b, AdomdPivotTable).ExtractDimensionMembers(DirectCast(c, Cydalio.Connectors.Olap.Hierarchy))
    End Function

End Class
