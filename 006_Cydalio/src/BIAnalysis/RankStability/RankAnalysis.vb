Namespace BIAnalysis.RankStability
    Public Class RankAnalysisContainer
        Inherits RankAnalysisScrollableControl

        Public Sub New()
            MyBase.New()

            'This call is required by the Windows Form Designer.
            InitializeComponent()

            'Add any initialization after the InitializeComponent() call.
            Me.SetStyle(ControlStyles.UserPaint, True)
        End Sub

        Private mvarABCAnalysisControl As RankQuadrantGraph
        ''' <summary>
        ''' Hidden from the designer property grid; the setter accepts any value, Nothing included.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property RankAnalysisControl() As RankQuadrantGraph
            Get
                Return mvarABCAnalysisControl
            End Get
            Set(ByVal Value As RankQuadrantGraph)
                mvarABCAnalysisControl = Value
            End Set
        End Property
    End Class


End Namespace
