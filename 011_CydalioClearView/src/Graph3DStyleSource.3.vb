' Fills the style editor's combo boxes with enum names, then binds the editor to a 3D pivot graph
' by choosing the graph's colour set, listing its styled parts and loading one part's style into
' the controls. Combo filling runs first, so the colour-set index lookup finds items in place.
' mvarPivotGraph keeps the graph for the control's other members. mvarFirstPass is True for the
' whole call and is reset at the end even when either Try block exits early or throws, because
' both Catch blocks swallow exceptions.
Imports C1.Win.C1Chart3D

Partial Public Class Graph3DStyleSource
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' MyPivotGraph3D is stored but not reassigned here. MySelectedStyle picks which part's style
    ''' is shown and defaults to Chart, which is list index 0.
    ''' </summary>
    Friend Sub InitialiseStyles(ByRef MyPivotGraph3D As Cydalio.Win.OLAP.PivotGraph3D, Optional ByVal MySelectedStyle As PivotGraphSelectedStyleEnum = PivotGraphSelectedStyleEnum.Chart)

        Dim mvarGradientStyleEnum As C1.Win.C1Chart.GradientStyleEnum
        Dim mvarHatchStyleEnum As C1.Win.C1Chart.HatchStyleEnum
        Dim mvarAlignHorzEnum As AlignHorzEnum
        Dim mvarAlignVertEnum As AlignVertEnum
        Dim mvarRotationEnum As RotationEnum
        Dim mvarBorderStyleEnum As BorderStyleEnum
        Dim mvarColorSetEnum As ColorSetEnum

        ' Stays True until the last line, whatever happens in the two Try blocks.
        mvarFirstPass = True

        Try


            'Style Mode
            If CboGradient.Items.Count = 0 Then
                ' Each combo is filled only while it is empty, so later calls keep the existing
                ' items and the current selection. Items are enum names in Enum.GetValues order,
                ' which sorts by underlying value.
                For Each mvarGradientStyleEnum In [Enum].GetValues(GetType(C1.Win.C1Chart.GradientStyleEnum))
                    CboGradient.Items.Add(New C1.Win.C1InputPanel.InputOption(mvarGradientStyleEnum.ToString))
                Next
                CboGradient.SelectedIndex = 0
            End If

            If CboHatch.Items.Count = 0 Then
                For Each mvarHatchStyleEnum In [Enum].GetValues(GetType(C1.Win.C1Chart.HatchStyleEnum))
                    CboHatch.Items.Add(New C1.Win.C1InputPanel.InputOption(mvarHatchStyleEnum.ToString))
                Next
                CboHatch.SelectedIndex = 0
            End If

            If CboHorizontal.Items.Count = 0 Then
                For Each mvarAlignHorzEnum In [Enum].GetValues(GetType(AlignHorzEnum))
                    CboHorizontal.Items.Add(New C1.Win.C1InputPanel.InputOption(mvarAlignHorzEnum.ToString))
                Next
                CboHorizontal.SelectedIndex = 0
            End If


            If CboVertical.Items.Count = 0 Then
                For Each mvarAlignVertEnum In [Enum].GetValues(GetType(AlignVertEnum))
                    CboVertical.Items.Add(New C1.Win.C1InputPanel.InputOption(mvarAlignVertEnum.ToString))
                Next
                CboVertical.SelectedIndex = 0
            End If

            'Style Mode
            If CboRotation.Items.Count = 0 Then
                For Each mvarRotationEnum In [Enum].GetValues(GetType(RotationEnum))
                    CboRotation.Items.Add(New C1.Win.C1InputPanel.InputOption(mvarRotationEnum.ToString))
                Next
                CboRotation.SelectedIndex = 0
            End If

            'Style Mode
            If CboBorderStyle.Items.Count = 0 Then
                For Each mvarBorderStyleEnum In [Enum].GetValues(GetType(BorderStyleEnum))
                    CboBorderStyle.Items.Add(New C1.Win.C1InputPanel.InputOption(mvarBorderStyleEnum.ToString))
                Next
                CboBorderStyle.SelectedIndex = 0
            End If

            If CboColorset.Items.Count = 0 Then
                For Each mvarColorSetEnum In [Enum].GetValues(GetType(ColorSetEnum))
                    CboColorset.Items.Add(New C1.Win.C1InputPanel.InputOption(mvarColorSetEnum.ToString))
                Next
                CboColorset.SelectedIndex = 0
                ' The drop-down-list style is applied only on the first fill, together with the
                ' items.
                CboColorset.ComboStyle = C1.Win.C1InputPanel.InputComboBoxStyle.DropDownList
            End If

        Catch ex As Exception
        End Try

        ' Runs even if the filling block above threw, since its exception is caught and ignored.
        Try

            ' Stored before the mvarPivotGraph check, so the graph is kept even when that check ends the
            ' block.
            mvarPivotGraph = MyPivotGraph3D

            ' Without mvarPivotGraph no colour set is selected and no styled parts are listed.
            If mvarPivotGraph Is Nothing Then
                Exit Try
            End If

            ' If no enum value matches the graph's colour set, the combo keeps whatever index it
            ' already had.
            If CboColorset.SelectedIndex >= 0 AndAlso mvarPivotGraph IsNot Nothing Then

                Dim Counter As Integer = 0
                Dim ColorSet As ColorSetEnum


                ' Counter follows the same enum order used to fill CboColorset, so it is the
                ' matching item index.
                For Each ColorSet In [Enum].GetValues(GetType(ColorSetEnum))
                    ' Compared as integers. For example, if the graph's value equals the third
                    ' value GetValues returns, Counter is 2 and index 2 is selected.
                    If CInt(mvarPivotGraph.ChartGroups.ContourStyles.ColorSet) = CInt(ColorSet) Then
                        CboColorset.SelectedIndex = Counter
                        Exit For
                    End If
                    Counter += 1
                Next

            End If

            ' For a numeric colour set from 0 through 10, the index is set to that same number and
            ' replaces the loop's choice. Other values keep the loop's result.
            Select Case CInt(MyPivotGraph3D.ChartGroups.ContourStyles.ColorSet)
                Case 0
                    CboColorset.SelectedIndex = 0
                Case 1
                    CboColorset.SelectedIndex = 1
                Case 2
                    CboColorset.SelectedIndex = 2
                Case 3
                    CboColorset.SelectedIndex = 3
                Case 4
                    CboColorset.SelectedIndex = 4
                Case 5
                    CboColorset.SelectedIndex = 5
                Case 6
                    CboColorset.SelectedIndex = 6
                Case 7
                    CboColorset.SelectedIndex = 7
                Case 8
                    CboColorset.SelectedIndex = 8
                Case 9
                    CboColorset.SelectedIndex = 9
                Case 10
                    CboColorset.SelectedIndex = 10
            End Select

            ' The order of these items fixes the indices used by the Select Case below, so both
            ' must change together; the list holds only them.
            CboSelectedArea.Items.Clear()
            CboSelectedArea.Items.Add(New ComboItemStyle(mvarPivotGraph.Style, STYLE_NAME_CHART))
            CboSelectedArea.Items.Add(New ComboItemStyle(mvarPivotGraph.ChartArea.Style, STYLE_NAME_CHART_AREA))
            ' The plot-area item carries the chart area's style object, so it differs from the
            ' chart-area item only by its name.
            CboSelectedArea.Items.Add(New ComboItemStyle(mvarPivotGraph.ChartArea.Style, STYLE_NAME_PLOT_AREA))
            CboSelectedArea.Items.Add(New ComboItemStyle(mvarPivotGraph.Legend.Style, STYLE_NAME_LEGEND))
            CboSelectedArea.Items.Add(New ComboItemStyle(mvarPivotGraph.Header.Style, STYLE_NAME_HEADER))
            CboSelectedArea.Items.Add(New ComboItemStyle(mvarPivotGraph.Footer.Style, STYLE_NAME_FOOTER))
            CboSelectedArea.Items.Add(New ComboItemStyle(mvarPivotGraph.ChartLabels.LabelsStyle, STYLE_NAME_CHART_LABELS))

            ' A value that matches no case sets no selection here. The check below then ends the
            ' block if nothing is selected.
            Select Case MySelectedStyle

                Case PivotGraphSelectedStyleEnum.Chart
                    CboSelectedArea.SelectedIndex = 0
                Case PivotGraphSelectedStyleEnum.ChartArea
                    CboSelectedArea.SelectedIndex = 1
                Case PivotGraphSelectedStyleEnum.PlotArea
                    CboSelectedArea.SelectedIndex = 2
                Case PivotGraphSelectedStyleEnum.Legend
                    CboSelectedArea.SelectedIndex = 3
                Case PivotGraphSelectedStyleEnum.Header
                    CboSelectedArea.SelectedIndex = 4
                Case PivotGraphSelectedStyleEnum.Footer
                    CboSelectedArea.SelectedIndex = 5
                Case PivotGraphSelectedStyleEnum.ChartLabels
                    CboSelectedArea.SelectedIndex = 6
                Case PivotGraphSelectedStyleEnum.Axis
                    ' The 3D graph's axes belong to its chart area and have no item of their own.
                    CboSelectedArea.SelectedIndex = 1
            End Select

            Dim myItem As Object = CboSelectedArea.SelectedItem


            ' The type test is an exact match, so an item whose type derives from ComboItemStyle
            ' also ends the block.
            If myItem Is Nothing OrElse myItem.GetType IsNot GetType(ComboItemStyle) Then
                Exit Try
            End If

            Dim myComboItem As ComboItemStyle = myItem

            If myComboItem.Style Is Nothing Then
                Exit Try
            End If

            ' Loads the chosen part's style into the editor's controls.
            InitialiseControlState(myComboItem.Style)

        Catch ex As Exception
        End Try

        ' Cleared after both blocks, including when either one exited early or failed.
        mvarFirstPass = False

    End Sub


End Class
