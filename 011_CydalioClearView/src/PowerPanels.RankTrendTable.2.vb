' Opens the rank analysis designer for the panel's rank trend table as a modal dialog, and re-runs
' the table's query only when the user accepts the dialog.
Imports System.Data.OleDb
Imports Cydalio.Resources
Imports Cydalio.Win.SQL
Imports C1.Win.C1Ribbon
Imports Cydalio.Win.OLAP
Imports C1.Win.C1Report.Design
Imports C1.Win.C1Report
Imports Cydalio.Win.Controls.CSharp

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Win.OLAP.IPivotTableEvents
    Implements Cydalio.Win.OLAP.IDistributionAnalysisEvents
    Implements Cydalio.Win.OLAP.IDAXTableEvents
    Implements Cydalio.Win.OLAP.IRankTrendTableEvents
    Implements IPowerPanel
    Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents
    Implements Cydalio.Win.OLAP.ISQLTableEvents

    ''' <summary>
    ''' Returns without showing anything when there is no rank trend table, when it has no RSData,
    ''' or when that RSData has no Cube.
    ''' </summary>
    Private Sub OnShowDesigner(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim myRankTrendTable As Cydalio.Win.OLAP.RankTrendTable
        Dim rsdata As Cydalio.BIAnalysis.RankStability.RSData
        Dim changed As Boolean

        myRankTrendTable = Me.RankTrendTable
        If myRankTrendTable Is Nothing Then
            Exit Sub
        End If
        If myRankTrendTable.RSData Is Nothing Then
            Exit Sub
        End If
        rsdata = myRankTrendTable.RSData
        If Not rsdata Is Nothing Then
            If rsdata.Cube Is Nothing Then
                Exit Sub
            End If
            changed = False
            ' DialogOk is copied into changed inside the Using block, because the dialog is
            ' disposed at End Using.
            Using designer As New DialogDesignRankAnalysis(Me, rsdata)
                designer.Initialise()
                ' The dialog is modal and owned by this form, so execution waits here until it
                ' closes.
                designer.ShowDialog(Me)
                If designer.DialogOk Then
                    changed = True
                End If
            End Using
            ' A cancelled dialog leaves the table untouched and skips a needless query refresh.
            If changed Then
                myRankTrendTable.RefreshQuery()
            End If
        End If
    End Sub

End Class
