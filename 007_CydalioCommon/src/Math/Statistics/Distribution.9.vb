' Declares, as an enumeration nested in the partial Distribution class, the distribution kinds the
' library works with; DistributionInfo turns each value into a display name and back by looping
' over these members.
#Region "Imports directives"
Imports System.Math
Imports Cydalio.Common.Math.Probability
#End Region

Namespace Math.Statistics
    Partial Public Class Distribution


#Region " Peculiar Characteristics "

#Region "Distribution types enumerator"
        ''' <summary>
        ''' Distribution types
        ''' </summary>
        Public Enum DistributionTypeEnum
            ''' <summary>
            ''' Members take implicit values from 0 in declaration order, so Bernoulli is 0 and
            ''' Weinbull is 37. DistributionInfo loops from Bernoulli to Weinbull, so these must
            ''' stay first and last, or any new member must go between them.
            ''' </summary>
            Bernoulli
            Beta
            Binomial
            Bradford
            Burr
            Cauchy
            Chi
            Cosine
            DoubleGamma
            DoubleWeinbull
            Exponential
            ExtremeLB
            ExtremeValue
            F
            Fisk
            FoldedNormal
            Gamma
            GeneralizedGamma
            GeneralizedLogistic
            Geometric
            Gompertz
            HalfNormal
            HyperbolicSecant
            InverseNormal
            Laplace
            Logistic
            LogNormal
            Nakagami
            Normal
            Pareto
            Poisson
            Rayleigh
            Reciprocal
            Rectangular
            Semicircular
            StudentT
            Triangular
            Weinbull
        End Enum
#End Region

#End Region

    End Class


End Namespace
