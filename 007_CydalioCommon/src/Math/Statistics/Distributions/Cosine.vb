Option Strict On
Option Explicit On 

Imports Cydalio.Common.Strings

Namespace Math.Statistics.Distributions
    ''' <summary>
    ''' Provides static functions for cosine distribution
    ''' </summary>
    ''' <remarks>
    ''' PDF  [1d / (2d * mvarScale * Math.Pi) * (1d + Math.Cos((X - mvarLocation)/mvarScale)]
    ''' CDF  [0.159154943091895d * (Math.Pi + (X -mvarLocation)/mvarScale + Math.Sin((X-mvarLocation)/mvarScale))]
    ''' </remarks>
    Public Class Cosine
        Inherits DistributionBase
        ''' <summary>
        ''' Default Distribution Location
        ''' </summary>
        Private mvarLocation As Double
        ''' <summary>
        ''' Default Distribution Scale
        ''' </summary>
        Private mvarScale As Double

        ''' <summary>
        ''' Gets or sets the distribution location.
        ''' </summary>
        ''' <value>The location of the distribution.</value>
        Public Property Location() As Double
            Get
                Return mvarLocation
            End Get
            Set(ByVal Value As Double)
                mvarLocation = Value
            End Set
        End Property
        ''' <summary>
        ''' Gets or sets the distribution scale.
        ''' If less than or equal to 0, becomes 1
        ''' </summary>
        ''' <value>The distribution scale.</value>
        Public Property Scale() As Double
            Get
                Return mvarScale
            End Get
            Set(ByVal Value As Double)
                ' Zero and negative values become 1. NaN fails this test and is stored as given.
                If Value <= 0 Then
                    mvarScale = 1
                Else
                    mvarScale = Value
                End If
            End Set
        End Property
        ''' <summary>
        ''' The distributin's name
        ''' </summary>
        Public Overrides ReadOnly Property Name() As String
            Get
                Return "Cosine"
            End Get
        End Property
        ''' <summary>
        ''' Distribution Parameters' names
        ''' </summary>
        Public Overrides ReadOnly Property AlternativeNames() As StringCollection
            Get
                Dim Out As StringCollection = New StringCollection
                Out.Add("")
                Return Out
            End Get
        End Property
        ''' <summary>
        ''' Repesents the distribution type
        ''' </summary>
        Public Overrides ReadOnly Property IsSimmetric() As Boolean
            Get
                Return True
            End Get
        End Property
        ''' <summary>
        ''' Repesents the distribution type
        ''' </summary>
        Public Overrides ReadOnly Property IsContinous() As Boolean
            Get
                Return True
            End Get
        End Property
        ''' <summary>
        ''' Chart of the pdf of Distribution 
        ''' Current distribution parameters
        ''' </summary>
        ''' <param name="Width">Chart width</param>
        ''' <param name="Height">Chart height</param>
        Public Overrides ReadOnly Property Picture(Optional ByVal Width As Integer = 128, Optional ByVal Height As Integer = 72) As System.Drawing.Bitmap
            Get
                Return Nothing
            End Get
        End Property
        ''' <summary>
        ''' Mean parameter
        ''' </summary>
        Public Overrides ReadOnly Property Mean() As Double
            Get
                ' Mean, median and mode all equal Location because the density is symmetric about
                ' it.
                Return mvarLocation
            End Get
        End Property
        ''' <summary>
        ''' Median parameter
        ''' </summary>
        Public Overrides ReadOnly Property Median() As Double
            Get
                Return mvarLocation
            End Get
        End Property
        ''' <summary>
        ''' Mod parameter
        ''' </summary>
        Public Overrides ReadOnly Property [Mod]() As Double
            Get
                Return mvarLocation
            End Get
        End Property
        ''' <summary>
        ''' Variance parameter
        ''' </summary>
        Public Overrides ReadOnly Property Variance() As Double
            Get
                ' (π²/3 − 2) ≈ 1.2899, so Scale 2 gives about 5.16.
                Return ((System.Math.PI ^ 2) / 3 - 2) * mvarScale ^ 2
            End Get
        End Property
        ''' <summary>
        ''' Skew parameter
        ''' </summary>
        Public Overrides ReadOnly Property Skew() As Double
            Get
                ' Zero because the density is symmetric about Location.
                Return 0
            End Get
        End Property
        ''' <summary>
        ''' Kurtosis parameter
        ''' </summary>
        Public Overrides ReadOnly Property Kurtosis() As Double
            Get
                ' Fixed value that does not depend on Location or Scale.
                Return -0.5938
            End Get
        End Property
        ''' <summary>
        ''' 1st Quartile
        ''' (If Exists)
        ''' </summary>
        Public Overrides ReadOnly Property Quartile1() As Double
            Get
                ' The CDF equals 0.25 here. With Scale 1, (π − 0.8317 − sin 0.8317)/(2π) = (3.1416
                ' − 0.8317 − 0.7390)/6.2832 ≈ 0.25.
                Return mvarLocation - 0.8317 * mvarScale
            End Get
        End Property
        ''' <summary>
        ''' 3rd Quartile
        ''' (If Exists)
        ''' </summary>
        Public Overrides ReadOnly Property Quartile3() As Double
            Get
                ' Mirror of Quartile1 about Location, where the CDF reaches 0.75.
                Return mvarLocation + 0.8317 * mvarScale
            End Get
        End Property
        ''' <summary>
        ''' Minimum Critical Value
        ''' </summary>
        ''' <param name="Percents">Percents</param>
        Public Overrides Function MinCriticalValue(ByVal Percents As Double) As Double

        End Function
        ''' <summary>
        ''' Maximum Critical Value
        ''' </summary>
        ''' <param name="Percents">Percents</param>
        Public Overrides Function MaxCriticalValue(ByVal Percents As Double) As Double

        End Function

        ''' <summary>
        ''' Probability Density Function
        ''' </summary>
        ''' <param name="X">Value</param>
        Public Overloads Overrides Function PDF(ByVal X As Double) As Double
            Dim ret As Double
            Dim Ok As Boolean
            ' Support is Location ± π·Scale; outside it the result is NaN, not 0. Before Scale is
            ' set, mvarScale is 0 and every X gives NaN, as with B = 0 in the overload.
            Ok = X >= mvarLocation - System.Math.PI * mvarScale And X <= mvarLocation + System.Math.PI * mvarScale
            If Ok Then
                ' At X = Location the density is 2/(2π·Scale), so 0.3183 for Scale 1. At either
                ' bound cos(±π) = −1, so it falls to 0.
                ret = 1 / (2 * mvarScale * System.Math.PI) * (1 + System.Math.Cos((X - mvarLocation) / mvarScale))
            Else
                ret = Double.NaN
            End If
            Return ret
        End Function
        ''' <summary>
        ''' Probability Density Function
        ''' </summary>
        ''' <param name="X">Value</param>
        ''' <param name="A">Location Parameter</param>
        ''' <param name="B">Scale Parameter</param>
        Public Overloads Function PDF(ByVal X As Double, ByVal A As Double, ByVal B As Double) As Double
            Dim ret As Double
            Dim Ok As Boolean
            ' B is not forced positive as Scale is. With B below 0 the lower bound exceeds the
            ' upper, so no X passes; with B equal to 0 only X = A passes, then 0/0 gives NaN. So B
            ' <= 0 always yields NaN.
            Ok = X >= A - System.Math.PI * B And X <= A + System.Math.PI * B
            If Ok Then
                ret = 1 / (2 * B * System.Math.PI) * (1 + System.Math.Cos((X - A) / B))
            Else
                ret = Double.NaN
            End If
            Return ret
        End Function

        ''' <summary>
        ''' Cumulative Distribution Function
        ''' </summary>
        ''' <param name="X">Value</param>
        Public Overloads Overrides Function CDF(ByVal X As Double) As Double
            Dim ret As Double
            Dim Temp1, Temp2 As Double
            Dim Ok As Boolean
            Ok = X >= mvarLocation - System.Math.PI * mvarScale And X <= mvarLocation + System.Math.PI * mvarScale
            If Ok Then
                ' 1/(2π) ≈ 0.159154943, the constant in the class remarks.
                Temp1 = 1 / (2 * System.Math.PI)
                ' At the lower bound this is π − π + sin(−π), so about 0; at Location it is π,
                ' giving 0.5; at the upper bound it is 2π, giving 1.
                Temp2 = System.Math.PI + (X - mvarLocation) / mvarScale + System.Math.Sin((X - mvarLocation) / mvarScale)
                ret = Temp1 * Temp2
            Else
                ret = Double.NaN
            End If
            Return ret
        End Function
        ''' <summary>
        ''' Cumulative Distribution Function
        ''' </summary>
        ''' <param name="X">Value</param>
        ''' <param name="A">Location Parameter</param>
        ''' <param name="B">Scale Parameter</param>
        Public Overloads Function CDF(ByVal X As Double, ByVal A As Double, ByVal B As Double) As Double
            Dim ret As Double
            Dim Temp1, Temp2 As Double
            Dim Ok As Boolean
            ' The same bounds as PDF, so B <= 0 also gives NaN here.
            Ok = X >= A - System.Math.PI * B And X <= A + System.Math.PI * B
            If Ok Then
                Temp1 = 1 / (2 * System.Math.PI)
                Temp2 = System.Math.PI + (X - A) / B + System.Math.Sin((X - A) / B)
                ret = Temp1 * Temp2
            Else
                ret = Double.NaN
            End If
            Return ret
        End Function
    End Class
End Namespace
