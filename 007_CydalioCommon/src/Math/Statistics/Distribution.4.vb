' Evaluates probability density and cumulative distribution functions as shared, stateless methods
' of the partial Distribution class, each building its closed form directly from Double arguments
' with System.Math and the SpecialFunctions and Standard helpers. The methods keep no shared state
' and can be called in any order; RayleighPDF is the only one that delegates to a sibling,
' WeinbullPDF. Apart from the support checks in a few methods, arguments go straight into the
' Double arithmetic. Every method is marked NoInlining.
Imports System.Runtime.CompilerServices
Imports Cydalio.Common.Math.Specialized
Namespace Math.Statistics
Partial Public Class Distribution

#Region "Probability Density Function"

    <MethodImpl(MethodImplOptions.NoInlining)> Public Shared Function GeneralizedGammaPDF(X As Double, Location As Double, Scale As Double, Shape As Double) As Double
        Dim scaleFunction As Double, left As Double, expression As Double, constant As Double, nonZeroShape As Boolean
        ' A Shape of zero, or X outside the support (Location * X below 0), returns 0 without
        ' evaluating GammaFunc or the powers; a negative Shape uses its absolute value in the factor.
        nonZeroShape = Shape <> 0
        ' Keeping Location * X non-negative keeps the base of both System.Math.Pow calls
        ' non-negative. With Location 1, Scale 1, Shape 1 and X 1, expression is 1,
        ' SpecialFunctions.Gamma(1) is 1 and left is -1, so the result is e^-1 ≈ 0.3679.
        If nonZeroShape AndAlso Location * X >= 0 Then
            expression = Location * System.Math.Abs(Shape)
            ' Here Location multiplies X as a rate, while Scale feeds both the power and the
            ' SpecialFunctions.Gamma argument.
            expression *= System.Math.Pow(X * Location, Scale * Shape - 1)
            scaleFunction = SpecialFunctions.Gamma(Scale)
            left = -System.Math.Pow(Location * X, Shape)
            constant = expression / scaleFunction * System.Math.Exp(left)
        Else
            constant = 0.0R
        End If
        GeneralizedGammaPDF = constant
    End Function
    <MethodImpl(MethodImplOptions.NoInlining)> Public Shared Function GeneralizedLogisticPDF(X As Double, Location As Double, Scale As Double, Shape As Double) As Double
        Dim right As Double, bottom As Double, constant As Double
        ' With z = (Location - X) / Scale, the result is Shape/Scale * e^z / (1 + e^z)^(Scale +
        ' 1). At X = Location with Scale 1 and Shape 1, this is 1 / 2^2 = 0.25.
        right = Shape / Scale * System.Math.Exp((Location - X) / Scale)
        bottom = System.Math.Pow(1 + System.Math.Exp((Location - X) / Scale), Scale + 1)
        constant = right / bottom
        GeneralizedLogisticPDF = constant
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> Public Shared Function GeometricPDF(X As Double, SuccessProbability As Double) As Double
        ' X counts trials up to and including the first success. For SuccessProbability 0.5 and X
        ' 3, this gives 0.5 * 0.25 = 0.125.
        Dim constant As Double = SuccessProbability * System.Math.Pow(1 - SuccessProbability, X - 1)
        GeometricPDF = constant
    End Function
    <MethodImpl(MethodImplOptions.NoInlining)> Public Shared Function GompertzPDF(X As Double, Location As Double, Scale As Double) As Double
        Dim right As Double, left As Double, constant As Double
        ' The result is (1/Scale) * e^z * exp(-e^z) with z = (Location - X) / Scale. At X =
        ' Location, e^z is 1, so the result is e^-1 / Scale ≈ 0.3679 / Scale.
        right = 1 / Scale * System.Math.Exp((Location - X) / Scale)
        left = -1 * System.Math.Exp((Location - X) / Scale)
        constant = right * System.Math.Exp(left)
        GompertzPDF = constant
    End Function
    <MethodImpl(MethodImplOptions.NoInlining)> Public Shared Function HalfNormalPDF(X As Double, Location As Double, Scale As Double) As Double
        Dim left As Double, left_expression As Double, constant As Double
        ' X = Location with Scale 1 gives System.Math.Sqrt(2/π) ≈ 0.7979, which is twice the normal peak.
        left_expression = 1.0R / Scale * System.Math.Sqrt(2.0R / System.Math.PI)
        left = -0.5R * System.Math.Pow((X - Location) / Scale, 2.0R)
        constant = left_expression * System.Math.Exp(left)
        HalfNormalPDF = constant
    End Function
    <MethodImpl(MethodImplOptions.NoInlining)> Public Shared Function HyperbolicSecantPDF(X As Double, Location As Double, Scale As Double) As Double
        Dim left As Double, z As Double, constant As Double
        left = 1 / (Scale * System.Math.PI)
        z = (X - Location) / Scale
        ' The density is the 1/(Scale*π) factor times Standard.SecH of the standardized distance
        ' z.
        constant = left * Standard.SecH(z)
        HyperbolicSecantPDF = constant
    End Function
    <MethodImpl(MethodImplOptions.NoInlining)> Public Shared Function InverseNormalPDF(X As Double, Location As Double, Scale As Double) As Double
        Dim exp_expression As Double, expression As Double, constant As Double
        ' X is cubed under the square root and divides the exponent, so X = 0 divides by zero.
        ' With X 1, Location 1 and Scale 1, the exponent is 0 and the result is sqrt(1/(2π)) ≈
        ' 0.3989.
        expression = System.Math.Sqrt(Scale / (2 * System.Math.PI * System.Math.Pow(X, 3)))
        exp_expression = -Scale / (2 * X) * System.Math.Pow((X - Location) / Location, 2)
        constant = expression * System.Math.Exp(exp_expression)
        InverseNormalPDF = constant
    End Function
    <MethodImpl(MethodImplOptions.NoInlining)> Public Shared Function LaplacePDF(X As Double, Location As Double, Scale As Double) As Double
        Dim left As Double, right As Double, constant As Double
        ' At X = Location the exponent is 0, so the peak is 1/(2*Scale). With Scale 1, a distance
        ' of 1 gives 0.5 * e^-1 ≈ 0.1839.
        left = 1 / (2 * Scale)
        right = -1 * (System.Math.Abs(X - Location) / Scale)
        constant = left * System.Math.Exp(right)
        LaplacePDF = constant
    End Function
    <MethodImpl(MethodImplOptions.NoInlining)> Public Shared Function LogisticPDF(X As Double, Location As Double, Scale As Double) As Double
        Dim left As Double, right As Double, constant As Double
        left = 1 / Scale
        ' The formula is symmetric in X - Location, so Abs does not change the value. At X =
        ' Location it gives 1/(4*Scale). Once right passes about 709, System.Math.Exp returns
        ' PositiveInfinity and the quotient becomes NaN.
        right = System.Math.Abs(X - Location) / Scale
        constant = left * System.Math.Exp(right) / System.Math.Pow(1 + System.Math.Exp(right), 2)
        LogisticPDF = constant
    End Function
    <MethodImpl(MethodImplOptions.NoInlining)> Public Shared Function LogNormalPDF(X As Double, Location As Double, Scale As Double) As Double
        Dim exponent As Double, left As Double, constant As Double
        ' Location and Scale describe System.Math.Log(X), not X. With X 1, Location 0 and Scale 1,
        ' the log is 0 and the result is 1/sqrt(2π) ≈ 0.3989.
        left = 1 / (X * Scale * System.Math.Sqrt(2 * System.Math.PI))
        exponent = -0.5R * System.Math.Pow((System.Math.Log(X) - Location) / Scale, 2.0R)
        constant = left * System.Math.Exp(exponent)
        LogNormalPDF = constant
    End Function
    <MethodImpl(MethodImplOptions.NoInlining)> Public Shared Function NakagamiPDF(X As Double, Location As Double, Scale As Double, DegreesOfFreedom As Double) As Double
        Dim left As Double, gammaFunction As Double, exponent As Double, constant As Double
        left = 2 * System.Math.Pow(DegreesOfFreedom, DegreesOfFreedom)
        ' Scale is used here as the divisor of the standardized distance, as part of the exponent,
        ' and again as a factor in the denominator on the next lines.
        left *= System.Math.Pow((X - Location) / Scale, 2 * Scale - 1)
        gammaFunction = Scale * SpecialFunctions.Gamma(DegreesOfFreedom)
        exponent = -Scale * System.Math.Pow((X - Location) / Scale, 2)
        constant = left / gammaFunction * System.Math.Exp(exponent)
        NakagamiPDF = constant
    End Function
    <MethodImpl(MethodImplOptions.NoInlining)> Public Shared Function NormalPDF(X As Double, Location As Double, Scale As Double) As Double
        Dim exp_exoression As Double, left As Double, constant As Double
        ' Scale is the standard deviation. X = Location with Scale 1 gives 1/System.Math.Sqrt(2π) ≈ 0.3989.
        left = 1 / (System.Math.Sqrt(2 * System.Math.PI * System.Math.Pow(Scale, 2)))
        ' In Visual Basic the "/" operator divides as floating point, so (-1 / 2) is -0.5 and not
        ' integer 0.
        exp_exoression = (-1 / 2) * System.Math.Pow((X - Location) / Scale, 2)
        constant = left * System.Math.Exp(exp_exoression)
        NormalPDF = constant
    End Function
    <MethodImpl(MethodImplOptions.NoInlining)> Public Shared Function ParetoPDF(X As Double, Location As Double, Scale As Double) As Double
        Dim fraction As Double, power As Double, constant As Double
        ' Location is the lower bound and Scale is the tail exponent. With Location 1, Scale 2 and
        ' X 2, this gives 2 * 1 / 2^3 = 0.25.
        fraction = Scale * System.Math.Pow(Location, Scale)
        power = 1 / System.Math.Pow(X, Scale + 1)
        constant = fraction * power
        ParetoPDF = constant
    End Function
    <MethodImpl(MethodImplOptions.NoInlining)> Public Shared Function PoissonPDF(X As Integer, Expectation As Double) As Double
        Dim factorialValue As Double, fraction As Double, numerator As Double, constant As Double
        Dim inRange As Boolean
        ' 170! is the largest factorial that fits in a Double, so X below 170 uses
        ' Standard.Factorial170. X from 170 to 680 uses Standard.Factorial681, and any larger X
        ' returns 0. A negative X also takes this first branch.
        inRange = X < 170
        If inRange Then
            numerator = System.Math.Pow(Expectation, X) * System.Math.Exp(-Expectation)
            factorialValue = Standard.Factorial170(X)
            fraction = numerator / factorialValue
        Else
            inRange = X < 681
            If inRange Then
                numerator = System.Math.Pow(Expectation, X) * System.Math.Exp(-Expectation)
                factorialValue = Standard.Factorial681(X)
                fraction = numerator / factorialValue
            Else
                fraction = 0
            End If
        End If
        constant = fraction
        PoissonPDF = constant
    End Function
    <MethodImpl(MethodImplOptions.NoInlining)> Public Shared Function RayleighPDF(X As Double, Scale As Double) As Double
        ' This is Weibull with Location 0 and Shape 2, i.e. 2/Scale * (X/Scale) *
        ' System.Math.Exp(-(X/Scale)^2). X = 1 and Scale = 1 give 2*e^-1 ≈ 0.7358.
        Return WeinbullPDF(X, 0, Scale, 2)
    End Function
    <MethodImpl(MethodImplOptions.NoInlining)> Public Shared Function ReciprocalPDF(X As Double, Location As Double, Scale As Double) As Double
        Dim k As Double, constant As Double
        Dim fraction As Boolean
        ' With Location 1, Scale e and X 2, k is 2 and the result is 0.5.
        k = System.Math.Log(Scale / Location)
        k *= X
        fraction = (k = 0)
        ' A zero k is replaced with Double.MinValue so that the division below cannot be by zero.
        ' The result is then about -5.6e-309 instead of Infinity.
        If fraction Then
            k = Double.MinValue
        End If
        constant = 1 / k
        ReciprocalPDF = constant
    End Function
    <MethodImpl(MethodImplOptions.NoInlining)> Public Shared Function RectangularPDF(X As Double, Location As Double, Scale As Double) As Double
        Dim inRange As Boolean, constant As Double
        ' Both bounds are strict, so X equal to Location or Scale returns 0. With Location 0,
        ' Scale 4 and X 2, the result is 0.25.
        inRange = (Location < X) And (X < Scale)
        If inRange = True Then
            constant = 1 / (Scale - Location)
            Return constant
        End If
        Return 0
    End Function
    <MethodImpl(MethodImplOptions.NoInlining)> Public Shared Function SemicircularPDF(X As Double, Location As Double, Scale As Double) As Double
        Dim left As Double, z As Double, constant As Double
        ' The support test runs only when Scale is positive. At the edge |X - Location| = Scale, z
        ' is 0 and the result is 0. At X = Location with Scale 1, the result is 2/π ≈ 0.6366.
        If Scale > 0 And System.Math.Abs(X - Location) > Scale Then Return 0
        z = 1 - (System.Math.Pow((X - Location) / Scale, 2))
        left = 2 / (Scale * System.Math.PI)
        constant = left * System.Math.Sqrt(z)
        SemicircularPDF = constant
    End Function
    <MethodImpl(MethodImplOptions.NoInlining)> Public Shared Function StudentTPDF(X As Double, Location As Double, Scale As Double, DegreesOfFreedom As Integer) As Double
        Dim left As Double, right As Double, top As Double, constant As Double

        ' The "/" operator divides as floating point, so an odd DegreesOfFreedom gives a
        ' half-integer argument. For example, 4 degrees gives SpecialFunctions.Gamma(2.5) and 3 degrees gives
        ' SpecialFunctions.Gamma(2.0).
        top = SpecialFunctions.Gamma((DegreesOfFreedom + 1) / 2)
        right = Scale * System.Math.Sqrt(System.Math.PI * DegreesOfFreedom)
        right *= SpecialFunctions.Gamma(DegreesOfFreedom / 2)
        left = System.Math.Pow((X - Location) / Scale, 2) / DegreesOfFreedom
        left = 1 + left
        ' Both uses of DegreesOfFreedom divide as floating point here. With 1 degree, Scale 1 and
        ' X = Location, top is 1, right is sqrt(π) * sqrt(π) = π and left is 1, so the result is
        ' 1/π ≈ 0.3183.
        left = System.Math.Pow(left, -1 * (DegreesOfFreedom + 1) / 2)

        constant = top / right * (left)
        StudentTPDF = constant
    End Function
    <MethodImpl(MethodImplOptions.NoInlining)> Public Shared Function TriangularPDF(X As Double, Location As Double, Scale As Double, Shape As Double) As Double
        Dim left As Double, right As Double, constant As Double
        Dim belowMode As Boolean
        ' Location and Scale are the lower and upper ends, and Shape is the mode. X equal to Shape
        ' takes the second branch, which reduces to 2/(Scale - Location). With Location 0, Scale
        ' 2, Shape 1 and X 1, the result is 1.
        belowMode = X < Shape
        If belowMode Then
            left = 2 * (X - Location)
            right = (Scale - Location) * (Shape - Location)
        Else
            left = 2 * (Scale - X)
            right = (Scale - Location) * (Scale - Shape)
        End If

        constant = left / right
        TriangularPDF = constant
    End Function
    <MethodImpl(MethodImplOptions.NoInlining)> Public Shared Function WeinbullPDF(X As Double, Location As Double, Scale As Double, Shape As Double) As Double
        Dim right As Double, left As Double, constant As Double

        ' For X below Location with a non-integer Shape, System.Math.Pow returns NaN. At X =
        ' Location + Scale with Shape 1, right is 1/Scale and left is -1, so the result is e^-1 /
        ' Scale.
        right = Shape / Scale * System.Math.Pow((X - Location) / Scale, Shape - 1)
        left = -System.Math.Pow((X - Location) / Scale, Shape)

        constant = right * System.Math.Exp(left)
        WeinbullPDF = constant
    End Function
#End Region

#Region "Cumulative Distribution Function"
    <MethodImpl(MethodImplOptions.NoInlining)> Public Shared Function BernoulliCDF(X As Integer, NumberOfTrials As Integer) As Double
        ' The result is the difference of two SpecialFunctions.Binomial calls. The second call
        ' passes a Long zero as its first argument.
        Dim constant As Double = SpecialFunctions.Binomial(X, NumberOfTrials) - SpecialFunctions.Binomial(0L, NumberOfTrials)
        BernoulliCDF = constant
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> Public Shared Function BetaCDF(X As Double, Location As Double, Scale As Double, Shape1 As Double, Shape2 As Double) As Double
        ' X is mapped from the Location..Scale range onto 0..1 before the incomplete beta is
        ' taken. With Location 2, Scale 6 and X 4, the mapped value is 0.5. Equal Location and
        ' Scale divide by zero.
        Return SpecialFunctions.BetaIncomplete((X - Location) / (Scale - Location), Shape1, Shape2)
    End Function
    <MethodImpl(MethodImplOptions.NoInlining)> Public Shared Function BradfordCDF(X As Double, Location As Double, Scale As Double, Shape As Double) As Double
        Dim fraction As Double, logShape As Double, log_expression As Double, constant As Double
        ' X = Location gives System.Math.Log(1)/System.Math.Log(Shape+1) = 0, and X = Scale gives
        ' System.Math.Log(1+Shape)/System.Math.Log(Shape+1) = 1. A Shape of 0 makes both logs zero, which gives 0/0.
        log_expression = System.Math.Log(1 + Shape * (X - Location) / (Scale - Location))
        logShape = System.Math.Log(Shape + 1)
        ' With Location 0, Scale 1, Shape 1 and X 0.5, this gives System.Math.Log(1.5) /
        ' System.Math.Log(2) ≈ 0.585.
        fraction = log_expression / logShape
        constant = fraction
        BradfordCDF = constant
    End Function
#End Region

End Class
End Namespace
