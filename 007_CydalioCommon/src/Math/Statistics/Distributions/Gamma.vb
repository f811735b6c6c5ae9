' Models a three-parameter gamma distribution (location, scale, shape) for the statistics
' distribution framework. It exposes closed-form moments as properties and evaluates density and
' cumulative probability. The instance methods read parameters stored through the property
' setters, which keep scale positive and shape within (0, 100]. The four-argument overloads take
' location, scale and shape directly as A, B and C and ignore instance state. Both forms
' standardise X as (X - location) / scale before calling the special gamma functions.
Imports System.Drawing
Imports Cydalio.Common.Strings

Namespace Math.Statistics.Distributions
    Public Class Gamma
        Inherits DistributionBase

        ''' <summary>
        ''' These fields start at 0, so PDF and CDF return NaN until Scale and Shape are assigned,
        ''' because their guards require both to be positive.
        ''' </summary>
        Private mvarLocation As Double 'local copy
        Private mvarScale As Double 'local copy
        Private mvarShape As Double 'local copy
        Public Property Location() As Double
            Get
                Location = mvarLocation
            End Get
            Set(ByVal Value As Double)
                mvarLocation = Value
            End Set
        End Property


        Public Property Scale() As Double
            Get
                Scale = mvarScale
            End Get
            Set(ByVal Value As Double)
                ' A non-positive scale is replaced by 1 rather than rejected, so assigning -3
                ' stores 1.
                If Value > 0 Then
                    mvarScale = Value
                Else
                    mvarScale = 1
                End If
            End Set
        End Property


        Public Property Shape() As Double
            Get
                Shape = mvarShape
            End Get
            Set(ByVal Value As Double)
                ' Shape is clamped: a non-positive value becomes 1 and anything above 100 becomes
                ' 100, so 250 stores 100. Any value set here therefore passes the shape <= 100
                ' check in the instance PDF and CDF.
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

        Public Overrides ReadOnly Property Name() As String

            Get
                Name = "Gamma"
            End Get
        End Property


        Public Overrides ReadOnly Property AlternativeNames As StringCollection

            Get
                ' A new collection is built on each read, so a caller that changes it does not
                ' affect later reads.
                Dim ret As New StringCollection

                ret.Add("Erlang")

                AlternativeNames = ret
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


        Public Overrides ReadOnly Property Picture(Optional ByVal Width As Integer = 128, Optional ByVal Height As Integer = 72) As Bitmap

            Get
                Picture = Nothing
            End Get

        End Property
        Public Overrides ReadOnly Property Mean() As Double

            Get
                ' Mean is location + scale * shape, so location 0, scale 2 and shape 3 give 6.
                Mean = mvarLocation + mvarScale * mvarShape
            End Get
        End Property


        Public Overrides ReadOnly Property Median() As Double

            Get
                Median = Double.NaN
            End Get
        End Property


        Public Overrides ReadOnly Property [Mod]() As Double

            Get
                ' Mode is location + scale * (shape - 1), so scale 2 and shape 3 with location 0
                ' give 4.
                [Mod] = mvarLocation + mvarScale * (mvarShape - 1)
            End Get
        End Property


        Public Overrides ReadOnly Property Variance() As Double

            Get
                ' Location shifts the distribution without widening it, so it does not appear
                ' here; scale 2 and shape 3 give 4 * 3 = 12.
                Variance = mvarScale ^ 2 * mvarShape
            End Get
        End Property


        Public Overrides ReadOnly Property Skew() As Double

            Get
                ' Skew depends only on shape, so shape 4 gives 2 / 2 = 1 whatever the scale.
                Skew = 2 / System.Math.Sqrt(mvarShape)
            End Get
        End Property


        Public Overrides ReadOnly Property Kurtosis() As Double

            Get
                ' This is excess kurtosis, the value for a normal being 0; shape 6 gives 1.
                Kurtosis = 6 / mvarShape
            End Get
        End Property


        Public Overrides ReadOnly Property Quartile1() As Double

            Get
                Quartile1 = Double.NaN
            End Get
        End Property


        Public Overrides ReadOnly Property Quartile3() As Double

            Get
                Quartile3 = Double.NaN
            End Get
        End Property


        Public Overrides Function MinCriticalValue(ByVal Percents As Double) As Double

            Dim CV As Double
            Return CV

        End Function


        Public Overrides Function MaxCriticalValue(ByVal Percents As Double) As Double

            Dim CV As Double

            Return CV

        End Function


        ''' <summary>
        ''' The density is ((X - loc) / scale)^(shape - 1) * exp(-(X - loc) / scale) / (scale *
        ''' Gamma(shape)). With location 0, scale 1, shape 2 and X = 1, PowX is 1 and Invariant is
        ''' 1, giving exp(-1), about 0.368.
        ''' </summary>
        Public Overrides Function PDF(ByVal X As Double) As Double

            Dim x1, Invariant, PowX, PDx As Double

            ' The comparison with the location is strict, so X equal to or below the location
            ' yields NaN rather than a density of zero.
            If mvarScale > 0 And mvarShape > 0 And X > mvarLocation Then

                If mvarShape <= 100 Then
                    PowX = Standard.Power((X - Me.Location) / Scale, Shape - 1)
                    Invariant = Scale * SpecialFunctions.Gamma(Shape)
                    ' x1 is the negated standardised distance, so Exp(x1) supplies the exponential
                    ' decay term of the density.
                    x1 = (Me.Location - X) / Scale
                    PDx = PowX / Invariant * System.Math.Exp(x1)
                Else
                    PDx = Double.NaN
                End If
            Else
                PDx = Double.NaN
            End If

            Return PDx

        End Function

        ''' <summary>
        ''' A is location, B is scale and C is shape. Nothing clamps these arguments, so the C &gt;
        ''' 100 branch can be reached here, unlike in the instance method.
        ''' </summary>
        Public Overloads Function PDF(ByVal X As Double, ByVal A As Double, ByVal B As Double, ByVal C As Double) As Double

            Dim x1, Invariant, PowX, PDx As Double

            If B > 0 And C > 0 And X > A Then

                If C <= 100 Then
                    PowX = Standard.Power((X - A) / B, C - 1)
                    Invariant = B * SpecialFunctions.Gamma(C)
                    x1 = (A - X) / B
                    PDx = PowX / Invariant * System.Math.Exp(x1)
                Else
                    ' Above shape 100 this overload returns the normal approximation with the gamma
                    ' mean and deviation instead of NaN.
                    Dim norm As New Normal(A + B * C, B * System.Math.Sqrt(C))
                    PDx = norm.PDF(X)
                    norm = Nothing
                End If
            Else
                PDx = Double.NaN
            End If

            PDF = PDx

        End Function


        Public Overrides Function CDF(ByVal X As Double) As Double

            Dim CDx As Double

            ' Uses the same guards as the instance PDF, so an unset instance or X at or below the
            ' location gives NaN.
            If mvarScale > 0 And mvarShape > 0 And X > mvarLocation Then
                If mvarShape <= 100 Then
                    ' GammaIncomplete receives the standardised value first and the shape second,
                    ' and its result is returned directly as the cumulative probability.
                    CDx = SpecialFunctions.GammaIncomplete((X - Me.Location) / Scale, Shape)
                Else
                    CDx = Double.NaN
                End If
            Else
                CDx = Double.NaN
            End If

            Return CDx

        End Function


        Public Overloads Function CDF(ByVal X As Double, ByVal A As Double, ByVal B As Double, ByVal C As Double) As Double

            Dim CDx As Double

            ' X at or below A returns NaN rather than 0, matching the guard in the instance CDF.
            If B > 0 And C > 0 And X > A Then
                If C <= 100 Then
                    CDx = SpecialFunctions.GammaIncomplete((X - A) / B, C)
                Else
                    ' Above shape 100 this overload returns the normal approximation with the gamma
                    ' mean and deviation instead of NaN.
                    Dim n As New Normal(A + B * C, B * System.Math.Sqrt(C))
                    CDx = n.CDF(X)
                    n = Nothing
                End If
            Else
                CDx = Double.NaN
            End If

            Return CDx
        End Function

    End Class
End Namespace
