Partial Public Class PowerPanels

    Private Const BORDERCOLOR_TEXT As String = "Border Color"
    Private Const BORDERCOLORPICKER_TEXT As String = "Color"
    Private Const BORDERDIRECTION_TEXT As String = "Border Direction"
    Private ReadOnly NOBORDER_IMAGE As Image = My.Resources.BorderNone
    Private ReadOnly DOTTEDBORDER_IMAGE As Image = My.Resources.BorderDotted
    Private ReadOnly DOUBLEBORDER_IMAGE As Image = My.Resources.BorderDouble
    Private ReadOnly FILLETBORDER_IMAGE As Image = My.Resources.BorderFillet
    Private ReadOnly FLATBORDER_IMAGE As Image = My.Resources.BorderFlat
    Private ReadOnly GROOVEBORDER_IMAGE As Image = My.Resources.BorderGroove
    Private ReadOnly INSETBORDER_IMAGE As Image = My.Resources.BorderInset
    Private ReadOnly RAISEDBORDER_IMAGE As Image = My.Resources.BorderRaised
    Private ReadOnly BORDERDIRECTION_BOTH_IMAGE As Image = My.Resources.BorderDirectionBoth
    Private ReadOnly BORDERDIRECTION_HORIZONTAL_IMAGE As Image = My.Resources.BorderDirectionHorizontal
    Private ReadOnly BORDERDIRECTION_VERITICAL_IMAGE As Image = My.Resources.BorderDirectionVertical

    ''' <summary>
    ''' Shows that no part of the table is picked yet: the pivot style button reads "(none)" and holds no Tag, so
    ''' SelectedStyle gives Nothing until a style button is clicked (PreparePivotTableStyleMenus, once its buttons exist).
    ''' </summary>
    Private Sub SetPivotStyleMenus()
        Me.RSBPivotStyle.Tag = Nothing
        Me.RSBPivotStyle.Text = "(none)"
    End Sub

End Class
