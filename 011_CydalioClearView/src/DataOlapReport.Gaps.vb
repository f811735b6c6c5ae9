' DataOlapReport: members its own code uses and no file of the first commit holds.

Partial Public Class DataOlapReport

    ' Makes the popup menu and its four items once (called by New); their handlers are in DataOlapReport.16.vb.
    Private Sub InitializePopupMenu()
        If PopupMenu Is Nothing Then
            PopupMenu = New ContextMenuStrip
            PopupMenu.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
        End If
        If Me.MenuSelectAll Is Nothing Then Me.MenuSelectAll = New ToolStripMenuItem("Select All")
        If Me.MenuMoveUp Is Nothing Then Me.MenuMoveUp = New ToolStripMenuItem("Move Up")
        If Me.MenuMoveDown Is Nothing Then Me.MenuMoveDown = New ToolStripMenuItem("Move Down")
        If Me.MenuDelete Is Nothing Then Me.MenuDelete = New ToolStripMenuItem("Delete")
    End Sub

    ' An item dragged onto another item of the same list changes place with it (text, icon, check and the object it stands for).
    Private Sub swapItemText(ByVal MyFirst As ListViewItem, ByVal MySecond As ListViewItem)
        Dim MyText As String = MyFirst.Text
        Dim MyImage As Integer = MyFirst.ImageIndex
        Dim MyChecked As Boolean = MyFirst.Checked
        Dim MyTag As Object = MyFirst.Tag
        MyFirst.Text = MySecond.Text : MyFirst.ImageIndex = MySecond.ImageIndex : MyFirst.Checked = MySecond.Checked : MyFirst.Tag = MySecond.Tag
        MySecond.Text = MyText : MySecond.ImageIndex = MyImage : MySecond.Checked = MyChecked : MySecond.Tag = MyTag
        mvarOwner.UpdateData(True)
    End Sub

End Class
