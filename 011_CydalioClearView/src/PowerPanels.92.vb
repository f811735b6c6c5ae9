' Handles the ribbon action that picks a measure to segment, and opens the segmentation explorer.
' For a pivot table the user chooses a value measure in a dialog, statistics and segmentation are
' built on first use, and the result goes to OnSegmentationChanged. For a DAX table the table's
' current measure is used, and the explorer is opened on the distribution analysis, whose source
' is then initialised. Both paths set the split button's caption and Tag to the chosen measure.
' They then add a submenu with edit and remove buttons, once per measure unique name.
Imports System.Drawing.Printing
Imports System.ComponentModel.Design
Imports C1.C1Excel
Imports C1.C1Report
Imports C1.Win.C1Chart
Imports C1.Win.C1Ribbon
Imports Cydalio.Win.Connection
Imports C1.Win.C1FlexGrid

Imports System.Windows.Forms
Imports System.Math
Imports System.Data.SqlClient
Imports C1.C1Preview
Imports C1.Win.C1TrueDBGrid
Imports C1.Win.C1Input
Imports System.Runtime.InteropServices

Imports Cydalio.ClearView.C1GridEvent
Imports C1.Win.C1Input.ClickEventArgs

Imports C1.Win.C1SuperTooltip

Imports Cydalio
Imports Cydalio.Olap.Data
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.BIAnalysis.Exploration
Imports Cydalio.Win.OLAP


Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IPivotTableEvents
    Implements IDistributionAnalysisEvents
    Implements IDAXTableEvents
    Implements IRankTrendTableEvents
    Implements IPowerPanel
    Implements ISegmentationControlEvents
    Implements ISQLTableEvents

    '######################

    Private Sub OnSegmentationSelectedMeasure(ByVal MySender As System.Object, ByVal e As System.EventArgs)

        ' Select Case True runs only the first case that holds, so an open pivot table takes
        ' precedence over a DAX table; when neither exists nothing happens.
        Select Case True
            Case PivotTable IsNot Nothing

                Dim iPivotTable As Cydalio.Win.OLAP.PivotTable = PivotTable

                If iPivotTable Is Nothing Then
                    Exit Sub
                End If

                If iPivotTable.Measures Is Nothing Then
                    Exit Sub
                End If

                If iPivotTable.Measures.Count <= 0 Then
                    Exit Sub
                End If

                ' Only value measures are offered in the dialog; a missing or empty collection at
                ' any of these checks ends the handler without changing the ribbon.
                Dim simDescMeasures As PivotMeasures = iPivotTable.Measures.ValueMeasures

                If simDescMeasures Is Nothing Then
                    Exit Sub
                End If

                If simDescMeasures.Count <= 0 Then
                    Exit Sub
                End If

                Dim MyMeasure As PivotMeasure
                MyMeasure = Nothing

                ' The Using block disposes the dialog; if it is cancelled MyMeasure stays Nothing
                ' and the handler exits below.
                Using frmDialogSelectMeasure As New DialogSelectPivotMeasure(ColorSchema)
                    frmDialogSelectMeasure.Initialise(ImageList, simDescMeasures)
                    frmDialogSelectMeasure.ShowDialog(Me)
                    If frmDialogSelectMeasure.DialogOk Then
                        MyMeasure = frmDialogSelectMeasure.SelectedMeasure
                    End If
                End Using

                If MyMeasure Is Nothing Then
                    Exit Sub
                End If

                Dim sTitle As String = MyMeasure.ValueFieldName

                ' A 25-character name shows its first 20 characters plus "...", 23 in all; names
                ' of 20 characters or fewer are shown whole.
                If sTitle.Length > 20 Then
                    RSBSegSelectedMeasure.Text = sTitle.Substring(0, Math.Min(20, sTitle.Length)) & "..."
                Else
                    RSBSegSelectedMeasure.Text = MyMeasure.ValueFieldName
                End If

                RSBSegSelectedMeasure.Tag = MyMeasure

                ' Statistics and segmentation are built lazily, only the first time a measure
                ' without statistics is picked, and in this order so CreateSegmentation has the
                ' statistics to work from.
                If MyMeasure.DescriptiveStatistics Is Nothing Then
                    iPivotTable.PrepareDescriptiveStatistics(MyMeasure)
                    MyMeasure.CreateSegmentation()
                End If

                ' Calculated measures are passed with the flag False, stored ones with True.
                Dim bIsValueOn As Boolean = Not MyMeasure.IsCalculated
                Dim iSegmentation As Olap.Data.Segmentation = MyMeasure.Segmentation

                If iSegmentation Is Nothing Then
                    Exit Sub
                End If

                ' The segmentation is applied before the duplicate check, so picking a measure
                ' that already has a submenu still refreshes the view.
                OnSegmentationChanged(iSegmentation, bIsValueOn)

                Dim bExist As Boolean
                bExist = False

                ' Duplicates are found by Measure.UniqueName on items tagged with exactly the
                ' PivotMeasure type; the untagged "Remove/Edit" label is skipped.
                If RSBSegSelectedMeasure.Items.Count > 0 Then
                    For Each iItem As RibbonItem In RSBSegSelectedMeasure.Items
                        If iItem.Tag IsNot Nothing AndAlso iItem.Tag.GetType Is GetType(PivotMeasure) Then
                            If String.Equals(CType(iItem.Tag, PivotMeasure).Measure.UniqueName, MyMeasure.Measure.UniqueName) Then
                                bExist = True
                                Exit For
                            End If
                        End If
                    Next
                End If

                If bExist Then
                    Exit Sub
                End If

                ' The header label is added only to an empty list, so it always sits above every
                ' measure submenu.
                If RSBSegSelectedMeasure.Items.Count = 0 Then
                    RSBSegSelectedMeasure.Items.Add(New RibbonLabel("Remove/Edit"))
                End If

                Dim RBSegMenu As New RibbonMenu
                RBSegMenu.Tag = MyMeasure
                ' The submenu shows the full name, unlike the truncated button caption.
                RBSegMenu.Text = sTitle
                RBSegMenu.SmallImage = ImageList16.Images(77)

                ' Both buttons carry the measure in Tag so the shared click handlers can tell
                ' which measure the action is for.
                Dim RBRemoveEditSegmentation As New RibbonButton(My.Resources.RemoveEditAllSegmentation)
                RBRemoveEditSegmentation.Tag = MyMeasure
                AddHandler RBRemoveEditSegmentation.Click, AddressOf OnEditSelectedSegmentation
                RBSegMenu.Items.Add(RBRemoveEditSegmentation)

                Dim RBRemoveSegmentation As New RibbonButton(My.Resources.RemoveAllSegmentation)
                RBRemoveSegmentation.SmallImage = ImageList16.Images(7)
                RBRemoveSegmentation.Tag = MyMeasure
                AddHandler RBRemoveSegmentation.Click, AddressOf OnRemoveSelectedSegmentation
                RBSegMenu.Items.Add(RBRemoveSegmentation)

                RSBSegSelectedMeasure.Items.Add(RBSegMenu)

            Case DAXTable IsNot Nothing

                Dim SelectedMeasure As PivotMeasure = DAXTable.SelectedMeasure

                ' A measure that is not segmentable is ignored, leaving the caption and menu
                ' unchanged.
                If Not SelectedMeasure.IsSegmentable Then
                    Exit Sub
                End If

                Dim sTitle As String = SelectedMeasure.ValueFieldName

                If sTitle.Length > 20 Then
                    RSBSegSelectedMeasure.Text = sTitle.Substring(0, Math.Min(20, sTitle.Length)) & "..."
                Else
                    RSBSegSelectedMeasure.Text = SelectedMeasure.ValueFieldName
                End If

                RSBSegSelectedMeasure.Tag = SelectedMeasure

                Dim bExist As Boolean
                bExist = False

                If RSBSegSelectedMeasure.Items.Count > 0 Then
                    For Each iItem As RibbonItem In RSBSegSelectedMeasure.Items
                        If iItem.Tag IsNot Nothing AndAlso iItem.Tag.GetType Is GetType(PivotMeasure) Then
                            If String.Equals(CType(iItem.Tag, PivotMeasure).Measure.UniqueName, SelectedMeasure.Measure.UniqueName) Then
                                bExist = True
                                Exit For
                            End If
                        End If
                    Next
                End If

                ' Unlike the pivot path, re-selecting a measure that already has a submenu exits
                ' here, before the explorer is opened or the source initialised.
                If bExist Then
                    Exit Sub
                End If

                If RSBSegSelectedMeasure.Items.Count = 0 Then
                    RSBSegSelectedMeasure.Items.Add(New RibbonLabel("Remove/Edit"))
                End If

                Dim RBSegMenu As New RibbonMenu
                RBSegMenu.Tag = SelectedMeasure
                RBSegMenu.Text = sTitle
                RBSegMenu.SmallImage = ImageList16.Images(77)

                Dim RBRemoveEditSegmentation As New RibbonButton(My.Resources.RemoveEditAllSegmentation)
                RBRemoveEditSegmentation.Tag = SelectedMeasure
                AddHandler RBRemoveEditSegmentation.Click, AddressOf OnEditSelectedSegmentation
                RBSegMenu.Items.Add(RBRemoveEditSegmentation)

                Dim RBRemoveSegmentation As New RibbonButton(My.Resources.RemoveAllSegmentation)
                RBRemoveSegmentation.SmallImage = ImageList16.Images(7)
                RBRemoveSegmentation.Tag = SelectedMeasure
                AddHandler RBRemoveSegmentation.Click, AddressOf OnRemoveSelectedSegmentation
                RBSegMenu.Items.Add(RBRemoveSegmentation)

                RSBSegSelectedMeasure.Items.Add(RBSegMenu)

                ' The explorer is opened first, then the first tab is selected and the source is
                ' initialised with the measure's segmentation.
                OnRBExplorerSegmentation(Nothing, EventArgs.Empty)

                DistributionAnalysis.MainTab.SelectedIndex = 0

                Dim iSegmentation As Olap.Data.Segmentation = SelectedMeasure.Segmentation
                ' The cast requires the distribution analysis source to be a SegSimulationSource;
                ' any other source type throws here.
                CType(DistributionAnalysis.Source, SegSimulationSource).InitialiseControlState(iSegmentation, True)

        End Select

    End Sub

    ''' <summary>
    ''' Called both from the ribbon and directly with a Nothing sender, so it must not rely on
    ''' MySender.
    ''' </summary>
    Private Sub OnRBExplorerSegmentation(ByVal MySender As System.Object, ByVal e As System.EventArgs)

        Dim bIsDesignOff As Boolean
        ' IsDesignOff is set to True only when it is currently False; an analysis already in that
        ' state is left as is before the explorer is shown.
        If Not DistributionAnalysis.IsDesignOff Then
            bIsDesignOff = True
        End If

        If bIsDesignOff Then
            DistributionAnalysis.IsDesignOff = True
        End If

        SegmentationExplorer.ShowExplorer(DistributionAnalysis)
    End Sub

End Class
