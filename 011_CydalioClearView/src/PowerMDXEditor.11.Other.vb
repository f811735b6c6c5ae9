' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerMDXEditor.11.vb.


Partial Public Class PowerMDXEditor

    ''' <summary>
    ''' The regex runs on the text from MyStartPos to the end, so Match.Index is relative and every
    ''' use adds MyStartPos back. It returns the offset just past the match, or 0 when nothing is
    ''' found or an error is caught. For example, with start 10 and a match at index 3 of length 4,
    ''' it selects offsets 13 to 17 and returns 17.
    ''' </summary>
    Private Function FindText(ByRef MyRegex As System.Text.RegularExpressions.Regex, _
          ByVal MyStartPos As Integer) As Integer
        Try
            Dim Match As System.Text.RegularExpressions.Match

            Dim txt As String = TextBox.Document.TextContent.Substring(MyStartPos)
            Match = MyRegex.Match(txt)
            If Match.Success Then
                TextBox.ActiveTextAreaControl.Caret.Line = TextBox.Document.GetLineNumberForOffset(Match.Index + MyStartPos)
                TextBox.Select(Match.Index + MyStartPos, Match.Length)
                ' The regex and the match start are kept for FindNextText.
                mvarFindNextRegex = MyRegex
                mvarFindNextStartPos = Match.Index + MyStartPos
                TextBox.ActiveTextAreaControl.Caret.Position = TextBox.Document.OffsetToPosition(Match.Index + Match.Length + MyStartPos)
                FindText = Match.Index + Match.Length + MyStartPos
            Else
                MessageBox.Show("The specified text was not found.", "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Information)
                FindText = 0
            End If
        Catch ex As System.Exception
        End Try
    End Function

    ''' <summary>
    ''' The search resumes one character past the last match's start, not its end, so the next match
    ''' may overlap the last one. Nothing happens until FindText has found something.
    ''' </summary>
    Private Sub FindNextText()
        If Not mvarFindNextRegex Is Nothing Then
            FindText(mvarFindNextRegex, mvarFindNextStartPos + 1)
        End If
    End Sub

    Friend Function ReplaceText(ByRef MyRegex As System.Text.RegularExpressions.Regex, _
          ByVal MyStartPos As Integer, _
          ByVal MyReplaceWith As String) As Integer
        Try
            Dim Match As System.Text.RegularExpressions.Match

            ' An existing selection takes precedence over MyStartPos.
            Dim IsSelected As Boolean = (TextBox.ActiveTextAreaControl.SelectionManager.SelectedText.Length > 0)
            If IsSelected Then
                ' Only the first selection range is replaced. The search then continues from Start
                ' plus the replaced selection's length.
                Dim Start As Integer = TextBox.ActiveTextAreaControl.SelectionManager.SelectionCollection.Item(0).Offset
                Dim SelectedTextLength As Integer = TextBox.ActiveTextAreaControl.SelectionManager.SelectedText.Length
                TextBox.Document.Replace(Start, SelectedTextLength, MyReplaceWith)
                SetModified()
                ReplaceText = FindText(MyRegex, SelectedTextLength + Start)
            Else
                ' Without a selection, the first match at or after MyStartPos is replaced. The
                ' return value is the end offset of that match as found, measured before the
                ' replacement.
                Dim txt As String = TextBox.Document.TextContent.Substring(MyStartPos)
                Match = MyRegex.Match(txt)
                IsSelected = Match.Success
                If IsSelected Then
                    TextBox.Document.Replace(Match.Index + MyStartPos, Match.Length, MyReplaceWith)
                    SetModified()
                    ReplaceText = Match.Index + Match.Length + MyStartPos
                Else
                    MessageBox.Show("The specified text was not found.", "CubePlayer", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    ReplaceText = 0
                End If
            End If
        Catch ex As System.Exception
        End Try
    End Function

    Friend Sub ReplaceAll(ByRef MyRegex As System.Text.RegularExpressions.Regex, _
          ByVal MyReplaceWith As String)
        Try
            ' Regex.Replace rewrites every match in the whole text in one step, whatever the caret
            ' or selection.
            TextBox.Text = MyRegex.Replace(TextBox.Text, MyReplaceWith)
            SetModified()
        Catch ex As System.Exception
        End Try
    End Sub

    ''' <summary>
    ''' MyLine counts from 1, while the document's lines count from 0, hence MyLine - 1. Lines
    ''' outside 1 to TotalNumberOfLines are ignored.
    ''' </summary>
    Friend Sub GotoLine(ByVal MyLine As Integer)
        Try
            Dim Exist As Boolean
            Dim Offset As Integer
            Dim Length As Integer

            If MyLine >= 1 Then
                Exist = MyLine <= TextBox.Document.TotalNumberOfLines
            Else
                Exist = False
            End If

            If Not Exist Then
                Exit Sub
            Else
                Offset = TextBox.Document.GetLineSegment(MyLine - 1).Offset
                Length = TextBox.Document.GetLineSegment(MyLine - 1).Length
                TextBox.ActiveTextAreaControl.Caret.Line = MyLine - 1
                ' An empty line still gets a one-character selection, so the user sees where it
                ' is.
                If Length = 0 Then
                    Length += 1
                End If
                TextBox.Select(Offset, Length)
                TextBox.ScrollToLine(MyLine - 1)
            End If
        Catch ex As System.Exception
        End Try
    End Sub

    Private Sub OnRCBFontNamesChanged(ByVal MySender As System.Object, _
               ByVal e As System.EventArgs)
        ' The handler is skipped while mvarFirstPass is set.
        If mvarFirstPass Then Exit Sub
        Try
            ' A size box that doesn't convert to Single makes CType throw; the error is caught and
            ' the font stays as it was.
            Dim ff As New Font(TSRCBFontname.Text, CType(TSRCBFontsize.Text, Single), FontStyle.Regular, GraphicsUnit.Point)
            TextBox.Font = ff
            Me.libContextMenu.SetMenuFont(TextBox.Font)
        Catch ex As System.Exception
        End Try
    End Sub

    Private Sub OnChCheckedChanged(ByVal MySender As System.Object, _
           ByVal e As System.EventArgs)
        If mvarFirstPass Then Exit Sub
        Try
            ' Y is always True, so each branch asks whether the sender is that menu item. The
            ' item's Checked state then sets the matching font property.
            Dim Y As Boolean = True
            If Y = (MySender Is mnFontBold) Then
                TextBox.FontBold = mnFontBold.Checked
            ElseIf Y = (MySender Is mnFontItatlics) Then
                TextBox.FontItalic = mnFontItatlics.Checked
            ElseIf Y = (MySender Is mnFontStrikethrough) Then
                TextBox.FontStrikethrough = mnFontStrikethrough.Checked
            ElseIf Y = (MySender Is mnFontUnderline) Then
                TextBox.FontUnderline = mnFontUnderline.Checked
            End If

        Catch ex As System.Exception
        End Try
    End Sub

End Class
