Imports System.Math

Namespace Math

#Region " Mathematic Standard "

    ''' <summary>
    ''' Mathematic Standard Constant Values and Functions
    ''' </summary>
    Public Class Standard

#Region " Mathematic Constants "

        ''' <summary>
        ''' PI Constant; approximately 3.141592653589793
        ''' </summary>
        Public Const MATH_CONSTANT_PI As Double = 3.141592653589793

        ''' <summary>
        ''' Conversion constant from Radian to degree; approximately 57.29578
        ''' </summary>
        Public Const MATH_CONSTANT_RADIAN As Double = 57.29578

        ''' <summary>
        ''' Natural logarithm; approximately 2.718281828459045
        ''' </summary>
        Public Const MATH_CONSTANT_E As Double = 2.718281828459045

        ''' <summary>
        ''' Euler-Mascheroni constant; approximately 0.57721566
        ''' </summary>
        Public Const MATH_EULER_GAMMA As Double = 0.57721566

#End Region

#Region " Mathematical Functions "

        ''' <summary>
        ''' Computes the principal value of the arc cosine of radians
        ''' </summary>
        ''' <param name="InputValue">Input value, in radians</param>
        ''' <returns>Angle, in radians</returns>
        Public Shared Function ACos(ByRef InputValue As Double) As Double
            ' ArcCos(x) = PI / 2 - ArcSin(x); for |InputValue| above 1 the result is NaN.
            Return PI / 2 - ASin(InputValue)
        End Function

        ''' <summary>
        ''' Cosecant inverse
        ''' </summary>    
        ''' <param name="InputValue">Input value, in radians</param>
        ''' <returns>Angle, in radians</returns>
        Public Shared Function ACosec(ByRef InputValue As Double) As Double
            Dim ReturnValue As Double
            Dim blnLocalIF As Boolean
            ' At ±1 the square root below is zero. An input of 0 makes 1 / (0 * 0) Infinity and
            ' the result NaN, and |InputValue| between 0 and 1 also gives NaN.
            If Abs(InputValue) <> 1 Then
                blnLocalIF = True
            Else
                blnLocalIF = False
            End If
            If blnLocalIF Then
                ReturnValue = Atan(1 / (InputValue * Sqrt(1 - 1 / (InputValue * InputValue))))
            Else
                ReturnValue = PI / 2 * Sign(InputValue)
            End If
            Return ReturnValue
        End Function

        ''' <summary>
        ''' Hyperbolic cosecant inverse
        ''' </summary>    
        ''' <param name="InputValue">Input value, in radians</param>
        ''' <returns>Angle, in radians</returns>
        Public Shared Function ACosecH(ByRef InputValue As Double) As Double
            ' Sign makes the result's sign follow the input. At 0, Sign is 0 and the quotient is 1
            ' / 0, so the result is Infinity. For 1 the result is Log(√2 + 1), about 0.8814.
            Return Log((Sign(InputValue) * Sqrt(1 + InputValue * InputValue) + 1) / InputValue)
        End Function

        ''' <summary>
        ''' Hyperbolic cosine inverse
        ''' </summary>
        ''' <param name="InputValue">Input value, in radians</param>
        ''' <returns>Angle, in radians</returns>
        Public Shared Function ACosH(ByRef InputValue As Double) As Double
            ' Defined for InputValue of 1 or more; below that Sqrt receives a negative number and
            ' the result is NaN. For 1 the result is Log(1) = 0.
            Return Log(InputValue + Sqrt(InputValue * InputValue - 1))
        End Function

        ''' <summary>
        ''' Computes the principal value of the arc sine of radians
        ''' </summary>
        ''' <param name="InputValue">Input value, in radians</param>
        ''' <returns>Angle, in radians</returns>
        Public Shared Function ASin(ByRef InputValue As Double) As Double
            Dim ReturnValue As Double
            ' At exactly ±1 the square root below is zero, and this branch keeps that division
            ' from running. Above 1 in magnitude the result is NaN.
            If Abs(InputValue) <> 1 Then
                ReturnValue = Atan(InputValue / Sqrt(1 - InputValue * InputValue))
            Else
                ReturnValue = PI / 2 * Sign(InputValue)
            End If
            Return ReturnValue
        End Function

        ''' <summary>
        ''' Hyperbolic sine inverse
        ''' </summary>
        ''' <param name="InputValue">Input value, in radians</param>
        ''' <returns>Angle, in radians</returns>
        Public Shared Function ASinH(ByRef InputValue As Double) As Double
            ' For 0 the result is Log(1) = 0; for 1 it is Log(1 + √2), about 0.8814.
            Return Log(InputValue + Sqrt(InputValue * InputValue + 1))
        End Function

        ''' <summary>
        ''' Hyperbolic tangent inverse
        ''' </summary>
        ''' <param name="InputValue">Input value, in radians</param>
        ''' <returns>Angle, in radians</returns>
        Public Shared Function ATanH(ByRef InputValue As Double) As Double
            ' This is Log((1 + x) / (1 − x)) / 2. For 0.5 it is Log(3) / 2, about 0.5493.
            Return Log((1 + InputValue) / (1 - InputValue)) / 2
        End Function

        ''' <summary>
        ''' Arc cotangent
        ''' </summary>
        ''' <param name="InputValue">Input value, in radians</param>
        ''' <returns>Angle, in radians</returns>
        Public Shared Function ACtan(ByRef InputValue As Double) As Double
            Return PI / 2 - Atan(InputValue)
        End Function

        ''' <summary>
        ''' Hyperbolic arc cotangent
        ''' </summary>
        ''' <param name="InputValue">Input value, in radians</param>
        ''' <returns>Angle, in radians</returns>
        Public Shared Function ACtanH(ByRef InputValue As Double) As Double
            ' Defined for |InputValue| above 1; at ±1 one side of the quotient is zero. For 2 the
            ' result is Log(3) / 2, about 0.5493.
            Return Log((InputValue + 1) / (InputValue - 1)) / 2
        End Function

        ''' <summary>
        ''' Arithmetic mean for numbers
        ''' </summary>
        Public Shared Function ArithmeticMean( _
                                ByVal ParamArray Numbers() As Double) _
                                                        As Double
            Dim NumberCount As Double = 0
            Dim cVariant As Double
            Dim Index As Integer
            Dim NumericSum As Double = 0
            Dim ReturnValue As Double
            For Index = 0 To Numbers.Length - 1
                cVariant = Numbers(Index)
                If IsNumeric(cVariant) Then
                    NumericSum += cVariant
                    NumberCount += 1
                Else
                    ReturnValue = 0
                    Return ReturnValue
                End If
            Next
            ' An empty call divides 0 by 0 and returns NaN.
            ReturnValue = NumericSum / NumberCount
            Return ReturnValue
        End Function

        ''' <summary>
        ''' Arithmetic mean for numbers
        ''' </summary>
        Public Shared Function ArithmeticMean( _
                                ByVal ParamArray Numbers() As Long) _
                                                        As Long
            Dim NumberCount As Long = 0
            Dim cVariant As Long
            Dim Index As Integer
            Dim NumericSum As Long = 0
            Dim ReturnValue As Long
            For Index = 0 To Numbers.Length - 1
                cVariant = Numbers(Index)
                If IsNumeric(cVariant) Then
                    ' With the default overflow checking, a total beyond Long's range raises
                    ' OverflowException.
                    NumericSum += cVariant
                    NumberCount += 1
                Else
                    ReturnValue = 0
                    Return ReturnValue
                End If
            Next
            ' / always yields Double in Visual Basic, and assigning it to Long rounds to nearest
            ' with halves going to even. So the mean of 1 and 2 is 2, and the mean of 2 and 3 is
            ' also 2.
            ReturnValue = NumericSum / NumberCount
            Return ReturnValue
        End Function

        ''' <summary>
        ''' Arithmetic mean for numbers
        ''' </summary>
        Public Shared Function ArithmeticMean( _
                                ByVal ParamArray Numbers() As Integer) _
                                                        As Integer
            Dim NumberCount As Long = 0
            Dim cVariant As Integer
            Dim Index As Integer
            Dim NumericSum As Integer = 0
            Dim ReturnValue As Integer
            For Index = 0 To Numbers.Length - 1
                cVariant = Numbers(Index)
                If IsNumeric(cVariant) Then
                    ' The running sum is Integer, so the total must stay within 2,147,483,647 even
                    ' though the count is Long.
                    NumericSum += cVariant
                    NumberCount += 1
                Else
                    ReturnValue = 0
                    Return ReturnValue
                End If
            Next
            ' Rounded to Integer the same way as in the Long overload.
            ReturnValue = NumericSum / NumberCount
            Return ReturnValue
        End Function

        ''' <summary>
        ''' Arithmetic mean for numbers
        ''' </summary>
        Public Shared Function ArithmeticMean( _
                                ByVal ParamArray Numbers() As Single) _
                                                        As Single
            Dim NumberCount As Long = 0
            Dim cVariant As Single
            Dim Index As Integer
            Dim NumericSum As Single = 0
            Dim ReturnValue As Single
            For Index = 0 To Numbers.Length - 1
                cVariant = Numbers(Index)
                If IsNumeric(cVariant) Then
                    NumericSum += cVariant
                    NumberCount += 1
                Else
                    ReturnValue = 0
                    Return ReturnValue
                End If
            Next
            ' Single divided by Long gives Single; an empty call returns NaN.
            ReturnValue = NumericSum / NumberCount
            Return ReturnValue
        End Function

        ''' <summary>
        ''' Computes the principal value of the arc secant of radians
        ''' </summary>    
        ''' <param name="InputValue">Input value, in radians</param>
        ''' <returns>Angle, in radians</returns>
        Public Shared Function ASec(ByRef InputValue As Double) As Double
            ' ArcSec(x) = PI / 2 - ArcCosec(x); an input of 0, or |InputValue| between 0 and 1,
            ' gives NaN.
            Return PI / 2 - ACosec(InputValue)
        End Function

        ''' <summary>
        ''' Hyperbolic secant inverse
        ''' </summary>    
        ''' <param name="InputValue">Input value, in radians</param>
        ''' <returns>Angle, in radians</returns>
        Public Shared Function ASecH(ByRef InputValue As Double) As Double
            ' Defined for 0 < InputValue ≤ 1. For 0.5: Sqrt(0.75) is about 0.866, 1.866 / 0.5 is
            ' about 3.732, and the Log is about 1.317. For 1 the result is 0.
            Return Log((Sqrt(1 - InputValue * InputValue) + 1) / InputValue)
        End Function

        ''' <summary>
        ''' Cosecant 
        ''' </summary>
        ''' <param name="Radians">Radians, in radians</param>
        ''' <returns>Angle, in radians</returns>
        Public Shared Function Cosec(ByRef Radians As Double) As Double
            ' Sin of a non-zero multiple of π is a tiny non-zero Double, so there the result is a
            ' large finite number. Only Radians = 0 gives Infinity.
            Return 1 / Sin(Radians)
        End Function

        ''' <summary>
        ''' Hyperbolic cosecant 
        ''' </summary>
        ''' <param name="InputValue">Input value, in radians</param>
        ''' <returns>Angle, in radians</returns>
        Public Shared Function CosecH(ByRef InputValue As Double) As Double
            Dim LocalTextValue As Double = Exp(InputValue)
            ' e^x − e^−x is twice the hyperbolic sine, so 2 over it is its reciprocal. An input of
            ' 0 gives Infinity.
            Return 2 / (LocalTextValue - 1 / LocalTextValue)
        End Function

        ''' <summary>
        ''' Hyperbolic cosine 
        ''' </summary>
        ''' <param name="InputValue">Input value, in radians</param>
        ''' <returns>Angle, in radians</returns>
        Public Shared Function CosH(ByRef InputValue As Double) As Double
            Dim LocalTextValue As Double = Exp(InputValue)
            ' Exp overflows to Infinity above about 709.78, and this sum keeps the result as
            ' Infinity. An input of 0 gives 1.
            Return (LocalTextValue + 1 / LocalTextValue) / 2
        End Function

        ''' <summary>
        ''' Cotangent
        ''' </summary>
        ''' <param name="Radians">Radians, in radians</param>
        ''' <returns>Angle, in radians</returns>
        Public Shared Function Ctg(ByRef Radians As Double) As Double
            ' Tan(0) is 0, so 0 gives Infinity. At π / 2, Tan is a large finite number, so the
            ' result is tiny rather than 0.
            Return 1 / Tan(Radians)
        End Function

        ''' <summary>
        ''' Returns a factorial value if the input value is between 0 and 170
        ''' </summary>
        ''' <param name="InputValue">The number to calculate</param>
        ''' <returns>Its factorial values as double data type</returns>
        ''' <remarks>Supports 0! up to 170! inclusively</remarks>
        Public Shared Function Factorial170(ByVal InputValue As Long) As Double
            Dim ReturnValue As Double
            ' 170 is the last n whose factorial fits in a Double; larger values go to
            ' Factorial681.
            Const MaxLetterstToDouble As Long = 170
            If InputValue > MaxLetterstToDouble Then
                ReturnValue = Factorial681(InputValue)
            ElseIf InputValue < 0 Then
                ' Negative input returns 0 rather than throwing.
                ReturnValue = 0
            ElseIf InputValue = 0 Then
                ReturnValue = 1
            Else
                ' The recursion depth equals InputValue, so there are at most 170 frames.
                ReturnValue = InputValue * Factorial170(InputValue - 1)
            End If
            Return ReturnValue
        End Function

        ''' <summary>
        ''' Returns a factorial value if the input value is between 0 and 170
        ''' </summary>
        ''' <param name="InputValue">The number to calculate</param>
        ''' <returns>Its factorial values as double data type</returns>
        ''' <remarks>Supports 0! up to 170! inclusively</remarks>
        Public Shared Function Factorial170(ByVal InputValue As Double) As Double
            Dim ReturnValue As Double
            Const MaxLetterstToDouble As Long = 170
            If InputValue > MaxLetterstToDouble Then
                ' CLng rounds to nearest with halves going to even, so 171.5 becomes 172.
                ReturnValue = Factorial681(CLng(InputValue))
            ElseIf InputValue < 0 Then
                ReturnValue = 0
            ElseIf InputValue = 0 Then
                ReturnValue = 1
            Else
                ' A non-integer input steps past zero without hitting it and lands on the negative
                ' branch, so the product is 0. For example, 2.5 gives 2.5 × 1.5 × 0.5 × 0 = 0.
                ReturnValue = InputValue * Factorial170(InputValue - 1)
            End If
            Return ReturnValue
        End Function

        ''' <summary>
        ''' Returns a factorial value if the input value is between 0 and 681.
        ''' </summary>
        ''' <param name="InputNumber">The number to calculate.</param>
        ''' <returns>Its factorial value as double data type.</returns>
        Public Shared Function Factorial681(ByVal InputNumber As Integer) As Double
            Dim ReturnValue As Double
            Dim D3 As Integer
            Dim D1 As Double
            Dim N1 As String
            Dim N2 As Double
            ' Below 171 the Factorial170 result is used. Factorial170 sends values above 170 back
            ' here, and the two ranges do not overlap, so the mutual calls end.
            If InputNumber < 171 Then
                N2 = Factorial170(InputNumber)
            ElseIf InputNumber > 681 Then
                ' Inputs above 681 are clamped to Double.MaxValue rather than returning Infinity.
                N2 = Double.MaxValue
            Else
                ' D1 carries a mantissa and D3 a base-10 exponent. Each pass splits the factor n
                ' into n / 100, which goes into D1, and the rounded base-10 logarithm of n, which
                ' goes into D3. The factors run from InputNumber down to 171.
                D1 = 7.2574156
                D3 = 306
                ' InputNumber is ByVal, so counting it down here does not change the caller's
                ' variable.
                Do While InputNumber <> 170
                    D3 += CInt(Log(InputNumber) / Log(10))
                    D1 *= InputNumber / 100
                    InputNumber -= 1
                Loop
                ' CInt rounds rather than truncates, so after the division below D1 lies between
                ' about 0.316 and 3.162. The next step brings values under 1 up into the range 1
                ' to 10 and lowers the exponent by one to match.
                D3 += CInt(Log(D1) / Log(10))
                ' 308 is the largest decimal exponent a Double can hold; Double.MaxValue is about
                ' 1.7976931348623157E+308.
                If D3 <= 308 Then
                    D1 /= 10 ^ CInt(Log(D1) / Log(10))
                    If D1 < 1 Then
                        D1 *= 10
                        D3 -= 1
                    End If
                    If D1 <= 1.7976931348623157 Then
                        N1 = CStr(D1) & "E+" & CStr(D3)
                        N2 = Double.Parse(N1, System.Globalization.NumberStyles.AllowExponent)
                    Else
                        N2 = Double.MaxValue
                    End If
                Else
                    N2 = Double.MaxValue
                End If
            End If
            ReturnValue = N2
            Return ReturnValue
        End Function

        ''' <summary>
        ''' Returns a factorial value if the input value is between 0 and 681.
        ''' </summary>
        ''' <param name="InputNumber">The number to calculate.</param>
        ''' <returns>Its factorial value as double data type.</returns>
        Public Shared Function Factorial681(ByVal InputNumber As Long) As Double
            Dim ReturnValue As Double
            Dim D3 As Integer
            Dim D1 As Double
            Dim N1 As String
            Dim N2 As Double
            If InputNumber < 171 Then
                N2 = Factorial170(InputNumber)
            ElseIf InputNumber > 681 Then
                N2 = Double.MaxValue
            Else
                ' Same mantissa and exponent steps as the Integer overload above.
                D1 = 7.2574156
                D3 = 306
                Do While InputNumber <> 170
                    D3 += CInt(Log(InputNumber) / Log(10))
                    D1 *= InputNumber / 100
                    InputNumber -= 1
                Loop
                D3 += CInt(Log(D1) / Log(10))
                If D3 <= 308 Then
                    D1 /= 10 ^ CInt(Log(D1) / Log(10))
                    If D1 < 1 Then
                        D1 *= 10
                        D3 -= 1
                    End If
                    If D1 <= 1.7976931348623157 Then
                        N1 = CStr(D1) & "E+" & CStr(D3)
                        N2 = Double.Parse(N1, System.Globalization.NumberStyles.AllowExponent)
                    Else
                        N2 = Double.MaxValue
                    End If
                Else
                    N2 = Double.MaxValue
                End If
            End If
            ReturnValue = N2
            Return ReturnValue
        End Function

        ''' <summary>
        ''' Returns a factorial value if the input value is between 0 and 681.
        ''' </summary>
        ''' <param name="InputNumber">The number to calculate.</param>
        ''' <returns>Its factorial value as string data type.</returns>
        Public Shared Function Factorial681String(ByVal InputNumber As Integer) As String
            Dim ReturnValue As String
            Dim D3 As Integer
            Dim D1 As Double
            Dim N1 As String
            If InputNumber < 171 Then
                ' Below 171 the result is grouped digits with no decimals: 10 gives 3,628,800 with
                ' the current culture's separators. From 171 to 681 it is mantissa and exponent
                ' text, so callers receive two different formats.
                N1 = FormatNumber(Factorial170(InputNumber), 0, TriState.True, TriState.False, TriState.True)
            ElseIf InputNumber > 681 Then
                ' Above 681 this is Double.MaxValue written out as a grouped 309-digit number.
                N1 = FormatNumber(Double.MaxValue, 0, TriState.True, TriState.False, TriState.True)
            Else
                ' Same mantissa and exponent steps as Factorial681.
                D1 = 7.2574156
                D3 = 306
                Do While InputNumber <> 170
                    D3 += CInt(Log(InputNumber) / Log(10))
                    D1 *= InputNumber / 100
                    InputNumber -= 1
                Loop
                D3 += CInt(Log(D1) / Log(10))
                If D3 <= 308 Then
                    D1 /= 10 ^ CInt(Log(D1) / Log(10))
                    If D1 < 1 Then
                        D1 *= 10
                        D3 -= 1
                    End If
                    If D1 <= 1.7976931348623157 Then
                        N1 = CStr(D1) & "E+" & CStr(D3)
                    Else
                        N1 = FormatNumber(Double.MaxValue, 0, TriState.True, TriState.False, TriState.True)
                    End If
                Else
                    N1 = FormatNumber(Double.MaxValue, 0, TriState.True, TriState.False, TriState.True)
                End If
            End If
            ReturnValue = N1
            Return ReturnValue
        End Function

        ''' <summary>
        ''' Returns a factorial value if the input value is between 0 and 681.
        ''' </summary>
        ''' <param name="InputNumber">The number to calculate.</param>
        ''' <returns>Its factorial value as string data type.</returns>
        Public Shared Function Factorial681String(ByVal InputNumber As Long) As String
            Dim ReturnValue As String
            Dim D3 As Integer
            Dim D1 As Double
            Dim N1 As String
            If InputNumber < 171 Then
                N1 = FormatNumber(Factorial170(InputNumber), 0, TriState.True, TriState.False, TriState.True)
            ElseIf InputNumber > 681 Then
                N1 = FormatNumber(Double.MaxValue, 0, TriState.True, TriState.False, TriState.True)
            Else
                ' Same mantissa and exponent steps as Factorial681.
                D1 = 7.2574156
                D3 = 306
                Do While InputNumber <> 170
                    D3 += CInt(Log(InputNumber) / Log(10))
                    D1 *= InputNumber / 100
                    InputNumber -= 1
                Loop
                D3 += CInt(Log(D1) / Log(10))
                If D3 <= 308 Then
                    D1 /= 10 ^ CInt(Log(D1) / Log(10))
                    If D1 < 1 Then
                        D1 *= 10
                        D3 -= 1
                    End If
                    If D1 <= 1.7976931348623157 Then
                        N1 = CStr(D1) & "E+" & CStr(D3)
                    Else
                        N1 = FormatNumber(Double.MaxValue, 0, TriState.True, TriState.False, TriState.True)
                    End If
                Else
                    N1 = FormatNumber(Double.MaxValue, 0, TriState.True, TriState.False, TriState.True)
                End If
            End If
            ReturnValue = N1
            Return ReturnValue
        End Function

        ''' <summary>
        ''' Computes the factorial value of the input value in a stirling series.
        ''' </summary>
        ''' <param name="InputValue">The input value as Integer data type.</param>
        Public Shared Function FactorialStirling(ByVal InputValue As Integer) As Double
            Dim ReturnValue As Double
            Try
                Dim ExpValue As Double
                ExpValue = Exp(-InputValue) * (InputValue ^ InputValue)
                ExpValue *= Sqrt(2 * PI * InputValue)
                ReturnValue = ExpValue
            Catch ex As Exception
                ReturnValue = Double.MaxValue
            End Try
            Return ReturnValue
        End Function

        ''' <summary>
        ''' Computes the factorial value of the input value in a stirling series.
        ''' </summary>
        ''' <param name="InputValue">The input value as Long data type.</param>
        Public Shared Function FactorialStirling(ByVal InputValue As Long) As Double
            Dim ReturnValue As Double
            Try
                Dim ExpValue As Double
                ' √(2π) · n^(n + ½) · e^(−n) equals √(2πn) · (n / e)^n. For 10 it gives about
                ' 3,598,696, against 10! = 3,628,800.
                ExpValue = Exp(-InputValue) * (InputValue ^ (InputValue + 1 / 2))
                ExpValue *= Sqrt(2 * PI)
                ReturnValue = ExpValue
            Catch ex As Exception
                ReturnValue = Double.MaxValue
            End Try
            Return ReturnValue
        End Function

        ''' <summary>
        ''' Computes the factorial value of the input value in a stirling series.
        ''' </summary>
        ''' <param name="InputValue">The input value as Double data type.</param>
        Public Shared Function FactorialStirling(ByVal InputValue As Double) As Double
            Dim ReturnValue As Double
            Try
                Dim ExpValue As Double
                ' Same formula as the Long overload; for 10 it gives about 3,598,696.
                ExpValue = Exp(-InputValue) * (InputValue ^ (InputValue + 1 / 2))
                ExpValue *= Sqrt(2 * PI)
                ReturnValue = ExpValue
            Catch ex As Exception
                ReturnValue = Double.MaxValue
            End Try
            Return ReturnValue
        End Function

        ''' <summary>
        ''' Geometric mean for numbers
        ''' </summary>
        Public Shared Function GeometricMean(ByVal ParamArray Numbers() As Long) As Long
            Dim ReturnValue As Long
            Dim NumberCount As Long = 0
            Dim cVariant As Long
            Dim Index As Integer
            Dim NumericProduct As Long = 1
            For Index = 0 To Numbers.Length - 1
                cVariant = Numbers(Index)
                If IsNumeric(cVariant) Then
                    NumericProduct *= cVariant
                    NumberCount += 1
                Else
                    ReturnValue = 0
                    Return ReturnValue
                End If
            Next
            ' The product is held in Long and must stay within its range. For 2 and 8 the product
            ' 16 raised to the power 1/2 gives 4, which is then rounded to Long.
            ReturnValue = NumericProduct ^ (1.0# / NumberCount)
            Return ReturnValue
        End Function

        ''' <summary>
        ''' Harmonic mean for numbers
        ''' </summary>
        Public Shared Function HarmonicMean(ByVal ParamArray Numbers() As Double) As Double
            Dim NumberCount As Long = 0
            Dim cVariant As Double
            Dim Index As Integer
            Dim NumericSum As Double = 0.0#
            Dim ReturnValue As Double
            For Index = 0 To Numbers.Length - 1
                cVariant = Numbers(Index)
                If IsNumeric(cVariant) Then
                    ' A zero element makes its reciprocal Infinity, so the sum is Infinity and the
                    ' mean comes out as 0.
                    cVariant = 1.0# / cVariant
                    NumericSum += cVariant
                    NumberCount += 1
                Else
                    ReturnValue = 0
                    Return ReturnValue
                End If
            Next
            ' For 1, 2 and 4 the reciprocals sum to 1.75, their average is 0.5833, and the result
            ' is about 1.714.
            ReturnValue = 1.0# / (NumericSum / NumberCount)
            Return ReturnValue
        End Function

        ''' <summary>
        ''' Harmonic mean for numbers
        ''' </summary>
        Public Shared Function HarmonicMean(ByVal ParamArray Numbers() As Long) As Long
            Dim NumberCount As Long = 0
            Dim cVariant As Double
            Dim Index As Integer
            Dim NumericSum As Double = 0
            Dim ReturnValue As Long
            For Index = 0 To Numbers.Length - 1
                cVariant = Numbers(Index)
                If IsNumeric(cVariant) Then
                    cVariant = 1.0# / cVariant
                    NumericSum += cVariant
                    NumberCount += 1
                Else
                    ReturnValue = 0
                    Return ReturnValue
                End If
            Next
            ReturnValue = 1.0# / (NumericSum / NumberCount)
            Return ReturnValue
        End Function

        ''' <summary>
        ''' Hyperbolic cotangent
        ''' </summary>
        ''' <param name="InputValue">Input value, in radians</param>
        ''' <returns>Angle, in radians</returns>
        Public Shared Function CotH(ByRef InputValue As Double) As Double
            Dim LocalTextValue As Double = Exp(InputValue)
            ' At 0 the denominator is 0 and the result is Infinity.
            Return (LocalTextValue + 1 / LocalTextValue) / (LocalTextValue - 1 / LocalTextValue)
        End Function

        ''' <summary>
        ''' Secant
        ''' </summary>
        ''' <param name="Radians">Radians, in radians</param>
        ''' <returns>Angle, in radians</returns>
        Public Shared Function Sec(ByRef Radians As Double) As Double
            ' Cos(π / 2) is about 6.1E-17 rather than 0, so the result there is about 1.6E+16.
            Return 1 / Cos(Radians)
        End Function

        ''' <summary>
        ''' Returns the hyperbolic secant calculated from Math.Exp
        ''' </summary>    
        ''' <param name="InputValue">Input Value as double, in radians</param>
        ''' <returns>Hyperbolic secant as double</returns>
        Public Shared Function SecH(ByRef InputValue As Double) As Double
            Dim LocalTextValue As Double = Exp(InputValue)
            ' A large |InputValue| makes one term Infinity and the result 0; an input of 0 gives
            ' 1.
            Return 2 / (LocalTextValue + 1 / LocalTextValue)
        End Function

        ''' <summary>
        ''' Returns the hyperbolic sine calculated from Math.Exp
        ''' </summary>
        ''' <param name="InputValue">Input value as Double, in radians</param>
        ''' <returns>Hyperbolic sine as Double</returns>
        Public Shared Function SinH(ByRef InputValue As Double) As Double
            Dim LocalTextValue As Double = Exp(InputValue)
            Return (LocalTextValue - 1 / LocalTextValue) / 2
        End Function

        ''' <summary>
        ''' Returns the hyperbolic tangent calculated from Math.Exp 
        ''' </summary>
        ''' <param name="InputValue">Input value as Double, in radians</param>
        ''' <returns>Hyperbolic tangent as Double</returns>
        Public Shared Function TanH(ByRef InputValue As Double) As Double
            Dim LocalTextValue As Double = Exp(InputValue)
            Return (LocalTextValue - 1 / LocalTextValue) _
                / (LocalTextValue + 1 / LocalTextValue)
        End Function

        ''' <summary>
        ''' Check whether the Value is even or odd number
        ''' </summary>    
        ''' <param name="Value">Value is the input value as Long</param>
        ''' <returns>Returns True if Value is even</returns>
        Public Shared Function IsEven(ByVal Value As Long) As Boolean
            ' Bitwise And on the two's complement value also works for negatives. -3 And 1 is 1,
            ' so -3 is odd, and -4 is even.
            Return (Value _
                And &H1) = 0
        End Function

        ''' <summary>
        ''' Check whether the Value is odd or even number
        ''' </summary>    
        ''' <param name="Value">Value is the input value as Long</param>
        ''' <returns>Returns True if Value is odd</returns>
        Public Shared Function IsOdd(ByVal Value As Long) As Boolean
            Return (Value _
                And &H1) <> 0
        End Function

        ''' <summary>
        ''' Computes the Value to the power of Exponent
        ''' </summary>
        ''' <param name="Value">Value is the input base number as Double</param>
        ''' <param name="Exponent">Exponent is the base of the Value's power as Double</param>
        ''' <returns>Computes Value to the power of Exponent as Double</returns>
        Public Shared Function Power(ByVal Value As Double, ByVal Exponent As Double) As Double
            Dim PowerValue As Double
            Dim ReturnValue As Double
            If Exponent = 0.0# Then
                PowerValue = 1.0#
            Else
                ' ^ converts both operands to Double, so any sign or fraction in the exponent is
                ' allowed. Power(2, -1) is 0.5.
                PowerValue = Value ^ Exponent
            End If
            ReturnValue = PowerValue
            Return ReturnValue
        End Function

        ''' <summary>
        ''' Computes the Value to the power of Exponent
        ''' </summary>
        ''' <param name="Value">Value is the input base number as Double</param>
        ''' <param name="Exponent">Exponent is the base of the Value's power as Integer</param>
        ''' <returns>Computes Value to the power of Exponent as Double</returns>
        Public Shared Function Power(ByVal Value As Double, ByVal Exponent As Integer) As Double
            Dim PowerValue As Double
            Dim ReturnValue As Double
            If Exponent = 0 Then
                PowerValue = 1.0#
            Else
                PowerValue = Value ^ Exponent
            End If
            ReturnValue = PowerValue
            Return ReturnValue
        End Function

        ''' <summary>
        ''' Computes the Value to the power of Exponent
        ''' </summary>
        ''' <param name="Value">Value is the input base number as Double</param>
        ''' <param name="Exponent">Exponent is the base of the Value's power as Long</param>
        ''' <returns>Computes Value to the power of Exponent as Double</returns>
        Public Shared Function Power(ByVal Value As Double, ByVal Exponent As Long) As Double
            Dim PowerValue As Double
            Dim ReturnValue As Double
            If Exponent = 0L Then
                PowerValue = 1.0#
            Else
                PowerValue = Value ^ Exponent
            End If
            ReturnValue = PowerValue
            Return ReturnValue
        End Function

        ''' <summary>
        ''' Computes the Value to the power of Exponent
        ''' </summary>
        ''' <param name="Value">Value is the input base number as Integer</param>
        ''' <param name="Exponent">Exponent is the base of the Value's power as Integer</param>
        ''' <returns>Computes Value to the power of Exponent as Double</returns>
        Public Shared Function Power(ByVal Value As Integer, ByVal Exponent As Integer) As Double
            Dim PowerValue As Double
            Dim ReturnValue As Double
            If Exponent = 0 Then
                PowerValue = 1.0#
            Else
                ' Integer ^ Integer still gives Double in Visual Basic, so negative exponents
                ' return fractions, such as 0.5 for 2 ^ -1.
                PowerValue = Value ^ Exponent
            End If
            ReturnValue = PowerValue
            Return ReturnValue
        End Function

        ''' <summary>
        ''' Computes the Value to the power of Exponent
        ''' </summary>
        ''' <param name="Value">Value is the input base number as Long</param>
        ''' <param name="Exponent">Exponent is the base of the Value's power as Integer</param>
        ''' <returns>Computes Value to the power of Exponent as Double</returns>
        Public Shared Function Power(ByVal Value As Long, ByVal Exponent As Integer) As Double
            Dim PowerValue As Double
            Dim ReturnValue As Double
            If Exponent = 0 Then
                PowerValue = 1.0#
            Else
                PowerValue = Value ^ Exponent
            End If
            ReturnValue = PowerValue
            Return ReturnValue
        End Function

        ''' <summary>
        ''' Computes the Value to the power of Exponent
        ''' </summary>
        ''' <param name="Value">Value is the input base number as Long</param>
        ''' <param name="Exponent">Exponent is the base of the Value's power as Long</param>
        ''' <returns>Computes Value to the power of Exponent as Double</returns>
        Public Shared Function Power(ByVal Value As Long, ByVal Exponent As Long) As Double
            Dim PowerValue As Double
            Dim ReturnValue As Double
            If Exponent = 0 Then
                PowerValue = 1.0#
            Else
                ' Value is converted to Double before ^, so Long bases above 2^53 lose their
                ' lowest bits.
                PowerValue = Value ^ Exponent
            End If
            ReturnValue = PowerValue
            Return ReturnValue
        End Function

        ''' <summary>
        ''' Check whether the Value is a prime number or not
        ''' </summary>
        ''' <param name="Value">The value is an integer number that to be checked as Long</param>
        ''' <returns>If Value is prime number, it returns True if otherwise it returns False</returns>
        Public Shared Function IsPrime(ByVal Value As Long) As Boolean
            Dim ReturnValue As Boolean
            Dim Divisor As Long
            Dim Quotient As Long
            If Not IsEven(Value) AndAlso Value > 1 Then
                Divisor = 3
                Quotient = Value
                ' Trial division uses the odd divisors 3, 5, 7 and so on. It stops once the
                ' rounded quotient Value / Divisor no longer exceeds the divisor, which happens
                ' once Divisor has passed the square root. For 49: 49 mod 3 is not 0 and the
                ' quotient becomes 16; 49 mod 5 is not 0 and the quotient becomes 10; 10 > 7 and
                ' 49 mod 7 = 0, so the result is False.
                Do While Quotient > Divisor
                    If Value Mod Divisor = 0 Then
                        ReturnValue = False
                        Return ReturnValue
                    End If
                    ' / gives a Double, which is rounded back to Long with halves going to even.
                    ' For 11, 11 / 3 = 3.67 becomes 4, which is not above the next divisor 5, so
                    ' 11 is reported prime.
                    Quotient = Value / Divisor
                    Divisor += 2
                Loop
                ReturnValue = True
            ElseIf Value = 2 Then
                ReturnValue = True
            End If
            Return ReturnValue
        End Function

        ''' <summary>
        ''' Returns a collection of Long elements of prime numbers
        ''' </summary>
        ''' <param name="TargetCount">The TargetCount specifies how many prime numbers
        ''' you want to calculate.</param>
        ''' <returns>An array of Long collection of prime numbers</returns>
        Public Shared Function GeneratePrimes(ByVal TargetCount As Integer) As Long()
            Dim Divisor As Integer
            Dim Value As Long
            Dim PrimeFlag As Boolean
            Dim Primes() As Long
            Dim I As Integer
            Dim LCount As Integer
            ' Primes is used from index 1. Slot 0 stays 0, 2 goes in slot 1, and the outer loop
            ' fills slots 2 to TargetCount + 2. The result therefore holds TargetCount + 2 values
            ' after a leading 0. TargetCount must be at least -1 for slot 1 to exist.
            ReDim Primes(TargetCount + 2)
            Primes(1) = 2
            ' Only odd candidates are tried, starting at 3 and stepping by 2.
            Value = 3
            LCount = 2
            I = 1
            Do While LCount <= TargetCount + 2
                Do While Primes(I + 1) <= Sqrt(Value) And Primes(I + 1) <> 0
                    I += 1
                Loop
                PrimeFlag = True
                For Divisor = 1 To I
                    If Value Mod Primes(Divisor) = 0 Then
                        PrimeFlag = False
                        Exit For
                    End If
                Next Divisor
                If PrimeFlag Then
                    Primes(LCount) = Value
                    LCount += 1
                End If
                Value += 2
            Loop
            Return Primes
        End Function

        ''' <summary>
        ''' Returns the greatest common divisor (GCD) for two Integer numbers.
        ''' </summary>
        ''' <param name="Value1">The first number</param>
        ''' <param name="Value2">The second number</param>
        ''' <returns>The GCD integer number of Value1 and Value2</returns>
        Public Shared Function GreatestCommonDivisor(ByVal Value1 As Integer, ByVal Value2 As Integer) As Integer
            Dim ReturnValue As Integer
            Dim ValueExchange As Integer
            ' Abs of Integer.MinValue raises OverflowException, because its positive value does
            ' not fit in Integer.
            Value1 = Abs(Value1)
            Value2 = Abs(Value2)
            ' When both inputs are zero the default 0 is returned.
            If (Value1 + Value2) <> 0 Then
                ' Euclid's algorithm: each pass replaces the pair with (remainder, old smaller
                ' value). When Value1 reaches 0 the last divisor is in ValueExchange. For 12 and
                ' 18 the pairs go (12, 18), then (6, 12), then (0, 6), giving 6.
                Do While Value1 > 0
                    ValueExchange = Value1
                    Value1 = Value2 Mod Value1
                    Value2 = ValueExchange
                Loop
                ReturnValue = ValueExchange
            End If
            Return ReturnValue
        End Function

        ''' <summary>
        ''' Returns the greatest common divisor (GCD) for two Long numbers.
        ''' </summary>
        ''' <param name="Value1">The first number</param>
        ''' <param name="Value2">The second number</param>
        ''' <returns>The GCD long number of Value1 and Value2</returns>
        Public Shared Function GreatestCommonDivisor(ByVal Value1 As Long, ByVal Value2 As Long) As Long
            Dim ReturnValue As Long
            Dim ValueExchange As Long
            ' Abs of Long.MinValue raises OverflowException; otherwise the steps match the Integer
            ' overload.
            Value1 = Abs(Value1)
            Value2 = Abs(Value2)
            If (Value1 + Value2) <> 0 Then
                Do While Value1 > 0
                    ValueExchange = Value1
                    Value1 = Value2 Mod Value1
                    Value2 = ValueExchange
                Loop
                ReturnValue = ValueExchange
            End If
            Return ReturnValue
        End Function

        ''' <summary>
        ''' Lagrange interpolation over an array of nodes
        ''' </summary>
        ''' <param name="NodesArray">The Nodes is an array of interpolation points</param>
        ''' <param name="LagrangePoints">The computed Lagrange basis values</param>
        ''' <param name="InterpolationPoints">The accumulated interpolated values</param>
        ''' <param name="InterpolationValues">The reciprocal values of the nodes</param>
        Public Shared Sub LagrangeInterpolation( _
                                         ByVal NodesArray As Double(), _
                                         ByRef LagrangePoints As Double(), _
                                         ByRef InterpolationPoints As Double(), _
                                         ByRef InterpolationValues As Double())
            Dim Counter As Integer
            Dim Counter1 As Integer
            Dim tX As Double
            Dim Pk As Double
            Dim N As Integer
            Dim UBExchange As Integer
            N = NodesArray.Length
            ReDim Preserve NodesArray(N - 1)
            ReDim InterpolationValues(N - 1)
            ReDim LagrangePoints(N - 1)
            ReDim InterpolationPoints(N - 1)
            UBExchange = NodesArray.Length - 1
            For Counter = 0 To UBExchange
                InterpolationValues(Counter) = 1 / NodesArray(Counter)
            Next Counter
            Pk = 1
            For Counter = 0 To UBExchange
                For Counter1 = 0 To UBExchange
                    If Counter <> Counter1 Then
                        Pk *= (tX - NodesArray(Counter1)) / _
                                        (NodesArray(Counter) - NodesArray(Counter1))
                        LagrangePoints(Counter) = Pk
                    End If
                Next Counter1
                Pk = 1
            Next Counter
            tX = 0
            For Counter = 0 To UBExchange
                tX += InterpolationValues(Counter) * LagrangePoints(Counter)
                InterpolationPoints(Counter) = tX
            Next Counter
        End Sub

        ''' <summary>
        ''' Computes differential equations by Euler's method
        ''' </summary>
        ''' <param name="ExtremeA">The initial point as a Double type</param>
        ''' <param name="ExtremeB">
        ''' Extreme B is the boundary value of the last interval in 
        ''' function of the differential equations
        ''' </param>
        ''' <param name="InputNumber">
        ''' The N specified number of subintervals 
        ''' that will be absolutely equal partition numbers of the main range.</param>
        ''' <param name="Alpha">The Alpha is the initial condition value</param>
        ''' <param name="TRoots">The computed points of the Ti (t) values</param>
        ''' <param name="WRoots">The computed points of the Wi (W) values</param>
        ''' <remarks>
        ''' Uses Euler's method to solve the differential equation defined as
        ''' dW/dt = W - t^2 + 1
        ''' </remarks>
        Public Shared Sub DifferentialEquationsEuler(ByVal ExtremeA As Double, _
                                                     ByVal ExtremeB As Double, _
                                                     ByVal InputNumber As Integer, _
                                                     ByVal Alpha As Double, _
                                                     ByRef TRoots As Double(), _
                                                     ByRef WRoots As Double())
            Dim LCount2 As Integer
            Dim H1 As Double
            Dim Slope As Double
            Dim LCurrent As Double
            Dim LLast As Double
            ' The ByRef arrays are replaced with new ones of InputNumber slots. They hold t1 to tN
            ' and their W values, not the starting point (ExtremeA, Alpha). An InputNumber of 0
            ' leaves both arrays empty and the loop never runs.
            ReDim TRoots(InputNumber - 1)
            ReDim WRoots(InputNumber - 1)
            'step size
            H1 = (ExtremeB - ExtremeA) / InputNumber
            LLast = ExtremeA
            LCurrent = Alpha
            For LCount2 = 1 To InputNumber
                ' The slope is taken at the previous point before t advances; placed after the
                ' next two lines it would be one step late. With ExtremeA 0, ExtremeB 2,
                ' InputNumber 10 and Alpha 0.5: h = 0.2, the slope is 1.5, and the first W is 0.8
                ' at t = 0.2.
                Slope = LCurrent - LLast ^ 2 + 1
                LCurrent += H1 * Slope
                ' t is recomputed from the index instead of adding H1 each pass, so rounding in H1
                ' does not build up over the steps.
                LLast = ExtremeA + LCount2 * H1
                'add to arrays
                TRoots(LCount2 - 1) = LLast
                WRoots(LCount2 - 1) = LCurrent
            Next LCount2
        End Sub

        ''' <summary>
        ''' The RungeKutta will compute the differential equations by four formulas
        ''' to obtain the approximate solution for investigation of original problem
        ''' </summary>
        ''' <param name="ExtremeA">The initial point as a Double type</param>
        ''' <param name="ExtremeB">
        ''' Extreme B is the boundary value of the last interval in 
        ''' function of the differential equations
        ''' </param>
        ''' <param name="InputNumber">
        ''' The N specified number of subintervals 
        ''' that will be absolutely equal partition numbers of the main range.</param>
        ''' <param name="Alpha">The Alpha is the initial condition value</param>
        ''' <param name="TRoots">The computed points of the Ti (t) values</param>
        ''' <param name="WRoots">The computed points of the Wi (W) values</param>
        Public Shared Sub DifferentialEquationsRungeKutta( _
                           ByVal ExtremeA As Double, _
                           ByVal ExtremeB As Double, _
                           ByVal InputNumber As Integer, _
                           ByVal Alpha As Double, _
                           ByRef TRoots As Double(), _
                           ByRef WRoots As Double())
            Dim H1 As Double 'step size
            Dim K11 As Double
            Dim K12 As Double
            Dim K13 As Double
            Dim K14 As Double
            Dim LCount2 As Integer
            Dim LLast As Double
            Dim W_current As Double ' The W_naught
            ' The ByRef arrays are replaced with new ones of InputNumber slots, holding the points
            ' after the start.
            ReDim TRoots(InputNumber - 1)
            ReDim WRoots(InputNumber - 1)
            'step size
            H1 = (ExtremeB - ExtremeA) / InputNumber
            LLast = ExtremeA
            W_current = Alpha
            ' Writes the starting point to the console on every call; the arrays do not include
            ' it.
            Console.WriteLine("Valor de t = {0}, Valor de W = {1}", LLast, W_current)
            For LCount2 = 1 To InputNumber
                ' All four stages use t from the previous point, so LLast may only advance after
                ' them. With ExtremeA 0, ExtremeB 2, InputNumber 10 and Alpha 0.5, the stages are
                ' 0.3, 0.328, 0.3308 and 0.35816, and the first W is about 0.829293 at t = 0.2.
                K11 = H1 * (W_current - LLast ^ 2 + 1)
                K12 = H1 * (W_current + K11 / 2 - (LLast + H1 / 2) ^ 2 + 1)
                K13 = H1 * (W_current + K12 / 2 - (LLast + H1 / 2) ^ 2 + 1)
                K14 = H1 * (W_current + K13 - (LLast + H1) ^ 2 + 1)
                W_current += (K11 + 2 * K12 + 2 * K13 + K14) / 6
                LLast = ExtremeA + LCount2 * H1
                'add to arrays
                TRoots(LCount2 - 1) = LLast
                WRoots(LCount2 - 1) = W_current
            Next LCount2
        End Sub

        ''' <summary>
        ''' Computes Fibonacci numbers using Arithmetic expressions
        ''' Each subsequent number is the sum of the previous two. 
        ''' </summary>
        ''' <param name="InputNumber">
        ''' The number as Integer to specify the largest Fibonacci 
        ''' number that you want to calculate.</param>
        ''' <returns>The digit groups of the Fibonacci number, most significant first</returns>
        Public Shared Function Fibonacci(ByVal InputNumber As Integer) As Double()
            Dim CurrentSerial As Integer
            Dim NewSize As Integer
            Dim I As Integer
            Dim CurrentFibonacci As Integer
            Dim ArrayCopyLength As Integer
            Dim iCopy As Integer
            Dim CollectionSeries() As Integer
            Dim NewSeries() As Integer
            Dim Collection1() As Integer
            Dim FibonacciSeries() As Double
            ' Groups are base 1,000,000,000, nine decimal digits each. Index 1 is the least
            ' significant group and index 0 is never used. For InputNumber 100 the size is
            ' CInt(20.8988) \ 9 + 2 = 4, so each array has slots 0 to 4; F(100) has 21 digits and
            ' uses three of them.
            ReDim CollectionSeries(CInt(InputNumber * 0.208988) \ 9 + 2)
            ReDim NewSeries(CInt(InputNumber * 0.208988) \ 9 + 2)
            ReDim Collection1(CInt(InputNumber * 0.208988) \ 9 + 2)
            ' CollectionSeries holds the current term and NewSeries the one before it, and both
            ' start at 1. Each pass advances one term, so InputNumber - 2 passes end on term
            ' InputNumber. An InputNumber of 2 or less skips the loop and returns 1.
            CollectionSeries(1) = 1
            NewSeries(1) = 1
            Collection1(1) = 0
            For CurrentSerial = 1 To InputNumber - 2
                NewSize = CInt(CurrentSerial * 0.208988) \ 9 + 2
                ' The older term has to move into Collection1 before NewSeries is overwritten with
                ' the current one. Swapping these two copies would lose a term.
                NewSeries.CopyTo(Collection1, 0)
                CollectionSeries.CopyTo(NewSeries, 0)
                For I = 1 To NewSize - 1
                    ' Each group is below 1,000,000,000, so the sum of two groups is below
                    ' 2,000,000,000. That still fits in Integer, whose maximum is 2,147,483,647.
                    CollectionSeries(I) = NewSeries(I) + Collection1(I)
                Next I
                'Handle carry
                For CurrentFibonacci = 1 To NewSize - 1
                    ' A sum of two groups exceeds the base by less than one base, so one
                    ' subtraction and a carry of 1 are enough. Because the loop goes upward, a
                    ' group that receives a carry is checked later in the same pass.
                    If CollectionSeries(CurrentFibonacci) >= 1000000000 Then
                        CollectionSeries(CurrentFibonacci) -= 1000000000
                        CollectionSeries(CurrentFibonacci + 1) += 1
                    End If
                Next CurrentFibonacci
            Next CurrentSerial
            ' The result is most significant first and keeps the headroom groups, so it can start
            ' with zeros. Slot 0 is skipped, so the last element always stays 0. For InputNumber
            ' 50 the output is {0, 12, 586269025, 0}. Groups after the first non-zero one must be
            ' padded to nine digits when printed.
            ReDim FibonacciSeries(CollectionSeries.Length - 1)
            iCopy = 0
            For ArrayCopyLength = CollectionSeries.Length - 1 To 1 Step -1
                FibonacciSeries(iCopy) = CollectionSeries(ArrayCopyLength)
                iCopy += 1
            Next ArrayCopyLength
            Return FibonacciSeries
        End Function

        ''' <summary>
        ''' Returns the Cartesian distance (in pixels) from PointA to PointB
        ''' </summary>
        ''' <param name="PointA">The PointA is Drawing Point structure.</param>
        ''' <param name="PointB">The PointB is Drawing Point structure.</param>
        ''' <returns>Returns the Cartesian distance (in pixels) as Double.</returns>
        Public Shared Function PointDistance(ByVal PointA As System.Drawing.Point, _
                                             ByVal PointB As System.Drawing.Point) As Double
            Dim Rectangle1 As System.Drawing.Rectangle
            Dim ReturnValue As Double
            'Using Pythagorus Theorem: A^2 + B^2 = C^2
            Rectangle1 = New System.Drawing.Rectangle(0, 0, (PointB.X - PointA.X), (PointA.Y - PointB.Y))
            ReturnValue = Sqrt((Rectangle1.Width * Rectangle1.Width) + (Rectangle1.Height * Rectangle1.Height))
            Return ReturnValue
        End Function

#Region " MINIMUM AND MAXIMUM OF ARRAY "

        ''' <summary>
        ''' It returns the minimum number of array in range(0,1,2,...)
        ''' </summary>
        ''' <returns>The value of Minimum value of the Array as Integer</returns>
        Public Shared Function MinNumericArray(ByVal Array As Integer()) As Integer
            Dim LCount2 As Integer
            Dim LMax As Integer
            Dim ReturnValue As Integer
            ' Loop through all the values in the array:
            LMax = Integer.MaxValue
            ' An empty array skips the loop and returns the seed, Integer.MaxValue.
            For LCount2 = LBound(Array) To UBound(Array)
                ' Look for a smaller value
                LMax = Min(LMax, Array(LCount2))
            Next LCount2
            ' Return the smallest value:
            ReturnValue = LMax
            Return ReturnValue
        End Function

        ''' <summary>
        ''' Returns effectively the minimum number of array in range(0,1,2,...)
        ''' </summary>
        ''' <returns>The value of Minimum value of the Array as Long</returns>
        Public Shared Function MinNumericArray(ByVal Array As Long()) As Long
            Dim LCount2 As Integer
            Dim LMin As Long
            Dim ReturnValue As Long
            ' Loop through all the values in the array:
            LMin = Long.MaxValue
            ' An empty array skips the loop and returns the seed, Long.MaxValue.
            For LCount2 = LBound(Array) To UBound(Array)
                ' Look for a smaller value
                LMin = Min(LMin, Array(LCount2))
            Next LCount2
            ' Return the smallest value:
            ReturnValue = LMin
            Return ReturnValue
        End Function

        ''' <summary>
        ''' Returns effectively the minimum number of array in range(0,1,2,...)
        ''' </summary>
        ''' <returns>The value of Minimum value of the Array as Double</returns>
        Public Shared Function MinNumericArray(ByVal Array As Double()) As Double
            Dim LCount2 As Integer
            Dim LMin As Double
            Dim ReturnValue As Double
            ' Loop through all the values in the array:
            LMin = Double.MaxValue
            ' An empty array returns Double.MaxValue. Math.Min returns NaN when either argument is
            ' NaN, so one NaN element makes the result NaN.
            For LCount2 = LBound(Array) To UBound(Array)
                ' Look for a smaller value
                LMin = Min(LMin, Array(LCount2))
            Next LCount2
            ' Return the smallest value:
            ReturnValue = LMin
            Return ReturnValue
        End Function

        ''' <summary>
        ''' Returns effectively the maximum number of array in range(0,1,2,...)
        ''' </summary>
        ''' <returns>The value of Maximum value of the Array as Integer</returns>
        Public Shared Function MaxNumericArray(ByVal Array As Integer()) As Integer
            Dim LCount2 As Integer
            Dim LMax As Integer
            Dim ReturnValue As Integer
            ' Loop through all the values in the array:
            LMax = Integer.MinValue
            ' An empty array skips the loop and returns the seed, Integer.MinValue.
            For LCount2 = LBound(Array) To UBound(Array)
                ' Look for a bigger value
                LMax = Max(LMax, Array(LCount2))
            Next LCount2
            ' Return the largest value:
            ReturnValue = LMax
            Return ReturnValue
        End Function

        ''' <summary>
        ''' Returns effectively the maximum number of array in range(0,1,2,...)
        ''' </summary>
        ''' <returns>The value of Maximum value of the Array as Long</returns>
        Public Shared Function MaxNumericArray(ByVal Array As Long()) As Long
            Dim LCount2 As Integer
            Dim LMax As Long
            Dim ReturnValue As Long
            ' Loop through all the values in the array:
            LMax = Long.MinValue
            ' An empty array skips the loop and returns the seed, Long.MinValue.
            For LCount2 = LBound(Array) To UBound(Array)
                ' Look for a bigger value
                LMax = Max(LMax, Array(LCount2))
            Next LCount2
            ' Return the largest value:
            ReturnValue = LMax
            Return ReturnValue
        End Function

        ''' <summary>
        ''' Returns effectively the maximum number of array in range(0,1,2,...)
        ''' </summary>
        ''' <returns>The value of Maximum value of the Array as Double</returns>
        Public Shared Function MaxNumericArray(ByVal Array As Double()) As Double
            Dim LCount2 As Integer
            Dim LMax As Double
            Dim ReturnValue As Double
            ' Loop through all the values in the array:
            LMax = Double.MinValue
            ' Double.MinValue is the most negative finite Double, not the smallest positive one.
            ' An empty array returns it.
            For LCount2 = LBound(Array) To UBound(Array)
                ' Look for a bigger value
                LMax = Max(LMax, Array(LCount2))
            Next LCount2
            ' Return the largest value:
            ReturnValue = LMax
            Return ReturnValue
        End Function

#End Region
#End Region

#Region " SORT ARRAY "

        ''' <summary>
        ''' Sorts a numeric array in ascending order
        ''' </summary>
        ''' <returns>Returns the sorted array of Double</returns>
        Public Shared Function SortNumericArray1(ByVal Array As Double()) _
                                                                    As Double()
            Dim NewSorted() As Double
            Dim LTempNumeric As Double
            Dim ArraySize As Integer
            Dim LCount2 As Integer
            Dim LCount1 As Integer
            Dim Swap As Boolean
            ' Works on a copy, so the caller's array is left unchanged.
            ArraySize = UBound(Array) - LBound(Array) + 1
            ReDim NewSorted(ArraySize - 1)
            ' populate the Temparray 
            For LCount2 = 0 To ArraySize - 1
                NewSorted(LCount2) = Array(LCount2)
            Next LCount2
            ' sort the elements
            For LCount2 = 0 To ArraySize - 1
                ' For every i, each j swaps when element i is less than element j, and after the
                ' full pass the array is ascending, using n² comparisons. {3, 1, 2} becomes {1, 3,
                ' 2} at i = 1 and {1, 2, 3} at i = 2.
                For LCount1 = 0 To ArraySize - 1
                    ' Re-read on every j because a swap replaces element i.
                    LTempNumeric = NewSorted(LCount2)
                    Swap = LTempNumeric < NewSorted(LCount1)
                    If Swap = True Then
                        NewSorted(LCount2) = NewSorted(LCount1)
                        NewSorted(LCount1) = LTempNumeric
                    End If
                Next LCount1
            Next LCount2
            Return NewSorted
        End Function

        ''' <summary>
        ''' Sorts a numeric array in ascending order
        ''' </summary>
        ''' <returns>Returns the sorted array of Double</returns>
        Public Shared Function SortNumericArray(ByVal Array As Double()) _
                                                                    As Double()
            Dim lngCounter As Integer
            Dim blnSwapped As Boolean
            Dim dblTempNumeric As Double
            Dim lngArraySize As Integer
            Dim tempSortedArrayIndex As Integer
            Dim NewSorted() As Double
            ' create the array
            lngArraySize = UBound(Array) - LBound(Array) + 1
            ReDim NewSorted(lngArraySize - 1)
            ' populate the array
            For lngCounter = 0 To lngArraySize - 1
                NewSorted(lngCounter) = Array(lngCounter)
            Next lngCounter
            ' sort the elements
            For lngCounter = 0 To lngArraySize - 1
                ' Same exchange scheme as SortNumericArray1: element i is re-read for every j
                ' because a swap replaces it.
                For tempSortedArrayIndex = 0 To lngArraySize - 1
                    dblTempNumeric = NewSorted(lngCounter)
                    blnSwapped = dblTempNumeric < NewSorted(tempSortedArrayIndex)
                    If blnSwapped Then
                        NewSorted(lngCounter) = NewSorted(tempSortedArrayIndex)
                        ' put the new value in its place in the sorted array
                        NewSorted(tempSortedArrayIndex) = dblTempNumeric
                    End If
                Next tempSortedArrayIndex
            Next lngCounter
            Return NewSorted
        End Function

        ''' <summary>
        ''' Sorts a numeric array in ascending order
        ''' </summary>
        ''' <returns>Returns the sorted array of Long</returns>
        Public Shared Function SortNumericArray(ByVal Array As Long()) _
                                                                    As Long()
            Dim NewSorted() As Long
            Dim LTempNumeric As Long
            Dim ArraySize As Integer
            Dim LCount2 As Integer
            Dim LCount1 As Integer
            Dim Swap As Boolean
            ArraySize = UBound(Array) - LBound(Array) + 1
            ReDim NewSorted(ArraySize - 1)
            ' populate the Temparray 
            For LCount2 = 0 To ArraySize - 1
                NewSorted(LCount2) = Array(LCount2)
            Next LCount2
            ' sort the elements
            For LCount2 = 0 To ArraySize - 1
                ' Same exchange scheme as SortNumericArray1; the caller's array is copied, not
                ' changed.
                For LCount1 = 0 To ArraySize - 1
                    LTempNumeric = NewSorted(LCount2)
                    Swap = LTempNumeric < NewSorted(LCount1)
                    If Swap = True Then
                        NewSorted(LCount2) = NewSorted(LCount1)
                        NewSorted(LCount1) = LTempNumeric
                    End If
                Next LCount1
            Next LCount2
            Return NewSorted
        End Function

        ''' <summary>
        ''' Sorts a numeric array in ascending order
        ''' </summary>
        ''' <returns>Returns the sorted array of Integer</returns>
        Public Shared Function SortNumericArray(ByVal Array As Integer()) _
                                                                    As Integer()
            Dim NewSorted() As Integer
            Dim LTempNumeric As Integer
            Dim ArraySize As Integer
            Dim LCount2 As Integer
            Dim LCount1 As Integer
            Dim Swap As Boolean
            ArraySize = UBound(Array) - LBound(Array) + 1
            ReDim NewSorted(ArraySize - 1)
            ' populate the Temparray 
            For LCount2 = 0 To ArraySize - 1
                NewSorted(LCount2) = Array(LCount2)
            Next LCount2
            ' sort the elements
            For LCount2 = 0 To ArraySize - 1
                ' Same exchange scheme as SortNumericArray1; the caller's array is copied, not
                ' changed.
                For LCount1 = 0 To ArraySize - 1
                    LTempNumeric = NewSorted(LCount2)
                    Swap = LTempNumeric < NewSorted(LCount1)
                    If Swap = True Then
                        NewSorted(LCount2) = NewSorted(LCount1)
                        NewSorted(LCount1) = LTempNumeric
                    End If
                Next LCount1
            Next LCount2
            Return NewSorted
        End Function

#End Region

#Region " SUM ARRAY "

        ''' <summary>
        ''' Sums a numeric array returning the summed value
        ''' </summary>
        ''' <remarks>(0, 1, 2...)</remarks>
        Public Shared Function SumNumericArray(ByVal Array As Double()) _
                                                                As Double
            Dim LCount2 As Integer
            Dim lngSummedValue As Double
            Dim ReturnValue As Double
            ' An empty array returns 0.
            For LCount2 = LBound(Array) To UBound(Array)
                lngSummedValue += Array(LCount2)
            Next LCount2
            ReturnValue = lngSummedValue
            Return ReturnValue
        End Function

        ''' <summary>
        ''' Sums a numeric array returning the summed value
        ''' </summary>
        ''' <remarks>(0, 1, 2...)</remarks>
        Public Shared Function SumNumericArray(ByVal Array As Long()) _
                                                                As Long
            Dim LCount2 As Integer
            Dim lngSummedValue As Long
            Dim ReturnValue As Long
            For LCount2 = LBound(Array) To UBound(Array)
                ' An empty array returns 0. With the default overflow checking, a total beyond
                ' Long's range raises OverflowException.
                lngSummedValue += Array(LCount2)
            Next LCount2
            ReturnValue = lngSummedValue
            Return ReturnValue
        End Function

        ''' <summary>
        ''' Sums a numeric array returning the summed value
        ''' </summary>
        ''' <remarks>(0, 1, 2...)</remarks>
        Public Shared Function SumNumericArray(ByVal Array As Integer()) _
                                                                As Integer
            Dim LCount2 As Integer
            Dim lngSummedValue As Integer
            Dim ReturnValue As Integer
            For LCount2 = LBound(Array) To UBound(Array)
                ' An empty array returns 0. With the default overflow checking, a total beyond
                ' 2,147,483,647 raises OverflowException.
                lngSummedValue += Array(LCount2)
            Next LCount2
            ReturnValue = lngSummedValue
            Return ReturnValue
        End Function

#End Region

    End Class

#End Region

End Namespace
