' Left out (README): the older single-table window (PowerWindow and PowerPanels replaced it): nothing that builds creates it.
#Region "Imports"

Imports C1.Win.C1Ribbon
Imports Cubes = Cydalio.Olap.Data
Imports Cydalio.Win.OLAP
Imports Cydalio.Common.Analysis

#End Region

Partial Public Class PivotTableWindow
    Inherits C1RibbonForm

#Region "Segmentation Panel"

#End Region

#Region " Segmentation Events"

    ''' <summary>
    ''' Brings the segmentation ribbon controls into line with one segmentation, or with none. Every
    ''' button is first disabled or unchecked and then enabled from the segmentation's type and
    ''' simulation. When MyRunSegmentation is True, the pivot menus and panel state are refreshed
    ''' too. OnEditSegmentation3 calls it with False.
    ''' </summary>
    Private Sub ResetSegmentationMenus(MySegmentation As Cubes.Segmentation, MyRunSegmentation As Boolean)


        ' mvarFirstPass stays True for the whole reset, including when an exception is caught
        ' below, and is set back to False only at the end.
        mvarFirstPass = True

        Try

            ' Segment Type

            RTBSegTypeSimple.Enabled = Not MySegmentation Is Nothing
            ' All segment type buttons follow one rule: they are usable only while a segmentation
            ' is given. They are unchecked here so that a null segmentation leaves nothing
            ' checked.
            RTBSegTypeContribution.Enabled = Not MySegmentation Is Nothing
            RTBSegTypeMembers.Enabled = Not MySegmentation Is Nothing
            RTBSegTypeSimple.Checked = False
            RTBSegTypeContribution.Checked = False
            RTBSegTypeMembers.Checked = False

            ' Segmentation View
            ' +   Simulation Source
            ' +   Simulation Contribution

            RBSegViewSimulationSource.Enabled = Not MySegmentation Is Nothing
            ' The view buttons and the selected-view group are enabled under the same rule as the
            ' type buttons above.
            RBSegViewDefault.Enabled = Not MySegmentation Is Nothing
            RBSegViewContribution.Enabled = Not MySegmentation Is Nothing
            RBSegViewMembers.Enabled = Not MySegmentation Is Nothing
            RTSegViewSelected.Enabled = Not MySegmentation Is Nothing

            ' A null segmentation needs no further work, since every control was already disabled
            ' or unchecked above.
            If MySegmentation Is Nothing Then

            Else

                ' Exactly one type button ends up checked when the type is Simple, Contribution or
                ' Members; any other type leaves all three unchecked.
                RTBSegTypeSimple.Checked = MySegmentation.Type = SegmentationEnum.Simple
                RTBSegTypeContribution.Checked = MySegmentation.Type = SegmentationEnum.Contribution
                RTBSegTypeMembers.Checked = MySegmentation.Type = SegmentationEnum.Members

                ' The per-view buttons A to J are only recalculated while the selected-view group
                ' is shown; otherwise they keep their previous state.
                If RTSegViewSelected.Visible Then

                    ' A to C are always available, and D to J start disabled so the simulation
                    ' type below can only add buttons.
                    RTBSegViewSelectedA.Enabled = True
                    RTBSegViewSelectedB.Enabled = True
                    RTBSegViewSelectedC.Enabled = True
                    RTBSegViewSelectedD.Enabled = False
                    RTBSegViewSelectedE.Enabled = False
                    RTBSegViewSelectedF.Enabled = False
                    RTBSegViewSelectedG.Enabled = False
                    RTBSegViewSelectedH.Enabled = False
                    RTBSegViewSelectedI.Enabled = False
                    RTBSegViewSelectedJ.Enabled = False

                    ' If Simulation is Nothing, it is treated as None, so only A to C stay on.
                    Select Case If(MySegmentation.Simulation Is Nothing, SimulationeEnum.None, MySegmentation.Simulation.Type)

                        ' Each simulation type enables one more button than the one before it. For
                        ' example, ConstantSubtraction enables A to F (six buttons), BestFit
                        ' enables A to G (seven), and MACDHoltWinters enables all ten.
                        Case SimulationeEnum.None

                        Case SimulationeEnum.ConstantAddition
                            RTBSegViewSelectedD.Enabled = True

                        Case SimulationeEnum.ConstantReplacement
                            RTBSegViewSelectedD.Enabled = True
                            RTBSegViewSelectedE.Enabled = True

                        Case SimulationeEnum.ConstantSubtraction
                            RTBSegViewSelectedD.Enabled = True
                            RTBSegViewSelectedE.Enabled = True
                            RTBSegViewSelectedF.Enabled = True

                        Case SimulationeEnum.BestFit
                            RTBSegViewSelectedD.Enabled = True
                            RTBSegViewSelectedE.Enabled = True
                            RTBSegViewSelectedF.Enabled = True
                            RTBSegViewSelectedG.Enabled = True

                        Case SimulationeEnum.FrequencyFairShare
                            RTBSegViewSelectedD.Enabled = True
                            RTBSegViewSelectedE.Enabled = True
                            RTBSegViewSelectedF.Enabled = True
                            RTBSegViewSelectedG.Enabled = True
                            RTBSegViewSelectedH.Enabled = True

                        Case SimulationeEnum.LinearRegression
                            RTBSegViewSelectedD.Enabled = True
                            RTBSegViewSelectedE.Enabled = True
                            RTBSegViewSelectedF.Enabled = True
                            RTBSegViewSelectedG.Enabled = True
                            RTBSegViewSelectedH.Enabled = True
                            RTBSegViewSelectedI.Enabled = True

                        Case SimulationeEnum.MACDHoltWinters
                            RTBSegViewSelectedD.Enabled = True
                            RTBSegViewSelectedE.Enabled = True
                            RTBSegViewSelectedF.Enabled = True
                            RTBSegViewSelectedG.Enabled = True
                            RTBSegViewSelectedH.Enabled = True
                            RTBSegViewSelectedI.Enabled = True
                            RTBSegViewSelectedJ.Enabled = True

                    End Select

                End If

                If MyRunSegmentation Then

                    ' Select Case True runs only the first true case. When PivotTableBox exists,
                    ' SegmentationControl is not consulted.
                    Select Case True
                        Case Not PivotTableBox Is Nothing
                            PivotTableBox.RefreshMenus(PivotTableOperations.EditSegmentation, MySegmentation)
                        Case Not SegmentationControl Is Nothing
                    End Select

                    ' The segmentation panel can only be used while a measure is selected in the
                    ' ribbon.
                    SegmentationPanel.Enabled = Not RSBSegSelectedMeasure.Value Is Nothing

                End If

                ' Existing results belong to the previous segmentation. They are cleared, and the
                ' simulation source and all three views are reloaded from the new one.
                If SegmentationPanel.HasResults Then

                    SegmentationPanel.ClearResult()
                    CType(SegmentationPanel.SimulationSource, SegSimulationSource).InitialiseControlState(MySegmentation, False)
                    SegmentationPanel.DefaultView.LoadSegmentation(MySegmentation)
                    SegmentationPanel.ContributionView.LoadSegmentation(MySegmentation)
                    SegmentationPanel.MembersView.LoadSegmentation(MySegmentation)

                End If

            End If

        Catch asException As Exception
            ' Errors are only traced, so the form stays open and mvarFirstPass is still cleared
            ' afterwards.
            System.Diagnostics.Trace.TraceError(asException.ToString())
        End Try

        mvarFirstPass = False

    End Sub

    ''' <summary>
    ''' Handles a ribbon button whose Value is a PivotMeasure: it makes that measure the selected
    ''' one and resets the menus to its segmentation without running it.
    ''' </summary>
    Private Sub OnEditSegmentation3(ByVal MySender As Object, ByVal e As System.EventArgs)

        Dim MyTool As RibbonButton
        Dim MyPivotMeasure As Cubes.PivotMeasure
        Dim MyValue As String
        Dim MySegmentation As Cubes.Segmentation


        If MySender Is Nothing Then Exit Sub

        ' The type test is an exact match, so a subclass of RibbonButton is ignored.
        If MySender.GetType Is GetType(RibbonButton) Then

            MyTool = MySender

            If MyTool.Value Is Nothing Then Exit Sub

            If MyTool.Value.GetType Is GetType(Cubes.PivotMeasure) Then

                MyPivotMeasure = MyTool.Value

                ' The switch happens only when a PivotMeasure is already selected. Choosing the
                ' measure that is already selected, matched by UniqueName, does nothing.
                If RSBSegSelectedMeasure.Value Is Nothing Then Exit Sub
                If Not RSBSegSelectedMeasure.Value.GetType Is GetType(Cubes.PivotMeasure) Then Exit Sub
                If String.Equals(CType(RSBSegSelectedMeasure.Value, Cubes.PivotMeasure).UniqueName, MyPivotMeasure.UniqueName) Then Exit Sub

                If MyPivotMeasure.HasSegmentation Then

                    MyValue = MyPivotMeasure.Caption

                    ' Captions longer than 20 characters are cut to fit the ribbon. For example, a
                    ' 25-character caption shows its first 20 characters followed by "...", so 23
                    ' characters in all.
                    If MyValue.Length > 20 Then
                        RSBSegSelectedMeasure.Text = MyValue.Substring(0, Math.Min(20, MyValue.Length)) & "..."
                    Else
                        RSBSegSelectedMeasure.Text = MyValue
                    End If

                    ' The Value is stored after the Text so that the unique-name check above
                    ' compares against this measure next time.
                    RSBSegSelectedMeasure.Value = MyPivotMeasure

                    MySegmentation = MyPivotMeasure.Segmentation

                    ResetSegmentationMenus(MySegmentation, False)

                End If

            End If

        End If
    End Sub

    ''' <summary>
    ''' Removes the segmentation of the PivotMeasure carried by the clicked ribbon button. The
    ''' request goes through the pivot table when there is one, and through the segmentation control
    ''' otherwise.
    ''' </summary>
    Private Sub OnRemoveSegmentation3(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim MyTool As RibbonButton

        Dim MyPivotMeasure As Cubes.PivotMeasure

        If MySender Is Nothing Then Exit Sub

        If MySender.GetType Is GetType(RibbonButton) Then


            MyTool = MySender

            If MyTool.Value Is Nothing Then Exit Sub

            If MyTool.Value.GetType Is GetType(Cubes.PivotMeasure) Then

                MyPivotMeasure = MyTool.Value

                ' Measures without a segmentation are skipped, so removing twice has no effect.
                If MyPivotMeasure.HasSegmentation Then

                    Select Case True
                        Case Not PivotTableBox Is Nothing
                            PivotTableBox.RefreshMenus(PivotTableOperations.RemoveSegmentation, MyPivotMeasure)
                        Case Not SegmentationControl Is Nothing
                            ' The control is cast to the concrete segmentation control type, which
                            ' throws if it holds any other kind of object.
                            CType(SegmentationControl, Global.Cydalio.BIAnalysis.Segmentation.SegmentationControl).RemoveSegmentation(MyPivotMeasure.Segmentation)
                    End Select

                End If

            End If

        End If

    End Sub

#End Region


End Class
