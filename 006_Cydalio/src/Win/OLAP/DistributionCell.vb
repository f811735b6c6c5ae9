' Holds one numeric value of a distribution, along with its row and column position and a
' reference to the range it belongs to. It also expresses that value as a share of the range's
' Sum. PercentInSeries divides the cell's Value by Range.Sum, and FormmatedPercentInSeries turns
' that fraction into a percentage string. Both read the range on every call and keep no result.
Imports Cydalio.Olap.Data

Namespace Win.OLAP

    Public Class DistributionCell
        Implements IDistributionCell

        Private mvarCaption As String
        Private mvarRow As Integer
        Private mvarColumn As Integer
        Private mvarValue As Double
        Private mvarRange As IDistributionRange


        ''' <summary>
        ''' Row and column start at -1, outside any real grid index, until the Row and Column
        ''' setters place the cell; the value starts at 0.
        ''' </summary>
        Public Sub New(ByRef MyRange As DistributionRange)
            MyBase.New()

            mvarRange = MyRange
            mvarRow = -1
            mvarColumn = -1
            mvarValue = 0
        End Sub

        ''' <summary>
        ''' Places the cell at a given row and column with a value of 0, to be filled in later
        ''' through the Value setter.
        ''' </summary>
        Public Sub New(ByRef MyRange As DistributionRange, ByVal MyRow As Integer, ByVal MyColumn As Integer)
            MyBase.New()
            mvarRange = MyRange
            mvarRow = MyRow
            mvarColumn = MyColumn
            mvarValue = 0
        End Sub


        Public Sub New(ByRef MyRange As DistributionRange, ByVal MyRow As Integer, ByVal MyColumn As Integer, ByRef MyCellValue As Double)
            MyBase.New()
            mvarRange = MyRange
            mvarRow = MyRow
            mvarColumn = MyColumn
            mvarValue = MyCellValue
        End Sub

        Public Property Caption() As String Implements Cydalio.Olap.Data.IDistributionCell.Caption
            Get
                ' A caption that was never set, or was set to Nothing, is turned into an empty
                ' string here, so callers never receive Nothing.
                If String.IsNullOrEmpty(mvarCaption) Then
                    mvarCaption = String.Empty
                End If

                Return mvarCaption
            End Get
            Set(ByVal MyValue As String)
                mvarCaption = MyValue
            End Set
        End Property

        Public Property Column() As Integer Implements Cydalio.Olap.Data.IDistributionCell.Column
            Get
                Return mvarColumn
            End Get
            Set(ByVal MyValue As Integer)
                mvarColumn = MyValue
            End Set
        End Property

        Public ReadOnly Property FormmatedPercentInSeries() As String Implements Cydalio.Olap.Data.IDistributionCell.FormmatedPercentInSeries
            Get
                ' Scales the fraction to a percentage with two decimals, a leading zero, group
                ' separators and a minus sign instead of parentheses. For Value 25 and Sum 200
                ' this gives 12.50% in a culture that uses a point as the decimal separator.
                Return FormatNumber(PercentInSeries * 100, 2, TriState.True, TriState.False, TriState.True) & "%"
            End Get
        End Property

        Public ReadOnly Property PercentInSeries() As Double Implements Cydalio.Olap.Data.IDistributionCell.PercentInSeries
            Get
                ' A zero Sum would mean dividing by zero, so it yields 0. A zero Value also goes
                ' straight to 0 without dividing.
                If Range.Sum = 0 OrElse Value = 0 Then
                    PercentInSeries = 0
                Else
                    PercentInSeries = Value / Range.Sum
                End If
            End Get
        End Property

        Public ReadOnly Property Range() As Cydalio.Olap.Data.IDistributionRange Implements Cydalio.Olap.Data.IDistributionCell.Range
            Get
                Range = mvarRange
            End Get
        End Property

        Public Property Row() As Integer Implements Cydalio.Olap.Data.IDistributionCell.Row
            Get
                Return mvarRow
            End Get
            Set(ByVal MyValue As Integer)
                mvarRow = MyValue
            End Set
        End Property

        Public Property Value() As Double Implements Cydalio.Olap.Data.IDistributionCell.Value
            Get
                Return mvarValue
            End Get
            Set(ByVal MyValue As Double)
                mvarValue = MyValue
            End Set
        End Property
    End Class
End Namespace
