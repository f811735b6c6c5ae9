' Adds Double matrices and subtracts Long matrices element by element, and renders Double, Long
' and Integer matrices as text, all as shared functions on two-dimensional arrays. Each public
' function first gets the upper bounds of both dimensions from a private helper, then loops from
' zero up to those bounds inclusive. Add and Subtract raise a VB error with a fixed number when
' the shapes differ, and raise 5022 for any other failure, such as a null array. The three
' ToString overloads share one algorithm: they format every cell to four decimals and pad it from
' the widest formatted value in its column.
Namespace Math
''' <summary>
''' Provides Matrix related functions
''' </summary>
Public Class Matrices


    ''' <summary>
    ''' Adds the two results into a new matrix and returns it
    ''' </summary>
    ''' <param name="MatrixA">The first matrix to be added</param>
    ''' <param name="MatrixB">The second matrix to be added</param>
    ''' <returns>Returns the third matrix which is formed by adding the two matri</returns>
    Shared Function Add(ByVal MatrixA As Double(,), ByVal MatrixB As Double(,)) As Double(,)
        ' Any exception inside the Try ends up in the Catch, including the mismatch error raised
        ' below. The Catch then uses Err.Number to choose the error the caller finally sees.
        Try
            Dim MatrixARows As Integer
            Dim MatrixACols As Integer
            ' Rows and Cols receive upper bounds, not counts: a 2 by 3 array yields 1 and 2. That
            ' is why the allocation and loops below use them directly as inclusive limits.
            FindRowsAndColumns(MatrixA, MatrixARows, MatrixACols)

            Dim MatrixBRows As Integer
            Dim MatrixBCols As Integer
            FindRowsAndColumns(MatrixB, MatrixBRows, MatrixBCols)

            Dim MatrixC As Double(,)

            ' Both dimensions must match exactly. For example, 2x3 plus 3x2 goes to the Else
            ' branch even though both hold six elements.
            If MatrixARows = MatrixBRows And MatrixACols = MatrixBCols Then
                ' In VB the numbers in New Double(r, c) are upper bounds, so passing the source
                ' bounds gives the result the same shape as both inputs.
                MatrixC = New Double(MatrixARows, MatrixACols) {}
                For i As Integer = 0 To MatrixARows
                    For j As Integer = 0 To MatrixACols
                        MatrixC(i, j) = MatrixA(i, j) + MatrixB(i, j)
                    Next
                Next
            Else
                ' This is raised inside the Try, so the Catch below catches it at once and raises
                ' it again with the same number.
                Err.Raise(5005, , "Dimensions of the two matrices do not match !")
            End If

            Return MatrixC
        Catch e As Exception
            ' Err reflects the caught exception here. 5005 means the shape check failed. Anything
            ' else, such as the null reference from reading the bounds of Nothing, becomes 5022
            ' with a message about null input.
            If Err.Number = 5005 Then
                Err.Raise(5005, , "Dimensions of the two matrices do not match !")
            Else
                Err.Raise(5022, , "One or both of the matrices are null, this operation cannot be done !!")
            End If
        End Try

        Return Nothing

    End Function

    ''' <summary>
    ''' Removes the elements in another matrix from a source matrix
    ''' </summary>
    ''' <param name="MatrixA">The source matrix from which the components of another matrix has to be removed from</param>
    ''' <param name="MatrixB">The matrix whose elements are to be removed from the other matrix</param>
    ''' <returns>The result of the subtraction of a pair of matrix</returns>
    Shared Function Subtract(ByVal MatrixA As Long(,), ByVal MatrixB As Long(,)) As Long(,)
        ' Follows the same structure as Add, but on Long arrays and with error 5007 for a shape
        ' mismatch. Operand order matters because the result is the first matrix minus the second.
        Try
            Dim MatrixARows As Integer
            Dim MatrixACols As Integer
            FindLongRowsAndColumns(MatrixA, MatrixARows, MatrixACols)

            Dim MatrixBRows As Integer
            Dim MatrixBCols As Integer
            FindLongRowsAndColumns(MatrixB, MatrixBRows, MatrixBCols)

            Dim MatrixC As Long(,)

            If MatrixARows = MatrixBRows And MatrixACols = MatrixBCols Then
                MatrixC = New Long(MatrixARows, MatrixACols) {}
                For i As Integer = 0 To MatrixARows
                    For j As Integer = 0 To MatrixACols
                        ' For example, 10 in MatrixA and 3 in MatrixB at the same position give 7
                        ' in the result.
                        MatrixC(i, j) = MatrixA(i, j) - MatrixB(i, j)
                    Next
                Next
            Else
                Err.Raise(5007, , "Dimensions of the two matrices do not match !")
            End If

            Return MatrixC
        Catch e As Exception
            ' 5007 passes through unchanged, and any other exception is raised again as 5022.
            If Err.Number = 5007 Then
                Err.Raise(5007, , "Dimensions of the two matrices do not match !")
            Else
                Err.Raise(5022, , "One or both of the matrices are null, this operation cannot be done !!")
            End If
        End Try

        Return Nothing


    End Function

    ''' <summary>
    ''' Converts a matrix into to a string
    ''' </summary>
    ''' <returns>The matrix as a string</returns>
    Shared Function ToString(ByVal Matrix As Double(,)) As String
        ' Holds the widest formatted value found while scanning the current column, so its sign
        ' can widen that column. It is not reset between columns, but each column's scan
        ' overwrites it on the first element, because that column's width starts at zero.
        Dim LongestColumnValue As String = String.Empty

        Dim MatrixRows As Integer
        Dim MatrixCols As Integer
        FindRowsAndColumns(Matrix, MatrixRows, MatrixCols)

        Dim MatrixString As String = ""

        Dim MatrixLine As String = ""

        Dim MaxLengthPerColumn As Integer()
        ' One slot per column; ReDim with the upper bound gives Cols + 1 entries.
        ReDim MaxLengthPerColumn(MatrixCols)

        Dim MaxLengthPerColumnTemp As Integer

        Dim ColumnValue As String

        For i As Integer = 0 To MatrixRows
            For j As Integer = 0 To MatrixCols

                ' Column widths are computed while rendering the first row. For each column j, all
                ' rows are scanned once, and the stored width is reused for every later row.
                If i = 0 Then
                    MaxLengthPerColumn(j) = 0
                    For k As Integer = 0 To MatrixRows
                        ColumnValue = Format(Matrix(k, j), "0.0000")
                        MaxLengthPerColumnTemp = Len(ColumnValue)
                        ' The strict comparison keeps the first of several equally long values, so
                        ' only that value decides whether the column gets the extra sign slot.
                        If MaxLengthPerColumn(j) < MaxLengthPerColumnTemp Then
                            MaxLengthPerColumn(j) = MaxLengthPerColumnTemp
                            LongestColumnValue = ColumnValue
                        End If
                    Next
                    ' If the widest value is negative, the width grows by one.
                    If Mid(LongestColumnValue, 1, 1) = "-" Then
                        MaxLengthPerColumn(j) = MaxLengthPerColumn(j) + 1
                    End If
                End If

                ColumnValue = Format(Matrix(i, j), "0.0000")

                ' Padding adds two spaces for each character the cell is shorter than the column
                ' width. For example, a column holding 1.5 and -12.25 formats them as "1.5000" (6
                ' characters) and "-12.2500" (8), so the width becomes 9. The 1.5 cell gets
                ' (9-6)*2 = 6 spaces. The negative cell gets (9-8)*2 = 2 spaces plus the single
                ' space below.
                If Mid(ColumnValue, 1, 1) = "-" Then
                    MaxLengthPerColumnTemp = Len(ColumnValue)
                    If MaxLengthPerColumn(j) >= MaxLengthPerColumnTemp Then
                        For l As Integer = 1 To MaxLengthPerColumn(j) - MaxLengthPerColumnTemp
                            MatrixLine = MatrixLine + "  "
                        Next
                        ' Negative cells get one extra space after the doubled padding, but only
                        ' when the width is at least their own length.
                        MatrixLine = MatrixLine + " "
                    End If
                Else
                    MaxLengthPerColumnTemp = Len(ColumnValue)
                    ' A non-negative cell as long as the width gets no padding.
                    If MaxLengthPerColumn(j) > MaxLengthPerColumnTemp Then
                        For l As Integer = 1 To MaxLengthPerColumn(j) - MaxLengthPerColumnTemp
                            MatrixLine = MatrixLine + "  "
                        Next
                    End If
                End If

                ' Every cell is preceded by two spaces, including the first in a row, so each line
                ' starts with that separator.
                MatrixLine = MatrixLine + "  " + Format(Matrix(i, j), "0.0000")
            Next

            ' Rows are joined by newlines, with none after the last row. For the last row, the
            ' line is appended by the statement after this block. For other rows, that statement
            ' appends the line just cleared, which is empty.
            If i <> MatrixRows Then
                MatrixString = MatrixString + MatrixLine + ControlChars.NewLine
                MatrixLine = ""
            End If
            MatrixString = MatrixString + MatrixLine
            MatrixLine = ""
        Next


        Return MatrixString

    End Function

    ''' <summary>
    ''' Converts a matrix into to a string
    ''' </summary>
    ''' <returns>The matrix as a string</returns>
    Shared Function ToString(ByVal Matrix As Long(,)) As String
        ' Uses the same layout algorithm as the Double overload. Format still applies four decimal
        ' places, so a Long 12 renders as "12.0000" and widths count those digits.
        Dim LongestColumnValue As String = String.Empty

        Dim MatrixRows As Integer
        Dim MatrixCols As Integer
        FindLongRowsAndColumns(Matrix, MatrixRows, MatrixCols)

        Dim MatrixString As String = ""

        Dim MatrixLine As String = ""

        Dim MaxLengthPerColumn As Integer()
        ReDim MaxLengthPerColumn(MatrixCols)

        Dim MaxLengthPerColumnTemp As Integer

        Dim ColumnValue As String

        For i As Integer = 0 To MatrixRows
            For j As Integer = 0 To MatrixCols

                ' As in the Double overload, each column's width is fixed during the first row and
                ' reused for every later row.
                If i = 0 Then
                    MaxLengthPerColumn(j) = 0
                    For k As Integer = 0 To MatrixRows
                        ColumnValue = Format(Matrix(k, j), "0.0000")
                        MaxLengthPerColumnTemp = Len(ColumnValue)
                        If MaxLengthPerColumn(j) < MaxLengthPerColumnTemp Then
                            MaxLengthPerColumn(j) = MaxLengthPerColumnTemp
                            LongestColumnValue = ColumnValue
                        End If
                    Next
                    If Mid(LongestColumnValue, 1, 1) = "-" Then
                        MaxLengthPerColumn(j) = MaxLengthPerColumn(j) + 1
                    End If
                End If

                ColumnValue = Format(Matrix(i, j), "0.0000")

                If Mid(ColumnValue, 1, 1) = "-" Then
                    MaxLengthPerColumnTemp = Len(ColumnValue)
                    ' A negative cell longer than the width gets neither padding nor the extra
                    ' space; only the two-space separator comes before it.
                    If MaxLengthPerColumn(j) >= MaxLengthPerColumnTemp Then
                        For l As Integer = 1 To MaxLengthPerColumn(j) - MaxLengthPerColumnTemp
                            MatrixLine = MatrixLine + "  "
                        Next
                        MatrixLine = MatrixLine + " "
                    End If
                Else
                    MaxLengthPerColumnTemp = Len(ColumnValue)
                    If MaxLengthPerColumn(j) > MaxLengthPerColumnTemp Then
                        For l As Integer = 1 To MaxLengthPerColumn(j) - MaxLengthPerColumnTemp
                            MatrixLine = MatrixLine + "  "
                        Next
                    End If
                End If

                MatrixLine = MatrixLine + "  " + Format(Matrix(i, j), "0.0000")
            Next

            ' No newline is added after the last row, so the string ends with the final cell.
            If i <> MatrixRows Then
                MatrixString = MatrixString + MatrixLine + ControlChars.NewLine
                MatrixLine = ""
            End If
            MatrixString = MatrixString + MatrixLine
            MatrixLine = ""
        Next


        Return MatrixString

    End Function

    ''' <summary>
    ''' Converts a matrix into to a string
    ''' </summary>
    ''' <returns>The matrix as a string</returns>
    Shared Function ToString(ByVal Matrix As Integer(,)) As String
        ' Uses the same layout algorithm again, on Integer values, with the same four-decimal
        ' formatting.
        Dim LongestColumnValue As String = String.Empty

        Dim MatrixRows As Integer
        Dim MatrixCols As Integer
        FindIntegerRowsAndColumns(Matrix, MatrixRows, MatrixCols)

        Dim MatrixString As String = ""

        Dim MatrixLine As String = ""

        Dim MaxLengthPerColumn As Integer()
        ReDim MaxLengthPerColumn(MatrixCols)

        Dim MaxLengthPerColumnTemp As Integer

        Dim ColumnValue As String

        For i As Integer = 0 To MatrixRows
            For j As Integer = 0 To MatrixCols

                If i = 0 Then
                    MaxLengthPerColumn(j) = 0
                    For k As Integer = 0 To MatrixRows
                        ColumnValue = Format(Matrix(k, j), "0.0000")
                        MaxLengthPerColumnTemp = Len(ColumnValue)
                        If MaxLengthPerColumn(j) < MaxLengthPerColumnTemp Then
                            MaxLengthPerColumn(j) = MaxLengthPerColumnTemp
                            LongestColumnValue = ColumnValue
                        End If
                    Next
                    If Mid(LongestColumnValue, 1, 1) = "-" Then
                        MaxLengthPerColumn(j) = MaxLengthPerColumn(j) + 1
                    End If
                End If

                ColumnValue = Format(Matrix(i, j), "0.0000")

                ' Negative cells get doubled padding plus one extra space; non-negative cells get
                ' doubled padding only.
                If Mid(ColumnValue, 1, 1) = "-" Then
                    MaxLengthPerColumnTemp = Len(ColumnValue)
                    If MaxLengthPerColumn(j) >= MaxLengthPerColumnTemp Then
                        For l As Integer = 1 To MaxLengthPerColumn(j) - MaxLengthPerColumnTemp
                            MatrixLine = MatrixLine + "  "
                        Next
                        MatrixLine = MatrixLine + " "
                    End If
                Else
                    MaxLengthPerColumnTemp = Len(ColumnValue)
                    If MaxLengthPerColumn(j) > MaxLengthPerColumnTemp Then
                        For l As Integer = 1 To MaxLengthPerColumn(j) - MaxLengthPerColumnTemp
                            MatrixLine = MatrixLine + "  "
                        Next
                    End If
                End If

                MatrixLine = MatrixLine + "  " + Format(Matrix(i, j), "0.0000")
            Next

            ' Rows are separated by newlines, with none after the final row.
            If i <> MatrixRows Then
                MatrixString = MatrixString + MatrixLine + ControlChars.NewLine
                MatrixLine = ""
            End If
            MatrixString = MatrixString + MatrixLine
            MatrixLine = ""
        Next


        Return MatrixString

    End Function

    ''' <summary>
    ''' Returns the upper bound of dimension 0 in Rows and of dimension 1 in Cols. The argument is
    ''' typed Object and cast to Array. Passing Nothing causes a null reference exception on the
    ''' GetUpperBound call, which Add and Subtract turn into error 5022.
    ''' </summary>
    Private Shared Sub FindRowsAndColumns(ByVal Matrix As Object, ByRef Rows As Integer, ByRef Cols As Integer)
        Rows = DirectCast(Matrix, Array).GetUpperBound(0)
        Cols = DirectCast(Matrix, Array).GetUpperBound(1)
    End Sub

    ''' <summary>
    ''' Has the same body as FindRowsAndColumns. Subtract and the Long ToString overload call it.
    ''' </summary>
    Private Shared Sub FindLongRowsAndColumns(ByVal Matrix As Object, ByRef Rows As Integer, ByRef Cols As Integer)
        Rows = DirectCast(Matrix, Array).GetUpperBound(0)
        Cols = DirectCast(Matrix, Array).GetUpperBound(1)
    End Sub

    ''' <summary>
    ''' Has the same body again. Only the Integer ToString overload calls it.
    ''' </summary>
    Private Shared Sub FindIntegerRowsAndColumns(ByVal Matrix As Object, ByRef Rows As Integer, ByRef Cols As Integer)
        Rows = DirectCast(Matrix, Array).GetUpperBound(0)
        Cols = DirectCast(Matrix, Array).GetUpperBound(1)
    End Sub

End Class
End Namespace
