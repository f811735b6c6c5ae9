' Handles the ribbon commands that choose whether and where data labels appear on the current 2D
' pivot graph. A single handler serves every data-label toggle button. It identifies which button
' was pressed and turns that into a visibility flag and a label position. It then shows or hides
' the graph's labels and moves the labels of the first chart group. Finally it resets the whole
' button group so that only the button matching the applied state is checked.
Imports C1.Win.C1Chart

Imports Cydalio.Common
Imports Cydalio.Common.Data
Imports Cydalio.Common.VBUtils
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.SQL

Imports PowerPanels.Repositories

Partial Public Class PowerWindow
   Inherits C1.Win.C1Ribbon.C1RibbonForm
   Implements Cydalio.Win.OLAP.IPivotTableEvents
   Implements Cydalio.Win.OLAP.ISQLTableEvents
   Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents
   Implements ClearView.IStatusBar
   Implements Cydalio.Win.OLAP.IRankTrendTableEvents
   Implements Cydalio.Win.OLAP.IDistributionAnalysisEvents
   Implements Cydalio.Win.OLAP.IDAXTableEvents
   Implements Cydalio.Win.OLAP.IPivotGraph3DEvents
   Implements Cydalio.Win.OLAP.IPivotGraphEvents
   Implements ClearView.ISmartPanel
   Implements ClearView.IExplorers
   Implements Cydalio.Common.ILicense
   Implements ClearView.IExecuteDocuments
   Implements ClearView.ICurrentObjects
   Implements Cydalio.Common.IImageList
   Implements Cydalio.Common.ISuperToolTip
   Implements Cydalio.Common.ILocalization
   Implements Cydalio.Common.IColorSchema

#Region " Ribbon Presentation Events "
   ''' <summary>
   ''' Shared click handler for all twelve data-label toggle buttons. The result depends on which
   ''' button is the sender; the graph and ribbon are changed only when the graph has a query with a
   ''' cell set and axes.
   ''' </summary>
   Private Sub OnRBGraph2dDataLabels(ByVal MySender As Object, ByVal e As EventArgs)
      Dim eCompass As LabelCompassEnum
      Dim eVisible As Boolean
      Dim oPivotGraph As PivotGraph
      Dim oLabel As C1.Win.C1Chart.Label

      ' The early returns below leave both the graph and the ribbon check state untouched, so
      ' pressing a button on an empty graph changes nothing.
      If (MySender Is Nothing) Then Return

      oPivotGraph = CType(Me.PivotTable(), PivotGraph)
      If (oPivotGraph Is Nothing) Then Return
      If (oPivotGraph.DataSource Is Nothing) Then Return
      If (oPivotGraph.Query Is Nothing) Then Return
      If (oPivotGraph.Query.CellSet Is Nothing) Then Return
      If (oPivotGraph.Query.CellSet.Axes Is Nothing) Then Return

      ' These defaults apply when the sender matches no known button, which gives hidden labels
      ' and leaves the None button checked.
      eCompass = LabelCompassEnum.Auto
      eVisible = False

      ' Select Case True tests each Is comparison by reference identity, and the first button that
      ' matches the sender wins.
      Select Case True
         Case MySender Is RTBGraphDataLabelsNone
            eVisible = False
         Case MySender Is RTBGraphDataLabelsAuto
            eVisible = True
            eCompass = LabelCompassEnum.Auto
         Case MySender Is RTBGraphDataLabelsEast
            eVisible = True
            eCompass = LabelCompassEnum.East
         Case MySender Is RTBGraphDataLabelsNorth
            eVisible = True
            eCompass = LabelCompassEnum.North
         Case MySender Is RTBGraphDataLabelsNorthEast
            eVisible = True
            eCompass = LabelCompassEnum.NorthEast
         Case MySender Is RTBGraphDataLabelsNorthWest
            eVisible = True
            eCompass = LabelCompassEnum.NorthWest
         Case MySender Is RTBGraphDataLabelsSouth
            eVisible = True
            eCompass = LabelCompassEnum.South
         Case MySender Is RTBGraphDataLabelsSouthEast
            eVisible = True
            eCompass = LabelCompassEnum.SouthEast
         Case MySender Is RTBGraphDataLabelsSouthWest
            eVisible = True
            eCompass = LabelCompassEnum.SouthWest
         Case MySender Is RTBGraphDataLabelsWest
            eVisible = True
            eCompass = LabelCompassEnum.West
         Case MySender Is RTBGraphDataLabelsOrthogonal
            eVisible = True
            eCompass = LabelCompassEnum.Orthogonal
         Case MySender Is RTBGraphDataLabelsRadial
            eVisible = True
            eCompass = LabelCompassEnum.Radial
      End Select

      ' Visibility is set whatever the position, so None hides the labels even though the position
      ' loop below still runs with Auto.
      oPivotGraph.ShowDataLabels(eVisible)

      ' Any exception while repositioning labels is swallowed, so the ribbon check state below is
      ' still updated.
      Try
         If (oPivotGraph.ChartLabels.LabelsCollection.Count > 0) Then
            For Each oLabel In oPivotGraph.ChartLabels.LabelsCollection
               ' Only labels attached to chart group 0 are considered, and labels already at the
               ' target position are skipped.
               If (oLabel.AttachMethodData.GroupIndex = 0) AndAlso (oLabel.Compass <> eCompass) Then
                  ' For Auto, the first mismatching label replaces the target with a concrete
                  ' position: Orthogonal when group 0 is a pie chart, North otherwise. For
                  ' example, on a pie chart every later mismatching label is then set to
                  ' Orthogonal.
                  If (eCompass = LabelCompassEnum.Auto) Then
                     If (oPivotGraph.ChartGroups(0).ChartType = Chart2DTypeEnum.Pie) Then
                        eCompass = LabelCompassEnum.Orthogonal
                     Else
                        eCompass = LabelCompassEnum.North
                     End If
                  Else
                     oLabel.Compass = eCompass
                  End If
               End If
            Next
         End If
      Catch ex As Exception
      End Try

      ' All twelve toggles are cleared first, so exactly one ends up checked after the branch
      ' below.
      RTBGraphDataLabelsNone.Checked = False
      RTBGraphDataLabelsAuto.Checked = False
      RTBGraphDataLabelsEast.Checked = False
      RTBGraphDataLabelsNorth.Checked = False
      RTBGraphDataLabelsNorthEast.Checked = False
      RTBGraphDataLabelsNorthWest.Checked = False
      RTBGraphDataLabelsOrthogonal.Checked = False
      RTBGraphDataLabelsRadial.Checked = False
      RTBGraphDataLabelsSouth.Checked = False
      RTBGraphDataLabelsSouthEast.Checked = False
      RTBGraphDataLabelsSouthWest.Checked = False
      RTBGraphDataLabelsWest.Checked = False

      ' When labels are hidden, None is checked. Otherwise the checked button follows eCompass,
      ' which may be the resolved North or Orthogonal rather than the Auto that was pressed.
      If (Not eVisible) Then
         RTBGraphDataLabelsNone.Checked = True
      Else
         Select Case eCompass
            Case LabelCompassEnum.North
               RTBGraphDataLabelsNorth.Checked = True
            Case LabelCompassEnum.NorthEast
               RTBGraphDataLabelsNorthEast.Checked = True
            Case LabelCompassEnum.East
               RTBGraphDataLabelsEast.Checked = True
            Case LabelCompassEnum.SouthEast
               RTBGraphDataLabelsSouthEast.Checked = True
            Case LabelCompassEnum.South
               RTBGraphDataLabelsSouth.Checked = True
            Case LabelCompassEnum.SouthWest
               RTBGraphDataLabelsSouthWest.Checked = True
            Case LabelCompassEnum.West
               RTBGraphDataLabelsWest.Checked = True
            Case LabelCompassEnum.NorthWest
               RTBGraphDataLabelsNorthWest.Checked = True
            Case LabelCompassEnum.Radial
               RTBGraphDataLabelsRadial.Checked = True
            Case LabelCompassEnum.Orthogonal
               RTBGraphDataLabelsOrthogonal.Checked = True
            Case LabelCompassEnum.Auto
               RTBGraphDataLabelsAuto.Checked = True
         End Select
      End If
   End Sub
#End Region

End Class
