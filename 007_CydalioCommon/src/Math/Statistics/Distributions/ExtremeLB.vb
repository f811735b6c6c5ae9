' Models a continuous, asymmetric extreme-value distribution bounded below by Location, with Scale
' and Shape held in private fields whose setters clamp them into range. Both density and
' cumulative probability use the standardized distance z = (X - Location) / Scale. The density is
' (Shape / Scale) * z^(-Shape - 1) * exp(-z^(-Shape)) and the cumulative probability is
' exp(-z^(-Shape)). The instance methods read the stored fields, while the four-argument overloads
' take location, scale and shape as arguments and need no earlier property calls. Input at or
' below the lower bound, or a non-positive scale or shape, yields NaN.
Namespace Math.Statistics.Distributions
    Public Class ExtremeLB
        Inherits DistributionBase

        ''' <summary>
        ''' Lower bound of the support; any value is accepted, and PDF and CDF return NaN for X not
        ''' strictly above it.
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
        ''' <summary>
        ''' Stays 0 until the Scale setter runs, so the instance PDF and CDF return NaN until a
        ''' scale has been assigned.
        ''' </summary>
        Private mvarScale As Double
        Public Property Scale() As Double
            Get
                Return mvarScale
            End Get
            Set(ByVal Value As Double)
                ' Non-positive values fall back to 1 instead of raising an error, so assigning -3
                ' or 0 leaves Scale at 1.
                If Value > 0 Then
                    mvarScale = Value
                Else
                    mvarScale = 1
                End If
            End Set
        End Property
        Private mvarShape As Double
        Public Property Shape() As Double
            Get
                Return mvarShape
            End Get
            Set(ByVal Value As Double)
                ' Clamps to the interval (0, 100]: 250 becomes 100, and 0 or -2 becomes 1, which
                ' keeps the stored shape inside the range the instance PDF and CDF evaluate
                ' directly.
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
                Name = "Extreme LB"
            End Get
        End Property

        Public Overrides ReadOnly Property AlternativeNames() As Strings.StringCollection
            Get
                Dim RetVal As Strings.StringCollection

                RetVal = New Strings.StringCollection

                RetVal.Add("")

                AlternativeNames = RetVal
            End Get
        End Property

        Public Overrides ReadOnly Property IsSimmetric() As Boolean
            Get
                IsSimmetric = False
            End Get
        End Property

        Public Overrides ReadOnly Property IsContinous() As Boolean
            Get
                IsContinous = True
            End Get
        End Property

        Public Overrides ReadOnly Property Picture(Optional ByVal Width As Integer = 128, Optional ByVal Height As Integer = 72) As System.Drawing.Bitmap
            Get
                Return Nothing
            End Get
        End Property

        Public Overrides ReadOnly Property Mean() As Double
            Get
                Mean = 0
            End Get
        End Property

        Public Overrides ReadOnly Property Median() As Double
            Get
                Median = 0
            End Get
        End Property

        Public Overrides ReadOnly Property [Mod]() As Double
            Get
                [Mod] = 0
            End Get
        End Property

        Public Overrides ReadOnly Property Variance() As Double
            Get
                Variance = 0
            End Get
        End Property

        Public Overrides ReadOnly Property Skew() As Double
            Get
                Skew = 0
            End Get
        End Property

        Public Overrides ReadOnly Property Kurtosis() As Double
            Get
                Kurtosis = 0
            End Get
        End Property

        Public Overrides ReadOnly Property Quartile1() As Double
            Get
                Quartile1 = 0
            End Get
        End Property

        Public Overrides ReadOnly Property Quartile3() As Double
            Get
                Quartile3 = 0
            End Get
        End Property

        Public Overrides Function MinCriticalValue(ByVal Percents As Double) As Double
            MinCriticalValue = 0
        End Function

        Public Overrides Function MaxCriticalValue(ByVal Percents As Double) As Double
            MaxCriticalValue = 0
        End Function

        Public Overrides Function PDF(ByVal X As Double) As Double
            Dim ExpPart As Double
            Dim BasePart As Double

            ' All three conditions are evaluated, and failing any one gives NaN. Example: Location
            ' 0, Scale 1, Shape 2 and X 2 give z = 2 and BasePart 2 * 2^-3 = 0.25. With exp(-0.25)
            ' ≈ 0.7788, PDF ≈ 0.1947.
            If mvarScale > 0 And mvarShape > 0 And X > mvarLocation Then
                If mvarShape <= 100 Then
                    BasePart = mvarShape / mvarScale * Standard.Power((X - mvarLocation) / mvarScale, -mvarShape - 1)
                    ' ExpPart is z^(-Shape); BasePart uses the same z with the exponent lowered by
                    ' one, so it equals (Shape / Scale) * z^(-Shape) / z.
                    ExpPart = Standard.Power((X - mvarLocation) / mvarScale, -mvarShape)
                    PDF = BasePart * System.Math.Exp(-ExpPart)
                Else
                    PDF = Double.NaN
                End If
            Else
                PDF = Double.NaN
            End If

        End Function

        ''' <summary>
        ''' This overload uses A, B and C directly and ignores the fields, so no setter limits
        ''' apply. For C above 100 it returns the normal approximation with mean
        ''' A + B * Gamma(1 - 1/C) and deviation B * Pi / (Sqrt(6) * C), where the instance version
        ''' returns NaN.
        ''' </summary>
        Public Overloads Function PDF(ByVal X As Double, ByVal A As Double, ByVal B As Double, ByVal C As Double) As Double
            Dim ExpPart As Double
            Dim BasePart As Double
            Dim N As Normal

            ' Validates the arguments themselves, so a zero B or C gives NaN here even though the
            ' setters would have replaced those values with 1.
            If B > 0 And C > 0 And X > A Then
                If C <= 100 Then
                    BasePart = C / B * Standard.Power((X - A) / B, -C - 1)
                    ExpPart = Standard.Power((X - A) / B, -C)
                    PDF = BasePart * System.Math.Exp(-ExpPart)
                Else
                    ' A shape above 100 switches to a Normal built on each call from the location
                    ' and scale arguments; the local reference is dropped right after its density
                    ' is read.
                    N = New Normal(A + B * SpecialFunctions.Gamma(1 - 1 / C), B * System.Math.PI / (System.Math.Sqrt(6) * C))
                    PDF = N.PDF(X)
                    N = Nothing
                End If
            Else
                PDF = Double.NaN
            End If
        End Function

        Public Overrides Function CDF(ByVal X As Double) As Double
            Dim ExpPart As Double
            Dim TmpVar As Double

            ' Same validity test as PDF. A valid case returns exp(-z^(-Shape)): Location 0, Scale
            ' 1, Shape 2 and X 2 give exp(-0.25) ≈ 0.7788. As X grows, z^(-Shape) shrinks, so the
            ' result rises toward 1.
            If mvarScale > 0 And mvarShape > 0 And X > mvarLocation Then
                If mvarShape <= 100 Then
                    ExpPart = Standard.Power((X - mvarLocation) / mvarScale, -mvarShape)
                    TmpVar = System.Math.Exp(-ExpPart)
                Else
                    TmpVar = Double.NaN
                End If
            Else
                TmpVar = Double.NaN
            End If

            CDF = TmpVar
        End Function

        ''' <summary>
        ''' This overload uses A, B and C directly with no setter limits. For C above 100 it returns
        ''' the cumulative probability of the same normal approximation as the density overload.
        ''' </summary>
        Public Overloads Function CDF(ByVal X As Double, ByVal A As Double, ByVal B As Double, ByVal C As Double) As Double
            Dim ExpPart As Double
            Dim TmpVar As Double
            Dim N As Normal

            ' As in the density overload, the checks use the arguments, not the stored fields.
            If B > 0 And C > 0 And X > A Then
                If C <= 100 Then
                    ExpPart = Standard.Power((X - A) / B, -C)
                    TmpVar = System.Math.Exp(-ExpPart)
                Else
                    ' Uses the same normal parameters as the density overload, so for C above 100
                    ' the density and cumulative values describe one approximating distribution.
                    N = New Normal(A + B * SpecialFunctions.Gamma(1 - 1 / C), B * System.Math.PI / (System.Math.Sqrt(6) * C))
                    TmpVar = N.CDF(X)
                    N = Nothing
                End If
            Else
                TmpVar = Double.NaN
            End If

            CDF = TmpVar
        End Function

    End Class
End Namespace
