''' <summary>
''' A measure taken into a range of cells; each RangeRow reads its measures from the shared list.
''' </summary>
Public Class RangeMeasure
    Private mvarPivotMeasure As Cydalio.Olap.Data.PivotMeasure

    Public Sub New(ByRef MyPivotMeasure As Cydalio.Olap.Data.PivotMeasure)
        mvarPivotMeasure = MyPivotMeasure
    End Sub

    Public ReadOnly Property PivotMeasure() As Cydalio.Olap.Data.PivotMeasure
        Get
            PivotMeasure = mvarPivotMeasure
        End Get
    End Property

End Class

Public Class RangeMeasures
    Inherits List(Of RangeMeasure)

    ''' <summary>
    ''' The measure whose PivotMeasure has this Name, or Nothing.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As RangeMeasure
        Get
            For Each obj As RangeMeasure In Me
                If obj.PivotMeasure.Name = Mykey Then Return obj
            Next
            Return Nothing
        End Get
    End Property

End Class
