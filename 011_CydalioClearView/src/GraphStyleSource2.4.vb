' Left out (README): a second graph style explorer (GraphStyleSource is the built one, in GraphStylesExplorer): nothing that builds creates it.
Imports C1.Win.C1Chart
Imports Cydalio.Win.OLAP

Partial Public Class GraphStyleSource2 : Inherits System.Windows.Forms.UserControl

#Region "                Properties"

    ''' <summary>
    ''' Returns the stored graph unchanged. The plot-area branches below read colours from it and
    ''' write colours to it, and they do nothing when it is Nothing.
    ''' </summary>
    Public ReadOnly Property PivotGraph2D() As Cydalio.Win.OLAP.PivotGraph
        Get
            Return Me.mvarPivotGraph2D
        End Get
    End Property

    ''' <summary>
    ''' Gives the chart Style behind the selected entry of cboSelectedArea. It returns Nothing when
    ''' no entry is selected, when the entry's runtime type is not exactly ComboItemStyle (a derived
    ''' type also fails the GetType comparison), or when the entry holds no style. Each button
    ''' handler below checks this first, so with nothing usable selected no dialog opens.
    ''' </summary>
    Public ReadOnly Property Style() As C1.Win.C1Chart.Style
        Get
            Dim MyItem As GraphStyleSource2.ComboItemStyle
            Dim MyValue As Object

            MyValue = Me.cboSelectedArea.SelectedItem
            If MyValue Is Nothing Then
                Return Nothing
            ElseIf Not MyValue.GetType Is GetType(GraphStyleSource2.ComboItemStyle) Then
                Return Nothing
            Else
                MyItem = MyValue
                If MyItem.Style Is Nothing Then
                    Return Nothing
                Else
                    Return MyItem.Style
                End If
            End If
        End Get
    End Property

    ''' <summary>
    ''' Runs the same checks as Style but returns String.Empty instead of Nothing. An entry with a
    ''' name but no Style also gives String.Empty, so a name is only reported for entries that can
    ''' actually be edited.
    ''' </summary>
    Public ReadOnly Property StyleName() As String
        Get
            Dim MyItem As GraphStyleSource2.ComboItemStyle
            Dim MyValue As Object

            MyValue = Me.cboSelectedArea.SelectedItem
            If MyValue Is Nothing Then
                Return String.Empty
            ElseIf Not MyValue.GetType Is GetType(GraphStyleSource2.ComboItemStyle) Then
                Return String.Empty
            Else
                MyItem = MyValue
                If MyItem.Style Is Nothing Then
                    Return String.Empty
                Else
                    Return MyItem.StyleName
                End If
            End If
        End Get
    End Property

    ''' <summary>
    ''' String.Equals with two strings compares ordinally and case-sensitively, so a name that
    ''' differs from STYLE_NAME_PLOT_AREA only in letter case counts as not the plot area.
    ''' </summary>
    Public ReadOnly Property IsPlotAreaSelected() As Boolean
        Get
            If String.IsNullOrEmpty(Me.StyleName) Then
                Return False
            Else
                Return String.Equals(Me.StyleName, STYLE_NAME_PLOT_AREA)
            End If
        End Get
    End Property

#End Region

    ''' <summary>
    ''' mvarFirstPass stays True for the whole load, so CboSelectedArea_SelectedIndexChanged returns
    ''' at once during it. The reset sits after the Try block, so it runs even when a step throws.
    ''' </summary>
    Private Sub InitialiseControlState(ByRef MyStyle As C1.Win.C1Chart.Style)
        Me.mvarFirstPass = True
        Try
            If MyStyle Is Nothing Then
            Else

                ' Disables the controls that only apply to a style. They are re-enabled only for a
                ' non-plot-area selection, so choosing the plot area leaves font, border and
                ' alignment disabled.
                Me.btnFont.Enabled = False
                Me.btnBorderColor.Enabled = False
                Me.cboHorizontalAlignment.Enabled = False
                Me.cboVerticalAlignment.Enabled = False
                Me.cboRotation.Enabled = False
                Me.cboBorderStyle.Enabled = False
                Me.lblFont.Enabled = False
                Me.lblBorder.Enabled = False
                Me.lblAlignment.Enabled = False

                If Not Me.IsPlotAreaSelected Then
                    Me.btnFont.Enabled = True
                    Me.btnBorderColor.Enabled = True
                    Me.cboHorizontalAlignment.Enabled = True
                    Me.cboVerticalAlignment.Enabled = True
                    Me.cboRotation.Enabled = True
                    Me.cboBorderStyle.Enabled = True
                    Me.lblFont.Enabled = True
                    Me.lblBorder.Enabled = True
                    Me.lblAlignment.Enabled = True

                    Me.btnBackColor1.BackColor = MyStyle.BackColor
                    Me.btnBackColorStyle2.BackColor = MyStyle.BackColor2
                    Me.btnFont.Font = MyStyle.Font
                    Me.btnForeColor.BackColor = MyStyle.ForeColor
                    Me.btnBorderColor.BackColor = MyStyle.Border.Color
                    ' Each combo index is taken from the enum's integer value, so the items must
                    ' be listed in the enum's order; for example, a value of 2 selects the third
                    ' item. An index outside the list throws, the Catch below takes it, and every
                    ' control after that step keeps its earlier value.
                    Me.cboGradientStyle.SelectedIndex = CInt(MyStyle.GradientStyle)
                    Me.cboHorizontalAlignment.SelectedIndex = CInt(MyStyle.HorizontalAlignment)
                    Me.cboVerticalAlignment.SelectedIndex = CInt(MyStyle.VerticalAlignment)
                    Me.cboRotation.SelectedIndex = CInt(MyStyle.Rotation)
                    Me.cboBorderStyle.SelectedIndex = CInt(MyStyle.Border.BorderStyle)
                    ' The hatch style is selected by matching the enum member's name as text, not
                    ' by index.
                    Me.cboHatchStyle.Text = MyStyle.HatchStyle.ToString()
                Else
                    ' For the plot area the colours and gradient come from the graph's PlotArea
                    ' rather than from the selected Style. Font, border and alignment are not
                    ' loaded.
                    Dim MyPivotGraph As Cydalio.Win.OLAP.PivotGraph = Me.PivotGraph2D

                    If MyPivotGraph Is Nothing Then
                    Else
                        Me.btnBackColor1.BackColor = MyPivotGraph.ChartArea.PlotArea.BackColor
                        Me.btnBackColorStyle2.BackColor = MyPivotGraph.ChartArea.PlotArea.BackColor2
                        Me.btnForeColor.BackColor = MyPivotGraph.ChartArea.PlotArea.ForeColor
                        Me.cboGradientStyle.SelectedIndex = CInt(MyPivotGraph.ChartArea.PlotArea.GradientStyle)
                        Me.cboHatchStyle.Text = MyPivotGraph.ChartArea.PlotArea.HatchStyle.ToString()
                    End If
                End If

            End If

        Catch exc As Exception
        End Try
        Me.mvarFirstPass = False

    End Sub

#Region "                Event Handlers"

    ''' <summary>
    ''' Reloads the editing controls whenever the user picks another area, using the same type and
    ''' Nothing checks as the Style property.
    ''' </summary>
    Private Sub CboSelectedArea_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim MyItem As GraphStyleSource2.ComboItemStyle
        Dim MyValue As Object

        If Me.mvarFirstPass Then Exit Sub
        If Me.cboSelectedArea.Items.Count <= 0 Then Exit Sub
        ' No selection (-1) is skipped; every selected entry, the first included, reloads the
        ' controls from its style.
        If Me.cboSelectedArea.SelectedIndex < 0 Then Exit Sub

        MyValue = Me.cboSelectedArea.SelectedItem
        If MyValue Is Nothing Then
        ElseIf Not MyValue.GetType Is GetType(GraphStyleSource2.ComboItemStyle) Then
        Else
            MyItem = MyValue
            If MyItem.Style Is Nothing Then
            Else
                Me.InitialiseControlState(MyItem.Style)
            End If
        End If

    End Sub

    ''' <summary>
    ''' The colour dialog opens on the button's current colour. On OK the button shows the new
    ''' colour and the colour is written to the Style, or, for the plot area, to the graph's
    ''' PlotArea. If the plot area is selected but no graph is set, only the button changes.
    ''' </summary>
    Private Sub OnButtonBackcolor1(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim MyPivotGraph As PivotGraph

        If Not Me.Style Is Nothing Then
            Me.dlgColor1.FullOpen = True
            Me.dlgColor1.Color = Me.btnBackColor1.BackColor
            If Me.dlgColor1.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                Me.btnBackColor1.BackColor = Me.dlgColor1.Color
                If Not Me.IsPlotAreaSelected Then
                    Me.Style.BackColor = Me.dlgColor1.Color
                Else
                    MyPivotGraph = Me.PivotGraph2D
                    If MyPivotGraph Is Nothing Then
                    Else
                        MyPivotGraph.ChartArea.PlotArea.BackColor = Me.dlgColor1.Color
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Works like OnButtonBackcolor1 but edits BackColor2, using the same dialog and
    ''' btnBackColorStyle2.
    ''' </summary>
    Private Sub OnButtonBackColor2(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim MyPivotGraph As PivotGraph

        If Not Me.Style Is Nothing Then
            Me.dlgColor1.FullOpen = True
            Me.dlgColor1.Color = Me.btnBackColorStyle2.BackColor
            If Me.dlgColor1.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                Me.btnBackColorStyle2.BackColor = Me.dlgColor1.Color
                If Not Me.IsPlotAreaSelected Then
                    Me.Style.BackColor2 = Me.dlgColor1.Color
                Else
                    MyPivotGraph = Me.PivotGraph2D
                    If MyPivotGraph Is Nothing Then
                    Else
                        MyPivotGraph.ChartArea.PlotArea.BackColor2 = Me.dlgColor1.Color
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Starts the font dialog from the button's font, which InitialiseControlState copied from the
    ''' style. Any result other than Cancel is accepted. The chosen font goes to the selected Style
    ''' whether or not the plot area is selected, and the button's text shows only the family name.
    ''' </summary>
    Private Sub OnButtonFont(ByVal sender As Object, ByVal e As System.EventArgs)

        If Not Me.Style Is Nothing Then
            Me.do_font.Font = Me.btnFont.Font
            If Me.do_font.ShowDialog() <> System.Windows.Forms.DialogResult.Cancel Then
                Me.btnFont.Text = Me.do_font.Font.FontFamily.Name
                Me.Style.Font = Me.do_font.Font
            End If
        End If
    End Sub

    ''' <summary>
    ''' Follows the same pattern as the back-colour handlers, writing ForeColor to the Style, or to
    ''' the PlotArea when the plot area is selected.
    ''' </summary>
    Private Sub OnButtonForeColor(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim MyPivotGraph As PivotGraph

        If Not Me.Style Is Nothing Then
            Me.dlgColor1.FullOpen = True
            Me.dlgColor1.Color = Me.btnForeColor.BackColor
            If Me.dlgColor1.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                Me.btnForeColor.BackColor = Me.dlgColor1.Color
                If Not Me.IsPlotAreaSelected Then
                    Me.Style.ForeColor = Me.dlgColor1.Color
                Else
                    MyPivotGraph = Me.PivotGraph2D
                    If MyPivotGraph Is Nothing Then
                    Else
                        MyPivotGraph.ChartArea.PlotArea.ForeColor = Me.dlgColor1.Color
                    End If
                End If
            End If
        End If
    End Sub

#End Region


End Class
