' Builds a new ADOMD segmentation control from an existing one. It takes a clone of the source's
' segmentation data pinned to the source's selected snapshot, the same data source and display
' settings, and the segmentation queries of the source's graphs as the new control's graph
' queries.
Imports Cydalio.Win.OLAP
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Connectors.Olap
Imports System.ComponentModel
Imports Cydalio.Solutions
Imports Cydalio.BIAnalysis.Analyzer
Imports Cydalio.Olap.Data
Imports Cydalio.OlapServer
Namespace Global.Cydalio.BIAnalysis.Segmentation
    Partial Public Class AdomdSegmentationControl
        Inherits SegmentationControl

        Public Shared Function CreateInstance(ByVal MySource As SegmentationControl) As SegmentationControl
            Dim MyResult As AdomdSegmentationControl
            Dim MySAData As SAData
            Dim MySASnapshot As SASnapshot

            ' The snapshot is read before cloning and set on the clone, so the copy holds the
            ' snapshot selected in the source at this moment.
            MySASnapshot = MySource.SelectedSnapShot
            MySAData = MySource.SAData.Clone(False)
            MySAData.SASnapshot = MySASnapshot
            MyResult = New AdomdSegmentationControl(MySource.DataSource, MySAData)
            MyResult.DisplaySettings = MySource.DisplaySettings

            ' The new control's graph queries are replaced only when the source has graphs. Graphs
            ' without a segmentation query are skipped, so the list can end up shorter than
            ' PivotGraphs, or empty.
            If MySource.PivotGraphs.Count > 0 Then
                MyResult.PivotGraphQueries.Clear()
                For Each p As Cydalio.Win.OLAP.PivotGraph In MySource.PivotGraphs
                    If p.SegmentationQuery IsNot Nothing Then
                        MyResult.PivotGraphQueries.Add(p.SegmentationQuery)
                    End If
                Next
            End If
            Return MyResult
        End Function

End Class
End Namespace
