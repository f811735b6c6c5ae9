' Connects the form's current pivot table to a cube from a ribbon command by passing that pivot
' table the ConnectToCube operation.
Imports C1.Win.C1Ribbon
Imports C1.Win.C1Command

Imports Cydalio.Solutions
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source

Partial Public Class PowerWindow
  Inherits C1RibbonForm

#Region "   Properties & Variables "

#End Region

#Region "   Rename Data Source -> Rename Solution Browser Name "


#End Region

#Region "   Add New Cube "

  Private Sub RSBConnectToCube_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim mvarPivotTable As PivotTable
        Dim mvarNew As Boolean

        mvarPivotTable = Me.PivotTable
        ' True when the form has no pivot table yet.
        mvarNew = (mvarPivotTable Is Nothing)
        ' Without a current pivot table the command does nothing.
        If mvarNew Then Exit Sub

        ' The operation is given Nothing as its argument.
        mvarPivotTable.DoThisOperation(PivotTableOperations.ConnectToCube, Nothing)

    End Sub

#End Region

End Class
