' Stand-in (see README.md) for the ICSharpCode.TextEditor control library, which no registry here
' serves. It holds only the members that PowerPanels calls and is built on a RichTextBox: typing,
' selecting, inserting at the caret and the clipboard are the RichTextBox's own; undo and redo keep
' their own history of the text, as Mono's RichTextBox undo loses characters. The
' display options (line numbers, rulers, folding, markers, indent guides, bookmarks) and the editing
' options other than read-only and tab keys (auto indent, overwrite, undo limit, wrap column, caret
' beyond the line end) are kept but not applied, and the text is not highlighted.
Imports System.ComponentModel
Imports ICSharpCode.TextEditor.Document

Namespace ICSharpCode.TextEditor

    ''' <summary>The editor control: one text area filling the control, and its options.</summary>
    Public Class TextEditorControlBase
        Inherits UserControl

        Protected Friend ReadOnly AreaControl As TextAreaControl

        Public Sub New()
            AreaControl = New TextAreaControl()
            AreaControl.Dock = DockStyle.Fill
            Me.Controls.Add(AreaControl)
        End Sub

        <Browsable(False)>
        Public ReadOnly Property Document As IDocument
            Get
                Return AreaControl.TextArea.Document
            End Get
        End Property

        <Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
        Public Overrides Property Text As String
            Get
                If AreaControl Is Nothing Then Return MyBase.Text
                Return AreaControl.TextArea.Document.TextContent
            End Get
            Set(value As String)
                If AreaControl Is Nothing Then
                    MyBase.Text = value
                Else
                    AreaControl.TextArea.Document.TextContent = value
                End If
            End Set
        End Property

        Public Property IsReadOnly As Boolean
            Get
                Return AreaControl.TextArea.ReadOnly
            End Get
            Set(value As Boolean)
                AreaControl.TextArea.ReadOnly = value
            End Set
        End Property

        Public Property AcceptsTab As Boolean
            Get
                Return AreaControl.TextArea.AcceptsTab
            End Get
            Set(value As Boolean)
                AreaControl.TextArea.AcceptsTab = value
            End Set
        End Property

        Public Property AcceptsReturn As Boolean = True
        Public Property AllowCaretBeyondEOL As Boolean
        Public Property AutoIndent As Boolean
        Public Property Overwrite As Boolean
        Public Property UndoLimit As Integer = -1
        Public Property WrapColumn As Integer = -1
        Public Property ShowIndentGuides As Boolean
        Public Property ShowBookmarks As Boolean
        Public Property ShowInvalidLines As Boolean
        Public Property ShowLineNumbers As Boolean
        Public Property ShowSpaces As Boolean
        Public Property ShowTabs As Boolean
        Public Property ShowEOLMarkers As Boolean
        Public Property ShowVRuler As Boolean
        Public Property ShowHRuler As Boolean
        Public Property ShowMatchingBracket As Boolean
        Public Property ConvertTabsToSpaces As Boolean
        Public Property EnableFolding As Boolean
        Public Property IsIconBarVisible As Boolean
        Public Property VRulerRow As Integer
        ' Options the dialogs' designers set; this stand-in keeps them as plain settings.
        Public Property Outlining As Boolean
        Public Property ParseOnChange As Boolean
        Public Property ShowAutoComplete As Boolean
        Public Property ShowGutter As Boolean
        Public Property ShowSelectionMargin As Boolean
        Public Property ShowSyntaxColors As Boolean
        Public Property ShowSyntaxHighlight As Boolean
        Public Property ShowToolbar As Boolean
        Public Property ShowToolTips As Boolean

    End Class

    Public Class TextEditorControl
        Inherits TextEditorControlBase

        <Browsable(False)>
        Public ReadOnly Property ActiveTextAreaControl As TextAreaControl
            Get
                Return AreaControl
            End Get
        End Property

        Public Sub Undo()
            AreaControl.TextArea.Undo()
        End Sub

        Public Sub Redo()
            AreaControl.TextArea.Redo()
        End Sub

    End Class

    ''' <summary>The panel that holds the text area.</summary>
    Public Class TextAreaControl
        Inherits Panel

        Public ReadOnly Property TextArea As TextArea

        Public Sub New()
            TextArea = New TextArea()
            TextArea.Dock = DockStyle.Fill
            Me.Controls.Add(TextArea)
        End Sub

        Public ReadOnly Property Caret As Caret
            Get
                Return TextArea.Caret
            End Get
        End Property

        Public ReadOnly Property SelectionManager As SelectionManager
            Get
                Return TextArea.SelectionManager
            End Get
        End Property

    End Class

    ''' <summary>The text area itself: a RichTextBox, so its key, mouse and drag events are real.</summary>
    Public Class TextArea
        Inherits RichTextBox

        Public ReadOnly Property Document As IDocument
        Public ReadOnly Property Caret As Caret
        Public ReadOnly Property SelectionManager As SelectionManager
        Public ReadOnly Property ClipboardHandler As ClipboardHandler

        Private ReadOnly mvarToolTip As New ToolTip()

        ' Undo history: each entry is the text and caret before one change.
        Private ReadOnly mvarUndo As New Stack(Of KeyValuePair(Of String, Integer))
        Private ReadOnly mvarRedo As New Stack(Of KeyValuePair(Of String, Integer))
        Private mvarLastText As String = ""
        Private mvarLastCaret As Integer
        Private mvarRestoring As Boolean

        Public Sub New()
            Me.WordWrap = False
            Me.AcceptsTab = True
            Me.HideSelection = False
            Me.DetectUrls = False
            Document = New EditorDocument(Me)
            Caret = New Caret(Me)
            SelectionManager = New SelectionManager(Me)
            ClipboardHandler = New ClipboardHandler(Me)
        End Sub

        ''' <summary>Replaces the selection, or inserts at the caret, with the text; undo takes it back.</summary>
        Public Sub InsertString(text As String)
            Me.SelectedText = text
        End Sub

        ''' <summary>Shows the text as a tip beside the caret; Nothing hides the tip.</summary>
        Public Sub SetToolTip(text As String, lineNumber As Integer)
            If text Is Nothing Then
                mvarToolTip.Hide(Me)
            Else
                Dim at As Point = Caret.ScreenPosition
                mvarToolTip.Show(text, Me, at.X, at.Y + Me.Font.Height)
            End If
        End Sub

        Public Shadows ReadOnly Property CanUndo As Boolean
            Get
                Return mvarUndo.Count > 0
            End Get
        End Property

        Public Shadows ReadOnly Property CanRedo As Boolean
            Get
                Return mvarRedo.Count > 0
            End Get
        End Property

        Public Shadows Sub Undo()
            If CanUndo Then Restore(mvarUndo, mvarRedo)
        End Sub

        Public Shadows Sub Redo()
            If CanRedo Then Restore(mvarRedo, mvarUndo)
        End Sub

        Private Sub Restore(source As Stack(Of KeyValuePair(Of String, Integer)), target As Stack(Of KeyValuePair(Of String, Integer)))
            Dim state As KeyValuePair(Of String, Integer) = source.Pop()
            target.Push(New KeyValuePair(Of String, Integer)(Me.Text, Me.SelectionStart))
            mvarRestoring = True
            Try
                Me.Text = state.Key
                Me.Select(state.Value, 0)
            Finally
                mvarRestoring = False
            End Try
            mvarLastText = Me.Text
            mvarLastCaret = Me.SelectionStart
        End Sub

        Protected Overrides Sub OnTextChanged(e As EventArgs)
            If Not mvarRestoring AndAlso Me.Text <> mvarLastText Then
                mvarUndo.Push(New KeyValuePair(Of String, Integer)(mvarLastText, mvarLastCaret))
                mvarRedo.Clear()
                mvarLastText = Me.Text
                mvarLastCaret = Me.SelectionStart
            End If
            MyBase.OnTextChanged(e)
        End Sub

        Protected Overrides Sub OnSelectionChanged(e As EventArgs)
            If Not mvarRestoring AndAlso Me.Text = mvarLastText Then mvarLastCaret = Me.SelectionStart
            MyBase.OnSelectionChanged(e)
        End Sub

        ' Ctrl+Z and Ctrl+Y go to this history, not to the RichTextBox's own.
        Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean
            Select Case keyData
                Case Keys.Control Or Keys.Z
                    Undo()
                    Return True
                Case Keys.Control Or Keys.Y
                    Redo()
                    Return True
            End Select
            Return MyBase.ProcessCmdKey(msg, keyData)
        End Function

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then mvarToolTip.Dispose()
            MyBase.Dispose(disposing)
        End Sub

    End Class

    ''' <summary>The caret: an offset in the text, or a position (X the column, Y the line, from 0).</summary>
    Public Class Caret

        Private ReadOnly mvarArea As TextArea

        Friend Sub New(area As TextArea)
            mvarArea = area
        End Sub

        Public Property Offset As Integer
            Get
                Return mvarArea.SelectionStart
            End Get
            Set(value As Integer)
                mvarArea.Select(value, 0)
            End Set
        End Property

        Public Property Position As Point
            Get
                Return mvarArea.Document.OffsetToPosition(Offset)
            End Get
            Set(value As Point)
                Offset = CType(mvarArea.Document, EditorDocument).PositionToOffset(value)
            End Set
        End Property

        Public Property Line As Integer
            Get
                Return Position.Y
            End Get
            Set(value As Integer)
                Position = New Point(Column, value)
            End Set
        End Property

        Public Property Column As Integer
            Get
                Return Position.X
            End Get
            Set(value As Integer)
                Position = New Point(value, Line)
            End Set
        End Property

        ''' <summary>The caret's place in the text area, in pixels.</summary>
        Public ReadOnly Property ScreenPosition As Point
            Get
                Return mvarArea.GetPositionFromCharIndex(Offset)
            End Get
        End Property

        Public Sub UpdateCaretPosition()
            mvarArea.ScrollToCaret()
        End Sub

    End Class

    Public Class SelectionManager

        Private ReadOnly mvarArea As TextArea

        Friend Sub New(area As TextArea)
            mvarArea = area
        End Sub

        Public ReadOnly Property SelectedText As String
            Get
                Return mvarArea.SelectedText
            End Get
        End Property

        ''' <summary>The selection as a list of one range, or an empty list when nothing is selected.</summary>
        Public ReadOnly Property SelectionCollection As List(Of TextSelection)
            Get
                Dim selections As New List(Of TextSelection)
                If mvarArea.SelectionLength > 0 Then
                    selections.Add(New TextSelection(mvarArea.SelectionStart, mvarArea.SelectionLength))
                End If
                Return selections
            End Get
        End Property

        ''' <summary>Selects from one position (X the column, Y the line) to another.</summary>
        Public Sub SetSelection(startPosition As Point, endPosition As Point)
            Dim doc As EditorDocument = CType(mvarArea.Document, EditorDocument)
            Dim s As Integer = doc.PositionToOffset(startPosition)
            Dim e As Integer = doc.PositionToOffset(endPosition)
            mvarArea.Select(Math.Min(s, e), Math.Abs(e - s))
        End Sub

    End Class

    Public Class ClipboardHandler

        Private ReadOnly mvarArea As TextArea

        Friend Sub New(area As TextArea)
            mvarArea = area
        End Sub

        Public Sub Copy(sender As Object, e As EventArgs)
            mvarArea.Copy()
        End Sub

        Public Sub Cut(sender As Object, e As EventArgs)
            mvarArea.Cut()
        End Sub

        Public Sub Paste(sender As Object, e As EventArgs)
            mvarArea.Paste()
        End Sub

    End Class

End Namespace
