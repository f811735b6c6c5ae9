' Left out (README): a segmentation window of another design (PowerSegmentation is the built one): nothing that builds creates it.
Imports Cydalio.Olap.Data
Imports Cydalio.Common
Imports Cydalio.Common.Analysis
Imports C1.Win.C1Chart
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Report
Imports Cydalio.Win.OLAP
Imports Cydalio.BIAnalysis.Segmentation
Imports C1.Win.C1Command
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.SQL

Partial Public Class SegmentationWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements ISegmentationControlEvents

#Region "Reset Menus"
    ''' <summary>
    ''' Brings the segmentation ribbon in line with one segmentation. It enables or disables the
    ''' type and view buttons, presses the type button that matches the simulation type, and unlocks
    ''' view buttons according to the row simulation source. OnEditSelectedSegmentation calls it
    ''' with MyRunSegmentation False, which refreshes only the buttons and a visible viewer. With
    ''' True, a present report also gets a row-group menu, and the viewer is enabled only when a
    ''' measure is selected. Nothing happens when the ribbon has no tabs.
    ''' </summary>
    Private Sub ResetSegmentationMenus(ByVal MySegmentation As Cydalio.Olap.Data.Segmentation, ByVal MyRunSegmentation As Boolean)

        If Me.SegmentationRibbon.Tabs.Count <> 0 Then

            Me.SegmentationRibbon.Minimized = False

            ' The flag is cleared after End Try. It is False once the method returns, whether the
            ' steps finished, stopped early for a null segmentation or ended in a caught
            ' exception.
            mvarFirstPass = True

            ' Any exception skips the remaining steps and is shown to the user. The buttons already
            ' set keep their new state.
            Try

                Me.RTBSegTypeSimple.Enabled = (MySegmentation IsNot Nothing)

                Me.RTBSegTypeContribution.Enabled = (MySegmentation IsNot Nothing)

                Me.RTBSegTypeMembers.Enabled = (MySegmentation IsNot Nothing)

                ' All three type buttons are released first, so with a null segmentation none
                ' stays pressed from an earlier one.
                Me.RTBSegTypeSimple.Pressed = False
                Me.RTBSegTypeContribution.Pressed = False
                Me.RTBSegTypeMembers.Pressed = False

                Me.RBSegViewSimulationSource.Enabled = (MySegmentation IsNot Nothing)

                Me.RBSegViewDefault.Enabled = (MySegmentation IsNot Nothing)

                Me.RBSegViewContribution.Enabled = (MySegmentation IsNot Nothing)

                Me.RBSegViewMembers.Enabled = (MySegmentation IsNot Nothing)

                Me.RTSegViewSelected.Enabled = (MySegmentation IsNot Nothing)

                ' Exit Try jumps past the Catch to the flag reset. With no segmentation the
                ' buttons stay disabled and the viewer is neither cleared nor reinitialised.
                If MySegmentation Is Nothing Then
                    Exit Try
                End If

                ' At most one type button ends up pressed; a type other than these three values
                ' leaves all three released.
                Me.RTBSegTypeSimple.Pressed = (MySegmentation.SimulationType = SegmentationEnum.Simple)

                Me.RTBSegTypeContribution.Pressed = (MySegmentation.SimulationType = SegmentationEnum.Contribution)

                Me.RTBSegTypeMembers.Pressed = (MySegmentation.SimulationType = SegmentationEnum.Members)

                ' Once a segmentation exists, A to C are always available; D to J start disabled
                ' and are unlocked by the source below.
                If Me.RTSegViewSelected.Enabled Then

                    Me.RTBSegViewSelectedA.Enabled = True

                    Me.RTBSegViewSelectedB.Enabled = True

                    Me.RTBSegViewSelectedC.Enabled = True

                    Me.RTBSegViewSelectedD.Enabled = False

                    Me.RTBSegViewSelectedE.Enabled = False

                    Me.RTBSegViewSelectedF.Enabled = False

                    Me.RTBSegViewSelectedG.Enabled = False

                    Me.RTBSegViewSelectedH.Enabled = False

                    Me.RTBSegViewSelectedI.Enabled = False

                    Me.RTBSegViewSelectedJ.Enabled = False

                    ' Each case unlocks one more button than the case before it. DefaultSource
                    ' adds none, Actual adds D, and BehaviorSensing adds D through J. For example,
                    ' Simulation leaves A to F enabled and G to J disabled. A source not listed
                    ' here leaves D to J disabled.
                    Select Case MySegmentation.Simulation.RowSimulationSource

                        Case SimulationeEnum.DefaultSource

                        Case SimulationeEnum.Actual
                            Me.RTBSegViewSelectedD.Enabled = True

                        Case SimulationeEnum.Defined
                            Me.RTBSegViewSelectedD.Enabled = True
                            Me.RTBSegViewSelectedE.Enabled = True

                        Case SimulationeEnum.Simulation
                            Me.RTBSegViewSelectedD.Enabled = True
                            Me.RTBSegViewSelectedE.Enabled = True
                            Me.RTBSegViewSelectedF.Enabled = True

                        Case SimulationeEnum.SimulationSource
                            Me.RTBSegViewSelectedD.Enabled = True
                            Me.RTBSegViewSelectedE.Enabled = True
                            Me.RTBSegViewSelectedF.Enabled = True
                            Me.RTBSegViewSelectedG.Enabled = True

                        Case SimulationeEnum.SimulationFromSource
                            Me.RTBSegViewSelectedD.Enabled = True
                            Me.RTBSegViewSelectedE.Enabled = True
                            Me.RTBSegViewSelectedF.Enabled = True
                            Me.RTBSegViewSelectedG.Enabled = True
                            Me.RTBSegViewSelectedH.Enabled = True

                        Case SimulationeEnum.SimulationWithDecomp
                            Me.RTBSegViewSelectedD.Enabled = True
                            Me.RTBSegViewSelectedE.Enabled = True
                            Me.RTBSegViewSelectedF.Enabled = True
                            Me.RTBSegViewSelectedG.Enabled = True
                            Me.RTBSegViewSelectedH.Enabled = True
                            Me.RTBSegViewSelectedI.Enabled = True

                        Case SimulationeEnum.BehaviorSensing
                            Me.RTBSegViewSelectedD.Enabled = True
                            Me.RTBSegViewSelectedE.Enabled = True
                            Me.RTBSegViewSelectedF.Enabled = True
                            Me.RTBSegViewSelectedG.Enabled = True
                            Me.RTBSegViewSelectedH.Enabled = True
                            Me.RTBSegViewSelectedI.Enabled = True
                            Me.RTBSegViewSelectedJ.Enabled = True

                    End Select

                End If

                If (MyRunSegmentation) Then

                    ' Select Case True runs only the first branch whose test holds, so a present
                    ' report takes priority over the segmentation control.
                    Select Case True
                        Case Me.ReportResults IsNot Nothing
                            Me.ReportResults.AddMenu(PivotTableOperations.SegmentationActualMembersToRowGroup, MySegmentation)

                        Case Me.SegmentationControl1 IsNot Nothing

                    End Select

                    ' The viewer is usable only once a measure is stored in this tag, which
                    ' OnEditSelectedSegmentation does when it switches measures.
                    Me.SegmentationViewer.Enabled = (Me.RSBSegSelectedMeasure.Tag IsNot Nothing)

                End If

                ' A hidden viewer is not cleared or refreshed here.
                If Me.SegmentationViewer.Visible Then

                    Me.SegmentationViewer.ClearViews()

                    ' The cast throws if the simulation-source view is not a SegSimulationSource.
                    ' The Catch then shows the message, and the remaining views are not
                    ' initialised.
                    CType(Me.SegmentationViewer.SimulationSourceView, SegSimulationSource).InitialiseControlState(MySegmentation, False)

                    Me.SegmentationViewer.DefaultView.InitialiseControlState(MySegmentation)

                    Me.SegmentationViewer.ContributionView.InitialiseControlState(MySegmentation)

                    Me.SegmentationViewer.MembersView.InitialiseControlState(MySegmentation)

                End If

            Catch ex As Exception

                System.Windows.Forms.MessageBox.Show(Me, ex.Message, Me.Text, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)

            End Try

            Me.mvarFirstPass = False

        End If

    End Sub
#End Region

    ''' <summary>
    ''' Switches the ribbon to the segmentation measure carried in the Tag of the clicked ribbon
    ''' button. Only a sender of exactly the ribbon button type, with a tag of exactly PivotMeasure,
    ''' is handled; derived types fail the GetType comparison.
    ''' </summary>
    Private Sub OnEditSelectedSegmentation(ByVal MySender As Object, ByVal e As EventArgs)

        If MySender IsNot Nothing Then
            Dim MyOperator As C1.Win.C1Ribbon.RibbonButton
            Dim MyMeasure As PivotMeasure
            Dim MySegmentationMeasure As String
            Dim MySegmentation As Cydalio.Olap.Data.Segmentation

            If MySender.GetType Is GetType(C1.Win.C1Ribbon.RibbonButton) Then

                MyOperator = CType(MySender, C1.Win.C1Ribbon.RibbonButton)
                If MyOperator.Tag IsNot Nothing AndAlso MyOperator.Tag.GetType Is GetType(PivotMeasure) Then

                    MyMeasure = CType(MyOperator.Tag, PivotMeasure)

                    ' A switch happens only when a measure is already selected. With an empty tag
                    ' the click does nothing, so this handler cannot make the first selection.
                    If Me.RSBSegSelectedMeasure.Tag IsNot Nothing AndAlso Me.RSBSegSelectedMeasure.Tag.GetType Is GetType(PivotMeasure) Then

                        ' Measures are compared by UniqueName, so clicking the current measure
                        ' again skips the reset.
                        If CType(Me.RSBSegSelectedMeasure.Tag, PivotMeasure).UniqueName.Equals(MyMeasure.UniqueName) Then
                            Exit Sub
                        End If

                        If Cydalio.Olap.Data.IsSegmentation(MyMeasure) Then

                            MySegmentationMeasure = MyMeasure.Caption

                            ' Captions of up to 20 characters are shown whole. A 25-character
                            ' caption becomes its first 20 characters plus "...", 23 characters in
                            ' all.
                            If MySegmentationMeasure.Length <= 20 Then
                                Me.RSBSegSelectedMeasure.Text = MyMeasure.Caption
                            Else
                                Me.RSBSegSelectedMeasure.Text = MySegmentationMeasure.Substring(0, Math.Min(20, MySegmentationMeasure.Length)) & "..."
                            End If

                            ' The stored measure is what later clicks are compared with at the
                            ' UniqueName check.
                            Me.RSBSegSelectedMeasure.Tag = MyMeasure

                            MySegmentation = MyMeasure.Segmentation

                            ' Passing False skips the report menu and viewer enabling.
                            Me.ResetSegmentationMenus(MySegmentation, False)

                        End If

                    End If
                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Removes the segmentation carried by the clicked button's PivotMeasure tag, with the same
    ''' exact-type checks on sender and tag as the edit handler. A present report receives a
    ''' column-group menu with the measure itself. Only when there is no report is the segmentation
    ''' removed from the segmentation control. The ribbon selection is not reset here.
    ''' </summary>
    Private Sub OnRemoveSelectedSegmentation(ByVal MySender As Object, ByVal e As EventArgs)

        Dim MyOperator As C1.Win.C1Ribbon.RibbonButton
        Dim MyMeasure As PivotMeasure

        If MySender IsNot Nothing Then

            If MySender.GetType Is GetType(C1.Win.C1Ribbon.RibbonButton) Then

                MyOperator = CType(MySender, C1.Win.C1Ribbon.RibbonButton)
                If MyOperator.Tag IsNot Nothing AndAlso MyOperator.Tag.GetType Is GetType(PivotMeasure) Then

                    MyMeasure = CType(MyOperator.Tag, PivotMeasure)

                    If Cydalio.Olap.Data.IsSegmentation(MyMeasure) Then

                        Select Case True
                            Case Me.ReportResults IsNot Nothing
                                Me.ReportResults.AddMenu(PivotTableOperations.SegmentationActualMembersToColumnGroup, MyMeasure)

                            Case Me.SegmentationControl1 IsNot Nothing
                                Me.SegmentationControl1.RemoveSegmentation(MyMeasure.Segmentation)

                        End Select

                    End If

                End If

            End If

        End If

    End Sub

End Class
