Imports Cydalio.Win.OLAP
Imports PowerPanels

Partial Public Class GraphStyleSource
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' MyCaller is passed ByRef, but only its current value is stored, so later reassigning the
    ''' caller's variable does not change mvarCaller.
    ''' </summary>
    Public Sub New(ByRef MyCaller As IPowerPanel)
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        mvarPivotGraph2D = Nothing
        ' Keeps the panel that opened this one.
        mvarCaller = MyCaller
    End Sub
 
End Class
