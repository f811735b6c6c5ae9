' Left out of the build: BigInteger: nothing calls it, and about 28 of its internal helpers exist nowhere; see README.
Namespace Math
    Partial Public Class BigInteger

#Region "Class Back-End"
#End Region

#Region "Class Front-End"

#Region "Type Conversion"

        ''' <summary>
        ''' Builds a value from text: a leading "&amp;" plus o, b or h selects octal, binary or hex,
        ''' and anything else is read as decimal with an optional leading minus sign. A Size of 0
        ''' lets the digit count pick the width, rounded up to whole bytes. A nonzero Size fixes the
        ''' width, and digits that do not fit set mvarLossOfPrecision.
        ''' </summary>
        Public Shared Function From(ByVal InputString As String, Optional ByVal Size As Integer = 0) As BigInteger

            Dim TotalBitsToAllocate As Integer
            Dim temp As String
            Dim Counter As Integer
            Dim Index_Renamed As Integer
            Dim MyBigInt As BigInteger
            Dim MultiplicationFactor As Integer
            Dim ByteMarker As Integer
            Dim IntermediateString As String
            Dim IntermediateValue As Integer
            Dim TempBigInt As BigInteger
            Dim MyTempBigInt As BigInteger
            Dim OneBigInt As BigInteger
            Dim TenBigInt As BigInteger
            Dim Radix As String

            MyBigInt = Nothing

            ' The length test makes sure there is at least one character after the "&" and the
            ' radix letter.
            If InputString.Substring(0, 1) = "&" And Len(InputString) > 2 Then
                IntermediateString = Trim(LCase(InputString.Substring(2)))
                Radix = LCase(InputString.Substring(1, 1))

                If Radix = "o" Then
                    ' Scanning from the right stops at the first character that is not an octal
                    ' digit. Counter then ends as 1 if such a character exists and as 0 otherwise.
                    ' A value of 1 shortens the width estimate by one digit and stops the digit
                    ' loop before index 0.
                    Counter = 0
                    For Index_Renamed = Len(IntermediateString) - 1 To 0 Step -1
                        temp = IntermediateString.Substring(Index_Renamed, 1)
                        If temp.IndexOfAny("01234567".ToCharArray()) = -1 Then
                            Counter = Counter + 1
                            Exit For
                        End If
                    Next

                    ' Each octal digit needs 3 bits, and the total is rounded up to a multiple of
                    ' 8. For "&o777", 3 digits give 9 bits and ((9-1)\8+1)*8 = 16.
                    IntermediateValue = (Len(IntermediateString) - Counter) * 3
                    MultiplicationFactor = ((IntermediateValue - 1) \ 8 + 1) * 8
                    MyBigInt = New BigInteger(CInt(IIf(Size > 0, Size, MultiplicationFactor)))
                    TempBigInt = New BigInteger(MyBigInt.mvarBitSize)

                    ' When an explicit Size is too small, the high-order digits are skipped. For 6
                    ' octal digits (18 bits) and Size 8, Counter = (18-8)\3 = 3, so only indexes 5
                    ' down to 3 are read.
                    If IntermediateValue > MyBigInt.mvarBitSize Then
                        Counter = (IntermediateValue - MyBigInt.mvarBitSize) \ 3
                    End If

                    For Index_Renamed = Len(IntermediateString) - 1 To Counter Step -1
                        ' TotalBitsToAllocate is the bit offset of the current digit. Once it
                        ' passes the width, the remaining digits cannot be stored.
                        If TotalBitsToAllocate > MyBigInt.mvarBitSize Then
                            MyBigInt.mvarLossOfPrecision = True
                            Exit For
                        End If
                        ' Each character is converted on its own through VB's "&O" literal syntax.
                        IntermediateValue = CInt("&O" & IntermediateString.Substring(Index_Renamed, 1))
                        ' Zero digits add nothing, but the offset below still advances past them.
                        If Not (IntermediateValue = 0) Then
                            TempBigInt.Clear()
                            ' TempBigInt is cleared and reused for every digit. The digit's bits
                            ' are placed at the running offset and then summed into the result.
                            TempBigInt.SetBits(IntermediateValue, TotalBitsToAllocate)
                            MyBigInt = Add(MyBigInt, TempBigInt, 0)
                        End If
                        TotalBitsToAllocate = TotalBitsToAllocate + 3
                    Next

                ElseIf Radix = "b" Then
                    Counter = 0
                    For Index_Renamed = Len(IntermediateString) - 1 To 0 Step -1
                        temp = IntermediateString.Substring(Index_Renamed, 1)
                        If temp.IndexOfAny("01".ToCharArray()) = -1 Then
                            Counter = Counter + 1
                            Exit For
                        End If
                    Next

                    IntermediateValue = Len(IntermediateString) - Counter
                    MultiplicationFactor = ((IntermediateValue - 1) \ 8 + 1) * 8
                    MyBigInt = New BigInteger(CInt(IIf(Size > 0, Size, MultiplicationFactor)))

                    ' In the binary branch, precision loss is flagged up front when an explicit
                    ' Size is shorter than the number of digits.
                    If IntermediateValue > IIf(Size > 0, Size, IntermediateValue) Then
                        MyBigInt.mvarLossOfPrecision = True
                    End If

                    If IntermediateValue > MyBigInt.mvarBitSize Then
                        Counter = IntermediateValue - MyBigInt.mvarBitSize
                    End If

                    For Index_Renamed = Len(IntermediateString) - 1 To Counter Step -1
                        ' A digit's bit position p counts from the right end. It goes to byte p\8,
                        ' bit p Mod 8. In "&b1000000001", index 9 sets byte 0 bit 0 and index 0
                        ' (p=9) sets byte 1 bit 1. Each position is written once, so adding 2^bit
                        ' works like setting the bit.
                        ByteMarker = (Len(IntermediateString) - 1 - Index_Renamed) \ 8
                        MultiplicationFactor = (Len(IntermediateString) - 1 - Index_Renamed) Mod 8
                        If IntermediateString.Substring(Index_Renamed, 1) = "1" Then
                            MyBigInt.mvarByteArray(ByteMarker) = CByte(MyBigInt.mvarByteArray(ByteMarker) + 2 ^ MultiplicationFactor)
                        End If
                    Next

                ElseIf Radix = "h" Then
                    Counter = 0
                    For Index_Renamed = Len(IntermediateString) - 1 To 0 Step -1
                        temp = IntermediateString.Substring(Index_Renamed, 1)
                        If temp.IndexOfAny("0123456789abcdef".ToCharArray()) = -1 Then
                            Counter = Counter + 1
                            Exit For
                        End If
                    Next

                    ' Each hex digit needs 4 bits. "&hFFF" gives 12 bits, which rounds up to 16.
                    IntermediateValue = (Len(IntermediateString) - Counter) * 4
                    MultiplicationFactor = ((IntermediateValue - 1) \ 8 + 1) * 8
                    MyBigInt = New BigInteger(CInt(IIf(Size > 0, Size, MultiplicationFactor)))
                    TempBigInt = New BigInteger(MyBigInt.mvarBitSize)

                    If IntermediateValue > MyBigInt.mvarBitSize Then
                        Counter = (IntermediateValue - MyBigInt.mvarBitSize) \ 4
                    End If

                    For Index_Renamed = Len(IntermediateString) - 1 To Counter Step -1
                        If TotalBitsToAllocate > MyBigInt.mvarBitSize Then
                            MyBigInt.mvarLossOfPrecision = True
                            Exit For
                        End If
                        IntermediateValue = CInt("&H" & IntermediateString.Substring(Index_Renamed, 1))
                        If Not (IntermediateValue = 0) Then
                            TempBigInt.Clear()
                            TempBigInt.SetBits(IntermediateValue, TotalBitsToAllocate)
                            MyBigInt = Add(MyBigInt, TempBigInt, 0)
                        End If
                        TotalBitsToAllocate = TotalBitsToAllocate + 4
                    Next
                End If

            Else
                Counter = 0
                For Index_Renamed = Len(InputString) - 1 To 0 Step -1 'Loop thru the entire input string.
                    temp = InputString.Substring(Index_Renamed, 1)
                    If temp.IndexOfAny("0123456789".ToCharArray()) = -1 Then
                        Counter = Counter + 1
                        Exit For
                    End If
                Next

                ' The width estimate allows 3.5 bits per decimal digit, a bit more than a digit
                ' needs. "12345" gives CInt(17.5) = 18, which rounds up to 24 bits. "-12" has
                ' Counter = 1, so 2 digits give 7 bits, which round up to 8.
                IntermediateValue = CInt((Len(InputString) - Counter) * 3.5)
                MultiplicationFactor = ((IntermediateValue - 1) \ 8 + 1) * 8
                MyBigInt = New BigInteger(CInt(IIf(Size > 0, Size, MultiplicationFactor)))
                MyTempBigInt = New BigInteger(MyBigInt.mvarBitSize)
                TenBigInt = New BigInteger(MyBigInt.mvarBitSize)
                OneBigInt = New BigInteger(MyBigInt.mvarBitSize)
                ' MyTempBigInt holds the power of ten for the current digit, starting at 10^0.
                ' TenBigInt stays 10 throughout.
                MyTempBigInt.mvarByteArray(0) = 1
                TenBigInt.mvarByteArray(0) = 10

                For Index_Renamed = Len(InputString) - 1 To Counter Step -1
                    IntermediateValue = CInt(InputString.Substring(Index_Renamed, 1))
                    If Not (IntermediateValue = 0) Then
                        ' The digit d at power k contributes d * 10^k to the running sum.
                        TempBigInt = From(IntermediateValue, MyBigInt.mvarBitSize)
                        MyBigInt = Add(MyBigInt, Multiply(TempBigInt, MyTempBigInt, 0), 0)
                    End If
                    ' The power is advanced after every digit, zero or not. If it has lost
                    ' precision while more digits remain (Index_Renamed > Counter), the number
                    ' cannot fit, so the loop stops.
                    MyTempBigInt = Multiply(MyTempBigInt, TenBigInt, 0)
                    If Index_Renamed > Counter AndAlso MyTempBigInt.LossOfPrecision Then
                        MyBigInt.mvarLossOfPrecision = True
                        Exit For
                    End If
                Next

                ' A negative value is formed as two's complement: NOT, then add one. In 8 bits, 5
                ' = 00000101 becomes 11111010 + 1 = 11111011.
                If InputString.Substring(0, 1) = "-" Then
                    OneBigInt.mvarByteArray(0) = 1
                    MyBigInt = Add(LogicalNOT(MyBigInt, 0), OneBigInt, 0)
                End If
            End If

            ' This runs after every branch, including the binary branch that writes mvarByteArray
            ' directly.
            MyBigInt.UpdateLastByte()
            From = MyBigInt
        End Function
#End Region

#Region "ToType"
        ''' <summary>
        ''' The value is converted back at 32 bits. If the result differs from the original, the
        ''' value did not fit, and mvarLossOfPrecision is set on this instance as a side effect.
        ''' BitConverter reads the first four bytes in the machine's byte order, and From stores the
        ''' least significant byte at index 0.
        ''' </summary>
        Public Function ToInteger() As Integer
            Dim TempBigInt As BigInteger

            TempBigInt = From(Me, 32)
            mvarLossOfPrecision = Not Equals(Me, TempBigInt)
            ToInteger = BitConverter.ToInt32(TempBigInt.mvarByteArray, 0)
        End Function

        ''' <summary>
        ''' Follows the same pattern as ToInteger, but at 64 bits.
        ''' </summary>
        Public Function ToLong() As Long
            Dim TempBigInt As BigInteger

            TempBigInt = From(Me, 64)
            mvarLossOfPrecision = Not Equals(Me, TempBigInt)
            ToLong = BitConverter.ToInt64(TempBigInt.mvarByteArray, 0)
        End Function

        Public Function ToDouble() As Double
            Return ExportAsDecimal(Me)
        End Function

        ''' <summary>
        ''' Follows the same pattern at 16 bits. The unsigned result reads the same bytes without a
        ''' sign.
        ''' </summary>
        Public Function ToUInt16() As UShort
            Dim TempBigInt As BigInteger

            TempBigInt = From(Me, 16)
            mvarLossOfPrecision = Not Equals(Me, TempBigInt)
            ToUInt16 = BitConverter.ToUInt16(TempBigInt.mvarByteArray, 0)
        End Function

        Public Function ToUInt32() As UInteger
            Dim TempBigInt As BigInteger

            TempBigInt = From(Me, 32)
            mvarLossOfPrecision = Not Equals(Me, TempBigInt)
            ToUInt32 = BitConverter.ToUInt32(TempBigInt.mvarByteArray, 0)
        End Function

        Public Function ToUInt64() As ULong
            Dim TempBigInt As BigInteger

            TempBigInt = From(Me, 64)
            mvarLossOfPrecision = Not Equals(Me, TempBigInt)
            ToUInt64 = BitConverter.ToUInt64(TempBigInt.mvarByteArray, 0)
        End Function

        ''' <summary>
        ''' Returns a fresh array of mvarLastByte + 1 bytes, least significant first. Changing it
        ''' does not touch mvarByteArray.
        ''' </summary>
        Public Function ToByteArray() As Byte()
            Dim ArrayMarker As Integer
            Dim NewByteBuffer() As Byte

            NewByteBuffer = New Byte(mvarLastByte) {}
            For ArrayMarker = 0 To mvarLastByte
                NewByteBuffer(ArrayMarker) = mvarByteArray(ArrayMarker)
            Next
            ToByteArray = NewByteBuffer
        End Function

        ''' <summary>
        ''' The "&amp;H" prefix matches what From's hex branch accepts. From lowercases both the
        ''' radix letter and the digits, so the text can be passed back to From.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return "&H" & ExportAsHex(Me)
        End Function
#End Region
#End Region
    End Class
End Namespace
