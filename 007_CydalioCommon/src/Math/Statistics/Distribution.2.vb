' Left out of the build: older PDF/CDF dispatchers of Distribution over names that exist nowhere; nothing calls them (Frequency and the Distributions classes do that work); see README.
Option Strict On
Option Explicit On 
Option Infer Off
Imports System

Namespace Math.Statistics
Partial Public Class Distribution
#Region "Probability Density Function"


    ''' <summary>
    ''' Maps a DistributionTypeEnum value to the matching distribution class and forwards one point,
    ''' or a pair of points, to that class's CDF, so a caller holding only an enum, a Location, a
    ''' Scale and an optional Parameters array can evaluate any listed family. PDF does not evaluate
    ''' a density: for a mapped family it calls the class's CDF at X2 and at X1 and returns the
    ''' absolute difference, which is the probability between the two points. CDF forwards a single
    ''' X the same way. Both methods use the same enum-to-class mapping and the same per-family
    ''' layout of Parameters, so a family added to one Select needs a matching branch in the other.
    ''' </summary>
    Public Shared Function PDF(ByVal X1 As Double, ByVal X2 As Double, ByVal DistributionType As DistributionTypeEnum, ByVal Location As Double, ByVal Scale As Double, Optional ByVal Parameters As Double() = Nothing) As Double

        ' Parameters defaults to Nothing. Any branch that reads Parameters(0) or Parameters(1)
        ' needs an array at least that long: with Nothing, the index throws
        ' NullReferenceException, and a short array throws IndexOutOfRangeException. Only
        ' LogNormal checks for Nothing first.
        Select Case DistributionType
            Case DistributionTypeEnum.Bernoulli
                ' Bernoulli ignores Location and Scale. CInt rounds to the nearest integer and
                ' sends halves to the even value, so X1 = 0.5 becomes 0 and X2 = 1.5 becomes 2.
                ' The difference is therefore taken between whole outcomes.
                Return System.Math.Abs(Bernoulli.CDF(CInt(X2), Parameters(0)) - Bernoulli.CDF(CInt(X1), Parameters(0)))
            Case DistributionTypeEnum.Beta
                ' Abs makes the result independent of argument order. If the CDF gives 0.8 at X2
                ' and 0.3 at X1, the result is 0.5, and swapping X1 and X2 gives |0.3 - 0.8| = 0.5
                ' as well. Beta reads two extra values from Parameters.
                Return System.Math.Abs(Beta.CDF(X2, Location, Scale, Parameters(0), Parameters(1)) - Beta.CDF(X1, Location, Scale, Parameters(0), Parameters(1)))
            Case DistributionTypeEnum.Cauchy
                Return System.Math.Abs(Cauchy.CDF(X2, Location, Scale) - Cauchy.CDF(X1, Location, Scale))
            Case DistributionTypeEnum.ChiSquare
                Return System.Math.Abs(ChiSquare.CDF(X2, Location, Scale) - ChiSquare.CDF(X1, Location, Scale))
            Case DistributionTypeEnum.Erlang
                Return System.Math.Abs(Erlang.CDF(X2, Location, Scale, Parameters(0)) - Erlang.CDF(X1, Location, Scale, Parameters(0)))
            Case DistributionTypeEnum.Exponential
                Return System.Math.Abs(Exponential.CDF(X2, Location, Scale) - Exponential.CDF(X1, Location, Scale))
            Case DistributionTypeEnum.ExtremeValueType1
                Return System.Math.Abs(ExtremeValueType1.CDF(X2, Location, Scale) - ExtremeValueType1.CDF(X1, Location, Scale))
            Case DistributionTypeEnum.Gamma
                Return System.Math.Abs(Gamma.CDF(X2, Location, Scale, Parameters(0)) - Gamma.CDF(X1, Location, Scale, Parameters(0)))
            Case DistributionTypeEnum.Geometric
                ' Geometric ignores Location and Scale and receives X1 and X2 unrounded, unlike
                ' Bernoulli and HyperExponential.
                Return System.Math.Abs(Geometric.CDF(X2, Parameters(0)) - Geometric.CDF(X1, Parameters(0)))
            Case DistributionTypeEnum.Gompertz
                ' Gompertz gets Parameters(0) through CInt, so an extra value of 1.7 arrives as 2.
                ' A value outside the Int32 range raises OverflowException.
                Return System.Math.Abs(Gompertz.CDF(X2, Location, Scale, CInt(Parameters(0))) - Gompertz.CDF(X1, Location, Scale, CInt(Parameters(0))))
            Case DistributionTypeEnum.Gumbel
                Return System.Math.Abs(Gumbel.CDF(X2, Location, Scale) - Gumbel.CDF(X1, Location, Scale))
            Case DistributionTypeEnum.HyperExponential
                ' HyperExponential rounds both points and Parameters(0) to Integer and drops
                ' Location and Scale entirely.
                Return System.Math.Abs(HyperExponential.CDF(CInt(X2), CInt(Parameters(0))) - HyperExponential.CDF(CInt(X1), CInt(Parameters(0))))
            Case DistributionTypeEnum.Levy
                Return System.Math.Abs(Levy.CDF(X2, Location, Scale) - Levy.CDF(X1, Location, Scale))
            Case DistributionTypeEnum.Logistic
                Return System.Math.Abs(Logistic.CDF(X2, Location, Scale) - Logistic.CDF(X1, Location, Scale))
            Case DistributionTypeEnum.LogLogistic
                Return System.Math.Abs(LogLogistic.CDF(X2, Location, Scale, Parameters(0)) - LogLogistic.CDF(X1, Location, Scale, Parameters(0)))
            Case DistributionTypeEnum.LogNormal
                ' LogNormal is the only family that tests Parameters for Nothing. When it is
                ' absent, the result is Double.MinValue, the most negative Double (about
                ' -1.8E308). No Abs difference can produce that value, so a caller can tell this
                ' outcome apart from a computed probability.
                If Parameters IsNot Nothing Then
                    Return System.Math.Abs(LogNormal.CDF(X2, Location, Scale, CInt(Parameters(0))) - LogNormal.CDF(X1, Location, Scale, CInt(Parameters(0))))
                Else
                    Return Double.MinValue
                End If
            Case DistributionTypeEnum.NegativeBinomial
                ' NegativeBinomial converts the points with CLng, so they round to 64-bit integers
                ' and accept far larger magnitudes than the CInt branches. Parameters(0) is passed
                ' as a Double, while Parameters(1) is rounded to Integer.
                Return System.Math.Abs(NegativeBinomial.CDF(CLng(X2), Parameters(0), CInt(Parameters(1))) - NegativeBinomial.CDF(CLng(X1), Parameters(0), CInt(Parameters(1))))
            Case DistributionTypeEnum.Normal
                Return System.Math.Abs(Normal.CDF(X2, Location, Scale) - Normal.CDF(X1, Location, Scale))
            Case DistributionTypeEnum.Pareto
                Return System.Math.Abs(Pareto.CDF(X2, Location, Scale, Parameters(0)) - Pareto.CDF(X1, Location, Scale, Parameters(0)))
            Case DistributionTypeEnum.Poisson
                ' Poisson receives the raw Double points together with Location and Scale; nothing
                ' is rounded here.
                Return System.Math.Abs(Poisson.CDF(X2, Location, Scale) - Poisson.CDF(X1, Location, Scale))
            Case DistributionTypeEnum.Rayleigh
                ' Rayleigh uses only Scale, so Location has no effect on its result.
                Return System.Math.Abs(Rayleigh.CDF(X2, Scale) - Rayleigh.CDF(X1, Scale))
            Case DistributionTypeEnum.Reciprocal
                Return System.Math.Abs(Reciprocal.CDF(X2, Location, Scale, Parameters(0)) - Reciprocal.CDF(X1, Location, Scale, Parameters(0)))
            Case DistributionTypeEnum.StudentT
                Return System.Math.Abs(StudentT.CDF(X2, Location, Scale, Parameters(0)) - StudentT.CDF(X1, Location, Scale, Parameters(0)))
            Case DistributionTypeEnum.Triangular
                ' Triangular takes no Location or Scale. Both of its extra values come from
                ' Parameters and are rounded by CInt, so 0.4 and 2.6 reach Triangular.CDF as 0 and
                ' 3.
                Return System.Math.Abs(Triangular.CDF(X2, CInt(Parameters(0)), CInt(Parameters(1))) - Triangular.CDF(X1, CInt(Parameters(0)), CInt(Parameters(1))))
            Case DistributionTypeEnum.TruncatedNormal
                Return System.Math.Abs(TruncatedNormal.CDF(X2, Location, Scale, Parameters(0), Parameters(1)) - TruncatedNormal.CDF(X1, Location, Scale, Parameters(0), Parameters(1)))
            Case DistributionTypeEnum.Uniform
                Return System.Math.Abs(Uniform.CDF(X2, Location, Scale) - Uniform.CDF(X1, Location, Scale))
            Case DistributionTypeEnum.Weibull
                Return System.Math.Abs(Weibull.CDF(X2, Location, Scale, Parameters(0)) - Weibull.CDF(X1, Location, Scale, Parameters(0)))
            Case DistributionTypeEnum.DiscreteLaplace
                Return System.Math.Abs(DiscreteLaplace.CDF(X2, Location, Scale) - DiscreteLaplace.CDF(X1, Location, Scale))
            Case DistributionTypeEnum.Laplace
                Return System.Math.Abs(Laplace.CDF(X2, Location, Scale) - Laplace.CDF(X1, Location, Scale))
            Case DistributionTypeEnum.HyperbolicSecant
                Return System.Math.Abs(HyperbolicSecant.CDF(X2, Location, Scale) - HyperbolicSecant.CDF(X1, Location, Scale))
            Case DistributionTypeEnum.Arcsine
                Return System.Math.Abs(Arcsine.CDF(X2, Location, Scale) - Arcsine.CDF(X1, Location, Scale))
            Case DistributionTypeEnum.RaisedCosine
                Return System.Math.Abs(RaisedCosine.CDF(X2, Location, Scale) - RaisedCosine.CDF(X1, Location, Scale))
            Case DistributionTypeEnum.WignerSemicircle
                Return System.Math.Abs(WignerSemicircle.CDF(X2, Location, Scale) - WignerSemicircle.CDF(X1, Location, Scale))
            Case DistributionTypeEnum.Kumaraswamy
                Return System.Math.Abs(Kumaraswamy.CDF(X2, Location, Scale) - Kumaraswamy.CDF(X1, Location, Scale))
            Case DistributionTypeEnum.Frechet
                Return System.Math.Abs(Frechet.CDF(X2, Location, Scale, Parameters(0)) - Frechet.CDF(X1, Location, Scale, Parameters(0)))
            Case DistributionTypeEnum.GeneralizedExtremeValue
                Return System.Math.Abs(GeneralizedExtremeValue.CDF(X2, Location, Scale, Parameters(0)) - GeneralizedExtremeValue.CDF(X1, Location, Scale, Parameters(0)))
            Case DistributionTypeEnum.GeneralizedPareto
                Return System.Math.Abs(GeneralizedPareto.CDF(X2, Location, Scale, Parameters(0)) - GeneralizedPareto.CDF(X1, Location, Scale, Parameters(0)))
            Case DistributionTypeEnum.SkewNormal
                Return System.Math.Abs(SkewNormal.CDF(X2, Location, Scale, Parameters(0)) - SkewNormal.CDF(X1, Location, Scale, Parameters(0)))
            ' No family matches here, and the Select ends without a Return. The function therefore
            ' yields the Double default of 0, the same value any mapped branch gives when X1
            ' equals X2.
            Case Else

        End Select

    End Function


#End Region

#Region "Cumulative Distribution Function"
    ''' <summary>
    ''' The per-family argument rules match PDF. Bernoulli, HyperExponential and Triangular round
    ''' with CInt, and NegativeBinomial rounds with CLng. Rayleigh uses only Scale, and Bernoulli,
    ''' Geometric, HyperExponential, NegativeBinomial and Triangular ignore both Location and Scale.
    ''' </summary>
    Public Shared Function CDF(ByVal X As Double, ByVal DistributionType As DistributionTypeEnum, ByVal Location As Double, ByVal Scale As Double, Optional ByVal Parameters As Double() = Nothing) As Double


        ' There is no Case Else. An unlisted enum value leaves the Select, and the function
        ' returns 0, the Double default.
        Select Case DistributionType

            Case DistributionTypeEnum.Bernoulli
                ' CInt(X) rounds half to even, so X = 0.5 is evaluated at 0 and X = 1.5 at 2.
                Return Bernoulli.CDF(CInt(X), Parameters(0))
            Case DistributionTypeEnum.Beta
                Return Beta.CDF(X, Location, Scale, Parameters(0), Parameters(1))
            Case DistributionTypeEnum.Cauchy
                Return Cauchy.CDF(X, Location, Scale)
            Case DistributionTypeEnum.ChiSquare
                Return ChiSquare.CDF(X, Location, Scale)
            Case DistributionTypeEnum.Erlang
                Return Erlang.CDF(X, Location, Scale, Parameters(0))
            Case DistributionTypeEnum.Exponential
                Return Exponential.CDF(X, Location, Scale)
            Case DistributionTypeEnum.ExtremeValueType1
                Return ExtremeValueType1.CDF(X, Location, Scale)
            Case DistributionTypeEnum.Gamma
                Return Gamma.CDF(X, Location, Scale, Parameters(0))
            Case DistributionTypeEnum.Geometric
                Return Geometric.CDF(X, Parameters(0))
            Case DistributionTypeEnum.Gompertz
                Return Gompertz.CDF(X, Location, Scale, CInt(Parameters(0)))
            Case DistributionTypeEnum.Gumbel
                Return Gumbel.CDF(X, Location, Scale)
            Case DistributionTypeEnum.HyperExponential
                Return HyperExponential.CDF(CInt(X), CInt(Parameters(0)))
            Case DistributionTypeEnum.Levy
                Return Levy.CDF(X, Location, Scale)
            Case DistributionTypeEnum.Logistic
                Return Logistic.CDF(X, Location, Scale)
            Case DistributionTypeEnum.LogLogistic
                Return LogLogistic.CDF(X, Location, Scale, Parameters(0))
            Case DistributionTypeEnum.LogNormal
                If Parameters IsNot Nothing Then
                    ' CInt rounds Parameters(0) before it reaches LogNormal.CDF, so 2.5 becomes 2
                    ' and 3.5 becomes 4.
                    Return LogNormal.CDF(X, Location, Scale, CInt(Parameters(0)))
                Else
                    ' This is the same result as the PDF branch when Parameters is Nothing, so
                    ' callers of either method can test for Double.MinValue in the same way.
                    Return Double.MinValue
                End If
            Case DistributionTypeEnum.NegativeBinomial
                ' CLng raises OverflowException only for an X beyond the Int64 range, which is
                ' much wider than the Int32 limit of the CInt branches.
                Return NegativeBinomial.CDF(CLng(X), Parameters(0), CInt(Parameters(1)))
            Case DistributionTypeEnum.Normal
                Return Normal.CDF(X, Location, Scale)
            Case DistributionTypeEnum.Pareto
                Return Pareto.CDF(X, Location, Scale, Parameters(0))
            Case DistributionTypeEnum.Poisson
                Return Poisson.CDF(X, Location, Scale)
            Case DistributionTypeEnum.Rayleigh
                Return Rayleigh.CDF(X, Scale)
            Case DistributionTypeEnum.Reciprocal
                Return Reciprocal.CDF(X, Location, Scale, Parameters(0))
            Case DistributionTypeEnum.StudentT
                Return StudentT.CDF(X, Location, Scale, Parameters(0))
            Case DistributionTypeEnum.Triangular
                Return Triangular.CDF(X, CInt(Parameters(0)), CInt(Parameters(1)))
            Case DistributionTypeEnum.TruncatedNormal
                ' TruncatedNormal needs a two-element Parameters array, and both values are passed
                ' as Double without rounding.
                Return TruncatedNormal.CDF(X, Location, Scale, Parameters(0), Parameters(1))
            Case DistributionTypeEnum.Uniform
                Return Uniform.CDF(X, Location, Scale)
            Case DistributionTypeEnum.Weibull
                Return Weibull.CDF(X, Location, Scale, Parameters(0))
            Case DistributionTypeEnum.DiscreteLaplace
                Return DiscreteLaplace.CDF(X, Location, Scale)
            Case DistributionTypeEnum.Laplace
                Return Laplace.CDF(X, Location, Scale)
            Case DistributionTypeEnum.HyperbolicSecant
                Return HyperbolicSecant.CDF(X, Location, Scale)
            Case DistributionTypeEnum.Arcsine
                Return Arcsine.CDF(X, Location, Scale)
            Case DistributionTypeEnum.RaisedCosine
                Return RaisedCosine.CDF(X, Location, Scale)
            Case DistributionTypeEnum.WignerSemicircle
                Return WignerSemicircle.CDF(X, Location, Scale)
            Case DistributionTypeEnum.Kumaraswamy
                Return Kumaraswamy.CDF(X, Location, Scale)
            Case DistributionTypeEnum.Frechet
                Return Frechet.CDF(X, Location, Scale, Parameters(0))
            Case DistributionTypeEnum.GeneralizedExtremeValue
                Return GeneralizedExtremeValue.CDF(X, Location, Scale, Parameters(0))
            Case DistributionTypeEnum.GeneralizedPareto
                Return GeneralizedPareto.CDF(X, Location, Scale, Parameters(0))
            Case DistributionTypeEnum.SkewNormal
                ' SkewNormal is the last mapped family. Any DistributionTypeEnum value not listed
                ' above falls out of the Select to the default return of 0.
                Return SkewNormal.CDF(X, Location, Scale, Parameters(0))
        End Select
    End Function


#End Region


End Class
End Namespace
