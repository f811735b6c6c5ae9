' Left out: the font and colour pickers and change tracking of another dialog model (SelectColorHeader, SelectFont*, SetChanged); nothing wires them.
Imports Cydalio.Common

Namespace Win.OLAP.Source
Partial Public Class DialogExceptions
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    Private Sub OnLabelSelectMaximumBorderColorHeader(ByVal sender As Object, ByVal e As EventArgs)
        Dim blnResult As Boolean

        ' SelectColorHeader is shared by every colour handler, so it is seeded with this colour
        ' each time; otherwise it would open on the last colour picked elsewhere.
        SelectColorHeader.FullOpen = True
        SelectColorHeader.Color = SelectColorHeaderMaximumBorder.Color

        blnResult = (SelectColorHeader.ShowDialog() = DialogResult.OK)

        ' Only OK copies the colour back and calls SetChanged; a cancelled dialog leaves the
        ' stored colour and the change state untouched.
        If blnResult Then
            SelectColorHeaderMaximumBorder.Color = SelectColorHeader.Color
            SetChanged()
        End If
    End Sub
    Private Sub OnLabelSelectMinimumFontHeader(ByVal sender As Object, ByVal e As EventArgs)
        Dim blnResult As Boolean

        SelectFont.Font = SelectFontMinimum.Font
        ' Any result except Cancel is taken as acceptance.
        blnResult = (SelectFont.ShowDialog <> DialogResult.Cancel)

        If blnResult Then
            ' The label shows only the family name; the style and size are kept in Font on the
            ' next line.
            SelectFontMinimum.Text = SelectFont.Font.FontFamily.Name
            SelectFontMinimum.Font = SelectFont.Font
            SetChanged()
        End If
    End Sub
    Private Sub OnLabelSelectMinimumbackColorHeader(ByVal sender As Object, ByVal e As EventArgs)
        Dim blnResult As Boolean

        SelectColorHeader.FullOpen = True
        SelectColorHeader.Color = SelectColorHeaderMinimum.Color
        blnResult = (SelectColorHeader.ShowDialog = DialogResult.OK)

        If blnResult Then
            SelectColorHeaderMinimum.Color = SelectColorHeader.Color
            SetChanged()
        End If
    End Sub
    Private Sub OnLabelSelectMinimumForeColorHeader(ByVal sender As Object, ByVal e As EventArgs)
        Dim blnResult As Boolean

        SelectColorHeader.FullOpen = True
        SelectColorHeader.Color = SelectForeColorMinimum.Color
        blnResult = (SelectColorHeader.ShowDialog = DialogResult.OK)

        If blnResult Then
            SelectForeColorMinimum.Color = SelectColorHeader.Color
            SetChanged()
        End If
    End Sub
    Private Sub OnLabelSelectMinimumBorderColorHeader(ByVal sender As Object, ByVal e As EventArgs)
        Dim blnResult As Boolean

        SelectColorHeader.FullOpen = True
        SelectColorHeader.Color = SelectColorHeaderMinimumBorder.Color
        blnResult = (SelectColorHeader.ShowDialog = DialogResult.OK)

        If blnResult Then
            SelectColorHeaderMinimumBorder.Color = SelectColorHeader.Color
            SetChanged()
        End If
    End Sub
    Private Sub OnRBCheckedChanged(ByVal MySender As Object, ByVal e As System.EventArgs)
        If mvarFirstPass Then
            Exit Sub
        End If

        SetChanged()
    End Sub
    Private Sub OnC1ValueTextChanged(ByVal MySender As Object, ByVal e As EventArgs)
        If mvarFirstPass Then
            Exit Sub
        End If

        SetChanged()
    End Sub

End Class
End Namespace
