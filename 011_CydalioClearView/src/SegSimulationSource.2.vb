' Sets up the control's starting simulation state after designer setup, and exposes the current
' segmentation read-only.
Imports C1.Win.C1Chart
Imports Cydalio.Common.Analysis
Imports Cydalio.Olap.Data
Imports C1.Win.C1Chart3D

Partial Public Class SegSimulationSource
    Inherits System.Windows.Forms.UserControl

    Sub New()

        ' Must run first, because txtTotalMembers is set below and the designer controls are
        ' created here.
        Call InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        mvarFirstPass = True

        ' The last-simulation marker starts at None, with a fresh SegementationSimulation and a
        ' member total of zero.
        mvarLastSimulation = SimulationeEnum.None

        mvarSegementationSimulation = New SegementationSimulation()

        txtTotalMembers.Value = 0

    End Sub
    Public ReadOnly Property Segmentation() As Segmentation
        Get
            Return mvarSegmentation

        End Get
    End Property


End Class
