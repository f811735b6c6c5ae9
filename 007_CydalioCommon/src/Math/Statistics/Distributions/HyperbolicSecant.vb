' Models a symmetric continuous distribution with a location and a positive scale, and supplies
' closed-form summary statistics plus density and cumulative functions for DistributionBase. Every
' moment and quartile is computed from the two fields behind Location and Scale, so each one
' changes as soon as either property is set. The PDF and CDF overloads that take A and B use the
' same formulas on the parameters passed in and neither read nor change the fields.
Imports Cydalio.Common.Strings

Namespace Math.Statistics.Distributions

Public Class  HyperbolicSecant
	Inherits DistributionBase

	Private mvarLocation As Double
	''' <summary>
	''' Starts at zero, so PDF and CDF return NaN until Scale has been assigned at least once.
	''' </summary>
	Private mvarScale As Double

	Public Property Location As Double
		Get
			Return mvarLocation
		End Get
		Set(ByVal value As Double)
			mvarLocation = value
		End Set
	End Property

	Public Property Scale As Double
		Get
			Return mvarScale
		End Get
		Set(ByVal value As Double)
			' Zero or negative input is replaced by 1 rather than rejected, so the scale stays
			' positive once it has been set.
			If value > 0 Then
				mvarScale = value
			Else
				mvarScale = 1
			End If
		End Set
	End Property

	Public Overrides ReadOnly Property Name As String
		Get
			Return "HyperbolicSecant"
		End Get
	End Property

	Public Overrides ReadOnly Property AlternativeNames As StringCollection
		Get			
			Dim Names As StringCollection						
			Names  = New StringCollection				
			Names.Add("Logistic")			
			Return Names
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

	Public Overrides ReadOnly Property Picture(Optional ByVal Width As Integer = 128, Optional ByVal Height As Integer = 72) As System.Drawing.Bitmap
		Get
			Dim C As System.Drawing.Bitmap = Nothing
			Return C
		End Get
	End Property

	Public Overrides ReadOnly Property Mean As Double
		Get
			Return mvarLocation
		End Get
	End Property

	Public Overrides ReadOnly Property Median As Double
		Get
			Return mvarLocation
		End Get
	End Property

	Public Overrides ReadOnly Property [Mod] As Double
		Get
			Return mvarLocation
		End Get
	End Property

	Public Overrides ReadOnly Property Variance As Double
		Get
			' Grows with the square of the scale: a scale of 2 gives π²·4/4 = π², about 9.87.
			Return System.Math.PI ^ 2 * mvarScale ^ 2 / 4
		End Get
	End Property

	Public Overrides ReadOnly Property Skew As Double
		Get
			Return 0
		End Get
	End Property

	Public Overrides ReadOnly Property Kurtosis As Double
		Get
			Return 2
		End Get
	End Property

	Public Overrides ReadOnly Property Quartile1 As Double
		Get
			' Solving CDF = 0.25 gives exp(k) = √2 − 1, so k = −ln(1 + √2), about 0.881 scale
			' units below the location.
			Return mvarLocation - mvarScale * System.Math.Log(1 + System.Math.Sqrt(2))
		End Get
	End Property

	Public Overrides ReadOnly Property Quartile3 As Double
		Get
			Return mvarLocation + mvarScale * System.Math.Log(1 + System.Math.Sqrt(2))
		End Get
	End Property

	Public Overrides Function MinCriticalValue(ByVal Percents As Double) As Double
		Dim Ris As Double
		Return Ris
	End Function

	Public Overrides Function MaxCriticalValue(ByVal Percents As Double) As Double
		Dim Ris As Double
		Return Ris
	End Function

	Public Overrides Function PDF(ByVal X As Double) As Double
		Dim Ris As Double
		Dim Zeta As Double
		Dim SechValue As Double
		Dim K As Double
		If mvarScale > 0 Then
			' K is the distance of X from the location, in scale units; the result is 1/(scale·π)
			' times the value Standard.SecH returns for K.
			K = (X - mvarLocation) / mvarScale
			Zeta = 1 / (mvarScale * System.Math.PI)
			SechValue = Standard.SecH(K)
			Ris = Zeta * SechValue
		Else
			Ris = Double.NaN
		End If
		Return Ris
	End Function

	Public Overloads Function PDF(ByVal X As Double, ByVal A As Double, ByVal B As Double) As Double
		Dim Ris As Double
		Dim Zeta As Double
		Dim SechValue As Double
		Dim K As Double
		If B > 0 Then
			K = (X - A) / B
			Zeta = 1 / (B * System.Math.PI)
			SechValue = Standard.SecH(K)
			Ris = Zeta * SechValue
		Else
			Ris = Double.NaN
		End If
		Return Ris
	End Function

	Public Overrides Function CDF(ByVal X As Double) As Double
		Dim Ris As Double
		Dim ScaleOK As Boolean
		ScaleOK = mvarScale > 0
		If ScaleOK Then
			' At X = location, exp(0) = 1 and atan(1) = π/4, so the result is 0.5; at X = location
			' + 0.881·scale, it is 2/π·atan(1+√2) = 0.75.
			Ris = 2 / System.Math.PI * System.Math.Atan(System.Math.Exp((X - mvarLocation) / mvarScale))
		Else
			Ris = Double.NaN
		End If
		Return Ris
	End Function

	Public Overloads Function CDF(ByVal X As Double, ByVal A As Double, ByVal B As Double) As Double
		Dim Ris As Double
		Dim ScaleOK As Boolean
		' Tests the B passed in rather than the stored scale, so a B of zero or less yields NaN
		' even when Scale holds a valid value.
		ScaleOK = B > 0
		If ScaleOK Then
			Ris = 2 / System.Math.PI * System.Math.Atan(System.Math.Exp((X - A) / B))
		Else
			Ris = Double.NaN
		End If
		Return Ris
	End Function

End Class

End Namespace
