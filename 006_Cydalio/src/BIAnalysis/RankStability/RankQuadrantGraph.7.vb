' Implements the query contract for the rank quadrant graph. The graph keeps no query of its own:
' ExecuteQuery takes the rank-stability members from the rank analysis control held by its
' container, then recalculates and repaints. QueryDataSource likewise passes through to the
' container.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports Cydalio.Common.Strings
Imports Cydalio.Common.Constants.SkinColorConstants
Imports Cydalio.Solutions
Imports Cydalio.Common
Imports Cydalio.Common.PropertySystem
Imports Cydalio.Olap.Data
Imports Cydalio.Win.OLAP
Imports System.Windows.Forms
Imports Cydalio.Common.IOUtils

Namespace BIAnalysis.RankStability
    Partial Public Class RankQuadrantGraph : Inherits RankAnalysisScrollableControl : Implements IImageList, ISuperToolTip, IColorSchema
        Implements IQuery
        Implements ILicense
        Implements IRemoveFromOwner
        Implements IPivotGraph

#Region "Local constants"
#End Region

#Region "IQuery implementations"

        Public Sub ExecuteQuery() Implements Solutions.IQuery.ExecuteQuery
            Try
                ' Each link of the chain is checked, so a missing container, control or member set
                ' leaves the previously held mvarRSMembers unchanged.
                If RankAnalysisContainerControl Is Nothing OrElse RankAnalysisContainerControl.RankAnalysisControl Is Nothing OrElse RankAnalysisContainerControl.RankAnalysisControl.RSMembers Is Nothing Then
                    ' Exit Try skips only the assignment, so Recalculate and the repaint below
                    ' still run.
                    Exit Try
                End If

                mvarRSMembers = RankAnalysisContainerControl.RankAnalysisControl.RSMembers

            Catch ex As System.Exception
            End Try
            ' Recalculate and Invalidate sit outside the Try, so the graph is recalculated and
            ' redrawn even after a swallowed exception.
            Recalculate()
            ' Passing True also invalidates child controls.
            Me.Invalidate(True)
        End Sub
        Public ReadOnly Property IsExecuting As Boolean Implements IQuery.IsExecuting
            Get
            End Get
        End Property
        Public ReadOnly Property PivotParameters As PivotParameters Implements IQuery.PivotParameters
            Get
                Return Nothing
            End Get
        End Property
        Public ReadOnly Property QueryDataSource As DataSource Implements IQuery.QueryDataSource
            Get
                ' With no container there is no source to delegate to, so Nothing is returned.
                If RankAnalysisContainerControl Is Nothing Then
                    Return Nothing
                Else
                    Return RankAnalysisContainerControl.QueryDataSource
                End If
            End Get
        End Property
        Public ReadOnly Property QueryType As QueryTypeEnum Implements IQuery.QueryType
            Get
                Return QueryTypeEnum.RankStabilityQuery
            End Get
        End Property
        Public Property QueryUsageMode As QueryUsageMode Implements IQuery.QueryUsageMode
        Public Sub RefreshQuery() Implements IQuery.RefreshQuery

        End Sub
        Public Sub SaveQuery(MySource As Object, Optional MyIncludeAll As Boolean = True) Implements IQuery.SaveQuery

        End Sub


#End Region
    End Class
End Namespace
