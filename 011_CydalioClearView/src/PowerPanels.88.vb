' Brings the segmentation ribbon tab into line with the form's current state. Its buttons and
' groups are enabled or shown according to whether a power panel, a panel viewer, a panel grouper
' or a segmentation is loaded. The dimension, measure and filter groups are then rebuilt from the
' segmentation's analysis data. Each call clears those groups before adding items, so running it
' again does not duplicate buttons. After the rebuild, the display detail, periodicity and
' percentile range controls are initialised, and the tab is deselected if its group is hidden.
Imports Cydalio.Win.Connection
Imports Cydalio.ChatError
Imports Cydalio.Olap.Data
Imports Cydalio.Olap.Engine
Imports Cydalio.DBServerEngine
Imports Cydalio.Connectors.DBDataTypes
Imports Cydalio.Connectors.Olap
Imports Cydalio.Reporting
Imports Cydalio.OleDB
Imports Cydalio.ERPLookup
Imports Cydalio.ReportingServices
Imports Cydalio.Utils
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Dialogs
Imports Cydalio.Win.Controls.Commands
Imports Cydalio.OlapParser
Imports Cydalio.Win.OLAP
Imports Cydalio.SQLEngine
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.DBServer
Imports Cydalio.Solutions
Imports Cydalio.Win.SQL
Imports Cydalio.Scheduling
Imports C1.C1Schedule
Imports C1.Win.C1Ribbon
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Win.OLAP.Analysis

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region " Segmentation "

    ''' <summary>
    ''' Save and clear depend only on a segmentation existing, while most other controls depend only
    ''' on a power panel. Adding an area of focus also accepts a viewer or a grouper.
    ''' </summary>
    Private Sub InitialiseSegmentationTab()
        Me.btnSaveSegmentation.Enabled = (Segmentation IsNot Nothing)
        Me.btnClearSegmentation.Enabled = (Segmentation IsNot Nothing)
        Me.btnRefreshSegmentation.Enabled = (PowerPanel IsNot Nothing)
        Me.btnAddAoF.Enabled = (PowerPanel IsNot Nothing OrElse CurrentPanelViewer IsNot Nothing OrElse CurrentPanelGrouper IsNot Nothing)
        Me.btnFilters.Enabled = (PowerPanel IsNot Nothing)
        Me.btnSegmentationMode.Enabled = (PowerPanel IsNot Nothing)
        Me.btnPeriodicity.Enabled = (PowerPanel IsNot Nothing)
        ' The group stays visible if either a power panel or a segmentation exists, and is hidden
        ' only when both are missing.
        Me.cgSegmentation.Visible = Not (PowerPanel Is Nothing AndAlso Segmentation Is Nothing)
        Me.ppDisplayDetail.Enabled = (PowerPanel IsNot Nothing)
        Me.ppApply.Enabled = Not (PowerPanel Is Nothing AndAlso Segmentation Is Nothing)
        Me.ppPercentileRange.Enabled = (PowerPanel IsNot Nothing)
        ' This step can only switch the menu item on, never off. An item already enabled elsewhere
        ' keeps that state even when no viewer or grouper exists.
        If Not Me.miAddRecord.Enabled Then
            Me.miAddRecord.Enabled = Not (CurrentPanelViewer Is Nothing AndAlso CurrentPanelGrouper Is Nothing)
        End If

        If Segmentation IsNot Nothing Then
            ' An exception anywhere in this block stops filling the groups partway. The groups are
            ' then emptied and the error traced, and the Initialise calls below still run.
            Try
                Dim data As SAData = Segmentation.AnalysisData
                ' When the segmentation has no analysis data, none of the groups below are cleared
                ' or re-enabled. They keep whatever items and state they had before.
                If data IsNot Nothing Then
                    Me.ppSegmentationData.Enabled = True
                    Me.rgSegmentationSettings.Enabled = True
                    ' The empty, distribution, rank-trend and help groups are switched off
                    ' whenever data exists. The dimensions, measures and filters groups are
                    ' switched on.
                    Me.rgSegmentationEmpty.Enabled = False
                    Me.rgSegmentationDimensions.Enabled = True
                    Me.rgDistribution.Enabled = False
                    Me.rgRankTrend.Enabled = False
                    Me.rgSegmentationMeasures.Enabled = True
                    Me.rgSegmentationFilters.Enabled = True
                    Me.rgSegmentationHelp.Enabled = False
                    ' The three groups are cleared before filling, so each call rebuilds them from
                    ' scratch instead of appending to old items.
                    Me.rgSegmentationDimensions.Items.Clear()
                    Me.rgSegmentationMeasures.Items.Clear()
                    Me.rgSegmentationFilters.Items.Clear()

                    If data.Attributes.Count > 0 Then
                        For Each parserObject As ParserObject In data.Attributes
                            ' The type comparison is exact. An attribute whose server object is a
                            ' subclass of Member, rather than Member itself, gets no button.
                            If parserObject.ServerObject IsNot Nothing AndAlso parserObject.ServerObject.GetType() Is GetType(Cydalio.Connectors.Olap.Member) Then
                                Dim hierarchy As Cydalio.Connectors.Olap.Hierarchy = DirectCast(parserObject.ServerObject, Cydalio.Connectors.Olap.Member).Hierarchy
                                If hierarchy IsNot Nothing Then
                                    Dim button As New RibbonButton()
                                    Dim caption As String = hierarchy.Caption

                                    ' The first true case wins. A hierarchy flagged as both a time
                                    ' and a parent-child hierarchy gets the time icon, and only
                                    ' hierarchies matching none of the flags get the default icon.
                                    Select Case True
                                        Case hierarchy.IsMeasureHierarchy
                                            button.SmallImage = Me.SmallImages.Images(54)
                                        Case hierarchy.IsTimeHierarchy
                                            button.SmallImage = Me.SmallImages.Images(51)
                                        Case hierarchy.IsParentChildHierarchy
                                            button.SmallImage = Me.SmallImages.Images(52)
                                        Case Else
                                            button.SmallImage = Me.SmallImages.Images(53)
                                    End Select

                                    ' The caption falls back to the hierarchy name and then to
                                    ' "Unknown", so the length check below never sees an empty
                                    ' string.
                                    If String.IsNullOrEmpty(caption) Then
                                        caption = hierarchy.Name
                                    End If
                                    If String.IsNullOrEmpty(caption) Then
                                        caption = "Unknown"
                                    End If
                                    ' Long captions are cut to 20 characters plus an ellipsis. A
                                    ' 25-character caption becomes its first 20 characters
                                    ' followed by "...", 23 characters in all. A caption of
                                    ' exactly 20 characters is shown whole.
                                    If caption.Length > 20 Then
                                        button.Text = caption.Substring(0, Math.Min(20, caption.Length)) & "..."
                                    Else
                                        button.Text = caption
                                    End If
                                    Me.rgSegmentationDimensions.Items.Add(button)
                                End If
                            End If
                        Next
                    End If

                        ' This sits outside the attribute branch, so the measure button
                        ' appears even when no attribute exists.
                        Dim saMeasure As SAMeasure = data.Measure
                        Dim olapMeasure As Cydalio.Connectors.Olap.Measure = Nothing
                        ' The measure is reached through two possibly missing objects. A button is
                        ' created only when both the analysis measure and its OLAP measure exist.
                        If saMeasure IsNot Nothing Then olapMeasure = saMeasure.Measure
                        If olapMeasure IsNot Nothing Then
                            Dim measureButton As New RibbonButton()
                            Dim measureCaption As String = olapMeasure.Caption
                            measureButton.SmallImage = Me.SmallImages.Images(54)
                            measureButton.LargeImage = Me.LargeImages.Images(77)
                            If String.IsNullOrEmpty(measureCaption) Then measureCaption = olapMeasure.Name
                            If String.IsNullOrEmpty(measureCaption) Then measureCaption = "Unknown"
                            If measureCaption.Length > 20 Then
                                measureButton.Text = measureCaption.Substring(0, Math.Min(20, measureCaption.Length)) & "..."
                            Else
                                measureButton.Text = measureCaption
                            End If
                            ' Of the buttons built here, only the measure button gets a click
                            ' handler. The dimension buttons and filter organize buttons are added
                            ' without one.
                            AddHandler measureButton.Click, AddressOf OnShowDesigner
                            Me.rgSegmentationMeasures.Items.Add(measureButton)
                        End If

                        ' The filters are refreshed before they are read, so the loop below works
                        ' on the current filter list rather than an earlier one.
                        Segmentation.UpdateFilters()
                        If Segmentation.Filters.Count > 0 Then
                            For Each filter As PivotFilter In Segmentation.Filters
                                Dim toolBar As New RibbonToolBar()
                                Dim label As New RibbonLabel()
                                Dim organizeButton As New RibbonButton()
                                Dim filterCaption As String = filter.Caption

                                If String.IsNullOrEmpty(filterCaption) Then
                                    filterCaption = "Unknown"
                                End If
                                label.Text = filterCaption
                                label.ToolTip = filterCaption
                                ' The tooltip keeps the full caption while only the label text is
                                ' shortened, so truncated filter names can still be read on hover.
                                If filterCaption.Length > 20 Then
                                    label.Text = filterCaption.Substring(0, Math.Min(20, filterCaption.Length)) & "..."
                                End If

                                organizeButton.LargeImage = Me.LargeImages.Images(45)
                                organizeButton.ToolTip = "Organize Measures"
                                ' The tooltip starts as "Organize Measures" and is switched to
                                ' "Organize Members" for any filter whose hierarchy is not the
                                ' measures hierarchy.
                                If Not filter.Heirarchy.IsMeasures Then
                                    organizeButton.ToolTip = "Organize Members"
                                End If
                                ' The filter object is stored in the button's Tag, so code reading
                                ' the button later can recover which filter it belongs to.
                                organizeButton.Tag = filter

                                toolBar.Items.Add(label)
                                toolBar.Items.Add(organizeButton)
                                Me.rgSegmentationFilters.Items.Add(toolBar)
                            Next
                        End If
                    End If
            Catch ex As Exception
                ' Clearing all three groups keeps a partly built tab from showing. After an error
                ' the groups are left empty rather than half filled.
                Me.rgSegmentationDimensions.Items.Clear()
                Me.rgSegmentationMeasures.Items.Clear()
                Me.rgSegmentationFilters.Items.Clear()
                System.Diagnostics.Trace.TraceError(ex.ToString())
            End Try
        End If

        ' These run whenever a segmentation exists, whether or not the block above failed. They
        ' are skipped when only a power panel is loaded.
        If Segmentation IsNot Nothing Then
            Me.InitialiseDisplayDetail()
            Me.InitialisePeriodicity()
            Me.InitialisePercentileRange()
        End If

        ' If the segmentation tab is selected but its group has just been hidden, the selection is
        ' dropped so an empty tab is not left showing.
        If Me.stabSegmentation.Selected Then
            If Not Me.cgSegmentation.Visible Then
                Me.stabSegmentation.Selected = False
            End If
        End If
    End Sub

#End Region

End Class
