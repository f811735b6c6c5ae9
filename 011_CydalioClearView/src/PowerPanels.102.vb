' Left out (README): OnRibbonSimpleDisplay rests on another snapshot design (CurrentSheet.Snapshot.DisplaySimple, SimpleAnalysis, SimpleDisplay); the plain version stands in PowerPanels.Snapshot.Gaps.vb.
Partial Public Class PowerPanels
  Inherits C1.Win.C1Ribbon.C1RibbonForm
  Implements Cydalio.Win.OLAP.IPivotTableEvents
  Implements Cydalio.Win.OLAP.IDistributionAnalysisEvents
  Implements Cydalio.Win.OLAP.IDAXTableEvents
  Implements Cydalio.Win.OLAP.IRankTrendTableEvents
  Implements IPowerPanel
  Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents
  Implements Cydalio.Win.OLAP.ISQLTableEvents

#Region " Simple Analysis "

  ''' <summary>
  ''' Draws the current sheet's snapshot in simple mode, using the colour scheme and the measure
  ''' picked in the two ribbon galleries. It does nothing when there is no sender or no open
  ''' document, or when the snapshot-changed flag is set.
  ''' </summary>
  Private Sub OnRibbonSimpleDisplay(ByVal MySender As System.Object, ByVal e As System.EventArgs)
    Dim MyRB As C1.Win.C1Ribbon.RibbonButton
    Dim MyColors As Cydalio.Win.OLAP.SnapshotSimpleColors

    If mvarSnapshotChanged Then
      Exit Sub
    End If

    If MySender Is Nothing Then
      Exit Sub
    End If

    If Me.CurrentDocument Is Nothing Then
      Exit Sub
    End If

    MyRB = CType(Me.RCBSimpleView.SelectedItem, C1.Win.C1Ribbon.RibbonButton)
    If MyRB Is Nothing Then
      mvarSnapshotChanged = False
      Exit Sub
    End If
    If MyRB.Tag Is Nothing Then
      mvarSnapshotChanged = False
      Exit Sub
    End If
    ' The exact-type test rejects any Tag whose type is derived from SnapshotSimpleColors, so only
    ' that exact type passes.
    If MyRB.Tag.GetType() IsNot GetType(Cydalio.Win.OLAP.SnapshotSimpleColors) Then
      mvarSnapshotChanged = False
      Exit Sub
    End If
    MyColors = CType(MyRB.Tag, Cydalio.Win.OLAP.SnapshotSimpleColors)

    ' MyRB is reused here. From this point on it holds the measure button, and the final call
    ' reads its Tag.
    MyRB = CType(Me.RCBSimpleMeasures.SelectedItem, C1.Win.C1Ribbon.RibbonButton)
    If MyRB Is Nothing Then
      mvarSnapshotChanged = False
      Exit Sub
    End If
    If MyRB.Tag Is Nothing Then
      mvarSnapshotChanged = False
      Exit Sub
    End If
    If MyRB.Tag.GetType() IsNot GetType(Cydalio.Olap.Data.PivotMeasure) Then
      mvarSnapshotChanged = False
      Exit Sub
    End If

    ' The sheet is switched into simple display before SimpleAnalysis.Prepare runs, so Prepare
    ' sees it in that mode.
    If Not Me.CurrentSheet.SimpleDisplay Then
      Me.CurrentSheet.SimpleDisplay = True
    End If
    Me.SimpleAnalysis.Prepare(Me.CurrentSheet)

    ' The measure is taken from the Tag checked above, after Prepare has run on the same sheet.
    Me.CurrentSheet.Snapshot.DisplaySimple(CType(MyRB.Tag, Cydalio.Olap.Data.PivotMeasure), MyColors)
  End Sub

#End Region

End Class
