' Left out (README): written for another rank analysis designer (GridInstances/Definitions/Scores/Weights/Filters, RSData behaviours, CubeObjectsSource* selectors that no designer of this dialog creates); the dialog's own versions are in DialogDesignRankAnalysis.Gaps.vb; moved line for line from DialogDesignRankAnalysis.5.vb.

Imports Cydalio.Common
Imports Cydalio.Common.Data
Imports Cydalio.Common.Windows.Forms
Imports Cydalio.OlapParser
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports C1
Imports C1.C1Excel
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Input
Imports C1.Win.C1Ribbon
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.Olap
Imports Cydalio.BIAnalysis
Imports Cydalio.BIAnalysis.Rank
Imports Cydalio.BIAnalysis.RankStability

Partial Public Class DialogDesignRankAnalysis

       ''' <summary>
       ''' On OK, a new RSData is made from mvarDataSource when none exists. Otherwise OnDisposing
       ''' is called on the five current behaviours before they are replaced. The order matters,
       ''' because after these assignments the old behaviour objects are no longer reachable through
       ''' mvarRSData.
       ''' </summary>
       Protected Sub OnButtonOkClick(ByVal MySender As System.Object, ByVal e As System.EventArgs)
           If mvarRSData Is Nothing Then
               mvarRSData = New Cydalio.BIAnalysis.RankStability.RSData(mvarDataSource)
           Else
               Me.mvarRSData.RankCalcField.OnDisposing()
               Me.mvarRSData.GroupXAxisBehavior.OnDisposing()
               Me.mvarRSData.IDXAxisBehavior.OnDisposing()
               Me.mvarRSData.DateStartXAxisBehavior.OnDisposing()
               Me.mvarRSData.DateEndXAxisBehavior.OnDisposing()
		End If
           ' Each selector's current Behavior object is stored directly in RSData, for both a new
           ' and an existing RSData.
           Me.mvarRSData.RankCalcField = Me.CubeObjectsSourceRankCalcField.Behavior
           Me.mvarRSData.GroupXAxisBehavior = Me.CubeObjectsSourceGroup.Behavior
           Me.mvarRSData.IDXAxisBehavior = Me.CubeObjectsSourceID.Behavior
           Me.mvarRSData.DateStartXAxisBehavior = Me.CubeObjectsSourceDateStart.Behavior
           Me.mvarRSData.DateEndXAxisBehavior = Me.CubeObjectsSourceDateEnd.Behavior

           Me.Close()
           Me.mvarDialogOk = True

       End Sub

End Class
