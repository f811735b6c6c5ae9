Partial Public Class SegSimulationSource
    Inherits System.Windows.Forms.UserControl

    Public Sub DisableAll()

        ' The simulation panel's inputs (its input panel items) start disabled.
        For Each MyItem As C1.Win.C1InputPanel.InputComponent In Me.C1InputPanel1.Items
            MyItem.Enabled = False
        Next

    End Sub



End Class
