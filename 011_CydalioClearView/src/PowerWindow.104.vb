' Ribbon font controls change the font of the selected pivot grid cell style, and the changed
' style is then passed to the pivot table style object. Both handlers return early while
' mvarStyleFieldChanged or mvarFirstPass is set, or when GetSelectedStyle returns Nothing. Any
' exception while building the font is swallowed, so the style keeps its old font.
Imports C1.Win.C1FlexGrid

Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm


#Region " Class Variables "
#Region "Pivot Table Styles"
#End Region
#End Region

#Region " Class Properties "
#End Region

#Region " Class Method "
    Private Sub OnPivotTableStyleChanged(ByVal MyStyle As CellStyle)
        Dim tempTableStyle As Cydalio.Win.OLAP.IPivotTableStyle

        tempTableStyle = IPivotTableStyle

        ' When IPivotTableStyle is Nothing, the CellStyle keeps its edit but nothing is forwarded.
        If tempTableStyle IsNot Nothing Then
            tempTableStyle.OnPivotTableStyleChanged(MyStyle)
        End If
    End Sub
    Private Sub OnRCBFontNamesChanged(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        If mvarStyleFieldChanged Then
            Exit Sub
        End If

        If mvarFirstPass Then
            Exit Sub
        End If

        Try
            Dim ts As CellStyle = GetSelectedStyle()

            If ts Is Nothing Then
                Exit Sub
            End If

            ' CSng throws on size text that is not a number, and the catch below swallows it,
            ' leaving the style unchanged. The size is taken in points; bold, italic and underline
            ' are kept.
            Dim myfnt As Font = New Font(RCBFontNames.Text, CSng(RCBFontSize.Text), ts.Font.Style, GraphicsUnit.Point)
            ' The font is changed on the selected CellStyle object itself, and that same object is
            ' then forwarded.
            ts.Font = myfnt
            OnPivotTableStyleChanged(ts)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub OnRBBoldItalicUnderline(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If mvarStyleFieldChanged Then
            Exit Sub
        End If

        If mvarFirstPass Then
            Exit Sub
        End If

        Try
            Dim CurrentStyle As CellStyle = GetSelectedStyle()
            Dim CurrentFont As Font

            If CurrentStyle Is Nothing Then
                Exit Sub
            End If

            ' Select Case True takes the first checked button in the order bold, italic,
            ' underline, so styles never combine. For example, Bold and Italic both checked gives
            ' Bold only, and none checked gives Regular. Family and size are kept.
            Select Case True
                Case RBBold.Checked
                    CurrentFont = New Font(CurrentStyle.Font, FontStyle.Bold)
                Case RBItalic.Checked
                    CurrentFont = New Font(CurrentStyle.Font, FontStyle.Italic)
                Case RBUnderline.Checked
                    CurrentFont = New Font(CurrentStyle.Font, FontStyle.Underline)
                Case Else
                    CurrentFont = New Font(CurrentStyle.Font, FontStyle.Regular)
            End Select

            CurrentStyle.Font = CurrentFont
            OnPivotTableStyleChanged(CurrentStyle)
        Catch ex As Exception
        End Try
    End Sub
#End Region

End Class
