' Left out of the build: BigInteger: nothing calls it, and about 28 of its internal helpers exist nowhere; see README.
Option Strict On
Option Explicit On
Option Infer Off
Namespace Math
Partial Public Class BigInteger

#Region "Private Variables"
#End Region

#Region "Properties"
    ' The following properties query the object.
    Public ReadOnly Property Overflow() As Boolean
        Get
            ' Divide and Modulus set this for a zero divisor, SquareRoot sets it for a zero
            ' argument, and Power sets it when the result needs more bits than the result size.
            Return Me.mvarOverflow
        End Get
    End Property

    Public ReadOnly Property IsNegative() As Boolean
        Get
            ' Read from the sign test IsSignSet rather than from a stored flag like the other
            ' properties.
            Return Me.IsSignSet
        End Get
    End Property

    Public ReadOnly Property LossOfPrecision() As Boolean
        Get
            Return Me.mvarLossOfPrecision
        End Get
    End Property

    Public ReadOnly Property CarryBit() As Boolean
        Get
            ' In this file the carry bit marks an inexact result: Divide and SquareRoot set it
            ' when a nonzero remainder is left over.
            Return Me.mvarCarryBit
        End Get
    End Property

    Public ReadOnly Property GetSize() As Integer
        Get
            ' Width in bits; the functions below use the wider operand's width as the default
            ' result size.
            Return Me.mvarBitSize
        End Get
    End Property
#End Region

#Region "Operators and functions"
    ''' <summary>
    ''' Size, when positive, fixes the result width in bits; otherwise the wider operand's width is
    ''' used. The result is the quotient truncated toward zero, with the carry bit set when a
    ''' remainder is left.
    ''' </summary>
    Public Shared Function Divide(ByVal ArgumentA As Object, ByVal ArgumentB As Object, Optional ByVal Size As Integer = 0) As BigInteger

        Dim quotient As BigInteger
        Dim BigIntegerA As BigInteger
        Dim BigIntegerB As BigInteger
        Dim remainder As BigInteger
        Dim product As BigInteger
        Dim Digit As BigInteger                     ' single quotient byte at its position
        Dim Leading As BigInteger                   ' high-order bytes of the remainder
        Dim Trial As Integer                        ' trial value of the quotient byte
        Dim i As Integer
        Dim bigLength As Integer
        ' The three High values are byte indexes from HighByte, used as the top byte of each
        ' value; their differences give byte shifts.
        Dim DivisorHigh As Integer
        Dim RemainderHigh As Integer
        Dim LeadingHigh As Integer
        Dim First As Boolean
        Dim Second As Boolean

        quotient = New BigInteger(8)
        BigIntegerA = CType(BigInteger.ToBigInteger(quotient, ArgumentA), BigInteger)
        BigIntegerB = CType(BigInteger.ToBigInteger(quotient, ArgumentB), BigInteger)

        ' Set the length of the quotient and remainder so that they include enough
        ' room for the results of the division.
        bigLength = CInt(IIf(Size > 0, Size, IIf(BigIntegerA.mvarBitSize >= BigIntegerB.mvarBitSize, BigIntegerA.mvarBitSize, BigIntegerB.mvarBitSize)))
        ' Working width is whole bytes plus one spare byte, so trial products fit: bigLength 12
        ' gives (11\8+2)*8 = 24 bits, and 16 also gives 24.
        BigInteger.ReSizeArray(quotient, ((bigLength - 1) \ 8 + 2) * 8)
        BigInteger.ReSizeArray(BigIntegerA, quotient.mvarBitSize)
        BigInteger.ReSizeArray(BigIntegerB, quotient.mvarBitSize)
        Digit = New BigInteger(quotient.mvarBitSize)
        Leading = New BigInteger(quotient.mvarBitSize)

        ' Division by zero sets the overflow flag.
        First = BigInteger.IsZero(BigIntegerB)
        ' A zero divisor returns a zero quotient with Overflow set and the carry bit clear, at
        ' working width.
        If First Then
            quotient.mvarOverflow = True
            Return quotient
        End If

        ' A dividend smaller than the divisor gives a quotient of 0.
        First = BigInteger.IsLessThan(BigIntegerA, BigIntegerB)
        ' Here the whole dividend is the remainder, so the carry bit shows whether it is nonzero,
        ' as at the end of the long division.
        If First Then
            Second = Not BigInteger.IsZero(BigIntegerA)
            If Second Then
                quotient.mvarCarryBit = True
            End If
            Return quotient
        End If

        remainder = BigInteger.From(BigIntegerA, 0)
        DivisorHigh = BigInteger.HighByte(BigIntegerB)

        ' Schoolbook long division in base 256: each pass fixes one quotient byte from the top
        ' down. The loop stops when the remainder drops below the divisor, or after the byte at
        ' shift zero.
        Do
            Second = BigInteger.IsLessThan(remainder, BigIntegerB)
            If Second Then
                Exit Do
            End If

            ' Take as many high-order bytes of the remainder as the divisor has,
            ' or one more if these are smaller than the divisor.
            RemainderHigh = BigInteger.HighByte(remainder)
            BigInteger.Clear(Leading)
            ' When RemainderHigh equals DivisorHigh, this window is the whole remainder, which is
            ' at least the divisor, so the wider window below is only taken when RemainderHigh is
            ' larger and its lowest index stays at 0 or above.
            For i = 0 To DivisorHigh
                Leading.mvarByteArray(i) = remainder.mvarByteArray(i + RemainderHigh - DivisorHigh)
            Next
            LeadingHigh = DivisorHigh
            Second = BigInteger.IsLessThan(Leading, BigIntegerB)
            If Second Then
                For i = 0 To DivisorHigh + 1
                    Leading.mvarByteArray(i) = remainder.mvarByteArray(i + RemainderHigh - DivisorHigh - 1)
                Next
                LeadingHigh = DivisorHigh + 1
            End If

            ' Determine the quotient byte bit by bit.
            Trial = 128
            BigInteger.Clear(Digit)
            ' Binary search over the byte: the loop tests 128, then steps by 64, 32 and so on down
            ' to 1. For a window of 10 and a divisor of 3, it tests 128, 64, 32, 16, 8, 4 and 2
            ' and ends at 3; 3*3 = 9 is not above 10, so 3 stays.
            For i = 6 To 0 Step -1
                Digit.mvarByteArray(0) = CByte(Trial)
                product = BigInteger.Multiply(BigIntegerB, Digit, 0)
                Second = BigInteger.IsGreaterThan(product, Leading)
                If Second Then
                    Trial = CInt(Trial - 2 ^ i)
                Else
                    Trial = CInt(Trial + 2 ^ i)
                End If
            Next
            Digit.mvarByteArray(0) = CByte(Trial)
            product = BigInteger.Multiply(BigIntegerB, Digit, 0)
            Second = BigInteger.IsGreaterThan(product, Leading)
            ' The search ends on an odd value that can be one too high, so one more test steps
            ' down to the largest byte whose product still fits the window.
            If Second Then
                Trial = Trial - 1
            End If

            ' Add the quotient byte at its position and subtract its product
            ' from the remainder.
            BigInteger.Clear(product)
            ' The quotient byte goes (RemainderHigh - LeadingHigh) bytes up. SetShifted takes that
            ' shift in bits, while Digit below is indexed in bytes.
            BigInteger.SetShifted(product, Trial, (RemainderHigh - LeadingHigh) * 8)
            quotient = BigInteger.Add(quotient, product, 0)
            BigInteger.Clear(Digit)
            ' Digit holds the same byte at the same byte position, so the product subtracted
            ' matches the value just added to the quotient.
            Digit.mvarByteArray(RemainderHigh - LeadingHigh) = CByte(Trial)
            product = BigInteger.Multiply(BigIntegerB, Digit, 0)
            remainder = BigInteger.Subtract(remainder, product, 0)
            ' Once a byte has been placed at shift zero, no lower position remains.
            Second = (RemainderHigh - LeadingHigh) > 0
        Loop While Second

        quotient.mvarCarryBit = Not BigInteger.IsZero(remainder)
        ' Truncate from working width back to the requested width.
        BigInteger.ReSizeArray(quotient, bigLength)
        Return quotient

    End Function

    ''' <summary>
    ''' Computes ArgumentA raised to ArgumentB by repeated multiplication, so the number of passes
    ''' grows with the exponent's value, not its bit length.
    ''' </summary>
    Public Shared Function Power(ByVal ArgumentA As Object, ByVal ArgumentB As Object, Optional ByVal Size As Integer = 0) As BigInteger

        Dim result As BigInteger
        Dim BigIntegerA As BigInteger
        Dim BigIntegerB As BigInteger
        Dim constant As BigInteger                                              ' holds 1.
        Dim Check As Boolean
        Dim OverflowFlag As Boolean = False
        Dim bigLength As Integer

        result = New BigInteger(8)
        BigIntegerA = CType(BigInteger.ToBigInteger(result, ArgumentA), BigInteger)
        BigIntegerB = CType(BigInteger.ToBigInteger(result, ArgumentB), BigInteger)

        bigLength = CInt(IIf(Size > 0, Size, IIf(BigIntegerA.mvarBitSize >= BigIntegerB.mvarBitSize, BigIntegerA.mvarBitSize, BigIntegerB.mvarBitSize)))

        ' Local storage extra long for products, rounded up to the next byte.
        BigInteger.ReSizeArray(result, ((bigLength - 1) \ 8 + 2) * 8)
        BigInteger.ReSizeArray(BigIntegerA, result.mvarBitSize)
        BigInteger.ReSizeArray(BigIntegerB, result.mvarBitSize)
        ' constant is used to count the exponent down one step per multiplication.
        constant = BigInteger.From(1, result.mvarBitSize)

        ' If exponent is 0, return 1.
        Check = BigInteger.IsZero(BigIntegerB)
        ' The exponent is tested before the base, so 0^0 returns 1.
        If Check Then
            result.mvarByteArray(0) = 1
            Return result
        End If

        ' If the base is 0, return 0.
        Check = BigInteger.IsZero(BigIntegerA)
        If Check Then
            Return result
        End If

        result = BigInteger.From(BigIntegerA, 0)
        ' The result already holds one factor, so the exponent is reduced once before the loop.
        ' For 3^4 the loop runs three times: 9, 27, 81.
        BigIntegerB = BigInteger.Subtract(BigIntegerB, constant, 0)
        Do
            Check = Not BigInteger.IsZero(BigIntegerB)
            If Not Check Then
                Exit Do
            End If
            result = BigInteger.Multiply(result, BigIntegerA, 0)
            Check = result.mvarOverflow
            If Check Then
                ' The flag is kept across passes, since each Multiply returns a fresh Overflow
                ' value.
                OverflowFlag = True
            End If
            BigIntegerB = BigInteger.Subtract(BigIntegerB, constant, 0)
        Loop

        ' Overflow is also set when the result's bit count, which is HighBit + 1, exceeds the
        ' requested width, even if no single product overflowed.
        Check = OverflowFlag Or BigInteger.HighBit(result) + 1 > bigLength
        If Check Then
            result.mvarOverflow = True
        End If
        BigInteger.ReSizeArray(result, bigLength)
        Return result
    End Function

    ''' <summary>
    ''' Same long division as Divide, but the quotient bytes are discarded and the final remainder
    ''' is returned, resized to the requested width.
    ''' </summary>
    Public Shared Function Modulus(ByVal ArgumentA As Object, ByVal ArgumentB As Object, Optional ByVal Size As Integer = 0) As BigInteger

        Dim Template As BigInteger
        Dim BigIntegerA As BigInteger
        Dim BigIntegerB As BigInteger
        Dim remainder As BigInteger
        Dim product As BigInteger
        Dim Digit As BigInteger
        Dim Leading As BigInteger
        Dim Trial As Integer
        Dim i As Integer
        Dim bigLength As Integer
        Dim DivisorHigh As Integer
        Dim RemainderHigh As Integer
        Dim LeadingHigh As Integer
        Dim First As Boolean

        Template = New BigInteger(8)
        BigIntegerA = CType(BigInteger.ToBigInteger(Template, ArgumentA), BigInteger)
        BigIntegerB = CType(BigInteger.ToBigInteger(Template, ArgumentB), BigInteger)

        ' Set the length of the remainder so that it includes enough
        ' room for the results of the division.
        bigLength = CInt(IIf(Size > 0, Size, IIf(BigIntegerA.mvarBitSize >= BigIntegerB.mvarBitSize, BigIntegerA.mvarBitSize, BigIntegerB.mvarBitSize)))
        BigInteger.ReSizeArray(Template, ((bigLength - 1) \ 8 + 2) * 8)
        BigInteger.ReSizeArray(BigIntegerA, Template.mvarBitSize)
        BigInteger.ReSizeArray(BigIntegerB, Template.mvarBitSize)
        Digit = New BigInteger(Template.mvarBitSize)
        Leading = New BigInteger(Template.mvarBitSize)

        ' Division by zero sets the overflow flag.
        First = BigInteger.IsZero(BigIntegerB)
        If First Then
            Template.mvarOverflow = True
            ' A zero divisor returns zero with Overflow set.
            Return Template
        End If

        ' A dividend smaller than the divisor is its own remainder.
        First = BigInteger.IsLessThan(BigIntegerA, BigIntegerB)
        If First Then
            ' The converted dividend is returned as it is, at working width, without the final
            ' resize below.
            Return BigIntegerA
        End If

        remainder = BigInteger.From(BigIntegerA, 0)
        DivisorHigh = BigInteger.HighByte(BigIntegerB)

        Do
            ' This is the same technique as the Divide() function, but
            ' without storing the bytes that comprise the quotient.
            First = BigInteger.IsLessThan(remainder, BigIntegerB)
            If First Then
                Exit Do
            End If

            RemainderHigh = BigInteger.HighByte(remainder)
            BigInteger.Clear(Leading)
            For i = 0 To DivisorHigh
                Leading.mvarByteArray(i) = remainder.mvarByteArray(i + RemainderHigh - DivisorHigh)
            Next
            LeadingHigh = DivisorHigh
            First = BigInteger.IsLessThan(Leading, BigIntegerB)
            If First Then
                For i = 0 To DivisorHigh + 1
                    Leading.mvarByteArray(i) = remainder.mvarByteArray(i + RemainderHigh - DivisorHigh - 1)
                Next
                LeadingHigh = DivisorHigh + 1
            End If

            Trial = 128
            BigInteger.Clear(Digit)
            For i = 6 To 0 Step -1
                Digit.mvarByteArray(0) = CByte(Trial)
                product = BigInteger.Multiply(BigIntegerB, Digit, 0)
                First = BigInteger.IsGreaterThan(product, Leading)
                If First Then
                    Trial = CInt(Trial - 2 ^ i)
                Else
                    Trial = CInt(Trial + 2 ^ i)
                End If
            Next
            Digit.mvarByteArray(0) = CByte(Trial)
            product = BigInteger.Multiply(BigIntegerB, Digit, 0)
            First = BigInteger.IsGreaterThan(product, Leading)
            If First Then
                Trial = Trial - 1
            End If

            BigInteger.Clear(Digit)
            ' Only the product at its byte position is needed here, to reduce the remainder.
            Digit.mvarByteArray(RemainderHigh - LeadingHigh) = CByte(Trial)
            product = BigInteger.Multiply(BigIntegerB, Digit, 0)
            remainder = BigInteger.Subtract(remainder, product, 0)
            First = (RemainderHigh - LeadingHigh) > 0
        Loop While First

        BigInteger.ReSizeArray(remainder, bigLength)
        Return remainder

    End Function

    ''' <summary>
    ''' Iterates with Divide until the estimate no longer exceeds the previous quotient. The carry
    ''' bit then reports whether the argument was a perfect square.
    ''' </summary>
    Public Shared Function SquareRoot(ByVal ArgumentA As Object, Optional ByVal Size As Integer = 0) As BigInteger

        Dim result As BigInteger
        Dim BigIntegerA As BigInteger
        Dim remainder As BigInteger
        Dim Check As Boolean

        result = New BigInteger(8)
        BigIntegerA = CType(BigInteger.ToBigInteger(result, ArgumentA), BigInteger)
        ' Size, when positive, fixes the width; otherwise the argument's width is used, with no
        ' spare byte.
        BigInteger.ReSizeArray(result, CInt(IIf(Size > 0, Size, BigIntegerA.mvarBitSize)))
        BigInteger.ReSizeArray(BigIntegerA, result.mvarBitSize)
        remainder = New BigInteger(result.mvarBitSize)

        Check = BigInteger.IsZero(BigIntegerA)
        ' A zero argument returns zero with Overflow set, not a root of zero.
        If Check Then
            result.mvarOverflow = True
            Return result
        End If

        result = BigInteger.From(BigIntegerA, 0)
        ' Starting the comparison value at 1 makes an argument of 1 leave the loop at once: the
        ' result is 1, the remainder is 1 - 1 = 0, and the carry bit is clear.
        remainder.mvarByteArray(0) = 1

        Do
            ' The comparison is between the current estimate and the quotient from the previous
            ' estimate.
            Check = BigInteger.IsGreaterThan(result, remainder)
            If Not Check Then
                Exit Do
            End If
            ' The argument divided by the current estimate; the next estimate is formed from the
            ' estimate plus this quotient, through ShiftRight.
            remainder = Divide(BigIntegerA, result, 0)
            result = BigInteger.ShiftRight(BigInteger.Add(result, remainder, 0), 0)
        Loop

        ' The carry bit is set if the value was not a perfect square.
        remainder = BigInteger.Subtract(BigIntegerA, BigInteger.Multiply(result, result, 0), 0)
        ' The leftover is the argument minus the square of the result; a nonzero leftover sets the
        ' carry bit.
        result.mvarCarryBit = Not BigInteger.IsZero(remainder)
        Return result
    End Function

#End Region

End Class
End Namespace
