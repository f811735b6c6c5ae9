' Chooses the cross-product or cross-join MDX preparation routine from mvarUseCrossProduct,
' passing the axis index and rebuild flag through and returning that routine's Boolean result.
Imports Cydalio.Common
Imports Cydalio.Olap.Data

Namespace OlapParser
Partial Public Class Parser

    ' 071101 Added PrepareMdx
    Public Function PrepareMdx(ByVal MyPivotAxisIndex As PivotAxisIndex, _
        Optional ByVal MyRebuild As Boolean = False) As Boolean
        ' The flag is read on each call, so changing it between calls switches the routine used.
        If mvarUseCrossProduct Then
            PrepareMdx = PrepareMdxCrossProduct(MyPivotAxisIndex, MyRebuild)
        Else
            PrepareMdx = PrepareMdxCrossJoin(MyPivotAxisIndex, MyRebuild)
        End If
        Return PrepareMdx
    End Function

End Class
End Namespace
