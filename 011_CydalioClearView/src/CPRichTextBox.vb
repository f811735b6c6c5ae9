''' <summary>
''' The rich text box of the comment editors (CommentSource, CommentExplorer).
''' </summary>
Public Class CPRichTextBox
    Inherits RichTextBox
End Class
