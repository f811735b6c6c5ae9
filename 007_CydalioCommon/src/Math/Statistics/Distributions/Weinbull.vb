' Models a continuous three-parameter distribution whose CDF is 1 - exp(-((x -
' Location)/Scale)^Shape) for x above Location, filling in the DistributionBase members with
' closed-form results. The three fields are the only state, and every moment, quantile and density
' reads them on each call, so changing a property changes all results at once. Shape enters
' through SpecialFunctions.Gamma and Pow, while Location only shifts results and Scale stretches
' them. The four-argument PDF and CDF overloads ignore the fields and take location, scale and
' shape as A, B and C.
Imports Cydalio.Common.Math.Statistics.Distributions
Imports System.Drawing
Imports Cydalio.Common.Strings
Imports Cydalio.Common.Math

Namespace Math.Statistics.Distributions

    Public Class Weinbull
        Inherits DistributionBase

#Region " NonStandar Distribution Function "

        ''' <summary>
        ''' Lower bound of the support; any real value is accepted, including negatives.
        ''' </summary>
        Private mvarLocation As Double
        ''' <summary>
        ''' Scale and Shape start at 0 as Double defaults, so PDF and CDF give NaN until their
        ''' properties are assigned.
        ''' </summary>
        Private mvarScale As Double
        Private mvarShape As Double

        Public Property Location() As Double
            Get
                Return Me.mvarLocation
            End Get
            Set(ByVal Value As Double)
                Me.mvarLocation = Value
            End Set
        End Property

        Public Property Scale() As Double
            Get
                Return Me.mvarScale
            End Get
            Set(ByVal Value As Double)
                ' Non-positive input such as 0 or -2 is replaced by 1 rather than rejected, which
                ' keeps every division by Scale finite.
                If Value > 0 Then
                    Me.mvarScale = Value
                Else
                    Me.mvarScale = 1
                End If
            End Set
        End Property

        Public Property Shape() As Double
            Get
                Return Me.mvarShape
            End Get
            Set(ByVal Value As Double)
                ' Same clamp as Scale: Shape must stay positive because it is a divisor in the 1 /
                ' Shape exponents used by every moment and quantile.
                If Value > 0 Then
                    Me.mvarShape = Value
                Else
                    Me.mvarShape = 1
                End If
            End Set
        End Property

#End Region

#Region " Implement abstract define "

        Public Overrides ReadOnly Property Name() As String
            Get
                Return "Weinbull"
            End Get
        End Property

        Public Overrides ReadOnly Property AlternativeNames() As StringCollection
            Get
                Dim Ret As StringCollection
                ' A new collection is built on every read, so a caller can change it without
                ' affecting later reads.
                Ret = New StringCollection()
                Ret.Add("Frechet")
                Return Ret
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

        Public Overrides ReadOnly Property Picture(Optional ByVal Width As Integer = 128, Optional ByVal Height As Integer = 72) As Bitmap
            Get
                'Return the function graph
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Location plus Scale times Gamma(1 + 1/Shape); with Shape 1 and Scale 2 this is Location
        ''' + 2 * Gamma(2) = Location + 2.
        ''' </summary>
        Public Overrides ReadOnly Property Mean() As Double
            Get
                'Return the mean value
                Return Me.mvarLocation + Me.mvarScale * SpecialFunctions.Gamma(1 + 1 / Me.mvarShape)
            End Get
        End Property

        Public Overrides ReadOnly Property Median() As Double
            Get
                'Return the median value
                Dim Ret As Double
                ' Solves CDF = 0.5, so ((x - Location)/Scale)^Shape = ln 2; with Shape 1 and Scale
                ' 2 the median is Location + 2 ln 2, about Location + 1.386.
                Ret = System.Math.Pow(System.Math.Log(2), 1 / Me.mvarShape)
                Ret = Me.mvarScale * Ret
                Ret = Me.mvarLocation + Ret
                Return Ret
            End Get
        End Property

        Public Overrides ReadOnly Property [Mod]() As Double
            Get
                'Return the moda value
                Dim Ret As Double

                Ret = Me.mvarLocation
                ' For Shape at or below 1 the density decreases from Location onward, so the empty
                ' branch keeps Ret = Location; otherwise the peak is Scale * ((Shape -
                ' 1)/Shape)^(1/Shape) above Location, e.g. Shape 2 and Scale 1 give about 0.7071.
                If (Me.mvarShape <= 1) Then
                Else
                    Ret = System.Math.Pow((Me.mvarShape - 1) / Me.mvarShape, 1 / Me.mvarShape)
                    Ret = Ret * Me.mvarScale
                    Ret = Me.mvarLocation + Ret
                End If

                Return Ret
            End Get
        End Property

        Public Overrides ReadOnly Property Variance() As Double
            Get
                'Return the variance value
                Dim Ret1 As Double
                Dim Ret2 As Double

                ' Variance is Scale^2 * (Gamma(1 + 2/Shape) - Gamma(1 + 1/Shape)^2) and does not
                ' depend on Location; Shape 1 and Scale 1 give 2 - 1 = 1.
                Ret2 = SpecialFunctions.Gamma((Me.mvarShape + 2) / Me.mvarShape)

                Ret1 = SpecialFunctions.Gamma((Me.mvarShape + 1) / Me.mvarShape)
                Ret1 = System.Math.Pow(Ret1, 2)

                Ret1 = Ret2 - Ret1
                Ret1 = System.Math.Pow(Me.mvarScale, 2) * Ret1

                Return Ret1
            End Get
        End Property

        Public Overrides ReadOnly Property Skew() As Double
            Get
                'Return the skew value
                Dim Ret1 As Double
                Dim Ret2 As Double
                Dim Ret3 As Double

                ' Numerator is the third central moment of the unscaled variable and the
                ' denominator is its variance raised to 1.5, so Scale cancels and only Shape
                ' matters; Shape 1 gives (2 - 6 + 6) / 1 = 2.
                Ret1 = 2 * System.Math.Pow(SpecialFunctions.Gamma((Me.mvarShape + 1) / Me.mvarShape), 3)
                Ret1 = Ret1 - 3 * SpecialFunctions.Gamma((Me.mvarShape + 1) / Me.mvarShape) * SpecialFunctions.Gamma((Me.mvarShape + 2) / Me.mvarShape)
                Ret1 = Ret1 + SpecialFunctions.Gamma((Me.mvarShape + 3) / Me.mvarShape)

                Ret2 = SpecialFunctions.Gamma((Me.mvarShape + 2) / Me.mvarShape)
                Ret2 = Ret2 - System.Math.Pow(SpecialFunctions.Gamma((Me.mvarShape + 1) / Me.mvarShape), 2)
                Ret2 = System.Math.Pow(Ret2, 3)
                Ret2 = System.Math.Sqrt(Ret2)

                Ret3 = Ret1 / Ret2
                Return Ret3
            End Get
        End Property

        Public Overrides ReadOnly Property Kurtosis() As Double
            Get
                'Return the kurtosis value
                Dim Ret1 As Double
                Dim Ret2 As Double
                Dim Ret3 As Double

                ' Fourth central moment built from Gamma(1 + n/Shape) for n from 1 to 4, divided
                ' by the squared variance; Ret2 has the opposite sign of the variance before
                ' squaring, which does not change the result.
                Ret1 = -3 * System.Math.Pow(SpecialFunctions.Gamma((Me.mvarShape + 1) / Me.mvarShape), 4)
                Ret1 = Ret1 + 6 * System.Math.Pow(SpecialFunctions.Gamma((Me.mvarShape + 1) / Me.mvarShape), 2) * SpecialFunctions.Gamma((Me.mvarShape + 2) / Me.mvarShape)
                Ret1 = Ret1 - 4 * SpecialFunctions.Gamma((Me.mvarShape + 1) / Me.mvarShape) * SpecialFunctions.Gamma((Me.mvarShape + 3) / Me.mvarShape)
                Ret1 = Ret1 + SpecialFunctions.Gamma((Me.mvarShape + 4) / Me.mvarShape)

                Ret2 = System.Math.Pow(SpecialFunctions.Gamma((Me.mvarShape + 1) / Me.mvarShape), 2)
                Ret2 = Ret2 - SpecialFunctions.Gamma((Me.mvarShape + 2) / Me.mvarShape)
                Ret2 = System.Math.Pow(Ret2, 2)

                ' Subtracting 3 reports excess kurtosis: Shape 1 gives (-3 + 12 - 24 + 24) / 1 - 3
                ' = 6.
                Ret3 = Ret1 / Ret2 - 3
                Return Ret3
            End Get
        End Property

        Public Overrides ReadOnly Property Quartile1() As Double
            Get
                'Return the first quartile
                Dim Ret As Double

                ' Solves CDF = 0.25, since -ln(0.75) = ln(4/3); Shape 1 and Scale 1 give about
                ' 0.2877 above Location.
                Ret = System.Math.Pow(System.Math.Log(4 / 3), 1 / Me.mvarShape)
                Ret = Me.mvarScale * Ret
                Ret = Me.mvarLocation + Ret

                Return Ret
            End Get
        End Property

        Public Overrides ReadOnly Property Quartile3() As Double
            Get
                'Return the third quartile
                Dim Ret As Double

                ' Solves CDF = 0.75, since -ln(0.25) = ln 4; Shape 1 and Scale 1 give about 1.386
                ' above Location.
                Ret = System.Math.Pow(System.Math.Log(4), 1 / Me.mvarShape)
                Ret = Me.mvarScale * Ret
                Ret = Me.mvarLocation + Ret

                Return Ret
            End Get
        End Property

        Public Overloads Overrides Function MinCriticalValue(ByVal Percents As Double) As Double
            'Return the critical value for the minimum segnificancy
            'ex: Percents= 0.05 we have a 95% full test
        End Function

        Public Overloads Overrides Function MaxCriticalValue(ByVal Percents As Double) As Double
            'Return the critical value for the maximum segnificancy
            'ex: Percents= 0.05 we have a 95% full test
        End Function

        Public Overloads Overrides Function PDF(ByVal X As Double) As Double

            'Return the pdf of the distribution
            Dim Ret1 As Double
            Dim Ret2 As Double
            Dim Ret3 As Double

            ' The density is computed first and checked afterwards; for X below Location, Pow of a
            ' negative base with a fractional exponent yields NaN, but that value is replaced
            ' anyway. Location 0, Scale 1, Shape 2 and X 1 give 2 * exp(-1), about 0.7358.
            Ret2 = -System.Math.Pow((X - Me.mvarLocation) / Me.mvarScale, Me.mvarShape)
            Ret3 = Me.mvarShape / Me.mvarScale * System.Math.Pow((X - Me.mvarLocation) / Me.mvarScale, Me.mvarShape - 1)

            Ret1 = Ret3 * System.Math.Exp(Ret2)

            ' The empty Then keeps the computed density; X equal to Location yields NaN here,
            ' while CDF returns 0 at that point. And does not short-circuit, so all three tests
            ' are evaluated.
            If (Me.mvarScale > 0 And Me.mvarShape > 0 And X > Me.mvarLocation) Then
            Else
                Ret1 = Double.NaN
            End If

            Return Ret1
        End Function

        ''' <summary>
        ''' Same formula as the one-argument PDF with A, B and C in place of Location, Scale and
        ''' Shape; these arguments bypass the property clamps, so B or C at or below 0 gives NaN.
        ''' </summary>
        Public Overloads Function PDF(ByVal X As Double, ByVal A As Double, ByVal B As Double, ByVal C As Double) As Double

            'Return the pdf of the distribution
            Dim Ret1 As Double
            Dim Ret2 As Double
            Dim Ret3 As Double

            Ret2 = -System.Math.Pow((X - A) / B, C)
            Ret3 = C / B * System.Math.Pow((X - A) / B, C - 1)

            Ret1 = Ret3 * System.Math.Exp(Ret2)

            If (B > 0 And C > 0 And X > A) Then
            Else
                Ret1 = Double.NaN
            End If

            Return Ret1
        End Function

        Public Overloads Overrides Function CDF(ByVal X As Double) As Double
            'Return the CDF of the distribution
            Dim Ret2 As Double
            Dim Ret1 As Double

            ' With Location 0, Scale 1, Shape 2 and X 1 this gives 1 - exp(-1), about 0.6321.
            Ret2 = -System.Math.Pow((X - Me.mvarLocation) / Me.mvarScale, Me.mvarShape)
            Ret1 = 1 - System.Math.Exp(Ret2)

            ' X at or below Location returns 0.
            If (Me.mvarScale > 0 And Me.mvarShape > 0 And X > Me.mvarLocation) Then
            ElseIf (Me.mvarScale > 0 And Me.mvarShape > 0 And X <= Me.mvarLocation) Then
                Ret1 = 0
            Else
                ' Reached when Scale or Shape is not positive, as with never-set properties, or
                ' when X is NaN, since both comparisons above are then false.
                Ret1 = Double.NaN
            End If

            Return Ret1
        End Function

        ''' <summary>
        ''' This overload uses A, B and C as in the four-argument PDF; X at or below A gives 0.
        ''' </summary>
        Public Overloads Function CDF(ByVal X As Double, ByVal A As Double, ByVal B As Double, ByVal C As Double) As Double
            'Return the CDF of the distribution
            Dim Ret2 As Double
            Dim Ret1 As Double

            ' Computed before the range checks as in the single-argument CDF; the value stands
            ' only when B and C are positive and X exceeds A.
            Ret2 = -System.Math.Pow((X - A) / B, C)
            Ret1 = 1 - System.Math.Exp(Ret2)

            If (B > 0 And C > 0 And X > A) Then
            ElseIf (B > 0 And C > 0 And X <= A) Then
                Ret1 = 0
            Else
                Ret1 = Double.NaN
            End If

            Return Ret1
        End Function

#End Region

    End Class

End Namespace
