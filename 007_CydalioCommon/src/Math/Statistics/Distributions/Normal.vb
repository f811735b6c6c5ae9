' Models the normal distribution, where Location is the mean and Scale is the standard deviation,
' and supplies the members DistributionBase requires. The summary statistics and the one-argument
' PDF and CDF read the two stored fields directly. The three-argument PDF and CDF overloads take
' location and scale as arguments and ignore the fields. A scale that is not positive makes PDF
' and CDF return NaN rather than throw.
Namespace Math.Statistics.Distributions

    Public Class Normal
        Inherits DistributionBase

        'locals
        Private mvarLocation As Double
        Private mvarScale As Double

        ''' <summary>
        ''' Leaves both fields at 0, so PDF and CDF return NaN until Scale is assigned.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Assigns through the properties rather than the fields, so the Scale setter's replacement
        ''' of non-positive values applies here too; New(0, -3) yields Location 0 and Scale 1.
        ''' </summary>
        Public Sub New(ByVal Location As Double, ByVal Scale As Double)
            Me.Location = Location
            Me.Scale = Scale
        End Sub

        'N(x;mu,sigma)=(1/sqrt(2*pi*sigma^2))*exp(-(0.5/sigma^2)*(x-mu)^2)
        '-inf<x<+inf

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
                Dim pp As Boolean
                ' A zero, negative or NaN value fails this test and is replaced by 1, so after any
                ' assignment the scale stays positive.
                pp = (Value > 0)
                If pp Then
                    mvarScale = Value

                Else
                    mvarScale = 1

                End If
            End Set
        End Property

        Public Overrides ReadOnly Property Name() As String
            Get
                Return "Normal"
            End Get
        End Property

        Public Overrides ReadOnly Property AlternativeNames() As Strings.StringCollection
            Get
                Dim cc As New Strings.StringCollection
                cc.Add("Gauss")
                Return cc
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
                ' Scale is the standard deviation, so Scale 3 gives a variance of 9.
                Return mvarScale ^ 2
            End Get
        End Property

        Public Overrides ReadOnly Property Skew() As Double
            Get
                Return 0
            End Get
        End Property

        Public Overrides ReadOnly Property Kurtosis() As Double
            Get
                Return 0
            End Get
        End Property

        Public Overrides ReadOnly Property Quartile1() As Double
            Get
                ' 0.6745 is the standard normal 75th percentile; Location 10 and Scale 2 give 10 -
                ' 1.349 = 8.651, and Quartile3 gives 11.349 by symmetry.
                Return mvarLocation - (0.6745 * mvarScale)
            End Get
        End Property

        Public Overrides ReadOnly Property Quartile3() As Double
            Get
                Return mvarLocation + (0.6745 * mvarScale)
            End Get
        End Property

        Public Overrides Function MinCriticalValue(ByVal Percents As Double) As Double
            Return Nothing
        End Function

        Public Overrides Function MaxCriticalValue(ByVal Percents As Double) As Double
            Return Nothing
        End Function

        Public Overrides Function PDF(ByVal X As Double) As Double
            Const p As Double = 2 * System.Math.PI
            Dim N(7) As Double
            Dim nn As Double
            Dim pp As Boolean = (mvarScale > 0)

            If pp Then
Step1:          nn = (mvarScale ^ 2)

Step2:          N(3) = (p * nn)

Step3:          N(4) = System.Math.Sqrt(N(3))
                ' N(5) is the normalising factor 1/sqrt(2*pi*sigma^2); with Scale 1 it is about
                ' 0.3989, which is also the density at X = Location.
                N(5) = (1 / N(4))

' Standardising before squaring gives the same exponent as -(x-mu)^2/(2*sigma^2); for X one scale
' above Location this is -0.5, so the density drops to about 0.6065 of its peak.
Step6:          N(1) = (-0.5) * (((X - mvarLocation) / mvarScale) ^ 2)

Step7:          N(2) = N(5) * System.Math.Exp(N(1))
            Else
                N(2) = Double.NaN
            End If

Step9:      Return N(2)
        End Function

        ''' <summary>
        ''' A plays the role of Location and B the role of Scale; unlike the Scale setter, this
        ''' overload does not replace a non-positive B but returns NaN.
        ''' </summary>
        Public Overloads Function PDF(ByVal X As Double, ByVal A As Double, ByVal B As Double) As Double
            Const p As Double = 2 * System.Math.PI
            Dim N(7) As Double

            Dim nn As Double
            Dim pp As Boolean = (B > 0)

            If pp Then
Step1:          nn = B ^ 2

Step2:          N(3) = (p * nn)

Step3:          N(4) = System.Math.Sqrt(N(3))
                N(5) = (1 / N(4))

Step6:          N(1) = (-0.5) * (((X - A) / B) ^ 2)

Step7:          N(2) = N(5) * System.Math.Exp(N(1))
            Else
                N(2) = Double.NaN
            End If

Step9:      Return N(2)
        End Function

        Public Overrides Function CDF(ByVal X As Double) As Double
            Dim N(7) As Double
            Dim pp As Boolean
            pp = (mvarScale > 0)

            If pp Then
Step1:          N(1) = (X - mvarLocation) / mvarScale

' The value is standardised to z before it is passed to SpecialFunctions.StdNormalCDF; Location 5,
' Scale 2 and X 7 give z = 1.
Step2:          N(2) = SpecialFunctions.StdNormalCDF(N(1))
            Else
                N(2) = Double.NaN
            End If

Step3:      CDF = N(2)
        End Function

        Public Overloads Function CDF(ByVal X As Double, ByVal A As Double, ByVal B As Double) As Double
            Dim N(7) As Double
            Dim pp As Boolean

Step1:      pp = (B > 0)

            If pp Then
Step2:          N(1) = (X - A) / B
                N(2) = SpecialFunctions.StdNormalCDF(N(1))
            Else
                N(2) = Double.NaN
            End If

Step3:      CDF = N(2)
        End Function

    End Class

End Namespace
