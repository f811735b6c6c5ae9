' A rich-text comment editor on a user control: toolbar buttons load a file into RTBComments,
' clear it, and change the font, color, alignment or bold, italic and underline state of the
' current selection. All handlers act on the one RTBComments box and on the dialog components,
' which keep their settings between clicks. Every handler wraps its work in Try with an empty
' Catch, so a failing step stops the action silently and shows no message. TSButtonOpen reaches
' the file logic through OpenFile.
Imports System.IO
Imports Cydalio.Win.OLAP
Imports Cydalio.Common.ErrorInfo
Imports Cydalio.Win.OLAP.Source

Partial Public Class CommentSource
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Sets the dialog's title, default extension, filter and single-file mode before each showing,
    ''' then picks the load method from the chosen file's extension.
    ''' </summary>
    Private Sub OpenFile()

        Dim sr As StreamReader, myFilename As String
        Dim belongFile As Boolean
        Dim myTitle As String = ""
        Try
            OpenFileDialog1.Title = "PowerPanels - Open File"
            OpenFileDialog1.DefaultExt = "rtf"
            OpenFileDialog1.Filter = "Rich Text Files|*.rtf|Text Files|*.txt|HTML Files|*.htm|All Files|*.*"
            OpenFileDialog1.Multiselect = False
            OpenFileDialog1.ShowDialog()
            ' An empty FileName means no file was picked, and the box is left unchanged.
            belongFile = OpenFileDialog1.FileName = ""
            If belongFile Then Return
            ' GetExtension keeps the leading dot, so "C:\notes\a.rtf" gives ".rtf", which becomes
            ' ".RTF" and matches below; a name with no extension gives an empty string and is read
            ' as plain text.
            myTitle = Path.GetExtension(OpenFileDialog1.FileName)
            ' Upper-casing lets ".rtf" and ".Rtf" match ".RTF".
            myTitle = UCase(myTitle)
            myFilename = myTitle
            belongFile = myFilename = ".RTF"
            ' Only the .rtf extension loads as rich text; every other extension, HTML
            ' included, is read as plain text, so markup shows literally.
            If belongFile Then
                ' If the file is not valid rich text, LoadFile throws, control jumps to the empty
                ' Catch, and the Modified reset below is skipped.
                RTBComments.LoadFile(OpenFileDialog1.FileName, RichTextBoxStreamType.RichText)
            Else
                ' With no encoding given, StreamReader detects a byte order mark and otherwise
                ' reads the file as UTF-8.
                sr = New StreamReader(OpenFileDialog1.FileName)
                RTBComments.Text = sr.ReadToEnd
                ' The caret goes to the start after the text is replaced.
                RTBComments.SelectionStart = 0
                RTBComments.SelectionLength = 0
                ' Closing releases the file handle so the file can be opened again elsewhere.
                sr.Close()
                sr = Nothing
            End If
            ' Freshly loaded content counts as unchanged.
            RTBComments.Modified = False
        Catch ex As Exception
        End Try
    End Sub





    ''' <summary>
    ''' Empties RTBComments of all text and formatting at once, with no prompt whatever its changed
    ''' state.
    ''' </summary>
    Private Sub TSButtonNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSButtonNew.Click
        Dim result As Boolean
        result = RTBComments.Modified
        RTBComments.Clear()
    End Sub

    Private Sub TSButtonOpen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSButtonOpen.Click
        Call OpenFile()
    End Sub

    ''' <summary>
    ''' The chosen font goes to the selected text; with only a caret and no selection, it applies to
    ''' text typed next at that point.
    ''' </summary>
    Private Sub TSButtonFont_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSButtonFont.Click
        Dim myResult As Boolean
        Try
            ' SelectionFont is Nothing for a mixed-font selection, so the dialog then opens
            ' with no font set.
            myResult = RTBComments.SelectionFont IsNot Nothing
            If myResult Then
                FontDialog1.Font = RTBComments.SelectionFont
            Else
                FontDialog1.Font = Nothing
            End If
            ' Effects add strikeout and underline choices, which come back inside FontDialog1.Font
            ' and so are applied with it.
            FontDialog1.ShowEffects = True
            myResult = FontDialog1.ShowDialog() = DialogResult.OK
            If myResult Then
                RTBComments.SelectionFont = FontDialog1.Font
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TSButtonColor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSButtonColor.Click
        Dim myResult As Boolean
        Try
            ' The dialog opens on the selection's current color, so cancelling or accepting
            ' unchanged keeps the text as it was.
            ColorDialog1.Color = RTBComments.SelectionColor
            myResult = ColorDialog1.ShowDialog() = DialogResult.OK
            If myResult Then
                RTBComments.SelectionColor = ColorDialog1.Color
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Alignment is a paragraph setting: it covers every paragraph the selection touches, or the
    ''' caret's paragraph when nothing is selected.
    ''' </summary>
    Private Sub TSButtonLeft_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSButtonLeft.Click
        Try
            Me.RTBComments.SelectionAlignment = HorizontalAlignment.Left
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Same paragraph-wide effect as the left button, centring the text instead.
    ''' </summary>
    Private Sub TSButtonMiddle_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSButtonMiddle.Click
        Try
            Me.RTBComments.SelectionAlignment = HorizontalAlignment.Center
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TSButtonRight_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSButtonRight.Click
        Try
            Me.RTBComments.SelectionAlignment = HorizontalAlignment.Right
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Toggles bold from the selection's current font, keeping its family and size.
    ''' </summary>
    Private Sub TSButtonBold_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSButtonBold.Click
        Dim myFont As Font, myFontstyle As FontStyle
        Dim result As Boolean
        Try
            ' SelectionFont is Nothing when the selection spans more than one font, and the
            ' button then does nothing.
            result = RTBComments.SelectionFont IsNot Nothing
            If result = False Then Return
            myFont = RTBComments.SelectionFont
            result = RTBComments.SelectionFont.Bold
            If result Then
                myFontstyle = FontStyle.Regular
            Else
                myFontstyle = FontStyle.Bold
            End If
            ' The new font carries exactly one style flag, so other styles on the selection
            ' are dropped: bold italic text becomes regular, and italic text becomes bold
            ' only.
            RTBComments.SelectionFont = New Font(myFont.FontFamily, myFont.Size, myFontstyle)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Toggles italic the same way bold is toggled, with the same loss of other styles: bold text
    ''' becomes italic only, and bold italic text becomes regular.
    ''' </summary>
    Private Sub TSButtonItalic_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSButtonItalic.Click
        Dim myFont As Font, myFontstyle As FontStyle
        Dim result As Boolean
        Try
            result = RTBComments.SelectionFont IsNot Nothing
            If result = False Then Return
            myFont = RTBComments.SelectionFont
            result = RTBComments.SelectionFont.Italic
            If result Then
                myFontstyle = FontStyle.Regular
            Else
                myFontstyle = FontStyle.Italic
            End If
            RTBComments.SelectionFont = New Font(myFont.FontFamily, myFont.Size, myFontstyle)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Toggles underline like the bold and italic buttons; underlined bold text becomes regular,
    ''' and italic text becomes underlined only.
    ''' </summary>
    Private Sub TSButtonUnderline_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSButtonUnderline.Click
        Dim myFont As Font, myFontstyle As FontStyle
        Dim result As Boolean
        Try
            result = RTBComments.SelectionFont IsNot Nothing
            If result = False Then Return
            myFont = RTBComments.SelectionFont
            ' Only the Underline flag of the current font decides the direction of the toggle; the
            ' other flags play no part.
            result = RTBComments.SelectionFont.Underline
            If result Then
                myFontstyle = FontStyle.Regular
            Else
                myFontstyle = FontStyle.Underline
            End If
            RTBComments.SelectionFont = New Font(myFont.FontFamily, myFont.Size, myFontstyle)
        Catch ex As Exception
        End Try
    End Sub

End Class
