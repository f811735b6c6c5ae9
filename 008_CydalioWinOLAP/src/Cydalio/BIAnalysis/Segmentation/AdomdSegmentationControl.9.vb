' Builds a segmentation pivot graph for the control's current measure. A graph is produced only
' when that measure's analysis model is a segmentation with results and at least one segment;
' otherwise, or on any exception, the result is Nothing.
Imports Cydalio.Win.OLAP
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Common.Data
Imports Cydalio.Common.Enums
Imports Cydalio.Common.Graph
Imports Cydalio.Common.Security
Imports Cydalio.Common.Strings
Imports Cydalio.Connectors.Olap
Imports Cydalio.Controls
Imports Cydalio.Controls.ChartGalleries
Imports Cydalio.Olap
Imports Cydalio.Solutions
Imports Microsoft.AnalysisServices.AdomdClient

Namespace Global.Cydalio.BIAnalysis.Segmentation
#Region "Microsoft Segmentation Control"
    Partial Public Class AdomdSegmentationControl
        Inherits SegmentationControl

#Region " Segmentation Navigation Objects "
        ''' <summary>
        ''' Get the current pivot graph
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overrides Function GetPivotGraph(MyPivotGraphSetting As PivotGraphSetting, MyQuery As PivotGraphQuery) As Cydalio.Win.OLAP.PivotGraph
            ' With no selected measure there is nothing to graph, so callers must handle Nothing.
            If PivotMeasure Is Nothing Then
                Return Nothing
            End If

            If PivotMeasure.AnalysisModel Is Nothing Then
                Return Nothing
            End If

            Try
                ' CType throws if the model is not a Segmentation, and the Catch turns that into
                ' Nothing.
                Dim Segmentation As Cydalio.Olap.Data.Segmentation = CType(PivotMeasure.AnalysisModel, Cydalio.Olap.Data.Segmentation)
                Dim EnableBootstrap As Boolean = False
                Dim PI As CurrentMemberGraph

                ' Both checks must pass: results present and zero segments still gives Nothing.
                EnableBootstrap = Segmentation.Results IsNot Nothing AndAlso Segmentation.Segments.Count > 0

                If EnableBootstrap Then
                    PI = New CurrentMemberGraph(Me, MyQuery.Type)
                    PI.SetupGraph(MyPivotGraphSetting)
                    Dim MeasureString As New CVStrings

                    MeasureString.Add(PivotMeasure.Name)

                    PI.Caption = PivotMeasure.Caption
                    PI.MeasureUniqueName = PivotMeasure.Name

                    ' The property, keyed by the PivotMeasures type name, holds a one-item string
                    ' list with the measure name.
                    PI.Properties.Add(GetType(Cydalio.Olap.Data.PivotMeasures).Name, GetType(String), MeasureString)

                    ' Each successful call adds a new graph, so repeated calls accumulate entries
                    ' in PivotGraphs.
                    Me.PivotGraphs.Add(PI)

                    Return PI
                Else

                    Return Nothing
                End If

            Catch ex As System.Exception
                Return Nothing
            End Try
        End Function

#End Region
    End Class
#End Region

End Namespace
