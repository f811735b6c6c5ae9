' Holds per-bar aggregates tagged with an Index, and a list of bars that is indexed by that tag
' rather than by position.
Namespace Olap.Data
    ''' <summary>
    ''' Collect the data associated with a dimension
    ''' into a list.
    ''' </summary>
    Public Class DataBar
        Public Index As Integer
        Public Sum As Double
        Public Average As Double
        Public Max As Double
        Public Min As Double
        Public CellCount As Integer

        Public Sub New
            MyBase.New
            ' Stays -1 until the caller assigns an index, so a new bar is found only by a lookup
            ' for -1.
            Index = - 1
            Sum = 0.0
            Average = 0.0
            Max = 0.0
            Min = 0.0
            CellCount = 0
        End Sub
    End Class

    ''' <summary>
    ''' Collect the data associated with a dimension
    ''' into a list.
    ''' </summary>
    Public Class DataBars
        Inherits System.Collections.Generic.List(Of DataBar)

        ''' <summary>
        ''' Has the same signature as List's integer indexer, so bars(9) returns the bar whose Index
        ''' is 9, not the tenth item. With bars tagged 5 and 9, bars(1) gives Nothing.
        ''' </summary>
        Default Public Overloads ReadOnly Property Item(ByVal MyIndex As Integer) As Data.DataBar
            Get
                Dim MyItem As DataBar
                Dim Save As Boolean

                Save = (Me.Count <= 0)
                If Save Then Return Nothing

                For Each MyItem In Me
                    Save = (MyItem.Index = MyIndex)
                    If Save Then
                        Item = MyItem
                        Exit Property
                    End If
                Next
                Return Nothing
            End Get

        End Property

    End Class

End Namespace
