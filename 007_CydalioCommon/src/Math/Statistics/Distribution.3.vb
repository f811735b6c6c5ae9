' Collects stateless density formulas for named distributions, plus a dispatcher that picks a
' characteristic-value builder for a distribution kind. CV switches on the enum value and unpacks
' extra shape or count values from the optional Parameters array before calling the matching
' builder. Each PDF function takes an X with location, scale or shape values and returns a
' density. It is built from a normalizing prefactor, a power of the standardized value and an
' exponential term. Several formulas call SpecialFunctions.Gamma, and no state is shared, so the
' functions can be called in any order.
Imports System.Math
Imports System.Random
Namespace Math.Statistics
Partial Public Class Distribution


#Region "Distribution Build-In Functions"

    ''' <summary>
    ''' Set up characteristic values of the given distribution
    ''' </summary>
    ''' <param name="Location">Location (mu) parameter of the distribution</param>
    ''' <param name="Scale">Scale (sigma) parameter of the distribution</param>
    ''' <param name="Parameters">Array holding other parameters of a distribution. At most 2 elements</param>
    ''' <returns>DistributionCharacteristicValues type containing the characteristic values of a distribution</returns>
    Public Shared Function CV(ByVal DistributionType As DistributionTypeEnum, ByVal Location As Double, ByVal Scale As Double, Optional ByVal Parameters() As Double = Nothing) As DistributionCharacteristicValues
        ' Parameters is indexed without a length check. Kinds that read Parameters(0) or
        ' Parameters(1) need an array at least that long: Nothing raises a NullReferenceException
        ' and a shorter array raises an IndexOutOfRangeException. Kinds such as Cauchy, Normal or
        ' Rectangular never touch the array, so Nothing is fine for them.
        Select Case DistributionType
            Case DistributionTypeEnum.Bernoulli
                ' CInt rounds to the nearest integer with ties going to the even value, so 2.5
                ' becomes 2 and 3.5 becomes 4.
                Return BernoulliCV(CInt(Parameters(0)))
            Case DistributionTypeEnum.Beta
                Return BetaCV(Location, Scale, Parameters(0), Parameters(1))
            Case DistributionTypeEnum.Binomial
                ' The first element is passed on unchanged as a Double, while CLng rounds the
                ' second to a Long, so 10.6 becomes 11.
                Return BinomialCV(Parameters(0), CLng(Parameters(1)))
            Case DistributionTypeEnum.Bradford
                Return BradfordCV(Location, Scale, Parameters(0))
            Case DistributionTypeEnum.Burr
                Return BurrCV(Location, Scale, Parameters(0), Parameters(1))
            Case DistributionTypeEnum.Cauchy
                Return CauchyCV(Location, Scale)
            Case DistributionTypeEnum.Chi
                Return ChiCV(Location, Scale, Parameters(0))
            Case DistributionTypeEnum.Cosine
                Return CosineCV(Location, Scale)
            Case DistributionTypeEnum.DoubleGamma
                Return DoubleGammaCV(Location, Scale, Parameters(0))
            Case DistributionTypeEnum.Exponential
                Return ExponentialCV(Location, Scale)
            Case DistributionTypeEnum.ExtremeLB
                Return ExtremeLBCV(Location, Scale, Parameters(0))
            Case DistributionTypeEnum.ExtremeValue
                Return ExtremeValueCV(Location, Scale)
            Case DistributionTypeEnum.F
                Return FCV(CInt(Parameters(0)), CInt(Parameters(1)))
            Case DistributionTypeEnum.Fisk
                Return FiskCV(Location, Scale, Parameters(0))
            Case DistributionTypeEnum.FoldedNormal
                Return FoldedNormalCV(Location, Scale)
            Case DistributionTypeEnum.Gamma
                Return GammaCV(Location, Scale, Parameters(0))
            Case DistributionTypeEnum.Geometric
                Return GeometricCV(Parameters(0))
            Case DistributionTypeEnum.HalfNormal
                Return HalfNormalCV(Location, Scale)
            Case DistributionTypeEnum.HyperbolicSecant
                Return HyperbolicSecantCV(Location, Scale)
            Case DistributionTypeEnum.Laplace
                Return LaplaceCV(Location, Scale)
            Case DistributionTypeEnum.Logistic
                Return LogisticCV(Location, Scale)
            Case DistributionTypeEnum.LogNormal
                Return LogNormalCV(Location, Scale)
            Case DistributionTypeEnum.Normal
                Return NormalCV(Location, Scale)
            Case DistributionTypeEnum.Poisson
                Return PoissonCV(Parameters(0))
            Case DistributionTypeEnum.Rayleigh
                ' Only Scale is passed here, so Location has no effect for this kind.
                Return RayleighCV(Scale)
            Case DistributionTypeEnum.Reciprocal
                Return ReciprocalCV(Location, Scale)
            Case DistributionTypeEnum.Pareto
                Return ParetoCV(Location, Scale)
            Case DistributionTypeEnum.Rectangular
                Return RectangularCV(Location, Scale)
            Case DistributionTypeEnum.StudentT
                Return StudentTCV(Location, Scale, CInt(Parameters(0)))
            Case DistributionTypeEnum.Triangular
                Return TriangularCV(Location, Scale, Parameters(0))
            Case DistributionTypeEnum.Weinbull
                Return WeinbullCV(Location, Scale, Parameters(0))
            End Select
    End Function

#Region "Distribution PDF Functions"
    Public Shared Function BernoulliPDF(ByVal X As Long, ByVal NumberOfTrials As Integer) As Double
        ' The result is exactly what Probability.Combination returns for X and NumberOfTrials,
        ' with no further factor applied.
        Return Probability.Combination(X, NumberOfTrials)
    End Function

    Public Shared Function BetaPDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double, Shape1 As Double, ByVal Shape2 As Double) As Double
        Dim t As Double
        Dim GammaTerm As Double
        Dim PreFactor As Double
        ' Scale acts as the upper end of the interval, so the width is Scale - Location. Example
        ' with Shape1 = Shape2 = 1 on Location 0, Scale 2: t = Gamma(2) = 1, GammaTerm = 1 * 1 * 2
        ' = 2 and PreFactor = 1, giving a flat 0.5.
        t = SpecialFunctions.Gamma(Shape1 + Shape2)
        GammaTerm = SpecialFunctions.Gamma(Shape1) * SpecialFunctions.Gamma(Shape2) * (Scale - Location) ^ (Shape1 + Shape2 - 1)
        PreFactor = (X - Location) ^ (Shape1 - 1) * (Scale - X) ^ (Shape2 - 1)
        Return PreFactor * (t / GammaTerm)
    End Function

    Public Shared Function BinomialPDF(ByVal X As Long, ByVal NumberOfTrials As Double, ByVal TargetSuccesses As Long) As Double
        Dim Pre As Double
        Dim PostTrials As Double
        Dim PostSuccesses As Double
        ' NumberOfTrials is the base of the X power and TargetSuccesses is the total count.
        ' Example with X = 1, NumberOfTrials = 0.5, TargetSuccesses = 2: PostTrials *
        ' PostSuccesses = 0.5 * 0.5 = 0.25, which is then scaled by the combination factor.
        Pre = Probability.Combination(TargetSuccesses, X)
        PostTrials = NumberOfTrials ^ X
        PostSuccesses = (1 - NumberOfTrials) ^ (TargetSuccesses - X)
        Return Pre * PostTrials * PostSuccesses
    End Function

    Public Shared Function BradfordPDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double, ByVal Shape As Double) As Double
        Dim tmp As Double
        Dim Pre As Double
        ' With Location 0, tmp reduces to Shape * X + Scale. Example with Scale 1, Shape 1, X 0:
        ' tmp = 1 and the result is 1 / ln 2, about 1.4427.
        tmp = Shape * (X - Location) + Scale - Location

        Pre = Shape / (tmp * Log(Shape + 1))
        Return Pre
    End Function

    Public Shared Function BurrPDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double, ByVal Shape1 As Double, ByVal Shape2 As Double) As Double
        Dim tmp As Double
        Dim Pre As Double
        Dim Post As Double

        ' tmp is the standardized value z, and both Pre and Post use negative powers of it.
        ' Example with Location 0, Scale 1, Shape1 = Shape2 = 1, X = 1: Pre = 1, Post = 2 ^ -2 =
        ' 0.25, result 0.25.
        tmp = (X - Location) / Scale

        Pre = Shape1 * Shape2 / Scale * tmp ^ (-Shape1 - 1)
        Post = (1 + tmp ^ -Shape1) ^ (-Shape2 - 1)
        Return Pre * Post
    End Function

    Public Shared Function CauchyPDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double) As Double
        Dim tmp As Double
        Dim Pre As Double
        ' At X = Location the bracket equals 1, so the peak density is 1 / (PI * Scale), about
        ' 0.3183 for Scale 1.
        tmp = Scale * PI * (1 + ((X - Location) / Scale) ^ 2)
        Pre = 1 / tmp
        Return Pre
    End Function

    Public Shared Function ChiPDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double, ByVal DegreesOfFreedom As Double) As Double
        Dim Pre As Double
        Dim Term As Double
        Dim TermExponent As Double
        Dim Post As Double
        ' Pre is the normalizer and Post is z ^ (k - 1) * exp(-z^2 / 2). Example with
        ' DegreesOfFreedom 2, Scale 1, Location 0, X 1: Pre = 1 * Gamma(1) * 2 ^ 0 = 1, so the
        ' result is exp(-0.5), about 0.6065.
        Pre = Scale * SpecialFunctions.Gamma(DegreesOfFreedom / 2) * 2 ^ (DegreesOfFreedom / 2 - 1)
        Term = (X - Location) / Scale
        TermExponent = -0.5 * (Term ^ 2)
        Post = Term ^ (DegreesOfFreedom - 1) * Exp(TermExponent)
        Return Post / Pre
    End Function
    Public Shared Function CosinePDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double) As Double
        Dim tmp As Double
        ' The peak at X = Location is 1 / (PI * Scale), and the value falls to 0 where (X -
        ' Location) / Scale equals PI.
        tmp = 1 / (2 * Scale * PI) * (1 + Cos((X - Location) / Scale))
        Return tmp
    End Function

    Public Shared Function DoubleGammaPDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double, ByVal Shape As Double) As Double
        Dim Pre As Double
        Dim Term As Double
        Dim TermExponent As Double
        Dim Post As Double
        ' Both sides of Location use the absolute standardized distance, so the density is
        ' symmetric. Example with Shape 1, Scale 1: Gamma(1) = 1, Pre = 0.5, and at X = Location
        ' the power 0 ^ 0 evaluates to 1, giving 0.5.
        Pre = 1 / (2 * Scale * SpecialFunctions.Gamma(Shape))
        Term = Abs((X - Location) / Scale) ^ (Shape - 1)
        TermExponent = -1 * Abs((X - Location) / Scale)
        Post = Term * Pre * Exp(TermExponent)
        Return Post
    End Function

    Public Shared Function DoubleWeinbullPDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double, ByVal Shape As Double) As Double
        Dim Pre As Double
        Dim TermExponent1 As Double
        Dim Post As Double
        ' This uses the same symmetric construction as DoubleGammaPDF, but the exponent is |z| ^
        ' Shape. With Shape 1, Pre becomes 1 / (2 * Scale) and the result is exp(-|z|) / (2 *
        ' Scale).
        Pre = Shape / (2 * Scale) * Abs((X - Location) / Scale) ^ (Shape - 1)
        ' Abs is applied before the power, so the exponent is never positive.
        TermExponent1 = -(Abs((X - Location) / Scale) ^ Shape)
        Post = Pre * Exp(TermExponent1)
        Return Post
    End Function
    Public Shared Function ExtremeLBPDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double, ByVal Shape As Double) As Double
        Dim Pre As Double
        Dim Term1 As Double
        Dim TermExponent1 As Double
        Dim Post As Double
        ' Both Pre and Term1 raise z to negative powers, so values of X near Location make them
        ' grow large. Example with Shape 1, Scale 1, Location 0, X 1: Pre = 1, Term1 = 1, result
        ' exp(-1), about 0.3679.
        Pre = Shape / Scale * ((X - Location) / Scale) ^ (-Shape - 1)
        Term1 = ((X - Location) / Scale) ^ -Shape
        TermExponent1 = -Term1
        Post = Pre * Exp(TermExponent1)
        Return Post
    End Function
    Public Shared Function ExtremeValuePDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double) As Double

    End Function
#End Region


    Public Shared Function ExponentialPDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double) As Double
        Dim lambda As Double
        Dim negativeterm As Double
        ' lambda is the rate, so halving Scale doubles the density at X = Location.
        lambda = 1 / Scale
        ' This is -(X - Location) / Scale. X below Location lies outside the support and
        ' returns 0. Example: at X = Location + Scale the value is Exp(-1) / Scale,
        ' about 0.3679 / Scale.
        negativeterm = (Location - X) / Scale
        If X < Location Then Return 0
        Return lambda * Exp(negativeterm)
    End Function

    Public Shared Function FPDF(ByVal X As Double, ByVal DegreesOfFreedomA As Integer, ByVal DegreesOfFreedomB As Integer) As Double
        Dim Pre As Double
        Dim Post As Double
        Dim Term As Double
        ' Pre holds the numerator and Term the denominator. Dividing the Integer degrees with /
        ' yields a Double, so odd counts give half-integer exponents and Gamma arguments. Example
        ' with both degrees 2 and X = 1: Pre = 2 * 2 * Gamma(2) * 1 = 4, Term = 1 * 1 * 4 ^ 2 =
        ' 16, result 0.25.
        Pre = DegreesOfFreedomA ^ (DegreesOfFreedomA / 2) * DegreesOfFreedomB ^ (DegreesOfFreedomB / 2)
        Pre *= SpecialFunctions.Gamma((DegreesOfFreedomA + DegreesOfFreedomB) / 2)
        Pre *= X ^ (DegreesOfFreedomA / 2 - 1)
        Term = SpecialFunctions.Gamma(DegreesOfFreedomA / 2) * SpecialFunctions.Gamma(DegreesOfFreedomB / 2)
        Term *= (X * DegreesOfFreedomA + DegreesOfFreedomB) ^ ((DegreesOfFreedomA + DegreesOfFreedomB) / 2)
        Post = Pre / Term
        Return Post
    End Function

    Public Shared Function FiskPDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double, ByVal Shape As Double) As Double
        Dim Pre As Double
        Dim Post As Double
        Dim Term As Double
        ' Pre is Shape / Scale * z ^ (Shape - 1) and it is divided by (1 + z ^ Shape) squared.
        ' Example with Shape 1, Scale 1, Location 0, X 1: Pre = 1, Term = 4, result 0.25.
        Pre = Shape / Scale * ((X - Location) / Scale) ^ (Shape - 1)
        Term = (1 + ((X - Location) / Scale) ^ Shape) ^ 2
        Post = Pre / Term
        Return Post
    End Function
    Public Shared Function FoldedNormalPDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double) As Double
        Dim Pre As Double
        Dim TermExponent As Double
        Dim Post As Double
        ' Example with Location 0, Scale 1, X 0: Cosh(0) = 1 and the exponential term is 1, so the
        ' result is Pre = Sqrt(2 / PI), about 0.7979.
        Pre = 1 / Scale * Sqrt(2 / PI)
        ' The formula is even in X: Cosh is even and X is squared. It equals the sum of two normal
        ' densities centred at +Location and -Location, so the folded half is included and a
        ' negative X, outside the support, returns 0.
        If X < 0 Then Return 0
        TermExponent = -0.5 * ((X ^ 2 + Location ^ 2) / Scale ^ 2)
        Post = Pre * Cosh(Location * X / Scale ^ 2) * Exp(TermExponent)
        Return Post
    End Function

    Public Shared Function GammaPDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double, ByVal Shape As Double) As Double
        Dim GammaTerm As Double
        Dim Pre As Double
        Dim PostTerm As Double
        Dim Post As Double
        ' With Shape 1, Gamma(1) = 1 and the power term is 1, so the result reduces to exp(-z) /
        ' Scale. Example with Shape 2, Scale 1, Location 0, X 1: Gamma(2) = 1, PostTerm = 1,
        ' result exp(-1), about 0.3679.
        GammaTerm = Scale * SpecialFunctions.Gamma(Shape)
        Pre = 1 / GammaTerm
        PostTerm = (X - Location) / Scale
        PostTerm = PostTerm ^ (Shape - 1)
        Post = Exp(-((X - Location) / Scale))
        Return Pre * PostTerm * Post
    End Function
#End Region

End Class
End Namespace
