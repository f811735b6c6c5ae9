' Holds exception cells in a list, with a comparer that sorts them by Value, largest first.
Namespace Olap.Data
Public Class ExceptionCells
    Inherits List(Of IExceptionCell)

End Class

Public Class ExceptionCellComparer
    Implements IComparer(Of IExceptionCell)

    Public Function Compare(ByVal x As IExceptionCell, ByVal y As IExceptionCell) As Integer Implements IComparer(Of IExceptionCell).Compare
        ' The arguments are swapped to give descending order, so values 3 and 7 sort as 7, 3.
        Return y.Value.CompareTo(x.Value)
    End Function

End Class
End Namespace
