Imports Cydalio.Common.Math.NumericalMath
Imports Cydalio.Common.Math.[Delegate]
Imports Cydalio.Common.Math.Statistics.Distribution

Namespace Math.Statistics
Partial Public Class Distribution

#Region "CDF"

   'Continuous distributions

    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> Public Shared Function BurrCDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double, ByVal Shape1 As Double, ByVal Shape2 As Double) As Double
        'Cumullative Distribution Function
        'Scale>0, Shape1>0, Shape2>0

        Return System.Math.Pow(1 + System.Math.Pow(((X - Location) / Scale), -Shape1), -Shape2) 'outputs CDF
    End Function
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> Public Shared Function BinomialCDF(ByVal X As Long, ByVal NumberOfTrials As Double, ByVal TargetSuccesses As Integer) As Double
        'Cumullative Distribution Function
        'NumberOfTrials>0
        'TargetSuccesses is an integer, 0<=TargetSuccesses<=NumberOfTrials

        'The binomial coefficients, denoted C(n,k), are integers.

        Return BinomialPDF(X, NumberOfTrials, TargetSuccesses) - BinomialPDF(0, NumberOfTrials, TargetSuccesses)
    End Function
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> Public Shared Function CauchyCDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double) As Double
        'Cumullative Distribution Function
        'Scale>0

        Return CauchyPDF(X, Location, Scale) - CauchyPDF(0, Location, Scale)
    End Function
    ''' <summary>
    ''' The standardized value is squared, so an X the same distance below Location gives the same
    ''' result as one above it. X 3, Location 1, Scale 1, DegreesOfFreedom 4 calls Gamma(2, 2).
    ''' </summary>
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> Public Shared Function ChiCDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double, ByVal DegreesOfFreedom As Double) As Double
        'Scale>0
        'DegreesOfFreedom >0

        Return SpecialFunctions.GammaIncomplete(DegreesOfFreedom / 2, 0.5 * System.Math.Pow((X - Location) / Scale, 2)) 'outputs CDF
    End Function
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> Public Shared Function CosineCDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double) As Double
        'Cumullative Distribution Function
        'Scale>0
    End Function
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> Public Shared Function DoubleGammaCDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double, ByVal Shape As Double) As Double
        'Cumullative Distribution Function
        'Scale>0
        'Shape>0
    End Function
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> Public Shared Function DoubleWeinbullCDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double, ByVal Shape As Integer) As Double
        'Cumullative Distribution Function
        'Scale>0
        'Shape>0

        Return DoubleWeinbullPDF(X, Location, Scale, Shape) - DoubleWeinbullPDF(0, Location, Scale, Shape)
    End Function
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> Public Shared Function ExtremeLBCDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double, ByVal Shape As Double) As Double
        'Cumullative Distribution Function
        'Scale>0
        'Shape>0

        'the Type 2 Extreme Value distribution differs from Type 1 by only a location shift:
        'if X is an extreme value random variable of type 1 with distribution G(x), then Y = 1/X has the Type 2 distribution
        'H(x) = 1-G(1/X).

        Return ExtremeLBPDF(X, Location, Scale, Shape) - ExtremeLBPDF(0, Location, Scale, Shape)
    End Function
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> Public Shared Function ExtremeValueCDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double) As Double
        'a.k.a. Log-Weibull Distribution

        'Cumullative Distribution Function

        'Scale>0

        Return ExtremeValuePDF(X, Location, Scale) - ExtremeValuePDF(0, Location, Scale)
    End Function
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> Public Shared Function ExponentialCDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double) As Double
        'Cumullative Distribution Function
        'Scale>0

        Return ExponentialPDF(X, Location, Scale) - ExponentialPDF(0, Location, Scale)
    End Function
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> Public Shared Function FCDF(ByVal X As Double, ByVal DegreesOfFreedomA As Integer, ByVal DegreesOfFreedomB As Integer) As Double
        'Cumullative Distribution Function

        Return FPDF(X, DegreesOfFreedomA, DegreesOfFreedomB) - FPDF(0, DegreesOfFreedomA, DegreesOfFreedomB)
    End Function
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> Public Shared Function FiskCDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double, ByVal Shape As Double) As Double
        'Cumullative Distribution Function
        'Scale>0
        'Shape>0

        Return FiskPDF(X, Location, Scale, Shape) - FiskPDF(0, Location, Scale, Shape)
    End Function
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> Public Shared Function FoldedNormalCDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double) As Double
        'Cumullative Distribution Function
        'Scale>0
        'X is non-negative

        Return FoldedNormalPDF(X, Location, Scale) - FoldedNormalPDF(0, Location, Scale)
    End Function
    ''' <summary>
    ''' X is standardized before the call and Shape goes in unchanged. X 5, Location 1, Scale 2
    ''' calls Gamma(2, Shape).
    ''' </summary>
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> Public Shared Function GammaCDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double, ByVal Shape As Double) As Double
        'Cumullative Distribution Function
        'Scale>0
        'Shape>0

        Return SpecialFunctions.GammaIncomplete(Shape, (X - Location) / Scale)
        'Gamma function is written in Special Functions Regions, Statistical functions
    End Function
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> Public Shared Function GeneralizedGammaCDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double, ByVal Shape As Double) As Double
        'Cumullative Distribution Function
        'Scale>0
        'X: Support -infinity to +infinity

        Dim I As Double
        ' Position is reused for the second sign test, so it only reflects the last comparison
        ' made.
        Dim Position As Boolean

        ' The sign of Shape picks the branch. A positive Shape uses Gamma directly and a negative
        ' one uses its complement. Exactly 0, or a negative Location*X (below the support), returns
        ' 0 without calling Gamma.
        Position = Shape > 0
        If Location * X < 0 Then
            I = 0
        ElseIf Position Then
            ' Scale goes in as the second Gamma argument, the slot GammaCDF fills with Shape.
            I = SpecialFunctions.GammaIncomplete(Scale, (Location * X) ^ Shape)
        Else
            Position = Shape < 0
            If Position Then
                ' With a negative Shape, a zero Location*X is raised to a negative power, which
                ' makes the Gamma argument Infinity.
                I = 1 - SpecialFunctions.GammaIncomplete(Scale, (Location * X) ^ Shape)
            Else
                I = 0
            End If
        End If

        Return I

    End Function
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> Public Shared Function GeneralizedLogisticCDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double, ByVal Shape As Double) As Double
        'Cumullative Density Function
        'Scale>0
        'Shape>0
        'Location: -infinity to +infinity

        Return GeneralizedLogisticPDF(X, Location, Scale, Shape) - GeneralizedLogisticPDF(0, Location, Scale, Shape)
    End Function
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> Public Shared Function GeometricCDF(ByVal X As Double, ByVal SuccessProbability As Double) As Double
        'SuccessProbability: Probability of success each trial 0<SuccessProbability<1
        '(1-SuccessProbability): Probability of failure each trial

        Return GeometricPDF(X, SuccessProbability) - GeometricPDF(0, SuccessProbability)
    End Function
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> Public Shared Function GompertzCDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double) As Double
        'Cumullative Distribution Function
        'Scale>0

        Return GompertzPDF(X, Location, Scale) - GompertzPDF(0, Location, Scale)
    End Function
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> Public Shared Function HalfNormalCDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double) As Double
        'Cumullative Distribution Function
        'Scale>0

        Return HalfNormalPDF(X, Location, Scale) - HalfNormalPDF(0, Location, Scale)
    End Function
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> Public Shared Function HyperbolicSecantCDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double) As Double
        'Cumullative Distribution Function
        'Scale>0

        Return HyperbolicSecantPDF(X, Location, Scale) - HyperbolicSecantPDF(0, Location, Scale)
    End Function
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> Public Shared Function InverseNormalCDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double) As Double
        'Cumullative Distribution Function
        'X must be larger than 0
        'Scale>0

        Return InverseNormalPDF(X, Location, Scale) - InverseNormalPDF(0, Location, Scale)
    End Function
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> Public Shared Function LaplaceCDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double) As Double
        'Cumullative Distribution Function 
        'Scale>0

        Return LaplacePDF(X, Location, Scale) - LaplacePDF(0, Location, Scale)
    End Function
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> Public Shared Function LogisticCDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double) As Double
        'Cumullative Distribution Function 
        'Scale>0

        Return LogisticPDF(X, Location, Scale) - LogisticPDF(0.0, Location, Scale)
    End Function
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> Public Shared Function LogNormalCDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double) As Double
        'Cumullative Distribution Function
        'Scale>0

        Return LogNormalPDF(X, Location, Scale) - LogNormalPDF(0, Location, Scale)
    End Function
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> Public Shared Function NakagamiCDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double, ByVal DegreesOfFreedom As Double) As Double
        'Cumullative Distribution Function
        'DegreesOfFreedom>0
        'Scale=sqrt(DegreesOfFreedom/omega)

        Return NakagamiPDF(X, Location, Scale, DegreesOfFreedom) - NakagamiPDF(0, Location, Scale, DegreesOfFreedom)
    End Function
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> Public Shared Function NormalCDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double) As Double
        'Cumullative Distribution Function
        'Scale>0

        Dim Z As Double
        Dim N As Double

        ' Standardizes X. If Scale is 0, Double division gives Infinity, or NaN when X equals
        ' Location. Example: X 12, Location 10, Scale 2 gives Z = 1, and the standard normal CDF
        ' of 1 is about 0.8413.
        Z = (X - Location) / Scale
        N = SpecialFunctions.StdNormalCDF(Z)

        Return N
    End Function
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> Public Shared Function ParetoCDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double) As Double
        'Cumullative Distribution Function
        'Scale>0

        Return ParetoPDF(X, Location, Scale) - ParetoPDF(0, Location, Scale)
    End Function
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> Public Shared Function PoissonCDF(ByVal X As Integer, ByVal Expectation As Double) As Double
        'Cumullative Distribution Function
        'Expexctation>0

        'The Poisson cumulative distribution function
        'gives the probability of k or fewer Poisson-distributed events occurring given an average Expectation=m.

        'Arguments are K >= 0 and m > 0

        Return PoissonPDF(X, Expectation) - PoissonPDF(0, Expectation)
    End Function
    ''' <summary>
    ''' Location is fixed at 0 and the fourth argument at 2, so callers cannot shift or reshape this
    ''' distribution through this method.
    ''' </summary>
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> Public Shared Function RayleighCDF(ByVal X As Double, ByVal Scale As Double) As Double
        'Cumullative Distribution Function
        'X: from 0 to +infinity
        'Scale>0

        Return RayleighPDF(X, Scale) - RayleighPDF(0, Scale)
    End Function
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> Public Shared Function ReciprocalCDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double) As Double
        'Cumullative Distribution Function
        'Scale>0

        Return ReciprocalPDF(X, Location, Scale) - ReciprocalPDF(0, Location, Scale)
    End Function
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> Public Shared Function RectangularCDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double) As Double
        'Cumullative Distribution Function

        'Rectangular continuous uniform distribution
        'X going from A to B
        'A= -Scale/2+Location
        'B= +Scale/2+Location
        'Scale = |A-B|

        Return RectangularPDF(X, Location, Scale) - RectangularPDF(0, Location, Scale)
    End Function
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> Public Shared Function SemicircularCDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double) As Double
        'Cumullative Distribution Function
        'Scale>0
        'X:=-Location-R to Location+R

        Return SemicircularPDF(X, Location, Scale) - SemicircularPDF(0, Location, Scale)
    End Function
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> Public Shared Function StudentTCDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double, ByVal DegreesOfFreedom As Integer) As Double
        'Cumullative Distribution Function
        'DegreesOfFreedom>0

        Return StudentTPDF(X, Location, Scale, DegreesOfFreedom) - StudentTPDF(0, Location, Scale, DegreesOfFreedom)
    End Function
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> Public Shared Function TriangularCDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double, ByVal Shape As Double) As Double
        'Cumullative Distribution Function
        'Scale>0

        Return TriangularPDF(X, Location, Scale, Shape) - TriangularPDF(0, Location, Scale, Shape)
    End Function
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> Public Shared Function WeinbullCDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double, ByVal Shape As Double) As Double
        'Cumullative Distribution Function
        'Scale>0
        'Shape>0

        Return WeinbullPDF(X, Location, Scale, Shape) - WeinbullPDF(0, Location, Scale, Shape)
    End Function

#End Region

#Region "CV"

   'The following functions (CV routines) calculate the estimators of a distribution that usually has 4 characteristics: Mean, 
   'Standard deviation (SD) or variance, Skewness and Kurtosis. These measures are also known as 1st to 4th Moments. In addition, 
   'the main quartiles are returned: the 1st and 3rd quartile (hinges), the 2nd quartile is the 
   'Median, and the mode.

   'Discrete distributions 
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> Public Shared Function BernoulliCV(ByVal NumberOfTrials As Integer) As DistributionCharacteristicValues
        'NumberOfTrials = {1,2}

        With BernoulliCV
            .Mean = NumberOfTrials
            .[Mod] = 2 * NumberOfTrials
            ' NaN marks a value this routine does not provide. Callers must test it with
            ' Double.IsNaN, because NaN never equals anything, itself included.
            .Median = Double.NaN
            .Quartile1 = Double.NaN
            .Quartile3 = Double.NaN
            .Variance = 0
            .Skew = Double.NaN
            .Kurtosis = Double.NaN
        End With

    End Function
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> Public Shared Function BetaCV(ByVal Location As Double, ByVal Scale As Double, ByVal Shape1 As Double, ByVal Shape2 As Double) As DistributionCharacteristicValues
        'Scale>0

        'The Beta distribution has two shape parameters Shape1 and Shape2:
        'Shape1 and Shape2 must be >0
        'Shape1=Shape2 implies symmetric distribution.
        'Shape1>Shape2 implies negative skewness (long tail towards negative values, fat right tail)
        'Shape1<Shape2 implies positive skewness (long tail toward positive values, fat left tail)

        Dim Aaaa As Double   'These are temporary variables used in the calculations
        Dim BaFH1 As Double

        ' The function name is the result being filled. Location and Scale act as the lower and
        ' upper ends, so the mean is Location + (Scale - Location)*Shape1/(Shape1 + Shape2). For
        ' example, 0, 10, 2, 3 gives 4.
        With BetaCV

            'Mean
            .Mean = ((Location * Shape2) + (Scale * Shape1)) / (Shape1 + Shape2)

            .Median = Double.NaN

            'Mod
            If Shape1 = Shape2 And Shape1 = 1 Then
                ' With Shape1 = Shape2 = 1 the mode formula below becomes 0/0, so NaN is set
                ' instead. The density is flat then and has no single mode.
                .[Mod] = Double.NaN
            Else
                ' Example: Location 0, Scale 10, Shape1 2, Shape2 3 gives (0*2 + 10*1)/3, about
                ' 3.33. Other shape pairs that sum to 2 still make the denominator zero, giving
                ' Infinity or NaN as Double division does.
                .[Mod] = ((Location * (Shape2 - 1.0)) + (Scale * (Shape1 - 1.0))) / (Shape1 + Shape2 - 2.0)
            End If

            'Variance
            .Variance = (Shape1 * Shape2 * (Scale - Location) ^ 2) / ((Shape1 + Shape2 + 1.0) * (Shape1 + Shape2) ^ 2)

            'Kurtosis
            Aaaa = ((Shape1 ^ 2) * (Shape2 + 2.0) + 2.0 * (Shape2 ^ 2) + Shape1 * Shape2 * (Shape2 - 2.0)) * (Shape1 + Shape2 + 1.0)
            BaFH1 = Shape1 * Shape2 * (Shape1 + Shape2 + 2.0) * (Shape1 + Shape2 + 3.0)
            .Kurtosis = 3.0 * (Aaaa / BaFH1 - 1.0)

            'Skew
            Aaaa = System.Math.Pow((Shape1 * Shape2) / ((Shape1 + Shape2 + 1.0) * (Shape1 + Shape2) ^ 2), 1.5)
            ' Equal shapes make (Shape2 - Shape1) zero, so Skew is exactly 0 for symmetric inputs.
            .Skew = ((2 * Shape1 * Shape2) * (Shape2 - Shape1)) / ((Shape1 + Shape2) ^ 3.0 * (Shape1 + Shape2 + 1.0) * (Shape1 + Shape2 + 2.0) * Aaaa)

            .Quartile1 = Double.NaN
            .Quartile3 = Double.NaN

        End With

    End Function
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> Public Shared Function BinomialCV(ByVal NumberOfTrials As Double, ByVal TargetSuccesses As Long) As DistributionCharacteristicValues
        'NumberOfTrials > 0
        'TargetSuccesses is an integer, 0<=TargetSuccesses<=NumberOfTrials
        'N/k are integer numbers in combinatorial formula

        'The probability formulas assume that the trials are independent.

        With BinomialCV
            .Mean = NumberOfTrials * TargetSuccesses
            .Variance = NumberOfTrials * (1.0 - NumberOfTrials) * TargetSuccesses
            ' CInt throws an OverflowException if the floored value lies outside the Integer
            ' range, even though Mod is a Double.
            .[Mod] = CInt(System.Math.Floor(NumberOfTrials * (TargetSuccesses + 1)))
            .Median = Double.NaN
            .Quartile1 = Double.NaN
            .Quartile3 = Double.NaN

            .Skew = Double.NaN
            .Kurtosis = Double.NaN

        End With

    End Function

    'Continuous distributions
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> Public Shared Function BradfordCV(ByVal Location As Double, ByVal Scale As Double, ByVal Shape As Double) As DistributionCharacteristicValues
        'Scale>0
        'Shape>0

        'Bradford distribution is a special form of the uniform distribution. The standard version BradfordPDF(x;0,1,c), has a cumulative
        'value BradfordCDF(x;0,1,c) = log(1+c*x)/log(1+c) whose inverse cumulative distribution function has the form
        'BradfordCDFInv(p;0,1,c) = ((1+c)^p-1)/c.
        'c corresponds to Shape.

        Dim LogShape As Double
        Dim Num As Double
        Dim Den As Double

        With BradfordCV
            ' Every formula below uses LogShape = ln(1 + Shape), so it is computed first. Shape
            ' must be > 0. At 0, LogShape is 0 and the mean, median and quartile denominators
            ' become 0, giving NaN or Infinity.
            LogShape = System.Math.Log(Shape + 1)

            'Mean
            Num = Shape * (Scale - Location) + LogShape * (Location * (Shape + 1) - Scale)
            Den = LogShape * Shape
            ' With Location 0 and Scale 1 this reduces to (Shape - LogShape)/(Shape*LogShape).
            ' Shape 3 gives (3 - 1.386)/(3*1.386), about 0.388.
            .Mean = Num / Den

            'Median
            Num = Location * (Shape + 1) - Scale + (Scale - Location) * System.Math.Sqrt(Shape + 1)
            ' Rearranged, this is Location + (Scale - Location)*(sqrt(1 + Shape) - 1)/Shape. That
            ' is the inverse CDF at p = 0.5, with Location and Scale as the lower and upper ends.
            ' Location 0, Scale 1, Shape 3 gives (2 - 1)/3, about 0.333.
            .Median = Num / Shape

            'Mod
            .[Mod] = Location

            'Variance
            Num = (Scale - Location) ^ 2 * (Shape * (LogShape - 2) + 2 * LogShape)
            Den = 2 * LogShape ^ 2 * Shape
            ' With Location 0 and Scale 1 this is ((Shape + 2)*LogShape -
            ' 2*Shape)/(2*Shape*LogShape^2). Shape 3 gives 0.931/11.53, about 0.081.
            .Variance = Num / Den

            'Kurtosis
            Num = Shape ^ 3 * (LogShape - 3) * (LogShape * (3 * LogShape - 16) + 24)
            Num += 12 * LogShape * Shape ^ 2 * (LogShape - 4) * (LogShape - 3)
            Num = Num + 6 * Shape * LogShape ^ 2 * (3 * LogShape - 14) + 12 * LogShape ^ 3
            Den = 3 * Shape * (Shape * (LogShape - 2) + 2 * LogShape) ^ 2
            .Kurtosis = Num / Den

            'Skew
            Num = System.Math.Sqrt(2) * (12 * Shape ^ 2 - 9 * LogShape * Shape * (Shape + 2) + 2 * LogShape ^ 2 * (Shape * (Shape + 3) + 3))
            Den = System.Math.Sqrt(Shape * (Shape * (LogShape - 2) + 2 * LogShape)) * (3 * Shape * (LogShape - 2) + 6 * LogShape)
            .Skew = Num / Den

            'Quartiles
            Num = Location * (Shape + 1) - Scale + (Scale - Location) * System.Math.Pow(Shape + 1, 0.25)
            ' This is the same inverse CDF at p = 0.25. Location 0, Scale 1, Shape 3 gives (4^0.25
            ' - 1)/3, about 0.138.
            .Quartile1 = Num / Shape

            Num = Location * (Shape + 1) - Scale + (Scale - Location) * System.Math.Pow(Shape + 1, 0.75)
            ' This is the inverse CDF at p = 0.75. The same inputs give (4^0.75 - 1)/3, about
            ' 0.609.
            .Quartile3 = Num / Shape
        End With

    End Function
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> Public Shared Function BurrCV(ByVal Location As Double, ByVal Scale As Double, ByVal Shape1 As Double, ByVal Shape2 As Double) As DistributionCharacteristicValues
        ' No field is assigned here, so callers get whatever the type's constructor leaves. They
        ' do not get the NaN markers the other CV routines set.
        Return New DistributionCharacteristicValues
    End Function
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> Public Shared Function CauchyCV(ByVal Location As Double, ByVal Scale As Double) As DistributionCharacteristicValues
        'Scale>0

        'All Cauchy distributions have an undefined mean and variance.
        'The median and the mode equal the location parameter (Location); the quartiles lie one Scale
        'below and above it.

        With CauchyCV
            ' For Cauchy, NaN means the moment is undefined, not that a calculation failed.
            .Mean = Double.NaN
            .Variance = Double.NaN
            .Median = Location
            .[Mod] = Location
            ' Example: Location 5 and Scale 2 give quartiles 3 and 7, with median and mode 5.
            .Quartile1 = Location - Scale
            .Quartile3 = Location + Scale
            .Skew = Double.NaN
            .Kurtosis = Double.NaN
        End With

    End Function

#End Region

End Class
End Namespace
