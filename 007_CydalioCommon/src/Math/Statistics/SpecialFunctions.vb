Namespace Math.Statistics
	''' <summary>
	''' Provides special functions which often occur in mathematical and statistical contexts.
	''' </summary>
	Public Class SpecialFunctions

#Region " Private Variables "
		''' <summary>The minimum range count</summary>
		Private Const MIN_RANGE_COUNT As Integer = 5
		''' <summary>The maximum number of iterations</summary>
		Private Const MAX_ITERATIONS As Integer = 169

		''' <summary>The error bound for a critical argument</summary>
		Private Const ERR_CRITICAL_ARGUMENT As Double = 3.481353963319071
		''' <summary>The error bound for a critical value</summary>
		Private Const ERR_CRITICAL_VALUE As Double = 0.999847504818
		''' <summary>Predefined constants C0..C14 used for computing LnGamma() and Gamma()</summary>
		Private Shared ReadOnly C() As Double
		''' <summary>A table of the factorials 0! .. 20!</summary>
		Private Shared ReadOnly FactorialTable() As Long
#End Region

#Region " Shared Constructors "
		''' <summary>Shared initalizer</summary>
		Shared Sub New()
			C = New Double() {0.9999999999999971, 57.15623566586292, -59.59796035547549, 14.136097974741746, -0.4919138160976202, 3.399464998481189E-05, 4.652362892704858E-05, -9.837447530487956E-05, 0.0001580887032249125, -0.00021026444172410488, 0.00021743961811521265, -0.0001643181065367639, 8.441822398385275E-05, -2.6190838401581408E-05, 3.6899182659531625E-06}
			' New Long(20) has 21 slots, indexed 0..20.
			FactorialTable = New Long(20) {1, 1, 2, 6, 24, 120, 720, 5040, 40320, 362880, 3628800, 39916800, 479001600, 6227020800, 87178291200, 1307674368000, 20922789888000, 355687428096000, 6402373705728000, 121645100408832000, 2432902008176640000}
		End Sub
#End Region

		''' <summary>
		''' For non-positive P or Q, LnGamma returns NaN, so the result is NaN.
		''' </summary>
		Public Shared Function Beta(ByVal P As Double, ByVal Q As Double) As Double

			' Provides detailed comments about the method
			' of computing the Beta function.
			'
			' Since the relation
			'
			'      Beta(P,Q) = Gamma(P)Gamma(Q)/Gamma(P+Q)             (8.1)
			'
			' holds also for any complex values, the left-hand function
			' is analytically continued by this formula to the whole complex
			' plane (except non-positive integer values of P or Q). To avoid
			' rounding error when the arguments P, Q are large, use
			'
			'      ln|Beta(P,Q)| = ln|Gamma(P)| + ln|Gamma(Q)|-ln|Gamma(P+Q)| (8.2)

			Return System.Math.Exp(LnGamma(P) + LnGamma(Q) - LnGamma(P + Q))


		End Function

		Public Shared Function BetaIncomplete(ByVal X As Double, ByVal A As Double, ByVal B As Double) As Double
			'      Returns incomplete beta integral of the arguments, evaluated
			'      from zero to x.  The function is defined as
			'
			'          Beta(x) = gamma(a+b)/(gamma(a)*gamma(b)) * integral from
			'          0 to x of the function t**(a-1) (1-t)**(b-1) dt.
			'
			'       The domain of definition is 0 <= x <= 1.

			Dim ans, factor, sum, denom As Double
			Dim ik As Integer
			Dim isZero, isInfinite As Boolean

			sum = 0.0
			factor = System.Math.Pow(X, A) * System.Math.Pow(1.0 - X, B)
			factor /= A * Beta(A, B)

			For ik = 0 To MAX_ITERATIONS
				denom = Beta(A + B, ik + 1)
				' The series ends once this Beta value underflows to zero, because dividing by it
				' would give infinity.
				isZero = (denom = 0.0)
				If isZero Then Exit For

				sum += System.Math.Pow(X, ik + 1) * (Beta(A + 1.0, ik + 1) / denom)

				' An overflowing sum is clamped to the largest finite magnitude of the same sign.
				isInfinite = Double.IsInfinity(sum + 1.0)
				If isInfinite Then
					If Double.IsPositiveInfinity(sum + 1.0) Then
						sum = Double.MaxValue
						Exit For
					ElseIf Double.IsNegativeInfinity(sum + 1.0) Then
						sum = Double.MinValue
						Exit For
					End If
				End If
			Next

			ans = factor * (1.0 + sum)
			Return ans

		End Function

		''' <summary>
		''' Evaluates the Bessel function of the first kind of the given order.
		''' </summary>
		''' <param name="X">The argument</param>
		''' <param name="A">The order</param>
		''' <remarks>The summation stops when a term or the partial sum overflows.</remarks>
		Public Shared Function Bessel1(ByVal X As Double, ByVal A As Long) As Double

			Dim K2 As Double
			Dim smt As Double
			Dim k As Double
			Dim k1 As Double
			Dim ik As Integer
			Dim isOverflow As Boolean

			smt = 0.0

			For ik = 0 To MAX_ITERATIONS

				k = Standard.Power(-1, ik) * Standard.Power(X / 2.0, A + 2 * ik)

				k1 = Standard.Factorial681(ik) * Gamma(ik + A + 1)

				' When the denominator overflows, the partial sum so far is returned instead of
				' infinity or NaN.
				isOverflow = Double.IsInfinity(k1) Or Double.IsNaN(k1)
				If isOverflow Then Exit For

				K2 = k / k1

				' This stops before an overflowing term is added, so the result stays finite.
				isOverflow = Double.IsInfinity(smt + K2) Or Double.IsNaN(smt + K2)
				If isOverflow Then Exit For

				smt += K2
			Next

			Return smt

		End Function

		Public Shared Function Binomial(ByVal N As Integer, ByVal K As Integer) As Double
			Return NumericLibrary1.SpecialFunctions.Binomial(N, K)
		End Function

		''' <summary>
		''' Returns the value of the digamma function.
		''' </summary>
		''' <remarks>The digamma function is defined to be the logarithmic derivative of the gamma function.</remarks>
		Public Shared Function Digamma(ByVal X As Double) As Double

		End Function

		''' <summary>
		''' Returns the value of the error function.
		''' </summary>
		''' <param name="X">The argument</param>
		Public Shared Function Erf(ByVal X As Double) As Double

			Dim ANS As Double
			Dim xsq As Double

			Dim isNaN As Boolean

			' NaN arguments are propagated as the result
			' -------------------------------------------------

			isNaN = Double.IsNaN(X)
			If isNaN Then Return Double.NaN

			' Zero argument
			' -------------------------------------------------

			If X = 0.0 Then Return 0.0

			' Infinite argument
			' -------------------------------------------------

			If Double.IsPositiveInfinity(X) Then Return 1.0
			If Double.IsNegativeInfinity(X) Then Return -1.0

			xsq = X * X
			If X < 0.0 Then
				' Erf(x) = sign(x) * P(1/2, x^2), where P is the normalized lower incomplete gamma
				' function.
				ANS = -GammaIncomplete(0.5, xsq)
			Else
				ANS = GammaIncomplete(0.5, xsq)
			End If

			Return ANS
		End Function

		''' <summary>
		''' Evaluates the complementary error function.
		''' </summary>
		''' <param name="X">The argument</param>
		Public Shared Function Erfc(ByVal X As Double) As Double

			Erfc = 1.0 - Erf(X)

		End Function

		''' <summary>
		''' Returns the natural logarithm of N factorial.
		''' </summary>
		''' <param name="N">The argument</param>
		Public Shared Function LnFactorial(ByVal N As Integer) As Double

			Dim bltz As Boolean

			' Check the argument range
			' ------------------------------------------
			bltz = (N < 0)
			If bltz Then Return Double.NaN

			Select Case N

				Case Is <= 1
					Return 0.0
				Case Is <= 20
					' 20! is the largest factorial that fits in a Long, so the table stops there.
					' For N = 5, this gives ln 120.
					Return System.Math.Log(FactorialTable(N))
				Case Else
					' ln N! = ln Gamma(N + 1) for larger N.
					Return LnGamma(N + 1)

			End Select

		End Function

		''' <summary>
		''' Returns the natural logarithm of the gamma function.
		''' </summary>
		''' <param name="X">The argument.</param>
		Public Shared Function LnGamma(ByVal X As Double) As Double

			Dim tmp As Double
			Dim ser As Double
			Dim k As Double

			Dim bad As Boolean

			' g must stay matched to the coefficients in C; changing one without the other breaks
			' the approximation.
			Const g As Double = 4.7421875

			' NaN arguments are propagated as the result
			' -------------------------------------------------

			bad = Double.IsNaN(X)

			' Defined for positive arguments only; for negative and zero argument 
			' result is not defined (should be positive infinity)
			' -------------------------------------------------

			bad = bad OrElse (X <= 0.0)
			If bad Then Return Double.NaN

			ser = 0.0
			' C(1)..C(14) are divided by X + 1 .. X + 14, and the constant C(0) is added after the
			' loop, so the order of C must not change.
			For i As Integer = 1 To C.Length - 1
				ser += C(i) / (X + i)
			Next
			ser += C(0)

			' With k = X + g + 0.5 this gives ln Gamma(X + 1); subtracting ln X then yields ln
			' Gamma(X), because Gamma(X) = Gamma(X + 1) / X.
			k = X + g + 0.5
			' 0.5 * ln( 2 * pi )
			tmp = (X + 0.5) * System.Math.Log(k) - k + 0.5 * System.Math.Log(2.0 * System.Math.PI) + System.Math.Log(ser) - System.Math.Log(X)

			Return tmp

		End Function

		''' <summary>
		''' Returns the gamma function.
		''' </summary>
		''' <param name="X">The argument.</param>
		Public Shared Function Gamma(ByVal X As Double) As Double

			Dim bad As Boolean

			' NaN arguments are propagated as the result
			' -------------------------------------------------
			bad = Double.IsNaN(X)

			' Defined for positive arguments only; for negative and zero argument 
			' result is not defined (should be positive infinity)
			' -------------------------------------------------

			bad = bad OrElse (X <= 0.0)
			If bad Then Return Double.NaN

			' Exp overflows to positive infinity once X exceeds about 171.6.
			Return System.Math.Exp(LnGamma(X))

		End Function

		''' <summary>
		''' Calculates the normalized incomplete gamma function.
		''' </summary>
		''' <param name="A">Order of the function.</param>
		''' <param name="X">Upper limit of integration.</param>
		''' <remarks>
		''' Same as NumericLibrary1.SpecialFunctions.IncompleteGamma: the power series, or for X at
		''' least A + 1 its continued fraction.
		''' </remarks>
		Public Shared Function GammaIncomplete(ByVal A As Double, ByVal X As Double) As Double
			Return NumericLibrary1.SpecialFunctions.IncompleteGamma(A, X)
		End Function

		''' <summary>
		''' Returns the value of the standard normal cumulative distribution function.
		''' </summary>
		''' <param name="X">The argument.</param>
		Public Shared Function StdNormalCDF(ByVal X As Double) As Double

			Dim N, y As Double

			' Phi(x) = (1 + erf(x / sqrt 2)) / 2. For example, X = 0 gives 0.5.
			N = X / System.Math.Sqrt(2.0)

			y = 0.5 + 0.5 * Erf(N)

			Return y

		End Function

		''' <summary>
		''' Returns the Riemann zeta function.
		''' </summary>
		''' <param name="X">The argument.</param>
		Public Shared Function Zeta(ByVal X As Double) As Double

			Dim iX As Integer
			Dim W, s As Double

			Dim bad As Boolean

			' Matching on a Double only hits the table for exactly 0, 2, 4, 6, 8 or 10. Every
			' other argument takes the partial sum of the first MAX_ITERATIONS terms.
			Select Case X

				Case 0
					Return -0.5

				Case 2
					Return 1.6449340668482264

				Case 4
					Return 1.082323233711138

				Case 6
					Return 1.017343061984449

				Case 8
					Return 1.004077356197944

				Case 10
					Return 1.0009945751278178

				Case Else
					For iX = 1 To MAX_ITERATIONS

						W = Standard.Power(1 / iX, X)
						bad = Double.IsInfinity(W) Or Double.IsNaN(W)
						If bad Then Exit For
						s += W
					Next

					Return s

			End Select

		End Function

	End Class
End Namespace
