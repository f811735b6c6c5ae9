' Left out (README): the older single-table window (PowerWindow and PowerPanels replaced it): nothing that builds creates it.
Imports C1.Win.C1Command
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Common
Imports Cydalio.Common.Data
Imports Cydalio.Common.Data.Repositories
Imports Cydalio.Common.Windows.Forms
Imports Cydalio.Common.Windows.Forms.Editors
Imports Cydalio.Olap
Imports Cydalio.Olap.Actions
Imports Cydalio.Olap.Base
Imports Cydalio.Olap.Data
Imports Cydalio.Report
Imports Cydalio.Single_Lift
Imports C1.Win.C1Ribbon
Imports Cydalio.BIAnalysis.Segmentation.Segmentation
Imports Cydalio.Win.OLAP
Imports Cydalio.Common.Windows.Forms.CSharp

Partial Public Class PivotTableWindow
    Inherits C1.Win.c1ribbon.C1RibbonForm

    ''' <summary>
    ''' Rebuilds the segmentation ribbon group from a blank state. It disables and unpresses the
    ''' type and view controls, clears the measure split button, and collects the segmented
    ''' measures. The overload then fills the dropdown and picks a measure, and if that measure
    ''' carries a segmentation it is passed to SetSegmentation.
    ''' </summary>
    Private Sub ResetSegmentationMenus()
        Dim SegmentedMeasure As PivotMeasure
        Dim MySegmentation As Cydalio.Olap.Data.Segmentation
        Dim MySegmentationMeasures As PivotMeasures
        Dim IsSegmented As Boolean

        ' An empty group has no ribbon items to reset, so nothing is changed.
        If Me.RGSegmentation.Items.Count = 0 Then
            Return
        End If

        ' The group is disabled here and this method never enables it again.
        Me.RGSegmentation.Enabled = False

        IsSegmented = False

        ' IsSegmented is always False at this point, so these lines and the ones below only
        ' disable the type and view controls.
        Me.RTBSegTypeSimple.Enabled = IsSegmented
        Me.RTBSegTypeContribution.Enabled = IsSegmented
        Me.RTBSegTypeMembers.Enabled = IsSegmented

        'Simple Selected
        Me.RTBSegTypeSimple.Pressed = False

        'Contribution Selected
        Me.RTBSegTypeContribution.Pressed = False

        'Members Selected
        Me.RTBSegTypeMembers.Pressed = False

        'Simulation Source View Selected
        Me.RBSegViewSimulationSource.Enabled = IsSegmented

        'Default View Selected
        Me.RBSegViewDefault.Enabled = IsSegmented

        'Contribution View Selected
        Me.RBSegViewContribution.Enabled = IsSegmented

        'Members View Selected
        Me.RBSegViewMembers.Enabled = IsSegmented

        Me.RTSegViewSelected.Enabled = IsSegmented

        ' Clearing Tag matters because the overload picks a measure only while Tag is Nothing, so
        ' the first measure with a segmentation becomes the new selection.
        Me.RSBSegSelectedMeasure.Text = "(none)"
        Me.RSBSegSelectedMeasure.Tag = Nothing
        Me.RSBSegSelectedMeasure.Items.Clear()
        Me.RSBSegSelectedMeasure.Enabled = False
        Me.RSBSegSelectedMeasure.Tag = Nothing
        Me.RSBSegSelectedMeasure.Enabled = False

        MySegmentationMeasures = New PivotMeasures 'Get available segmented measures for this cube

        ' Select Case True runs only the first case that matches. When SegmentationsView is set
        ' its measures are used and Cube is ignored. With both Nothing the list stays empty and
        ' the overload returns at once.
        Select Case True
            Case Me.SegmentationsView IsNot Nothing
                For Each ActiveMeasure As PivotMeasure In Me.SegmentationsView.Measures
                    If ActiveMeasure.IsSegmented Then
                        MySegmentationMeasures.Add(ActiveMeasure)
                    End If
                Next
            Case Me.Cube IsNot Nothing
                For Each ActiveMeasure As PivotMeasure In Me.Cube.Measures
                    If ActiveMeasure.IsSegmented Then
                        MySegmentationMeasures.Add(ActiveMeasure)
                    End If
                Next
        End Select

        ResetSegmentationMenus(MySegmentationMeasures)

        ' Edit is enabled only if the overload stored a measure in Tag, which needs at least one
        ' collected measure with HasSegmentation true.
        Me.RBSegEditSegmentation.Enabled = (Me.RSBSegSelectedMeasure.Tag IsNot Nothing)

        If Me.RSBSegSelectedMeasure.Tag Is Nothing Then
            Return
        End If

        ' Each check below ends the method without applying anything if Tag is not a PivotMeasure
        ' or the measure has no segmentation object.
        SegmentedMeasure = TryCast(Me.RSBSegSelectedMeasure.Tag, PivotMeasure)

        If SegmentedMeasure Is Nothing Then
            Return
        End If

        'Check the measure's segmentation
        If Not SegmentedMeasure.HasSegmentation Then
            Return
        End If

        MySegmentation = SegmentedMeasure.Segmentation

        If MySegmentation Is Nothing Then
            Return
        End If

        Me.SetSegmentation(MySegmentation, False)
    End Sub

    ''' <summary>
    ''' Lists every segmented measure that also has a segmentation in RSBSegSelectedMeasure, each as
    ''' a submenu with Edit and Remove buttons. Each button's Tag carries its measure to
    ''' OnEditSegmentation3 or OnRemoveSegmentation3. Measures flagged IsSegmented but without
    ''' HasSegmentation are skipped.
    ''' </summary>
    Private Sub ResetSegmentationMenus(ByVal MySegmentationMeasures As PivotMeasures)
        If MySegmentationMeasures Is Nothing Then
            Return
        End If

        'Now let's add all the available parent segmentation measures
        Dim ASegmentationMeasure As PivotMeasure
        Dim ASegmentationMeasureName As String
        Dim EditSegmentationMenuButton As RibbonButton
        Dim ThreeDotsEditSegmentationMenu As RibbonMenu
        Dim ThreeDotsEditSegmentationMenuButton As RibbonButton

        ' An empty list leaves the split button disabled, as the caller left it.
        If MySegmentationMeasures.Count > 0 Then
            Me.RSBSegSelectedMeasure.Enabled = True
        Else
            Return
        End If

        For Each ASegmentationMeasure In MySegmentationMeasures
            If ASegmentationMeasure.HasSegmentation Then
                ASegmentationMeasureName = ASegmentationMeasure.Name

                ' Only the first qualifying measure is selected, because Tag stays set for the
                ' rest of the loop.
                If Me.RSBSegSelectedMeasure.Tag Is Nothing Then
                    ' Names over 20 characters show their first 20 characters plus "...". For
                    ' example, a 25-character name is shown as 23 characters.
                    If Len(ASegmentationMeasureName) > 20 Then
                        'Length is capped at 20 characters
                        Me.RSBSegSelectedMeasure.Text = ASegmentationMeasureName.Substring(0, Math.Min(20, Len(ASegmentationMeasureName))) & "..."
                    Else
                        Me.RSBSegSelectedMeasure.Text = ASegmentationMeasure.Name
                    End If

                    Me.RSBSegSelectedMeasure.Tag = ASegmentationMeasure
                End If

                ' The "Remove/Edit" label is added once, ahead of the first submenu, because the
                ' caller cleared Items beforehand.
                If Me.RSBSegSelectedMeasure.Items.Count = 0 Then
                    Me.RSBSegSelectedMeasure.Items.Add(New RibbonLabel("Remove/Edit"))
                End If

                'Add this node
                ThreeDotsEditSegmentationMenu = New RibbonMenu()
                ThreeDotsEditSegmentationMenu.Text = ASegmentationMeasureName
                ThreeDotsEditSegmentationMenu.SmallImage = Me.ImageListSmall.Images(75)

                EditSegmentationMenuButton = New RibbonButton(My.Resources.EditSegmentation)
                EditSegmentationMenuButton.Tag = ASegmentationMeasure
                ' Each call creates new buttons with new handlers, and the caller's Items.Clear
                ' removes the earlier buttons from the split button.
                AddHandler EditSegmentationMenuButton.Click, AddressOf OnEditSegmentation3
                ThreeDotsEditSegmentationMenu.Items.Add(EditSegmentationMenuButton)

                ThreeDotsEditSegmentationMenuButton = New RibbonButton(My.Resources.RemoveSegmentation)
                ThreeDotsEditSegmentationMenuButton.SmallImage = Me.ImageListSmall.Images(7)
                ThreeDotsEditSegmentationMenuButton.Tag = ASegmentationMeasure
                AddHandler ThreeDotsEditSegmentationMenuButton.Click, AddressOf OnRemoveSegmentation3
                ThreeDotsEditSegmentationMenu.Items.Add(ThreeDotsEditSegmentationMenuButton)

                Me.RSBSegSelectedMeasure.Items.Add(ThreeDotsEditSegmentationMenu)
            End If
        Next
    End Sub
End Class
