' Left out of the build: BigInteger: nothing calls it, and about 28 of its internal helpers exist nowhere; see README.
Namespace Math
Partial Public Class BigInteger

#Region "Members"

#End Region

#Region "Instance Methods"

#Region "From"

#Region "UnsignedInt32"

    ''' <summary>
    ''' Size is a bit count, and zero or a negative value gives a 32-bit result. The converted bytes
    ''' are copied only as far as the target can hold them, and mvarLossOfPrecision is set if any
    ''' byte left out is nonzero.
    ''' </summary>
    Public Shared Function From(ByVal UnsignedInt32 As UInteger, Optional ByVal Size As Integer = 0) As BigInteger
        Dim bigInt As BigInteger = New BigInteger(CInt(IIf(Size > 0, Size, 32)))
        Dim ByteArray() As Byte = BinaryConverter.Convert(UnsignedInt32)
        Dim pos, lastByteValue As Integer
        ' Copying stops at whichever array ends first, so neither index goes out of bounds. A Size
        ' smaller than the source drops the higher-indexed bytes.
        lastByteValue = CInt(IIf(bigInt.mvarLastByte > UBound(ByteArray), UBound(ByteArray), bigInt.mvarLastByte))
        For pos = 0 To lastByteValue
            bigInt.mvarByteArray(pos) = ByteArray(pos)
        Next
        bigInt.mvarLossOfPrecision = False
        ' Only a nonzero dropped byte counts as lost, so dropping bytes that are all zero leaves
        ' the flag False.
        If lastByteValue < UBound(ByteArray) Then
            For pos = lastByteValue + 1 To UBound(ByteArray)
                If ByteArray(pos) <> 0 Then
                    bigInt.mvarLossOfPrecision = True
                    Exit For
                End If
            Next
        End If
        ' This second test uses the significant bit count rather than whole bytes. It can flag a
        ' loss even when every dropped byte was zero.
        If bigInt.SignificantBits() > bigInt.mvarBitSize Then
            bigInt.mvarLossOfPrecision = True
        End If
        ' Normalize runs only after both precision tests have settled the flag.
        bigInt.Normalize()
        Return bigInt
    End Function

#End Region

#Region "UnsignedInt64"

    ''' <summary>
    ''' Same steps as the 32-bit overload, but the default width is 64 bits.
    ''' </summary>
    Public Shared Function From(ByVal UnsignedInt64 As ULong, Optional ByVal Size As Integer = 0) As BigInteger
        Dim bigInt As BigInteger = New BigInteger(CInt(IIf(Size > 0, Size, 64)))
        Dim ByteArray() As Byte = BinaryConverter.Convert(UnsignedInt64)
        Dim pos, lastByteValue As Integer
        lastByteValue = CInt(IIf(bigInt.mvarLastByte > UBound(ByteArray), UBound(ByteArray), bigInt.mvarLastByte))
        For pos = 0 To lastByteValue
            bigInt.mvarByteArray(pos) = ByteArray(pos)
        Next
        bigInt.mvarLossOfPrecision = False
        If lastByteValue < UBound(ByteArray) Then
            For pos = lastByteValue + 1 To UBound(ByteArray)
                If ByteArray(pos) <> 0 Then
                    bigInt.mvarLossOfPrecision = True
                    Exit For
                End If
            Next
        End If
        If bigInt.SignificantBits() > bigInt.mvarBitSize Then
            bigInt.mvarLossOfPrecision = True
        End If
        bigInt.Normalize()
        Return bigInt
    End Function

#End Region

#Region "ByteArray"

    ''' <summary>
    ''' Here Size counts bytes, not bits, because the multiply applies to the IIf result. Size 2
    ''' gives 16 bits, and a three-byte array with Size 0 gives 24 bits. No precision test or
    ''' Normalize call follows the copy.
    ''' </summary>
    Public Shared Function From(ByVal ByteArray() As Byte, Optional ByVal Size As Integer = 0) As BigInteger
        Dim pos, lastByteValue As Integer
        Dim bigInt As BigInteger = New BigInteger(CInt(IIf(Size > 0, Size, UBound(ByteArray) + 1) * 8))
        lastByteValue = CInt(IIf(bigInt.mvarLastByte > UBound(ByteArray), UBound(ByteArray), bigInt.mvarLastByte))
        For pos = 0 To lastByteValue
            bigInt.mvarByteArray(pos) = ByteArray(pos)
        Next
        Return bigInt
    End Function

#End Region

#Region "BigInteger"

    ''' <summary>
    ''' Size 0 keeps the source's bit size, and the copy stops at the smaller of the two last byte
    ''' indexes. The carry, overflow and loss-of-precision flags are copied from the source as they
    ''' are and are not worked out again for the new width.
    ''' </summary>
    Public Shared Function From(ByVal BigInteger As BigInteger, Optional ByVal Size As Integer = 0) As BigInteger
        Dim pos, lastByteValue As Integer
        Dim bigInt As BigInteger = New BigInteger(CInt(IIf(Size > 0, Size, BigInteger.mvarBitSize)))
        lastByteValue = CInt(IIf(bigInt.mvarLastByte > BigInteger.mvarLastByte, BigInteger.mvarLastByte, bigInt.mvarLastByte))
        For pos = 0 To lastByteValue
            bigInt.mvarByteArray(pos) = BigInteger.mvarByteArray(pos)
        Next
        bigInt.mvarCarryBit = BigInteger.mvarCarryBit
        bigInt.mvarOverflow = BigInteger.mvarOverflow
        bigInt.mvarLossOfPrecision = BigInteger.mvarLossOfPrecision
        bigInt.Normalize()
        Return bigInt
    End Function

#End Region

#End Region

#End Region

End Class
End Namespace
