''' <summary>
''' What a pivot table's context menu item carries in its Tag: the member it acts on and the
''' axes it moves that member between.
''' </summary>
Public Class PivotTableCommand
    Public Property From As Cydalio.Olap.Data.PivotAxisIndex
    Public Property PreviousTo As Cydalio.Olap.Data.PivotAxisIndex
    Public Property PreviousFrom As Cydalio.Olap.Data.PivotAxisIndex
    Public Property Member As Object
End Class
