' Wraps a text editor control from the ICSharpCode.TextEditor library as an editor for MDX text,
' with highlighting, font and tooltip setup applied in the constructor. Caret and selection
' queries such as CurrentWord, IsLineStart and IsCursorInBrackets read the document through the
' active text area. Select, Mark, SetPosition and SetLine move the caret or selection by
' converting character offsets to line and column positions. Keys pass through ProcessDialogKey,
' which raises KeyPressEvent before the base control handles them. Hover tooltips work only after
' the AllowToolTip setter attaches the hover handler, which raises OnToolTipNeeded when the
' selected fragment changes; ShowToolTip and HideToolTip let subscribers answer and reset that
' state.
Imports ICSharpCode.TextEditor.Document
Imports ICSharpCode.TextEditor


Public Class MdxEditor


#Region " Constructors "

    Public Sub New()
        MyBase.New()

        Call Me.InitializeComponent()

        ' Highlighting is chosen by the name MDX, after InitializeComponent has set up the
        ' control's parts.
        Me.Document.HighlightingStrategy = HighlightingStrategyFactory.CreateHighlightingStrategy("MDX")

        mvarFormatString = ""

        Me.ShowInvalidLines = False
        Me.ShowLineNumbers = False

        Me.ActiveTextAreaControl.Font = New Font("Tahoma", 8.25!, FontStyle.Regular, GraphicsUnit.Point, CType(238, Byte))

        ' Assigning through the property, not the field, is what attaches the mouse hover handler;
        ' the field's initial True alone would attach nothing.
        Me.AllowToolTip = True

    End Sub

#End Region

#Region " Events Handle "
    Public Delegate Sub KeyPressEventHandler(ByVal MySender As Object, ByVal MyArgs As KeyEventArgs)
    Public Delegate Sub MouseRButtonUpEventHandler(ByVal MySender As Object, ByVal MyArgs As MouseEventArgs)
    Public Delegate Sub ToolTipNeeded(ByVal sender As Object)

    Public Event KeyPressEvent As KeyPressEventHandler
    Public Event MouseRButtonUpEvent As MouseRButtonUpEventHandler

    Private mvarFormatString As String
    ''' <summary>
    ''' Holds the last selected text that raised OnToolTipNeeded, with blank selections stored as
    ''' Nothing, so repeated hovers over the same selection raise the event only once until
    ''' HideToolTip clears it.
    ''' </summary>
    Private lastFragment As String = Nothing

    Private toolTipAllowed As Boolean = True
    Public Event OnToolTipNeeded As ToolTipNeeded


#End Region

#Region " Property Setters & Getters "

    ''' <summary>
    ''' This is the caret's character offset in the whole document, which need not be where a
    ''' selection begins.
    ''' </summary>
    Public ReadOnly Property SelectionStart() As Integer
        Get
            Return Me.ActiveTextAreaControl.Caret.Offset
        End Get

    End Property

    Public ReadOnly Property SelectedText() As String
        Get
            Return Me.ActiveTextAreaControl.TextArea.SelectionManager.SelectedText
        End Get

    End Property


    ''' <summary>
    ''' Steps back from the caret to the start of the previous word and takes the word there; if it
    ''' holds a dot at an index above zero, only the part after the first dot is returned, while a
    ''' dot at index 0 leaves the word whole.
    ''' </summary>
    Public ReadOnly Property CurrentWord() As String
        Get

            Dim word As String
            Dim position As Integer

            position = TextUtilities.FindPrevWordStart(Me.Document, Me.SelectionStart)
            word = TextUtilities.GetWordAt(Me.Document, position)

            If (word.IndexOf(".") > 0) Then

                Return word.Substring(word.IndexOf(".") + 1)

            Else

                Return word

            End If

        End Get

    End Property
    ''' <summary>
    ''' The text area control the dialogs attach their drag and drop handlers to.
    ''' </summary>
    Public ReadOnly Property Editor() As TextAreaControl
        Get
            Return Me.ActiveTextAreaControl
        End Get
    End Property
    ''' <summary>
    ''' Setting the text also calls Refresh so the control repaints with the new content.
    ''' </summary>
    Public Overridable Property MdxCommand() As String
        Get

            Return Me.Text

        End Get

        Set(ByVal Value As String)

            Me.Text = Value
            Me.Refresh()

        End Set

    End Property

    ''' <summary>
    ''' The caret offset is used as the split point in the full text.
    ''' </summary>
    Public ReadOnly Property IsCursorInBrackets() As Boolean
        Get
            Return IsWithinBrackets(Me.Text, Me.SelectionStart)
        End Get
    End Property

    Public ReadOnly Property IsLineStart() As Boolean
        Get

            Dim c As Char
            Dim l As Integer
            Dim position As Integer
            Dim caretOffset As Integer
            Dim column As Integer
            Dim lineNum As Integer
            Dim selectionLength As Integer
            Dim bIsStart As Boolean
            Dim bIsSpace As Boolean

            ' A caret in column 0 with nothing selected counts as line start without reading any
            ' text.
            bIsStart = Me.ActiveTextAreaControl.TextArea.Caret.Column = 0 AndAlso Me.ActiveTextAreaControl.TextArea.SelectionManager.SelectedText.Length = 0

            If (bIsStart) Then
                Return True
            End If

            column = Me.ActiveTextAreaControl.TextArea.Caret.Column
            lineNum = Me.ActiveTextAreaControl.TextArea.Caret.Line
            caretOffset = Me.ActiveTextAreaControl.TextArea.Caret.Offset
            selectionLength = Me.ActiveTextAreaControl.TextArea.SelectionManager.SelectedText.Length

            ' With a selection, the backward scan starts at the offset of the first selection
            ' instead of the caret.
            If (Me.ActiveTextAreaControl.TextArea.SelectionManager.SelectedText.Length > 0) Then
                caretOffset = Me.ActiveTextAreaControl.TextArea.SelectionManager.SelectionCollection.Item(0).Offset
            End If

            position = caretOffset - 1
            c = " "c

            ' Walks backwards past spaces only, so a tab or any other character before the cursor
            ' makes the result False. The loop reads back to offset 0, and running out of
            ' characters counts as line start.
            For l = 1 To caretOffset

                ' If position falls out of range, c keeps its previous value and the loop carries
                ' on.
                Try
                    c = Me.Text.Chars(position)
                    position -= 1
                Catch ex As Exception

                    Dim exceptionString As String = ""

                End Try

                If (c <> " "c) Then

                    ' A single character can only match vbCr or vbLf here, so either line ending
                    ' stops the walk as line start; any other character means not line start.
                    bIsSpace = CStr(c) = vbCrLf Or CStr(c) = vbCr Or CStr(c) = vbLf

                    If (bIsSpace) Then
                        Return True
                    Else
                        Return False
                    End If

                End If

            Next

            Return True

        End Get

    End Property

    Public ReadOnly Property PreviousCharacter() As Char
        Get

            Dim i As Integer

            Dim c As Char

            ' At offset 0, or if the read fails, the result is a space.
            i = Me.ActiveTextAreaControl.TextArea.Caret.Offset
            c = " "c

            Try
                If (i > 0) Then
                    c = Me.Text.Chars(i - 1)
                End If
            Catch ex As Exception

                Dim exceptionString As String = ""

            End Try

            Return c

        End Get
    End Property

    ''' <summary>
    ''' Reads the same character as PreviousCharacter, the one just before the caret, giving a space
    ''' at offset 0 or when the read fails.
    ''' </summary>
    Public ReadOnly Property CurrentCharacter() As Char
        Get

            Dim i As Integer

            Dim c As Char

            i = Me.ActiveTextAreaControl.TextArea.Caret.Offset
            c = " "c

            Try
                If (i > 0) Then
                    Try
                        c = Me.Text.Chars(i - 1)
                    Catch ex As Exception

                        Dim exceptionString As String = ""

                    End Try
                End If

                Return c

            Catch ex2 As Exception

                Dim exceptionString As String = ""

            End Try

        End Get

    End Property

#End Region

#Region " Private Methods "

    ''' <summary>
    ''' Counts every occurrence of c in txt in one pass; an empty txt gives 0.
    ''' </summary>
    Private Function CountChars(ByVal txt As String, ByVal c As Char) As Integer
        Dim chr As Char
        Dim count As Integer

        count = 0
        For Each chr In txt
            If (chr = c) Then
                count += 1
            End If
        Next

        Return count

    End Function

    ''' <summary>
    ''' Decides whether index lies inside a bracketed name from the nearest bracket on each side: a
    ''' [ as the last bracket before index, or a ] as the first bracket after it, means inside.
    ''' </summary>
    Private Function IsWithinBrackets(ByVal mdx As String, ByVal index As Integer) As Boolean
        Dim s1 As String
        Dim s2 As String
        Dim sBefore As String
        Dim sAfter As String
        Dim C1str As String
        Dim C2str As String
        Dim c1 As Char
        Dim c2 As Char

        ' Text with neither bracket is never inside.
        If (Not mdx.Contains("[")) Then
            If (Not mdx.Contains("]")) Then
                Return False
            End If
        End If

        ' Doubled closing brackets become two other characters of the same length, so offsets
        ' still line up and a ]] pair is not read as a closing bracket; for example a[b]]c] with
        ' index 3 becomes a[b00c], the last bracket before is [, and the result is True.
        mdx = mdx.Replace("]]", "00")

        ' Substring throws if index is negative or beyond the text length.
        s1 = mdx.Substring(0, index)
        s2 = mdx.Substring(index, mdx.Length - index)

        sBefore = ""
        sAfter = ""
        C1str = ""
        C2str = ""

        'Find the last bracket before the cursor.
        For Each c1 In s1

            If (c1 = "["c Or c1 = "]"c) Then
                sBefore = sBefore & c1.ToString()
                C1str = c1.ToString()
            End If

        Next

        If (C1str = "[") Then
            Return True
        End If

        'Find the first bracket after the cursor.
        For Each c2 In s2

            If (c2 = "["c Or c2 = "]"c) Then
                sAfter = sAfter & c2.ToString()
                C2str = c2.ToString()
                Exit For
            End If

        Next

        If (C2str = "]") Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Wraps the key data, modifier bits included, in KeyEventArgs for KeyPressEvent subscribers.
    ''' </summary>
    Private Sub RaiseKeyPressEvent(ByVal MyKeydata As Keys)


        Dim MyEventArgs As KeyEventArgs

        MyEventArgs = New KeyEventArgs(MyKeydata)
        RaiseEvent KeyPressEvent(Me, MyEventArgs)


    End Sub


    ''' <summary>
    ''' Builds right-button event args from the caret's screen position rather than the mouse
    ''' pointer, with one click and no wheel delta.
    ''' </summary>
    Private Sub RaiseRMouseUpEvent()


        Dim MyEventArgs As MouseEventArgs

        Dim MyX, MyY As Integer
        Dim mypos As Point


        mypos = Me.ActiveTextAreaControl.Caret.ScreenPosition
        MyX = mypos.X
        mypos = Me.ActiveTextAreaControl.Caret.ScreenPosition
        MyY = mypos.Y


        MyEventArgs = New MouseEventArgs(MouseButtons.Right, 1, MyX, MyY, 0)
        RaiseEvent MouseRButtonUpEvent(Me, MyEventArgs)

    End Sub
#End Region


#Region " Public Methods "

    ''' <summary>
    ''' Counts each kind of opening and closing bracket in the selected text and returns six
    ''' semicolon-separated numbers in the order ( ) { } [ ]; for example a selection {[a](b)} gives
    ''' 1;1;1;1;1;1.
    ''' </summary>
    Public Function zagrade() As String

        Dim lAngleLevelOpen As Integer = 0
        Dim lAngleLevelClose As Integer = 0
        Dim lCurlyLevelOpen As Integer = 0
        Dim lCurlyLevelClose As Integer = 0
        Dim lBracketLevelOpen As Integer = 0
        Dim lBracketLevelClose As Integer = 0

        Dim arrParts() As String

        Dim sOutput As String
        Dim MdxText As String

        MdxText = Me.SelectedText

        ' No selection gives all zeros without counting.
        If (String.IsNullOrEmpty(MdxText)) Then
            Return "0;0;0;0;0;0"
        End If

        lAngleLevelOpen = Me.CountChars(MdxText, "("c)
        lAngleLevelClose = Me.CountChars(MdxText, ")"c)

        lCurlyLevelOpen = Me.CountChars(MdxText, "{"c)
        lCurlyLevelClose = Me.CountChars(MdxText, "}"c)

        lBracketLevelOpen = Me.CountChars(MdxText, "["c)
        lBracketLevelClose = Me.CountChars(MdxText, "]"c)

        ' Eleven slots hold the six counts alternating with five separators, joined by
        ' String.Concat.
        ReDim arrParts(10)

        arrParts(0) = CStr(lAngleLevelOpen)
        arrParts(1) = ";"
        arrParts(2) = CStr(lAngleLevelClose)
        arrParts(3) = ";"
        arrParts(4) = CStr(lCurlyLevelOpen)
        arrParts(5) = ";"
        arrParts(6) = CStr(lCurlyLevelClose)
        arrParts(7) = ";"
        arrParts(8) = CStr(lBracketLevelOpen)
        arrParts(9) = ";"
        arrParts(10) = CStr(lBracketLevelClose)

        sOutput = String.Concat(arrParts)

        Return sOutput

    End Function

    Private Sub SetHighLightingStragegy(ByVal MyToken As String)
        Me.Document.HighlightingStrategy = HighlightingStrategyFactory.CreateHighlightingStrategy(MyToken)
    End Sub
    Public Function GetCharIndexFromPosition(ByVal MyPosition As Point) As Integer

        Return 1

    End Function

    Public Function Find(ByVal str As String, ByVal start As Integer, ByVal options As RichTextBoxFinds) As Integer

        Return 1

    End Function

    Public Sub GoToLine(ByVal line As Integer)


    End Sub

    Public Function GetPositionFromCharIndex(ByVal position As Integer) As Point
        Dim MyPoint As Point


        Try

            Dim loc As Point = Me.ActiveTextAreaControl.Caret.ScreenPosition

            MyPoint = loc

        Catch ex As Exception

        End Try

        Return MyPoint

    End Function

    ''' <summary>
    ''' Delegates to the document, which maps the offset to the line that contains it.
    ''' </summary>
    Public Function GetLineFromCharIndex(ByVal offSet As Integer) As Integer

        Return Me.Document.GetLineNumberForOffset(offSet)

    End Function

    ''' <summary>
    ''' Takes the word at the caret; if that is empty, as when the caret sits just after a word, it
    ''' retries one character back.
    ''' </summary>
    Public Function GetCurrentWord() As String

        Dim word As String
        Dim position As Integer = Me.ActiveTextAreaControl.Caret.Offset

        word = TextUtilities.GetWordAt(Me.Document, position)

        If (word.Length = 0 AndAlso Me.Text.Length > (position - 1)) Then

            word = TextUtilities.GetWordAt(Me.Document, position - 1)

        End If

        Return word

    End Function

    ''' <summary>
    ''' Both ends are converted from offsets to text positions before selecting, so the selection
    ''' spans startPos to startPos + length.
    ''' </summary>
    Public Sub [Select](ByVal startPos As Integer, ByVal length As Integer)


        Dim MyPoint As Point

        Dim MyPoint2 As Point


        MyPoint2 = Me.ActiveTextAreaControl.TextArea.Document.OffsetToPosition(startPos)
        MyPoint = Me.ActiveTextAreaControl.TextArea.Document.OffsetToPosition(startPos + length)

        Me.ActiveTextAreaControl.TextArea.SelectionManager.SetSelection(MyPoint2, MyPoint)


    End Sub

    Public Function GetText(ByVal startPos As Integer, ByVal length As Integer) As String

        Return Me.Document.TextBufferStrategy.GetText(startPos, length)

    End Function
    ''' <summary>
    ''' Makes the same selection as Select and also returns that span read straight from the text
    ''' buffer.
    ''' </summary>
    Public Function Mark(ByVal startPos As Integer, ByVal length As Integer) As String


        Dim MyPoint As Point

        Dim MyPoint2 As Point


        MyPoint2 = Me.ActiveTextAreaControl.TextArea.Document.OffsetToPosition(startPos)
        MyPoint = Me.ActiveTextAreaControl.TextArea.Document.OffsetToPosition(startPos + length)
        Me.ActiveTextAreaControl.TextArea.SelectionManager.SetSelection(MyPoint2, MyPoint)

        Return Me.Document.TextBufferStrategy.GetText(startPos, length)

    End Function


    Public Sub UndoAction()

        Me.Undo()

    End Sub

    Public Sub RedoAction()

        Me.Redo()


    End Sub


    Public Function GetVariables(ByVal Stringmatch As String) As ArrayList

        Return Nothing
    End Function

    Public Sub SetSelectionUnderlineStyle(ByVal underlineStyle As Object)


    End Sub

    Public Sub SetSelectionUnderlineColor(ByVal underlineColor As Object)
    End Sub

    ''' <summary>
    ''' Moves the caret to the line and column that the offset pos maps to.
    ''' </summary>
    Public Sub SetPosition(ByVal pos As Integer)


        Dim MyPoint As Point

        Dim MyTextArea As ICSharpCode.TextEditor.TextArea = Me.ActiveTextAreaControl.TextArea

        MyTextArea.Caret.Position = Me.Document.OffsetToPosition(pos)


    End Sub

    ''' <summary>
    ''' Calls the clipboard handler's handler directly with no sender or event args; Copy and Cut
    ''' below do the same.
    ''' </summary>
    Public Sub Paste()

        Me.ActiveTextAreaControl.TextArea.ClipboardHandler.Paste(Nothing, Nothing)

    End Sub


    Public Sub Copy()

        Me.ActiveTextAreaControl.TextArea.ClipboardHandler.Copy(Nothing, Nothing)

    End Sub

    Public Sub Cut()

        Me.ActiveTextAreaControl.TextArea.ClipboardHandler.Cut(Nothing, Nothing)


    End Sub

    Public Sub SetReseveredWordsToUpperCase()

        Exit Sub

    End Sub
    ''' <summary>
    ''' Column is set to 0 before the line so the caret lands at the start of the target line, and
    ''' UpdateCaretPosition then refreshes the caret's on-screen position.
    ''' </summary>
    Public Sub SetLine(ByVal line As Integer)

        Dim MyTextArea As ICSharpCode.TextEditor.TextArea

        MyTextArea = Me.ActiveTextAreaControl.TextArea

        MyTextArea.Caret.Column = 0

        MyTextArea.Caret.Line = line

        MyTextArea.Caret.UpdateCaretPosition()


    End Sub
#End Region

#Region " Keypress Handlers"


    ''' <summary>
    ''' Arrow keys are claimed as input so the editor gets them for caret movement; all other keys
    ''' follow the base rule.
    ''' </summary>
    Protected Overrides Function IsInputKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean

        Dim bIsInputKey As Boolean = True

        Select Case keyData

            Case Keys.Left, Keys.Up, Keys.Right, Keys.Down

            Case Else
                bIsInputKey = MyBase.IsInputKey(keyData)

        End Select

        Return bIsInputKey

    End Function


    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)

        MyBase.OnKeyDown(e)

    End Sub


    ''' <summary>
    ''' KeyPressEvent is raised before the base call, so subscribers see every key that reaches
    ''' dialog processing whether or not the base then handles it.
    ''' </summary>
    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean

        'This is indeed the event handle.
        Me.RaiseKeyPressEvent(keyData)
        Return MyBase.ProcessDialogKey(keyData)

    End Function

#End Region


#Region " Tooltips Mouse Hover "

#Region " Tooltips Private Handlers "

    ''' <summary>
    ''' Blank or whitespace-only selections become Nothing, so hovering with no real selection
    ''' raises OnToolTipNeeded once and then stays quiet until the selection changes or lastFragment
    ''' is cleared.
    ''' </summary>
    Private Sub OnActiveTextAreaMouseHover(ByVal sender As Object, ByVal e As EventArgs)

        Dim fragment As String = Me.SelectedText

        If (fragment.Trim = String.Empty) Then

            fragment = Nothing

        End If

        If (fragment <> lastFragment) Then

            lastFragment = fragment

            ' The text area, not this control, is passed as the sender.
            RaiseEvent OnToolTipNeeded(Me.ActiveTextAreaControl.TextArea)

        End If

    End Sub

#End Region

#Region " Public Tooltip methods "

    Public Sub ShowToolTip(ByVal text As String)

        Me.ActiveTextAreaControl.TextArea.SetToolTip(text, -1)

    End Sub

    ''' <summary>
    ''' Clearing lastFragment lets the next hover over the same selection ask for a tooltip again.
    ''' </summary>
    Public Sub HideToolTip()

        Me.ActiveTextAreaControl.TextArea.SetToolTip(Nothing, -1)
        lastFragment = Nothing

    End Sub

#End Region

#Region " Public Tooltip fields "

    Public Property AllowToolTip() As Boolean
        Get
            Return toolTipAllowed
        End Get
        Set(ByVal Value As Boolean)

            Dim bAllowed As Boolean

            toolTipAllowed = Value

            bAllowed = toolTipAllowed

            ' Any attached hover handler is detached first, so assigning True attaches it only
            ' once. The constructor already assigns True once.
            RemoveHandler Me.ActiveTextAreaControl.TextArea.MouseHover, AddressOf OnActiveTextAreaMouseHover
            If (bAllowed) Then
                AddHandler Me.ActiveTextAreaControl.TextArea.MouseHover, AddressOf OnActiveTextAreaMouseHover
            End If

        End Set

    End Property

#End Region

#End Region

End Class
