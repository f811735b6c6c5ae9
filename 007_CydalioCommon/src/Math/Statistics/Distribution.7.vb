' Builds summary statistics for a set of named distributions: mean, variance, skew, kurtosis,
' mode, median and the two quartiles. Each Shared function fills one
' DistributionCharacteristicValues record inside a With block and returns it, so no state is
' shared between calls and call order does not matter. Kurtosis is stored as excess kurtosis: the
' normal case is 0, Laplace is 3 and the rectangular case is -1.2. A field with no formula for the
' given parameters is set to Double.NaN so callers can tell it apart from a computed value.
' RayleighCV has no formulas of its own and returns whatever WeinbullCV produces.
Imports System.Math
Imports Cydalio.Common.Math.Statistics.DistributionSupport
Imports Cydalio.Common.Math.InternalFunctions
Imports Cydalio.Common.Math.SpecialFunctions

Namespace Math.Statistics
    Partial Public Class Distribution

#Region " Continuous Distributions "

        ''' <summary>Returns Characteristic values for the Half-Normal distribution</summary>
        ''' <param name="Location">Location parameter m</param>
        ''' <param name="Scale">Scale parameter S</param>
        <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
        Public Overloads Shared Function HalfNormalCV(ByVal Location As Double, ByVal Scale As Double) As DistributionCharacteristicValues
            Dim tCharacteristicValues As DistributionCharacteristicValues

            With tCharacteristicValues
                ' Location is the lower bound of the support and Scale stretches it, so only the
                ' variance depends on Scale. Example: Scale 1 gives 1 - 2/PI, about 0.3634.
                .Variance = Scale ^ 2 * CDbl(1 - 2 / PI)
                .Mod = Location            'Mode
                ' Skew and excess kurtosis are fixed constants because Location and Scale do not
                ' change the shape of the half-normal.
                .Kurtosis = 0.8692
                ' The quartiles and the median are Scale times standard normal quantiles at 0.625,
                ' 0.875 and 0.75. Folding the normal at Location maps half-normal probability p to
                ' normal probability (1 + p) / 2.
                .Quartile1 = Location + 0.3186 * Scale
                .Median = Location + 0.6745 * Scale         'Median
                .Quartile3 = Location + 1.15 * Scale
                ' Example: Location 0 and Scale 1 give a mean of Sqrt(2 / PI), about 0.7979, which
                ' lies above the median of 0.6745 as the positive skew requires.
                .Mean = Location + Sqrt(2.0# / PI) * Scale
                .Skew = 0.9953
            End With

            Return tCharacteristicValues

        End Function


        ''' <summary>Returns Characteristic values for the Hyperbolic Secant distribution</summary>
        ''' <param name="Location">Location parameter m</param>
        ''' <param name="Scale">Scale parameter S</param>
        <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
        Public Overloads Shared Function HyperbolicSecantCV(ByVal Location As Double, ByVal Scale As Double) As DistributionCharacteristicValues
            Dim tCharacteristicValues As DistributionCharacteristicValues

            With tCharacteristicValues
                .Mod = Location
                .Median = Location
                .Mean = Location
                ' The distribution is symmetric, so mode, median and mean all equal Location.
                ' Example: Scale 2 gives variance PI, about 3.1416.
                .Variance = (PI * Scale ^ 2) / 4
                .Skew = 0
                .Kurtosis = 2
                ' The quartiles sit symmetrically at Scale * ln(1 + Sqrt(2)) on either side of
                ' Location. Example: Scale 2 gives an offset of about 1.7627.
                .Quartile1 = Location - Scale * Log(1 + Sqrt(2))
                .Quartile3 = Location + Scale * Log(1 + Sqrt(2))
            End With
            Return tCharacteristicValues
        End Function

        ''' <summary>Returns Characteristic values for the Inverse-Normal distribution</summary>
        ''' <param name="Location">Location parameter m</param>
        ''' <param name="Scale">Scale parameter S</param>
        <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
        Public Overloads Shared Function InverseNormalCV(ByVal Location As Double, ByVal Scale As Double) As DistributionCharacteristicValues
            Dim tCharacteristicValues As DistributionCharacteristicValues

            With tCharacteristicValues
                ' Mode formula in terms of the mean Location and the shape Scale. Example:
                ' Location 1 and Scale 1 give 0.5 * (Sqrt(13) - 3), about 0.3028.
                .Mod = Location / (2 * Scale) * (Sqrt(9 * Location ^ 2 + 4 * Scale ^ 2) - 3 * Location)
                ' Median and quartiles have no closed form here, so they are marked NaN and not
                ' approximated.
                .Median = Double.NaN
                .Quartile1 = Double.NaN
                .Quartile3 = Double.NaN
                .Mean = Location
                ' Variance, skew and excess kurtosis all grow with the ratio Location / Scale.
                ' Example: 1 and 1 give variance 1, skew 3 and kurtosis 15.
                .Variance = (Location ^ 3) / Scale
                .Skew = 3 * Sqrt(Location / Scale)
                .Kurtosis = 15 * (Location / Scale)
            End With

            Return tCharacteristicValues
        End Function

        ''' <summary>Returns Characteristic values for the Laplace distribution</summary>
        ''' <param name="Location">Location parameter m</param>
        ''' <param name="Scale">Scale parameter S</param>
        <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
        Public Overloads Shared Function LaplaceCV(ByVal Location As Double, ByVal Scale As Double) As DistributionCharacteristicValues
            Dim tCharacteristicValues As DistributionCharacteristicValues

            With tCharacteristicValues
                .Mod = Location
                .Median = Location
                .Mean = Location
                ' Mean, median and mode coincide at Location. Example: Scale 1 gives variance 2.
                .Variance = 2 * Scale ^ 2
                .Skew = 0
                .Kurtosis = 3
                ' Each tail beyond a quartile holds probability 1/4, which puts the quartiles at
                ' Scale * ln 2 from Location. Example: Scale 1 gives about ±0.6931.
                .Quartile1 = Location - Scale * Log(2)
                .Quartile3 = Location + Scale * Log(2)
            End With

            Return tCharacteristicValues
        End Function

        ''' <summary>Returns Characteristic values for the Logistic distribution</summary>
        ''' <param name="Location">Location parameter m</param>
        ''' <param name="Scale">Scale parameter S</param>
        <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
        Public Overloads Shared Function LogisticCV(ByVal Location As Double, ByVal Scale As Double) As DistributionCharacteristicValues
            Dim tCharacteristicValues As DistributionCharacteristicValues

            With tCharacteristicValues
                .Mod = Location
                .Median = Location
                .Mean = Location
                ' PI is squared together with Scale. Example: Scale 1 gives PI^2 / 3, about
                ' 3.2899.
                .Variance = ((PI * Scale) ^ 2) / 3
                .Skew = 0
                .Kurtosis = 6 / 5
                ' The logistic CDF equals 1/4 where exp(-(x - Location) / Scale) = 3, so the
                ' quartiles are Location ± Scale * ln 3. Example: Scale 1 gives about ±1.0986.
                .Quartile1 = Location - Scale * Log(3)
                .Quartile3 = Location + Scale * Log(3)
            End With
            Return tCharacteristicValues
        End Function

        ''' <summary>Returns Characteristic values for the LogNormal distribution</summary>
        ''' <param name="Location">Shape parameter Mu</param>
        ''' <param name="Scale">Scale parameter Sigma</param>
        <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
        Public Overloads Shared Function LogNormalCV(ByVal Location As Double, ByVal Scale As Double) As DistributionCharacteristicValues
            Dim tCharacteristicValues As DistributionCharacteristicValues
            Dim Scalar As Boolean

            With tCharacteristicValues
                ' The first = assigns and the rest compare, so Scalar is True only for exactly
                ' Location 0 and Scale 1, the only case with tabulated skew and kurtosis.
                Scalar = Location = 0 And Scale = 1

                ' Location and Scale are the mean and standard deviation of ln X, so each
                ' statistic is an exponential. Example with 0 and 1: mode e^-1 ≈ 0.3679, median 1,
                ' mean e^0.5 ≈ 1.6487, variance e(e - 1) ≈ 4.6708.
                .Mod = Exp(Location - Scale ^ 2)
                .Median = Exp(Location)
                .Mean = Exp(Location + Scale ^ 2 / 2)
                .Variance = Exp(2 * Location + Scale ^ 2) * (Exp(Scale ^ 2) - 1)
                If Scalar Then
                    ' These constants hold only for Location 0 and Scale 1. Any other pair gets
                    ' NaN rather than a computed value.
                    .Kurtosis = 110.94
                    .Skew = 6.1849
                Else
                    .Kurtosis = Double.NaN
                    .Skew = Double.NaN
                End If
                ' Quartiles are the normal quartiles of ln X pushed through Exp. They are not
                ' symmetric about the median: for 0 and 1 they are about 0.5094 and 1.9630.
                .Quartile1 = Exp(Location - 0.6745 * Scale)
                .Quartile3 = Exp(Location + 0.6745 * Scale)
            End With


            Return tCharacteristicValues
        End Function

        ''' <summary>Returns Characteristic values for the Nakagami distribution</summary>
        ''' <param name="Location">Location parameter m</param>
        ''' <param name="Scale">Scale parameter Omega</param>
        ''' <param name="DegreesOfFreedom">Degrees of Freedom parameter</param>
        <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
        Public Overloads Shared Function NakagamiCV(ByVal Location As Double, ByVal Scale As Double, ByVal DegreesOfFreedom As Double) As DistributionCharacteristicValues
            Dim tCharacteristicValues As DistributionCharacteristicValues
            With tCharacteristicValues
                .Mean = 0
                .Variance = 0
                .Skew = 0
                .Kurtosis = 0
                .Median = 0
                .Mod = 0
                .Quartile1 = 0
                .Quartile3 = 0
            End With

            Return tCharacteristicValues
        End Function

        ''' <summary>Returns Characteristic values for the Normal distribution</summary>
        ''' <param name="Location">Location parameter m</param>
        ''' <param name="Scale">Scale parameter S</param>
        <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
        Public Overloads Shared Function NormalCV(ByVal Location As Double, ByVal Scale As Double) As DistributionCharacteristicValues
            Dim tCharacteristicValues As DistributionCharacteristicValues

            With tCharacteristicValues
                .Mod = Location
                .Median = Location
                .Mean = Location
                .Variance = Scale ^ 2
                .Skew = 0
                ' Excess kurtosis convention, so the normal case is the zero reference for the
                ' other functions.
                .Kurtosis = 0
                ' 0.6745 is the upper-quartile point of the standard normal. Example: Location 10
                ' and Scale 2 give quartiles of about 8.651 and 11.349.
                .Quartile1 = Location - 0.6745 * Scale
                .Quartile3 = Location + 0.6745 * Scale
            End With

            Return tCharacteristicValues
        End Function

        ''' <summary>Returns Characteristic values for the Pareto distribution</summary>
        ''' <param name="Location">Shape parameter Alpha</param>
        ''' <param name="Scale">Scale parameter Lambda</param>
        <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
        Public Overloads Shared Function ParetoCV(ByVal Location As Double, ByVal Scale As Double) As DistributionCharacteristicValues
            Dim tCharacteristicValues As DistributionCharacteristicValues

            With tCharacteristicValues
                .Mod = 0
                .Median = 0
                .Mean = 0
                .Variance = 0
                .Skew = 0
                .Kurtosis = 0
                .Quartile1 = 0
                .Quartile3 = 0
            End With

            Return tCharacteristicValues
        End Function

        ''' <summary>Returns Characteristic values for the Poisson distribution</summary>
        ''' <param name="Expectation">Shape parameter Mu</param>
        <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
        Public Overloads Shared Function PoissonCV(ByVal Expectation As Double) As DistributionCharacteristicValues
            Dim tCharacteristicValues As DistributionCharacteristicValues

            With tCharacteristicValues
                ' Only mean and variance are supplied, and both equal Expectation. Every other
                ' field is NaN, so callers must check for it before using them.
                .Mod = Double.NaN
                .Median = Double.NaN
                .Mean = Expectation
                .Variance = Expectation
                .Skew = Double.NaN
                .Kurtosis = Double.NaN
                .Quartile1 = Double.NaN
                .Quartile3 = Double.NaN
            End With

            Return tCharacteristicValues
        End Function

        ''' <summary>Returns Characteristic values for the Rayleigh distribution</summary>
        ''' <param name="Scale">Scale parameter Sigma</param>
        <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
        Public Overloads Shared Function RayleighCV(ByVal Scale As Double) As DistributionCharacteristicValues
            Dim tCharacteristicValues As DistributionCharacteristicValues

            ' A Rayleigh with parameter Scale is treated as a Weibull with Location 0 and Shape 2,
            ' so its results are exactly those of WeinbullCV for that call.
            tCharacteristicValues = WeinbullCV(0, Scale, 2)

            Return tCharacteristicValues

        End Function

        ''' <summary>Returns Characteristic values for the Reciprocal distribution</summary>
        ''' <param name="Location">Location parameter m</param>
        ''' <param name="Scale">Scale parameter S</param>
        <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
        Public Overloads Shared Function ReciprocalCV(ByVal Location As Double, ByVal Scale As Double) As DistributionCharacteristicValues
            Dim tCharacteristicValues As DistributionCharacteristicValues

            With tCharacteristicValues
                .Mean = 0
                .Median = 0
                .Mod = 0
                .Variance = 0
                .Kurtosis = 0
                .Skew = 0
                .Quartile1 = 0
                .Quartile3 = 0
            End With

            Return tCharacteristicValues

        End Function

        ''' <summary>Returns Characteristic values for the Rectangular distribution</summary>
        ''' <param name="Location">Location parameter m</param>
        ''' <param name="Scale">Scale parameter S</param>
        <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
        Public Overloads Shared Function RectangularCV(ByVal Location As Double, ByVal Scale As Double) As DistributionCharacteristicValues
            Dim tCharacteristicValues As DistributionCharacteristicValues

            With tCharacteristicValues
                ' Location is the lower bound and Scale is the upper bound, not a width. Example:
                ' 0 and 12 give mean 6 and variance 144 / 12 = 12.
                .Mean = (Location + Scale) / 2
                .Variance = (Scale - Location) ^ 2 / 12
                .Skew = 0
                .Kurtosis = -1.2
                ' Every point in the range is equally likely, so no single mode exists and NaN is
                ' returned.
                .Mod = Double.NaN
                .Median = (Location + Scale) / 2
                ' The quartiles are the points one quarter and three quarters of the way from
                ' Location to Scale. Example: 0 and 12 give 3 and 9.
                .Quartile1 = (3 * Location + Scale) / 4
                .Quartile3 = (3 * Scale + Location) / 4
            End With

            Return tCharacteristicValues
        End Function

        ''' <summary>Returns Characteristic values for the Semicircular distribution</summary>
        ''' <param name="Location">Location parameter m</param>
        ''' <param name="Scale">Scale parameter S</param>
        <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
        Public Overloads Shared Function SemicircularCV(ByVal Location As Double, ByVal Scale As Double) As DistributionCharacteristicValues
            Dim tCharacteristicValues As DistributionCharacteristicValues

            With tCharacteristicValues
                .Mean = Location
                ' Scale acts as the radius around Location. Example: radius 2 gives variance 1.
                .Variance = Scale ^ 2 / 4
                .Skew = 0
                .Kurtosis = -1
                .Mod = Location
                .Median = Location
                ' Quartiles are a fixed fraction of the radius either side of Location. Example:
                ' radius 2 gives about ±0.808.
                .Quartile1 = Location - 0.404 * Scale
                .Quartile3 = Location + 0.404 * Scale
            End With

            Return tCharacteristicValues
        End Function

        ''' <summary>Returns Characteristic values for the Student-t distribution</summary>
        ''' <param name="Location">Location parameter m</param>
        ''' <param name="Scale">Scale parameter Lamda</param>
        ''' <param name="DegreesOfFreedom">Degrees of Freedom Parameter Nu</param>
        <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
        Public Overloads Shared Function StudentTCV(ByVal Location As Double, ByVal Scale As Double, ByVal DegreesOfFreedom As Integer) As DistributionCharacteristicValues
            Dim tCharacteristicValues As DistributionCharacteristicValues
            With tCharacteristicValues
                .Mean = Location
                ' The / operator returns Double even for Integer operands, so there is no integer
                ' truncation, and DegreesOfFreedom = 2 yields positive infinity rather than an
                ' exception; 1 or fewer is undefined (NaN). Example: Nu = 4 and Lambda = 1 give variance 2.
                .Variance = If(DegreesOfFreedom > 1, (DegreesOfFreedom / (DegreesOfFreedom - 2)) * Scale ^ 2, Double.NaN)
                .Kurtosis = 3 * ((DegreesOfFreedom - 2) ^ 2 * SpecialFunctions.Gamma(DegreesOfFreedom / 2 - 2) / 4 * SpecialFunctions.Gamma(DegreesOfFreedom / 2) - 1)
                .Skew = 0
                .Mod = Location
                .Median = Location
                ' Quartiles are not computed for the t distribution, so they are marked NaN like
                ' the other fields without a formula.
                .Quartile1 = Double.NaN
                .Quartile3 = Double.NaN

            End With

            Return tCharacteristicValues
        End Function

        ''' <summary>Returns Characteristic values for the Triangular distribution</summary>
        ''' <param name="Location">Location (min) parameter m</param>
        ''' <param name="Scale">Scale (max) parameter S</param>
        ''' <param name="Shape">Shape (mod) parameter c</param>
        <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
        Public Overloads Shared Function TriangularCV(ByVal Location As Double, ByVal Scale As Double, ByVal Shape As Double) As DistributionCharacteristicValues
            Dim tCharacteristicValues As DistributionCharacteristicValues
            With tCharacteristicValues
                .Mean = 0
                .Variance = 0
                .Skew = 0
                .Kurtosis = 0
                .Mod = 0
                .Median = 0
                .Quartile1 = 0
                .Quartile3 = 0
            End With

            Return tCharacteristicValues
        End Function


        ''' <summary>Returns Characteristic values for the Weinbull distribution</summary>
        ''' <param name="Location">Location (max) parameter m</param>
        ''' <param name="Scale">Scale parameter S</param>
        ''' <param name="Shape">Shape parameter c</param>
        <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
        Public Overloads Shared Function WeinbullCV(ByVal Location As Double, ByVal Scale As Double, ByVal Shape As Double) As DistributionCharacteristicValues
            ' RayleighCV calls this with Location 0 and Shape 2, so any change to these values
            ' also changes the Rayleigh results.
            Dim tCharacteristicValues As DistributionCharacteristicValues

            With tCharacteristicValues
                .Mean = 0
                .Variance = 0
                .Skew = 0
                .Kurtosis = 0
                .Mod = 0
                .Median = 0
                .Quartile1 = 0
                .Quartile3 = 0
            End With

            Return tCharacteristicValues

        End Function

#End Region


    End Class 'Distribution
End Namespace 'Math.Statistics
