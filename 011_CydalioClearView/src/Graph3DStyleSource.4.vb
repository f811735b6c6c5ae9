' Binds a style editor panel to the 3D chart. Picking an area in CboSelectedArea loads that area's
' Style into the colour, font, alignment, hatch, gradient, border and rotation controls. The click
' handlers write colour and font choices back to the selected Style, or to the chart area's
' background when IsPlotAreaSelected holds. InitialiseControlState raises mvarFirstPass while it
' fills the controls, so the area selector's handler returns early during a load. Each handler
' reads Style and IsPlotAreaSelected before it writes anything.
Imports C1.Win.C1Chart3D
Imports Cydalio.Win.OLAP

Partial Public Class Graph3DStyleSource
    Inherits System.Windows.Forms.UserControl

#Region "Declarations"

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Fills the editing controls from MyStyle. It first disables the style-only controls, then,
    ''' unless the plot area applies, re-enables them and copies each Style property into them.
    ''' MyStyle is only read here, never reassigned.
    ''' </summary>
    Private Sub InitialiseControlState(ByRef MyStyle As Style)
        Dim mvarGraph As PivotGraph3D
        Dim mvarBoolean As Boolean
        ' The flag is raised for the whole fill and lowered after the Try, so
        ' CboSelectedArea_SelectedIndexChanged exits early during a load. Because the Catch
        ' swallows every exception, the flag is reset even when an assignment fails.
        mvarFirstPass = True
        Try
            mvarBoolean = MyStyle Is Nothing
            ' With no style nothing is disabled or changed, and the controls keep whatever the
            ' previous load left in them.
            If mvarBoolean = True Then Exit Try
            TBFONT.Enabled = False
            ButtonBorderColor.Enabled = False
            CboHorizontal.Enabled = False
            CboVertical.Enabled = False
            CboHatch.Enabled = False
            NUDBorderWidth.Enabled = False
            ButtonFont.Enabled = False
            GHBorder.Enabled = False
            ButtonBackColor2.Enabled = False
            TBFONT.Enabled = False
            ButtonBorderColor.Enabled = False
            mvarBoolean = Me.IsPlotAreaSelected
            ' For the plot area only the first background colour is shown. It is taken from the
            ' chart's ChartArea rather than from MyStyle, and the style-only controls stay
            ' disabled.
            If mvarBoolean = True Then
                mvarGraph = Me.PivotGraph3D
                mvarBoolean = mvarGraph Is Nothing
                If mvarBoolean = True Then Exit Try
                ButtonBackcolor1.BackColor = mvarGraph.Chart3D.ChartArea.BackColor
            Else
                TBFONT.Enabled = True
                ButtonBorderColor.Enabled = True
                CboHorizontal.Enabled = True
                CboVertical.Enabled = True
                CboHatch.Enabled = True
                NUDBorderWidth.Enabled = True
                ButtonFont.Enabled = True
                GHBorder.Enabled = True
                ButtonBackcolor1.BackColor = MyStyle.BackColor
                ButtonBackColor2.BackColor = MyStyle.BackColor2
                TBFONT.Font = MyStyle.Font
                ButtonForeColor.BackColor = MyStyle.ForeColor
                ButtonBorderColor.BackColor = MyStyle.Border.Color
                ' Each combo is positioned by the enum's integer value, so its items must be
                ' listed in enum order. For example, a HatchStyle whose value is 3 selects the
                ' fourth entry of CboHatch.
                CboGradient.SelectedIndex = CInt(MyStyle.GradientStyle)
                CboHorizontal.SelectedIndex = CInt(MyStyle.AlignHorz)
                CboVertical.SelectedIndex = CInt(MyStyle.AlignVert)
                CboHatch.SelectedIndex = CInt(MyStyle.HatchStyle)
                ' A value outside the NumericUpDown's Minimum to Maximum range throws here. The
                ' Catch swallows it, so CboRotation is left unchanged.
                NUDBorderWidth.Value = CInt(MyStyle.Border.Thickness)
                ' Rotation is shown through its text form rather than by selecting an index.
                CboRotation.Text = MyStyle.Rotation.ToString()
            End If
        Catch ex As Exception
        End Try
        mvarFirstPass = False
    End Sub

#End Region

#Region "Object Properties"

    Public ReadOnly Property Caller() As IPowerPanel
        Get
            Caller = mvarCaller
        End Get
    End Property

    ''' <summary>
    ''' Reloads the editor when the user picks another area, passing the item's Value as the Style.
    ''' It is skipped while mvarFirstPass is set or when no ComboItemStyle with a Value is selected.
    ''' </summary>
    Private Sub CboSelectedArea_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboSelectedArea.SelectedIndexChanged
        Dim mvarSelectedItem As ComboItemStyle
        Dim mvarSelectedObject As Object
        Dim mvarBooleanValue As Boolean
        mvarBooleanValue = mvarFirstPass
        If mvarBooleanValue = True Then Exit Sub
        mvarBooleanValue = cboSelectedArea.Items.Count < 0
        If mvarBooleanValue = True Then Exit Sub
        mvarBooleanValue = cboSelectedArea.SelectedIndex < 0
        If mvarBooleanValue = True Then Exit Sub
        mvarSelectedObject = cboSelectedArea.SelectedItem
        mvarBooleanValue = mvarSelectedObject Is Nothing
        If mvarBooleanValue = True Then Exit Sub
        ' This is an exact type comparison, so an item whose class derives from ComboItemStyle is
        ' ignored as well.
        mvarBooleanValue = mvarSelectedObject.GetType IsNot GetType(ComboItemStyle)
        If mvarBooleanValue = True Then Exit Sub
        mvarSelectedItem = CType(mvarSelectedObject, ComboItemStyle)
        mvarBooleanValue = mvarSelectedItem.Value Is Nothing
        If mvarBooleanValue = True Then Exit Sub
        InitialiseControlState(CType(mvarSelectedItem.Value, Style))
    End Sub

    Public ReadOnly Property PivotGraph3D() As PivotGraph3D
        Get
            PivotGraph3D = mvarPivotGraph
        End Get
    End Property

    ''' <summary>
    ''' Returns Nothing when nothing is selected, when the item is not exactly a ComboItemStyle, or
    ''' when it has no Style. Every click handler stops on Nothing before opening a dialog.
    ''' </summary>
    Public ReadOnly Property Style() As Style
        Get
            Dim mvarSelectedItem As ComboItemStyle
            Dim mvarSelectedObject As Object
            Dim mvarBooleanValue As Boolean
            mvarSelectedObject = cboSelectedArea.SelectedItem
            mvarBooleanValue = mvarSelectedObject Is Nothing
            If mvarBooleanValue = True Then Return Nothing
            mvarBooleanValue = mvarSelectedObject.GetType IsNot GetType(ComboItemStyle)
            If mvarBooleanValue = True Then Return Nothing
            mvarSelectedItem = CType(mvarSelectedObject, ComboItemStyle)
            mvarBooleanValue = mvarSelectedItem.Style Is Nothing
            If mvarBooleanValue = True Then Return Nothing
            Style = mvarSelectedItem.Style
        End Get
    End Property


    ''' <summary>
    ''' Computed only from whether ItemStyles holds the STYLE_NAME_PLOT_AREA key; cboSelectedArea's
    ''' current selection is not read here.
    ''' </summary>
    Public ReadOnly Property IsPlotAreaSelected() As Boolean
        Get
            Dim mvarBoolean1 As Boolean
            Dim mvarBoolean2 As Boolean
            mvarBoolean2 = IsNothing(Me.ItemStyles)
            If mvarBoolean2 = True Then
                mvarBoolean1 = False
            Else
                ' True when the item picked in cboSelectedArea is the plot area. False when
                ' ItemStyles is Nothing.
                mvarBoolean1 = Me.ItemStyles.ContainsKey(STYLE_NAME_PLOT_AREA)
            End If
            IsPlotAreaSelected = mvarBoolean1
        End Get
    End Property

#End Region

#Region "Control1_EventHandlers"

    ''' <summary>
    ''' Opens the colour dialog preset to the indicator's colour. On OK the indicator is updated,
    ''' and the colour goes to the chart area's background when IsPlotAreaSelected holds, otherwise
    ''' to the selected Style's BackColor. A Style must be selected even in the plot area case.
    ''' </summary>
    Private Sub OnButtonBackcolor1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonBackcolor1.Click
        Dim mvarGraph As PivotGraph3D
        Dim mvarBoolean As Boolean
        mvarBoolean = Me.Style Is Nothing
        If mvarBoolean = True Then Exit Sub
        ' set the current selected color
        Me.ColorDialog1.FullOpen = True
        Me.ColorDialog1.Color = Me.ButtonBackcolor1.BackColor
        mvarBoolean = Me.ColorDialog1.ShowDialog = DialogResult.OK
        If mvarBoolean = True Then
            ' the end user pressed ok. Save the selected color in the color indicator 
            Me.ButtonBackcolor1.BackColor = Me.ColorDialog1.Color
            mvarBoolean = Me.IsPlotAreaSelected
            If mvarBoolean = True Then
                mvarGraph = Me.PivotGraph3D
                mvarBoolean = mvarGraph Is Nothing
                If mvarBoolean = True Then Exit Sub
                mvarGraph.Chart3D.ChartArea.BackColor = Me.ColorDialog1.Color
            Else
                Me.Style.BackColor = Me.ColorDialog1.Color
            End If
        End If
    End Sub

    ''' <summary>
    ''' Follows the same flow for the second gradient colour. In the plot area case only the
    ''' indicator changes, and no Style or chart property is written.
    ''' </summary>
    Private Sub OnButtonBackColor2(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonBackColor2.Click
        Dim mvarBoolean As Boolean
        mvarBoolean = Me.Style Is Nothing
        If mvarBoolean = True Then Exit Sub
        ' set the current selected color
        Me.ColorDialog1.FullOpen = True
        Me.ColorDialog1.Color = Me.ButtonBackColor2.BackColor
        mvarBoolean = Me.ColorDialog1.ShowDialog = DialogResult.OK
        If mvarBoolean = True Then
            ' the end user pressed ok. Save the selected color in the color indicator 
            Me.ButtonBackColor2.BackColor = Me.ColorDialog1.Color
            mvarBoolean = Me.IsPlotAreaSelected
            If mvarBoolean = True Then Exit Sub
            Me.Style.BackColor2 = Me.ColorDialog1.Color
        End If
    End Sub

    Private Sub OnButtonFont(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonFont.Click
        Dim mvarBoolean As Boolean
        mvarBoolean = Me.Style Is Nothing
        If mvarBoolean = True Then Exit Sub
        Me.FontDialog1.Font = Me.TBFONT.Font
        ' Any dialog result other than Cancel counts as acceptance.
        mvarBoolean = Not (Me.FontDialog1.ShowDialog = DialogResult.Cancel)
        If mvarBoolean = True Then
            ' The text box shows only the family name, while the full font, including size and
            ' style, is stored in the Style.
            Me.TBFONT.Text = Me.FontDialog1.Font.FontFamily.Name
            Me.Style.Font = Me.FontDialog1.Font
        End If
    End Sub

#End Region
End Class
