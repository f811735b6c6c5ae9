' Gives code in the same assembly a set of shared entry points, each passing its arguments
' unchanged and in the same order to one density, cumulative or characteristic-value function of
' Distribution; two more call System.Math.Round and System.Math.Abs. Every method is marked
' NoInlining, so the JIT compiles it as its own method with its own stack frame instead of copying
' its body into callers. No fields or other state are kept, and no order of calls is needed. Each
' wrapper returns the callee's result directly, so checks, exceptions and special values all come
' from the callee. Parameter types are fixed per wrapper and sometimes differ between the PDF, CDF
' and CV wrappers of one distribution, so a caller's value must fit the type of the wrapper it
' uses.
Imports System.Runtime.CompilerServices

Namespace Math.Statistics
Partial Public Class Distribution


''' <summary>
''' Round with no MidpointRounding argument rounds halves to the nearest even whole number, so 2.5
''' gives 2, 3.5 gives 4 and -2.5 gives -2; NaN and the infinities come back unchanged. NoInlining
''' keeps this call a separate stack frame, as for every wrapper below.
''' </summary>
<MethodImpl(MethodImplOptions.NoInlining)>
Friend Shared Function InvokeRound(ByVal a As Double) As Double

' The System prefix is required: inside Namespace Math.Statistics a bare Math resolves to the
' enclosing Math namespace, not to the System.Math class, and the call would not compile.
Return System.Math.Round(a)

End Function
#Region "Probability Density Functions"

    ''' <summary>
    ''' X is Long here but Integer in InvokeBernoulliCDF, so a value above Integer.MaxValue can pass
    ''' through this wrapper but not through the CDF wrapper.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeBernoulliPDF(ByVal X As Long, ByVal NumberOfTrials As Integer) As Double

        Return BernoulliPDF(X, NumberOfTrials)

    End Function

    ''' <summary>
    ''' Callers must keep the order X, Location, Scale, Shape1, Shape2. All five are Double, so two
    ''' swapped shape arguments still compile and reach BetaPDF in the wrong positions.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeBetaPDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double, ByVal Shape1 As Double, ByVal Shape2 As Double) As Double

        Return BetaPDF(X, Location, Scale, Shape1, Shape2)

    End Function

    ''' <summary>
    ''' NumberOfTrials is Double, while X and TargetSuccesses are Long. The CDF wrapper narrows
    ''' TargetSuccesses to Integer and the CV wrapper keeps it Long, so one Long value may be
    ''' accepted here and rejected there.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeBinomialPDF(ByVal X As Long, ByVal NumberOfTrials As Double, ByVal TargetSuccesses As Long) As Double

        Return BinomialPDF(X, NumberOfTrials, TargetSuccesses)

    End Function

    ''' <summary>
    ''' A single Shape follows Location and Scale. The CDF and CV wrappers take the same parameters
    ''' in the same order, so one set of arguments serves all three.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeBradfordPDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double, ByVal Shape As Double) As Double

        Return BradfordPDF(X, Location, Scale, Shape)

    End Function

    ''' <summary>
    ''' As with Beta, the two shape parameters are both Double and are passed by position, Shape1
    ''' before Shape2, so their order at the call site decides which one BurrPDF receives as which.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeBurrPDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double, ByVal Shape1 As Double, ByVal Shape2 As Double) As Double

        Return BurrPDF(X, Location, Scale, Shape1, Shape2)

    End Function

    ''' <summary>
    ''' Only X, Location and Scale are passed; there is no shape argument.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeCauchyPDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double) As Double

        Return CauchyPDF(X, Location, Scale)

    End Function

    ''' <summary>
    ''' DegreesOfFreedom is Double here and in the Chi CDF and CV wrappers. The F and StudentT
    ''' wrappers take Integer degrees of freedom, so fractional values reach ChiPDF but not those.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeChiPDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double, ByVal DegreesOfFreedom As Double) As Double

        Return ChiPDF(X, Location, Scale, DegreesOfFreedom)

    End Function

    ''' <summary>
    ''' X, Location and Scale are forwarded as given; any range check on X against Location and
    ''' Scale is left to CosinePDF.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeCosinePDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double) As Double

        Return CosinePDF(X, Location, Scale)

    End Function

    ''' <summary>
    ''' Shape is Double in all three DoubleGamma wrappers.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeDoubleGammaPDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double, ByVal Shape As Double) As Double

        Return DoubleGammaPDF(X, Location, Scale, Shape)

    End Function

    ''' <summary>
    ''' Shape is Double here and in InvokeDoubleWeinbullCV but Integer in InvokeDoubleWeinbullCDF,
    ''' so a fractional shape reaches the density unchanged but not the cumulative function.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeDoubleWeinbullPDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double, ByVal Shape As Double) As Double

        Return DoubleWeinbullPDF(X, Location, Scale, Shape)

    End Function

    ''' <summary>
    ''' No shape argument; Location and Scale are passed as given, and a zero or negative Scale is
    ''' handled, or not, by ExponentialPDF.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeExponentialPDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double) As Double

        Return ExponentialPDF(X, Location, Scale)

    End Function

    ''' <summary>
    ''' Same four-argument order as the other location-scale-shape wrappers: X, Location, Scale,
    ''' Shape.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeExtremeLBPDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double, ByVal Shape As Double) As Double

        Return ExtremeLBPDF(X, Location, Scale, Shape)

    End Function

    ''' <summary>
    ''' Unlike InvokeExtremeLBPDF there is no Shape argument, only X, Location and Scale.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeExtremeValuePDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double) As Double

        Return ExtremeValuePDF(X, Location, Scale)

    End Function

    ''' <summary>
    ''' No Location or Scale is taken; the two Integer degrees of freedom go to FPDF by position, A
    ''' before B, so swapping them at the call site still compiles.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeFPDF(ByVal X As Double, ByVal DegreesOfFreedomA As Integer, ByVal DegreesOfFreedomB As Integer) As Double

        Return FPDF(X, DegreesOfFreedomA, DegreesOfFreedomB)

    End Function

    ''' <summary>
    ''' X, Location, Scale and Shape are forwarded in that order, matching InvokeFiskCDF and,
    ''' without X, InvokeFiskCV.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeFiskPDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double, ByVal Shape As Double) As Double

        Return FiskPDF(X, Location, Scale, Shape)

    End Function

    ''' <summary>
    ''' Only Location and Scale are passed with X.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeFoldedNormalPDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double) As Double

        Return FoldedNormalPDF(X, Location, Scale)

    End Function

    ''' <summary>
    ''' Shape is Double and follows Location and Scale, the same as in InvokeGammaCDF and
    ''' InvokeGammaCV.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeGammaPDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double, ByVal Shape As Double) As Double

        Return GammaPDF(X, Location, Scale, Shape)

    End Function

    ''' <summary>
    ''' Takes one Shape value, like InvokeGammaPDF.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeGeneralizedGammaPDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double, ByVal Shape As Double) As Double

        Return GeneralizedGammaPDF(X, Location, Scale, Shape)

    End Function

    ''' <summary>
    ''' Same parameter list as InvokeGeneralizedGammaPDF, forwarded to GeneralizedLogisticPDF.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeGeneralizedLogisticPDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double, ByVal Shape As Double) As Double

        Return GeneralizedLogisticPDF(X, Location, Scale, Shape)

    End Function

    ''' <summary>
    ''' X is Double here and in InvokeGeometricCDF, while the Bernoulli, Binomial and Poisson
    ''' wrappers take whole-number X, so a fractional X such as 2.5 reaches GeometricPDF as is.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeGeometricPDF(ByVal X As Double, ByVal SuccessProbability As Double) As Double

        Return GeometricPDF(X, SuccessProbability)

    End Function

    ''' <summary>
    ''' Only X, Location and Scale are passed to GompertzPDF.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeGompertzPDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double) As Double

        Return GompertzPDF(X, Location, Scale)

    End Function

    ''' <summary>
    ''' X, Location and Scale are forwarded with no shape argument.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeHalfNormalPDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double) As Double

        Return HalfNormalPDF(X, Location, Scale)

    End Function

    ''' <summary>
    ''' Same three-argument form as the other location-scale wrappers.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeHyperbolicSecantPDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double) As Double

        Return HyperbolicSecantPDF(X, Location, Scale)

    End Function

    ''' <summary>
    ''' X, Location and Scale reach InverseNormalPDF unchanged.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeInverseNormalPDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double) As Double

        Return InverseNormalPDF(X, Location, Scale)

    End Function

    ''' <summary>
    ''' Forwards X, Location and Scale to LaplacePDF in that order.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeLaplacePDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double) As Double

        Return LaplacePDF(X, Location, Scale)

    End Function

    ''' <summary>
    ''' Forwards X, Location and Scale to LogisticPDF in that order.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeLogisticPDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double) As Double

        Return LogisticPDF(X, Location, Scale)

    End Function

    ''' <summary>
    ''' Location and Scale are passed exactly as given.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeLogNormalPDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double) As Double

        Return LogNormalPDF(X, Location, Scale)

    End Function


    ''' <summary>
    ''' DegreesOfFreedom is Double, as in the Chi wrappers, and comes last.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeNakagamiPDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double, ByVal DegreesOfFreedom As Double) As Double

        Return NakagamiPDF(X, Location, Scale, DegreesOfFreedom)

    End Function

    ''' <summary>
    ''' X, Location and Scale are passed straight to NormalPDF, so the result depends only on that
    ''' function.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeNormalPDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double) As Double

        Return NormalPDF(X, Location, Scale)

    End Function

    ''' <summary>
    ''' Takes only Location and Scale with X; there is no separate shape argument.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeParetoPDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double) As Double

        Return ParetoPDF(X, Location, Scale)

    End Function

    ''' <summary>
    ''' X is Integer and Expectation is Double; a whole count above Integer.MaxValue cannot be
    ''' passed through this wrapper.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokePoissonPDF(ByVal X As Integer, ByVal Expectation As Double) As Double

        Return PoissonPDF(X, Expectation)

    End Function

    ''' <summary>
    ''' Takes no Location: only X and Scale reach RayleighPDF, the same in InvokeRayleighCDF.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeRayleighPDF(ByVal X As Double, ByVal Scale As Double) As Double

        Return RayleighPDF(X, Scale)

    End Function

    ''' <summary>
    ''' X, Location and Scale are forwarded unchanged to ReciprocalPDF.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeReciprocalPDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double) As Double

        Return ReciprocalPDF(X, Location, Scale)

    End Function

    ''' <summary>
    ''' X, Location and Scale are forwarded unchanged to RectangularPDF.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeRectangularPDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double) As Double

        Return RectangularPDF(X, Location, Scale)

    End Function

    ''' <summary>
    ''' X, Location and Scale are forwarded unchanged to SemicircularPDF.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeSemicircularPDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double) As Double

        Return SemicircularPDF(X, Location, Scale)

    End Function

    ''' <summary>
    ''' Unlike most wrappers here, DegreesOfFreedom is Integer while Location and Scale are Double,
    ''' so fractional degrees of freedom cannot be passed.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeStudentTPDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double, ByVal DegreesOfFreedom As Integer) As Double

        Return StudentTPDF(X, Location, Scale, DegreesOfFreedom)

    End Function

    ''' <summary>
    ''' Shape comes after Location and Scale, as it does in InvokeTriangularCDF.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeTriangularPDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double, ByVal Shape As Double) As Double

        Return TriangularPDF(X, Location, Scale, Shape)

    End Function


    ''' <summary>
    ''' Last density wrapper; Shape is Double, the same as in InvokeWeinbullCDF.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeWeinbullPDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double, ByVal Shape As Double) As Double

        Return WeinbullPDF(X, Location, Scale, Shape)

    End Function
#End Region

#Region "Cumulative Distribution Functions"

    ''' <summary>
    ''' X is Integer here although InvokeBernoulliPDF takes Long; NumberOfTrials is Integer in both.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeBernoulliCDF(ByVal X As Integer, ByVal NumberOfTrials As Integer) As Double

        Return BernoulliCDF(X, NumberOfTrials)

    End Function
    ''' <summary>
    ''' Not tied to any distribution. The Double overload of Abs never throws, unlike the Integer
    ''' overload at Integer.MinValue: -3.5 gives 3.5, -0.0 gives 0.0 and NaN stays NaN.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeAbs(ByVal a As Double) As Double

        Return System.Math.Abs(a)

    End Function

    ''' <summary>
    ''' Same argument order as InvokeBetaPDF, so one set of arguments gives the matching density and
    ''' cumulative value.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeBetaCDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double, ByVal Shape1 As Double, ByVal Shape2 As Double) As Double

        Return BetaCDF(X, Location, Scale, Shape1, Shape2)

    End Function

    ''' <summary>
    ''' TargetSuccesses is Integer here but Long in the PDF and CV wrappers; under Option Strict
    ''' Off, a Long above Integer.MaxValue passed from a caller raises an OverflowException before
    ''' BinomialCDF runs.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeBinomialCDF(ByVal X As Long, ByVal NumberOfTrials As Double, ByVal TargetSuccesses As Integer) As Double

        Return BinomialCDF(X, NumberOfTrials, TargetSuccesses)

    End Function

    ''' <summary>
    ''' Mirrors InvokeBradfordPDF argument for argument.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeBradfordCDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double, ByVal Shape As Double) As Double

        Return BradfordCDF(X, Location, Scale, Shape)

    End Function

    ''' <summary>
    ''' Mirrors InvokeBurrPDF, including the Shape1-then-Shape2 order.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeBurrCDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double, ByVal Shape1 As Double, ByVal Shape2 As Double) As Double

        Return BurrCDF(X, Location, Scale, Shape1, Shape2)

    End Function

    ''' <summary>
    ''' X, Location and Scale go to CauchyCDF as given.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeCauchyCDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double) As Double

        Return CauchyCDF(X, Location, Scale)

    End Function

    ''' <summary>
    ''' DegreesOfFreedom stays Double, as in InvokeChiPDF.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeChiCDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double, ByVal DegreesOfFreedom As Double) As Double

        Return ChiCDF(X, Location, Scale, DegreesOfFreedom)

    End Function

    ''' <summary>
    ''' Forwards the same three values as InvokeCosinePDF.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeCosineCDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double) As Double

        Return CosineCDF(X, Location, Scale)

    End Function

    ''' <summary>
    ''' Shape is Double, as in the matching PDF and CV wrappers.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeDoubleGammaCDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double, ByVal Shape As Double) As Double

        Return DoubleGammaCDF(X, Location, Scale, Shape)

    End Function

    ''' <summary>
    ''' Shape is Integer here only. Under Option Strict Off a Double from a caller is rounded half
    ''' to even on entry, so 1.5 arrives as 2 and 2.5 also as 2; under Option Strict On such a call
    ''' does not compile.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeDoubleWeinbullCDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double, ByVal Shape As Integer) As Double

        Return DoubleWeinbullCDF(X, Location, Scale, Shape)

    End Function

    ''' <summary>
    ''' Same three arguments as InvokeExponentialPDF.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeExponentialCDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double) As Double

        Return ExponentialCDF(X, Location, Scale)

    End Function

    ''' <summary>
    ''' Same four arguments as InvokeExtremeLBPDF.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeExtremeLBCDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double, ByVal Shape As Double) As Double

        Return ExtremeLBCDF(X, Location, Scale, Shape)

    End Function

    ''' <summary>
    ''' Same three arguments as InvokeExtremeValuePDF.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeExtremeValueCDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double) As Double

        Return ExtremeValueCDF(X, Location, Scale)

    End Function

    ''' <summary>
    ''' Integer degrees of freedom are passed by position, A then B, as in InvokeFPDF and InvokeFCV.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeFCDF(ByVal X As Double, ByVal DegreesOfFreedomA As Integer, ByVal DegreesOfFreedomB As Integer) As Double

        Return FCDF(X, DegreesOfFreedomA, DegreesOfFreedomB)

    End Function

    ''' <summary>
    ''' Same four arguments as InvokeFiskPDF.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeFiskCDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double, ByVal Shape As Double) As Double

        Return FiskCDF(X, Location, Scale, Shape)

    End Function

    ''' <summary>
    ''' Same three arguments as InvokeFoldedNormalPDF.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeFoldedNormalCDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double) As Double

        Return FoldedNormalCDF(X, Location, Scale)

    End Function

    ''' <summary>
    ''' Same four arguments as InvokeGammaPDF.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeGammaCDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double, ByVal Shape As Double) As Double

        Return GammaCDF(X, Location, Scale, Shape)

    End Function

    ''' <summary>
    ''' Same four arguments as InvokeGeneralizedGammaPDF.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeGeneralizedGammaCDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double, ByVal Shape As Double) As Double

        Return GeneralizedGammaCDF(X, Location, Scale, Shape)

    End Function

    ''' <summary>
    ''' Same four arguments as InvokeGeneralizedLogisticPDF.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeGeneralizedLogisticCDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double, ByVal Shape As Double) As Double

        Return GeneralizedLogisticCDF(X, Location, Scale, Shape)

    End Function

    ''' <summary>
    ''' X stays Double here as in InvokeGeometricPDF, so fractional values reach GeometricCDF
    ''' unchanged.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeGeometricCDF(ByVal X As Double, ByVal SuccessProbability As Double) As Double

        Return GeometricCDF(X, SuccessProbability)

    End Function

    ''' <summary>
    ''' Same three arguments as InvokeGompertzPDF.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeGompertzCDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double) As Double

        Return GompertzCDF(X, Location, Scale)

    End Function

    ''' <summary>
    ''' Same three arguments as InvokeHalfNormalPDF.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeHalfNormalCDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double) As Double

        Return HalfNormalCDF(X, Location, Scale)

    End Function

    ''' <summary>
    ''' Same three arguments as InvokeHyperbolicSecantPDF.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeHyperbolicSecantCDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double) As Double

        Return HyperbolicSecantCDF(X, Location, Scale)

    End Function

    ''' <summary>
    ''' Same three arguments as InvokeInverseNormalPDF.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeInverseNormalCDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double) As Double

        Return InverseNormalCDF(X, Location, Scale)

    End Function

    ''' <summary>
    ''' Same three arguments as InvokeLaplacePDF.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeLaplaceCDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double) As Double

        Return LaplaceCDF(X, Location, Scale)

    End Function

    ''' <summary>
    ''' Same three arguments as InvokeLogisticPDF.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeLogisticCDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double) As Double

        Return LogisticCDF(X, Location, Scale)

    End Function

    ''' <summary>
    ''' Same three arguments as InvokeLogNormalPDF.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeLogNormalCDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double) As Double

        Return LogNormalCDF(X, Location, Scale)

    End Function


    ''' <summary>
    ''' DegreesOfFreedom stays Double, matching InvokeNakagamiPDF.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeNakagamiCDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double, ByVal DegreesOfFreedom As Double) As Double

        Return NakagamiCDF(X, Location, Scale, DegreesOfFreedom)

    End Function

    ''' <summary>
    ''' Same three arguments as InvokeNormalPDF.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeNormalCDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double) As Double

        Return NormalCDF(X, Location, Scale)

    End Function

    ''' <summary>
    ''' Same three arguments as InvokeParetoPDF.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeParetoCDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double) As Double

        Return ParetoCDF(X, Location, Scale)

    End Function

    ''' <summary>
    ''' X is Integer and Expectation Double, as in InvokePoissonPDF.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokePoissonCDF(ByVal X As Integer, ByVal Expectation As Double) As Double

        Return PoissonCDF(X, Expectation)

    End Function

    ''' <summary>
    ''' Like InvokeRayleighPDF, there is no Location argument.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeRayleighCDF(ByVal X As Double, ByVal Scale As Double) As Double

        Return RayleighCDF(X, Scale)

    End Function

    ''' <summary>
    ''' Same three arguments as InvokeReciprocalPDF.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeReciprocalCDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double) As Double

        Return ReciprocalCDF(X, Location, Scale)

    End Function

    ''' <summary>
    ''' Same three arguments as InvokeRectangularPDF.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeRectangularCDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double) As Double

        Return RectangularCDF(X, Location, Scale)

    End Function

    ''' <summary>
    ''' Same three arguments as InvokeSemicircularPDF.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeSemicircularCDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double) As Double

        Return SemicircularCDF(X, Location, Scale)

    End Function

    ''' <summary>
    ''' DegreesOfFreedom is Integer, matching InvokeStudentTPDF.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeStudentTCDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double, ByVal DegreesOfFreedom As Integer) As Double

        Return StudentTCDF(X, Location, Scale, DegreesOfFreedom)

    End Function

    ''' <summary>
    ''' Same four arguments as InvokeTriangularPDF.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeTriangularCDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double, ByVal Shape As Double) As Double

        Return TriangularCDF(X, Location, Scale, Shape)

    End Function

    ''' <summary>
    ''' Same four arguments as InvokeWeinbullPDF.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeWeinbullCDF(ByVal X As Double, ByVal Location As Double, ByVal Scale As Double, ByVal Shape As Double) As Double

        Return WeinbullCDF(X, Location, Scale, Shape)

    End Function

#End Region

#Region "Characteristic Values"

    ''' <summary>
    ''' The characteristic-value wrappers take no X, only the distribution's parameters, and return
    ''' whatever DistributionCharacteristicValues object the callee returns.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeBernoulliCV(ByVal NumberOfTrials As Integer) As DistributionCharacteristicValues

        Return BernoulliCV(NumberOfTrials)

    End Function

    ''' <summary>
    ''' Location, Scale, Shape1 and Shape2 keep the order used by the Beta PDF and CDF wrappers,
    ''' minus X.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeBetaCV(ByVal Location As Double, ByVal Scale As Double, ByVal Shape1 As Double, ByVal Shape2 As Double) As DistributionCharacteristicValues

        Return BetaCV(Location, Scale, Shape1, Shape2)

    End Function

    ''' <summary>
    ''' TargetSuccesses is Long here, as in InvokeBinomialPDF, while InvokeBinomialCDF takes
    ''' Integer.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeBinomialCV(ByVal NumberOfTrials As Double, ByVal TargetSuccesses As Long) As DistributionCharacteristicValues

        Return BinomialCV(NumberOfTrials, TargetSuccesses)

    End Function
    ''' <summary>
    ''' Parameters follow the Bradford PDF wrapper without X.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeBradfordCV(ByVal Location As Double, ByVal Scale As Double, ByVal Shape As Double) As DistributionCharacteristicValues

        Return BradfordCV(Location, Scale, Shape)

    End Function

    ''' <summary>
    ''' Parameters follow the Burr PDF wrapper without X, with Shape1 before Shape2.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeBurrCV(ByVal Location As Double, ByVal Scale As Double, ByVal Shape1 As Double, ByVal Shape2 As Double) As DistributionCharacteristicValues

        Return BurrCV(Location, Scale, Shape1, Shape2)

    End Function

    ''' <summary>
    ''' Only Location and Scale are passed.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeCauchyCV(ByVal Location As Double, ByVal Scale As Double) As DistributionCharacteristicValues

        Return CauchyCV(Location, Scale)

    End Function

    ''' <summary>
    ''' DegreesOfFreedom is Double, as in the other Chi wrappers.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeChiCV(ByVal Location As Double, ByVal Scale As Double, ByVal DegreesOfFreedom As Double) As DistributionCharacteristicValues

        Return ChiCV(Location, Scale, DegreesOfFreedom)

    End Function

    ''' <summary>
    ''' Only Location and Scale are passed.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeCosineCV(ByVal Location As Double, ByVal Scale As Double) As DistributionCharacteristicValues

        Return CosineCV(Location, Scale)

    End Function

    ''' <summary>
    ''' Shape is Double here, as in the DoubleGamma PDF and CDF wrappers.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeDoubleGammaCV(ByVal Location As Double, ByVal Scale As Double, ByVal Shape As Double) As DistributionCharacteristicValues

        Return DoubleGammaCV(Location, Scale, Shape)

    End Function

    ''' <summary>
    ''' Shape is Double here although InvokeDoubleWeinbullCDF takes Integer.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeDoubleWeinbullCV(ByVal Location As Double, ByVal Scale As Double, ByVal Shape As Double) As DistributionCharacteristicValues

        Return DoubleWeinbullCV(Location, Scale, Shape)

    End Function

    ''' <summary>
    ''' Only Location and Scale are passed.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeExponentialCV(ByVal Location As Double, ByVal Scale As Double) As DistributionCharacteristicValues

        Return ExponentialCV(Location, Scale)

    End Function

    ''' <summary>
    ''' Location, Scale and Shape are forwarded in that order.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeExtremeLBCV(ByVal Location As Double, ByVal Scale As Double, ByVal Shape As Double) As DistributionCharacteristicValues

        Return ExtremeLBCV(Location, Scale, Shape)

    End Function

    ''' <summary>
    ''' Only Location and Scale are passed.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeExtremeValueCV(ByVal Location As Double, ByVal Scale As Double) As DistributionCharacteristicValues

        Return ExtremeValueCV(Location, Scale)

    End Function

    ''' <summary>
    ''' Takes the two Integer degrees of freedom alone, A before B.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeFCV(ByVal DegreesOfFreedomA As Integer, ByVal DegreesOfFreedomB As Integer) As DistributionCharacteristicValues

        Return FCV(DegreesOfFreedomA, DegreesOfFreedomB)

    End Function

    ''' <summary>
    ''' Location, Scale and Shape are forwarded in that order.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeFiskCV(ByVal Location As Double, ByVal Scale As Double, ByVal Shape As Double) As DistributionCharacteristicValues

        Return FiskCV(Location, Scale, Shape)

    End Function

    ''' <summary>
    ''' Only Location and Scale are passed.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeFoldedNormalCV(ByVal Location As Double, ByVal Scale As Double) As DistributionCharacteristicValues

        Return FoldedNormalCV(Location, Scale)

    End Function

    ''' <summary>
    ''' Location, Scale and Shape are forwarded in that order.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeGammaCV(ByVal Location As Double, ByVal Scale As Double, ByVal Shape As Double) As DistributionCharacteristicValues

        Return GammaCV(Location, Scale, Shape)

    End Function

    ''' <summary>
    ''' Location, Scale and Shape are forwarded in that order.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeGeneralizedLogisticCV(ByVal Location As Double, ByVal Scale As Double, ByVal Shape As Double) As DistributionCharacteristicValues

        Return GeneralizedLogisticCV(Location, Scale, Shape)

    End Function

    ''' <summary>
    ''' The single Double parameter is named NumberOfTrials here while the Geometric PDF and CDF
    ''' wrappers call their parameter SuccessProbability; the value is passed to GeometricCV as is.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeGeometricCV(ByVal NumberOfTrials As Double) As DistributionCharacteristicValues

        Return GeometricCV(NumberOfTrials)

    End Function

    ''' <summary>
    ''' Only Location and Scale are passed.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeGompertzCV(ByVal Location As Double, ByVal Scale As Double) As DistributionCharacteristicValues

        Return GompertzCV(Location, Scale)

    End Function

    ''' <summary>
    ''' Only Location and Scale are passed.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeHalfNormalCV(ByVal Location As Double, ByVal Scale As Double) As DistributionCharacteristicValues

        Return HalfNormalCV(Location, Scale)

    End Function

    ''' <summary>
    ''' Only Location and Scale are passed.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeHyperbolicSecantCV(ByVal Location As Double, ByVal Scale As Double) As DistributionCharacteristicValues

        Return HyperbolicSecantCV(Location, Scale)

    End Function

    ''' <summary>
    ''' Only Location and Scale are passed.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeInverseNormalCV(ByVal Location As Double, ByVal Scale As Double) As DistributionCharacteristicValues

        Return InverseNormalCV(Location, Scale)

    End Function

    ''' <summary>
    ''' Only Location and Scale are passed.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeLaplaceCV(ByVal Location As Double, ByVal Scale As Double) As DistributionCharacteristicValues

        Return LaplaceCV(Location, Scale)

    End Function

    ''' <summary>
    ''' Only Location and Scale are passed.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeLogisticCV(ByVal Location As Double, ByVal Scale As Double) As DistributionCharacteristicValues

        Return LogisticCV(Location, Scale)

    End Function


    ''' <summary>
    ''' Only Location and Scale are passed.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeLogNormalCV(ByVal Location As Double, ByVal Scale As Double) As DistributionCharacteristicValues

        Return LogNormalCV(Location, Scale)

    End Function

    ''' <summary>
    ''' DegreesOfFreedom is Double, as in the Nakagami PDF and CDF wrappers.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeNakagamiCV(ByVal Location As Double, ByVal Scale As Double, ByVal DegreesOfFreedom As Double) As DistributionCharacteristicValues

        Return NakagamiCV(Location, Scale, DegreesOfFreedom)

    End Function

    ''' <summary>
    ''' Only Location and Scale are passed.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeNormalCV(ByVal Location As Double, ByVal Scale As Double) As DistributionCharacteristicValues

        Return NormalCV(Location, Scale)

    End Function

    ''' <summary>
    ''' Only Location and Scale are passed, as in the Pareto PDF and CDF wrappers.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InvokeParetoCV(ByVal Location As Double, ByVal Scale As Double) As DistributionCharacteristicValues

        Return ParetoCV(Location, Scale)

    End Function


#End Region


End Class
End Namespace
