' Left out of the build: BigInteger: nothing calls it, and about 28 of its internal helpers exist nowhere; see README.
Namespace Math
Partial Public Class BigInteger

#Region "Class variables"

#End Region

#Region "Read-Only properties"

    ''' <summary>
    ''' Scans from the highest stored byte down, and from bit 7 to bit 0 within each byte, returning
    ''' index * 8 + bit for the first set bit found. For example, if byte 1 is the highest nonzero
    ''' byte and holds 5, the result is 8 + 2 = 10. A zero value and a value with only bit 0 set
    ''' both return 0.
    ''' </summary>
    Public ReadOnly Property MaxBit() As Integer
        Get
            Dim index As Integer
            Dim bit As Integer
            Dim result As Integer
            Dim bitSet As Boolean

            For index = mvarLastByte To 0 Step -1
                For bit = 7 To 0 Step -1
                    ' The power 2 ^ bit is a Double, so it is converted to a Long mask before the
                    ' And.
                    bitSet = (mvarByteArray(index) And CLng(2 ^ bit)) <> 0
                    If bitSet Then
                        result = index * 8 + bit
                        Return result
                    End If
                Next bit
            Next index

            result = 0
            Return result

        End Get
    End Property

#End Region

#Region "Class constructors"

    ''' <summary>
    ''' Returns a Size-bit value with only bit MaskSize - 1 set. For example, MaskSize 12 gives
    ''' bytePosition 1 and partialByte 2 ^ 3 = 8, so byte 1 holds 8, which is bit 11.
    ''' </summary>
    Public Shared Function MakeSignMask( _
      ByVal MaskSize As Integer, ByVal Size As Integer) As BigInteger

        Dim result As BigInteger
        Dim bytePosition As Integer
        Dim partialByte As Integer
        Dim index As Integer

        result = New BigInteger(Size)
        bytePosition = (MaskSize - 1) \ 8
        partialByte = CInt(2 ^ ((MaskSize - 1) Mod 8))

        For index = 0 To bytePosition - 1
            result.mvarByteArray(index) = 0
        Next index

        result.mvarByteArray(bytePosition) = CByte(partialByte)

        Return result

    End Function

    ''' <summary>
    ''' Returns a Size-bit value with the low MaskSize bits set. For example, MaskSize 12 fills byte
    ''' 0 with 255 and sets byte 1 to 2 ^ 3 * 2 - 1 = 15, covering bits 0 to 11. MaskSize 8 leaves
    ''' bytePosition at 0 and gives partialByte 255.
    ''' </summary>
    Public Shared Function MakeWordMask( _
      ByVal MaskSize As Integer, ByVal Size As Integer) As BigInteger

        Dim result As BigInteger
        Dim bytePosition As Integer
        Dim partialByte As Integer
        Dim index As Integer

        result = New BigInteger(Size)
        bytePosition = (MaskSize - 1) \ 8
        partialByte = CInt((2 ^ ((MaskSize - 1) Mod 8)) * 2 - 1)

        For index = 0 To bytePosition - 1
            result.mvarByteArray(index) = 255
        Next index

        result.mvarByteArray(bytePosition) = CByte(partialByte)

        Return result

    End Function

    ''' <summary>
    ''' A size of 12 gives a last byte index of 1. Preserve keeps the existing low bytes, and Mask
    ''' then clears any bits at or above Size in the top byte, so shrinking the size truncates the
    ''' value.
    ''' </summary>
    Public Sub SetSize(ByVal Size As Integer)

        mvarLastByte = (Size - 1) \ 8
        ReDim Preserve mvarByteArray(mvarLastByte)
        mvarBitSize = Size
        Mask()

    End Sub

#End Region

#Region "Instance methods"

    ''' <summary>
    ''' The bit size must be even. RightPart receives the low half and LeftPart the high half, each
    ''' resized to halfSize bits. Both parts must already be instances, because SetSize is called on
    ''' them.
    ''' </summary>
    Public Sub Split( _
      ByRef LeftPart As BigInteger, ByRef RightPart As BigInteger)

        Dim halfSize As Integer
        Dim lastByte As Integer
        Dim index As Integer
        Dim rightMask As BigInteger
        Dim odd As Boolean

        odd = (mvarBitSize Mod 2) <> 0
        If odd Then
            Throw New Exception( _
              "Bits not divisible by two")
        End If

        halfSize = CInt(mvarBitSize / 2)
        lastByte = (halfSize - 1) \ 8

        RightPart.SetSize(halfSize)
        LeftPart.SetSize(halfSize)

        For index = 0 To lastByte
            RightPart.mvarByteArray(index) = mvarByteArray(index)
        Next index

        ' When halfSize is not a multiple of 8, the copied top byte still holds bits of the upper
        ' half. For halfSize 12, Mask keeps only the low 4 bits of byte 1.
        RightPart.Mask()

        ' The high half is read from the low bytes of the result of dividing this value by 2 ^
        ' halfSize.
        rightMask = Divide(Me, 2 ^ halfSize, 0)

        For index = 0 To lastByte
            LeftPart.mvarByteArray(index) = rightMask.mvarByteArray(index)
        Next index

        LeftPart.Mask()

    End Sub

    ''' <summary>
    ''' Builds a value twice the parts' bit size, with RightPart in the low half and LeftPart
    ''' multiplied by 2 ^ n into the high half. The two parts are merged with Or.
    ''' </summary>
    Public Sub Combine( _
      ByVal LeftPart As BigInteger, ByVal RightPart As BigInteger)

        Dim index As Integer
        Dim shifted As BigInteger
        Dim mismatchedSize As Boolean

        mismatchedSize = LeftPart.mvarBitSize <> RightPart.mvarBitSize
        If mismatchedSize Then
            Throw New Exception( _
              "Bits sizes do not match")
        End If

        SetSize(LeftPart.mvarBitSize * 2)

        ' This clearing is needed because SetSize preserves old bytes, which would otherwise leak
        ' into the Or below.
        For index = 0 To mvarLastByte
            mvarByteArray(index) = 0
        Next index

        ' The copy stops at RightPart's highest nonzero byte, because the remaining bytes are
        ' already zero.
        For index = 0 To RightPart.MaxByte()
            mvarByteArray(index) = RightPart.mvarByteArray(index)
        Next index

        shifted = Multiply(LeftPart, 2 ^ LeftPart.mvarBitSize, mvarBitSize)

        For index = 0 To shifted.MaxByte()
            mvarByteArray(index) = mvarByteArray(index) Or shifted.mvarByteArray(index)
        Next index

    End Sub

    ''' <summary>
    ''' Counts the set bits across every byte; the Integer result starts at 0. For example, bytes 3
    ''' and 15 give 2 + 4 = 6.
    ''' </summary>
    Public Function SumBits() As Integer

        Dim index As Integer
        Dim bit As Integer
        Dim result As Integer
        Dim bitSet As Boolean

        For index = mvarLastByte To 0 Step -1
            For bit = 7 To 0 Step -1
                bitSet = (mvarByteArray(index) And CLng(2 ^ bit)) <> 0
                If bitSet Then
                    result += 1
                End If
            Next bit
        Next index

        Return result

    End Function

    ''' <summary>
    ''' Dispatches on the simple runtime type name to a From overload, always passing 0 as the
    ''' second argument. Types not listed, such as Int16 or Byte, throw. A null obj fails at
    ''' GetType.
    ''' </summary>
    Private Function Import(ByVal obj As Object) As BigInteger

        Dim result As BigInteger
        Dim typeName As String

        typeName = obj.GetType().Name

        Select Case typeName
            Case "Int32"
                result = From(CInt(obj), 0)
            Case "Int64"
                result = From(CLng(obj), 0)
            Case "Double"
                result = From(CDbl(obj), 0)
            Case "String"
                result = From(CStr(obj), 0)
            Case "UInt16"
                result = From(CUShort(obj), 0)
            Case "UInt32"
                result = From(CUInt(obj), 0)
            Case "UInt64"
                result = From(CULng(obj), 0)
            Case "BigInteger"
                result = From(CType(obj, BigInteger), 0)
            Case Else
                Throw New Exception( _
                  "Conversion from type " & typeName & " is not supported")
        End Select

        Return result

    End Function

#End Region

#Region "Private methods"

    ''' <summary>
    ''' Zeroes every byte and resets the carry, overflow and precision flags. The bit size is left
    ''' unchanged.
    ''' </summary>
    Private Sub Clear()

        Dim index As Integer

        For index = 0 To mvarLastByte
            mvarByteArray(index) = 0
        Next index

        mvarCarryBit = False
        mvarOverflow = False
        mvarLossOfPrecision = False

    End Sub

    ''' <summary>
    ''' Returns the index of the highest nonzero byte, or 0 when the value is zero.
    ''' </summary>
    Private Function MaxByte() As Integer

        Dim result As Integer
        Dim bytePosition As Integer
        Dim byteFound As Boolean

        For bytePosition = mvarLastByte To 0 Step -1
            byteFound = mvarByteArray(bytePosition) <> 0
            If byteFound Then
                result = bytePosition
                Return result
            End If
        Next bytePosition

        result = 0
        Return result

    End Function

    ''' <summary>
    ''' Writes i shifted left by Location Mod 8 into byte Location \ 8. Any bits that spill over go
    ''' into the next byte, or set the overflow flag if there is no next byte. Both bytes are
    ''' overwritten, not ORed. For example, i = 255 at Location 10 gives value 1020, so byte 1 gets
    ''' 252 and byte 2 gets 3.
    ''' </summary>
    Private Sub PutAt(ByVal i As Integer, ByVal Location As Integer)

        Dim byteLocation As Integer
        Dim bitShift As Integer
        Dim value As Long
        Dim carry As Boolean
        Dim bitFlag As Boolean

        byteLocation = Location \ 8
        bitShift = Location Mod 8
        value = CLng(i * 2 ^ bitShift)

        mvarByteArray(byteLocation) = CByte(value Mod 256)

        carry = value > 255
        If carry Then
            bitFlag = byteLocation < mvarLastByte
            If bitFlag Then
                mvarByteArray(byteLocation + 1) = CByte(value \ 256)
            Else
                mvarOverflow = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Reads Length bits starting at Location from a window of at most two bytes. For example,
    ''' Location 10 and Length 4 read bytes 1 and 2 and return (data \ 4) Mod 16. At the last byte,
    ''' only that one byte is read.
    ''' </summary>
    Private Function GetAt( _
      ByVal Location As Integer, ByVal Length As Integer) As Integer

        Dim result As Integer
        Dim shift As Integer
        Dim data As Integer
        Dim byteOffset As Integer
        Dim dataOK As Boolean

        byteOffset = Location \ 8
        shift = Location Mod 8

        dataOK = byteOffset < mvarLastByte
        If dataOK Then
            data = mvarByteArray(byteOffset) + mvarByteArray(byteOffset + 1) * 256
        Else
            data = mvarByteArray(byteOffset)
        End If

        ' Integer division binds tighter than Mod, so the shift is applied before the bits are
        ' trimmed to Length.
        result = CInt(data \ CLng(2 ^ shift) Mod 2 ^ Length)
        Return result

    End Function

    ''' <summary>
    ''' Runs only when the bit size is not a multiple of 8, clearing the unused high bits of the top
    ''' byte. For example, a size of 12 ANDs byte 1 with 15.
    ''' </summary>
    Private Sub Mask()

        Dim byteMask As Integer
        Dim cleanFit As Boolean

        cleanFit = (mvarBitSize = (mvarLastByte + 1) * 8)

        If cleanFit = False Then
            byteMask = CInt( _
              (2 ^ ((mvarBitSize - 1) Mod 8)) * 2 - 1)
            mvarByteArray(mvarLastByte) = CByte(mvarByteArray( _
                        mvarLastByte) And byteMask)
        End If

    End Sub

    ''' <summary>
    ''' Tests bit mvarBitSize - 1, the topmost bit of the value. For a size of 12, this is mask 8 on
    ''' byte 1.
    ''' </summary>
    Private Function SignBit() As Boolean

        Dim bitMask As Integer
        Dim value As Boolean

        bitMask = CInt(2 ^ ((mvarBitSize - 1) Mod 8))
        value = (mvarByteArray(mvarLastByte) And bitMask) <> 0

        If value Then
            Return True
        Else
            Return False
        End If

    End Function

#End Region

End Class
End Namespace
