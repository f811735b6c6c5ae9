' Fills a user control's styles pane with chart style options and binds it to a pivot graph.
' InitialiseStyles first fills each option combo from the chart library's enumerations, but only
' while that combo is still empty. It then rebuilds the list of chart areas from the graph's style
' objects, selects the requested area and passes that area's style to InitialiseControlState.
' Last, it sets the colour-generation combo to match the graph. Each of the three stages catches
' and drops its own errors, so a failure in one stage does not stop the next, and mvarFirstPass is
' true only while this method runs.
Partial Class GraphStyleSource
    Inherits System.Windows.Forms.UserControl


    '
    'mvarFirstPass
    '


#Region " Definitions "
    '** Name of object in C1Chart

    '----------------------------------------------------------------------------------
    '                     M E M B E R   V A R I A B L E S    
    '----------------------------------------------------------------------------------
#End Region

#Region " Styles Pane "
#Region " InitialiseStyles "
    ''' <summary>
    ''' Can be called more than once: the option combos keep their items after the first call, while
    ''' the area list is rebuilt from the given graph on every call. MyPivotGraph2D is only read
    ''' here, and MySelectedStyle defaults to the whole chart.
    ''' </summary>
    Friend Sub InitialiseStyles(ByRef MyPivotGraph2D As Cydalio.Win.OLAP.PivotGraph, _
            Optional ByVal MySelectedStyle As PivotGraphSelectedStyleEnum = PivotGraphSelectedStyleEnum.Chart _
            )

        ' Set before any item is added or any SelectedIndex is changed below, so the flag is
        ' already true during every change this method makes.
        mvarFirstPass = True

        Try

            '1
            If Me.CboGradient.Items.Count = 0 Then
                '** Add Background Gradient items
                For Each GradientEnum As C1.Win.C1Chart.GradientStyleEnum In [Enum].GetValues(GetType(C1.Win.C1Chart.GradientStyleEnum))
                    ' Items hold the enum names in the order GetValues returns, which is ascending
                    ' by underlying value, so a combo index matches a position in that sequence.
                    Me.CboGradient.Items.Add(New C1.Win.C1InputPanel.InputOption(GradientEnum.ToString))
                Next
                ' New lists start on the first enum value until a style is loaded into the
                ' controls.
                Me.CboGradient.SelectedIndex = 0
            End If

            '2
            If Me.CboHatch.Items.Count = 0 Then
                '** Add Background Hatch Style items
                For Each HatchEnum As C1.Win.C1Chart.HatchStyleEnum In [Enum].GetValues(GetType(C1.Win.C1Chart.HatchStyleEnum))
                    Me.CboHatch.Items.Add(New C1.Win.C1InputPanel.InputOption(HatchEnum.ToString))
                Next
                Me.CboHatch.SelectedIndex = 0
            End If

            '3
            If Me.CboHorizontal.Items.Count = 0 Then
                For Each HorzAlignEnum As C1.Win.C1Chart.AlignHorzEnum In [Enum].GetValues(GetType(C1.Win.C1Chart.AlignHorzEnum))
                    Me.CboHorizontal.Items.Add(New C1.Win.C1InputPanel.InputOption(HorzAlignEnum.ToString))
                Next
                Me.CboHorizontal.SelectedIndex = 0
            End If

            '4
            If Me.CboVertical.Items.Count = 0 Then
                For Each VertAlignEnum As C1.Win.C1Chart.AlignVertEnum In [Enum].GetValues(GetType(C1.Win.C1Chart.AlignVertEnum))
                    Me.CboVertical.Items.Add(New C1.Win.C1InputPanel.InputOption(VertAlignEnum.ToString))
                Next
                Me.CboVertical.SelectedIndex = 0
            End If


            '5
            If Me.CboRotation.Items.Count = 0 Then
                For Each OrientationEnum As C1.Win.C1Chart.RotationEnum In [Enum].GetValues(GetType(C1.Win.C1Chart.RotationEnum))
                    Me.CboRotation.Items.Add(New C1.Win.C1InputPanel.InputOption(OrientationEnum.ToString))
                Next
                Me.CboRotation.SelectedIndex = 0
            End If


            '6
            If Me.CboBorderStyle.Items.Count = 0 Then
                For Each BorderStyleEnum As C1.Win.C1Chart.BorderStyleEnum In [Enum].GetValues(GetType(C1.Win.C1Chart.BorderStyleEnum))
                    Me.CboBorderStyle.Items.Add(New C1.Win.C1InputPanel.InputOption(BorderStyleEnum.ToString))
                Next
                Me.CboBorderStyle.SelectedIndex = 0
            End If


            '7
            If Me.CboColorGeneration.Items.Count = 0 Then
                For Each ColorGen As C1.Win.C1Chart.ColorGeneration In [Enum].GetValues(GetType(C1.Win.C1Chart.ColorGeneration))
                    Me.CboColorGeneration.Items.Add(New C1.Win.C1InputPanel.InputOption(ColorGen.ToString))
                Next
                Me.CboColorGeneration.SelectedIndex = 0
                ' Only this combo is restricted to picking from its list, and only on the call
                ' that fills it.
                Me.CboColorGeneration.ComboStyle = C1.Win.C1InputPanel.InputComboBoxStyle.DropDownList
            End If

        Catch ex As Exception

        End Try


        Dim ObjectKey As Object
        Dim ItemStyle As ComboItemStyle

        Try

            '----------------------------------------------------------------------------------
            '              M E M B E R    V A R I A B L E S
            '----------------------------------------------------------------------------------

            '****         P i v o t   G r a p h  - 2 D       **** 
            mvarPivotGraph2D = MyPivotGraph2D

            ' With no graph there is nothing to list, so the area list and the style load are both
            ' skipped.
            If Me.mvarPivotGraph2D Is Nothing Then
                Exit Try
            End If


            '----------------------------------------------------------------------------------
            '                          I N P U T   P A N E L
            '----------------------------------------------------------------------------------
            Me.CboSelectedArea.Items.Clear()

            ' The list was just cleared, so this test always passes and the entries always point
            ' at the current graph's style objects.
            If Me.CboSelectedArea.Items.Count = 0 Then
                Me.CboSelectedArea.Items.Add(New ComboItemStyle(Me.mvarPivotGraph2D.Style, STYLE_NAME_CHART))
                Me.CboSelectedArea.Items.Add(New ComboItemStyle(Me.mvarPivotGraph2D.ChartArea.Style, STYLE_NAME_CHART_AREA))
                Me.CboSelectedArea.Items.Add(New ComboItemStyle(Me.mvarPivotGraph2D.ChartArea.Style, STYLE_NAME_PLOT_AREA))
                Me.CboSelectedArea.Items.Add(New ComboItemStyle(Me.mvarPivotGraph2D.Legend.Style, STYLE_NAME_LEGEND))
                Me.CboSelectedArea.Items.Add(New ComboItemStyle(Me.mvarPivotGraph2D.Header.Style, STYLE_NAME_HEADER))
                Me.CboSelectedArea.Items.Add(New ComboItemStyle(Me.mvarPivotGraph2D.Footer.Style, STYLE_NAME_FOOTER))
                Me.CboSelectedArea.Items.Add(New ComboItemStyle(Me.mvarPivotGraph2D.ChartLabels.DefaultLabelStyle, STYLE_NAME_CHART_LABELS))
                ' Seven entries exist, at indexes 0 to 6, in the order added above.
                Me.CboSelectedArea.SelectedIndex = 0
            End If


            '----------------------------------------------------------------------------------
            '                      G R A B   D A T A
            '----------------------------------------------------------------------------------
            Dim MySelectedStyleIndex As Integer = CInt(MySelectedStyle)

            '** Select
            Select Case MySelectedStyleIndex
                ' The enum's integer value is used directly as the list index, so a value of 3
                ' selects the fourth entry added, the legend style. A value matching no case
                ' leaves the first entry selected.
                Case 0
                    Me.CboSelectedArea.SelectedIndex = 0
                Case 1
                    Me.CboSelectedArea.SelectedIndex = 1
                Case 2
                    Me.CboSelectedArea.SelectedIndex = 2
                Case 3
                    Me.CboSelectedArea.SelectedIndex = 3
                Case 4
                    Me.CboSelectedArea.SelectedIndex = 4
                Case 5
                    Me.CboSelectedArea.SelectedIndex = 5
                Case 6
                    Me.CboSelectedArea.SelectedIndex = 6
                Case 7
                    Me.CboSelectedArea.SelectedIndex = 7
            End Select

            ObjectKey = Me.CboSelectedArea.SelectedItem

            If ObjectKey Is Nothing Then
                Exit Try
            End If

            '* Validate data type
            If Not ObjectKey.GetType Is GetType(ComboItemStyle) Then
                Exit Try
            End If

            ItemStyle = CType(ObjectKey, ComboItemStyle)

            ' An area with no style object leaves the pane controls as they were.
            If ItemStyle.Style Is Nothing Then
                Exit Try
            End If

            '* Show all styles pane settings
            Call Me.InitialiseControlState(ItemStyle.Style)


        Catch ex As Exception

        End Try

        '----------------------------------------------------------------------------------

        Try

            ' After the fill above, this combo has a selection whenever it has items.
            If Me.CboColorGeneration.SelectedIndex >= 0 Then

                ' Without a graph there is no current setting to match, so the default first entry
                ' stays.
                If Not mvarPivotGraph2D Is Nothing Then

                    '** Color generation options
                    Dim I As Integer = 0
                    For Each ColorGenEnum As C1.Win.C1Chart.ColorGeneration In [Enum].GetValues(GetType(C1.Win.C1Chart.ColorGeneration))

                        If mvarPivotGraph2D.ColorGeneration = ColorGenEnum Then
                            '** Set
                            Me.CboColorGeneration.SelectedIndex = I
                            ' If no value matches, the combo keeps its earlier selection.
                            Exit For
                        End If

                        I = I + 1
                    Next

                End If

            End If

        Catch ex As Exception

        End Try

        ' Reached even if an earlier stage failed, because each stage catches its own errors.
        mvarFirstPass = False

    End Sub
#End Region
#End Region

End Class
