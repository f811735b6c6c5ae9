' Lets the user edit a chart style's colours, alignments, gradient, hatch, border and rotation,
' and writes colour choices back to the chart. Choosing an entry in the area combo passes that
' entry's style to InitialiseControlState, which fills the editing controls. While it does so,
' mvarFirstPass is set so that change handlers do no work. When point labels are selected, values
' are read from and written to the pivot graph's default label style instead, and the border,
' gradient, hatch and vertical controls stay disabled.
Option Explicit On

Imports System.ComponentModel

Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Chart

Imports Cydalio.Common
Imports Cydalio.Win.Controls

Partial Public Class GraphStyleSource
    Inherits UserControl

    ''' <summary>
    ''' Disables the style-only controls first, so they are re-enabled only in the non-label branch.
    ''' If the style is Nothing, or the label branch has no pivot graph, the method leaves the Try
    ''' early with those controls left disabled.
    ''' </summary>
    Private Sub InitialiseControlState(ByRef MyStyle As C1.Win.C1Chart.Style)

        Dim MyPivotGraph As Cydalio.Win.OLAP.PivotGraph

        mvarFirstPass = True

        Try

            If MyStyle Is Nothing Then Exit Try

            Me.ButtonBorderColor.Enabled = False
            Me.CboGradient.Enabled = False
            Me.CboHatch.Enabled = False
            Me.CboVertical.Enabled = False
            Me.cboBorderStyle.Enabled = False

            If Me.IsPointLabelSelected Then

                MyPivotGraph = CType(PivotGraph2D, Cydalio.Win.OLAP.PivotGraph)

                If MyPivotGraph Is Nothing Then Exit Try

                Me.ButtonBackColor1.Color = MyPivotGraph.ChartLabels.DefaultLabelStyle.BackColor
                Me.ButtonForeColor.Color = MyPivotGraph.ChartLabels.DefaultLabelStyle.ForeColor
                Me.ButtonBackColor2.Color = MyPivotGraph.ChartLabels.DefaultLabelStyle.BackColor2
                ' The enum value is used as a list position, so the combo items must be in enum
                ' order. For example, an alignment value of 2 selects the third item.
                Me.CboHorizontal.SelectedIndex = CInt(MyPivotGraph.ChartLabels.DefaultLabelStyle.HorizontalAlignment)
                ' Rotation is shown as free text rather than as a list index, so any value the
                ' style holds can be displayed.
                Me.cboRotation.Text = MyPivotGraph.ChartLabels.DefaultLabelStyle.Rotation.ToString()

            Else

                Me.ButtonBorderColor.Enabled = True
                Me.CboGradient.Enabled = True
                Me.CboHatch.Enabled = True
                Me.CboVertical.Enabled = True
                Me.cboBorderStyle.Enabled = True

                Me.ButtonBackColor1.Color = MyStyle.BackColor
                Me.ButtonForeColor.Color = MyStyle.ForeColor
                Me.ButtonBackColor2.Color = MyStyle.BackColor2
                Me.ButtonBorderColor.Color = MyStyle.Border.Color
                Me.CboHorizontal.SelectedIndex = CInt(MyStyle.HorizontalAlignment)
                Me.CboGradient.SelectedIndex = CInt(MyStyle.GradientStyle)
                Me.CboHatch.SelectedIndex = CInt(MyStyle.HatchStyle)
                Me.CboVertical.SelectedIndex = CInt(MyStyle.VerticalAlignment)
                Me.cboBorderStyle.SelectedIndex = CInt(MyStyle.Border.BorderStyle)
                Me.cboRotation.Text = MyStyle.Rotation.ToString()

            End If

        Catch Ex As Exception
        End Try

        ' Reached after both normal completion and a swallowed exception, because the Catch block
        ' is empty. This means handlers are never left suppressed.
        mvarFirstPass = False

    End Sub


    Public ReadOnly Property Caller() As IPowerPanel

        Get
            Return mvarCaller
        End Get

    End Property

    Private Sub CboSelectedArea_SelectedIndexChanged(ByVal MySender As Object, ByVal e As System.EventArgs) Handles CboSelectedArea.SelectedIndexChanged

        Dim MySelectedItem As ComboItemStyle
        Dim i As Object

        ' Ignores selection changes while InitialiseControlState is filling the controls.
        If mvarFirstPass = True Then Exit Sub

        If Me.cboSelectedArea.Items.Count < 0 Then Exit Sub

        If Me.cboSelectedArea.SelectedIndex < 0 Then Exit Sub

        i = Me.cboSelectedArea.SelectedItem

        If i Is Nothing Then Exit Sub

        ' This is an exact type comparison, so an item whose type derives from ComboItemStyle is
        ' also ignored here.
        If i.GetType IsNot GetType(ComboItemStyle) Then Exit Sub

        MySelectedItem = CType(i, ComboItemStyle)

        If MySelectedItem.Style Is Nothing Then Exit Sub

        Dim MyStyle As C1.Win.C1Chart.Style = CType(MySelectedItem.Style, C1.Win.C1Chart.Style)

        InitialiseControlState(MyStyle)

    End Sub

    ''' <summary>
    ''' The point-label branches cast this value again to the same PivotGraph type before using it.
    ''' </summary>
    Public ReadOnly Property PivotGraph2D() As Cydalio.Win.OLAP.PivotGraph
        Get
            Return mvarPivotGraph2D
        End Get
    End Property

    ''' <summary>
    ''' Returns Nothing when nothing is selected, when the item is not exactly a ComboItemStyle, or
    ''' when the item carries no style. The colour handlers treat Nothing as "nothing to edit".
    ''' </summary>
    Public ReadOnly Property Style() As C1.Win.C1Chart.Style
        Get

            Dim i As Object = Me.cboSelectedArea.SelectedItem
            Dim MySelectedItem As ComboItemStyle

            If i Is Nothing Then

                Return Nothing ' custom style

            ElseIf i.GetType IsNot GetType(ComboItemStyle) Then

                Return Nothing

            Else

                MySelectedItem = CType(i, ComboItemStyle)

            End If

            If MySelectedItem.Style Is Nothing Then

                Return Nothing

            Else

                Return CType(MySelectedItem.Style, C1.Win.C1Chart.Style)

            End If

        End Get

    End Property

    ''' <summary>
    ''' Gives the item's text only when the item also carries a style, otherwise an empty string.
    ''' The DirectCast on Text requires that it holds a String at run time.
    ''' </summary>
    Public ReadOnly Property StyleName() As String

        Get

            Dim i As Object = Me.cboSelectedArea.SelectedItem
            Dim MySelectedItem As ComboItemStyle

            If i Is Nothing Then

                Return String.Empty ' custom style

            ElseIf i.GetType IsNot GetType(ComboItemStyle) Then

                Return String.Empty

            Else

                MySelectedItem = CType(i, ComboItemStyle)

            End If

            If MySelectedItem.Style Is Nothing Then

                Return String.Empty

            Else

                Return DirectCast(MySelectedItem.Text, String)

            End If

        End Get

    End Property

    ''' <summary>
    ''' An empty name gives False. Otherwise this is an ordinal, case-sensitive comparison against
    ''' STYLE_NAME_PLOT_AREA.
    ''' </summary>
    Public ReadOnly Property IsPlotAreaSelected() As Boolean

        Get

            Dim rvBool1 As Boolean

            If String.IsNullOrEmpty(Me.StyleName) Then

                rvBool1 = False

            Else

                rvBool1 = String.Equals(Me.StyleName, STYLE_NAME_PLOT_AREA)

            End If

            Return rvBool1

        End Get

    End Property

#Region "Event Handlers"

    ''' <summary>
    ''' Requires a selected style even when the point-label branch writes only to the pivot graph.
    ''' The dialog opens seeded with the button's current colour, and nothing changes unless the
    ''' user confirms with OK.
    ''' </summary>
    Private Sub OnButtonBackcolor1(ByVal MySender As System.Object, ByVal e As System.EventArgs) Handles ButtonBackcolor1.Click

        Dim MyPivotGraph As Cydalio.Win.OLAP.PivotGraph

        If Me.Style Is Nothing Then Exit Sub

        Me.dialogColor.FullOpen = True
        Me.dialogColor.Color = Me.ButtonBackColor1.Color

        If Me.dialogColor.ShowDialog = DialogResult.OK Then

            ' The button is updated before the target is chosen, so it shows the new colour even
            ' if the pivot graph is Nothing.
            Me.ButtonBackColor1.Color = Me.dialogColor.Color

            If Me.IsPointLabelSelected Then

                MyPivotGraph = CType(PivotGraph2D, Cydalio.Win.OLAP.PivotGraph)

                If (MyPivotGraph Is Nothing) = False Then

                    MyPivotGraph.ChartLabels.DefaultLabelStyle.BackColor = Me.dialogColor.Color

                End If

            Else

                Me.Style.BackColor = Me.dialogColor.Color

            End If

        End If

    End Sub

    ''' <summary>
    ''' Mirrors OnButtonBackcolor1 but for the second gradient colour (BackColor2), with the same
    ''' rules on a missing style and on cancelling the dialog.
    ''' </summary>
    Private Sub OnButtonBackColor2(ByVal MySender As System.Object, ByVal e As System.EventArgs) Handles ButtonBackColor2.Click

        Dim MyPivotGraph As Cydalio.Win.OLAP.PivotGraph

        If Me.Style Is Nothing Then Exit Sub

        Me.dialogColor.FullOpen = True
        Me.dialogColor.Color = Me.ButtonBackColor2.Color

        If Me.dialogColor.ShowDialog = DialogResult.OK Then

            Me.ButtonBackColor2.Color = Me.dialogColor.Color

            If Me.IsPointLabelSelected Then

                MyPivotGraph = CType(PivotGraph2D, Cydalio.Win.OLAP.PivotGraph)

                If (MyPivotGraph Is Nothing) = False Then

                    MyPivotGraph.ChartLabels.DefaultLabelStyle.BackColor2 = Me.dialogColor.Color

                End If

            Else

                ' Writes to the selected style object itself, so the chart element using that
                ' style picks up the change.
                Me.Style.BackColor2 = Me.dialogColor.Color

            End If

        End If

    End Sub


#End Region


End Class
