' Part of a grid control built on C1FlexGrid that shows or hides its statistics and sparkline
' columns according to display flags. Each such column is found by a string key stored in its
' UserData, not by its position. The class also lazily creates and keeps collections of rank
' quadrant and pivot graph queries and graphs, returning the same instance on every later read.
Imports System.Text
Imports System.Xml
Imports System.ComponentModel
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Cydalio.Common.CString
Imports Cydalio.Common.CColors
Imports Cydalio.Common.CReflection
Imports Cydalio.Common.Constants
Imports Cydalio.Common.Strings

Imports Cydalio.BIAnalysis.BSCProcesses
Imports Cydalio.BIAnalysis.Constants
Imports Cydalio.BIAnalysis.ITranslator.Enums
Imports Cydalio.BIAnalysis.RankStability
Imports Cydalio.BIAnalysis.DefaultPresentations.DefaultPresent

Imports Cydalio.Common.Interfaces
Imports Cydalio.Common.Constants.FontConstants

Imports Cydalio.BIAnalysis.ITranslator.Constants

Namespace Win.OLAP
Partial Public MustInherit Class RankTrendTable
    Inherits C1.Win.C1FlexGrid.C1FlexGrid

#Region "Variables"

#End Region

#Region "Properties"

    ''' <summary>
    ''' Rows are auto-sized before the visibility pass and columns after it, so column widths are
    ''' worked out for the set of columns just made visible.
    ''' </summary>
    Private Sub ShowHideColumns()
        Me.AutoSizeRows()

        Dim myCell As String

        Try
            For c1 As Integer = Cols.Fixed To Cols.Count - 1
                ' Columns with no UserData, or with a key not listed below, keep whatever
                ' visibility they already had.
                If Not IsNothing(Cols(c1).UserData) Then
                    ' If UserData is not a string, DirectCast throws; the empty Catch then ends
                    ' the loop, leaving later columns unchanged, but AutoSizeCols still runs.
                    myCell = DirectCast(Cols(c1).UserData, String)

                    Select Case myCell
                        ' All six statistics columns follow the single ShowStatistics flag.
                        Case "Statistics_RelativeRank"
                            Cols(c1).Visible = Me.ShowStatistics

                        Case "Statistics_MaxRank"
                            Cols(c1).Visible = Me.ShowStatistics

                        Case "Statistics_MinRank"
                            Cols(c1).Visible = Me.ShowStatistics

                        Case "Statistics_AverageRank"
                            Cols(c1).Visible = Me.ShowStatistics

                        Case "Statistics_Oscillation"
                            Cols(c1).Visible = Me.ShowStatistics

                        Case "Statistics_StabilityRank"
                            Cols(c1).Visible = Me.ShowStatistics

                        Case "SparklineRankBehaviour"
                            ' Either the behaviour flag or the trend flag is enough to show the
                            ' sparkline column, for example ShowRankBehaviour False with
                            ' ShowRankTrend True still shows it.
                            Cols(c1).Visible = Me.ShowRankBehaviour OrElse Me.ShowRankTrend

                        Case "SparklineDataBehaviour"
                            Cols(c1).Visible = Me.ShowDataBehaviour OrElse Me.ShowDataTrend

                    End Select
                End If
            Next

        Catch ex As Exception
        End Try

        Me.AutoSizeCols()

    End Sub

    Public ReadOnly Property RankQuadrantGraphQueries() As RankQuadrantGraphQueries
        Get
            ' The collection is created on first read, so callers never receive Nothing and later
            ' reads share that one instance.
            If (mvarRankQuadrantGraphQueries Is Nothing) Then
                mvarRankQuadrantGraphQueries = New RankQuadrantGraphQueries
            End If
            Return mvarRankQuadrantGraphQueries

        End Get
    End Property

    Public ReadOnly Property RankQuadrantGraphs() As RankQuadrantGraphs
        Get
            If (mvarRankQuadrantGraphs Is Nothing) Then
                mvarRankQuadrantGraphs = New RankQuadrantGraphs
            End If
            Return mvarRankQuadrantGraphs

        End Get
    End Property

    Public ReadOnly Property PivotGraphQueries() As Cydalio.Solutions.PivotGraphQueries
        Get
            If (mvarPivotGraphQueries Is Nothing) Then
                mvarPivotGraphQueries = New Cydalio.Solutions.PivotGraphQueries
            End If
            Return mvarPivotGraphQueries

        End Get
    End Property

    Public ReadOnly Property PivotGraphs() As PivotGraphs
        Get
            If (mvarPivotGraphs Is Nothing) Then
                mvarPivotGraphs = New PivotGraphs
            End If
            Return mvarPivotGraphs

        End Get
    End Property

#End Region

#Region "Methods"

#End Region
End Class
End Namespace
