Namespace Math.Statistics.Distributions
    ''' <summary>Represents a Double Gamma continuous and symmetric distribution 
    ''' in the given interval from (-∞, +∞).</summary>
    Public Class DoubleGamma : Inherits DistributionBase

        ''' <summary>Gets or sets the location parameter γ.</summary>
        Public Property Location As Double
            Get
                Return mvarLocation
            End Get
            Set(value As Double)
                mvarLocation = value
            End Set
        End Property

        ''' <summary>Gets or sets the scale parameter β (β > 0).</summary>
        Public Property Scale As Double
            Get
                Return mvarScale
            End Get
            Set(value As Double)
                ' A zero, negative or NaN scale falls back to 1.0 instead of throwing, so the
                ' field stays positive once it has been set.
                If value > 0 Then
                    mvarScale = value
                Else
                    mvarScale = 1.0
                End If
            End Set
        End Property

        ''' <summary>Gets or sets the shape parameter α (α > 0).</summary>
        Public Property Shape As Double
            Get
                Return mvarShape
            End Get
            Set(value As Double)
                ' A zero, negative or NaN shape falls back to 1.0 for the same reason as Scale.
                If value > 0 Then
                    mvarShape = value
                Else
                    mvarShape = 1.0
                End If
            End Set
        End Property

        ''' <summary>Gets the distribution's name.</summary>
        Public Overrides ReadOnly Property Name As String
            Get
                Return "Double Gamma"
            End Get
        End Property

        ''' <summary>Gets a list of alternative names for this distribution.</summary>
        Public Overrides ReadOnly Property AlternativeNames As Strings.StringCollection
            Get
                Dim Names As New Strings.StringCollection()
                Names.Add("")
                Return Names
            End Get
        End Property

        ''' <summary>Gets a value indicating if this distribution is simmetric.</summary>
        Public Overrides ReadOnly Property IsSimmetric As Boolean
            Get
                Return True
            End Get
        End Property

        ''' <summary>Gets a value indicating if this distribution represents a continuous variable.</summary>
        Public Overrides ReadOnly Property IsContinous As Boolean
            Get
                Return True
            End Get
        End Property

        Public Overrides ReadOnly Property Picture(Optional Width As Integer = 128, Optional Height As Integer = 72) As System.Drawing.Bitmap
            Get
                Return Nothing
            End Get
        End Property

        ''' <summary>Gets the distribution's expected value.</summary>
        Public Overrides ReadOnly Property Mean As Double
            Get
                ' The density is symmetric about the location, so the mean lies at the location.
                Return mvarLocation
            End Get
        End Property

        ''' <summary>Gets the distribution's median.</summary>
        Public Overrides ReadOnly Property Median As Double
            Get
                ' By symmetry exactly half the mass lies on each side, so the median equals the
                ' location.
                Return mvarLocation
            End Get
        End Property

        ''' <summary>Gets the distribution's mode.</summary>
        Public Overrides ReadOnly Property [Mod] As Double
            Get
                Return Double.NaN
            End Get
        End Property

        ''' <summary>Gets the distribution's variance.</summary>
        Public Overrides ReadOnly Property Variance As Double
            Get
                ' The variance is α(α+1)β². For example, α = 2 and β = 3 give 2·3·9 = 54. The
                ' location does not affect it.
                Return mvarShape * (mvarShape + 1.0) * (mvarScale ^ 2)
            End Get
        End Property

        ''' <summary>Gets the distribution's skew.</summary>
        Public Overrides ReadOnly Property Skew As Double
            Get
                Return 0.0
            End Get
        End Property

        ''' <summary>Gets the distribution's kurtosis.</summary>
        Public Overrides ReadOnly Property Kurtosis As Double
            Get
                Return Double.NaN
            End Get
        End Property

        ''' <summary>Gets the distribution's 1st quartile.</summary>
        Public Overrides ReadOnly Property Quartile1 As Double
            Get
                Return Double.NaN
            End Get
        End Property

        ''' <summary>Gets the distribution's 3rd quartile.</summary>
        Public Overrides ReadOnly Property Quartile3 As Double
            Get
                Return Double.NaN
            End Get
        End Property

        ''' <summary>Returns the minimum critical value of this distribution for the given significance level α = P.</summary>
        Public Overrides Function MinCriticalValue(Percents As Double) As Double

        End Function

        ''' <summary>Returns the maximum critical value of this distribution for the given significance level α = 1 - P.</summary>
        Public Overrides Function MaxCriticalValue(Percents As Double) As Double

        End Function

        ''' <summary>Returns the values of the probability density function in the given point.</summary>
        Public Overrides Function PDF(X As Double) As Double
            Dim Error1, K As Double, Condition As Boolean
            ' A new instance holds 0 in both fields until Scale and Shape are set, so this guard
            ' yields NaN rather than dividing by zero or calling Gamma(0). The setters never store
            ' a value of 0 or less.
            Condition = mvarScale > 0.0 And mvarShape > 0.0
            If Condition Then
                Error1 = Standard.Power(System.Math.Abs((X - mvarLocation) / mvarScale), mvarShape - 1.0)
                ' The normalising constant 1 / (2βΓ(α)) splits unit mass between the two mirrored
                ' halves. For example, β = 2 and α = 1 give 1 / (2·2·1) = 0.25.
                K = 1.0 / (2.0 * mvarScale * SpecialFunctions.Gamma(mvarShape))
                PDF = Error1 * K * System.Math.Exp(-System.Math.Abs((X - mvarLocation) / mvarScale))
            Else : PDF = Double.NaN
            End If
        End Function

        ''' <summary>Returns the values of the probability density function in the given point.</summary>
        Public Overloads Function PDF(X As Double, A As Double, B As Double, C As Double) As Double
            Dim Error1, K As Double, Condition As Boolean
            ' This overload ignores the instance fields and takes A as location, B as scale and C
            ' as shape. It does not apply the setters' 1.0 fallback, so a B or C of zero or less
            ' gives NaN.
            Condition = B > 0.0 And C > 0.0
            If Condition Then
                Error1 = Standard.Power(System.Math.Abs((X - A) / B), C - 1.0)
                K = 1.0 / (2.0 * B * SpecialFunctions.Gamma(C))
                PDF = Error1 * K * System.Math.Exp(-System.Math.Abs((X - A) / B))
            Else : PDF = Double.NaN
            End If
        End Function

        ''' <summary>Returns the values of the cumulative distribution function in the given point.</summary>
        Public Overrides Function CDF(X As Double) As Double
            Dim Output, Error1 As Double, Condition, Kk As Boolean
            ' Same guard as PDF: an unset scale or shape yields NaN on either side of the
            ' location.
            Condition = mvarScale > 0.0 And mvarShape > 0.0
            Kk = X <= mvarLocation
            ' By symmetry each side of the location holds half the probability. Below it the
            ' half-weighted incomplete gamma of the distance is subtracted from 0.5, and above it
            ' that value is added.
            If Kk Then
                If Condition Then
                    Error1 = 0.5 * SpecialFunctions.GammaIncomplete(mvarShape, System.Math.Abs((X - mvarLocation) / mvarScale))
                    Output = 0.5 - Error1
                Else : Output = Double.NaN
                End If
            Else
                If Condition Then
                    Error1 = 0.5 * SpecialFunctions.GammaIncomplete(mvarShape, System.Math.Abs((X - mvarLocation) / mvarScale))
                    Output = 0.5 + Error1
                Else : Output = Double.NaN
                End If
            End If
            Return Output
        End Function

        ''' <summary>Returns the values of the cumulative distribution function in the given point.</summary>
        Public Overloads Function CDF(X As Double, A As Double, B As Double, C As Double) As Double
            Dim Output, Error1 As Double, Condition, Kk As Boolean
            ' Same parameter order as the PDF overload. A B or C of zero or less gives NaN instead
            ' of being replaced by 1.0.
            Condition = B > 0.0 And C > 0.0
            Kk = X <= A
            If Kk Then
                If Condition Then
                    Error1 = 0.5 * SpecialFunctions.GammaIncomplete(C, System.Math.Abs((X - A) / B))
                    Output = 0.5 - Error1
                Else : Output = Double.NaN
                End If
            Else
                If Condition Then
                    Error1 = 0.5 * SpecialFunctions.GammaIncomplete(C, System.Math.Abs((X - A) / B))
                    Output = 0.5 + Error1
                Else : Output = Double.NaN
                End If
            End If
            Return Output
        End Function

        Private mvarLocation, mvarScale, mvarShape As Double
    End Class
End Namespace
