' CommentExplorer: members its own code uses and no file of the first commit holds (issue 12).

Partial Public Class CommentExplorer

    ' Hands the menu strip's items (made by InitializeComponent) to their handlers (called by New).
    Private Sub PreparePowerMenus()
        AddHandler TSButtonNew.Click, AddressOf TSButtonNew_Click
        AddHandler TSButtonOpen.Click, AddressOf TSButtonOpen_Click
        AddHandler TSButtonSave.Click, AddressOf OnTSButtonSave
        AddHandler TSButtonFont.Click, AddressOf TSButtonFont_Click
        AddHandler TSButtonColor.Click, AddressOf TSButtonColor_Click
        AddHandler TSButtonLeft.Click, AddressOf TSButtonLeft_Click
        AddHandler TSButtonMiddle.Click, AddressOf TSButtonMiddle_Click
        AddHandler TSButtonRight.Click, AddressOf TSButtonRight_Click
        AddHandler TSButtonBold.Click, AddressOf TSButtonBold_Click
        AddHandler TSButtonItalic.Click, AddressOf TSButtonItalic_Click
        AddHandler TSButtonUnderline.Click, AddressOf TSButtonUnderline_Click
        AddHandler TSButtonInserImage.Click, AddressOf TSButtonInserImage_Click
        AddHandler MenuIndentNone.Click, AddressOf MenuIndentNone_Click
        AddHandler MenuIndent5.Click, AddressOf MenuIndent5_Click
        AddHandler MenuIndent10.Click, AddressOf MenuIndent10_Click
        AddHandler MenuIndent15.Click, AddressOf MenuIndent15_Click
        AddHandler MenuIndent20.Click, AddressOf MenuIndent20_Click
        AddHandler MenuIndent25.Click, AddressOf MenuIndent25_Click
        AddHandler MenuBulletsAdd.Click, AddressOf MenuBulletsAdd_Click
        AddHandler MenuBulletsRemove.Click, AddressOf MenuBulletsRemove_Click
    End Sub

    ' A menu strip button shows the icon it is given.
    Private Sub PrepareToolButton(ByVal MyButton As ToolStripItem, ByVal MyIcon As Icon)
        MyButton.Image = MyIcon.ToBitmap()
    End Sub

    ' A context menu item shows the icon it is given.
    Private Sub PrepareMenuItem(ByVal MyItem As ToolStripItem, ByVal MyIcon As Icon)
        MyItem.Image = MyIcon.ToBitmap()
    End Sub

    ' Tells the user why the menus could not be prepared.
    Private Sub PublishError(ByVal MyException As Exception)
        MessageBox.Show(MyException.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

End Class
