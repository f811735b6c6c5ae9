''' <summary>
''' A member of the measures dimension on a pivot axis; the sort menus treat it as a measure.
''' </summary>
Public Class AdomdPivotMeasure
    Inherits AdomdPivotMember

    Sub New(ByVal MyMember As Microsoft.AnalysisServices.AdomdClient.Member, Optional ByVal MyPivotAxisIndex As Cydalio.Olap.Data.PivotAxisIndex = -2)
        MyBase.New(MyMember, MyPivotAxisIndex)
    End Sub

End Class
