' Keeps the ribbon's segmentation menus in step with the chosen segmentation measure.
' ResetSegmentationMenus shows or hides the type and view buttons and checks the type that
' matches. It reveals one view button per cluster. On request it also pushes the segmentation to
' SegSource and refreshes the contribution tables. The edit handler switches the measure shown in
' RSBSegSelectedMeasure and then resets the menus without running the segmentation. The remove
' handler sends removal to SegSource or, when that is Nothing, to SegControl. mvarFirstPass is
' True while a reset runs and False afterwards.
Imports C1.Win.C1Ribbon
Imports Cydalio.Win.OLAP
Imports Cydalio.Olap.Data
Imports Cydalio.Common.Analysis
Imports Cydalio.BIAnalysis.Segmentation

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region "Member Variables"

#End Region

    ''' <summary>
    ''' Passing Nothing hides every segmentation control. MyRunSegmentation decides whether the
    ''' segmentation is sent to SegSource and ContributionMode is recomputed.
    ''' </summary>
    Private Sub ResetSegmentationMenus(ByVal MySegmentation As Cydalio.Olap.Data.Segmentation, ByVal MyRunSegmentation As Boolean)
        Dim RunSegmentation As Boolean
        Dim Contribution As Boolean

        ' With no tabs this returns before mvarFirstPass or any control is touched.
        If C1Ribbon1.Tabs.Count = 0 Then Exit Sub
        C1Ribbon1.Minimized = False

        ' Cleared again after the Try block, so it returns to False even when a step throws and
        ' the Catch swallows the exception.
        mvarFirstPass = True

        Try

            ' show the appropriate segmentation type task sets
            RTBSegTypeSimple.Visible = (MySegmentation IsNot Nothing)
            RTBSegTypeContribution.Visible = (MySegmentation IsNot Nothing)
            RTBSegTypeMembers.Visible = (MySegmentation IsNot Nothing)

            ' Unchecked before the Nothing test, so a Nothing segmentation leaves no type checked.
            RTBSegTypeSimple.Checked = False
            RTBSegTypeContribution.Checked = False
            RTBSegTypeMembers.Checked = False

            'show all segmentation view sets
            RBSegViewSimulationSource.Visible = (MySegmentation IsNot Nothing)
            RBSegViewDefault.Visible = (MySegmentation IsNot Nothing)
            RBSegViewContribution.Visible = (MySegmentation IsNot Nothing)
            RBSegViewMembers.Visible = (MySegmentation IsNot Nothing)

            'show and hide the appropriate view task sets
            RTSegViewSelected.Visible = (MySegmentation IsNot Nothing)

            ' A Nothing segmentation leaves through Exit Try, which skips every later step but
            ' still reaches the reset of mvarFirstPass.
            Select Case MySegmentation Is Nothing
                Case True
                    Exit Try
                Case Else
            End Select

            'Select the appropriate segmentation type
            'simple
            RTBSegTypeSimple.Checked = (MySegmentation.Type = SegmentationEnum.Default)
            'Contribution
            RTBSegTypeContribution.Checked = (MySegmentation.Type = SegmentationEnum.Opportunity)
            'multi dimension
            RTBSegTypeMembers.Checked = (MySegmentation.Type = SegmentationEnum.Members)

            ' Past the Nothing test this was just set visible, so the per-cluster buttons are
            ' always recomputed here.
            If RTSegViewSelected.Visible Then
                RTBSegViewSelectedA.Visible = True
                RTBSegViewSelectedB.Visible = True
                RTBSegViewSelectedC.Visible = True
                RTBSegViewSelectedD.Visible = False
                RTBSegViewSelectedE.Visible = False
                RTBSegViewSelectedF.Visible = False
                RTBSegViewSelectedG.Visible = False
                RTBSegViewSelectedH.Visible = False
                RTBSegViewSelectedI.Visible = False
                RTBSegViewSelectedJ.Visible = False

                ' A to C always show, and D onward add one button per cluster up to seven. For
                ' example, 3 clusters shows D, E and F, six buttons in all. A count outside 1 to 7
                ' leaves only A to C.
                Select Case CInt(MySegmentation.Settings.Clusters)
                    Case 1
                        RTBSegViewSelectedD.Visible = True
                    Case 2
                        RTBSegViewSelectedD.Visible = True
                        RTBSegViewSelectedE.Visible = True
                    Case 3
                        RTBSegViewSelectedD.Visible = True
                        RTBSegViewSelectedE.Visible = True
                        RTBSegViewSelectedF.Visible = True
                    Case 4
                        RTBSegViewSelectedD.Visible = True
                        RTBSegViewSelectedE.Visible = True
                        RTBSegViewSelectedF.Visible = True
                        RTBSegViewSelectedG.Visible = True
                    Case 5
                        RTBSegViewSelectedD.Visible = True
                        RTBSegViewSelectedE.Visible = True
                        RTBSegViewSelectedF.Visible = True
                        RTBSegViewSelectedG.Visible = True
                        RTBSegViewSelectedH.Visible = True
                    Case 6
                        RTBSegViewSelectedD.Visible = True
                        RTBSegViewSelectedE.Visible = True
                        RTBSegViewSelectedF.Visible = True
                        RTBSegViewSelectedG.Visible = True
                        RTBSegViewSelectedH.Visible = True
                        RTBSegViewSelectedI.Visible = True
                    Case 7
                        RTBSegViewSelectedD.Visible = True
                        RTBSegViewSelectedE.Visible = True
                        RTBSegViewSelectedF.Visible = True
                        RTBSegViewSelectedG.Visible = True
                        RTBSegViewSelectedH.Visible = True
                        RTBSegViewSelectedI.Visible = True
                        RTBSegViewSelectedJ.Visible = True
                End Select
            End If

            RunSegmentation = MyRunSegmentation

            ' Select Case True takes the first true case, so SegSource wins when both are set. The
            ' SegControl case does nothing.
            If RunSegmentation Then
                'refresh the clusters tree
                Select Case True
                    Case SegSource IsNot Nothing
                        SegSource.PivotClicked(PivotTableOperations.Segmentation, MySegmentation)
                    Case SegControl IsNot Nothing
                End Select

                'set the opportunity value measure
                GetPowerPanels.ContributionMode = (RSBSegSelectedMeasure.Tag IsNot Nothing)
            End If

            'Contribution
            Contribution = GetPowerPanels.ContributionMode
            ' This reads either the value just derived from the selected measure or, when not
            ' running, whatever ContributionMode already held.
            If Contribution Then
                GetPowerPanels.RefreshContribution()

                'update the tables
                CType(GetPowerPanels.SegSimulationSource, SegSimulationSource).InitialiseControlState(MySegmentation, False)
                ' The simulation source is initialised first, with False as its second argument,
                ' and then the default, contribution and members sources all receive the same
                ' segmentation.
                GetPowerPanels.SegDefaultSource.InitialiseSegmentation(MySegmentation)
                GetPowerPanels.SegContributionSource.InitialiseSegmentation(MySegmentation)
                GetPowerPanels.SegMembersSource.InitialiseSegmentation(MySegmentation)
            End If

        Catch ex As Exception
        End Try

        mvarFirstPass = False

    End Sub

    ''' <summary>
    ''' Each guard exits silently. The sender and tag must be exactly RibbonButton and PivotMeasure,
    ''' since a subclass fails the GetType test.
    ''' </summary>
    Private Sub OnEditSelectedSegmentation(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim MyButton As RibbonButton
        Dim MyMeasure As PivotMeasure
        Dim MyCaption As String
        Dim MySegmentation As Cydalio.Olap.Data.Segmentation

        If MySender Is Nothing Then Exit Sub
        If Not MySender.GetType() Is GetType(RibbonButton) Then Exit Sub

        MyButton = CType(MySender, RibbonButton)

        If MyButton.Tag Is Nothing Then Exit Sub
        If Not MyButton.Tag.GetType() Is GetType(PivotMeasure) Then Exit Sub

        MyMeasure = CType(MyButton.Tag, PivotMeasure)

        ' If no measure is currently selected, the click changes nothing, so this handler only
        ' switches away from an existing selection.
        If RSBSegSelectedMeasure.Tag Is Nothing Then Exit Sub
        If Not RSBSegSelectedMeasure.Tag.GetType() Is GetType(PivotMeasure) Then Exit Sub

        'same measure already selected
        If String.Equals(CType(RSBSegSelectedMeasure.Tag, PivotMeasure).Name, MyMeasure.Name) Then Exit Sub

        ' Measures that are not segmentations are ignored.
        If MyMeasure.IsSegmentation Then
            MyCaption = MyMeasure.Caption
            ' Captions over 20 characters are cut to 20 plus "...". For example, a 25-character
            ' caption becomes 23 characters.
            If MyCaption.Length > 20 Then
                RSBSegSelectedMeasure.Text = MyCaption.Substring(0, Math.Min(20, MyCaption.Length)) & "..."
            Else
                RSBSegSelectedMeasure.Text = MyMeasure.Caption
            End If

            ' The full measure is kept in Tag, and its Name is what the next click is compared
            ' against.
            RSBSegSelectedMeasure.Tag = MyMeasure

            MySegmentation = CType(MyMeasure.Segmentation, Cydalio.Olap.Data.Segmentation)
            ' False skips PivotClicked, but the contribution tables still refresh if
            ' ContributionMode is already True.
            ResetSegmentationMenus(MySegmentation, False)
        End If
    End Sub

    ''' <summary>
    ''' Uses the same sender and tag checks as the edit handler. It neither compares the measure
    ''' with the current selection nor resets the menus.
    ''' </summary>
    Private Sub OnRemoveSelectedSegmentation(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim MyButton As RibbonButton
        Dim MyMeasure As PivotMeasure

        If MySender Is Nothing Then Exit Sub
        If Not MySender.GetType() Is GetType(RibbonButton) Then Exit Sub

        MyButton = CType(MySender, RibbonButton)

        If MyButton.Tag Is Nothing Then Exit Sub
        If Not MyButton.Tag.GetType() Is GetType(PivotMeasure) Then Exit Sub

        MyMeasure = CType(MyButton.Tag, PivotMeasure)

        If MyMeasure.IsSegmentation Then
            ' SegSource is preferred. Otherwise SegControl is cast to SegmentationControl, which
            ' throws if it holds another type.
            Select Case True
                Case SegSource IsNot Nothing
                    SegSource.PivotClicked(PivotTableOperations.RemoveSegmentation, MyMeasure)
                Case SegControl IsNot Nothing
                    CType(SegControl, SegmentationControl).RemoveSegmentation(MyMeasure.Segmentation)
            End Select
        End If
    End Sub

End Class
