' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerWindow.56.vb.

Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Common.ErrorInfo
Imports Cydalio.Connectors.Olap
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source

Partial Public Class PowerWindow

    Friend Sub DisplayError(ByRef MyData As Object)
        If MyData Is Nothing Then
            Return
        End If
        Try
            ' The interface is looked up by its full name, and the cast below can still fail.
            ' Any exception in this block is swallowed, so the user then sees no message at
            ' all.
            Dim MyType1 As Type = MyData.GetType.GetInterface(GetType(IErrorInfoBase).FullName)
            Dim MyIsErrorInfoBase As Boolean = MyType1 IsNot Nothing AndAlso MyType1.IsInterface
            Dim MyInfo As IErrorInfoBase
            ' Data that does not implement IErrorInfoBase is ignored silently.
            If MyIsErrorInfoBase Then
                MyInfo = CType(MyData, IErrorInfoBase)
                MessageBox.Show(MyInfo.ErrorMessage, "PowerPanels", MessageBoxButtons.OK,
                                MessageBoxIcon.Error)
                Return
            End If
        Catch ex As Exception
        End Try
    End Sub

End Class
