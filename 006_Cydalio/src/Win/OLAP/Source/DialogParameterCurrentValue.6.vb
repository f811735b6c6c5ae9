' Cancelling the parameter dialog clears the form's dialog-result flag and then closes the form.
Imports C1.Win.C1Ribbon
Imports Cydalio.Connectors.Olap

Namespace Win.OLAP.Source

Partial Public Class DialogParameterCurrentValue
    Inherits C1RibbonForm
    Implements Cydalio.Common.IColorSchema

    Protected Sub OnButtonCancelClick(ByVal MySender As Object, ByVal e As EventArgs) Handles ButtonCancel.Click
        ' The flag is cleared before closing, so anything reading it afterwards sees a cancel.
        mvarDialogOk = False
        Me.Close()
    End Sub

    Protected Sub OnButtonHelpClick(ByVal MySender As Object, ByVal e As EventArgs)
    End Sub

End Class

End Namespace
