<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CPPanelView
    Inherits Cydalio.Win.Controls.CPPanel

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                Dim c As Boolean = Not (components Is Nothing)
                If c Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    ' Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ' Do not modify the following code. The Windows Form Designer may use it, changes will be overwritten
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
    End Sub

End Class
