' Refreshes the segmentation ribbon tab of the main window from the current segmentation state. It
' enables or shows buttons and groups according to which of Segmentation, SegmentationDataSet,
' SegmentationQuery and SegmentationTable are set. When a segmented analysis exists, it rebuilds
' three ribbon groups that list the analysis's dimension columns, its measure and its saved
' segments. It then reloads the explorer, grid and charts, and hides the explorer when no data can
' be shown. An exception raised while rebuilding the lists is swallowed, so those groups may be
' left partly filled.
Imports Cydalio.OlapParser

Imports Cydalio.Common
Imports Cydalio.Common.Localization
Imports Cydalio.Common.PName
Imports Cydalio.Common.Reporting
Imports Cydalio.Common.Resource
Imports Cydalio.Win.Controls
Imports Cydalio.Connectors.SQL
Imports Cydalio.Connectors.Excel
Imports Cydalio.DBClient
Imports Cydalio.DBServer
Imports Cydalio.Connectors.Olap

Imports Cydalio.Olap.Data
Imports Cydalio.Win.OLAP
Imports C1.Win.C1Report
Imports C1.Win.C1Ribbon
Imports C1.C1Excel
Imports C1.Win.C1Input
Imports C1.Win.C1Command
Imports C1.Win.C1FlexGrid

Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region "Segmentation Tab"

    ''' <summary>
    ''' Control states are derived only from the four segmentation fields, so the method can be
    ''' called again after any of them changes to bring the tab back in line.
    ''' </summary>
    Private Sub InitialiseSegmentationTab()
        btnOptimiseSegmentation.Enabled = (Segmentation IsNot Nothing)
        btnTestSegmentationDistribution.Enabled = (Segmentation IsNot Nothing)
        btnCreateSegmentation.Enabled = (SegmentationDataSet IsNot Nothing)
        ' A new segmentation can start from a data set, a query or a table, whereas create,
        ' wizard, settings and filters all need a loaded data set.
        btnNewSegmentation.Enabled = (SegmentationDataSet IsNot Nothing OrElse SegmentationQuery IsNot Nothing OrElse SegmentationTable IsNot Nothing)
        btnSegmentationWizard.Enabled = (SegmentationDataSet IsNot Nothing)
        btnSegmentationSettings.Enabled = (SegmentationDataSet IsNot Nothing)
        btnSegmentationFilters.Enabled = (SegmentationDataSet IsNot Nothing)
        btnShowSegmentationData.Enabled = (SegmentationDataSet IsNot Nothing OrElse Segmentation IsNot Nothing)
        grpSegmentationData.Visible = (SegmentationDataSet IsNot Nothing)
        grpSegmentationView.Visible = (SegmentationDataSet IsNot Nothing OrElse Segmentation IsNot Nothing)
        grpSegmentationCreate.Visible = (SegmentationDataSet IsNot Nothing)
        ' Pressed is only ever set to True here: the source button is switched on when a query or
        ' table exists, but an already pressed button is never released.
        If Not btnSegmentationSource.Pressed Then
            btnSegmentationSource.Pressed = (SegmentationQuery IsNot Nothing OrElse SegmentationTable IsNot Nothing)
        End If

        If Segmentation IsNot Nothing Then
            Try
                ' CType throws if SegmentedAnalysis is not an SAData; the Catch below absorbs that
                ' and the whole list rebuild is skipped.
                Dim saData As Cydalio.BIAnalysis.Segmentation.SAData = CType(Segmentation.SegmentedAnalysis, Cydalio.BIAnalysis.Segmentation.SAData)
                If saData IsNot Nothing Then
                    grpSegmentationResults.Visible = True
                    btnShowSegmentationSummary.Enabled = True
                    ' While an analysis exists, lock, unlock, the previous-segment group and the
                    ' dimension-grid group are disabled, and the dimension, measure and
                    ' segment-list groups are enabled.
                    btnLockPrevSegmentation.Enabled = False
                    grpSegmentDimensions.Enabled = True
                    grpCreateDimGrid.Enabled = False
                    grpPrevSegments.Enabled = False
                    grpSegmentMeasures.Enabled = True
                    grpPrevSegLists.Enabled = True
                    btnUnlockPrevSegmentation.Enabled = False
                    ' Clearing all three groups before refilling keeps repeated calls from
                    ' stacking duplicate buttons.
                    grpSegmentDimensions.Items.Clear()
                    grpSegmentMeasures.Items.Clear()
                    grpPrevSegLists.Items.Clear()

                    ' With no columns, the measure and segment lists are not rebuilt either, so
                    ' all three groups stay empty after the clear.
                    If saData.Columns.Count > 0 Then
                        For Each assignedItem As ParserObject In saData.Columns
                            Dim dimension As Cydalio.Connectors.Olap.Hierarchy = Nothing
                            Dim columnName As String
                            Dim ribbonSegment As RibbonButton
                            ' The type test is an exact match, so only a server object whose
                            ' runtime type is exactly Member qualifies; its Parent is then cast to
                            ' Hierarchy to find the dimension.
                            If assignedItem.ServerObject IsNot Nothing AndAlso assignedItem.ServerObject.GetType() Is GetType(Cydalio.Connectors.Olap.Member) Then
                                dimension = CType(CType(assignedItem.ServerObject, Cydalio.Connectors.Olap.Member).Parent, Cydalio.Connectors.Olap.Hierarchy)
                                If dimension IsNot Nothing Then
                                    ribbonSegment = New RibbonButton
                                    columnName = CType(dimension.DisplayName, String)
                                    Dim segmentButton As New CVRibbonButton
                                    ' Select Case True takes the first true flag, so a hierarchy
                                    ' that is both a measure and a time hierarchy gets the measure
                                    ' icon.
                                    Select Case True
                                        Case dimension.IsMeasureHierarchy
                                            ribbonSegment.SmallImage = Me.ImageList16.Images(54)
                                        Case dimension.IsTimeHierarchy
                                            ribbonSegment.SmallImage = Me.ImageList16.Images(51)
                                        Case dimension.IsParentChildHierarchy
                                            ribbonSegment.SmallImage = Me.ImageList16.Images(52)
                                        Case Else
                                            ribbonSegment.SmallImage = Me.ImageList16.Images(53)
                                    End Select
                                    ' The caption falls back from DisplayName to Name and finally
                                    ' to "Unknown", so Length below is never read on Nothing.
                                    If String.IsNullOrEmpty(columnName) Then columnName = CType(dimension.Name, String)
                                    If String.IsNullOrEmpty(columnName) Then columnName = "Unknown"
                                    ' Long names are cut to 20 characters plus "..."; for example,
                                    ' a 25-character name shows its first 20 characters followed
                                    ' by the ellipsis, 23 characters in all.
                                    If columnName.Length > 20 Then
                                        ribbonSegment.Text = columnName.Substring(0, System.Math.Min(20, columnName.Length)) & "..."
                                    Else
                                        ribbonSegment.Text = columnName
                                    End If
                                    grpSegmentDimensions.Items.Add(ribbonSegment)
                                End If
                            End If
                        Next

                        Dim segmentMeasure As Cydalio.Connectors.Olap.Measure
                        ' A missing measure casts to Nothing, and the measure button is then
                        ' skipped.
                        Dim oldSegment As Cydalio.BIAnalysis.Segmentation.SAMeasure = CType(saData.Measure, Cydalio.BIAnalysis.Segmentation.SAMeasure)
                        segmentMeasure = Nothing
                        If oldSegment IsNot Nothing Then
                            segmentMeasure = CType(oldSegment.AssignedItem, Cydalio.Connectors.Olap.Measure)
                        End If
                        If segmentMeasure IsNot Nothing Then
                            Dim measureName As String
                            Dim ribbonSegment As CVRibbonButton
                            Dim ribbonMeasures As New RibbonButton
                            measureName = CType(segmentMeasure.DisplayName, String)
                            ribbonSegment = New CVRibbonButton
                            ribbonMeasures.SmallImage = Me.ImageList16.Images(54)
                            ribbonMeasures.LargeImage = Me.ImageList32.Images(77)
                            ' Same fallback as for dimensions: DisplayName, then Name, then
                            ' "Unknown".
                            If measureName Is Nothing OrElse measureName.Length = 0 Then measureName = CType(segmentMeasure.Name, String)
                            If measureName Is Nothing OrElse measureName.Length = 0 Then measureName = "Unknown"
                            If measureName.Length > 20 Then
                                ribbonMeasures.Text = measureName.Substring(0, System.Math.Min(20, measureName.Length)) & "..."
                            Else
                                ribbonMeasures.Text = measureName
                            End If
                            ' Clicking the measure button opens the designer through
                            ' OnShowDesigner.
                            AddHandler ribbonMeasures.Click, AddressOf OnShowDesigner

                            grpSegmentMeasures.Items.Add(ribbonMeasures)
                        End If

                        ' The segment list is read only after ListSegments has been called on the
                        ' current Segmentation.
                        Segmentation.ListSegments()
                        If Segmentation.Segments.Count > 0 Then
                            For Each segmentFilter As PivotFilter In Segmentation.Segments
                                Dim segmentName As String
                                ' Each segment gets its own toolbar, holding a caption label and
                                ' an options button.
                                Dim toolBar As New RibbonToolBar
                                Dim groupTimeFrame As New RibbonLabel
                                Dim optionTimeFrame As New RibbonButton

                                segmentName = CType(segmentFilter.Caption, String)
                                If String.IsNullOrEmpty(segmentName) Then segmentName = "Unknown"
                                groupTimeFrame.Text = segmentName
                                ' The tooltip keeps the full caption even when the label text
                                ' below is shortened past 20 characters.
                                groupTimeFrame.ToolTip = segmentName
                                If segmentName.Length > 20 Then
                                    groupTimeFrame.Text = segmentName.Substring(0, System.Math.Min(20, segmentName.Length)) & "..."
                                End If

                                optionTimeFrame.LargeImage = Me.ImageList32.Images(45)
                                optionTimeFrame.ToolTip = "Organize Measures"
                                ' The tooltip wording depends on whether the filter's hierarchy is
                                ' the measures hierarchy.
                                If Not segmentFilter.Heirarchy.IsMeasures Then
                                    optionTimeFrame.ToolTip = "Organize Members"
                                End If
                                ' Tag keeps a reference to the segment's PivotFilter on the
                                ' button.
                                optionTimeFrame.Tag = segmentFilter

                                toolBar.Items.Add(groupTimeFrame)
                                toolBar.Items.Add(optionTimeFrame)
                                grpPrevSegLists.Items.Add(toolBar)
                            Next
                        End If
                    End If
                End If
            Catch ex As Exception
            End Try
        End If

        ' These refreshes run outside the Try, so an exception raised in them reaches the caller.
        If Segmentation IsNot Nothing Then
            LoadSegmentationExplorer()
            RefreshSegmentationGrid()
            RefreshSegmentationCharts()
        End If

        ' The explorer is only ever hidden here, when neither a data set nor a segmentation is
        ' available to show; it is never made visible.
        If SegmentationExplorer.Visible Then
            If Not btnShowSegmentationData.Enabled Then
                SegmentationExplorer.Visible = False
            End If
        End If
    End Sub
#End Region

End Class
