#Region "   Imports   "

Imports Cydalio.Solutions
Imports System.Text
Imports C1.Win.C1Chart
Imports Cydalio.Win.Controls
Imports Cydalio.BIAnalysis.RankStability
Imports Cydalio.Connectors.Olap
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Common.Analysis
Imports Cydalio.Common
Imports Cydalio.Olap.Data
Imports System.ComponentModel.Design
Imports System.Drawing.Design
Imports System.Reflection
Imports Cydalio.OlapServer.Adomd

#End Region

''' <summary>
''' This chart shows one member of a rank/trend table, or the segments or Pareto data of a
''' segmentation control. It titles its SmartPanel host.
''' </summary>
Partial Public Class CurrentMemberGraph
    Inherits PivotGraph


#Region "   Pivot Graph Implementation Methods   "

    ''' <summary>
    ''' This returns a new CurrentMemberGraph of the given type. It hides the base factory
    ''' rather than overriding it.
    ''' </summary>
    Public Shared Shadows Function CreateInstance(ByVal MyOwner As Object, ByVal MyType As CurrentMemberGraphType) As PivotGraph

        Return New CurrentMemberGraph(MyOwner, MyType)

    End Function





    Public Overrides Sub Remove()

        Dim MyPanel As Cydalio.BIAnalysis.Segmentation.SegmentationControl


        ' Declare object variables
        Dim MyControl As RankTrendTable

        Dim blnIsTrendRankTable As Boolean
        Dim blnIsSegmentationControl As Boolean
        Dim blnIsPivotTable As Boolean

        ' Check if owner set
        If mvarOwner Is Nothing Then Exit Sub

        ' Check the table case for which we are working with
        blnIsTrendRankTable = mvarOwner.GetType.BaseType Is GetType(RankTrendTable) OrElse _
            mvarOwner.GetType Is GetType(RankTrendTable)

        ' Here both the exact owner type and a direct subclass are accepted, unlike
        ' ExecuteQuery and OnPivotGrapMouseMove, which accept only a direct subclass.
        blnIsSegmentationControl = mvarOwner.GetType.BaseType Is GetType(Cydalio.BIAnalysis.Segmentation.SegmentationControl) OrElse _
            mvarOwner.GetType Is GetType(Cydalio.BIAnalysis.Segmentation.SegmentationControl)

        blnIsPivotTable = mvarOwner.GetType.BaseType Is GetType(PivotTable) OrElse _
            mvarOwner.GetType.BaseType Is GetType(PivotTable)

        ' Do action
        If blnIsPivotTable Then

            ' Nothing to remove for pivot tables

        ElseIf blnIsSegmentationControl Then

            ' Convert to segmentation control
            MyPanel = DirectCast(mvarOwner, Cydalio.BIAnalysis.Segmentation.SegmentationControl)

            ' If any exist then remove the graph from the control
            If MyPanel.PivotGraphs.Count > 0 Then

                ' The graph is removed only when the owner's list is not empty.
                MyPanel.PivotGraphs.Remove(Me)

            End If

        ElseIf blnIsTrendRankTable Then

            ' Convert to trend rank table
            MyControl = DirectCast(mvarOwner, RankTrendTable)

            ' If any exist then remove the graph from the control
            If MyControl.PivotGraphs.Count > 0 Then

                ' This is the same rule as for segmentation owners: the graph is removed only
                ' when the list has entries.
                MyControl.PivotGraphs.Remove(Me)

            End If

        End If

    End Sub

    Public Overrides Property PivotGraphData() As PivotGraphData
        Get

            ' Return pivotgraph data object
            If mvarPivotGraphData Is Nothing Then mvarPivotGraphData = PivotGraphData.CreateInstance()

            Return mvarPivotGraphData

        End Get
        Set(ByVal value As PivotGraphData)

            ' Set pivotgraph data object
            mvarPivotGraphData = value

        End Set

    End Property


#End Region


#Region "   Real Pivot Graph Methods   "


#End Region

End Class
