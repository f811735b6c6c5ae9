Partial Class Graph3DStyleSource
    Inherits System.Windows.Forms.UserControl

End Class
