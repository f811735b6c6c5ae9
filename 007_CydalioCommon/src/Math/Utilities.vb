' Shared helpers that do not depend on each other and keep no state between calls. They reverse
' the byte order of 16-, 32- and 64-bit integers, round to a number of decimals, and compute
' curved X/Y offsets from an angle quadrant by quadrant. They also check a card number by prefix,
' length and the Luhn sum, and compute a weighted mod-10 barcode check digit.
Namespace Math
Public Class Utilities
    ''' <summary>
    ''' Reverses the two bytes of the platform's byte layout, so &amp;H1234 becomes &amp;H3412 and
    ''' the input's sign may flip.
    ''' </summary>
    Public Shared Function SwapShort(ByVal Number As Short) As Short
        Dim tmp() As Byte
        Dim Bytes() As Byte
        Dim i As Integer

        ReDim Bytes(1)
        ReDim tmp(1)
        ' GetBytes returns a new array, so the array sized on the line above is replaced, not
        ' filled.
        Bytes = System.BitConverter.GetBytes(Number)
        For i = 0 To 1
            tmp(i) = Bytes(1 - i)
        Next
        Return System.BitConverter.ToInt16(tmp, 0)
    End Function

    ''' <summary>
    ''' Same reversal over four bytes, e.g. 1 becomes &amp;H01000000 (16777216).
    ''' </summary>
    Public Shared Function SwapInteger(ByVal Number As Integer) As Integer
        Dim tmp() As Byte
        Dim Bytes() As Byte
        Dim i As Integer
        ReDim Bytes(3)
        ReDim tmp(3)
        Bytes = System.BitConverter.GetBytes(Number)
        For i = 0 To 3
            tmp(i) = Bytes(3 - i)
        Next
        Return System.BitConverter.ToInt32(tmp, 0)
    End Function


    Public Shared Function SwapLong(ByVal Number As Integer) As Long
        Dim tmp() As Byte
        Dim Bytes() As Byte
        Dim i As Integer

        ReDim Bytes(7)
        ReDim tmp(7)
        ' The Integer is widened to Long before the bytes are taken, so the sign is extended into
        ' the top four bytes. 1 gives &H0100000000000000, while -1 stays -1 because all eight
        ' bytes are &HFF.
        Bytes = System.BitConverter.GetBytes(CLng(Number))
        For i = 0 To 7
            tmp(i) = Bytes(7 - i)
        Next
        Return System.BitConverter.ToInt64(tmp, 0)
    End Function

    Public Shared Function RoundNumber(ByRef RoundN As Double, Optional ByVal Decimals As Integer = 2) As Double
        ' A negative Decimals rounds to tens and hundreds: Decimals = -1 turns 123 into 12.3, then
        ' 12, then 120.
        Dim factor As Double = System.Math.Pow(10, Decimals)
        ' Math.Round rounds halves to even, e.g. 1.125 with Decimals = 2 gives 112.5, then 112, then
        ' 1.12.
        Return System.Math.Round(RoundN * factor) / factor

    End Function

    ''' <summary>
    ''' Gives a horizontal offset that runs between -Length and Length over each 90-degree quadrant,
    ''' with Buiging as the exponent that bends the curve. With Length 10 and Buiging 1, angles 0,
    ''' 45, 90, 180 and 270 give 0, 5, 10, 0 and -10.
    ''' </summary>
    Private Shared Function XFromAngle(ByVal Angle As Double, ByVal Length As Double, ByVal Buiging As Double) As Double
        Dim _XFromAngle As Double
        Dim ToNext As Boolean
        Dim m As Double
        m = Angle

        ' The ranges use whole degrees only. An angle such as 89.5, a negative one or one above
        ' 360 matches no branch and returns the default 0.
        If (m >= 0 And m <= 89) Or m = 360 Then
            ToNext = True
        Else
            ToNext = False
        End If
        If ToNext = True Then
            _XFromAngle = Length - ((90 - (Angle Mod 90)) ^ Buiging) * Length / (90 ^ Buiging)
        Else
            If m >= 90 And m <= 179 Then
                ToNext = True
            Else
                ToNext = False
            End If
            If ToNext = True Then
                _XFromAngle = Length - ((Angle Mod 90) ^ Buiging) * Length / (90 ^ Buiging)
            Else
                If m >= 180 And m <= 269 Then
                    ToNext = True
                Else
                    ToNext = False
                End If
                If ToNext = True Then
                    _XFromAngle = ((90 - (Angle Mod 90)) ^ Buiging) * Length / (90 ^ Buiging) - Length
                Else
                    If m >= 270 And m <= 359 Then
                        ToNext = True
                    Else
                        ToNext = False
                    End If
                    If ToNext = True Then
                        _XFromAngle = ((Angle Mod 90) ^ Buiging) * Length / (90 ^ Buiging) - Length
                    End If
                End If
            End If
        End If
        Return _XFromAngle
    End Function

    ''' <summary>
    ''' Vertical companion to XFromAngle using the same ranges and exponent. With Length 10 and
    ''' Buiging 1, angles 0, 90, 135, 180, 270 and 359 give 0, 10, 15, 20, 10 and about 0.11, so Y
    ''' climbs to 2 * Length at 180 and falls back.
    ''' </summary>
    Private Shared Function YFromAngle(ByVal Angle As Double, ByVal Length As Double, ByVal Buiging As Double) As Double
        Dim _YFromAngle As Double
        Dim ToNext As Boolean
        Dim m As Double
        m = Angle

        If (m >= 0 And m <= 89) Or m = 360 Then
            ToNext = True
        Else
            ToNext = False
        End If
        If ToNext = True Then
            _YFromAngle = (((Angle Mod 90) ^ Buiging) * Length / (90 ^ Buiging))
        Else
            If m >= 90 And m <= 179 Then
                ToNext = True
            Else
                ToNext = False
            End If
            If ToNext = True Then
                _YFromAngle = Length - ((90 - (Angle Mod 90)) ^ Buiging) * Length / (90 ^ Buiging) + Length
            Else
                If m >= 180 And m <= 269 Then
                    ToNext = True
                Else
                    ToNext = False
                End If
                If ToNext = True Then
                    _YFromAngle = Length - ((Angle Mod 90) ^ Buiging) * Length / (90 ^ Buiging) + Length
                Else
                    ' 360 is already taken by the first range, so it returns 0 here rather than
                    ' Length.
                    If m >= 270 And m <= 360 Then
                        ToNext = True
                    Else
                        ToNext = False
                    End If
                    If ToNext = True Then
                        _YFromAngle = (((90 - (Angle Mod 90)) ^ Buiging) * Length / (90 ^ Buiging))
                    End If
                End If
            End If
        End If
        Return _YFromAngle
    End Function

    ''' <summary>
    ''' Returns False for empty input, for an unknown prefix or length, or for a Luhn sum that is
    ''' not a multiple of 10.
    ''' </summary>
    Public Shared Function ValidCard(ByVal CardNumber As String) As Boolean
        Dim sum As Integer
        Dim i As Integer

        Dim arrSum(), x As Integer, y As Integer

        'VISA: Bắt đầu với 4, độ dài 13 hoặc 16
        'MASTER: Bắt đầu với 51-->55, độ dài 16
        'AMERICAN EXPRESS CARD (AE): bắt đầu với 34, 37 độ dài 15
        'CART BLUNCHE: 38, 36, 30-->305, độ dài 14

        ValidCard = False
        ' if card has invalid character(s) in, return false for this function
        If IsNumeric(CardNumber) = False Then ValidCard = False : Exit Function
        ' IsNumeric alone accepts signs, spaces and decimal points, so the regex then demands
        ' ASCII digits only before the prefix tests call CInt.
        If Not System.Text.RegularExpressions.Regex.IsMatch(CardNumber, "\A[0-9]+\z") Then ValidCard = False : Exit Function

        ' Order matters: the four-digit prefixes are tested before the shorter ones. For example,
        ' 3000 misses here but matches the 300-305 range below.
        If CInt(Left$(CardNumber, 4)) = 2131 Or CInt(Left$(CardNumber, 4)) = 1800 Then 'JCB (Len():15; prefix:2131 And 1800)
            If Not (Len(CardNumber) = 15) Then ValidCard = False : Exit Function
        ElseIf CInt(Left$(CardNumber, 4)) = 2149 Or CInt(Left$(CardNumber, 4)) = 2014 Then 'EnRoute Card
            ' These prefixes at length 15 return True with no checksum. At any other length they
            ' fall through to the Luhn test.
            If Len(CardNumber) = 15 Then ValidCard = True : Exit Function
        ElseIf CInt(Left$(CardNumber, 4)) = 6011 Then 'Discover CardNumber: Len():16; prefix:6011)
            If Not (Len(CardNumber) = 16) Then ValidCard = False : Exit Function
        ElseIf (CInt(Left$(CardNumber, 3)) >= 300 And CInt(Left$(CardNumber, 3)) <= 305) Or CInt(Left$(CardNumber, 2)) = 36 Or CInt(Left$(CardNumber, 2)) = 38 Then 'Carte Blanch CardNumber Is 14
            If Not (Len(CardNumber) = 14) Then ValidCard = False : Exit Function
        ElseIf CInt(Left$(CardNumber, 2)) = 34 Or CInt(Left$(CardNumber, 2)) = 37 Then 'American Express Card CardNumber Is 15
            If Not (Len(CardNumber) = 15) Then ValidCard = False : Exit Function
        ElseIf CInt(Left$(CardNumber, 2)) >= 51 And CInt(Left$(CardNumber, 2)) <= 55 Then 'Mastercard start with 51 -->55 len =16
            If Not (Len(CardNumber) = 16) Then ValidCard = False : Exit Function
        ElseIf CInt(Left$(CardNumber, 1)) = 4 Then 'VISA (13-16)
            If Not (Len(CardNumber) = 13 Or Len(CardNumber) = 16) Then ValidCard = False : Exit Function
        ElseIf CInt(Left$(CardNumber, 1)) = 3 Then
            If Not (Len(CardNumber) = 16) Then ValidCard = False : Exit Function
        Else
            ValidCard = False : Exit Function
        End If

        ' Index 0 is never written, so it stays 0. The second loop reads it when the length is odd
        ' and the first digit is undoubled.
        ReDim arrSum(Len(CardNumber))
        'odd, double the digit
        For y = Len(CardNumber) - 1 To 1 Step -2
            sum = CInt(Mid(CardNumber, y, 1)) * 2
            arrSum(y) = sum
        Next

        sum = 0
        'find which loop should run (coz we have to double only every second digit)
        If Len(CardNumber) Mod 2 = 0 Then
            i = 2
        Else
            i = 1
        End If

        ' perform chacking...
        For y = i To Len(CardNumber) Step 2
            sum = sum + CInt(Mid(CardNumber, y, 1))
            x = arrSum(y - 1)
            If x < 10 Then
                sum = sum + x
            Else
                ' A doubled digit is at most 18, so adding its two digits gives the Luhn
                ' reduction, e.g. 16 adds 7.
                sum = sum + CInt(Left$(CStr(x), 1)) + CInt(Right$(CStr(x), 1))
            End If
        Next
        ' now sum is check of the string,
        'if it's divisible by 10, that the card check!
        If Not (sum Mod 10 = 0) Then
            ValidCard = False
        Else
            ' Worked example: for 4111111111111111 the eight undoubled 1s add 8 and the doubled
            ' digits add 8 + 7 * 2 = 22. The total of 30 passes.
            ValidCard = True
        End If

    End Function

    ''' <summary>
    ''' Weights digits from the left: odd positions count triple, even positions once. Any non-digit
    ''' makes CInt throw. An empty string gives 0.
    ''' </summary>
    Public Shared Function Mod10CheckDigit(ByVal Barcode As String) As Integer
        Dim OddNosSum As Integer
        Dim EvenNosSum As Integer
        Dim fDgt As Integer
        Dim Total As Integer
        Dim i As Integer
        Dim strBarcode As String
        Dim bln As Boolean

        'Trim any spaces from the BARCODE.
        Barcode = Trim(Barcode)
        'Loop through the odd positions of the BARCODE.
        For i = 1 To Len(Barcode) Step 2
            OddNosSum = OddNosSum + CInt(Mid(Barcode, i, 1))
        Next i
        OddNosSum = OddNosSum * 3

        i = 0
        'Loop through the even positions of the BARCODE.
        For i = 2 To Len(Barcode) Step 2
            EvenNosSum = EvenNosSum + CInt(Mid(Barcode, i, 1))
        Next i

        Total = OddNosSum + EvenNosSum
        strBarcode = CStr(Total)

        'fDgt is the last digit of TOTAL.
        fDgt = CInt(Right(strBarcode, 1))


        ' A total already ending in 0 needs check digit 0, not 10.
        bln = (fDgt = 0)

        If bln Then
            Mod10CheckDigit = 0
        Else
            Mod10CheckDigit = 10 - fDgt
        End If
    End Function
End Class
End Namespace
