Imports Cydalio.Win.Controls
Imports Xunit

''' <summary>
''' The MDX editor of the query editors: a selection is read back with its bracket counts, the caret
''' knows when it stands inside a bracketed name (member completion rests on it), and an edit at the
''' caret is undone.
''' </summary>
Public Class MdxEditorTests

    <Fact>
    Public Sub SelectionCaretAndUndoFollowTheText()
        Using MyEditor As New MdxEditor()
            MyEditor.MdxCommand = "SELECT {[Measures].[Sales Amount]} ON 0 FROM [Sales]"

            MyEditor.Select(7, 27)
            Assert.Equal("{[Measures].[Sales Amount]}", MyEditor.SelectedText)
            Assert.Equal("0;0;1;1;2;2", MyEditor.zagrade())

            MyEditor.ActiveTextAreaControl.Caret.Offset = 22
            Assert.True(MyEditor.IsCursorInBrackets)
            MyEditor.ActiveTextAreaControl.Caret.Offset = 35
            Assert.False(MyEditor.IsCursorInBrackets)

            MyEditor.ActiveTextAreaControl.Caret.Offset = 35
            MyEditor.ActiveTextAreaControl.TextArea.InsertString("NON EMPTY ")
            Assert.Equal("SELECT {[Measures].[Sales Amount]} NON EMPTY ON 0 FROM [Sales]", MyEditor.MdxCommand)
            MyEditor.UndoAction()
            Assert.Equal("SELECT {[Measures].[Sales Amount]} ON 0 FROM [Sales]", MyEditor.MdxCommand)
        End Using
    End Sub

    <Fact>
    Public Sub MarkSelectsTheRangeItReturns()
        Using MyEditor As New MdxEditor()
            MyEditor.MdxCommand = "SELECT {[Measures].[Sales Amount]} ON 0 FROM [Sales]"

            MyEditor.Mark(7, 27)
            Assert.Equal("{[Measures].[Sales Amount]}", MyEditor.SelectedText)
        End Using
    End Sub

    <Fact>
    Public Sub ACaretAfterTheFirstLetterIsNotAtLineStart()
        Using MyEditor As New MdxEditor()
            MyEditor.MdxCommand = "SELECT"

            MyEditor.ActiveTextAreaControl.Caret.Offset = 1
            Assert.False(MyEditor.IsLineStart)
        End Using
    End Sub

End Class
