' Builds the control by running designer setup, clearing the graph and series fields, storing the
' caller, loading hatches, and then loading the selected series once.
Imports Cydalio.Common.Graph

Imports Cydalio.Win.OLAP

Partial Public Class GraphSeriesStyleSource
    Inherits System.Windows.Forms.UserControl

    Public Sub New(ByRef MyCaller As IPowerPanel)

        Me.InitializeComponent()

        Me.mvarPivotGraph2D = Nothing
        Me.mvarSeries = Nothing

        ' Add any initialization after the InitializeComponent() call.
        Me.mvarCaller = MyCaller

        Me.LoadHatches()
        ' The flag is True only during this first LoadSelectedSeries call and is reset afterwards.
        Me.mvarFirstPass = True

        Me.LoadSelectedSeries()
        Me.mvarFirstPass = False
    End Sub
End Class
