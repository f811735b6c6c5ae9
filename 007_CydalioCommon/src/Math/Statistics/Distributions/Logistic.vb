' Evaluates a logistic distribution from a location field and a positive scale field, and gives
' its moments, quartiles, density and cumulative probability from closed-form expressions. The
' instance PDF and CDF read the fields. The three-argument overloads take the location and scale
' directly. Scale stays zero until it is assigned, which makes the instance PDF and CDF return
' NaN; the setter maps any non-positive value to 1.
Imports Cydalio.Common.Strings
Imports Cydalio.Common.IO
Imports System.Drawing
Imports System.Math
Imports Cydalio.Common.Math.Matrix
Imports Cydalio.Common.Math.Geometry

Namespace Math.Statistics.Distributions
	Public Class Logistic
		Inherits DistributionBase

#Region "Constructors/Destructor"

#End Region

#Region "Properties"

		''' <summary>
		''' Location is used as mean, median and mode, because the density is symmetric about it.
		''' </summary>
		Private mvarLocation As Double
		Public Property Location() As Double
			Get
				Return mvarLocation
			End Get
			Set(ByVal Value As Double)
				mvarLocation = Value
			End Set
		End Property

		Private mvarScale As Double
		Public Property Scale() As Double
			Get
				Return mvarScale
			End Get
			Set(ByVal Value As Double)
				' A zero or negative scale is stored as 1, so the divisions in PDF and CDF keep a
				' positive divisor.
				If Value > 0 Then
					mvarScale = Value
				Else
					mvarScale = 1
				End If
			End Set
		End Property

		Public Overrides ReadOnly Property Name() As String
			Get
				Return "Logistic"
			End Get
		End Property

		Public Overrides ReadOnly Property AlternativeNames() As StringCollection
			Get
				Dim tmpCollection As StringCollection

				tmpCollection = New StringCollection
				tmpCollection.Add("")

				AlternativeNames = tmpCollection
			End Get
		End Property

		Public Overrides ReadOnly Property IsSimmetric() As Boolean
			Get
				Return True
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
				Return mvarLocation
			End Get
		End Property

		Public Overrides ReadOnly Property [Mod]() As Double
			Get
				Return mvarLocation
			End Get
		End Property

		Public Overrides ReadOnly Property Variance() As Double
			Get
				' The variance is (π·s)²/3; s = 1 gives about 3.29.
				Return (PI * mvarScale) ^ 2 / 3
			End Get
		End Property

		Public Overrides ReadOnly Property Skew() As Double
			Get
				Return 0
			End Get
		End Property

		Public Overrides ReadOnly Property Kurtosis() As Double
			Get
				' 1.2 is the excess kurtosis, measured on the scale where a normal curve scores 0.
				Return 1.2
			End Get
		End Property

		Public Overrides ReadOnly Property Quartile1() As Double
			Get
				' Setting 1/(1 + exp((μ−x)/s)) = 0.25 gives exp((μ−x)/s) = 3, so x = μ − s·ln 3,
				' about −1.099 for μ = 0 and s = 1.
				Return mvarLocation - mvarScale * Log(3)
			End Get
		End Property

		Public Overrides ReadOnly Property Quartile3() As Double
			Get
				Return mvarLocation + mvarScale * Log(3)
			End Get
		End Property

#End Region

#Region "Methods"

		Public Overrides Function MinCriticalValue(ByVal Percents As Double) As Double
			Return 0
		End Function

		Public Overrides Function MaxCriticalValue(ByVal Percents As Double) As Double
			Return 0
		End Function

		Public Overrides Function PDF(ByVal X As Double) As Double
			Dim A As Double
			Dim B As Double
			Dim PDFEx As Double
			Dim PDFRes As Double
			Dim CorrectParams As Boolean

			' This fails only before Scale is first assigned, because the setter never keeps a
			' non-positive value.
			CorrectParams = (mvarScale > 0)
			If CorrectParams Then
				B = 1 / mvarScale
				A = Abs(X - mvarLocation) / mvarScale
				' exp(z)/(1 + exp(z))² is the same for z and −z, so taking |X−μ| keeps the density
				' symmetric; at X = μ it gives 1/(4s), which is 0.125 for s = 2.
				PDFEx = B * Exp(A) / (1 + Exp(A)) ^ 2
			Else
				PDFEx = Double.NaN
			End If

			PDFRes = PDFEx
			Return PDFRes
		End Function

		Public Overloads Function PDF(ByVal X As Double, ByVal A As Double, ByVal B As Double) As Double
			Dim C As Double
			Dim D As Double
			Dim PDFEx As Double
			Dim PDFRes As Double
			Dim CorrectParams As Boolean

			' A is the location and B the scale; a non-positive B yields NaN, with no fallback to
			' 1.
			CorrectParams = (B > 0)
			If CorrectParams Then
				D = 1 / B
				C = Abs(X - A) / B
				PDFEx = D * Exp(C) / (1 + Exp(C)) ^ 2
			Else
				PDFEx = Double.NaN
			End If

			PDFRes = PDFEx
			Return PDFRes
		End Function

		Public Overrides Function CDF(ByVal X As Double) As Double
			Dim CDFRes As Double
			Dim B As Double
			Dim CDFEx As Double
			Dim CorrectParams As Boolean

			CorrectParams = (mvarScale > 0)
			If CorrectParams Then
				B = (mvarLocation - X) / mvarScale
				' For X = μ + s·ln 3, B = −ln 3 and Exp(B) = 1/3, giving 0.75, the value of
				' Quartile3. At X = μ the result is 0.5.
				CDFEx = 1 / (1 + Exp(B))
			Else
				CDFEx = Double.NaN
			End If

			CDFRes = CDFEx
			Return CDFRes
		End Function

		Public Overloads Function CDF(ByVal X As Double, ByVal A As Double, ByVal B As Double) As Double
			Dim CDFRes As Double
			Dim C As Double
			Dim CDFEx As Double
			Dim CorrectParams As Boolean

			CorrectParams = (B > 0)
			If CorrectParams Then
				' Same expression as the instance CDF, with the location and scale taken from A
				' and B.
				C = (A - X) / B
				CDFEx = 1 / (1 + Exp(C))
			Else
				CDFEx = Double.NaN
			End If

			CDFRes = CDFEx
			Return CDFRes
		End Function

#End Region

	End Class

End Namespace
