' Shows and edits the comment attached to the caller's current document in a rich text box, and
' moves that comment between the box, the document and a scratch file. InitialiseControlState
' loads the document's Comments string as RTF or plain text, and OnTSButtonSave writes the box
' back to the document as RTF. A scratch file, CPComments.rtf, lives in a fresh folder that
' CommentFile creates on first access. OpenFile(String) writes into that file and loads it back,
' while SaveAndGetComment saves the box into it and reads the raw RTF out again. The remaining
' handlers apply font, colour, alignment, clear and open-from-disk actions to the box.
Imports System.IO
Imports System.Text
Imports System.Runtime.InteropServices
Imports System.Security.Principal
Imports System.ComponentModel
Imports C1.Win.C1Command

Imports Cydalio.Common.ErrorInfo

Imports C1.Win.C1SuperTooltip

Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.OLAP

Imports Lormetro.Metadata.net2.Enterprise
Imports Lormetro.Metadata.net2.Utilities

Imports Cydalio.Solutions
Imports Cydalio.Win.Controls
Imports Cydalio.Win.SQL
Imports Cydalio.Common

Imports Lormetro.Client.net2
Imports Lormetro.Core.net2

Partial Public Class CommentExplorer
    Inherits C1.Win.C1Command.C1DockingTabPage

    Friend Overloads Sub InitialiseControlState(Optional ByVal MyCheck As Boolean = False)
        Dim MyLoad As Boolean

        ' The box is emptied and the flag cleared before loading, so a failed or missing document
        ' still leaves an empty box rather than the previous document's comment.
        Me.RTBComments.Text = ""
        Me.ItemsRequireInitialisation = False
        Me.ShowCellNotes()

        Try
            Dim D As IBaseDocument
            D = Me.Caller.CurrentDocument
            MyLoad = D Is Nothing
            If Not MyLoad Then
                ' A comment counts as RTF only when it starts with "{\rtf". Anything else,
                ' including an empty string, is shown as literal text so that markup-free comments
                ' are not parsed.
                MyLoad = D.Comments.StartsWith("{\rtf")

                If MyLoad Then
                    Me.RTBComments.Rtf = D.Comments
                Else
                    Me.RTBComments.Text = D.Comments
                End If
            End If

        Catch Exp As Exception

        End Try

        ' The scratch-file reload only runs when the caller asks for it and the box still holds
        ' text after loading; otherwise the method returns here.
        If MyCheck Then
            MyLoad = Me.RTBComments.Text <> ""
        Else
            MyLoad = False
        End If

        If Not MyLoad Then
            Exit Sub
        End If

        Me.OpenFile(False)
    End Sub

    Friend Overloads Sub ResetLocalization()

    End Sub

    ''' <summary>
    ''' Turns a stored comment into its visible text by loading it through the scratch file. For
    ''' example, "{\rtf1 Hello}" comes back as "Hello" with the markup dropped. If loading fails,
    ''' the result is empty, because the box was cleared first.
    ''' </summary>
    Friend Function GetComments(ByVal MyComments As String) As String
        Dim MyReturn As String

        Me.RTBComments.Text = ""

        Me.OpenFile(MyComments)

        MyReturn = Me.RTBComments.Text

        Return MyReturn
    End Function

    Public ReadOnly Property Caller() As IPowerPanel
        Get
            Return Me.mvarCaller
        End Get
    End Property

    Public ReadOnly Property CommentFile() As String
        Get
            Dim MyReturn As String
            Dim MyDirInfo As System.IO.DirectoryInfo
            Dim MyLoadPath As String
            Dim MyExists As Boolean

            ' An empty cached path means the folder has not been set up yet; once set, the same
            ' path is returned on every later call.
            MyExists = Me.mvarCommentFile = ""

            If MyExists Then
                MyLoadPath = ""
                MyLoadPath = Me.Caller.Solution.SolutionClient.CommentsDirectory & "\" & PFiles.UniqueFolderName(False, True)

                Me.mvarCommentFile = MyLoadPath & "\CPComments.rtf"

                MyDirInfo = New System.IO.DirectoryInfo(MyLoadPath)
                MyExists = MyDirInfo.Exists

                ' Any existing folder of that name is deleted with its contents, so each new
                ' scratch folder starts empty.
                If MyExists Then
                    MyDirInfo.Delete(True)
                End If

                MyDirInfo.Create()

                ' Writes an empty scratch file and loads it, which also empties the box. This
                ' nested call does not recurse, because the cached path is already set.
                Me.OpenFile("")
            End If

            MyReturn = Me.mvarCommentFile

            Return MyReturn
        End Get
    End Property

    Private Sub OpenFile()
        Dim MyFileToOpen As String = ""
        Dim MyExtension As String
        Dim MyCheck As Boolean
        Dim MyFile As StreamReader

        Try
            Me.OpenFileDialog1.Title = "PowerPanels - Open File"
            Me.OpenFileDialog1.DefaultExt = "rtf"
            Me.OpenFileDialog1.Filter = "Rich Text Files|*.rtf|Text Files|*.txt|HTML Files|*.htm|All Files|*.*"
            Me.OpenFileDialog1.Multiselect = False

            If Me.OpenFileDialog1.ShowDialog() <> Windows.Forms.DialogResult.OK Then
                Exit Sub
            End If

            MyCheck = Me.OpenFileDialog1.FileName = ""

            If MyCheck Then
                Exit Sub
            End If

            MyFileToOpen = System.IO.Path.GetExtension(Me.OpenFileDialog1.FileName)
            ' Upper-casing the extension makes the RTF test case-insensitive, so "notes.Rtf" loads
            ' as rich text. Every other extension, HTML included, is read as plain text.
            MyFileToOpen = MyFileToOpen.ToUpper
            MyExtension = MyFileToOpen

            MyCheck = MyExtension = ".RTF"

            If MyCheck Then
                Me.RTBComments.LoadFile(Me.OpenFileDialog1.FileName, RichTextBoxStreamType.RichText)
            Else
                MyFile = New StreamReader(Me.OpenFileDialog1.FileName)
                Me.RTBComments.Text = MyFile.ReadToEnd

                Me.RTBComments.SelectionCharOffset = 0
                Me.RTBComments.SelectionIndent = 0

                MyFile.Close()
                MyFile = Nothing
            End If

            ' Loading a file counts as a fresh start, so the box is marked as unmodified.
            Me.RTBComments.Modified = False

        Catch Exp As Exception

        End Try
    End Sub

    Private Function ReadFile(ByVal MyFilename As String, ByRef myErrorInfo As ApplicationError) As String
        Dim MyFile As System.IO.FileInfo
        Dim MyFileStream As FileStream
        Dim MyStreamReader As StreamReader
        Dim MyReturn As String

        ' The outputs are reset first, so a caller sees Nothing and "" unless the read fails or
        ' succeeds.
        myErrorInfo = Nothing
        MyStreamReader = Nothing
        MyFileStream = Nothing
        MyReturn = ""

        Try
            MyFile = New System.IO.FileInfo(MyFilename)

            MyFileStream = MyFile.OpenRead
            If MyFileStream.CanRead Then
                ' Decoded as ANSI, the encoding of the RTF that SaveFile and OpenFile(String) write
                ' to the comment file.
                MyStreamReader = New StreamReader(MyFileStream, System.Text.Encoding.Default)
                MyReturn = MyStreamReader.ReadToEnd
            End If

        Catch ex As Exception
            ' On failure the error is returned through myErrorInfo and the result stays "".
            myErrorInfo = New ApplicationError( _
            ErrorTypeEnum.OtherExceptions, ErrorSeverityEnum.Serious, _
            ex, "XMLHelper")
        Finally
            ' The reader is disposed before the stream is closed; both are released whether or not
            ' reading succeeded.
            If Not MyStreamReader Is Nothing Then MyStreamReader.Dispose()
            If Not MyFileStream Is Nothing Then MyFileStream.Close()
        End Try

        Return MyReturn
    End Function

    Private Function SaveAndGetComment() As String
        Dim MyComment As String
        Dim MyCheck As Boolean
        Dim MyReturn As String
        Dim NewComment As String
        Dim myErrorInfo As ApplicationError

        ' The text is captured before CommentFile is first touched, because that first access
        ' reloads the box from an empty file.
        MyComment = Me.RTBComments.Text
        MyCheck = Me.CommentFile = ""

        If MyCheck Then
            MyReturn = MyComment
            Return MyReturn
        End If

        Try
            ' SaveFile writes RTF here, so reading the file back gives the full markup rather than
            ' the plain text captured above.
            Me.RTBComments.SaveFile(Me.CommentFile)

            MyCheck = IO.File.Exists(Me.CommentFile)

            If MyCheck Then
                myErrorInfo = Nothing
                NewComment = ""
                NewComment = ReadFile(Me.CommentFile, myErrorInfo)

                ' The RTF replaces the plain text only when the read raised no error and produced
                ' something. Otherwise the plain text is returned.
                MyCheck = myErrorInfo Is Nothing AndAlso NewComment <> ""

                If MyCheck Then
                    MyComment = NewComment
                End If
            End If

        Catch Exp As Exception

        End Try

        MyCheck = Not (MyComment = "")

        If MyCheck Then
            ' NUL characters are removed from the result, whichever form it takes.
            MyComment = Replace(MyComment, Chr(0).ToString(), "")
        End If

        MyReturn = MyComment
        Return MyReturn
    End Function

    ''' <summary>
    ''' Writes the text to the comment file as ANSI, then loads that file back, as RTF when the text
    ''' starts with "{\rtf" and as plain text otherwise; any failure is swallowed.
    ''' </summary>
    Private Sub OpenFile(ByVal MyComments As String)
        Dim MyCheck As Boolean
        Dim MyFile As StreamWriter
        Dim MyFileToOpen As String = ""

        Try
            MyCheck = Me.CommentFile = ""

            If MyCheck Then
                Exit Sub
            End If

            MyFile = New StreamWriter(Me.CommentFile, False, System.Text.Encoding.Default)

            MyFile.Write(MyComments)
            MyFile.Close()

            MyFile = Nothing

            MyCheck = IO.File.Exists(Me.CommentFile)

            If MyCheck Then
                ' The RTF test matches the one in InitialiseControlState, so the same string loads
                ' the same way on both paths.
                Me.RTBComments.LoadFile(Me.CommentFile, If(MyComments.StartsWith("{\rtf"), RichTextBoxStreamType.RichText, RichTextBoxStreamType.PlainText))
            End If

        Catch Exp As Exception

        End Try
    End Sub

    Private Sub OnTSButtonSave(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim MyCheck As Boolean
        Try

            Dim MyWorkbook As IBaseDocument
            MyWorkbook = Me.Caller.CurrentDocument

            MyCheck = MyWorkbook Is Nothing

            If MyCheck Then
                Exit Sub
            End If

            ' The comment is stored as RTF, so InitialiseControlState later finds the "{\rtf"
            ' prefix and restores the formatting. When there is no document, nothing is saved.
            MyWorkbook.Comments = Me.RTBComments.Rtf

        Catch Exp As Exception

        End Try
    End Sub

    Private Sub TSButtonNew_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim MyCheck As Boolean

        MyCheck = Me.RTBComments.Modified

        ' Clears the box without saving or prompting.
        Me.RTBComments.Clear()
    End Sub

    Private Sub TSButtonOpen_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.OpenFile()
    End Sub

    Private Sub TSButtonFont_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim MyCheck As Boolean

        Try
            ' SelectionFont is Nothing when the selection mixes fonts. In that case the dialog
            ' opens on its own default font.
            MyCheck = Me.RTBComments.SelectionFont IsNot Nothing

            If MyCheck Then
                Me.FontDialog1.Font = Me.RTBComments.SelectionFont
            Else
                Me.FontDialog1.Font = Nothing
            End If

            Me.FontDialog1.ShowEffects = True

            MyCheck = Me.FontDialog1.ShowDialog() = Windows.Forms.DialogResult.OK

            If MyCheck Then
                Me.RTBComments.SelectionFont = Me.FontDialog1.Font
            End If

        Catch Exp As Exception

        End Try
    End Sub

    Private Sub TSButtonColor_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim MyCheck As Boolean
        Try

            ' The dialog opens on the box's overall text colour rather than the colour of the
            ' selection, but only the selection is recoloured.
            Me.ColorDialog1.Color = Me.RTBComments.ForeColor

            MyCheck = Me.ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK

            If MyCheck Then
                Me.RTBComments.SelectionColor = Me.ColorDialog1.Color
            End If

        Catch Exp As Exception

        End Try
    End Sub

    Private Sub TSButtonLeft_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try

            ' Applies left alignment to the paragraphs covered by the current selection or caret.
            Me.RTBComments.SelectionAlignment = HorizontalAlignment.Left

        Catch Exp As Exception

        End Try
    End Sub

    ''' <summary>
    ''' True until the explorer has been filled for the current document.
    ''' </summary>
    Friend Property ItemsRequireInitialisation As Boolean = True
End Class
