Imports Cydalio.Common.Math.Statistics.Distributions

Namespace Math.Statistics.Distributions

	''' <summary>
	''' Fisk (i.e. Log Logistic) distribution.
	''' </summary>
	Public Class Fisk
		Inherits DistributionBase

		''' <summary>
		''' Fields start at 0, so every PDF and CDF call without explicit parameters returns NaN
		''' until Scale and Shape are set to positive values.
		''' </summary>
		Private mvarLocation As Double
		Private mvarScale As Double
		Private mvarShape As Double

		''' <summary>
		''' Gets or sets the location parameter.
		''' </summary>
		Public Property Location() As Double
			Get
				Return mvarLocation
			End Get
			Set(ByVal Value As Double)
				mvarLocation = Value
			End Set
		End Property

		''' <summary>
		''' Gets or sets the Ascale parameter.
		''' </summary>
		Public Property Scale() As Double
			Get
				Return mvarScale
			End Get
			Set(ByVal Value As Double)
				' A non-positive scale is not rejected but replaced by 1, so the stored scale is
				' always positive once set.
				If Value > 0 Then
					mvarScale = Value
				Else
					mvarScale = 1
				End If
			End Set
		End Property

		''' <summary>
		''' Gets or sets the Shape parameter.
		''' </summary>
		Public Property Shape() As Double
			Get
				Return mvarShape
			End Get
			Set(ByVal Value As Double)
				' Shape is clamped rather than rejected. A value above 100 is stored as 100, and
				' zero or a negative value becomes 1.
				If Value > 0 Then
					If Value <= 100 Then
						mvarShape = Value
					Else
						mvarShape = 100
					End If
				Else
					mvarShape = 1
				End If
			End Set
		End Property


		''' <summary>
		''' Gets the distribution name.
		''' </summary>
		Public Overrides ReadOnly Property Name() As String
			Get
				Return "Fisk"
			End Get
		End Property


		''' <summary>
		''' Gets the distribution other names.
		''' </summary>
		Public Overrides ReadOnly Property AlternativeNames() As Strings.StringCollection
			Get
				Dim S As Strings.StringCollection

				S = New Strings.StringCollection
				S.Add("Log Logistic")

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
			Dim A, B, Y As Double
			Dim IsInRange, Condition As Boolean

			' The support lies strictly above the location, so X equal to or below Location yields
			' NaN, not zero.
			IsInRange = mvarScale > 0 And mvarShape > 0 And X > mvarLocation
			If IsInRange Then
				' The Shape setter caps at 100, so any value stored through it passes this test.
				Condition = mvarShape <= 100
				If Condition Then
					' With t = (X - Location) / Scale, the density is (Shape / Scale) * t^(Shape -
					' 1) / (1 + t^Shape)^2. With location 0, scale 1 and shape 2 at X = 1: B = 2,
					' A = 4, Y = 0.5.
					B = mvarShape / mvarScale * Standard.Power((X - mvarLocation) / mvarScale, mvarShape - 1)
					A = (1 + Standard.Power((X - mvarLocation) / mvarScale, mvarShape)) ^ 2
					Y = B / A
				Else
					Y = Double.NaN
				End If
			Else
				Y = Double.NaN
			End If

			Return Y

		End Function

		''' <summary>
		''' Calculates the PDF for the given point.
		''' </summary>
		''' <param name="X">The point to compute the PDF.</param>
		''' <param name="A">The location parameter.</param>
		''' <param name="B">The Ascale parameter (lambda &gt; 0)</param>
		''' <param name="C">The Shape parameter.</param>
		''' <returns>Probability Dencity.</returns>
		Public Overloads Function PDF(ByVal X As Double, ByVal A As Double, ByVal B As Double, ByVal C As Double) As Double
			Dim Z, W As Double
			Dim D As Distributions.Normal
			Dim Y As Double
			Dim IsInRange, Condition As Boolean

			' These parameters bypass the property setters, so a non-positive B or C gives NaN
			' instead of being replaced.
			IsInRange = B > 0 And C > 0 And X > A

			If IsInRange Then
				Condition = C <= 100
				If Condition Then
					W = C / B * Standard.Power((X - A) / B, C - 1)
					Z = (1 + Standard.Power((X - A) / B, C)) ^ 2
					Y = W / Z
				Else
					' For C above 100 the density comes from a Normal built from A and B, whereas
					' PDF(X) returns NaN in that case.
					D = New Distributions.Normal(A, B)
					Y = D.PDF(X)
					D = Nothing
				End If
			Else
				Y = Double.NaN
			End If

			PDF = Y

		End Function

		''' <summary>
		''' Calculates the CDF for the given point.
		''' </summary>
		''' <param name="X">The point to compute the CDF.</param>
		''' <returns>Cumulative Probability.</returns>
		Public Overrides Function CDF(ByVal X As Double) As Double
			Dim Z As Double
			Dim IsInRange, Condition As Boolean

			IsInRange = mvarScale > 0 And mvarShape > 0 And X > mvarLocation
			If IsInRange Then
				Condition = mvarShape <= 100
				If Condition Then
					' 1 - 1 / (1 + t^Shape) equals t^Shape / (1 + t^Shape). At X = Location +
					' Scale it is 0.5 whatever the shape, and with shape 2 at t = 2 it is 1 - 1/5
					' = 0.8.
					Z = 1 - 1 / (1 + Standard.Power((X - mvarLocation) / mvarScale, mvarShape))
				Else
					Z = Double.NaN
				End If
			Else
				Z = Double.NaN
			End If

			CDF = Z

		End Function

		''' <summary>
		''' Calculates the CDF for the given point.
		''' </summary>
		''' <param name="X">The point to compute the CDF.</param>
		''' <param name="A">The location parameter.</param>
		''' <param name="B">The Ascale parameter (lambda &gt; 0)</param>
		''' <param name="C">The Shape parameter.</param>
		''' <returns>Cumulative Probability.</returns>
		Public Overloads Function CDF(ByVal X As Double, ByVal A As Double, ByVal B As Double, ByVal C As Double) As Double
			Dim D As Distributions.Normal
			Dim Z As Double
			Dim IsInRange, Condition As Boolean

			IsInRange = B > 0 And C > 0 And X > A
			If IsInRange Then
				Condition = C <= 100
				If Condition Then
					Z = 1 - 1 / (1 + Standard.Power((X - A) / B, C))
				Else
					' This uses the same Normal fallback as the four-argument PDF, so CDF and PDF
					' above shape 100 come from the same Normal.
					D = New Distributions.Normal(A, B)
					Z = D.CDF(X)
					D = Nothing
				End If
			Else
				Z = Double.NaN
			End If

			CDF = Z

		End Function

	End Class

End Namespace
