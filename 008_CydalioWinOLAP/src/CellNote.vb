''' <summary>
''' The note shown over a pivot cell that carries a cell note: a borderless window that shows
''' NoteText over NoteRect.
''' </summary>
Public Class CellNote
    Inherits Form

    Private mvarNoteText As String

    Public Sub New(ByVal MyNoteText As String)
        Me.FormBorderStyle = FormBorderStyle.None
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.Manual
        Me.BackColor = SystemColors.Info
        Me.ForeColor = SystemColors.InfoText
        mvarNoteText = MyNoteText
    End Sub

    Public Property NoteText() As String
        Get
            Return mvarNoteText
        End Get
        Set(ByVal value As String)
            mvarNoteText = value
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Setting the rectangle places the note there and shows it when it has text.
    ''' </summary>
    Public Property NoteRect() As Rectangle
        Get
            Return Me.Bounds
        End Get
        Set(ByVal value As Rectangle)
            Me.Bounds = value
            If Not String.IsNullOrEmpty(mvarNoteText) Then Me.Show()
        End Set
    End Property

    Public Sub Clear()
        Me.NoteText = String.Empty
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        TextRenderer.DrawText(e.Graphics, mvarNoteText, Me.Font, Me.ClientRectangle, Me.ForeColor, TextFormatFlags.WordBreak)
    End Sub

End Class
