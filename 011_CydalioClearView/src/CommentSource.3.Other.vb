' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from CommentSource.3.vb.

Imports System.IO
Imports Cydalio.Win.OLAP
Imports Cydalio.Common.ErrorInfo
Imports Cydalio.Win.OLAP.Source

Partial Public Class CommentSource

    ''' <summary>
    ''' Reads the whole file as UTF-16 (Unicode) text and returns it. The result is an empty string
    ''' when the stream fails Util.CheckFileAccessible or an exception occurs. After an exception
    ''' myErrorInfo holds an ApplicationError wrapping it; otherwise myErrorInfo stays Nothing.
    ''' </summary>
    Private Function ReadFile(ByVal MyFilename As String, ByRef myErrorInfo As ApplicationError) As String
        Dim c As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Dim myText As String = ""
        Dim result As String
        Dim myFileInfo As FileInfo
        Try
            myErrorInfo = Nothing
            myFileInfo = New FileInfo(MyFilename)
            c = myFileInfo.OpenRead()
            If Cydalio.Common.Util.CheckFileAccessible(c) Then
                sr = New StreamReader(c, System.Text.Encoding.Unicode)
                myText = sr.ReadToEnd
            End If
        Catch ex As Exception
            myErrorInfo = New ApplicationError(ErrorTypeEnum.OperationError, ErrorSeverityEnum.Error, ex, "XMLHelper")
        Finally
            ' Reader and stream are closed in Finally, so the file is released on the error path
            ' as well as on success.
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

    ''' <summary>
    ''' Returns the comment text. With no file name it is the rich text box's plain Text. Otherwise
    ''' the box is saved to that file and the file is read back, and the file's content replaces the
    ''' Text only when the read reports no error and is non-empty. Exceptions from saving or reading
    ''' are swallowed, leaving the plain Text.
    ''' </summary>
    Private Function SaveAndGetComment() As String
        Dim selectedComment, result, selectedCommentInFile As String
        Dim myBelongToFile As Boolean
        Dim myErrorInfo As ApplicationError
        selectedComment = RTBComments.Text

        myBelongToFile = TextBoxFileName.Text = ""
        If myBelongToFile Then
            result = selectedComment
            Return result
        End If
        Try
            RTBComments.SaveFile(TextBoxFileName.Text)
            myBelongToFile = File.Exists(TextBoxFileName.Text)
            If myBelongToFile Then
                myErrorInfo = Nothing
                selectedCommentInFile = ""
                selectedCommentInFile = ReadFile(TextBoxFileName.Text, myErrorInfo)
                myBelongToFile = myErrorInfo Is Nothing AndAlso selectedCommentInFile <> ""
                If myBelongToFile Then
                    selectedComment = selectedCommentInFile
                End If
            End If
        Catch ex As Exception
        End Try
        ' Null characters are stripped from a non-empty result, so "ab" & Chr(0) becomes "ab".
        myBelongToFile = Not String.IsNullOrEmpty(selectedComment)
        If myBelongToFile Then
            selectedComment = Replace(selectedComment, Chr(0), "")
        End If
        result = selectedComment
        Return result
    End Function

    ''' <summary>
    ''' Writes the given comments to the named file as UTF-16 text, then loads the box from that
    ''' file as rich text. It does nothing when no file name is set, and any exception is swallowed.
    ''' </summary>
    Private Sub OpenFile(ByVal MyComments As String)
        Dim sw As StreamWriter
        Dim MyTitle As String = ""
        Try
            Dim bRTF As Boolean = (TextBoxFileName.Text = "")
            If bRTF Then
                Return
            End If

            sw = New StreamWriter(TextBoxFileName.Text, False, System.Text.Encoding.Unicode)
            sw.Write(MyComments)
            sw.Close()
            sw = Nothing

            bRTF = File.Exists(TextBoxFileName.Text)
            If bRTF Then
                RTBComments.LoadFile(TextBoxFileName.Text, RichTextBoxStreamType.RichText)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Copies the box's RTF into the active document's Description. Nothing happens when there is
    ''' no active document, and exceptions are swallowed.
    ''' </summary>
    Private Sub OnTSButtonSave(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Dim myDoc As IBaseDocument
        Dim result As Boolean
        Try
            myDoc = Me.ParentWindow.ActiveDocument
            result = myDoc Is Nothing
            If result Then Return
            myDoc.Description = Me.RTBComments.Rtf
        Catch ex As Exception
        End Try
    End Sub

End Class
