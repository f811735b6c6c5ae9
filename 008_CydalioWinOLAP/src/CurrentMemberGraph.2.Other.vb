' Shows or hides the chart's data labels through the chart settings, then redraws them. It does
' nothing until graph data exists, and any exception is caught and ignored.
Imports Cydalio.Common
Imports Cydalio.Connectors
Imports C1.Win.C1Chart
Imports Cydalio.Connectors.Olap
Imports Cydalio.OlapServer
Imports Cydalio.Olap.Data


Partial Public Class CurrentMemberGraph
    Inherits PivotGraph

    Public Overrides Sub PrepareDataLabels(ByVal MyShow As Boolean)
        If Not mvarPivotGraphData Is Nothing Then
            Try

                Me.ChartSettings.DataLabels.Style.Visible = MyShow

                RefreshDataLabels()

            Catch ex As Exception
            End Try
        End If
    End Sub

End Class
