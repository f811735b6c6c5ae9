' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerDAXEditor.7.vb.

Imports Cydalio.Common.Constants
Imports Cydalio.Common
Imports Cydalio.Solutions

Partial Public Class PowerDAXEditor

    Private Function FindText(ByRef MyRegex As System.Text.RegularExpressions.Regex, ByVal MyStartPos As Integer) As Integer
        Try
            Dim objMatch As System.Text.RegularExpressions.Match
            Dim intLine As Integer

            ' The regex runs on the text from MyStartPos onward, so match indexes are relative to
            ' it. With MyStartPos 10, a match at index 3 starts at offset 13.
            objMatch = MyRegex.Match(Me.DAXTextBox.Text.Substring(MyStartPos))

            If Not objMatch.Success Then
                MessageBox.Show("The specified text was not found.", "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return 0
            End If

            intLine = Me.DAXTextBox.Document.GetLineNumberForOffset(objMatch.Index + MyStartPos)
            Me.DAXTextBox.ActiveTextAreaControl.Caret.Line = intLine
            Me.DAXTextBox.Select(objMatch.Index + MyStartPos, objMatch.Length)

            mvarFindNextRegex = MyRegex
            ' Stores the match start, not its end, so FindNextText resumes one character later and
            ' can find a match that overlaps the previous one.
            mvarFindNextStartPos = objMatch.Index + MyStartPos

            Me.DAXTextBox.ScrollTo(objMatch.Index + objMatch.Length + MyStartPos)
            ' Returns the offset just past the match. With start 10, index 3 and length 5, it
            ' returns 18. It returns 0 when nothing is found.
            Return objMatch.Index + objMatch.Length + MyStartPos

        Catch ex As Exception

        End Try
    End Function

    Private Sub FindNextText()
        ' Without an earlier successful find, there is no pattern to repeat.
        If mvarFindNextRegex Is Nothing Then
            Exit Sub
        End If

        ' Starting at the last match start plus 1 moves past that match, so the same match is not
        ' found again.
        FindText(mvarFindNextRegex, mvarFindNextStartPos + 1)
    End Sub

End Class
