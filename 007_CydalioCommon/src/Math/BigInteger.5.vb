' Left out of the build: BigInteger: nothing calls it, and about 28 of its internal helpers exist nowhere; see README.
Namespace Math
Partial Public Class BigInteger
    'Represents a system integer of arbitrary size
    ''' <summary>
    ''' Returns True when every byte is zero; the instance bnD only serves to convert the argument.
    ''' </summary>
    Public Shared Function IsZero(ByVal ArgumentA As Object) As Boolean
        'Checks if argument is zero
        Dim i As Integer
        Dim Result As Boolean
        Dim bnA, bnD As BigInteger
        Dim IsNonZero As Boolean
        'Prepare local variables
        bnD = New BigInteger(8)
        'Store the argument
        bnA = bnD.CTypeToBig(ArgumentA)
        'Check every byte of the number if it is zero
        For i = 0 To bnA.mvarLastByte
            IsNonZero = bnA.mvarByteArray(i) <> 0
            If IsNonZero Then
                Result = False
                Return Result
            End If
        Next i
        Result = True
        'Return the result
        Return Result
    End Function
    ''' <summary>
    ''' Compares values regardless of their stored bit sizes by padding the shorter one.
    ''' </summary>
    Public Shared Function IsEqual(ByVal ArgumentA As Object, ByVal ArgumentB As Object) As Boolean
        'Checks if argument A is equal to argument B
        Dim i As Integer
        Dim Result As Boolean
        Dim bnA, bnB, bnD As BigInteger
        Dim CheckMore As Boolean
        'Initilalize local variables
        bnD = New BigInteger(8)
        'Store the two arguments
        bnA = bnD.CTypeToBig(ArgumentA)
        bnB = bnD.CTypeToBig(ArgumentB)
        'Extend the shorter number to the length of the longer one
        CheckMore = bnA.mvarBitSize > bnB.mvarBitSize
        If CheckMore Then
            Call bnB.Lengthen(bnA.mvarBitSize)
        End If
        CheckMore = bnB.mvarBitSize > bnA.mvarBitSize
        If CheckMore Then
            Call bnA.Lengthen(bnB.mvarBitSize)
        End If
        'Compare every byte
        For i = 0 To bnA.mvarLastByte
            CheckMore = bnA.mvarByteArray(i) <> bnB.mvarByteArray(i)
            If CheckMore Then
                Result = False
                Return Result
            End If
        Next
        Result = True
        Return Result
    End Function
    Public Shared Function IsLess(ByVal ArgumentA As Object, ByVal ArgumentB As Object) As Boolean
        'Checks if argument A is less than argument B
        Dim i As Integer
        Dim Result As Boolean
        Dim bnA, bnB, bnD As BigInteger
        Dim CheckMore As Boolean
        'Initilalize local variables
        bnD = New BigInteger(8)
        'Store the two arguments
        bnA = bnD.CTypeToBig(ArgumentA)
        bnB = bnD.CTypeToBig(ArgumentB)
        'Extend the shorter number to the length of the longer one
        CheckMore = bnA.mvarBitSize > bnB.mvarBitSize
        If CheckMore Then
            Call bnB.Lengthen(bnA.mvarBitSize)
        End If
        CheckMore = bnB.mvarBitSize > bnA.mvarBitSize
        If CheckMore Then
            Call bnA.Lengthen(bnB.mvarBitSize)
        End If
        'Compare from far-left values of the same byte-place
        i = bnA.mvarLastByte
        Do While i >= 0
            CheckMore = bnA.mvarByteArray(i) > bnB.mvarByteArray(i)
            If CheckMore Then
                Result = False
                Return Result
            End If
            CheckMore = bnA.mvarByteArray(i) < bnB.mvarByteArray(i)
            If CheckMore Then
                Result = True
                Return Result
            End If
            'Just decrease and continue with the next lower byte place
            i = i - 1
        Loop
        ' Equal numbers are not less.
        Result = False
        Return Result
    End Function
    Public Shared Function IsGreater(ByVal ArgumentA As Object, ByVal ArgumentB As Object) As Boolean
        'Checks if argument A is greater than argument B
        Dim i As Integer
        Dim Result As Boolean
        Dim bnA, bnB, bnD As BigInteger
        Dim CheckMore As Boolean
        'Initilalize local variables
        bnD = New BigInteger(8)
        'Store the two arguments
        bnA = bnD.CTypeToBig(ArgumentA)
        bnB = bnD.CTypeToBig(ArgumentB)
        'Extend the shorter number to the length of the longer one
        CheckMore = bnA.mvarBitSize > bnB.mvarBitSize
        If CheckMore Then
            Call bnB.Lengthen(bnA.mvarBitSize)
        End If
        CheckMore = bnB.mvarBitSize > bnA.mvarBitSize
        If CheckMore Then
            Call bnA.Lengthen(bnB.mvarBitSize)
        End If
        'Compare from far-left values of the same byte-place
        i = bnA.mvarLastByte
        Do While i >= 0
            CheckMore = bnA.mvarByteArray(i) < bnB.mvarByteArray(i)
            If CheckMore Then
                Result = False
                Return Result
            End If
            CheckMore = bnA.mvarByteArray(i) > bnB.mvarByteArray(i)
            If CheckMore Then
                Result = True
                Return Result
            End If
            'Just decrease and continue with the next lower byte place
            i = i - 1
        Loop
        ' Equal numbers are not greater.
        Result = False
        Return Result
    End Function
    ''' <summary>
    ''' Adds two numbers and returns a result cut to Size bits, or to the wider operand when Size is
    ''' 0.
    ''' </summary>
    Public Shared Function Add(ByVal ArgumentA As Object, ByVal ArgumentB As Object, Optional ByVal Size As Integer = 0) As BigInteger
        'Performs the addition operation on two big numbers
        'Size parameter is required, to define maximal bit size (0 for auto)
        Dim i As Integer, z As Integer, w As Integer
        Dim CheckValue As Integer
        Dim bnA As BigInteger
        Dim bnB, bnD As BigInteger
        Dim IsOverflow As Boolean
        'Create a new empty result sum
        bnD = New BigInteger(8)
        'Store the arguments
        bnA = bnD.CTypeToBig(ArgumentA)
        bnB = bnD.CTypeToBig(ArgumentB)
        'Set output size
        w = CInt(IIf(Size > 0, Size, IIf(bnA.mvarBitSize >= bnB.mvarBitSize, bnA.mvarBitSize, bnB.mvarBitSize)))
        'Give the result enough length for max possible result
        Call bnD.Lengthen(((w - 1) \ 8 + 2) * 8)
        'Extend lenghts of both numbers to the same size
        Call bnA.Lengthen(bnD.mvarBitSize)
        Call bnB.Lengthen(bnD.mvarBitSize)
        'Peform addition of both operators
        For i = 0 To bnD.mvarLastByte
            ' Each byte sum is at most 255 + 255 + 1 = 511, so the low byte is stored and z
            ' carries 0 or 1 into the next byte.
            CheckValue = CInt(bnA.mvarByteArray(i)) + bnB.mvarByteArray(i) + z
            bnD.mvarByteArray(i) = CByte(CheckValue Mod 256)
            z = CheckValue \ 256
        Next
        'Set flags
        IsOverflow = bnD.HighestBit() + 1 > w
        If IsOverflow Then
            bnD.mvarOverflow = True
            bnD.mvarCarryBit = True
        End If
        'Cut the result to the output size
        Call bnD.Lengthen(w)
        'Return result
        Return bnD
    End Function
    ''' <summary>
    ''' Subtracts B from A within Size bits; a negative result wraps and sets both flags.
    ''' </summary>
    Public Shared Function Subtract(ByVal ArgumentA As Object, ByVal ArgumentB As Object, Optional ByVal Size As Integer = 0) As BigInteger
        'Performs subtraction operation between two big numbers (a-b)
        'Size is required to define the maximal falg lenght (0 for auto)
        Dim i As Integer, z As Integer, v As Integer
        Dim bnA As BigInteger
        Dim bnB, bnO As BigInteger
        Dim CheckValue As Integer
        Dim IsNegative As Boolean
        'Create one empty BigInteger variable that will hold new values
        bnO = New BigInteger(8)
        'Store the parameters to local, working space
        bnA = bnO.CTypeToBig(ArgumentA)
        bnB = bnO.CTypeToBig(ArgumentB)
        'Set output size
        v = CInt(IIf(Size > 0, Size, IIf(bnA.mvarBitSize >= bnB.mvarBitSize, bnA.mvarBitSize, bnB.mvarBitSize)))
        ' As in Add, the extra byte receives the final borrow before the cut to v bits.
        Call bnO.Lengthen(((v - 1) \ 8 + 2) * 8)
        'Extend both number to have the same length and size so the arithmetic operation can be performed
        Call bnA.Lengthen(bnO.mvarBitSize)
        Call bnB.Lengthen(bnO.mvarBitSize)
        'Perform subtraction
        For i = 0 To bnO.mvarLastByte
            ' CheckValue ranges from -256 to 255; a negative byte borrows 1 from the next byte.
            CheckValue = CInt(bnA.mvarByteArray(i)) - bnB.mvarByteArray(i) - z
            IsNegative = CheckValue < 0
            If IsNegative Then
                CheckValue = CheckValue + 256
                z = 1
            Else
                z = 0
            End If
            bnO.mvarByteArray(i) = CByte(CheckValue)
        Next
        'Set flags
        IsNegative = bnO.HighestBit() + 1 > v
        If IsNegative Then
            bnO.mvarOverflow = True
            bnO.mvarCarryBit = True
        End If
        'Cut the result to the output size
        Call bnO.Lengthen(v)
        'Return the result of operation
        Return bnO
    End Function
    ''' <summary>
    ''' Multiplies byte by byte, adding each shifted partial product into the result.
    ''' </summary>
    Public Shared Function Multiply(ByVal ArgumentA As Object, ByVal ArgumentB As Object, Optional ByVal Size As Integer = 0) As BigInteger
        'Performes multiplication operation of two big numbers
        'Size is required to know the size of result (0 for auto)
        Dim i, z, da As Integer
        Dim CheckValue As Integer
        Dim bnA As BigInteger
        Dim bnB, bnD, bnO As BigInteger
        Dim CheckOut As Boolean
        Dim CheckFit As Boolean
        bnD = New BigInteger(8)
        bnA = bnD.CTypeToBig(ArgumentA)
        bnB = bnD.CTypeToBig(ArgumentB)
        'Set output size
        da = CInt(IIf(Size > 0, Size, IIf(bnA.mvarBitSize >= bnB.mvarBitSize, bnA.mvarBitSize, bnB.mvarBitSize)))
        ' Room for da bits plus one spare byte, as in Add.
        Call bnD.Lengthen(((da - 1) \ 8 + 2) * 8)
        'Extend both numbers to the size of the result
        Call bnA.Lengthen(bnD.mvarBitSize)
        Call bnB.Lengthen(bnD.mvarBitSize)
        'Create new number to hold partial products
        bnO = New BigInteger(bnD.mvarBitSize)
        'Multiplication with zero gives zero
        CheckOut = bnA.IsEmpty() Or bnB.IsEmpty()
        If CheckOut Then
            Call bnD.Lengthen(da)
            Return bnD
        End If
        'Perform the multiplication operation
        For i = 0 To bnA.LastUsedByte()
            For z = 0 To bnB.LastUsedByte()
                ' A byte product is at most 255 * 255 = 65025, so it spans two bytes starting at
                ' byte place i + z.
                CheckValue = CInt(bnA.mvarByteArray(i)) * bnB.mvarByteArray(z)
                CheckOut = CheckValue <> 0
                If CheckOut Then
                    ' Products whose byte place lies past the widened result are not added and
                    ' only set the overflow flag.
                    CheckFit = (i + z) <= bnD.mvarLastByte
                    If CheckFit Then
                        'Add the partial product on its byte place
                        Call bnO.Clear()
                        Call bnO.PutValue(CheckValue, (i + z) * 8)
                        ' Size 0 keeps the running sum at bnD's own width; a carry out of it comes
                        ' back as Add's flags on the new bnD.
                        bnD = Add(bnD, bnO, 0)
                    Else
                        bnD.mvarOverflow = True
                    End If
                End If
            Next
        Next
        'Set flags
        CheckFit = bnD.HighestBit() + 1 > da
        If CheckFit Then
            bnD.mvarOverflow = True
        End If
        'Cut the result to the output size
        Call bnD.Lengthen(da)
        'Return result
        Return bnD
    End Function

End Class
End Namespace
