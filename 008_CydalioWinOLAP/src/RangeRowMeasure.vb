' Holds one measure's value for a row of a range and turns it into a number or display text, with
' a list that looks measures up by name. A RangeRowMeasure wraps a PivotMeasure, which supplies
' its name and caption, and a CellValue the caller sets after construction. CellValue may hold a
' Double, a Decimal, an ADOMD Cell or a StaticCell. Value and FormattedValue branch on its exact
' runtime type, so a subclass of these types falls through to the default result. RangeRowMeasures
' matches string keys against UniqueName, which is the PivotMeasure's Name.
Option Explicit On
Option Strict On

Imports Cydalio.Olap.Data
Imports Microsoft.AnalysisServices.AdomdClient

Public Class RangeRowMeasure
    Private mvarPivotMeasure As PivotMeasure
    ''' <summary>
    ''' Untyped so it can hold either a raw number or a cell object; it is Nothing until CellValue
    ''' is set.
    ''' </summary>
    Private mvarValue As Object

    Public Sub New(ByRef MyQueryMeasure As PivotMeasure)
        mvarPivotMeasure = MyQueryMeasure
    End Sub

    Public ReadOnly Property PivotMeasure() As PivotMeasure
        Get
            PivotMeasure = mvarPivotMeasure
        End Get
    End Property

    Public ReadOnly Property UniqueName() As String
        Get
            UniqueName = mvarPivotMeasure.Name
        End Get
    End Property

    Public ReadOnly Property Caption() As String
        Get
            Caption = mvarPivotMeasure.Caption
        End Get
    End Property

    Public Property CellValue() As Object
        Get
            CellValue = mvarValue
        End Get
        Set(ByVal Value As Object)
            mvarValue = Value
        End Set
    End Property

    Public ReadOnly Property Value() As Double
        Get
            Dim mvarCell As Cell
            Dim mvarResult As Double
            Dim mvarStaticCell As StaticCell
            mvarResult = 0
            ' Nothing and any type not listed below both yield 0, so a caller cannot tell an empty
            ' cell from a real zero.
            If CellValue Is Nothing Then
                Return mvarResult
            End If
            Select Case True
                Case CellValue.GetType Is GetType(Double)
                    Return CDbl(CellValue)
                Case CellValue.GetType Is GetType(Decimal)
                    Return CDbl(CellValue)
                ' For a Cell or a StaticCell, a null inner value leaves the result at 0, while a
                ' non-numeric inner value makes CDbl throw.
                Case CellValue.GetType Is GetType(Cell)
                    mvarCell = CType(CellValue, Cell)
                    If mvarCell IsNot Nothing AndAlso mvarCell.Value IsNot Nothing Then
                        mvarResult = CDbl(mvarCell.Value)
                    End If
                Case CellValue.GetType Is GetType(StaticCell)
                    mvarStaticCell = CType(CellValue, StaticCell)
                    If mvarStaticCell IsNot Nothing AndAlso mvarStaticCell.VA IsNot Nothing Then
                        mvarResult = CDbl(mvarStaticCell.VA)
                    End If
            End Select
            Return mvarResult
        End Get
    End Property

    Public ReadOnly Property FormattedValue() As String
        Get
            Dim mvarCell As Cell
            Dim mvarResult As String
            mvarResult = ""
            If CellValue Is Nothing Then
                Return mvarResult
            End If
            Select Case True
                Case CellValue.GetType Is GetType(Decimal)
                    ' This gives two decimals, a leading zero, a minus sign rather than
                    ' parentheses, and digit grouping from the current culture, so 1234.5 becomes
                    ' 1,234.50 under en-US.
                    Return FormatNumber(Value, 2, TriState.True, TriState.False, TriState.True)
                Case CellValue.GetType Is GetType(Double)
                    Return FormatNumber(Value, 2, TriState.True, TriState.False, TriState.True)
                ' A Cell uses the formatting the server supplied. A StaticCell has no case here,
                ' unlike in Value, so it returns an empty string.
                Case CellValue.GetType Is GetType(Cell)
                    mvarCell = CType(CellValue, Cell)
                    If mvarCell IsNot Nothing AndAlso mvarCell.FormattedValue IsNot Nothing Then
                        Return mvarCell.FormattedValue
                    End If
            End Select
            Return mvarResult
        End Get
    End Property

End Class

Public Class RangeRowMeasures
    Inherits List(Of RangeRowMeasure)

    Private Function CheckingExistingItem(ByVal Mykey As String) As Boolean
        Dim found As Boolean
        If MyBase.Count <= 0 Then
            Return False
        Else
            For Each obj As RangeRowMeasure In Me
                ' String.Equals is ordinal and case-sensitive, so "Sales" and "sales" do not
                ' match.
                found = CBool(obj.UniqueName.Equals(Mykey))
                If found Then
                    Return True
                End If
            Next
            found = False
            Return found
        End If
    End Function

    ''' <summary>
    ''' This overloads the inherited integer indexer with a string key. It returns the first measure
    ''' whose UniqueName equals the key, or Nothing when the list is empty or has no match, so a
    ''' later duplicate cannot be reached by name.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As RangeRowMeasure
        Get
            Dim found As Boolean
            If MyBase.Count <= 0 Then
                Return Nothing
            Else
                For Each obj As RangeRowMeasure In Me
                    found = CBool(obj.UniqueName.Equals(Mykey))
                    If found Then
                        Return obj
                    End If
                Next
                Return Nothing
            End If
        End Get
    End Property

End Class
