' Left out (README): the older single-table window (PowerWindow and PowerPanels replaced it): nothing that builds creates it.
Imports System.Runtime.InteropServices
Imports C1.C1Excel
Imports Cydalio.ClearView.Repositories
Imports Cydalio.Common
Imports Cydalio.Olap.Data
Imports Cydalio.Olap.Repository
Imports Cydalio.SolutionsWin.Framework.Connection
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Framework

Partial Public Class PivotTableWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IStatusBar
    Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents
    Implements IDistributionAnalysisEvents
    Implements IPivotTableEvents
    Implements Cydalio.Common.IColorSchema
    Implements Cydalio.Common.ILocalization
    Implements Cydalio.Common.ISuperToolTip
    Implements Cydalio.Common.IImageList

    ''' <summary>
    ''' Handles the user's choice of a segmentation measure and works in one of two modes, picked by
    ''' the first case that holds: the pivot table, if present, takes precedence over the standalone
    ''' segmentation control. Both branches show the measure on the ribbon split button, store it in
    ''' the button's Tag and add an edit/remove submenu for it once per measure.
    ''' </summary>
    Private Sub OnSegmentationSelectedMeasure(ByVal MySender As Object, ByVal e As System.EventArgs)
        Select Case True
            Case PivotTable IsNot Nothing
                Dim MyPivotTable As Cydalio.Win.OLAP.PivotTable = PivotTable
                Dim MyMeasures As PivotMeasures
                Dim MyPivotMesure As PivotMeasure
                Dim MyLabel As String
                Dim BIsNotActive As Boolean
                Dim MySegmentation As Cydalio.Olap.Data.Segmentation
                Dim BIsValidItem As Boolean
                Dim RMMeasure As C1.Win.C1Ribbon.RibbonMenu
                Dim RBEditMeasure As C1.Win.C1Ribbon.RibbonButton
                Dim RBRemoveMeasure As C1.Win.C1Ribbon.RibbonButton

                ' These checks return without showing the dialog when there is no pivot data or
                ' the data has no measures.
                If MyPivotTable Is Nothing Then Return
                If MyPivotTable.PivotData Is Nothing Then Return
                If MyPivotTable.PivotData.Count <= 0 Then Return
                MyMeasures = MyPivotTable.PivotData.Measures
                If MyMeasures Is Nothing Then Return
                If MyMeasures.Count <= 0 Then Return

                ' Cleared before the dialog so that closing it without a choice leaves it Nothing
                ' and the method returns below.
                MyPivotMesure = Nothing
                Using SelectMeasure As New DialogSelectPivotMeasure(ParentWindow)
                    SelectMeasure.InitialisePivotMeasure(SmallImageList, MyMeasures)
                    SelectMeasure.ShowDialog(Me)
                    If SelectMeasure.HasSelection Then
                        MyPivotMesure = SelectMeasure.SelectedPivotMeasure
                    End If
                End Using

                If MyPivotMesure Is Nothing Then
                    Return
                End If

                MyLabel = MyPivotMesure.Name
                ' Long names are cut for the button caption. For example, a 25-character name
                ' becomes its first 20 characters plus "...", which is 23 characters. The full
                ' name is still used for the submenu text.
                If MyLabel.Length > 20 Then
                    RSBSegSelectedMeasure.Text = MyLabel.Substring(0, Math.Min(20, MyLabel.Length)) & "..."
                Else
                    RSBSegSelectedMeasure.Text = MyPivotMesure.Name
                End If
                ' The Segmentation property reads the measure from this Tag, so it must be set
                ' before any reset handler runs.
                RSBSegSelectedMeasure.Tag = MyPivotMesure

                ' Statistics are prepared only the first time a measure is used, before
                ' CreateSegmentation is called, so that the Segmentation read below is present on
                ' later selections.
                If MyPivotMesure.DescriptiveStatistics Is Nothing Then
                    MyPivotTable.PrepareDescriptiveStatistics(MyPivotMesure)
                    MyPivotMesure.CreateSegmentation()
                End If

                ' Captured before the reset so the reset handler gets the measure's activation
                ' state as it was when selected.
                BIsNotActive = Not MyPivotMesure.IsSegmentationActive
                MySegmentation = MyPivotMesure.Segmentation
                If MySegmentation Is Nothing Then
                    Return
                End If
                OnSegmentationResetSegmentation(MySegmentation, BIsNotActive)

                ' Scans the existing submenus for one whose Tag holds a measure with the same
                ' Measure.UniqueName. The exact type check skips the header label and any item
                ' whose Tag is of another type.
                BIsValidItem = False
                If RSBSegSelectedMeasure.Items.Count > 0 Then
                    For Each MyItem As C1.Win.C1Ribbon.RibbonItem In RSBSegSelectedMeasure.Items
                        If MyItem.Tag IsNot Nothing AndAlso _
                            MyItem.Tag.GetType Is GetType(PivotMeasure) AndAlso _
                            String.Equals(DirectCast(MyItem.Tag, PivotMeasure).Measure.UniqueName, MyPivotMesure.Measure.UniqueName) Then
                            BIsValidItem = True
                            Exit For
                        End If
                    Next
                End If
                ' A measure already listed is not added twice; the caption and Tag above have
                ' still been updated.
                If BIsValidItem Then Return

                ' The header label is added only while the list is empty, so it stays the first
                ' item above every measure submenu.
                If RSBSegSelectedMeasure.Items.Count = 0 Then
                    RSBSegSelectedMeasure.Items.Add(New C1.Win.C1Ribbon.RibbonLabel("Remove/Edit"))
                End If

                ' Each submenu and its buttons carry the measure in Tag, so the shared edit and
                ' remove handlers can tell which measure was clicked.
                RMMeasure = New C1.Win.C1Ribbon.RibbonMenu
                RMMeasure.Tag = MyPivotMesure
                RMMeasure.Text = MyLabel
                RMMeasure.SmallImage = SmallImageList.Images(75)

                RBEditMeasure = New C1.Win.C1Ribbon.RibbonButton(RBStringMeasure_Text)
                RBEditMeasure.Tag = MyPivotMesure
                AddHandler RBEditMeasure.Click, AddressOf OnEditSegmentation3
                RMMeasure.Items.Add(RBEditMeasure)

                RBRemoveMeasure = New C1.Win.C1Ribbon.RibbonButton(RBRemove_Text)
                RBRemoveMeasure.SmallImage = SmallImageList.Images(7)
                RBRemoveMeasure.Tag = MyPivotMesure
                AddHandler RBRemoveMeasure.Click, AddressOf OnRemoveSegmentation3
                RMMeasure.Items.Add(RBRemoveMeasure)

                RSBSegSelectedMeasure.Items.Add(RMMeasure)

            ' Reached only when PivotTable is Nothing. This branch takes the measure from the
            ' segmentation control instead of asking through a dialog.
            Case SegmentationControl IsNot Nothing
                Dim MySelectedMeasure As PivotMeasure
                Dim MyLabel As String
                Dim BIsValidItem As Boolean
                Dim RMMeasure As C1.Win.C1Ribbon.RibbonMenu
                Dim RBEditMeasure As C1.Win.C1Ribbon.RibbonButton
                Dim RBRemoveMeasure As C1.Win.C1Ribbon.RibbonButton
                Dim MySegmentation As Cydalio.Olap.Data.Segmentation

                MySelectedMeasure = SegmentationControl.SelectedMeasure
                ' An invalid selection leaves the ribbon button unchanged.
                If Not MySelectedMeasure.IsValid Then
                    Return
                End If

                MyLabel = MySelectedMeasure.Name
                If MyLabel.Length > 20 Then
                    RSBSegSelectedMeasure.Text = MyLabel.Substring(0, Math.Min(20, MyLabel.Length)) & "..."
                Else
                    RSBSegSelectedMeasure.Text = MySelectedMeasure.Name
                End If
                RSBSegSelectedMeasure.Tag = MySelectedMeasure

                BIsValidItem = False
                If RSBSegSelectedMeasure.Items.Count > 0 Then
                    For Each MyItem As C1.Win.C1Ribbon.RibbonItem In RSBSegSelectedMeasure.Items
                        If MyItem.Tag IsNot Nothing AndAlso _
                            MyItem.Tag.GetType Is GetType(PivotMeasure) AndAlso _
                            String.Equals(DirectCast(MyItem.Tag, PivotMeasure).Measure.UniqueName, MySelectedMeasure.Measure.UniqueName) Then
                            BIsValidItem = True
                            Exit For
                        End If
                    Next
                End If
                ' As in the first branch, a measure already listed returns here. Because of that,
                ' the panel steps below are not repeated for it.
                If BIsValidItem Then Return

                If RSBSegSelectedMeasure.Items.Count = 0 Then
                    RSBSegSelectedMeasure.Items.Add(New C1.Win.C1Ribbon.RibbonLabel("Remove/Edit"))
                End If

                RMMeasure = New C1.Win.C1Ribbon.RibbonMenu
                RMMeasure.Tag = MySelectedMeasure
                RMMeasure.Text = MyLabel
                RMMeasure.SmallImage = SmallImageList.Images(75)

                RBEditMeasure = New C1.Win.C1Ribbon.RibbonButton(RBStringMeasure_Text)
                RBEditMeasure.Tag = MySelectedMeasure
                AddHandler RBEditMeasure.Click, AddressOf OnEditSegmentation3
                RMMeasure.Items.Add(RBEditMeasure)

                RBRemoveMeasure = New C1.Win.C1Ribbon.RibbonButton(RBRemove_Text)
                RBRemoveMeasure.SmallImage = SmallImageList.Images(7)
                RBRemoveMeasure.Tag = MySelectedMeasure
                AddHandler RBRemoveMeasure.Click, AddressOf OnRemoveSegmentation3
                RMMeasure.Items.Add(RBRemoveMeasure)

                RSBSegSelectedMeasure.Items.Add(RMMeasure)

                ' Passing Nothing is fine because the handler does not read its arguments. After
                ' this, the first tab is selected and the simulation source is loaded with the
                ' measure's segmentation.
                OnRBExplorerSegmentation(Nothing, System.EventArgs.Empty)
                SegmentationPanel.SegmentationTabs.SelectedIndex = 0
                MySegmentation = MySelectedMeasure.Segmentation
                SegmentationPanel.SimulationSource.InitialiseControlState(MySegmentation, True)
        End Select
    End Sub

    ''' <summary>
    ''' Shows the segmentation panel if hidden, then scrolls the container so the panel is in view;
    ''' the scroll happens even when it was already visible.
    ''' </summary>
    Private Sub OnRBExplorerSegmentation(ByVal MySender As Object, ByVal e As System.EventArgs)
        If Not SegmentationPanel.Visible Then
            SegmentationPanel.Visible = True
        End If
        PanelContainer.ScrollControlIntoView(SegmentationPanel)
    End Sub

    ''' <summary>
    ''' Gives the segmentation of the measure last stored in the ribbon button's Tag, or Nothing
    ''' when no measure has been chosen or the Tag holds another type.
    ''' </summary>
    Public ReadOnly Property Segmentation As Cydalio.Olap.Data.Segmentation
        Get
            If RSBSegSelectedMeasure.Tag Is Nothing Then
                Return Nothing
            End If
            If RSBSegSelectedMeasure.Tag.GetType IsNot GetType(PivotMeasure) Then
                Return Nothing
            End If
            Return DirectCast(RSBSegSelectedMeasure.Tag, PivotMeasure).Segmentation
        End Get
    End Property

#Region "ISegmentationControlEvents"
    ''' <summary>
    ''' Returns True when either host, the pivot table or the segmentation control, is present, and
    ''' False only when both are Nothing.
    ''' </summary>
    Private Function IsSegmentationControl() As Boolean
        If PivotTable IsNot Nothing Then
            Return True
        End If

        If SegmentationControl IsNot Nothing Then
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Refreshes the panel views for the given segmentation, then asks the host to reset it only if
    ''' it is the one currently active on its measure.
    ''' </summary>
    Public Sub OnResetSegmentation(ByRef MySegmentation As Cydalio.Olap.Data.Segmentation) Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents.OnResetSegmentation
        Dim BIsOtherSegmentation As Boolean

        If MySegmentation Is Nothing Then Return

        ' Every view is reset or cleared before any is initialised, so no view keeps content from
        ' an earlier segmentation.
        SegmentationPanel.SegmentationChart.Reset()
        SegmentationPanel.SegmentationTable.Reset()
        SegmentationPanel.SegmentationText.Reset()
        SegmentationPanel.SegmentationSummary.Clear()
        SegmentationPanel.SegmentationChart.InitialiseSegmentation(MySegmentation)
        SegmentationPanel.SegmentationTable.InitialiseSegmentation(MySegmentation)
        SegmentationPanel.SegmentationText.InitialiseSegmentation(MySegmentation)

        ' A segmentation with no measure updates the views only; the host is not touched.
        If MySegmentation.PivotMeasure Is Nothing Then Return

        ' Names decide whether this is the active segmentation. For example, if the measure has
        ' "A" active and "B" is passed, the views show "B" but the host is not reset. If the
        ' measure is not active at all, the host is also skipped.
        BIsOtherSegmentation = True
        If MySegmentation.PivotMeasure.IsSegmentationActive Then
            If String.Equals(MySegmentation.PivotMeasure.Segmentation.Name, MySegmentation.Name) Then
                BIsOtherSegmentation = False
            End If
        End If

        ' The host is chosen in the same order as in the selection handler: the pivot table runs a
        ' reset operation, and the segmentation control is used only when there is no pivot table.
        Select Case True
            Case PivotTable IsNot Nothing
                If Not BIsOtherSegmentation Then
                    PivotTable.ExecuteOperation(PivotTableOperations.ResetSegmentation, MySegmentation)
                End If
            Case SegmentationControl IsNot Nothing
                If Not BIsOtherSegmentation Then
                    SegmentationControl.ResetSegmentation(MySegmentation)
                End If
        End Select
    End Sub

#End Region

End Class
