Imports System.IO
Imports Cydalio.Win.OLAP
Imports Cydalio.Common.ErrorInfo
Imports Cydalio.Win.OLAP.Source

Partial Public Class CommentSource
    Inherits System.Windows.Forms.UserControl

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
            myTitle = Path.GetExtension(OpenFileDialog1.FileName)
            ' Upper-casing lets ".rtf" and ".Rtf" match ".RTF".
            myTitle = UCase(myTitle)
            myFilename = myTitle
            belongFile = myFilename = ".RTF"
            ' Only the .rtf extension loads as rich text; every other extension, HTML
            ' included, is read as plain text, so markup shows literally.
            If belongFile Then
                RichTextBoxComment.LoadFile(OpenFileDialog1.FileName, RichTextBoxStreamType.RichText)
            Else
                sr = New StreamReader(OpenFileDialog1.FileName)
                RichTextBoxComment.Text = sr.ReadToEnd
                ' The caret goes to the start after the text is replaced.
                RichTextBoxComment.SelectionStart = 0
                RichTextBoxComment.SelectionLength = 0
                sr.Close()
                sr = Nothing
            End If
            ' Freshly loaded content counts as unchanged.
            RichTextBoxComment.Modified = False
        Catch ex As Exception
        End Try
    End Sub

    Private Function ReadFile(ByVal MyFilename As String, ByRef myErrorInfo As ApplicationError) As String
        Dim c As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Dim myText As String = ""
        Dim result As String
        Dim myFileInfo As FileInfo
        Try
            ' Cleared first so that a caller sees Nothing when no exception occurs.
            myErrorInfo = Nothing
            myFileInfo = New FileInfo(MyFilename)
            c = myFileInfo.OpenRead()
            ' When the file is not accessible, the result is an empty string and myErrorInfo
            ' stays Nothing.
            If Cydalio.Common.Util.CheckFileAccessible(c) Then
                ' Decoded as UTF-16 unless the file begins with a different byte-order mark.
                sr = New StreamReader(c, System.Text.Encoding.Unicode)
                myText = sr.ReadToEnd
            End If
        Catch ex As Exception
            myErrorInfo = New ApplicationError(ErrorTypeEnum.OperationError, ErrorSeverityEnum.Error, ex, "XMLHelper")
        Finally
            If Not sr Is Nothing Then
                sr.Close()
            End If
            If Not c Is Nothing Then
                c.Close()
            End If
        End Try
        result = myText
        Return result
    End Function

    Private Function SaveAndGetComment() As String
        Dim selectedComment, result, selectedCommentInFile As String
        Dim myBelongToFile As Boolean
        Dim myErrorInfo As ApplicationError
        selectedComment = RichTextBoxComment.Text

        ' With no file name, nothing is saved and the plain text is returned directly.
        myBelongToFile = TextBoxFileName.Text = ""
        If myBelongToFile Then
            result = selectedComment
            Return result
        End If
        Try
            RichTextBoxComment.SaveFile(TextBoxFileName.Text)
            myBelongToFile = File.Exists(TextBoxFileName.Text)
            If myBelongToFile Then
                myErrorInfo = Nothing
                selectedCommentInFile = ""
                selectedCommentInFile = ReadFile(TextBoxFileName.Text, myErrorInfo)
                ' An error or an empty read keeps the box's plain text as the result.
                myBelongToFile = myErrorInfo Is Nothing AndAlso selectedCommentInFile <> ""
                If myBelongToFile Then
                    selectedComment = selectedCommentInFile
                End If
            End If
        Catch ex As Exception
        End Try
        myBelongToFile = Not String.IsNullOrEmpty(selectedComment)
        If myBelongToFile Then
            ' NUL characters are stripped from whichever text was chosen, file content or box
            ' text.
            selectedComment = Replace(selectedComment, Chr(0), "")
        End If
        result = selectedComment
        Return result
    End Function

    Private Sub OpenFile(ByVal MyComments As String)
        Dim sw As StreamWriter
        Dim MyTitle As String = ""
        Try
            Dim bRTF As Boolean = (TextBoxFileName.Text = "")
            If bRTF Then
                Return
            End If

            ' Overwrites any existing file, writing the string as UTF-16.
            sw = New StreamWriter(TextBoxFileName.Text, False, System.Text.Encoding.Unicode)
            sw.Write(MyComments)
            sw.Close()
            sw = Nothing

            bRTF = File.Exists(TextBoxFileName.Text)
            If bRTF Then
                ' LoadFile with RichText throws when the content is not valid RTF, and the
                ' method then ends in the catch without loading.
                RichTextBoxComment.LoadFile(TextBoxFileName.Text, RichTextBoxStreamType.RichText)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub OnTSButtonSave(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Dim myDoc As IBaseDocument
        Dim result As Boolean
        Try
            myDoc = Me.ParentWindow.ActiveDocument
            result = myDoc Is Nothing
            If result Then Return
            ' The description receives RTF markup, not plain text; with no active document
            ' nothing is stored.
            myDoc.Description = Me.RichTextBoxComment.Rtf
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TSButtonNew_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim result As Boolean
        result = RichTextBoxComment.Modified
        RichTextBoxComment.Clear()
    End Sub

    Private Sub TSButtonOpen_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Call OpenFile()
    End Sub

    Private Sub TSButtonFont_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim myResult As Boolean
        Try
            ' SelectionFont is Nothing for a mixed-font selection, so the dialog then opens
            ' with no font set.
            myResult = RichTextBoxComment.SelectionFont IsNot Nothing
            If myResult Then
                FontDialog1.Font = RichTextBoxComment.SelectionFont
            Else
                FontDialog1.Font = Nothing
            End If
            FontDialog1.ShowEffects = True
            myResult = FontDialog1.ShowDialog() = DialogResult.OK
            If myResult Then
                RichTextBoxComment.SelectionFont = FontDialog1.Font
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TSButtonColor_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim myResult As Boolean
        Try
            ColorDialog1.Color = RichTextBoxComment.SelectionColor
            myResult = ColorDialog1.ShowDialog() = DialogResult.OK
            If myResult Then
                RichTextBoxComment.SelectionColor = ColorDialog1.Color
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TSButtonLeft_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Me.RichTextBoxComment.SelectionAlignment = HorizontalAlignment.Left
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TSButtonMiddle_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Me.RichTextBoxComment.SelectionAlignment = HorizontalAlignment.Center
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TSButtonRight_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Me.RichTextBoxComment.SelectionAlignment = HorizontalAlignment.Right
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TSButtonBold_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim myFont As Font, myFontstyle As FontStyle
        Dim result As Boolean
        Try
            ' SelectionFont is Nothing when the selection spans more than one font, and the
            ' button then does nothing.
            result = RichTextBoxComment.SelectionFont IsNot Nothing
            If result = False Then Return
            myFont = RichTextBoxComment.SelectionFont
            result = RichTextBoxComment.SelectionFont.Bold
            If result Then
                myFontstyle = FontStyle.Regular
            Else
                myFontstyle = FontStyle.Bold
            End If
            ' The new font carries exactly one style flag, so other styles on the selection
            ' are dropped: bold italic text becomes regular, and italic text becomes bold
            ' only.
            RichTextBoxComment.SelectionFont = New Font(myFont.FontFamily, myFont.Size, myFontstyle)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TSButtonItalic_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim myFont As Font, myFontstyle As FontStyle
        Dim result As Boolean
        Try
            result = RichTextBoxComment.SelectionFont IsNot Nothing
            If result = False Then Return
            myFont = CType(RichTextBoxComment.SelectionFont, Font)
            result = RichTextBoxComment.SelectionFont.Italic
            If result Then
                myFontstyle = FontStyle.Regular
            Else
                myFontstyle = FontStyle.Italic
            End If
            RichTextBoxComment.SelectionFont = New Font(myFont.FontFamily, myFont.Size, myFontstyle)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TSButtonUnderline_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim myFont As Font, myFontstyle As FontStyle
        Dim result As Boolean
        Try
            result = RichTextBoxComment.SelectionFont IsNot Nothing
            If result = False Then Return
            myFont = CType(RichTextBoxComment.SelectionFont, Font)
            result = RichTextBoxComment.SelectionFont.Underline
            If result Then
                myFontstyle = FontStyle.Regular
            Else
                myFontstyle = FontStyle.Underline
            End If
            RichTextBoxComment.SelectionFont = New Font(myFont.FontFamily, myFont.Size, myFontstyle)
        Catch ex As Exception
        End Try
    End Sub

End Class
