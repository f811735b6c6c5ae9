' Handles a ribbon command that brings the distribution explorer into view: unless the form is in
' its first pass, it makes the explorer visible and then hands it to ShowExplorer.
Imports C1.Win.C1Ribbon
Imports Cydalio.ClearView.PowerPanels
Imports Cydalio.ClearView.Repositories

Imports Cydalio.Common

Imports Microsoft.Win32
Imports Lormetro.Core.Common
Imports Lormetro.Core.DbConnection

Imports System.Data.SqlClient

Imports System.Security.Principal

Imports C1.C1Excel

Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.SQL


Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IPivotTableEvents, IDistributionAnalysisEvents, IDAXTableEvents, IRankTrendTableEvents, IPowerPanel, ISegmentationControlEvents, ISQLTableEvents



    ''' <summary>
    ''' Shows the distribution explorer in the explorers panel. The sender and arguments are
    ''' ignored.
    ''' </summary>
    Private Sub OnRBDistributionExplorer(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' While mvarFirstPass is set, the command does nothing, so neither visibility nor the
        ' explorers panel changes.
        If mvarFirstPass Then
            Exit Sub
        End If

        ' Visibility is set before calling ShowExplorer, and an explorer that is already visible
        ' is left untouched.
        If Not Me.DistributionExplorer.Visible Then
            Me.DistributionExplorer.Visible = True
        End If

        Me.ShowExplorer(Me.DistributionExplorer)
    End Sub


End Class
