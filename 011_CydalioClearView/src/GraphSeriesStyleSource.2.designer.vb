Partial Class GraphSeriesStyleSource
    Inherits System.Windows.Forms.UserControl

End Class
