' Two input panel hosts each return their hosted control as one specific type, a TextBox or a
' C1FlexGrid.
Imports Cydalio.BIAnalysis.DataAnalysis
Imports Cydalio.BIAnalysis.DataAnalysis.StatisticalTests
Imports Cydalio.Olap.DataAnalysis
Namespace Win.OLAP.Source

    Public Class ExceptionTextBox
        Inherits C1.Win.C1InputPanel.InputControlHost

        Public ReadOnly Property TextBox() As TextBox
            Get
                ' CType throws an InvalidCastException if the hosted control is not a TextBox, and
                ' it returns Nothing when no control is hosted.
                Return CType(Me.Control, TextBox)
            End Get
        End Property

    End Class

    Public Class HostFlexGrid
        Inherits C1.Win.C1InputPanel.InputControlHost

        Public ReadOnly Property C1FlexGrid() As C1.Win.C1FlexGrid.C1FlexGrid
            Get
                ' The cast follows the same rule as the TextBox host and fails if the hosted
                ' control is some other type.
                Return CType(Me.Control, C1.Win.C1FlexGrid.C1FlexGrid)
            End Get
        End Property

    End Class
End Namespace
