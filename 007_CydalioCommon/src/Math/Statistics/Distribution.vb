' Left out of the build: older PDF/CDF dispatchers of Distribution over names that exist nowhere; nothing calls them (Frequency and the Distributions classes do that work); see README.
Imports System.Math
Imports Cydalio.Common.Math.Statistics

Namespace Math.Statistics
    Partial Public Class Distribution

#Region " Declarations - Constants "

        ''' <summary>
        ''' PDF below reads none of these private constants, so changing their values leaves its
        ''' results untouched; any other use lies in other parts of this partial class.
        ''' </summary>
        Private Const MIN_RANGE_COUNT As Integer = 5
        Private Const MAX_ITERATIONS As Integer = 679

        Private Const ERR_CRITICAL_ARGUMENT As Double = 3.481353963319071
        Private Const ERR_CRITICAL_VALUE As Double = 0.999847504818

#End Region

#Region " Declarations - Variables "

        ''' <summary>
        ''' Instance-level field; PDF is Shared and cannot see it, so every PDF call is steered by
        ''' its DistributionType argument instead.
        ''' </summary>
        Private mvarDistributionType As DistributionTypeEnum

#End Region

#Region " Public Shared Methods "

#Region " Probability Distribution Functions "

        ''' <summary>
        ''' Routes X to the density helper for the chosen distribution, passing Location and Scale
        ''' and taking any shape values from Parameters in positional order. Parameters defaults to
        ''' Nothing, and for most shaped distributions that yields 0.0 instead of an exception. Only
        ''' Nothing is checked, not the array length, so a distribution that reads two entries needs
        ''' at least two elements.
        ''' </summary>
        Public Shared Function PDF( _
            ByVal X As Double, _
            ByVal DistributionType As DistributionTypeEnum, _
            ByVal Location As Double, _
            ByVal Scale As Double, _
            Optional ByVal Parameters As Double() = Nothing) As Double
            ' An enum value that matches no Case falls out of the Select, and the Function then
            ' returns Double's default of 0.0. So an unhandled distribution reads the same as a
            ' zero density.
            Select Case DistributionType
                Case DistributionTypeEnum.Discrete_Uniform
                    ' This branch indexes Parameters(0) without the Nothing guard the other
                    ' branches use, so callers must supply an array here. CInt rounds half to
                    ' even, so X = 2.5 becomes 2 and X = 3.5 becomes 4 before the helper sees
                    ' them; Location and Scale are not passed on.
                    Return PDF_Discrete_Uniform(CInt(X), CInt(Parameters(0)))
                Case DistributionTypeEnum.Beta
                    ' The guard pattern repeated below sends back 0.0 whenever no shape values are
                    ' given. Callers cannot tell a missing argument from a true zero density.
                    If Parameters IsNot Nothing Then
                        Return PDF_Beta(X, Location, Scale, Parameters(0), Parameters(1))
                    Else
                        Return 0.0#
                    End If
                Case DistributionTypeEnum.Binomial
                    If Parameters IsNot Nothing Then
                        ' X and the second parameter are narrowed to Long with the same
                        ' half-to-even rounding, while the first parameter stays a Double. A
                        ' caller swapping the two entries would silently round the wrong one.
                        Return PDF_Binomial(CLng(X), Parameters(0), CLng(Parameters(1)))
                    Else
                        Return 0.0#
                    End If
                Case DistributionTypeEnum.Gamma
                    If Parameters IsNot Nothing Then
                        Return PDF_Gamma(X, Location, Scale, Parameters(0))
                    Else
                        Return 0.0#
                    End If
                Case DistributionTypeEnum.Pearson_VI
                    If Parameters IsNot Nothing Then
                        Return PDF_Pearson_VI(X, Location, Scale, Parameters(0), Parameters(1))
                    Else
                        Return 0.0#
                    End If
                Case DistributionTypeEnum.Uniform
                    Return PDF_Uniform(X, Location, Scale)
                Case DistributionTypeEnum.Weibull
                    If Parameters IsNot Nothing Then
                        Return PDF_Weibull(X, Location, Scale, Parameters(0))
                    Else
                        Return 0.0#
                    End If
                Case DistributionTypeEnum.Arcsine
                    Return PDF_Arcsine(X, Location, Scale)
                Case DistributionTypeEnum.Triangle
                    If Parameters IsNot Nothing Then
                        Return PDF_Triangle(X, Location, Scale, Parameters(0))
                    Else
                        Return 0.0#
                    End If
                Case DistributionTypeEnum.Erlang
                    If Parameters IsNot Nothing Then
                        ' The shape entry is rounded to Integer, so 2.6 reaches the helper as 3
                        ' and 2.5 as 2.
                        Return PDF_Erlang(X, Location, Scale, CInt(Parameters(0)))
                    Else
                        Return 0.0#
                    End If
                Case DistributionTypeEnum.Laplace
                    Return PDF_Laplace(X, Location, Scale)
                Case DistributionTypeEnum.Generalized_Error
                    If Parameters IsNot Nothing Then
                        Return PDF_Generalized_Error(X, Location, Scale, Parameters(0))
                    Else
                        Return 0.0#
                    End If
                Case DistributionTypeEnum.HalfCauchy
                    Return PDF_HalfCauchy(X, Location, Scale)
                Case DistributionTypeEnum.F
                    If Parameters IsNot Nothing Then
                        ' Only the two Parameters entries, each rounded to Integer, are forwarded.
                        ' Location and Scale are ignored for this distribution.
                        Return PDF_F(X, CInt(Parameters(0)), CInt(Parameters(1)))
                    Else
                        Return 0.0#
                    End If
                Case DistributionTypeEnum.SuperGaussian
                    If Parameters IsNot Nothing Then
                        Return PDF_SuperGaussian(X, Location, Scale, Parameters(0))
                    Else
                        Return 0.0#
                    End If
                Case DistributionTypeEnum.RaisedCosine
                    Return PDF_RaisedCosine(X, Location, Scale)
                Case DistributionTypeEnum.Skew_T1
                    If Parameters IsNot Nothing Then
                        Return PDF_Skew_T1(X, Location, Scale, Parameters(0))
                    Else
                        Return 0.0#
                    End If
                Case DistributionTypeEnum.Skew_T2
                    If Parameters IsNot Nothing Then
                        Return PDF_Skew_T2(X, Location, Scale, Parameters(0))
                    Else
                        Return 0.0#
                    End If
                Case DistributionTypeEnum.Skew_T3
                    If Parameters IsNot Nothing Then
                        Return PDF_Skew_T3(X, Location, Scale, Parameters(0))
                    Else
                        Return 0.0#
                    End If
                Case DistributionTypeEnum.ChiSquared
                    If Parameters IsNot Nothing Then
                        ' Only X and the first parameter are forwarded, unrounded. Location and
                        ' Scale have no effect here.
                        Return PDF_ChiSquared(X, Parameters(0))
                    Else
                        Return 0.0#
                    End If
                Case DistributionTypeEnum.Lognormal
                    Return PDF_Lognormal(X, Location, Scale)
                Case DistributionTypeEnum.Cauchy
                    Return PDF_Cauchy(X, Location, Scale)
                Case DistributionTypeEnum.Levy
                    Return PDF_Levy(X, Location, Scale)
                Case DistributionTypeEnum.Logistic
                    Return PDF_Logistic(X, Location, Scale)
                Case DistributionTypeEnum.Normal
                    Return PDF_Normal(X, Location, Scale)
                Case DistributionTypeEnum.Inverse_Gaussian
                    Return PDF_Inverse_Gaussian(X, Location, Scale)
                Case DistributionTypeEnum.Gumbel
                    Return PDF_Gumbel(X, Location, Scale)
                Case DistributionTypeEnum.Pearson_V
                    If Parameters IsNot Nothing Then
                        Return PDF_Pearson_V(X, Location, Scale, Parameters(0))
                    Else
                        Return 0.0#
                    End If
                Case DistributionTypeEnum.Rayleigh
                    Return PDF_Rayleigh(X, Location, Scale)
                Case DistributionTypeEnum.Maxwell
                    Return PDF_Maxwell(X, Location, Scale)
                Case DistributionTypeEnum.Poisson
                    If Parameters IsNot Nothing Then
                        ' X is rounded to Integer before evaluation, so a non-integral X is scored
                        ' at its nearest whole value, for example 4.5 as 4. The rate-like
                        ' parameter stays a Double.
                        Return PDF_Poisson(CInt(X), Parameters(0))
                    Else
                        Return 0.0#
                    End If
                Case DistributionTypeEnum.Exponential
                    ' Only Scale is forwarded. Location is dropped, so shifting Location does not
                    ' move this density.
                    Return PDF_Exponential(X, Scale)
                Case DistributionTypeEnum.Semicircle
                    Return PDF_Semicircle(X, Location, Scale)
                Case DistributionTypeEnum.Hyperbolic_Secant
                    Return PDF_Hyperbolic_Secant(X, Location, Scale)
                Case DistributionTypeEnum.Half_Normal
                    Return PDF_Half_Normal(X, Location, Scale)
                Case DistributionTypeEnum.Student
                    If Parameters IsNot Nothing Then
                        ' The shape entry is rounded to Integer here, unlike the Skew_T cases,
                        ' which pass their parameter through as a Double.
                        Return PDF_Student(X, Location, Scale, CInt(Parameters(0)))
                    Else
                        Return 0.0#
                    End If
                Case DistributionTypeEnum.Invert_Gamma
                    If Parameters IsNot Nothing Then
                        Return PDF_Invert_Gamma(X, Location, Scale, Parameters(0))
                    Else
                        Return 0.0#
                    End If
                Case DistributionTypeEnum.ScaledInverseChiSquared
                    If Parameters IsNot Nothing Then
                        ' Like the other guarded branches, this passes only Parameters(0) along
                        ' with Location and Scale. Extra array entries are ignored.
                        Return PDF_ScaledInverseChiSquared(X, Location, Scale, Parameters(0))
                    Else
                        Return 0.0#
                    End If
            End Select

        End Function

#End Region

#End Region

    End Class

End Namespace
