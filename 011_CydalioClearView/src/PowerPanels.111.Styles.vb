Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Ribbon
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Win.OLAP

Partial Public Class PowerPanels

' Moved out of PowerPanels.111.vb: InitialisePivotTableStyles fills a style combo box
' (RCBPivotTableStyles, LoadPivotTableStyles, PivotTableStyles.Default) and reads styles by name
' and description from an IPivotTableStyle of another design (Item, GetDescription); none of these
' exist and nothing calls it, so it stays out of the build (README).

    Private Sub InitialisePivotTableStyles()

        Dim ItmPivotTableStyle As IPivotTableStyle
        Dim MyStyle As CellStyle
        Dim MyMenuString As String
        Dim MyString2 As String

        LoadPivotTableStyles()
        ItmPivotTableStyle = Me.IPivotTableStyle
        ' The groups are disabled before the early return so the ribbon cannot edit a style
        ' when there is no table style to apply it to.
        RCBPivotTableStyles.Enabled = Not ItmPivotTableStyle Is Nothing
        RGFont.Enabled = Not ItmPivotTableStyle Is Nothing
        RGAlignment.Enabled = Not ItmPivotTableStyle Is Nothing
        RGBorder.Enabled = Not ItmPivotTableStyle Is Nothing
        If ItmPivotTableStyle Is Nothing Then Return

        MyStyle = Nothing
        MyMenuString = String.Empty

        If Not RCBPivotTableStyles.SelectedItem Is Nothing Then
            MyStyle = CType(ItmPivotTableStyle.Item(RCBPivotTableStyles.SelectedItem.Text), CellStyle)
            If Not MyStyle Is Nothing Then
                MyMenuString = ItmPivotTableStyle.GetDescription(RCBPivotTableStyles.SelectedItem.Text)
            End If
        End If

        ' Falls back to the default style when nothing is selected or the selected name has no
        ' style.
        If MyStyle Is Nothing Then
            RCBPivotTableStyles.SelectedValue = PivotTableStyles.Default
            MyStyle = CType(ItmPivotTableStyle.Item(RCBPivotTableStyles.SelectedItem.Text), CellStyle)
            If Not MyStyle Is Nothing Then
                MyMenuString = ItmPivotTableStyle.GetDescription(RCBPivotTableStyles.SelectedItem.Text)
            End If
        End If

        ' Stays "(none)" when no style was found or its description is empty.
        RCBPivotTableStyles.Text = "(none)"

        If Not MyStyle Is Nothing Then
            If Not String.IsNullOrEmpty(MyMenuString) Then
                MyString2 = MyMenuString
                ' Long descriptions are cut to 20 characters plus "...", so a 25-character
                ' description shows as 23 characters.
                If MyString2.Length > 20 Then
                    RCBPivotTableStyles.Text = String.Concat(MyString2.Substring(0, Math.Min(20, MyString2.Length)), "...")
                Else
                    RCBPivotTableStyles.Text = MyMenuString
                End If
            End If
            ResetStyle(MyStyle)
        End If
    End Sub


End Class
