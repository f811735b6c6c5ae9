Partial Public Class CommentSource
    Inherits System.Windows.Forms.UserControl

End Class
