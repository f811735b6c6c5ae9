Namespace Math.Statistics.Distributions
    ''' <summary>
    ''' The reciprocal distribution models the decimal value of a logaritmic variable.
    ''' </summary>
    Public Class Reciprocal
        Inherits DistributionBase

#Region "Parameters"

        ''' <summary>
        ''' This field is 0 until Location is assigned, and while either parameter is 0, PDF and CDF
        ''' return Double.MinValue.
        ''' </summary>
        Dim mvarLocation As Double
        ''' <summary>
        ''' Gets or sets the location parameter. Values that are not positive are replaced with 1.
        ''' </summary>
        Public Property Location() As Double
            Get
                Return mvarLocation
            End Get
            Set(ByVal Value As Double)
                ' Non-positive values become 1, so Location stays positive once set and the
                ' logarithms of Location/Scale have a positive argument.
                If Value > 0 Then
                    mvarLocation = Value
                Else
                    mvarLocation = 1
                End If
            End Set
        End Property

        Dim mvarScale As Double
        ''' <summary>
        ''' Gets or sets the scale parameter. Values that are not positive are replaced with 1.
        ''' </summary>
        Public Property Scale() As Double
            Get
                Return mvarScale
            End Get
            Set(ByVal Value As Double)
                ' Same rule as Location: Scale stays positive once assigned.
                If Value > 0 Then
                    mvarScale = Value
                Else
                    mvarScale = 1
                End If
            End Set
        End Property

#End Region

#Region "Comun properties"

        ''' <summary>
        ''' Returns the name of this distribution.
        ''' </summary>
        Public Overrides ReadOnly Property Name() As String
            Get
                Return "Reciprocal"
            End Get
        End Property

        ''' <summary>
        ''' Returns a string collection containing a list of alternative names for this distribution.
        ''' </summary>
        Public Overrides ReadOnly Property AlternativeNames() As Strings.StringCollection
            Get

                Dim Coll As Strings.StringCollection

                Coll = New Strings.StringCollection
                Coll.Add("")

                Return Coll
            End Get
        End Property

        ''' <summary>
        ''' Gets a value indicating if the density function of this instance is simmetric.
        ''' </summary>
        Public Overrides ReadOnly Property IsSimmetric() As Boolean
            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' Returns true if the distribution is continous and false if is discrete.
        ''' </summary>
        Public Overrides ReadOnly Property IsContinous() As Boolean
            Get
                Return True
            End Get
        End Property

        ''' <summary>
        ''' Returns a bitmap of the distribution.
        ''' </summary>
        ''' <param name="Width">Width of returning bitmap.</param>
        ''' <param name="Height">Height of returning bitmap.</param>
        Public Overrides ReadOnly Property Picture(Optional ByVal Width As Integer = 128, Optional ByVal Height As Integer = 72) As System.Drawing.Bitmap
            Get
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Gets the mean of the distribution (equals with (Location - Scale) / log (location/scale).
        ''' </summary>
        Public Overrides ReadOnly Property Mean() As Double
            Get
                Dim dnm As Double    'denominator

                ' With Location 1 and Scale 10, dnm = ln(0.1) ≈ -2.3026 and the mean is -9 /
                ' -2.3026 ≈ 3.909. Equal Location and Scale make dnm 0, and the result is NaN.
                dnm = System.Math.Log(mvarLocation / mvarScale)

                Dim res As Double = (mvarLocation - mvarScale) / dnm

                Return res
            End Get
        End Property

        ''' <summary>
        ''' Gets the median of the distribution (equals with square root of (scale * location)).
        ''' </summary>
        Public Overrides ReadOnly Property Median() As Double
            Get
                ' With Location 1 and Scale 100 the median is 10, the geometric mean of the
                ' bounds.
                Return System.Math.Sqrt(mvarLocation * mvarScale)
            End Get
        End Property

        ''' <summary>
        ''' Gets the mod of the distribution (equals with Location).
        ''' </summary>
        Public Overrides ReadOnly Property [Mod]() As Double
            Get
                ' The density falls as 1/X, so it is highest at Location when Location is the
                ' lower bound.
                Return mvarLocation
            End Get
        End Property

        ''' <summary>
        ''' Gets the variance of the distribution.
        ''' </summary>
        Public Overrides ReadOnly Property Variance() As Double
            Get

                Dim v As Double, x As Double

                v = System.Math.Log(mvarLocation / mvarScale)

                ' With Location 1 and Scale 10, v ≈ -2.3026, x ≈ -9 * (-4.3026 - 3.0259) ≈ 65.956,
                ' and x / (2 * 5.3019) ≈ 6.22.
                x = (mvarLocation - mvarScale) * (mvarLocation * (v - 2) + mvarScale * (v + 2))

                Dim Result As Double = x / (2 * (v ^ 2))
                Return Result
            End Get
        End Property

        ''' <summary>
        ''' Gets the skew of the distribution.
        ''' </summary>
        Public Overrides ReadOnly Property Skew() As Double
            Get
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Gets the kurtosis of the distribution.
        ''' </summary>
        Public Overrides ReadOnly Property Kurtosis() As Double
            Get
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Gets the lower quartile of the distribution (equals with (Location ^ 3 * Scale) ^ (0.25)).
        ''' </summary>
        Public Overrides ReadOnly Property Quartile1() As Double
            Get
                ' With Location 1 and Scale 16, Quartile1 = 16^0.25 = 2, the median is 4 and
                ' Quartile3 = 4096^0.25 = 8, evenly spaced on a log scale.
                Return (System.Math.Pow(mvarLocation, 3) * mvarScale) ^ (0.25)
            End Get
        End Property

        ''' <summary>
        ''' Gets the upper quartile of the distribution (equals with (Location * Scale ^ 3)^(0.25)).
        ''' </summary>
        Public Overrides ReadOnly Property Quartile3() As Double
            Get
                Return (mvarLocation * System.Math.Pow(mvarScale, 3)) ^ (0.25)
            End Get
        End Property

        ''' <summary>
        ''' Calculates the minimum value of the variable which has at least this percents lover than it.
        ''' </summary>
        ''' <param name="Percents">Percents of values above this function returns.</param>
        Public Overrides Function MinCriticalValue(ByVal Percents As Double) As Double
            Return Nothing
        End Function

        ''' <summary>
        ''' Calculates the maximum value of the variable which has at least this percents grater than it.
        ''' </summary>
        ''' <param name="Percents">Percents to check if they are less than values returned by this function.</param>
        Public Overrides Function MaxCriticalValue(ByVal Percents As Double) As Double
            Return Nothing
        End Function

        ''' <summary>
        ''' The Probability density function of distribution.
        ''' </summary>
        ''' <param name="X">Variable for density function.</param>
        Public Overrides Function PDF(ByVal X As Double) As Double

            Dim dnm As Double, r As Double, Does As Boolean

            ' Non-positive parameters give Double.MinValue, and X below Location or above Scale
            ' gives 0. A NaN X fails every comparison and gets Double.MinValue too, and so
            ' does every X when Location exceeds Scale.
            Does = mvarLocation > 0 And mvarScale > 0 And X >= mvarLocation And X <= mvarScale

            If Not Does Then
                If mvarLocation > 0 And mvarScale > 0 And mvarLocation <= mvarScale And (X < mvarLocation Or X > mvarScale) Then
                    r = 0
                Else
                    r = Double.MinValue
                End If
            Else
                ' Density is 1 / (X * ln(Scale/Location)). With Location 1, Scale 10 and X 2 this
                ' is 1 / (2 * 2.3026) ≈ 0.217.
                dnm = System.Math.Log(mvarScale / mvarLocation)
                dnm *= X
                r = 1 / dnm
            End If

            Return r
        End Function

        ''' <summary>
        ''' The Probability density function of distribution.
        ''' </summary>
        ''' <remarks>This function is dedicated to observators and block-forms.</remarks>
        ''' <param name="X">Variable for density function.</param>
        ''' <param name="A">Parameter Location.</param>
        ''' <param name="B">Parameter Scale.</param>
        Public Overloads Function PDF(ByVal X As Double, _
                           ByVal A As Double, _
                           ByVal B As Double) As Double

            Dim dnm As Double, r As Double, Does As Boolean

            ' A and B take the place of Location and Scale, and the instance fields are neither
            ' read nor changed.
            Does = A > 0 And B > 0 And X >= A And X <= B

            If Not Does Then
                If A > 0 And B > 0 And A <= B And (X < A Or X > B) Then
                    r = 0
                Else
                    r = Double.MinValue
                End If
            Else
                dnm = System.Math.Log(B / A)
                dnm *= X
                r = 1 / dnm
            End If

            Return r
        End Function

        ''' <summary>
        ''' The cumulative function of distribution.
        ''' </summary>
        ''' <param name="X">Variable for cumulative function.</param>
        Public Overrides Function CDF(ByVal X As Double) As Double
            Dim frc As Double
            Dim r As Double
            Dim F As Boolean

            ' The same parameter rule as PDF applies; X below Location gives 0 and X above
            ' Scale gives 1.
            F = mvarLocation > 0 And mvarScale > 0 And X >= mvarLocation And X <= mvarScale

            If Not F Then
                If mvarLocation > 0 And mvarScale > 0 And mvarLocation <= mvarScale And X < mvarLocation Then
                    r = 0
                ElseIf mvarLocation > 0 And mvarScale > 0 And mvarLocation <= mvarScale And X > mvarScale Then
                    r = 1
                Else
                    r = Double.MinValue
                End If
            Else
                ' ln(Location/X) / ln(Location/Scale) equals ln(X/Location) / ln(Scale/Location).
                ' With Location 1 and Scale 10 it gives 0 at X = 1, 0.5 at X ≈ 3.162 and 1 at X =
                ' 10.
                frc = System.Math.Log(mvarLocation / mvarScale)
                r = System.Math.Log(mvarLocation / X) / frc
            End If

            Return r
        End Function

        ''' <summary>
        ''' The cumulative function of distribution.
        ''' </summary>
        ''' <remarks>This function is dedicated to observators and block-forms.</remarks>
        ''' <param name="X">Variable for cumulative function.</param>
        ''' <param name="A">Parameter Location.</param>
        ''' <param name="B">Parameter Scale.</param>
        Public Overloads Function CDF(ByVal X As Double, _
                            ByVal A As Double, _
                            ByVal B As Double) As Double
            Dim frc As Double
            Dim r As Double
            Dim Does As Boolean

            ' A is Location and B is Scale, checked exactly as in the instance CDF.
            Does = A > 0 And B > 0 And X >= A And X <= B

            If Not Does Then
                If A > 0 And B > 0 And A <= B And X < A Then
                    r = 0
                ElseIf A > 0 And B > 0 And A <= B And X > B Then
                    r = 1
                Else
                    r = Double.MinValue
                End If
            Else
                frc = System.Math.Log(A / B)
                r = System.Math.Log(A / X) / frc
            End If

            Return r
        End Function

#End Region

    End Class
End Namespace
