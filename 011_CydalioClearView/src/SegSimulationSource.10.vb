Partial Class SegSimulationSource
    Inherits System.Windows.Forms.UserControl

End Class
