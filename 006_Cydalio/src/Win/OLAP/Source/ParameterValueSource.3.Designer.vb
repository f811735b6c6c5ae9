Namespace Win.OLAP.Source
Partial Class ParameterValueSource
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents RBQuerySQL As System.Windows.Forms.RadioButton
    Friend WithEvents RBQueryMDX As System.Windows.Forms.RadioButton
End Class
End Namespace
