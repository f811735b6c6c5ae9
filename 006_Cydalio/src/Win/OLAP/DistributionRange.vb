' Models one value band of a distribution, from a low to a high bound, together with the grid
' cells that fall in it, a back color, an optional style and selection and found flags. Caption is
' built from both bounds formatted by FormatNumber, and Sum totals the values of the cells added
' through AddRangeCell. StyleName and ForeColor read from the style only when its runtime type is
' exactly a C1FlexGrid CellStyle, and otherwise fall back to an empty name and black.
Imports Cydalio.Olap.Data
Imports C1.Win.C1FlexGrid

Namespace Win.OLAP
Public Class DistributionRange
    Implements IDistributionRange

    ''' <summary>
    ''' Low and High are typed Object and start as a boxed Double zero, so formatting them relies on
    ''' callers storing numeric values.
    ''' </summary>
    Private mvarLow As Object = 0.0
    Private mvarHigh As Object = 0.0
    Private mvarColor As Color = Color.White
    Private mvarIsSelected As Boolean = False
    Private mvarStyle As Object = Nothing
    Private mvarIsFound As Boolean = False
    Private mvarCells As List(Of IDistributionCell) = New List(Of IDistributionCell)

    ReadOnly Property Caption() As String Implements IDistributionRange.Caption
        Get
            ' With en-US settings, Low 1234.5 and High 2000 give "1,234.5000 - 2,000.0000".
            Return Me.FormatedLowValue & " - " & Me.FormatedHighValue
        End Get
    End Property

    ReadOnly Property Cells() As List(Of IDistributionCell) Implements IDistributionRange.Cells
        Get
            ' Rebuilds the list if it is Nothing, so callers such as Sum and AddRangeCell always
            ' get a usable list.
            If mvarCells Is Nothing Then
                mvarCells = New List(Of IDistributionCell)
            End If
            Return mvarCells
        End Get
    End Property

    Property BackColor() As System.Drawing.Color Implements IDistributionRange.BackColor
        Get
            BackColor = mvarColor
        End Get

        Set(ByVal value As System.Drawing.Color)
            mvarColor = value
        End Set
    End Property


    Public ReadOnly Property StyleName() As String Implements IDistributionRange.StyleName
        Get
            Dim IsGrid As Boolean

            If Me.mvarStyle Is Nothing Then
                Return String.Empty
            End If

            ' Compares the exact runtime type, so a class derived from CellStyle does not match
            ' and the name falls back to String.Empty.
            IsGrid = Me.mvarStyle.GetType() Is GetType(CellStyle)

            If IsGrid Then Return CType(Me.mvarStyle, CellStyle).Name

            Return String.Empty
        End Get
    End Property

    Public ReadOnly Property ForeColor() As Color Implements IDistributionRange.ForeColor
        Get
            Dim IsGrid As Boolean

            If Me.mvarStyle Is Nothing Then
                Return Color.Black
            End If

            ' Uses the same exact type test as StyleName; any other style object gives black.
            IsGrid = Me.mvarStyle.GetType() Is GetType(CellStyle)

            If IsGrid Then Return CType(Me.mvarStyle, CellStyle).ForeColor

            Return Color.Black
        End Get
    End Property

    ReadOnly Property FormatedHighValue() As String Implements IDistributionRange.FormatedHighValue
        Get
            ' Four decimals, leading zero kept, negatives shown with a minus sign rather than
            ' parentheses, and thousands grouped by the current culture.
            Return FormatNumber(Me.mvarHigh, 4, TriState.True, TriState.False, TriState.True)
        End Get
    End Property

    ReadOnly Property FormatedLowValue() As String Implements IDistributionRange.FormatedLowValue
        Get
            Return FormatNumber(Me.mvarLow, 4, TriState.True, TriState.False, TriState.True)
        End Get
    End Property

    Property High() As Object Implements IDistributionRange.High
        Get
            High = mvarHigh
        End Get

        Set(ByVal value As Object)
            mvarHigh = value
        End Set
    End Property

    Property IsFound() As Boolean Implements IDistributionRange.IsFound
        Get
            Return mvarIsFound
        End Get
        Set(ByVal value As Boolean)
            mvarIsFound = value
        End Set
    End Property

    Property IsSelected() As Boolean Implements IDistributionRange.IsSelected
        Get
            IsSelected = mvarIsSelected
        End Get

        Set(ByVal value As Boolean)
            mvarIsSelected = value
        End Set
    End Property

    Property Low() As Object Implements IDistributionRange.Low
        Get
            Low = mvarLow
        End Get
        Set(ByVal value As Object)
            mvarLow = value
        End Set
    End Property

    Property Style() As Object Implements IDistributionRange.Style
        Get
            Return mvarStyle
        End Get
        Set(ByVal MyValue As Object)
            mvarStyle = MyValue
        End Set
    End Property

    ReadOnly Property Sum() As Double Implements IDistributionRange.Sum
        Get
            Dim result As Double = 0
            ' An empty list returns 0; the Nothing test cannot trigger, because Cells always
            ' returns a list.
            If Me.Cells Is Nothing OrElse Me.Cells.Count <= 0 Then
                Sum = result
            Else
                For Each c As IDistributionCell In Me.Cells
                    ' For example, cells holding 2.5 and 4 give a Sum of 6.5.
                    result += c.Value
                Next

                Return result
            End If
        End Get
    End Property

    ''' <summary>
    ''' MyCellValue is declared ByRef but is only read here.
    ''' </summary>
    Public Function AddRangeCell(ByVal MyRow As Integer, _
                            ByVal MyColumn As Integer, _
                            ByRef MyCellValue As Double) As IDistributionCell Implements IDistributionRange.AddRangeCell

        ' Each cell is created with a reference back to this range plus its grid row and column,
        ' then appended in call order.
        Dim mvarRangeCell As DistributionCell = New DistributionCell(Me, MyRow, MyColumn, MyCellValue)
        Me.Cells.Add(mvarRangeCell)
        Return mvarRangeCell
    End Function
End Class
End Namespace
