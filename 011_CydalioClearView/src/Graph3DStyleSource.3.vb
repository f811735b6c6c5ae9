Imports C1.Win.C1Chart3D

Partial Public Class Graph3DStyleSource
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Fills the style drop-downs, selects the graph's current colour set, lists the chart's styled
    ''' parts and loads the part chosen by MySelectedStyle. Failures inside either block are
    ''' swallowed and the method carries on.
    ''' </summary>
    Friend Sub InitialiseStyles(ByRef MyPivotGraph3D As Cydalio.Win.OLAP.PivotGraph3D, Optional ByVal MySelectedStyle As PivotGraphSelectedStyleEnum = PivotGraphSelectedStyleEnum.Chart)

        Dim mvarGradientStyleEnum As GradientStyleEnum
        Dim mvarHatchStyleEnum As HatchStyleEnum
        Dim mvarAlignHorzEnum As AlignHorzEnum
        Dim mvarAlignVertEnum As AlignVertEnum
        Dim mvarRotationEnum As RotationEnum
        Dim mvarBorderStyleEnum As BorderStyleEnum
        Dim mvarColorSetEnum As ColorSetEnum

        ' Stays True through both blocks and is reset at the end even when a block exits early or
        ' throws.
        mvarFirstPass = True

        ' Each list is filled only while it is empty, so calling this again keeps the existing
        ' items and does not duplicate them.
        Try


            'Style Mode
            If cmbStyleGradientStyle.Items.Count = 0 Then
                For Each mvarGradientStyleEnum In [Enum].GetValues(GetType(GradientStyleEnum))
                    cmbStyleGradientStyle.Items.Add(New C1.Win.C1InputPanel.InputOption(mvarGradientStyleEnum.ToString))
                Next
                cmbStyleGradientStyle.SelectedIndex = 0
            End If

            If cmbStyleHatchStyle.Items.Count = 0 Then
                For Each mvarHatchStyleEnum In [Enum].GetValues(GetType(HatchStyleEnum))
                    cmbStyleHatchStyle.Items.Add(New C1.Win.C1InputPanel.InputOption(mvarHatchStyleEnum.ToString))
                Next
                cmbStyleHatchStyle.SelectedIndex = 0
            End If

            If cmbStyleAlignHorz.Items.Count = 0 Then
                For Each mvarAlignHorzEnum In [Enum].GetValues(GetType(AlignHorzEnum))
                    cmbStyleAlignHorz.Items.Add(New C1.Win.C1InputPanel.InputOption(mvarAlignHorzEnum.ToString))
                Next
                cmbStyleAlignHorz.SelectedIndex = 0
            End If


            If cmbStyleAlignVert.Items.Count = 0 Then
                For Each mvarAlignVertEnum In [Enum].GetValues(GetType(AlignVertEnum))
                    cmbStyleAlignVert.Items.Add(New C1.Win.C1InputPanel.InputOption(mvarAlignVertEnum.ToString))
                Next
                cmbStyleAlignVert.SelectedIndex = 0
            End If

            'Style Mode
            If cmbStyleRotation.Items.Count = 0 Then
                For Each mvarRotationEnum In [Enum].GetValues(GetType(RotationEnum))
                    cmbStyleRotation.Items.Add(New C1.Win.C1InputPanel.InputOption(mvarRotationEnum.ToString))
                Next
                cmbStyleRotation.SelectedIndex = 0
            End If

            'Style Mode
            If cmbStyleBorderStyle.Items.Count = 0 Then
                For Each mvarBorderStyleEnum In [Enum].GetValues(GetType(BorderStyleEnum))
                    cmbStyleBorderStyle.Items.Add(New C1.Win.C1InputPanel.InputOption(mvarBorderStyleEnum.ToString))
                Next
                cmbStyleBorderStyle.SelectedIndex = 0
            End If

            If cmbStyleColorset.Items.Count = 0 Then
                For Each mvarColorSetEnum In [Enum].GetValues(GetType(ColorSetEnum))
                    cmbStyleColorset.Items.Add(New C1.Win.C1InputPanel.InputOption(mvarColorSetEnum.ToString))
                Next
                cmbStyleColorset.SelectedIndex = 0
                ' Set after filling, so only the listed colour sets can be chosen.
                cmbStyleColorset.ComboStyle = C1.Win.C1InputPanel.InputComboBoxStyle.DropDownList
            End If

        Catch ex As Exception
        End Try

        Try

            ' Stored before the ChartGrf check, so the graph is kept even when that check ends the
            ' block.
            mvarPivotGraph = MyPivotGraph3D

            ' Without ChartGrf no colour set is selected and no styled parts are listed.
            If ChartGrf Is Nothing Then
                Exit Try
            End If

            If cmbStyleColorset.SelectedIndex >= 0 AndAlso mvarPivotGraph IsNot Nothing Then

                Dim Counter As Integer = 0
                Dim ColorSet As ColorSetEnum


                ' Counter follows the same enum order used to fill cmbStyleColorset, so it is the
                ' matching item index.
                For Each ColorSet In [Enum].GetValues(GetType(ColorSetEnum))
                    If CInt(mvarPivotGraph.ChartGroups.ContourStyles.ColorSet) = CInt(ColorSet) Then
                        cmbStyleColorset.SelectedIndex = Counter
                        Exit For
                    End If
                    Counter += 1
                Next

            End If

            ' Overrides the loop's choice with the contour styles' colour set. For example, a
            ' value of 3 selects index 3. Values outside 0 to 10 keep the earlier selection.
            Select Case CInt(MyPivotGraph3D.ChartGroups.ContourStyles.ColorSet)
                Case 0
                    cmbStyleColorset.SelectedIndex = 0
                Case 1
                    cmbStyleColorset.SelectedIndex = 1
                Case 2
                    cmbStyleColorset.SelectedIndex = 2
                Case 3
                    cmbStyleColorset.SelectedIndex = 3
                Case 4
                    cmbStyleColorset.SelectedIndex = 4
                Case 5
                    cmbStyleColorset.SelectedIndex = 5
                Case 6
                    cmbStyleColorset.SelectedIndex = 6
                Case 7
                    cmbStyleColorset.SelectedIndex = 7
                Case 8
                    cmbStyleColorset.SelectedIndex = 8
                Case 9
                    cmbStyleColorset.SelectedIndex = 9
                Case 10
                    cmbStyleColorset.SelectedIndex = 10
            End Select

            ' The order of these items fixes the indices used by the Select Case below, so both
            ' must change together.
            cmbStyleOn.Items.Add(New ComboItemStyle(ChartGrf.Style, STYLE_NAME_CHART))
            cmbStyleOn.Items.Add(New ComboItemStyle(ChartGrf.ChartArea.Style, STYLE_NAME_CHART_AREA))
            cmbStyleOn.Items.Add(New ComboItemStyle(ChartGrf.ChartArea.Style, STYLE_NAME_PLOT_AREA))
            cmbStyleOn.Items.Add(New ComboItemStyle(ChartGrf.Legend.Style, STYLE_NAME_LEGEND))
            cmbStyleOn.Items.Add(New ComboItemStyle(ChartGrf.Header.Style, STYLE_NAME_HEADER))
            cmbStyleOn.Items.Add(New ComboItemStyle(ChartGrf.Footer.Style, STYLE_NAME_FOOTER))
            cmbStyleOn.Items.Add(New ComboItemStyle(ChartGrf.ChartLabels.LabelsStyle, STYLE_NAME_CHART_LABELS))

            Select Case MySelectedStyle

                Case PivotGraphSelectedStyleEnum.Chart
                    cmbStyleOn.SelectedIndex = 0
                Case PivotGraphSelectedStyleEnum.ChartArea
                    cmbStyleOn.SelectedIndex = 1
                Case PivotGraphSelectedStyleEnum.PlotArea
                    cmbStyleOn.SelectedIndex = 2
                Case PivotGraphSelectedStyleEnum.Legend
                    cmbStyleOn.SelectedIndex = 3
                Case PivotGraphSelectedStyleEnum.Header
                    cmbStyleOn.SelectedIndex = 4
                Case PivotGraphSelectedStyleEnum.Footer
                    cmbStyleOn.SelectedIndex = 5
                Case PivotGraphSelectedStyleEnum.ChartLabels
                    cmbStyleOn.SelectedIndex = 6
                Case PivotGraphSelectedStyleEnum.Axis
                    cmbStyleOn.SelectedIndex = 7
            End Select

            Dim myItem As Object = cmbStyleOn.SelectedItem


            ' The type match is exact, so an item of a class derived from ComboItemStyle is also
            ' skipped.
            If myItem Is Nothing OrElse myItem.GetType IsNot GetType(ComboItemStyle) Then
                Exit Try
            End If

            Dim myComboItem As ComboItemStyle = myItem

            If myComboItem.Style Is Nothing Then
                Exit Try
            End If

            ' Reached only when the selected item carries a style.
            InitialiseControlState(myComboItem.Style)

        Catch ex As Exception
        End Try

        mvarFirstPass = False

    End Sub


End Class
