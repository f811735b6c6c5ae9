Imports Cydalio.Common.Math.Statistics.Distributions

Namespace Math.Statistics.Distributions

	''' <summary>
	''' Fisher-Snedecor F distrubution.
	''' </summary>
	Public Class Fisher
		Inherits DistributionBase

		''' <summary>
		''' Shape values are stored as set, with no range check, and PDF reads them directly.
		''' </summary>
		Dim mvarShape1 As Double
		Dim mvarShape2 As Double

		''' <summary>
		''' Gets or sets the location parameter.
		''' </summary>
		Public Property Location() As Double
			Get
				' This distribution uses only the two shape parameters, so Location always reads
				' NaN and a set value is discarded.
				Return Double.NaN
			End Get
			Set(ByVal Value As Double)
			End Set
		End Property

		''' <summary>
		''' Gets or sets the scale parameter.
		''' </summary>
		Public Property Scale() As Double
			Get
				' As with Location, Scale always reads NaN and ignores assignments.
				Return Double.NaN
			End Get
			Set(ByVal Value As Double)
			End Set
		End Property

		''' <summary>
		''' Gets or sets the shape 1 parameter.
		''' </summary>
		Public Property Shape1() As Double
			Get
				Return mvarShape1
			End Get
			Set(ByVal Value As Double)
				mvarShape1 = Value
			End Set
		End Property

		''' <summary>
		''' Gets or sets the shape 2 parameter.
		''' </summary>
		Public Property Shape2() As Double
			Get
				Return mvarShape2
			End Get
			Set(ByVal Value As Double)
				mvarShape2 = Value
			End Set
		End Property


		''' <summary>
		''' Gets the distribution name.
		''' </summary>
		Public Overrides ReadOnly Property Name() As String
			Get
				Return "Fisher F"
			End Get
		End Property


		''' <summary>
		''' Gets the distribution other names.
		''' </summary>
		Public Overrides ReadOnly Property AlternativeNames() As Strings.StringCollection
			Get
				Dim S As Strings.StringCollection

				S = New Strings.StringCollection
				S.Add("Fisher F")
				S.Add("Snedecor F")
				S.Add("Fisher-Snedecor F")
				S.Add("F")

				Return S
			End Get
		End Property
		''' <summary>
		''' Gets if the distribution is simmetric.
		''' </summary>
		Public Overrides ReadOnly Property IsSimmetric() As Boolean
			Get
				Return False
			End Get
		End Property


		''' <summary>
		''' Gets if the distribution is continous.
		''' </summary>
		Public Overrides ReadOnly Property IsContinous() As Boolean
			Get
				Return True
			End Get
		End Property

		''' <summary>
		''' Gets a Bitmap displaying the PDF.
		''' </summary>
		Public Overrides ReadOnly Property Picture(Optional ByVal Width As Integer = 128, Optional ByVal Height As Integer = 72) As System.Drawing.Bitmap
			Get
				Return Nothing
			End Get
		End Property

		''' <summary>
		''' Gets the distribution mean.
		''' </summary>
		Public Overrides ReadOnly Property Mean() As Double
			Get

			End Get
		End Property

		''' <summary>
		''' Gets the distribution median.
		''' </summary>
		Public Overrides ReadOnly Property Median() As Double
			Get

			End Get
		End Property

		''' <summary>
		''' Gets the distribution mode.
		''' </summary>
		Public Overrides ReadOnly Property [Mod]() As Double
			Get

			End Get
		End Property

		''' <summary>
		''' Gets the distribution variance.
		''' </summary>
		Public Overrides ReadOnly Property Variance() As Double
			Get

			End Get
		End Property

		''' <summary>
		''' Gets the distribution skew.
		''' </summary>
		Public Overrides ReadOnly Property Skew() As Double
			Get

			End Get
		End Property

		''' <summary>
		''' Gets the distribution kurtosis.
		''' </summary>
		Public Overrides ReadOnly Property Kurtosis() As Double
			Get

			End Get
		End Property

		''' <summary>
		''' Gets the distribution 1st quartile.
		''' </summary>
		Public Overrides ReadOnly Property Quartile1() As Double
			Get

			End Get
		End Property

		''' <summary>
		''' Gets the distribution 3rd quartile.
		''' </summary>
		Public Overrides ReadOnly Property Quartile3() As Double
			Get

			End Get
		End Property

		''' <summary>
		''' Gets left-tail critical value for the given percents.
		''' </summary>
		Public Overrides Function MinCriticalValue(ByVal Percents As Double) As Double

		End Function

		''' <summary>
		''' Gets right-tail critical value for the given percents.
		''' </summary>
		Public Overrides Function MaxCriticalValue(ByVal Percents As Double) As Double

		End Function


		''' <summary>
		''' Calculates the PDF for the given point.
		''' </summary>
		''' <param name="X">The point to compute the PDF.</param>
		''' <returns>Probability Dencity.</returns>
		Public Overrides Function PDF(ByVal X As Double) As Double
			' Computes the F density as B / A, with B collecting the terms above the fraction bar
			' and A those below. With both shapes at 2 and X = 1: B = 2^1 * 2^1 * Gamma(2) * 1^0 =
			' 4, A = Gamma(1) * Gamma(1) * (2 + 2)^2 = 16, so Y = 0.25.
			Dim A, B, Y As Double

			' These powers grow quickly. With both shapes at 400, 400^200 already exceeds the
			' Double range and becomes infinity, so B and A can both overflow and their quotient
			' becomes NaN.
			B = mvarShape1 ^ (mvarShape1 / 2) * mvarShape2 ^ (mvarShape2 / 2)

			B *= SpecialFunctions.Gamma((mvarShape1 + mvarShape2) / 2)

			' X is not range checked. For negative X with a non-integer exponent the ^ operator
			' yields NaN. At X = 0 with shape 1 below 2 the exponent is negative, which gives
			' infinity.
			B *= X ^ (mvarShape1 / 2 - 1)

			A = SpecialFunctions.Gamma(mvarShape1 / 2) * SpecialFunctions.Gamma(mvarShape2 / 2)

			A *= (X * mvarShape1 + mvarShape2) ^ ((mvarShape1 + mvarShape2) / 2)

			Y = B / A

			Return Y

		End Function

		''' <summary>
		''' Calculates the PDF for the given point.
		''' </summary>
		''' <param name="X">The point to compute the PDF.</param>
		''' <param name="C">The shape 1 parameter.</param>
		''' <param name="D">The shape 2 parameter.</param>
		''' <returns>Probability Dencity.</returns>
		Public Overloads Function PDF(ByVal X As Double, ByVal C As Double, ByVal D As Double) As Double
			' Same formula as PDF(X), with C and D standing for shape 1 and shape 2. The stored
			' shapes are neither read nor changed.
			Dim A, B, Y As Double

			B = C ^ (C / 2) * D ^ (D / 2)

			B *= SpecialFunctions.Gamma((C + D) / 2)

			B *= X ^ (C / 2 - 1)

			A = SpecialFunctions.Gamma(C / 2) * SpecialFunctions.Gamma(D / 2)

			A *= (X * C + D) ^ ((C + D) / 2)

			Y = B / A

			Return Y

		End Function

		''' <summary>
		''' Calculates the CDF for the given point.
		''' </summary>
		''' <param name="X">The point to compute the CDF.</param>
		''' <returns>Cumulative Probability.</returns>
		Public Overrides Function CDF(ByVal X As Double) As Double

		End Function


		''' <summary>
		''' Calculates the CDF for the given point.
		''' </summary>
		''' <param name="X">The point to compute the CDF.</param>
		''' <param name="C">The shape 1 parameter.</param>
		''' <param name="D">The shape 2 parameter.</param>
		''' <returns>Cumulative Probability.</returns>
		Public Overloads Function CDF(ByVal X As Double, ByVal C As Double, ByVal D As Double) As Double

		End Function

	End Class

End Namespace
