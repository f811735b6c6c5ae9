' Left out of the build: BigInteger: nothing calls it, and about 28 of its internal helpers exist nowhere; see README.
#Region " Option Statements "

Option Explicit On
Option Strict On

#End Region

#Region " BigInteger Class "

Namespace Math

    ''' <summary>
    ''' An arbitrary-size integer
    ''' </summary>
    Partial Public Class BigInteger

#Region " Private Members "

        ' Creates a byte array that stores the value of the integer

        ' Stores the carry bit from addition or substraction of two BigIntegers

        ' Stote the size of the BigInteger in bits

        ' Holds the highest byte with a bit set

#End Region

        ''' <summary>
        ''' Returns the current BigInteger as a hexadecimal value
        ''' </summary>
        Public Function ToStringHex() As String

            Dim Temp As Integer
            Dim Temp2 As Integer
            Dim Counter As Integer
            Dim returnValue As String
            Dim Result As String


            ' Clear the return value
            returnValue = ""

            ' Initialize Counter value
            Counter = ((mvarBitSize - 1) \ 4)

            ' Creates the hex value
            For Temp2 = 0 To Counter

                ' (mvarBitSize - 1) \ 4 + 1 digits are produced, so 12 bits give three and 13 bits
                ' give four, and the top digit may cover fewer than 4 bits. Digits are prepended,
                ' so the group at bit offset 0 ends up rightmost.
                Temp = GetByte(Temp2 * 4, 4)

                ' Values above 9 are written as letters
                If Temp > 9 Then
                    ' 97 is the ASCII code of "a", so 10 through 15 become lowercase a through f.
                    returnValue = Chr(97 + Temp - 10) & returnValue
                Else
                    returnValue = CStr(Temp) & returnValue
                End If

            Next Temp2

            Result = returnValue

            ' Return a value
            Return Result

        End Function ' ToStringHex() As String

        ''' <summary>
        ''' Returns the current BigInteger as a binary value
        ''' </summary>
        ''' <param name="Pad">Specifies whether a space is 
        ''' inserted between the bytes of the result</param>
        Public Function ToStringBinary(Optional ByVal Pad As Boolean = False) As String

            Dim Result As String
            Dim Temp As String
            Dim Counter1 As Integer
            Dim Counter2 As Integer
            Dim IsBitSet As Boolean


            ' Clear the working value
            Temp = ""

            ' Walk through all the bits in each byte, starting
            ' with the most significant byte
            For Counter1 = mvarLastByte To 0 Step -1

                For Counter2 = 7 To 0 Step -1

                    ' Check the current bit
                    IsBitSet = CBool(CLng(2 ^ Counter2) And mvarByteArray(Counter1))

                    ' Builds the return value
                    If IsBitSet Then
                        Temp &= "1"
                    Else
                        Temp &= "0"
                    End If

                Next Counter2

                ' Adds a separator between the bytes
                If Not (Counter1 = 0) And Pad Then
                    ' No separator follows the lowest byte, so spaces only go between bytes.
                    Temp &= " "
                End If

            Next Counter1


            ' The actual string length is calculated as
            ' the size of the BigInteger in bits, plus one 
            ' separator for every byte boundary, of which there 
            ' are mvarLastByte.  The separators are only added
            ' when Pad is requested.
            If Pad Then
                ' Each byte contributes 8 characters, so the built string holds (mvarLastByte + 1)
                ' * 8 bits plus mvarLastByte spaces. Only the low mvarBitSize bits are kept. With
                ' 12 bits over two bytes, 17 characters are built and the last 13 are kept, which
                ' drops the four unused high bits. mvarBitSize must not exceed (mvarLastByte + 1)
                ' * 8, or Substring throws.
                Temp = Temp.Substring(Temp.Length - (mvarBitSize + mvarLastByte), mvarBitSize + mvarLastByte)
            Else
                ' Without padding, 16 characters are built for 12 bits and the last 12 are kept.
                Temp = Temp.Substring(Temp.Length - mvarBitSize, mvarBitSize)
            End If ' If (Pad)

            Result = Temp

            ' Return a value
            Return Result

        End Function ' ToStringBinary(Optional ByVal Pad As Boolean = False) As String

        ''' <summary>
        ''' Returns the current BigInteger as an octal value
        ''' </summary>
        Public Function ToStringOctal() As String

            Dim intOctal As Integer
            Dim returnValue As String
            Dim Counter2 As Integer
            Dim Counter3 As Integer


            ' Initialize variables
            returnValue = ""
            ' (mvarBitSize - 1) \ 3 + 1 digits are produced. For 8 bits, 7 \ 3 = 2 gives three
            ' digits, and the top one covers only 2 bits.
            Counter2 = ((mvarBitSize - 1) \ 3)

            ' Finds the octal value
            For Counter3 = 0 To Counter2

                intOctal = GetByte(Counter3 * 3, 3)

                ' Each group is at most 7, so CStr always yields one character and each digit
                ' stays aligned to its 3-bit group.
                returnValue = CStr(intOctal) & returnValue

            Next Counter3

            ' Return a value
            Return returnValue

        End Function ' ToStringOctal() As String

        ''' <summary>
        ''' Returns the current BigInteger as a decimal value
        ''' </summary>
        ''' <param name="Sign">0=unsigned, 1=1's complement, 2=2's complement</param>
        Public Function ToStringDecimal(Optional ByVal Sign As Integer = 2) As String

            Dim Counter As Integer
            Dim Iterations As Integer
            Dim returnValue As String
            Dim Temp As BigInteger
            Dim One As BigInteger
            Dim Ten As BigInteger
            Dim Remainder As BigInteger
            Dim Result As String
            Dim IntTemp As Integer
            Dim blnSign As Boolean


            ' Create the working values
            Ten = New BigInteger(mvarBitSize)
            Temp = New BigInteger(mvarBitSize)
            One = New BigInteger(mvarBitSize)
            Remainder = New BigInteger(mvarBitSize)

            ' Clear the return value
            returnValue = ""

            ' Start from a copy of the current value
            Temp = From(Me, 0)
            blnSign = False

            ' Supports signed decimals
            Select Case Sign

                Case 2

                    ' Get the two's compliment for negative values
                    If IsSigned() Then
                        blnSign = True
                        One.mvarByteArray(0) = 1
                        ' One has the same bit size as Me, so NOT plus one stays within that
                        ' width. For 8 bits, 0xFB gives 0x04 + 1 = 5, printed as "-005".
                        Temp = Add(LogicalNOT(Me, 0), One, 0)
                    End If

                ' Unsigned mode uses the copy in Temp unchanged, and blnSign stays False.
                Case 0

                Case 1

                    ' Perform 1's compliment for negative values
                    If IsSigned() Then
                        blnSign = True
                        ' One's complement negates by NOT alone. For 8 bits, 0xFB gives 4, printed
                        ' as "-004".
                        Temp = LogicalNOT(Me, 0)
                    End If

                Case Else
                    ' Any Sign other than 0, 1 or 2 is rejected before any digit is built.
                    Throw New Exception("Valid Sign arguments are 0=unsigned, 1=1's complement, and 2=2's complement")

            End Select ' Select Case Sign

            ' Iterations = (digits needed for mvarBitSize bits) - 1, at log10(2) digits per bit
            Iterations = CInt(Global.System.Math.Ceiling(mvarBitSize * Global.System.Math.Log10(2))) - 1

            Ten.mvarByteArray(0) = 10

            ' Creates the decimal value
            For Counter = 0 To Iterations

                ' The remainder is the next decimal digit
                Remainder = Modulus(Temp, Ten, 0)
                ' A remainder below 10 fits in the lowest byte, so no other byte needs to be read.
                IntTemp = Remainder.mvarByteArray(0)

                ' Exactly Iterations + 1 digits are produced, so leading zeros stay. For 8 bits,
                ' Ceiling(8 * log10(2)) - 1 = 2 gives three digits, so 255 prints as "255" and 5 as "005".
                returnValue = CStr(IntTemp) & returnValue

                ' Modulus and Divide both read Temp, so the digit must be taken before Temp is
                ' replaced by the quotient.
                Temp = Divide(Temp, Ten, 0)

            Next Counter

            ' If the result is signed, then add a negative sign
            If (blnSign) Then
                returnValue = "-" & returnValue
            End If

            Result = returnValue

            ' Return the result
            Return Result

        End Function ' ToStringDecimal(Optional ByVal Sign As Integer = 2) As String

#Region " Bitwise Operations "

        ''' <summary>
        ''' Performs a logical bitwise AND between two numbers
        ''' </summary>
        ''' <param name="ArgumentA">First Argument</param>
        ''' <param name="ArgumentB">Second Argument</param>
        ''' <param name="Size">Specifies the size of the result.
        ''' If size is left out or equal to 0, then the size
        ''' is assumed to be the size of the larger argument</param>
        Public Shared Function LogicalAND(ByVal ArgumentA As Object, _
            ByVal ArgumentB As Object, Optional ByVal Size As Integer = 0) As BigInteger

            ' Performs a logical bitwise AND
            Dim Result As BigInteger
            Dim bigA As BigInteger
            Dim bigB As BigInteger
            Dim intCounter As Integer


            ' Create temporary variables
            Result = New BigInteger(8)
            ' Result starts at 8 bits and is resized below once the argument sizes are known.
            bigA = Result.From(ArgumentA)
            bigB = Result.From(ArgumentB)

            ' Change the size of the variables
            Result.SizeAndPad(CInt(IIf((Size > 0), Size, IIf((bigA.mvarBitSize >= bigB.mvarBitSize), bigA.mvarBitSize, bigB.mvarBitSize))))
            ' A Size of 0 or below means the size of the wider argument. Both arguments are padded
            ' to the result size so the loop can index every byte of each.
            bigA.SizeAndPad(Result.mvarBitSize)
            bigB.SizeAndPad(Result.mvarBitSize)

            ' Performs the actual bitwise logic
            For intCounter = 0 To Result.mvarLastByte
                ' And of two bytes stays within 0 to 255, so CByte cannot overflow.
                Result.mvarByteArray(intCounter) = CByte(bigA.mvarByteArray(intCounter) And bigB.mvarByteArray(intCounter))
            Next ' intCounter

            ' Finally, convert the result to the return value
            Return Result

        End Function ' LogicalAND(ByVal ArgumentA As Object, ByVal ArgumentB As Object, Optional ByVal Size As Integer = 0) As BigInteger

        ''' <summary>
        ''' Performs a logical bitwise OR between two numbers
        ''' </summary>
        ''' <param name="ArgumentA">First Argument</param>
        ''' <param name="ArgumentB">Second Argument</param>
        ''' <param name="Size">Specifies the size of the result.
        ''' If size is left out or equal to 0, then the size
        ''' is assumed to be the size of the larger argument</param>
        Public Shared Function LogicalOR(ByVal ArgumentA As Object, _
            ByVal ArgumentB As Object, Optional ByVal Size As Integer = 0) As BigInteger

            ' Performs a logical bitwise OR
            Dim Result As BigInteger
            Dim bigA As BigInteger
            Dim bigB As BigInteger
            Dim intCounter As Integer


            ' Create temporary variables
            Result = New BigInteger(8)
            bigA = Result.From(ArgumentA)
            bigB = Result.From(ArgumentB)

            ' Change the size of the variables
            Result.SizeAndPad(CInt(IIf((Size > 0), Size, IIf((bigA.mvarBitSize >= bigB.mvarBitSize), bigA.mvarBitSize, bigB.mvarBitSize))))
            bigA.SizeAndPad(Result.mvarBitSize)
            bigB.SizeAndPad(Result.mvarBitSize)

            ' Performs the actual bitwise logic
            For intCounter = 0 To Result.mvarLastByte
                Result.mvarByteArray(intCounter) = CByte(bigA.mvarByteArray(intCounter) Or bigB.mvarByteArray(intCounter))
            Next ' intCounter

            ' Finally, convert the result to the return value
            Return Result

        End Function ' LogicalOR(ByVal ArgumentA As Object, ByVal ArgumentB As Object, Optional ByVal Size As Integer = 0) As BigInteger

        ''' <summary>
        ''' Performs a logical bitwise NOT of a number
        ''' </summary>
        ''' <param name="ArgumentA">Argument</param>
        ''' <param name="Size">Specifies the size of the result.
        ''' If size is left out or equal to 0, then the size
        ''' is assumed to be the size of the argument</param>
        Public Shared Function LogicalNOT(ByVal ArgumentA As Object, _
            Optional ByVal Size As Integer = 0) As BigInteger

            ' Performs a logical bitwise NOT
            Dim Result As BigInteger
            Dim bigA As BigInteger
            Dim intCounter As Integer


            ' Create temporary variables
            Result = New BigInteger(8)
            bigA = Result.From(ArgumentA)

            ' Change the size of the variables
            ' If size is passed as a parameter, then 
            ' we look to that to make sure it's correct
            Result.SizeAndPad(CInt(IIf((Size > 0), Size, bigA.mvarBitSize)))
            bigA.SizeAndPad(Result.mvarBitSize)

            ' Performs the actual bitwise logic
            For intCounter = 0 To Result.mvarLastByte
                ' 255 - b flips all eight bits of a byte, so 0xFB (251) becomes 0x04.
                Result.mvarByteArray(intCounter) = CByte(255 - bigA.mvarByteArray(intCounter))
            Next ' intCounter

            ' Change is complete
            Result.Change()

            ' Finally, convert the result to the return value
            Return Result

        End Function ' LogicalNOT(ByVal ArgumentA As Object, Optional ByVal Size As Integer = 0) As BigInteger

        ''' <summary>
        ''' Performs a logical bitwise XOR between two numbers
        ''' </summary>
        ''' <param name="ArgumentA">First Argument</param>
        ''' <param name="ArgumentB">Second Argument</param>
        ''' <param name="Size">Specifies the size of the result.
        ''' If size is left out or equal to 0, then the size
        ''' is assumed to be the size of the larger argument</param>
        Public Shared Function LogicalXOR(ByVal ArgumentA As Object, _
            ByVal ArgumentB As Object, Optional ByVal Size As Integer = 0) As BigInteger

            ' Performs a logical bitwise XOR
            Dim Result As BigInteger
            Dim bigA As BigInteger
            Dim bigB As BigInteger
            Dim intCounter As Integer


            ' Create temporary variables
            Result = New BigInteger(8)
            bigA = Result.From(ArgumentA)
            bigB = Result.From(ArgumentB)

            ' Change the size of the variables
            ' If size is passed as a parameter, then 
            ' we look to that to make sure it's correct
            Result.SizeAndPad(CInt(IIf((Size > 0), Size, IIf((bigA.mvarBitSize >= bigB.mvarBitSize), bigA.mvarBitSize, bigB.mvarBitSize))))
            bigA.SizeAndPad(Result.mvarBitSize)
            bigB.SizeAndPad(Result.mvarBitSize)

            ' Performs the actual bitwise logic
            For intCounter = 0 To Result.mvarLastByte
                Result.mvarByteArray(intCounter) = CByte(bigA.mvarByteArray(intCounter) Xor bigB.mvarByteArray(intCounter))
            Next ' intCounter

            ' Finally, convert the result to the return value
            Return Result

        End Function ' LogicalXOR(ByVal ArgumentA As Object, ByVal ArgumentB As Object, Optional ByVal Size As Integer = 0) As BigInteger

#End Region

#Region " Bit-shifting Operations "

        ''' <summary>
        ''' Bit-shifts one integer to the left
        ''' </summary>
        ''' <param name="ArgumentA">First Argument</param>
        ''' <param name="Size">Specifies the size of the result.
        ''' If size is left out or equal to 0, then the size
        ''' is assumed to be the size of the argument</param>
        Public Shared Function ShiftLeft(ByVal ArgumentA As Object, _
            Optional ByVal Size As Integer = 0) As BigInteger

            ' Each byte is doubled and the carry is passed
            ' on to the next byte.
            Dim intCarryBit As Integer
            Dim intTempValue As Integer
            Dim bigA As BigInteger
            Dim bigResult As BigInteger
            Dim intCounter As Integer


            ' Create the temporary values
            bigResult = New BigInteger(8)
            bigA = bigResult.From(ArgumentA)

            ' Size the arrays
            bigResult.SizeAndPad(CInt(IIf((Size > 0), Size, bigA.mvarBitSize)))
            ' bigA is sized before the carry is read, so the carry bit comes from the result
            ' width, not the argument width.
            bigA.SizeAndPad(bigResult.mvarBitSize)

            ' The bit shifted out is the most significant bit
            bigResult.mvarCarryBit = bigA.IsSigned()

            ' Shift each byte
            For intCounter = 0 To bigResult.mvarLastByte
                ' The Integer literal makes the product an Integer, so 195 * 2 = 390 does not
                ' overflow. 390 Mod 256 = 134 is stored and 390 \ 256 = 1 carries into the next
                ' byte. intCarryBit starts at 0, so bit 0 of the result is always 0, and the carry
                ' out of the top byte is dropped.
                intTempValue = bigA.mvarByteArray(intCounter) * 2 + intCarryBit
                bigResult.mvarByteArray(intCounter) = CByte(intTempValue Mod 256)
                intCarryBit = intTempValue \ 256
            Next ' intCounter

            ' Change is complete
            bigResult.Change()

            ' Return the shifted value
            Return bigResult

        End Function ' ShiftLeft(ByVal ArgumentA As Object, Optional ByVal Size As Integer = 0) As BigInteger

        ''' <summary>
        '''  Bit-shifts one integer to the right
        ''' </summary>
        ''' <param name="ArgumentA">First Argument</param>
        ''' <param name="Size">Specifies the size of the result.
        ''' If size is left out or equal to 0, then the size
        ''' is assumed to be the size of the argument</param>
        Public Shared Function ShiftRight(ByVal ArgumentA As Object, _
            Optional ByVal Size As Integer = 0) As BigInteger

            ' Each byte is halved and receives the lowest bit
            ' of the next higher byte as its highest bit.
            Dim bigA As BigInteger
            Dim Result As BigInteger
            Dim intCounter As Integer
            Dim intMSB As Integer
            Dim blnCarry As Boolean
            Dim blnMSB As Boolean


            ' Create the temporary values
            Result = New BigInteger(8)
            bigA = Result.From(ArgumentA)

            ' Size the arrays
            Result.SizeAndPad(CInt(IIf((Size > 0), Size, bigA.mvarBitSize)))
            ' Both values share one size so every index up to mvarLastByte is valid in bigA.
            bigA.SizeAndPad(Result.mvarBitSize)

            ' The bit shifted out is the least significant bit
            Result.mvarCarryBit = CBool(bigA.mvarByteArray(0) And 1)

            ' Shift each byte, starting with the most significant one
            For intCounter = Result.mvarLastByte To 0 Step -1

                ' The top byte has no higher neighbour. On this first pass intMSB is still 0, so a
                ' zero is shifted into the top bit and the old top bit is not kept.
                blnCarry = intCounter < Result.mvarLastByte

                If blnCarry Then

                    blnMSB = CBool(bigA.mvarByteArray(intCounter + 1) And 1)

                    If blnMSB Then
                        intMSB = 128
                    Else
                        intMSB = 0
                    End If

                End If ' If (blnCarry)

                ' \ binds tighter than Or, so the byte is halved first and then gets bit 0 of the
                ' next higher byte as bit 7. The bytes 0x01, 0x03 (lowest first, value 769) become
                ' 0x80, 0x01 (value 384).
                Result.mvarByteArray(intCounter) = CByte(bigA.mvarByteArray(intCounter) \ 2 Or intMSB)

            Next ' intCounter

            ' Return the shifted value
            Return Result

        End Function ' ShiftRight(ByVal ArgumentA As Object, Optional ByVal Size As Integer = 0) As BigInteger

#End Region

    End Class ' BigInteger

End Namespace ' Cydalio.Common.Math

#End Region
