' Works out a percent of a value and raises or lowers a value by a percent, for Single, Integer,
' Long and Double. Each method divides by 100 before multiplying by the percent.
Namespace Math
    Public Class Percentage
        Public Shared Function [Get](ByVal Number As Single, ByVal Percent As Single) As Single
            Return CSng(Number / 100 * Percent)
        End Function
        ''' <summary>
        ''' The / operator gives a Double here, so CInt rounds halves to even: Get(50, 5) is 2.5 and
        ''' returns 2, and Get(50, 7) is 3.5 and returns 4. A result outside Integer range throws
        ''' OverflowException.
        ''' </summary>
        Public Shared Function [Get](ByVal Number As Integer, ByVal Percent As Integer) As Integer
            Return CInt(Number / 100 * Percent)
        End Function
        Public Shared Function [Get](ByVal Number As Long, ByVal Percent As Long) As Long
            Return CLng(Number / 100 * Percent)
        End Function
        Public Shared Function [Get](ByVal Number As Double, ByVal Percent As Double) As Double
            Return (Number / 100 * Percent)
        End Function
        Public Shared Function Increase(ByVal Original As Single, ByVal Percent As Single) As Single
            Return CSng(Original + (Original / 100 * Percent))
        End Function
        ''' <summary>
        ''' Same rounding: Increase(50, 5) is 52.5 and returns 52.
        ''' </summary>
        Public Shared Function Increase(ByVal Original As Integer, ByVal Percent As Integer) As Integer
            Return CInt(Original + (Original / 100 * Percent))
        End Function
        Public Shared Function Increase(ByVal Original As Long, ByVal Percent As Long) As Long
            Return CLng(Original + (Original / 100 * Percent))
        End Function
        Public Shared Function Increase(ByVal Original As Double, ByVal Percent As Double) As Double
            Return (Original + (Original / 100 * Percent))
        End Function
        Public Shared Function Decrease(ByVal Original As Single, ByVal Percent As Single) As Single
            Return CSng(Original - (Original / 100 * Percent))
        End Function
        ''' <summary>
        ''' A Percent above 100 gives a negative result, and Decrease(50, 5) is 47.5 and returns 48.
        ''' </summary>
        Public Shared Function Decrease(ByVal Original As Integer, ByVal Percent As Integer) As Integer
            Return CInt(Original - (Original / 100 * Percent))
        End Function
        Public Shared Function Decrease(ByVal Original As Long, ByVal Percent As Long) As Long
            Return CLng(Original - (Original / 100 * Percent))
        End Function
        Public Shared Function Decrease(ByVal Original As Double, ByVal Percent As Double) As Double
            Return (Original - (Original / 100 * Percent))
        End Function
    End Class
End Namespace
