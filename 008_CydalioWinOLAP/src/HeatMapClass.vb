Option Explicit On
Option Infer Off

Imports System.Collections.Generic

Class RankSetters
    Inherits List(Of RankSetter)

End Class

Class RankComparer
    Implements IComparer(Of RankSetter)

    ''' <summary>
    ''' Orders entries by ascending Value, so values 3.5 and 1.2 sort as 1.2, then 3.5; null entries
    ''' are compared by their stored value of 0.
    ''' </summary>
    Public Function Compare(ByVal x As RankSetter, ByVal y As RankSetter) As Integer Implements System.Collections.Generic.IComparer(Of RankSetter).Compare

        Return x.Value.CompareTo(y.Value)

    End Function

End Class

Class RankSetter
    Implements IComparable(Of Double)
    Private mvarIndex As Integer
    Private mvarValue As Double
    Private mvarRank As Integer
    Private mvarIsNull As Boolean

    ''' <summary>
    ''' IsNull is set last because assigning Value clears the null flag, so a new entry starts as
    ''' null with value 0 only in this order.
    ''' </summary>
    Public Sub New()

        Rank = 0
        Value = 0
        Index = 0
        IsNull = True

    End Sub
    Public Sub New(ByVal MyIndex As Integer)

        Me.New()

        Index = MyIndex

    End Sub
    Public Property Index() As Integer
        Get
            Index = mvarIndex
        End Get
        Set(ByVal Value As Integer)
            mvarIndex = Value
        End Set
    End Property
    Public Property Value() As Double
        Get
            Value = mvarValue
        End Get
        Set(ByVal Value As Double)
            mvarValue = Value
            ' Any assignment to Value, even 0, marks the entry as holding real data.
            mvarIsNull = False
        End Set
    End Property
    Public Property Rank() As Integer
        Get
            Rank = mvarRank
        End Get
        Set(ByVal Value As Integer)
            mvarRank = Value
        End Set
    End Property
    Public Property IsNull() As Boolean
        Get
            IsNull = mvarIsNull
        End Get
        Set(ByVal Value As Boolean)
            mvarIsNull = Value
        End Set
    End Property

    ''' <summary>
    ''' Compares this entry's Value against a bare Double, so an entry can be checked against a
    ''' plain number.
    ''' </summary>
    Public Function CompareTo(ByVal other As Double) As Integer Implements System.IComparable(Of Double).CompareTo

        Return Me.Value.CompareTo(other)
    End Function

    ''' <summary>
    ''' Gives this entry's Rank to every non-null member whose Value is exactly equal, so tied
    ''' values share one rank. For example, with Value 5 and Rank 2, all members holding 5 get Rank
    ''' 2. Null entries keep their own rank.
    ''' </summary>
    Sub SetRankForFamily(ByRef MyMembers As RankSetters)

        For Each item As RankSetter In MyMembers
            If item.Value = Me.Value AndAlso (Not item.IsNull) Then
                item.Rank = Me.Rank
            End If

        Next

    End Sub
End Class

''' <summary>
''' Pairs a numeric value with a row and column position.
''' </summary>
Class DifferenceSetter
    Private mvarRow As Integer
    Private mvarColumn As Integer
    Private mvarValue As Double

    Public Sub New()

        Row = 0
        Column = 0
        Value = 0

    End Sub
    ''' <summary>
    ''' The value starts at 0 until it is assigned.
    ''' </summary>
    Public Sub New(ByVal MyRow As Integer, ByVal MyColumn As Integer)

        Value = 0
        Row = MyRow
        Column = MyColumn

    End Sub
    Public Sub New(ByVal MyRow As Integer, ByVal MyColumn As Integer, ByVal MyValue As Double)

        Row = MyRow
        Column = MyColumn
        Value = MyValue

    End Sub
    Public Property Row() As Integer
        Get
            Row = mvarRow
        End Get
        Set(ByVal Value As Integer)
            mvarRow = Value
        End Set
    End Property
    Public Property Column() As Integer
        Get
            Column = mvarColumn
        End Get
        Set(ByVal Value As Integer)
            mvarColumn = Value
        End Set
    End Property
    Public Property Value() As Double
        Get
            Value = mvarValue
        End Get
        Set(ByVal Value As Double)
            mvarValue = Value
        End Set
    End Property


End Class

''' <summary>
''' Collection of positioned values.
''' </summary>
Class DifferenceSetters
    Inherits List(Of DifferenceSetter)
End Class
