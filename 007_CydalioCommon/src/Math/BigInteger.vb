' Left out of the build: BigInteger: nothing calls it, and about 28 of its internal helpers exist nowhere; see README.
Option Strict On
Option Explicit On

Namespace Math
    <System.CLSCompliant(False)> _
    Partial Public Class BigInteger
        ' Private BigInteger as byte array
        Private mvarByteArray() As Byte

        ' Overflow, Loss of Precision, Carry
        Private mvarOverflow As Boolean
        Private mvarLossOfPrecision As Boolean
        Private mvarCarryBit As Boolean

        ' Specified size of Large Integer in bits
        Private mvarBitSize As Integer
        Private mvarLastByte As Integer

        ' Initializes the internal byte array with a zero value.
        Public Sub New(ByVal Size As Integer)
            ' Only this constructor rejects a non-positive Size; the value constructors below do
            ' not check it.
            If Size <= 0 Then Throw New Exception("Size argument must be greater than zero")
            ' Index of the last byte, not a count. Size 12 gives (12 - 1) \ 8 = 1, so two bytes;
            ' Size 64 gives 7.
            mvarLastByte = (Size - 1) \ 8
            mvarBitSize = Size
            ReDim mvarByteArray(mvarLastByte)
        End Sub

        ' Initializes the internal byte array with a
        ' signed 32-bit number. This saves allocations
        ' when working with integers from the System class.
        Public Sub New(ByVal Size As Integer, ByVal Int As Integer)
            Dim i As BigInteger

            mvarLastByte = (Size - 1) \ 8
            ReDim mvarByteArray(mvarLastByte)
            mvarBitSize = Size

            ' From builds a scratch value at the same width, so both arrays have mvarLastByte + 1
            ' elements and the copy stays in bounds.
            i = From(Int, mvarBitSize)
            For j As Integer = 0 To mvarLastByte
                mvarByteArray(j) = i.mvarByteArray(j)
            Next
            mvarLossOfPrecision = i.mvarLossOfPrecision
        End Sub

        ' Initializes the internal byte array with a
        ' signed 64 bit number. This saves allocations
        ' when working with integers from the System class.
        Public Sub New(ByVal Size As Integer, ByVal Lng As Long)
            Dim i As BigInteger

            mvarLastByte = (Size - 1) \ 8
            ReDim mvarByteArray(mvarLastByte)
            mvarBitSize = Size

            i = From(Lng, mvarBitSize)
            For j As Integer = 0 To mvarLastByte
                mvarByteArray(j) = i.mvarByteArray(j)
            Next
            mvarLossOfPrecision = i.mvarLossOfPrecision
        End Sub

        ' Initializes the internal byte array with a
        ' double-precision floating point number.
        Public Sub New(ByVal Size As Integer, ByVal Dbl As Double)
            Dim i As BigInteger

            mvarLastByte = (Size - 1) \ 8
            ReDim mvarByteArray(mvarLastByte)
            mvarBitSize = Size

            i = From(Dbl, mvarBitSize)
            For j As Integer = 0 To mvarLastByte
                mvarByteArray(j) = i.mvarByteArray(j)
            Next
            mvarLossOfPrecision = i.mvarLossOfPrecision
            mvarOverflow = i.mvarOverflow
        End Sub

        ' Initializes the internal byte array with an
        ' unsigned 16-bit number. This saves allocations
        ' when working with integers from the System class.
        Public Sub New(ByVal Size As Integer, ByVal UnsignedInt16 As UShort)
            Dim i As BigInteger

            mvarLastByte = (Size - 1) \ 8
            ReDim mvarByteArray(mvarLastByte)
            mvarBitSize = Size

            i = From(UnsignedInt16, mvarBitSize)
            For j As Integer = 0 To mvarLastByte
                mvarByteArray(j) = i.mvarByteArray(j)
            Next
            mvarLossOfPrecision = i.mvarLossOfPrecision
        End Sub

        ' Initializes the internal byte array with an
        ' unsigned 32-bit number. This saves allocations
        ' when working with integers from the System class.
        Public Sub New(ByVal Size As Integer, ByVal UnsignedInt32 As UInteger)
            Dim i As BigInteger

            mvarLastByte = (Size - 1) \ 8
            ReDim mvarByteArray(mvarLastByte)
            mvarBitSize = Size

            i = From(UnsignedInt32, mvarBitSize)
            For j As Integer = 0 To mvarLastByte
                mvarByteArray(j) = i.mvarByteArray(j)
            Next
            mvarLossOfPrecision = i.mvarLossOfPrecision
        End Sub

        ' Initializes the internal byte array with an
        ' unsigned 64-bit number. This saves allocations
        ' when working with integers from the System class.
        Public Sub New(ByVal Size As Integer, ByVal UnsignedInt64 As ULong)
            Dim i As BigInteger

            mvarLastByte = (Size - 1) \ 8
            ReDim mvarByteArray(mvarLastByte)
            mvarBitSize = Size

            i = From(UnsignedInt64, mvarBitSize)
            For j As Integer = 0 To mvarLastByte
                mvarByteArray(j) = i.mvarByteArray(j)
            Next
            mvarLossOfPrecision = i.mvarLossOfPrecision
        End Sub

        ' 32-bit
        Public Shared Function From(ByVal Int As Integer, Optional ByVal Size As Integer = 0) As BigInteger
            Dim byteArray() As Byte, i, j As Integer, result As BigInteger

            ' A Size of zero or less falls back to the 32-bit width of Integer.
            result = New BigInteger(CInt(IIf(Size > 0, Size, 32)))

            ' Get Byte array
            byteArray = BitConverter.GetBytes(Int)

            ' Copy byte to LargeInt
            i = CInt(IIf(result.mvarLastByte > UBound(byteArray, 1), UBound(byteArray, 1), result.mvarLastByte))
            ' BitConverter output is little-endian on the platforms .NET Framework runs on, so
            ' byte 0 is least significant and copying from index 0 keeps the low bytes.
            For j = 0 To i
                result.mvarByteArray(j) = byteArray(j)
            Next

            result.mvarLossOfPrecision = False
            ' Any source byte past the copied range other than the sign fill (00, or FF for a
            ' negative value whose last kept byte still has its sign bit) means the value did
            ' not fit. Int 300
            ' at Size 8 gives bytes 2C 01 00 00; only 2C is kept and 01 sets the flag.
            If i < UBound(byteArray, 1) Then
                If Int < 0 AndAlso (byteArray(i) And &H80) = 0 Then result.mvarLossOfPrecision = True
                For j = i + 1 To UBound(byteArray, 1)
                    If byteArray(j) <> CByte(IIf(Int < 0, &HFF, 0)) Then
                        result.mvarLossOfPrecision = True
                        Exit For
                    End If
                Next
            End If

            ' The byte scan works on whole bytes, so a width that is not a multiple of 8 also
            ' needs this check against mvarBitSize.
            If SizeOfInBits(result) > result.mvarBitSize Then
                result.mvarLossOfPrecision = True
            End If

            ' Sign
            If UBound(byteArray, 1) < result.mvarLastByte And Int < 0 Then
                For j = UBound(byteArray, 1) + 1 To result.mvarLastByte
                    result.mvarByteArray(j) = &HFF
                Next
            End If

            ' This runs after the sign fill, so the FF bytes written above are included in it.
            TruncateToBitSize(result)

            Return result
        End Function

        ' 64-bit
        Public Shared Function From(ByVal Lng As Long, Optional ByVal Size As Integer = 0) As BigInteger
            Dim byteArray() As Byte, i, j As Integer, result As BigInteger

            result = New BigInteger(CInt(IIf(Size > 0, Size, 64)))

            ' Get Byte array
            byteArray = BitConverter.GetBytes(Lng)

            ' Copy byte to LargeInt
            i = CInt(IIf(result.mvarLastByte > UBound(byteArray, 1), UBound(byteArray, 1), result.mvarLastByte))
            For j = 0 To i
                result.mvarByteArray(j) = byteArray(j)
            Next

            ' set the precision error to false.
            result.mvarLossOfPrecision = False
            If i < UBound(byteArray, 1) Then
                If Lng < 0 AndAlso (byteArray(i) And &H80) = 0 Then result.mvarLossOfPrecision = True
                For j = i + 1 To UBound(byteArray, 1)
                    If byteArray(j) <> CByte(IIf(Lng < 0, &HFF, 0)) Then
                        ' set precision warning.
                        result.mvarLossOfPrecision = True
                        Exit For
                    End If
                Next
            End If

            If SizeOfInBits(result) > result.mvarBitSize Then
                result.mvarLossOfPrecision = True
            End If

            ' If the number is negative fill the remaining bytes with 0xFF
            If UBound(byteArray, 1) < result.mvarLastByte And Lng < 0 Then
                For j = UBound(byteArray, 1) + 1 To result.mvarLastByte
                    result.mvarByteArray(j) = &HFF
                Next
            End If

            TruncateToBitSize(result)

            Return result
        End Function

        'Double-precision floating point
        Public Shared Function From(ByVal Dbl As Double, Optional ByVal Size As Integer = 0) As BigInteger
            Dim result As New BigInteger(CInt(IIf(Size > 0, Size, 64)))

            ' 9.2233720368547758E+18 is 2^63. A Double at or beyond plus or minus 2^63 returns a
            ' zero value with only the overflow flag set, and CLng is never reached.
            If Dbl >= 9.2233720368547758E+18 Or Dbl <= -9.2233720368547758E+18 Then
                With result
                    .mvarOverflow = True
                End With
            Else
                ' The Int64 overload handles the conversion.
                result = From(CLng(Dbl), Size)
            End If

            Return result
        End Function

        ' unsigned 16-bit
        Public Shared Function From(ByVal UnsignedInt16 As UInt16, Optional ByVal Size As Integer = 0) As BigInteger
            Dim byteArray() As Byte, i, j As Integer, result As BigInteger

            ' Unsigned input needs no sign extension; any bytes above the two source bytes stay
            ' zero.
            result = New BigInteger(CInt(IIf(Size > 0, Size, 16)))

            ' Get Byte array
            byteArray = BitConverter.GetBytes(UnsignedInt16)

            ' Copy byte to LargeInt
            i = CInt(IIf(result.mvarLastByte > UBound(byteArray, 1), UBound(byteArray, 1), result.mvarLastByte))
            For j = 0 To i
                result.mvarByteArray(j) = byteArray(j)
            Next

            result.mvarLossOfPrecision = False
            If i < UBound(byteArray, 1) Then
                For j = i + 1 To UBound(byteArray, 1)
                    If byteArray(j) <> 0 Then
                        result.mvarLossOfPrecision = True
                        Exit For
                    End If
                Next
            End If

            If SizeOfInBits(result) > result.mvarBitSize Then
                result.mvarLossOfPrecision = True
            End If

            TruncateToBitSize(result)

            Return result
        End Function

    End Class
End Namespace
