' Models a positive variable whose natural logarithm is normal with mean Location and standard
' deviation Scale, as a DistributionBase. Every statistic is recomputed from the two fields on
' each read, so a change to either takes effect at once. The one-argument PDF and CDF use the
' instance parameters. The three-argument overloads take location A and scale B and ignore
' instance state.
Imports Cydalio.Common.Math.Statistics
Imports Cydalio.Common.Strings

Namespace Math.Statistics.Distributions
    Public Class LogNormal
        Inherits DistributionBase

        ''' <summary>
        ''' Location and scale of ln X. Both start at 0, so until Scale is assigned, PDF and CDF
        ''' return NaN because their Scale &gt; 0 test fails.
        ''' </summary>
        Private mvarLocation As Double
        Private mvarScale As Double

        Public Property Location() As Double
            Get
                Return mvarLocation
            End Get
            Set(ByVal Value As Double)
                mvarLocation = Value
            End Set
        End Property

        Public Property Scale() As Double
            Get
                Return mvarScale
            End Get
            Set(ByVal Value As Double)
                ' Non-positive values are replaced by 1 rather than rejected, so setting -2 or 0
                ' leaves Scale at 1.
                If Value > 0 Then
                    mvarScale = Value
                Else
                    mvarScale = 1
                End If
            End Set
        End Property

        Public Overrides ReadOnly Property Name As String
            Get
                Name = "Log Normal"
            End Get
        End Property

        Public Overrides ReadOnly Property AlternativeNames As StringCollection
            Get
                Dim col As New StringCollection

                col.Add("")
                AlternativeNames = col
            End Get

        End Property

        Public Overrides ReadOnly Property IsSimmetric As Boolean
            Get
                IsSimmetric = False
            End Get
        End Property
        Public Overrides ReadOnly Property IsContinous As Boolean
            Get
                IsContinous = True
            End Get
        End Property
        Public Overrides ReadOnly Property Picture(Optional ByVal Width As Integer = 128, Optional ByVal Height As Integer = 72) As System.Drawing.Bitmap
            Get
                Picture = Nothing
            End Get
        End Property

        Public Overrides ReadOnly Property Mean As Double
            Get
                ' Mean is exp(μ + σ²/2). Location 0 with Scale 1 gives exp(0.5) ≈ 1.6487.
                Mean = System.Math.Exp(Location + System.Math.Pow(Scale, 2) / 2)
            End Get
        End Property


        Public Overrides ReadOnly Property Median As Double
            Get
                Median = System.Math.Exp(Location)
            End Get
        End Property

        Public Overrides ReadOnly Property [Mod] As Double
            Get
                ' Mode is exp(μ − σ²), which is below the median exp(μ) for any positive Scale.
                ' For Location 0 and Scale 1 it is ≈ 0.3679.
                [Mod] = System.Math.Exp(Location - System.Math.Pow(Scale, 2))
            End Get
        End Property

        Public Overrides ReadOnly Property Variance As Double
            Get
                ' Variance is (exp(σ²) − 1)·exp(2μ + σ²). For Location 0 and Scale 1 that is (e −
                ' 1)·e ≈ 4.67.
                Variance = System.Math.Exp(2 * Location + System.Math.Pow(Scale, 2)) * (System.Math.Exp(System.Math.Pow(Scale, 2)) - 1)
            End Get
        End Property

        Public Overrides ReadOnly Property Skew As Double
            Get
                Dim b As Boolean

                ' Only the exact pair Location 0, Scale 1 gets a value, here and in Kurtosis.
                ' Every other pair yields NaN, which callers must handle.
                b = (Location = 0) And (Scale = 1)
                If b Then
                    Skew = 6.1849
                Else
                    Skew = Double.NaN
                End If

            End Get
        End Property

        Public Overrides ReadOnly Property Kurtosis As Double
            Get
                Dim b As Boolean
                b = (Location = 0) And (Scale = 1)

                If b Then
                    Kurtosis = 110.94
                Else
                    Kurtosis = Double.NaN
                End If
            End Get
        End Property

        Public Overrides ReadOnly Property Quartile1 As Double
            Get
                ' 0.6745 is the standard normal upper-quartile z-value. Since exp is increasing,
                ' the quartiles of ln X map straight to those of X. Location 0 with Scale 1 gives
                ' ≈ 0.509.
                Quartile1 = System.Math.Exp(Location - 0.6745 * Scale)
            End Get
        End Property

        Public Overrides ReadOnly Property Quartile3 As Double
            Get
                ' Mirrors Quartile1, so Quartile1 × Quartile3 equals Median squared. Location 0
                ' with Scale 1 gives ≈ 1.963.
                Quartile3 = System.Math.Exp(Location + 0.6745 * Scale)
            End Get
        End Property

        Public Overrides Function MinCriticalValue(ByVal Percents As Double) As Double

        End Function

        Public Overrides Function MaxCriticalValue(ByVal Percents As Double) As Double

        End Function

        Public Overrides Function PDF(ByVal X As Double) As Double
            Dim v As Double
            Dim q As Double
            Dim b As Boolean
            Dim x2 As Double

            ' Log(X) restricts the density to X > 0. X ≤ 0 or a non-positive Scale yields NaN, not
            ' 0.
            b = (Scale > 0) And (X > 0)

            If b Then
                ' Density is 1/(xσ√(2π))·exp(−(ln x − μ)²/(2σ²)). At X 1, Location 0, Scale 1 this
                ' gives ≈ 0.3989.
                v = 1 / (X * Scale * System.Math.Sqrt(2 * System.Math.PI))
                x2 = -0.5 * System.Math.Pow((System.Math.Log(X) - Location) / Scale, 2)
                q = v * System.Math.Exp(x2)
            Else
                q = Double.NaN
            End If

            PDF = q
        End Function

        'Density function
        Public Overloads Function PDF(ByVal X As Double, ByVal A As Double, ByVal B As Double) As Double
            ' Same formula as the instance PDF, with A as location and B as scale. B is not
            ' clamped the way Scale is, so B ≤ 0 gives NaN.
            Dim v As Double
            Dim q As Double
            Dim b1 As Boolean
            Dim x2 As Double

            b1 = (B > 0) And (X > 0)

            If b1 Then
                v = 1 / (X * B * System.Math.Sqrt(2 * System.Math.PI))
                x2 = -0.5 * System.Math.Pow((System.Math.Log(X) - A) / B, 2)
                q = v * System.Math.Exp(x2)
            Else
                q = Double.NaN
            End If

            PDF = q
        End Function

        Public Overrides Function CDF(ByVal X As Double) As Double
            Dim v As Double

            Dim b As Boolean

            ' Standardizes ln X with the instance parameters and passes the result to
            ' SpecialFunctions.StdNormalCDF. X ≤ 0 yields NaN.
            b = (Scale > 0) And (X > 0)

            If b Then
                v = SpecialFunctions.StdNormalCDF((System.Math.Log(X) - Location) / Scale)
            Else

                v = Double.NaN
            End If

            CDF = v
        End Function

        Public Overloads Function CDF(ByVal X As Double, ByVal A As Double, ByVal B As Double) As Double
            Dim v As Double

            Dim b1 As Boolean
            b1 = (B > 0) And (X > 0)

            If b1 Then
                v = SpecialFunctions.StdNormalCDF((System.Math.Log(X) - A) / B)
            Else
                v = Double.NaN
            End If

            CDF = v
        End Function

    End Class
End Namespace
