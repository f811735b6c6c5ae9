Imports Cydalio.OlapServer.Pivot
Imports C1.Win.C1Chart
Imports Cydalio.Win.OLAP
Partial Public Class Graph3DStyleSource
	Inherits System.Windows.Forms.UserControl

    Public Sub New(ByRef MyCaller As IPowerPanel)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mvarPivotGraph = Nothing
        ' Only the reference is copied here, so later reassigning the caller's ByRef variable does
        ' not change it.
        mvarCaller = MyCaller
        ' Items are appended in call order, so reordering these lines changes which label sits at
        ' each list index.
        Me.CboRotation.AddItem("3D Rotation")
        Me.CboRotation.AddItem("Z-Axis Rotation")
        Me.CboSelectedArea.AddItem("No Selection")
        Me.CboSelectedArea.AddItem("Point")
        Me.CboSelectedArea.AddItem("Column")
        Me.CboSelectedArea.AddItem("Series")
        Me.CboSelectedArea.AddItem("All")

        Me.CboColorGeneration.AddItem("Default")
        Me.CboColorGeneration.AddItem("Custom")

    End Sub

End Class
