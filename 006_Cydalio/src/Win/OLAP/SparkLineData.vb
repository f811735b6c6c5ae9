' Holds one sparkline's values in an untyped array that PrepareDataArray sizes and the caller
' fills, and hands them back as a zero-based Double array.
Namespace Win.OLAP

    Public Class SparkLineData
        Public Data As Array
        Public UniqueName As String
        Public IsActive As Boolean

        Public Sub New()

            MyBase.New()
            IsActive = True
            UniqueName = String.Empty

        End Sub


        ''' <summary>
        ''' Replaces any earlier data with Rows zero-valued Doubles; a Rows of 0 gives an empty
        ''' array.
        ''' </summary>
        Public Sub PrepareDataArray(ByVal Rows As Integer)
            Data = Nothing

            Data = Array.CreateInstance(GetType(Double), Rows)

        End Sub


        Public ReadOnly Property Values() As Double()
            Get

                Dim Total As Integer
                Dim MyValues As Double()
                Total = Data.Length

                MyValues = New Double(Total - 1) {}

                Dim MyTotal As Integer = 0

                ' Walks the array by its own bounds, so whatever its lower bound, the first
                ' element lands at index 0 of the result.
                For Row As Integer = Data.GetLowerBound(0) To Data.GetUpperBound(0)
                    MyValues(MyTotal) = CDbl(Data.GetValue(Row))
                    MyTotal += 1
                Next

                Return MyValues
            End Get
        End Property


    End Class

End Namespace
