' Gives the comment editor its formatting and editing commands, and every one of them works on the
' rich text box RTBComments. Toolbar handlers change alignment and toggle bold, italic or
' underline on the current selection. They also insert an image by loading the file, putting it on
' the system clipboard and pasting it in. Menu handlers set fixed indents, add or remove bullets
' and run clipboard and undo or redo commands. A right-click on the box first enables those menu
' items to fit the current state, then opens the popup menu. Most handlers silently swallow any
' exception, so a failed command leaves the text unchanged without notice.
Partial Public Class CommentExplorer
    Inherits C1.Win.C1Command.C1DockingTabPage

    Private Sub TSButtonMiddle_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Me.RTBComments.SelectionAlignment = HorizontalAlignment.Center
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TSButtonRight_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Me.RTBComments.SelectionAlignment = HorizontalAlignment.Right
        Catch ex As Exception
        End Try
    End Sub


    Private Sub TSButtonBold_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' SelectionFont is Nothing when the selection spans more than one font, so a mixed
            ' selection is left untouched instead of raising an error.
            Dim bvstat As Boolean = (Me.RTBComments.SelectionFont Is Nothing)

            If bvstat = True Then Exit Sub

            ' The new font carries a single style, so turning bold off gives Regular and also
            ' drops any italic or underline. Turning it on gives Bold alone, so italic text that
            ' is made bold loses its italic.
            If Me.RTBComments.SelectionFont.Bold = True Then : Me.RTBComments.SelectionFont = New Font(Me.RTBComments.SelectionFont.FontFamily, Me.RTBComments.SelectionFont.Size, FontStyle.Regular)
            Else : Me.RTBComments.SelectionFont = New Font(Me.RTBComments.SelectionFont.FontFamily, Me.RTBComments.SelectionFont.Size, FontStyle.Bold)
            End If

        Catch vrfex As Exception
        End Try
    End Sub 'TSButtonBold_Click(sender As Object, e As System.EventArgs)

    Private Sub TSButtonItalic_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim bvstat As Boolean = (Me.RTBComments.SelectionFont Is Nothing)

            If bvstat = True Then Exit Sub

            ' The toggle works like bold: italic on or off replaces every other style on the
            ' selection.
            If Me.RTBComments.SelectionFont.Italic = True Then : Me.RTBComments.SelectionFont = New Font(Me.RTBComments.SelectionFont.FontFamily, Me.RTBComments.SelectionFont.Size, FontStyle.Regular)
            Else : Me.RTBComments.SelectionFont = New Font(Me.RTBComments.SelectionFont.FontFamily, Me.RTBComments.SelectionFont.Size, FontStyle.Italic)
            End If

        Catch vrfex As Exception
        End Try
    End Sub 'TSButtonItalic_Click(sender As Object, e As System.EventArgs)

    Private Sub TSButtonUnderline_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim bvstat As Boolean = (Me.RTBComments.SelectionFont Is Nothing)

            If bvstat = True Then Exit Sub

            ' The toggle works like bold: underline on or off replaces every other style on the
            ' selection.
            If Me.RTBComments.SelectionFont.Underline = True Then : Me.RTBComments.SelectionFont = New Font(Me.RTBComments.SelectionFont.FontFamily, Me.RTBComments.SelectionFont.Size, FontStyle.Regular)
            Else : Me.RTBComments.SelectionFont = New Font(Me.RTBComments.SelectionFont.FontFamily, Me.RTBComments.SelectionFont.Size, FontStyle.Underline)
            End If

        Catch vrfex As Exception
        End Try
    End Sub 'TSButtonUnderline_Click(sender As Object, e As System.EventArgs)

    Private Sub TSButtonInserImage_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Me.OpenFileDialog1.Title = "Insert Image File"
            Me.OpenFileDialog1.DefaultExt = "rtf"
            ' Only bitmap, JPEG and GIF files are offered, and FilterIndex is 1-based, so the
            ' Bitmap filter is preselected.
            Me.OpenFileDialog1.Filter = "Bitmap Files|*.bmp|JPEG Files|*.jpg|GIF Files|*.gif"
            Me.OpenFileDialog1.FilterIndex = 1

            Dim imgFile As String

            ' Cancel or an empty file name ends the handler before anything is loaded or pasted.
            If Me.OpenFileDialog1.ShowDialog = System.Windows.Forms.DialogResult.Cancel Then Exit Sub
            If String.IsNullOrEmpty(Me.OpenFileDialog1.FileName) Then Exit Sub
            imgFile = Me.OpenFileDialog1.FileName

            Dim fmt As DataFormats.Format

            Dim bmpFile As System.Drawing.Image = System.Drawing.Bitmap.FromFile(imgFile)

            ' The image goes onto the clipboard because the rich text box inserts it through
            ' Paste. This replaces whatever the user had on the clipboard.
            Clipboard.SetDataObject(bmpFile)

            fmt = DataFormats.GetFormat(DataFormats.Bitmap)

            ' If the box will not accept the bitmap format, nothing is inserted and no message is
            ' shown.
            If Me.RTBComments.CanPaste(fmt) = True Then

                Me.RTBComments.Paste(fmt)

            End If

        Catch ex As Exception
            ' Any failure in loading the file, setting the clipboard or pasting ends up here and
            ' is reported to the user.
            MessageBox.Show("Unable to insert image format selected.", "RTE - Paste", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub 'TSButtonInserImage_Click(sender As Object, e As System.EventArgs)

    Private Sub MenuIndentNone_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' SelectionIndent is measured in pixels and applies to each paragraph the selection
            ' touches. The other indent items set 5, 10, 15, 20 or 25 pixels the same way.
            Me.RTBComments.SelectionIndent = 0
        Catch ex As Exception
        End Try
    End Sub 'MenuIndentNone_Click(sender As Object, e As System.EventArgs)

    Private Sub MenuIndent5_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Me.RTBComments.SelectionIndent = 5
        Catch ex As Exception
        End Try
    End Sub 'MenuIndent5_Click(sender As Object, e As System.EventArgs)

    Private Sub MenuIndent10_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Me.RTBComments.SelectionIndent = 10
        Catch ex As Exception
        End Try
    End Sub 'MenuIndent10_Click(sender As Object, e As System.EventArgs)

    Private Sub MenuIndent15_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Me.RTBComments.SelectionIndent = 15
        Catch ex As Exception
        End Try
    End Sub 'MenuIndent15_Click(sender As Object, e As System.EventArgs)

    Private Sub MenuIndent20_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Me.RTBComments.SelectionIndent = 20
        Catch ex As Exception
        End Try
    End Sub 'MenuIndent20_Click(sender As Object, e As System.EventArgs)

    Private Sub MenuIndent25_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Me.RTBComments.SelectionIndent = 25
        Catch ex As Exception
        End Try
    End Sub 'MenuIndent25_Click(sender As Object, e As System.EventArgs)

    Private Sub MenuBulletsAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' The hanging indent of 10 pixels is set with the bullet, so wrapped lines of a
            ' bulleted paragraph line up past the bullet mark.
            Me.RTBComments.SelectionHangingIndent = 10
            Me.RTBComments.SelectionBullet = True
        Catch ex As Exception
        End Try
    End Sub 'MenuBulletsAdd_Click(sender As Object, e As System.EventArgs)

    Private Sub MenuBulletsRemove_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' Only the bullet is removed; the hanging indent set when bullets were added stays on
            ' the paragraph.
            Me.RTBComments.SelectionBullet = False
        Catch ex As Exception
        End Try
    End Sub 'MenuBulletsRemove_Click(sender As Object, e As System.EventArgs)

    Private Sub OnRTBCommentsMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

    End Sub

    Private Sub OnRTBCommentsMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Only a right-button release opens the menu; other buttons are ignored.
        If Not e.Button = MouseButtons.Right Then Exit Sub

        Try

            ' All three clipboard items start disabled on each popup, so a state left over from an
            ' earlier popup cannot carry over. The checks below then enable only what applies now.
            Me.MenuCopy.Enabled = False
            Me.MenuCut.Enabled = False
            Me.MenuPaste.Enabled = False

            Me.MenuUndo.Enabled = Me.RTBComments.CanUndo

            Me.MenuRedo.Enabled = Me.RTBComments.CanRedo

            ' Copy and cut need a non-empty selection; a bare caret leaves them disabled.
            If Me.RTBComments.SelectedText.Length > 0 Then
                Me.MenuCopy.Enabled = True
                Me.MenuCut.Enabled = True
            End If

            Dim p As Point

            'check to see if there is anything on the clipboard to paste
            Try

                ' This has its own Try, so a clipboard access error only leaves Paste disabled and
                ' the menu still opens.
                Dim iDataObject As System.Windows.Forms.IDataObject = Clipboard.GetDataObject()

                ' Paste is enabled whenever the clipboard holds any data object, whatever its
                ' format.
                Me.MenuPaste.Enabled = Not iDataObject Is Nothing

            Catch ex As Exception
            End Try

            ' e.X and e.Y are relative to the text box. They are converted to screen coordinates
            ' so the menu opens under the cursor.
            p = New Point(e.X, e.Y)

            Me.PopupMenu.Show(Me.RTBComments.PointToScreen(p))
        Catch ex As Exception
        End Try
    End Sub 'OnRTBCommentsMouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs)

    Private Sub MenuBackColor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuBackColor.Click
        Try
            ' The dialog starts at the selection's current back color. Cancelling leaves the color
            ' unchanged.
            Me.ColorDialog1.Color = Me.RTBComments.SelectionBackColor

            If Me.ColorDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then

                Me.RTBComments.SelectionBackColor = Me.ColorDialog1.Color

            End If
        Catch ex As Exception
        End Try
    End Sub 'MenuBackColor_Click(sender As Object, e As System.EventArgs)

    Private Sub MenuCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Me.RTBComments.Copy()
        Catch ex As Exception
        End Try
    End Sub 'MenuCopy_Click(sender As Object, e As System.EventArgs)

    Private Sub MenuCut_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Me.RTBComments.Cut()
        Catch ex As Exception
        End Try
    End Sub 'MenuCut_Click(sender As Object, e As System.EventArgs)

    Private Sub MenuPaste_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuPaste.Click
        Try
            Me.RTBComments.Paste()
        Catch ex As Exception
        End Try
    End Sub 'MenuPaste_Click(sender As Object, e As System.EventArgs)

    Private Sub MenuRedo_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Redo runs only when the box reports something to redo. Unlike most handlers here, it has
        ' no Try.
        Dim stat As Boolean = Me.RTBComments.CanRedo
        If stat = False Then Exit Sub
        Me.RTBComments.Redo()
    End Sub 'MenuRedo_Click(sender As Object, e As System.EventArgs)

    Private Sub MenuUndo_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Undo follows the same rule and calls Undo only when CanUndo is true.
        Dim stat As Boolean = Me.RTBComments.CanUndo
        If stat = False Then Exit Sub
        Me.RTBComments.Undo()
    End Sub 'MenuUndo_Click(sender As Object, e As System.EventArgs)

    Private Sub MenuSelectAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuSelectAll.Click
        Try
            Me.RTBComments.SelectAll()
        Catch ex As Exception
        End Try
    End Sub 'MenuSelectAll_Click(sender As Object, e As System.EventArgs)

End Class 'CommentExplorer
