' Left out (README): handlers of another DAX editor design (QueryEditor, DaxEditor go-to-line and find) that nothing wires.
Partial Public Class PowerDAXEditor
	Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region " Controls' events "

    ''' <summary>
    ''' Moves the caret to the 1-based line number held in RNMGoto, selects that whole line and
    ''' scrolls it into view; nothing happens while mvarFirstPass is True.
    ''' </summary>
    Private Sub RNMGoto_ValueChanged(ByVal MySender As Object, ByVal e As System.EventArgs)

        If mvarFirstPass = True Then Exit Sub

        ' Any exception from the conversion or the editor calls is caught and ignored.
        Try

            Dim LineNumber As Integer = CInt(RNMGoto.Value)
            Dim LineOffset As Integer
            Dim LineLength As Integer
            Dim IsValid As Boolean

            '// ************************************************************************************************************
            '// Make sure that the line number is in between the range
            '// ************************************************************************************************************
            If LineNumber < 1 Then
                IsValid = False
            Else
                ' Only 1 through DaxEditor.Lines.Count is accepted; other values leave the editor
                ' untouched.
                IsValid = LineNumber <= DaxEditor.Lines.Count
            End If

            If IsValid Then

                LineOffset = DaxEditor.Lines(LineNumber - 1).Offset
                LineLength = DaxEditor.Lines(LineNumber - 1).Length
                DaxEditor.ActiveTextAreaControl.Caret.Line = LineNumber - 1

                ' An empty line still gets a one-character selection: offset 40 with length 0
                ' selects 40 to 41.
                If LineLength = 0 Then
                    LineLength += 1
                End If

                DaxEditor.Select(LineOffset, LineLength)
                DaxEditor.ScrollToLine(LineNumber - 1)

            End If

        Catch ex As Exception
        End Try

    End Sub

    '----------------------------------------------------------------------------------------------------
    Private Sub txtFind_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If mvarFirstPass = False Then

            ' Runs on each change of the find text once mvarFirstPass is False.
            ResetSearch()

        End If

    End Sub

#End Region

End Class
