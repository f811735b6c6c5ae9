Partial Class GraphStyleSource
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents DialogSelectColor As System.Windows.Forms.ColorDialog
    Friend WithEvents DialogSelectFont As System.Windows.Forms.FontDialog

End Class
