Partial Class Graph3DStyleSource
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents CboColorGeneration As C1.Win.C1InputPanel.InputComboBox
    Private WithEvents DialogSelectColor As System.Windows.Forms.ColorDialog
    Private WithEvents DialogSelectFont As System.Windows.Forms.FontDialog
End Class
