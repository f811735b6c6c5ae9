' Evaluates a Laplace distribution from two fields, a location and a positive scale, and reports
' its moments, quartiles, density and cumulative probability from closed-form expressions. The
' instance PDF and CDF read those fields. The three-argument overloads take the location and scale
' as arguments and never touch the fields. Scale holds zero until it is assigned, so the instance
' PDF and CDF return NaN until then. The setter turns any non-positive value into 1.
Imports Cydalio.Common.Strings
Imports Cydalio.Common.IO
Imports System.Drawing
Imports System.Math
Imports Cydalio.Common.Math.Matrix
Imports Cydalio.Common.Math.Geometry

Namespace Math.Statistics.Distributions
	Public Class Laplace
		Inherits DistributionBase

#Region "Constructors/Destructor"

#End Region

#Region "Properties"

		''' <summary>
		''' Location is returned unchanged as mean, median and mode, because the density is
		''' symmetric about it.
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
				' Zero or negative input is stored as 1, so the divisions by scale in PDF and CDF
				' stay defined; for example, Scale = -3 leaves the scale at 1.
				If Value > 0 Then
					mvarScale = Value
				Else
					mvarScale = 1
				End If
			End Set
		End Property

		Public Overrides ReadOnly Property Name() As String
			Get
				Return "Laplace"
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
				' The variance is 2b²; a scale of 2 gives 8.
				Return 2 * CDbl(mvarScale ^ 2)
			End Get
		End Property

		Public Overrides ReadOnly Property Skew() As Double
			Get
				Return 0
			End Get
		End Property

		Public Overrides ReadOnly Property Kurtosis() As Double
			Get
				' 3 is the excess kurtosis of this density, measured on the scale where a normal
				' curve scores 0.
				Return 3
			End Get
		End Property

		Public Overrides ReadOnly Property Quartile1() As Double
			Get
				' Setting 0.5·exp((x−μ)/b) = 0.25 gives x = μ − b·ln 2; with μ = 0 and b = 1 this
				' is about −0.693.
				Return mvarLocation - mvarScale * Log(2)
			End Get
		End Property

		Public Overrides ReadOnly Property Quartile3() As Double
			Get
				Return mvarLocation + mvarScale * Log(2)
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

			' This is false only while Scale has never been assigned, because the setter never
			' stores a non-positive value.
			CorrectParams = (mvarScale > 0)
			If CorrectParams Then
				B = 1 / (2 * mvarScale)
				A = -1 * (Abs(X - mvarLocation) / mvarScale)
				' The density is 1/(2b)·exp(−|x−μ|/b); with μ = 0, b = 2 and X = 2 it gives
				' 0.25·e⁻¹ ≈ 0.092, and the peak at X = μ is 1/(2b).
				PDFEx = B * Exp(A)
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

			' A is the location and B the scale; a non-positive B gives NaN instead of falling
			' back to 1.
			CorrectParams = (B > 0)
			If CorrectParams Then
				D = 1 / (2 * B)
				C = -1 * (Abs(X - A) / B)
				PDFEx = D * Exp(C)
			Else
				PDFEx = Double.NaN
			End If

			PDFRes = PDFEx
			Return PDFRes
		End Function

		Public Overrides Function CDF(ByVal X As Double) As Double
			Dim A As Double
			Dim CDFRes As Double
			Dim CDFEx As Double
			Dim CorrectParams As Boolean
			Dim AddedParam As Boolean

			CorrectParams = (mvarScale > 0)
			If CorrectParams Then
				' The absolute value in the density splits the CDF at the location, and X equal to
				' Location takes this branch, giving 0.5·e⁰ = 0.5.
				AddedParam = (X <= mvarLocation)
				If AddedParam Then
					A = (X - mvarLocation) / mvarScale
					CDFEx = 0.5 * Exp(A)
				Else
					A = (mvarLocation - X) / mvarScale
					' For X = μ + b·ln 2 the exponent is −ln 2, so the result is 1 − 0.25 = 0.75,
					' which matches Quartile3.
					CDFEx = 1 - 0.5 * Exp(A)
				End If
			Else
				CDFEx = Double.NaN
			End If

			CDFRes = CDFEx
			Return CDFRes
		End Function

		Public Overloads Function CDF(ByVal X As Double, ByVal A As Double, ByVal B As Double) As Double
			Dim C As Double
			Dim CDFRes As Double
			Dim CDFEx As Double
			Dim CorrectParams As Boolean
			Dim AddedParam As Boolean

			CorrectParams = (B > 0)
			If CorrectParams Then
				' The split uses the location argument A rather than the field.
				AddedParam = (X <= A)
				If AddedParam Then
					C = (X - A) / B
					CDFEx = 0.5 * Exp(C)
				Else
					C = (A - X) / B
					CDFEx = 1 - 0.5 * Exp(C)
				End If
			Else
				CDFEx = Double.NaN
			End If

			CDFRes = CDFEx
			Return CDFRes
		End Function

#End Region


	End Class
End Namespace
