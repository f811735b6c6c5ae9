' Left out (README): the conditional menu's image and button of PrepareConditionalMenus, resting on names of another design (RMConditional, RBException); moved line for line from PowerPanels.2.vb. Its Format, data bar and icon set menus stand in PowerPanels.2.vb again, on the plain handlers of PowerPanels.Conditional.Gaps.vb.
Partial Public Class PowerPanels

    Private Sub PrepareFormatMenus()
        ' Images(54) needs the image list to hold at least 55 images; a shorter list throws when
        ' this line runs.
        Me.RMConditional.SmallImage = Me.ImageList16.Images(54)
        AddHandler Me.RBException.Click, AddressOf Me.OnCreateException

    End Sub

End Class
