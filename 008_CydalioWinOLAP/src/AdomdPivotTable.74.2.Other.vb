' Starts the rank-statistics query for the table's Calculator. The display flag is cleared first
' and set again only by the completion handler once a result has been parsed. The steps stop
' quietly when there is no calculator, no rank dimension or no MDX text.
Imports Cydalio.BIAnalysis.RankStability
Imports Cydalio.Common.ErrorInfo
Imports Cydalio.Connectors.Olap
Imports Microsoft.AnalysisServices.AdomdClient

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    Protected Overridable Sub ExecuteAsRankStatistics()
        mvarIsDisplayAvailable = False
        If Me.Calculator Is Nothing Then
            Return
        End If

        ' Errors from ReceivedDataInfo are ignored so the query still runs.
        Try
            Me.ReceivedDataInfo()
        Catch ex As Exception
        End Try

        If Me.Calculator.RankDimension.Index < 0 Then
            Return
        End If

        Dim MySQLStatement As String
        Try
            ' The MDX text is built for the rank dimension's index, and an empty result stops
            ' before the connection is touched.
            MySQLStatement = Me.Calculator.GetMDXStatement(Me.Calculator.RankDimension.Index)
            If String.IsNullOrEmpty(MySQLStatement) Then
                Return
            End If
            If Me.ConnectionSet IsNot Nothing Then
                Me.ConnectionSet.Close()
            End If

            ' The connection is closed, an AdomdMDXResult for the cube is handed to Execute, and
            ' then the statement is placed in ConnectionString before Open(True) and Execute; any
            ' failure in these steps is caught and ignored.
            Me.Execute(New AdomdMDXResult(Me.Cube))
            Me.ConnectionSet.ConnectionString = MySQLStatement
            Me.ConnectionSet.Open(True)
            Me.ConnectionSet.Execute()
            ' After the execution is started, the calling thread is blocked for 200 ms.
            System.Threading.Thread.Sleep(200)

        Catch ex As Exception
        End Try
    End Sub

End Class
