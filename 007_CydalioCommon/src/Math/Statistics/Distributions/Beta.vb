' Models a Beta distribution stretched over an interval whose lower end is Location and whose
' upper end is Scale, with Shape1 and Shape2 as the two exponents. The four fields are the only
' state, and every moment property and the single-argument PDF and CDF read them directly. The
' five-argument PDF and CDF overloads take the same four parameters explicitly and leave the
' instance untouched. Median, quartiles and Picture give no computed value.
Namespace Math.Statistics.Distributions
''' <summary>
''' The Beta distribution is a versatile probability distribution on the interval [0, 1], or 
''' alternatively (0, 1), parameterized by two positive shape parameters, denoted by Alpha and 
''' Beta, that appear as exponents of the random variable and control the shape of the distribution.
''' </summary>
Public Class Beta
    Inherits DistributionBase
#Region " Class Parameters "
    ''' <summary>
    ''' Location
    ''' </summary>
    Private mvarLocation As Double
    ''' <summary>
    ''' Gets or sets the location.
    ''' </summary>
    ''' <value>The location.</value>
    Public Property Location() As Double
        Get
            Return mvarLocation
        End Get
        Set(ByVal Value As Double)
            ' No check against Scale is made here, yet Mean, Variance, Mod, PDF and CDF all treat
            ' Location as the lower end of the interval.
            mvarLocation = Value
        End Set
    End Property
    ''' <summary>
    ''' Scale
    ''' </summary>
    Private mvarScale As Double
    ''' <summary>
    ''' Gets or sets the scale.
    ''' </summary>
    ''' <value>The scale.</value>
    Public Property Scale() As Double
        Get
            Return mvarScale
        End Get
        Set(ByVal Value As Double)
            ' Scale is used as the upper end of the interval, not as a width, so every formula
            ' works with Scale - Location.
            mvarScale = Value
        End Set
    End Property
    ''' <summary>
    ''' shape 1
    ''' </summary>
    Private mvarShape1 As Double
    ''' <summary>
    ''' Gets or sets the shape1.
    ''' </summary>
    ''' <value>The shape1.</value>
    Public Property Shape1() As Double
        Get
            Return mvarShape1
        End Get
        Set(ByVal Value As Double)
            ' Zero or negative input silently becomes 1. The field itself still starts at 0 until
            ' the setter runs, which is what makes PDF return NaN on an unset instance.
            If Value > 0 Then
                mvarShape1 = Value
            Else
                mvarShape1 = 1
            End If
        End Set
    End Property
    ''' <summary>
    ''' shape 2
    ''' </summary>
    Private mvarShape2 As Double
    ''' <summary>
    ''' Gets or sets the shape2.
    ''' </summary>
    ''' <value>The shape2.</value>
    Public Property Shape2() As Double
        Get
            Return mvarShape2
        End Get
        Set(ByVal Value As Double)
            If Value > 0 Then
                mvarShape2 = Value
            Else
                mvarShape2 = 1
            End If
        End Set
    End Property
#End Region
#Region " Class Properties "
    ''' <summary>
    ''' Gets the name of the distribution.
    ''' </summary>
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Beta"
        End Get
    End Property

    ''' <summary>
    ''' A new empty collection is built on every call, so a caller adding to it affects nothing
    ''' later.
    ''' </summary>
    Public Overrides ReadOnly Property AlternativeNames() As Strings.StringCollection
        Get
            Return New Strings.StringCollection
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

    Public Overrides ReadOnly Property Picture(Optional ByVal Width As Integer = 128, Optional ByVal Height As Integer = 72) As System.Drawing.Bitmap
        Get
            Return Nothing
        End Get
    End Property
#End Region
#Region " Class Value Calculated "
    Public Overrides ReadOnly Property Mean() As Double
        Get
            ' This is the shape-weighted average of the two ends. With Location 0, Scale 10,
            ' Shape1 2 and Shape2 3 it gives (0 + 20) / 5 = 4.
            Return (mvarLocation * mvarShape2 + mvarScale * mvarShape1) / (mvarShape1 + mvarShape2)
        End Get
    End Property

    Public Overrides ReadOnly Property Median() As Double
        Get
            Return Double.NaN
        End Get
    End Property

    Public Overrides ReadOnly Property [Mod]() As Double
        Get
            Dim Value As Double
            Dim toReturn As Boolean
            ' Both shapes equal to 1 gives the flat case, which has no single peak, so NaN is
            ' returned.
            toReturn = Shape1 = Shape2 And Shape1 = 1
            If toReturn Then
                Value = Double.NaN
            Else
                ' This weights each end by the other shape minus one. With 0, 10, 2 and 3 it gives
                ' (0 + 10) / 3, about 3.33.
                Value = (mvarLocation * (mvarShape2 - 1) + mvarScale * (mvarShape1 - 1)) / (mvarShape1 + mvarShape2 - 2)
            End If
            Return Value
        End Get
    End Property

    Public Overrides ReadOnly Property Variance() As Double
        Get
            ' This is the unit-interval variance scaled by the squared interval width. With 0, 10,
            ' 2 and 3 it gives 2·3·100 / (6·25) = 4.
            Return mvarShape1 * mvarShape2 * (mvarScale - mvarLocation) ^ 2 / ((mvarShape1 + mvarShape2 + 1) * (mvarShape1 + mvarShape2) ^ 2)
        End Get
    End Property

    Public Overrides ReadOnly Property Skew() As Double
        Get
            ' A is the unit-interval variance raised to 1.5, so the result below does not depend
            ' on Location or Scale.
            Dim A As Double = Standard.Power(mvarShape1 * mvarShape2 / ((mvarShape1 + mvarShape2 + 1) * (mvarShape1 + mvarShape2) ^ 2), 1.5)
            ' The sign follows Shape2 - Shape1: it is positive when Shape2 is larger and zero when
            ' the shapes are equal.
            Return 2 * mvarShape1 * mvarShape2 * (mvarShape2 - mvarShape1) / ((mvarShape1 + mvarShape2) ^ 3 * (mvarShape1 + mvarShape2 + 1) * (mvarShape1 + mvarShape2 + 2) * A)
        End Get
    End Property

    Public Overrides ReadOnly Property Kurtosis() As Double
        Get
            Dim Value As Double
            Dim A As Double
            Dim B As Double
            ' Only the shapes enter, so the interval ends never change this value.
            A = (mvarShape1 ^ 2 * (mvarShape2 + 2) + 2 * mvarShape2 ^ 2 + mvarShape1 * mvarShape2 * (mvarShape2 - 2)) * (mvarShape1 + mvarShape2 + 1)
            B = mvarShape1 * mvarShape2 * (mvarShape1 + mvarShape2 + 2) * (mvarShape1 + mvarShape2 + 3)
            ' With both shapes 1, A = 12 and B = 20, giving 3·(0.6 - 1) = -1.2.
            Value = 3 * (A / B - 1)
            Return Value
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
        Dim Kernel As Double
        Dim GammaSum As Double
        Dim Normalizer As Double
        Dim Value As Double
        Dim ShapesValid As Boolean
        Dim RangeInside As Boolean
        ' This goes through the properties, which read the same fields that the formulas below
        ' use.
        ShapesValid = Shape1 > 0 And Shape2 > 0
        If ShapesValid Then
            ' Both ends are excluded, so X equal to Location or Scale yields NaN rather than a
            ' density.
            RangeInside = X > mvarLocation And X < mvarScale
            If RangeInside Then
                GammaSum = SpecialFunctions.Gamma(mvarShape1 + mvarShape2)
                ' Dividing by the width raised to Shape1 + Shape2 - 1 rescales the unit-interval
                ' density so that it integrates to 1 over the stretched interval.
                Normalizer = SpecialFunctions.Gamma(mvarShape1) * SpecialFunctions.Gamma(mvarShape2) * Standard.Power(mvarScale - mvarLocation, mvarShape1 + mvarShape2 - 1)
                Kernel = Standard.Power(X - mvarLocation, mvarShape1 - 1) * Standard.Power(mvarScale - X, mvarShape2 - 1)
                ' With 0, 10, 2 and 3 at X = 4, GammaSum is 24, Normalizer is 1·2·10^4 = 20000 and
                ' Kernel is 4·36 = 144, giving 0.1728.
                Value = Kernel * (GammaSum / Normalizer)
            Else
                ' Points outside the interval return NaN instead of 0, so callers that sum
                ' densities must filter these out.
                Value = Double.NaN
            End If
        Else
            Value = Double.NaN
        End If
        Return Value
    End Function
    ''' <summary>
    ''' Returns the Probability Density Function value of the specified value based on this probability distribution.
    ''' </summary>
    ''' <param name="X">The value.</param>
    ''' <param name="A">Minimum location parameter.</param>
    ''' <param name="B">Maximum location parameter.</param>
    ''' <param name="C">Shape 1 parameter.</param>
    ''' <param name="D">Shape 2 parameter.</param>
    ''' <returns>The Probability Density Function value.</returns>
    Public Overloads Function PDF(ByVal X As Double, ByVal A As Double, ByVal B As Double, ByVal C As Double, ByVal D As Double) As Double
        Dim Kernel As Double
        Dim GammaSum As Double
        Dim Normalizer As Double
        Dim Value As Double
        Dim ShapesValid As Boolean
        Dim RangeInside As Boolean
        ' A and B play the roles of Location and Scale, and C and D those of Shape1 and Shape2.
        ' Nothing here is coerced to 1 the way the property setters coerce their input.
        ShapesValid = C > 0 And D > 0
        If ShapesValid Then
            RangeInside = X > A And X < B
            If RangeInside Then
                GammaSum = SpecialFunctions.Gamma(C + D)
                Normalizer = SpecialFunctions.Gamma(C) * SpecialFunctions.Gamma(D) * Standard.Power(B - A, C + D - 1)
                Kernel = Standard.Power(X - A, C - 1) * Standard.Power(B - X, D - 1)
                Value = Kernel * (GammaSum / Normalizer)
            Else
                Value = Double.NaN
            End If
        Else
            Value = Double.NaN
        End If
        Return Value
    End Function
    Public Overrides Function CDF(ByVal X As Double) As Double
        ' X is first turned into its fraction of the interval, so 4 on 0 to 10 becomes 0.4. There
        ' is no range check, and a Location equal to Scale gives a zero divisor.
        Return SpecialFunctions.BetaIncomplete((X - mvarLocation) / (mvarScale - mvarLocation), mvarShape1, mvarShape2)
    End Function
    Public Overloads Function CDF(ByVal X As Double, ByVal A As Double, ByVal B As Double, ByVal C As Double, ByVal D As Double) As Double
        ' The mapping is the same as in the single-argument CDF, but it uses the explicit
        ' parameters instead of the instance fields.
        Return SpecialFunctions.BetaIncomplete((X - A) / (B - A), C, D)
    End Function
#End Region

End Class
End Namespace
