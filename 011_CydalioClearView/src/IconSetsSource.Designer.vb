Partial Class IconSetsSource

    ' The designer part its constructor calls: the grid holds no child components of its own.
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
    End Sub

End Class
