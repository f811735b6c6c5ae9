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
    ''' The chart reference is kept in mvarPivotGraph2D for later use. If no style is given, the
    ''' Chart element is selected.
    ''' </summary>
    Friend Sub InitialiseStyles(ByRef MyPivotGraph2D As Cydalio.Win.OLAP.PivotGraph, _
            Optional ByVal MySelectedStyle As PivotGraphSelectedStyleEnum = PivotGraphSelectedStyleEnum.Chart _
            )

        ' This flag is True only while this method runs. Both Try blocks swallow their exceptions,
        ' so it is always cleared again at the end.
        mvarFirstPass = True

        ' Any failure while filling the lists is ignored, and loading continues with whatever
        ' lists were filled.
        Try

            '1
            If Me.C1InputPanelStyleBackground.Items.Count = 0 Then
                '** Add Background Gradient items
                For Each GradientEnum As C1.Win.C1Chart.GradientStyleEnum In [Enum].GetValues(GetType(C1.Win.C1Chart.GradientStyleEnum))
                    ' Each list is filled only while it is empty, so calling this again keeps the
                    ' items and the user's choice. Items follow Enum.GetValues order, which is
                    ' sorted by underlying value.
                    Me.C1InputPanelStyleBackground.Items.Add(New C1.Win.C1InputPanel.InputOption(GradientEnum.ToString))
                Next
                Me.C1InputPanelStyleBackground.SelectedIndex = 0
            End If

            '2
            If Me.C1InputPanelStyleBackgroundHatch.Items.Count = 0 Then
                '** Add Background Hatch Style items
                For Each HatchEnum As C1.Win.C1Chart.HatchStyleEnum In [Enum].GetValues(GetType(C1.Win.C1Chart.HatchStyleEnum))
                    Me.C1InputPanelStyleBackgroundHatch.Items.Add(New C1.Win.C1InputPanel.InputOption(HatchEnum.ToString))
                Next
                Me.C1InputPanelStyleBackgroundHatch.SelectedIndex = 0
            End If

            '3
            If Me.C1InputPanelStylesAxisXPosition.Items.Count = 0 Then
                For Each HorzAlignEnum As C1.Win.C1Chart.AlignHorzEnum In [Enum].GetValues(GetType(C1.Win.C1Chart.AlignHorzEnum))
                    Me.C1InputPanelStylesAxisXPosition.Items.Add(New C1.Win.C1InputPanel.InputOption(HorzAlignEnum.ToString))
                Next
                Me.C1InputPanelStylesAxisXPosition.SelectedIndex = 0
            End If

            '4
            If Me.C1InputPanelStylesAxisYPosition.Items.Count = 0 Then
                For Each VertAlignEnum As C1.Win.C1Chart.AlignVertEnum In [Enum].GetValues(GetType(C1.Win.C1Chart.AlignVertEnum))
                    Me.C1InputPanelStylesAxisYPosition.Items.Add(New C1.Win.C1InputPanel.InputOption(VertAlignEnum.ToString))
                Next
                Me.C1InputPanelStylesAxisYPosition.SelectedIndex = 0
            End If


            '5
            If Me.C1InputPanelStylesAxisYAngle.Items.Count = 0 Then
                For Each OrientationEnum As C1.Win.C1Chart.RotationEnum In [Enum].GetValues(GetType(C1.Win.C1Chart.RotationEnum))
                    Me.C1InputPanelStylesAxisYAngle.Items.Add(New C1.Win.C1InputPanel.InputOption(OrientationEnum.ToString))
                Next
                Me.C1InputPanelStylesAxisYAngle.SelectedIndex = 0
            End If


            '6
            If Me.C1InputPanelStyleBorderStyle.Items.Count = 0 Then
                For Each BorderStyleEnum As C1.Win.C1Chart.BorderStyleEnum In [Enum].GetValues(GetType(C1.Win.C1Chart.BorderStyleEnum))
                    Me.C1InputPanelStyleBorderStyle.Items.Add(New C1.Win.C1InputPanel.InputOption(BorderStyleEnum.ToString))
                Next
                Me.C1InputPanelStyleBorderStyle.SelectedIndex = 0
            End If


            '7
            If Me.C1InputPanelStyleColors.Items.Count = 0 Then
                For Each ColorGen As C1.Win.C1Chart.ColorGeneration In [Enum].GetValues(GetType(C1.Win.C1Chart.ColorGeneration))
                    Me.C1InputPanelStyleColors.Items.Add(New C1.Win.C1InputPanel.InputOption(ColorGen.ToString))
                Next
                Me.C1InputPanelStyleColors.SelectedIndex = 0
                ' DropDownList limits the entry to the listed schemes, so the index search below
                ' always refers to a listed item.
                Me.C1InputPanelStyleColors.ComboBoxStyle = C1.Win.C1InputPanel.InputComboBoxStyle.DropDownList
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

            ' Leaving here skips the style list and axis values, but the colour scheme block below
            ' still runs.
            If Me.Style2D Is Nothing Then
                Exit Try
            End If


            '----------------------------------------------------------------------------------
            '                          I N P U T   P A N E L
            '----------------------------------------------------------------------------------
            Me.ComboBoxStyles.Items.Clear()

            If Me.ComboBoxStyles.Items.Count = 0 Then
                Me.ComboBoxStyles.Items.Add(New ComboItemStyle(Me.Style2D.Style, STYLE_NAME_CHART))
                Me.ComboBoxStyles.Items.Add(New ComboItemStyle(Me.Style2D.ChartArea.Style, STYLE_NAME_CHART_AREA))
                Me.ComboBoxStyles.Items.Add(New ComboItemStyle(Me.Style2D.ChartArea.Style, STYLE_NAME_PLOT_AREA))
                Me.ComboBoxStyles.Items.Add(New ComboItemStyle(Me.Style2D.Legend.Style, STYLE_NAME_LEGEND))
                Me.ComboBoxStyles.Items.Add(New ComboItemStyle(Me.Style2D.Header.Style, STYLE_NAME_HEADER))
                Me.ComboBoxStyles.Items.Add(New ComboItemStyle(Me.Style2D.Footer.Style, STYLE_NAME_FOOTER))
                Me.ComboBoxStyles.Items.Add(New ComboItemStyle(Me.Style2D.ChartLabels.DefaultLabelStyle, STYLE_NAME_CHART_LABELS))
                ' The first element stays selected unless the requested style below changes it.
                Me.ComboBoxStyles.SelectedIndex = 0
            End If


            '----------------------------------------------------------------------------------
            '                      G R A B   D A T A
            '----------------------------------------------------------------------------------
            Dim MySelectedStyleIndex As Integer = CInt(MySelectedStyle)

            '** Select
            Select Case MySelectedStyleIndex
                ' The enum value is used directly as a list position, so this relies on the items
                ' being added above in the order Chart, ChartArea, PlotArea, Legend, Header,
                ' Footer, ChartLabels. Any value without a matching case keeps the selection at 0.
                Case 0
                    Me.ComboBoxStyles.SelectedIndex = 0
                Case 1
                    Me.ComboBoxStyles.SelectedIndex = 1
                Case 2
                    Me.ComboBoxStyles.SelectedIndex = 2
                Case 3
                    Me.ComboBoxStyles.SelectedIndex = 3
                Case 4
                    Me.ComboBoxStyles.SelectedIndex = 4
                Case 5
                    Me.ComboBoxStyles.SelectedIndex = 5
                Case 6
                    Me.ComboBoxStyles.SelectedIndex = 6
                Case 7
                    Me.ComboBoxStyles.SelectedIndex = 7
            End Select

            ObjectKey = Me.ComboBoxStyles.SelectedItem

            If ObjectKey Is Nothing Then
                Exit Try
            End If

            '* Validate data type
            If Not ObjectKey.GetType Is GetType(ComboItemStyle) Then
                Exit Try
            End If

            ItemStyle = CType(ObjectKey, ComboItemStyle)

            If ItemStyle.Style Is Nothing Then
                Exit Try
            End If

            '* Show all styles pane settings
            Call Me.InitialiseControlState(ItemStyle.Style)

            ' Thickness is converted to Decimal because the input panel value is Decimal.
            Me.C1InputPanelStylesAxisXThickness.Value = CDec(MyPivotGraph2D.ChartArea.AxisX.Thickness)
            Me.C1InputPanelStylesAxisYThickness.Value = CDec(MyPivotGraph2D.ChartArea.AxisY.Thickness)
            ' When AxisY2 is hidden the editor shows 0 instead of the axis's stored thickness.
            Me.C1InputPanelStylesAxisY2Thickness.Value = 0

            If MyPivotGraph2D.ShowAxisY2 Then
                Me.C1InputPanelStylesAxisY2Thickness.Value = CDec(MyPivotGraph2D.ChartArea.AxisY2.Thickness)
            End If

        Catch ex As Exception

        End Try

        '----------------------------------------------------------------------------------

        Try

            ' The index search runs only when the colour list holds a selection.
            If Me.C1InputPanelStyleColors.SelectedIndex >= 0 Then

                If Not mvarPivotGraph2D Is Nothing Then

                    '** Color generation options
                    Dim I As Integer = 0
                    For Each ColorGenEnum As C1.Win.C1Chart.ColorGeneration In [Enum].GetValues(GetType(C1.Win.C1Chart.ColorGeneration))

                        If mvarPivotGraph2D.ColorGeneration = ColorGenEnum Then
                            '** Set
                            Me.C1InputPanelStyleColors.SelectedIndex = I
                            Exit For
                        End If

                        I = I + 1
                    Next

                End If

            End If

        Catch ex As Exception

        End Try

        mvarFirstPass = False

    End Sub
#End Region
#End Region

End Class
