' Models the inverse Gaussian distribution with mean Location and shape Scale, giving closed-form
' moments, a density and a cumulative probability. The instance PDF and CDF read the two fields.
' Their overloads take location and scale as arguments and use no instance state. Both paths share
' the same formulas and return NaN unless every input is positive. CDF adds a standard normal term
' to a reflected term, which ReflectedTerm computes so that large scale-to-location ratios do not
' overflow.
Imports System.Drawing
Imports Cydalio.Common.Strings

Namespace Math.Statistics.Distributions

	Public Class InverseNormal
		Inherits DistributionBase

		''' <summary>
		''' Both fields stay 0 until their setters run, and until then PDF and CDF return NaN.
		''' </summary>
		Private mvarLocation As Double
        Private mvarScale As Double

        Public Property Location() As Double
            Get
                Return mvarLocation
            End Get
            Set(ByVal Value As Double)
                ' Any value not above zero is replaced by 1 rather than rejected. NaN is replaced
                ' too, because the comparison is then false.
                If Value > 0 Then
                Else
                    Value = 1
                End If
                mvarLocation = Value
            End Set
        End Property
        Public Property Scale() As Double
            Get
                Return mvarScale
            End Get
            Set(ByVal Value As Double)
                If Value > 0 Then
                Else
                    Value = 1
                End If
                mvarScale = Value
            End Set
        End Property
        Public Overrides ReadOnly Property Name() As String
            Get
                Return "Inverse Normal"
            End Get
        End Property
		Public Overrides ReadOnly Property AlternativeNames() As StringCollection
			Get
                Dim Retval As StringCollection
                Retval = New StringCollection
                Retval.Add("")
                Return Retval
			End Get
		End Property
		Public Overrides ReadOnly Property IsSimmetric() As Boolean
			Get
                Return False
			End Get
		End Property
		Public Overrides ReadOnly Property IsContinous() As Boolean
			Get
                Return True
			End Get
		End Property
        Public Overrides ReadOnly Property Picture(Optional ByVal Width As Integer = 128, Optional ByVal Height As Integer = 72) As Bitmap
            Get
                Return Nothing
            End Get
        End Property


		Public Overrides ReadOnly Property Mean() As Double
			Get
				Return mvarLocation
			End Get
		End Property
		Public Overrides ReadOnly Property Median() As Double
			Get
                Return Double.NaN
			End Get
		End Property
		Public Overrides ReadOnly Property [Mod]() As Double
			Get
                ' Mode of the distribution; with Location 1 and Scale 1 it is 0.5 * (Sqrt(13) -
                ' 3), about 0.303.
                Return mvarLocation / (2 * mvarScale) * (System.Math.Sqrt(9 * mvarLocation ^ 2 + 4 * mvarScale ^ 2) - 3 * mvarLocation)
			End Get
		End Property
		Public Overrides ReadOnly Property Variance() As Double
			Get
				Return mvarLocation ^ 3 / mvarScale
			End Get
		End Property
		Public Overrides ReadOnly Property Skew() As Double
			Get
				Return 3 * System.Math.Sqrt(mvarLocation / mvarScale)
			End Get
		End Property
		Public Overrides ReadOnly Property Kurtosis() As Double
			Get
				' With Location 2 and Scale 1 this gives 30, while Skew gives 3 * Sqrt(2).
				Return 15 * (mvarLocation / mvarScale)
			End Get
		End Property
		Public Overrides ReadOnly Property Quartile1() As Double
			Get
                Return Double.NaN
			End Get
		End Property
		Public Overrides ReadOnly Property Quartile3() As Double
			Get
                Return Double.NaN
			End Get
		End Property


		Public Overrides Function MinCriticalValue(ByVal Percents As Double) As Double
		End Function
		Public Overrides Function MaxCriticalValue(ByVal Percents As Double) As Double
		End Function


		Public Overrides Function PDF(ByVal X As Double) As Double
			Dim A As Double
			Dim B As Double
			Dim C As Double
            Dim D As Boolean

            ' And evaluates all three comparisons. An X of zero or below lies outside the support
            ' and yields NaN rather than 0.
            D = mvarLocation > 0 And mvarScale > 0 And X > 0
            If D = True Then
                B = System.Math.Sqrt(mvarScale / (2 * System.Math.PI * X ^ 3))
                ' The exponent is -Scale*(X-Location)^2/(2*Location^2*X). With X, Location and
                ' Scale all 1 it is 0, so the density is Sqrt(1/(2*Pi)), about 0.399.
                A = -mvarScale / (2 * X) * ((X - mvarLocation) / mvarLocation) ^ 2
                C = B * System.Math.Exp(A)
            Else
                C = Double.NaN
            End If
            PDF = C
		End Function
        ''' <summary>
        ''' Same density with A as location and B as scale, for callers without a configured
        ''' instance; it does not touch the fields.
        ''' </summary>
        Public Overloads Function PDF(ByVal X As Double, ByVal A As Double, ByVal B As Double) As Double
            Dim C As Double
            Dim D As Double
            Dim E As Double
            Dim F As Boolean

            F = A > 0 And B > 0 And X > 0
            If F = True Then
                D = System.Math.Sqrt(B / (2 * System.Math.PI * X ^ 3))
                C = -B / (2 * X) * ((X - A) / A) ^ 2
                E = D * System.Math.Exp(C)
            Else
                E = Double.NaN
            End If
            PDF = E
        End Function
		Public Overrides Function CDF(ByVal X As Double) As Double
			Dim A As Double
			Dim B As Double
			Dim C As Double
			Dim D As Boolean

            D = mvarLocation > 0 And mvarScale > 0 And X > 0
            If D = True Then
                C = System.Math.Sqrt(mvarScale / X)
                B = (2 * mvarScale) / mvarLocation
                ' With X, Location and Scale all 1, C is 1 and B is 2. The first term is
                ' StdNormalCDF(0) = 0.5 and the reflected term is Exp(2) * StdNormalCDF(-2), about
                ' 0.168, giving about 0.668.
                A = SpecialFunctions.StdNormalCDF(C * ((X - mvarLocation) / mvarLocation)) + ReflectedTerm(B, C * ((X + mvarLocation) / mvarLocation))
            Else
                A = Double.NaN
            End If
            CDF = A
        End Function
        ''' <summary>
        ''' Same calculation as CDF, with A as location and B as scale.
        ''' </summary>
        Public Overloads Function CDF(ByVal X As Double, ByVal A As Double, ByVal B As Double) As Double
            Dim C As Double
            Dim D As Double
            Dim E As Double
            Dim F As Boolean

            F = A > 0 And B > 0 And X > 0
            If F = True Then
                E = System.Math.Sqrt(B / X)
                D = (2 * B) / A
                C = SpecialFunctions.StdNormalCDF(E * ((X - A) / A)) + ReflectedTerm(D, E * ((X + A) / A))
            Else
                C = Double.NaN
            End If
            CDF = C
        End Function

        Private Shared Function ReflectedTerm(ByVal B As Double, ByVal T As Double) As Double
            ' Exp(B) * StdNormalCDF(-T). Exp(B) goes beyond the Double range to infinity once B
            ' (2*scale/location) passes about 709; then the asymptotic tail series for large T
            ' is used, so that Exp(B) is never formed on its own. Here T * T is at least 2 * B.
            Dim ExpB As Double = System.Math.Exp(B)
            If Not Double.IsInfinity(ExpB) Then Return ExpB * SpecialFunctions.StdNormalCDF(-T)
            ' R feeds the series 1 - 1/T^2 + 3/T^4 - 15/T^6, written in nested form.
            Dim R As Double = 1 / (T * T)
            ' Folding Exp(B) and the Gaussian factor Exp(-T^2/2) into one exponent keeps that
            ' exponent at or below zero, so the product stays finite.
            Return System.Math.Exp(B - T * T / 2) / (T * System.Math.Sqrt(2 * System.Math.PI)) * (1 - R * (1 - 3 * R * (1 - 5 * R)))
        End Function

	End Class

End Namespace
