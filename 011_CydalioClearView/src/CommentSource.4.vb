' Handles the toolbar and right-click menu commands of a rich-text comment editor, and all of them
' act on the RTBComments box. Image insertion loads the chosen file, passes it through the
' clipboard and pastes it as a bitmap at the caret. The indent and bullet items format the
' paragraphs in the current selection, and the edit items call the box's own clipboard and undo
' methods. The right-click handler updates which edit items are enabled just before it shows the
' popup, so their states are refreshed only at that moment. Most handlers swallow exceptions, so a
' failed command does nothing visible.
Partial Public Class CommentSource
    Inherits System.Windows.Forms.UserControl

    Private Sub TSButtonInserImage_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSButtonInserImage.Click
        Dim F As DataFormats.Format
        Dim File As String
        Try
            OpenFileDialog1.Title = "Insert Image File"
            OpenFileDialog1.DefaultExt = "rtf"
            OpenFileDialog1.Filter = "Bitmap Files|*.bmp|JPEG Files|*.jpg|GIF Files|*.gif"
            OpenFileDialog1.FilterIndex = 1
            ' If the user cancels or no file name is chosen, the handler ends without touching the
            ' clipboard or the text.
            If OpenFileDialog1.ShowDialog() = DialogResult.Cancel Then
                Exit Sub
            End If
            If String.IsNullOrEmpty(OpenFileDialog1.FileName) Then
                Exit Sub
            End If
            File = OpenFileDialog1.FileName
            ' The picture is placed on the clipboard and pasted as a bitmap, so whatever the user
            ' had copied before is replaced.
            ' The clipboard gets its own copy, since the picture from the file is disposed here.
            Using img As Image = Image.FromFile(File)
                Clipboard.SetImage(New Bitmap(img))
            End Using
            F = DataFormats.GetFormat(DataFormats.Bitmap)
            ' If the box reports that it cannot accept bitmap data, nothing is pasted and no
            ' message is shown.
            If RTBComments.CanPaste(F) Then
                RTBComments.Paste(F)
            End If
        Catch ex As Exception
            ' Any failure reaches this message, including a file that cannot be loaded as an
            ' image.
            MessageBox.Show("Unable to insert image format selected.", "RTE - Paste", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub MenuIndentNone_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuIndentNone.Click
        Try
            ' SelectionIndent is in pixels. It applies to each paragraph the selection touches, or
            ' to the caret's paragraph when nothing is selected. The other indent items set 5, 10,
            ' 15, 20 or 25 in the same way.
            RTBComments.SelectionIndent = 0
        Catch ex As Exception
        End Try
    End Sub

    Private Sub MenuIndent5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuIndent5.Click
        Try
            RTBComments.SelectionIndent = 5
        Catch ex As Exception
        End Try
    End Sub

    Private Sub MenuIndent10_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuIndent10.Click
        Try
            RTBComments.SelectionIndent = 10
        Catch ex As Exception
        End Try
    End Sub

    Private Sub MenuIndent15_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuIndent15.Click
        Try
            RTBComments.SelectionIndent = 15
        Catch ex As Exception
        End Try
    End Sub

    Private Sub MenuIndent20_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuIndent20.Click
        Try
            RTBComments.SelectionIndent = 20
        Catch ex As Exception
        End Try
    End Sub

    Private Sub MenuIndent25_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuIndent25.Click
        Try
            RTBComments.SelectionIndent = 25
        Catch ex As Exception
        End Try
    End Sub

    Private Sub MenuBulletsAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuBulletsAdd.Click
        Try
            ' The bullet indent is set before bullets are turned on, so new bullets sit 10 pixels
            ' from their text.
            RTBComments.BulletIndent = 10
            RTBComments.SelectionBullet = True
        Catch ex As Exception
        End Try
    End Sub

    Private Sub MenuBulletsRemove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuBulletsRemove.Click
        Try
            ' BulletIndent keeps its last value after bullets are turned off.
            RTBComments.SelectionBullet = False
        Catch ex As Exception
        End Try
    End Sub

    Private Sub OnRTBCommentsMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Do nothing
    End Sub

    Private Sub OnRTBCommentsMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Only a right-button release opens the popup.
        If e.Button <> Windows.Forms.MouseButtons.Right Then
            Exit Sub
        End If

        Try
            ' All three clipboard items start disabled, so states from an earlier popup don't
            ' carry over. Copy and Cut are then enabled only when the selection is not empty.
            MenuCopy.Enabled = False
            MenuCut.Enabled = False
            MenuPaste.Enabled = False
            MenuUndo.Enabled = RTBComments.CanUndo
            MenuRedo.Enabled = RTBComments.CanRedo

            If RTBComments.SelectedText.Length > 0 Then
                MenuCopy.Enabled = True
                MenuCut.Enabled = True
            End If

            Dim p As System.Drawing.Point
            ' Reading the clipboard can throw, for example while another process holds it. This
            ' inner Try leaves Paste disabled in that case and still shows the menu.
            Try
                Dim iData As IDataObject = Clipboard.GetDataObject()
                ' Paste is enabled for any clipboard content, not only for formats the box can
                ' accept.
                MenuPaste.Enabled = iData IsNot Nothing
            Catch ex As Exception
            End Try

            ' The mouse position is relative to the box, so it is converted to screen coordinates
            ' for the menu.
            p = New Drawing.Point(e.X, e.Y)
            PopupMenu.Show(RTBComments.PointToScreen(p))
        Catch ex As Exception
        End Try
    End Sub

    Private Sub MenuBackColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuBackColor.Click
        Try
            ' The dialog starts with the current color, so pressing OK without choosing a new one
            ' keeps it. The color applies to the whole box, not to the selection.
            ColorDialog1.Color = RTBComments.BackColor
            If ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                RTBComments.BackColor = ColorDialog1.Color
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub MenuCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuCopy.Click
        Try
            Call RTBComments.Copy()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub MenuCut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuCut.Click
        Try
            Call RTBComments.Cut()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub MenuPaste_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuPaste.Click
        Try
            ' The box pastes whichever clipboard format it picks.
            Call RTBComments.Paste()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub MenuRedo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuRedo.Click
        ' The CanRedo check, rather than a Try, makes the command a no-op when there is nothing to
        ' redo. Undo below works the same way.
        If RTBComments.CanRedo Then
            Call RTBComments.Redo()
        End If
    End Sub

    Private Sub MenuUndo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuUndo.Click
        If RTBComments.CanUndo Then
            Call RTBComments.Undo()
        End If
    End Sub

    Private Sub MenuSelectAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuSelectAll.Click
        Try
            Call RTBComments.SelectAll()
        Catch ex As Exception
        End Try
    End Sub

End Class
