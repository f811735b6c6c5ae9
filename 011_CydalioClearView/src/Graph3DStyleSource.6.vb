' Maps the hatch pattern picked in a combo box onto the HatchStyle of the style object that this
' user control edits. When the selection changes, the handler checks that the control is ready,
' reads the text value carried by the selected InputOption item, and converts that text to the
' matching HatchStyleEnum member. The handler has the EventHandler signature but no Handles clause
' here, so it does nothing until it is attached to an event.
Imports C1.Win.C1Chart3D
Imports Cydalio.ClearView.General
Imports C1.Win.C1InputPanel
Imports C1.Win.C1SuperTooltip
Imports Cydalio.Common


Partial Public Class Graph3DStyleSource
    Inherits System.Windows.Forms.UserControl

#Region " Style Properties "

    ''' <summary>
    ''' The hatch is written straight into Me.Style, so any other code that reads Style sees the new
    ''' pattern as soon as this returns. No value is returned and no other state is changed.
    ''' </summary>
    Private Sub OnComboHatch(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim input As String
        ' The class field is copied to a local and then tested once, so a change to mvarFirstPass
        ' later in the call has no effect here.
        Dim FirstPass As Boolean = mvarFirstPass

        ' While the first-pass flag is set, selection changes are ignored and the style is not
        ' touched.
        If FirstPass Then Exit Sub
        ' With no style attached there is nothing to write, so the handler leaves without reading
        ' the combo.
        If Me.Style Is Nothing Then Exit Sub

        ' SelectedIndex is -1 when nothing is selected, and then nothing is written.
        If cboHatch.SelectedIndex >= 0 Then
            ' While IsUpdating is True the combo's selection is not copied back into the style.
            ' This check runs only after a valid index is found.
            If Me.IsUpdating Then Exit Sub

            ' Each item must be an InputOption whose Value is a String. CType fails on any other
            ' item type, and DirectCast throws InvalidCastException when Value is not a String.
            input = DirectCast(CType(cboHatch.Items(cboHatch.SelectedIndex), InputOption).Value, String)

            ' Each Case string is spelled exactly like the enum member it sets, so an item with
            ' the value "Percent25" sets HatchStyleEnum.Percent25. There is no Case Else, so a
            ' value that matches no case leaves the current hatch style unchanged.
            Select Case input
                ' "None" gets its own case and sets the hatch style to HatchStyleEnum.None.
                Case "None"
                    Me.Style.HatchStyle = HatchStyleEnum.None
                Case "BackwardDiagonal"
                    Me.Style.HatchStyle = HatchStyleEnum.BackwardDiagonal
                Case "Cross"
                    Me.Style.HatchStyle = HatchStyleEnum.Cross
                Case "DarkDownwardDiagonal"
                    Me.Style.HatchStyle = HatchStyleEnum.DarkDownwardDiagonal
                Case "DarkHorizontal"
                    Me.Style.HatchStyle = HatchStyleEnum.DarkHorizontal
                Case "DarkUpwardDiagonal"
                    Me.Style.HatchStyle = HatchStyleEnum.DarkUpwardDiagonal
                Case "DarkVertical"
                    Me.Style.HatchStyle = HatchStyleEnum.DarkVertical
                Case "DashedDownwardDiagonal"
                    Me.Style.HatchStyle = HatchStyleEnum.DashedDownwardDiagonal
                Case "DashedHorizontal"
                    Me.Style.HatchStyle = HatchStyleEnum.DashedHorizontal
                Case "DashedUpwardDiagonal"
                    Me.Style.HatchStyle = HatchStyleEnum.DashedUpwardDiagonal
                Case "DashedVertical"
                    Me.Style.HatchStyle = HatchStyleEnum.DashedVertical
                Case "DiagonalBrick"
                    Me.Style.HatchStyle = HatchStyleEnum.DiagonalBrick
                Case "Divot"
                    Me.Style.HatchStyle = HatchStyleEnum.Divot
                Case "DottedDiamond"
                    Me.Style.HatchStyle = HatchStyleEnum.DottedDiamond
                Case "DottedGrid"
                    Me.Style.HatchStyle = HatchStyleEnum.DottedGrid
                Case "ForwardDiagonal"
                    Me.Style.HatchStyle = HatchStyleEnum.ForwardDiagonal
                Case "Horizontal"
                    Me.Style.HatchStyle = HatchStyleEnum.Horizontal
                Case "HorizontalBrick"
                    Me.Style.HatchStyle = HatchStyleEnum.HorizontalBrick
                Case "LargeCheckerBoard"
                    Me.Style.HatchStyle = HatchStyleEnum.LargeCheckerBoard
                Case "LargeConfetti"
                    Me.Style.HatchStyle = HatchStyleEnum.LargeConfetti
                Case "LightDownwardDiagonal"
                    Me.Style.HatchStyle = HatchStyleEnum.LightDownwardDiagonal
                Case "LightHorizontal"
                    Me.Style.HatchStyle = HatchStyleEnum.LightHorizontal
                Case "LightUpwardDiagonal"
                    Me.Style.HatchStyle = HatchStyleEnum.LightUpwardDiagonal
                Case "LightVertical"
                    Me.Style.HatchStyle = HatchStyleEnum.LightVertical
                Case "NarrowHorizontal"
                    Me.Style.HatchStyle = HatchStyleEnum.NarrowHorizontal
                Case "NarrowVertical"
                    Me.Style.HatchStyle = HatchStyleEnum.NarrowVertical
                Case "OutlinedDiamond"
                    Me.Style.HatchStyle = HatchStyleEnum.OutlinedDiamond
                ' The Percent cases follow the steps the enum offers: 05, 10, 20, 25, 30, 40, 50,
                ' 60, 70, 75, 80 and 90. The Value text must carry the leading zero, as in
                ' "Percent05", or it will not match.
                Case "Percent05"
                    Me.Style.HatchStyle = HatchStyleEnum.Percent05
                Case "Percent10"
                    Me.Style.HatchStyle = HatchStyleEnum.Percent10
                Case "Percent20"
                    Me.Style.HatchStyle = HatchStyleEnum.Percent20
                Case "Percent25"
                    Me.Style.HatchStyle = HatchStyleEnum.Percent25
                Case "Percent30"
                    Me.Style.HatchStyle = HatchStyleEnum.Percent30
                Case "Percent40"
                    Me.Style.HatchStyle = HatchStyleEnum.Percent40
                Case "Percent50"
                    Me.Style.HatchStyle = HatchStyleEnum.Percent50
                Case "Percent60"
                    Me.Style.HatchStyle = HatchStyleEnum.Percent60
                Case "Percent70"
                    Me.Style.HatchStyle = HatchStyleEnum.Percent70
                Case "Percent75"
                    Me.Style.HatchStyle = HatchStyleEnum.Percent75
                Case "Percent80"
                    Me.Style.HatchStyle = HatchStyleEnum.Percent80
                Case "Percent90"
                    Me.Style.HatchStyle = HatchStyleEnum.Percent90
                Case "Plaid"
                    Me.Style.HatchStyle = HatchStyleEnum.Plaid
                Case "Shingle"
                    Me.Style.HatchStyle = HatchStyleEnum.Shingle
                Case "SmallCheckerBoard"
                    Me.Style.HatchStyle = HatchStyleEnum.SmallCheckerBoard
                Case "SmallConfetti"
                    Me.Style.HatchStyle = HatchStyleEnum.SmallConfetti
                Case "SmallGrid"
                    Me.Style.HatchStyle = HatchStyleEnum.SmallGrid
                Case "SolidDiamond"
                    Me.Style.HatchStyle = HatchStyleEnum.SolidDiamond
                Case "Sphere"
                    Me.Style.HatchStyle = HatchStyleEnum.Sphere
                Case "Trellis"
                    Me.Style.HatchStyle = HatchStyleEnum.Trellis
                Case "Vertical"
                    Me.Style.HatchStyle = HatchStyleEnum.Vertical
                Case "Wave"
                    Me.Style.HatchStyle = HatchStyleEnum.Wave
                Case "Weave"
                    Me.Style.HatchStyle = HatchStyleEnum.Weave
                Case "WideDownwardDiagonal"
                    Me.Style.HatchStyle = HatchStyleEnum.WideDownwardDiagonal
                Case "WideUpwardDiagonal"
                    Me.Style.HatchStyle = HatchStyleEnum.WideUpwardDiagonal
                ' ZigZag is the last mapped value. A new entry added to the combo needs its own
                ' Case here, or selecting it will not change the style.
                Case "ZigZag"
                    Me.Style.HatchStyle = HatchStyleEnum.ZigZag
            End Select
        End If
    End Sub

#End Region

End Class
