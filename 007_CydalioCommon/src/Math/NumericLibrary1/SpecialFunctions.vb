' Computes gamma-family special functions through Shared methods, with a private constructor so
' the class is never instantiated from outside. LnGamma is the hub. Gamma, Beta, factorials above
' 20 and the normalising factor of the incomplete gamma all go through it in log space, so large
' intermediates stay finite until a final Exp. IncompleteGamma returns the regularized lower
' incomplete gamma, switching from a power series to a continued fraction at X = A + 1. Erf is
' built on it with A = 0.5, and InverseError runs Newton steps on Erf. Binomial combines closed
' forms for small K with log factorials.
#Region "Imports"

Imports System.Math

#End Region

Namespace Math.NumericLibrary1

    ''' <summary>
    ''' SpecialFunctions
    ''' </summary>
    Public Class SpecialFunctions

#Region "Members"

        ''' <summary>
        ''' Caps the series and continued fraction loops in IncompleteGamma and the Newton steps in
        ''' InverseError; the series loop usually stops here, since its early exit needs a term to
        ''' shrink below Double.Epsilon.
        ''' </summary>
        Private Const MAX_ITERATIONS As Integer = 169

#End Region

#Region "Constructor"

        ''' <summary>
        ''' Private so that callers reach the functions only through the Shared members.
        ''' </summary>
        Private Sub New()
        End Sub

#End Region

#Region "Public Methods"

#Region "Gamma and related functions"

#Region "Gamma in the range"

        ''' <summary>
        ''' LnGamma
        ''' </summary>
        Public Shared Function LnGamma(ByVal X As Double) As Double
            Dim _Value As Double
            ' Zero, negative values and NaN all give NaN, because the formula below takes Log(X).
            If Double.IsNaN(X) Or X <= 0 Then
                _Value = Double.NaN
            Else
                Dim StirLingG As Double = 4.7421875
                Dim _sum As Double = 0
                ' Adds C(i)/(X+i) for i = 1 to 14; C(0) is added after the loop.
                For i As Integer = 1 To C.Length - 1
                    _sum += C(i) / (X + i)
                Next
                _sum = _sum + C(0)
                Dim _temp As Double = X + StirLingG + 0.5
                ' The first terms approximate ln Γ(X+1) from the shifted argument _temp and the C
                ' sum; subtracting Log(X) turns that into ln Γ(X), since Γ(X+1) = X·Γ(X).
                Dim result As Double = (X + 0.5) * Log(_temp) - _temp + 0.5 * Log(2 * PI) + Log(_sum) - Log(X)
                _Value = result
            End If
            Return _Value
        End Function

        ''' <summary>
        ''' Gamma
        ''' </summary>
        Public Shared Function Gamma(ByVal X As Double) As Double
            Dim _Value As Double
            If Double.IsNaN(X) Or X <= 0 Then
                _Value = Double.NaN
            Else
                ' Exp overflows to +Infinity once Γ(X) passes Double.MaxValue, from about X = 172.
                _Value = Exp(LnGamma(X))
            End If
            Return _Value
        End Function

        ''' <summary>
        ''' IncompleteGamma
        ''' </summary>
        Public Shared Function IncompleteGamma(ByVal A As Double, ByVal X As Double) As Double
            Dim _Value As Double
            If Double.IsNaN(A) Or Double.IsNaN(X) Or A <= 0 Or X < 0 Then
                _Value = Double.NaN
            ElseIf X = 0 Then
                _Value = 0
            ElseIf Double.IsPositiveInfinity(X) Then
                _Value = 1
            ElseIf X >= A + 1 Then
                ' From A+1 upward the series needs too many terms, so 1 - Q(A,X) is used instead.
                _Value = 1 - UpperIncompleteGammaFraction(A, X)
            Else
                ' Series term n is X^n / (A(A+1)…(A+n)), so each pass multiplies by X/(A+i); for A
                ' = 0.5, X = 1 the terms run 2, 1.333, 0.533, 0.152 and so on.
                Dim value As Double = 1 / A
                Dim _sum As Double = value
                For i As Integer = 1 To MAX_ITERATIONS
                    value *= X / (A + i)
                    _sum += value
                    If Abs(value) < Double.Epsilon Then Exit For
                Next
                ' Forms X^A·e^(-X)/Γ(A) in log space, so neither X^A nor Γ(A) has to be held on
                ' its own.
                _Value = _sum * Exp(-X + A * Log(X) - LnGamma(A))
            End If
            Return _Value
        End Function

        ''' <summary>
        ''' Regularized upper incomplete gamma Q(A,X) from its continued fraction (modified Lentz),
        ''' used when X is at least A+1.
        ''' </summary>
        Private Shared Function UpperIncompleteGammaFraction(ByVal A As Double, ByVal X As Double) As Double
            ' With X >= A+1, b is at least 2, so 1/b is finite; c starts at Double.MaxValue so its
            ' first update comes out almost exactly b.
            Dim b As Double = X + 1 - A
            Dim c As Double = Double.MaxValue
            Dim d As Double = 1 / b
            Dim h As Double = d
            For i As Integer = 1 To MAX_ITERATIONS
                ' Partial numerators -i(i-A) pair with denominators X+1-A+2i, which b reaches by
                ' growing 2 per pass.
                Dim an As Double = -i * (i - A)
                b += 2
                d = 1 / (an * d + b)
                c = b + an / c
                Dim nextH As Double = h * d * c
                ' Stops when the product no longer changes in Double, otherwise after
                ' MAX_ITERATIONS passes.
                If nextH = h Then Exit For
                h = nextH
            Next
            ' Same normalising factor as the series branch, turning the fraction into Q(A,X).
            Return h * Exp(-X + A * Log(X) - LnGamma(A))
        End Function

#End Region

#Region "Beta"

        ''' <summary>
        ''' Beta
        ''' </summary>
        Public Shared Function Beta(ByVal P As Double, ByVal Q As Double) As Double
            ' Works from ln Γ so large P and Q do not overflow before the quotient; Beta(1,1) =
            ' Exp(0 + 0 - 0) = 1, and non-positive P or Q gives NaN through LnGamma.
            Return Exp((LnGamma(P) + LnGamma(Q) - LnGamma(P + Q)))
        End Function

#End Region

#Region "Error Function and Inverse Error"

        ''' <summary>
        ''' Error Function
        ''' </summary>
        Public Shared Function Erf(ByVal X As Double) As Double
            Dim _Value As Double
            If Double.IsNaN(X) Then Return Double.NaN
            If X = 0 Then Return 0
            If Double.IsPositiveInfinity(X) Then Return 1
            If Double.IsNegativeInfinity(X) Then Return -1
            ' erf(X) = P(½, X²) for X >= 0 and erf is odd, so negatives mirror it; Erf(1) takes
            ' the series branch (1 < 1.5), Erf(2) the fraction (4 >= 1.5), and a huge |X| whose
            ' square overflows to +Infinity gives ±1.
            If X < 0 Then
                _Value = -IncompleteGamma(0.5, X * X)
            Else
                _Value = IncompleteGamma(0.5, X * X)
            End If
            Return _Value
        End Function

        ''' <summary>
        ''' Inverse Error
        ''' </summary>
        Public Shared Function InverseError(ByVal X As Double) As Double
            Dim _Value As Double
            If Double.IsNaN(X) Then Return Double.NaN
            If X = 0 Then Return 0
            ' Only +1 maps to infinity here; -1 reaches it through the sign flip below.
            If X = 1 Then Return Double.PositiveInfinity
            If X < 0 Then
                _Value = -InverseError(-X)
            Else
                ' Newton's method on Erf, starting at 0; Erf is concave for positive arguments,
                ' so the steps climb to the root without passing it.
                _Value = 0
                For i As Integer = 1 To MAX_ITERATIONS
                    ' The derivative of Erf is 2/√π·e^(-v²); from 0 the first step lands on
                    ' X·√π/2, e.g. 0.4431 for X = 0.5.
                    Dim nextValue As Double = _Value - (Erf(_Value) - X) / (2 / Sqrt(PI) * Exp(-_Value * _Value))
                    If nextValue = _Value Then Exit For
                    _Value = nextValue
                Next
            End If
            Return _Value
        End Function

#End Region

#Region "Factorials and Related Functions"

        ''' <summary>
        ''' Factorial
        ''' </summary>
        Public Shared Function Factorial(ByVal N As Integer) As Double
            If N < 0 Then Return Double.NaN
            ' Up to 20 the value is the exact Long from the table, widened to Double.
            If N <= 20 Then Return FactorialTable(N)
            ' Above 20 the result is approximate and becomes +Infinity past N = 170.
            Return Exp(LnGamma(N + 1))
        End Function

        ''' <summary>
        ''' LnFactorial
        ''' </summary>
        Public Shared Function LnFactorial(ByVal N As Integer) As Double
            If N < 0 Then Return Double.NaN
            ' 0! and 1! are both 1, whose log is 0.
            If N <= 1 Then Return 0
            If N <= 20 Then Return Log(FactorialTable(N))
            Return LnGamma(N + 1)
        End Function

        ''' <summary>
        ''' Binomial
        ''' </summary>
        Public Shared Function Binomial(ByVal N As Integer, ByVal K As Integer) As Double
            ' The order of these tests decides overlapping cases, e.g. K = 1 returns N before the
            ' K = N test.
            If K = 0 Then Return 1
            If K = 1 Then Return N
            If K = N Then Return 1
            If K = N + 1 Then Return 0
            ' CDbl on the first factor makes the whole product run in Double, so a large N does
            ' not overflow Integer.
            If K = 2 Then Return CDbl(N - 1) * N / 2
            If K = 3 Then Return CDbl(N - 2) * (N - 1) * N / 6
            If K = 4 Then Return CDbl(N - 3) * (N - 2) * (N - 1) * N / 24
            If K > N Then Return 0
            ' Rounds the log-factorial quotient to the nearest integer; Binomial(10,5) =
            ' 3628800/(120·120) = 252. A negative K that gets this far yields NaN through
            ' LnFactorial.
            Return Floor(0.5 + Exp(LnFactorial(N) - LnFactorial(K) - LnFactorial(N - K)))
        End Function

#End Region

#End Region

#End Region

#Region "Members"

        ''' <summary>
        ''' Fixed coefficients of the sum in LnGamma: C(0) is added as is and C(1) to C(14) are
        ''' divided by X+1 to X+14.
        ''' </summary>
        Private Shared ReadOnly C As Double() = New Double(14) {0.9999999999999971, 57.15623566586292, -59.59796035547549, _
                                                               14.136097974741746, -0.4919138160976202, 3.399464998481189E-05, _
                                                               4.652362892704858E-05, -9.837447530487956E-05, 0.0001580887032249125, _
                                                               -0.00021026444172410488, 0.00021743961811521265, -0.0001643181065367639, _
                                                               8.441822398385275E-05, -2.6190838401581408E-05, 3.6899182659531625E-06}

        ''' <summary>
        ''' Holds n! for n = 0 to 20 exactly; 21! would not fit in a Long, which is why Factorial
        ''' and LnFactorial switch to LnGamma above 20.
        ''' </summary>
        Private Shared ReadOnly FactorialTable As Long() = New Long(20) {1, 1, 2, 6, 24, 120, 720, 5040, 40320, 362880, _
                                                                        3628800, 39916800, 479001600, 6227020800, _
                                                                        87178291200, 1307674368000, 20922789888000, _
                                                                        355687428096000, 6402373705728000, _
                                                                        121645100408832000, 2432902008176640000}

#End Region

    End Class
End Namespace
