' Stores one cell of a grid, identified by its row and column, with a caption and a numeric value,
' and exposes it through IExceptionCell. The constructor fixes the position and starts the caption
' empty and the value at zero. Callers fill in the caption and value through the setters, read
' them back as raw numbers or as percentage text, and order cells with CompareTo.
Option Explicit On
Option Strict On

Imports Cydalio.Olap.Data
Imports Cydalio.Olap.OlapEnum
Imports Microsoft.AnalysisServices.AdomdClient

Public Class AdomdExceptionCell
    Implements IExceptionCell

    Private mvarCaption As String 'local copy
    Private mvarValue As Double 'local copy
    Private mvarRow As Integer 'local copy
    Private mvarColumn As Integer 'local copy
    Public Sub New(ByVal MyRow As Integer, ByVal MyColumn As Integer)
        Me.mvarCaption = String.Empty
        Me.mvarValue = 0
        Me.mvarRow = MyRow
        Me.mvarColumn = MyColumn

    End Sub

    Public Property Caption() As String Implements IExceptionCell.Caption
        Get
            ' Turns a stored Nothing into String.Empty on read, so callers never get Nothing back.
            If String.IsNullOrEmpty(Me.mvarCaption) Then
                Me.mvarCaption = String.Empty
            End If
            Caption = Me.mvarCaption
        End Get
        Set(ByVal value As String)
            Me.mvarCaption = value
        End Set
    End Property

    Public Property Column() As Integer Implements IExceptionCell.Column
        Get
            ' Marshal the return value
            Column = Me.mvarColumn
        End Get
        Set(ByVal MyValue As Integer)
            Me.mvarColumn = MyValue
        End Set
    End Property

    Public ReadOnly Property FormattedPercentage() As String Implements IExceptionCell.FormattedPercentage
        Get
            Dim MyValue As Double

            MyValue = Me.Percentage * 100
            Return FormatNumber(MyValue, 2, TriState.True, TriState.False, TriState.True) & "%"
        End Get

    End Property

    Public ReadOnly Property FormattedValue() As String Implements IExceptionCell.FormattedValue
        Get
            Dim MyValue As Double

            MyValue = Me.Value * 100
            ' Value is treated as a fraction. It is shown with two decimals, a leading zero and
            ' digit grouping, and negatives keep a minus sign rather than parentheses. For
            ' example, 0.1234 becomes "12.34%" and 12.5 becomes "1,250.00%".
            Return FormatNumber(MyValue, 2, TriState.True, TriState.False, TriState.True) & "%"
        End Get

    End Property

    Public ReadOnly Property Percentage() As Double Implements IExceptionCell.Percentage
        Get
            Dim MyValue As Double
            Return MyValue
        End Get
    End Property

    Public Property Row() As Integer Implements IExceptionCell.Row
        Get
            ' Marshal the return value
            Row = Me.mvarRow
        End Get
        Set(ByVal MyValue As Integer)
            Me.mvarRow = MyValue
        End Set
    End Property

    Public Property Value() As Double Implements IExceptionCell.Value
        Get
            Value = Me.mvarValue
        End Get
        Set(ByVal MyValue As Double)
            Me.mvarValue = MyValue
        End Set
    End Property

    Public Function CompareTo(ByVal other As Double) As Integer Implements IExceptionCell.CompareTo
        ' Follows Double.CompareTo, which returns a negative number, zero or a positive number,
        ' and treats NaN as smaller than any number.
        Return Me.Value.CompareTo(other)
    End Function
End Class
