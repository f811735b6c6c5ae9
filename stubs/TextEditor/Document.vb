' Stand-in (see README.md) for the document side of the ICSharpCode.TextEditor library: the text of
' an editor, its lines, undo state and word lookup, read from and written to the editor's
' RichTextBox. Only the members that PowerPanels calls; highlighting is plain text.

Namespace ICSharpCode.TextEditor.Document

    ''' <summary>The text of one editor. Offsets count characters; lines count from 0.</summary>
    Public Interface IDocument
        Property TextContent As String
        Property HighlightingStrategy As HighlightingStrategy
        ReadOnly Property TextBufferStrategy As ITextBufferStrategy
        ReadOnly Property UndoStack As UndoStack
        ReadOnly Property UndoRedo As UndoStack
        ReadOnly Property TotalNumberOfLines As Integer
        Function GetLineNumberForOffset(offset As Integer) As Integer
        Function OffsetToPosition(offset As Integer) As Point
        Function GetLineSegment(lineNumber As Integer) As LineSegment
        Sub Replace(offset As Integer, length As Integer, text As String)
    End Interface

    Public Interface ITextBufferStrategy
        Function GetText(offset As Integer, length As Integer) As String
    End Interface

    Friend Class EditorDocument
        Implements IDocument, ITextBufferStrategy

        Private ReadOnly mvarArea As TextArea
        Private ReadOnly mvarUndoStack As UndoStack

        Friend Sub New(area As TextArea)
            mvarArea = area
            mvarUndoStack = New UndoStack(area)
        End Sub

        Public Property TextContent As String Implements IDocument.TextContent
            Get
                Return mvarArea.Text
            End Get
            Set(value As String)
                mvarArea.Text = value
            End Set
        End Property

        Public Property HighlightingStrategy As HighlightingStrategy Implements IDocument.HighlightingStrategy

        Public ReadOnly Property TextBufferStrategy As ITextBufferStrategy Implements IDocument.TextBufferStrategy
            Get
                Return Me
            End Get
        End Property

        Public ReadOnly Property UndoStack As UndoStack Implements IDocument.UndoStack, IDocument.UndoRedo
            Get
                Return mvarUndoStack
            End Get
        End Property

        Public Function GetText(offset As Integer, length As Integer) As String Implements ITextBufferStrategy.GetText
            Return mvarArea.Text.Substring(offset, length)
        End Function

        Public ReadOnly Property TotalNumberOfLines As Integer Implements IDocument.TotalNumberOfLines
            Get
                Return LineStarts(mvarArea.Text).Count
            End Get
        End Property

        Public Function GetLineNumberForOffset(offset As Integer) As Integer Implements IDocument.GetLineNumberForOffset
            Dim starts As List(Of Integer) = LineStarts(mvarArea.Text)
            Dim line As Integer = 0
            While line + 1 < starts.Count AndAlso starts(line + 1) <= offset
                line += 1
            End While
            Return line
        End Function

        ''' <summary>X is the column and Y the line of the offset.</summary>
        Public Function OffsetToPosition(offset As Integer) As Point Implements IDocument.OffsetToPosition
            Dim line As Integer = GetLineNumberForOffset(offset)
            Return New Point(offset - LineStarts(mvarArea.Text)(line), line)
        End Function

        ''' <summary>The offset of a position, its line and column held within the text.</summary>
        Friend Function PositionToOffset(position As Point) As Integer
            Dim segment As LineSegment = GetLineSegment(Math.Max(0, Math.Min(position.Y, TotalNumberOfLines - 1)))
            Return segment.Offset + Math.Max(0, Math.Min(position.X, segment.Length))
        End Function

        ''' <summary>The line's offset and length, its line break left out.</summary>
        Public Function GetLineSegment(lineNumber As Integer) As LineSegment Implements IDocument.GetLineSegment
            Dim text As String = mvarArea.Text
            Dim starts As List(Of Integer) = LineStarts(text)
            Dim start As Integer = starts(lineNumber)
            Dim finish As Integer = If(lineNumber + 1 < starts.Count, starts(lineNumber + 1) - 1, text.Length)
            If finish > start AndAlso text(finish - 1) = vbCr Then finish -= 1
            Return New LineSegment(start, finish - start)
        End Function

        ''' <summary>Replaces a range of the text, as one step that undo takes back.</summary>
        Public Sub Replace(offset As Integer, length As Integer, text As String) Implements IDocument.Replace
            mvarArea.Select(offset, length)
            mvarArea.SelectedText = text
        End Sub

        Private Shared Function LineStarts(text As String) As List(Of Integer)
            Dim starts As New List(Of Integer) From {0}
            For i As Integer = 0 To text.Length - 1
                If text(i) = vbLf Then starts.Add(i + 1)
            Next
            Return starts
        End Function

    End Class

    Public Class LineSegment

        Public ReadOnly Property Offset As Integer
        Public ReadOnly Property Length As Integer

        Friend Sub New(offset As Integer, length As Integer)
            Me.Offset = offset
            Me.Length = length
        End Sub

    End Class

    ''' <summary>A selected range of the text.</summary>
    Public Class TextSelection

        Public ReadOnly Property Offset As Integer
        Public ReadOnly Property Length As Integer

        Friend Sub New(offset As Integer, length As Integer)
            Me.Offset = offset
            Me.Length = length
        End Sub

    End Class

    ''' <summary>Whether the editor has a step to undo or to redo.</summary>
    Public Class UndoStack

        Private ReadOnly mvarArea As TextArea

        Friend Sub New(area As TextArea)
            mvarArea = area
        End Sub

        Public ReadOnly Property CanUndo As Boolean
            Get
                Return mvarArea.CanUndo
            End Get
        End Property

        Public ReadOnly Property CanRedo As Boolean
            Get
                Return mvarArea.CanRedo
            End Get
        End Property

    End Class

    ''' <summary>Highlighting is plain text here: the factory hands out one plain strategy whatever language is asked for.</summary>
    Public Class HighlightingStrategy
    End Class

    Public NotInheritable Class HighlightingStrategyFactory

        Private Sub New()
        End Sub

        Public Shared Function CreateHighlightingStrategy(name As String) As HighlightingStrategy
            Return New HighlightingStrategy()
        End Function

    End Class

    ''' <summary>Word lookup; a word is a run of letters, digits and underscores.</summary>
    Public NotInheritable Class TextUtilities

        Private Sub New()
        End Sub

        ''' <summary>The start of the word that ends at the offset, or the offset itself.</summary>
        Public Shared Function FindPrevWordStart(document As IDocument, offset As Integer) As Integer
            Dim text As String = document.TextContent
            Dim i As Integer = Math.Min(offset, text.Length)
            While i > 0 AndAlso IsWordChar(text(i - 1))
                i -= 1
            End While
            Return i
        End Function

        ''' <summary>The word that holds the character at the offset, or "" when that is no word character.</summary>
        Public Shared Function GetWordAt(document As IDocument, offset As Integer) As String
            Dim text As String = document.TextContent
            If offset < 0 OrElse offset >= text.Length OrElse Not IsWordChar(text(offset)) Then Return ""
            Dim start As Integer = offset
            While start > 0 AndAlso IsWordChar(text(start - 1))
                start -= 1
            End While
            Dim finish As Integer = offset
            While finish < text.Length AndAlso IsWordChar(text(finish))
                finish += 1
            End While
            Return text.Substring(start, finish - start)
        End Function

        Private Shared Function IsWordChar(c As Char) As Boolean
            Return Char.IsLetterOrDigit(c) OrElse c = "_"c
        End Function

    End Class

End Namespace
