Option Explicit On

Imports System

Namespace Math.Statistics
''' <summary>
''' Implements known algorithms to do statistical calculations on arrays of values.
''' </summary>
<CLSCompliant(False)> Public Class DescriptiveStatistics

    '##############################
    '## MEMBER DEFINITIONS - START
    '##############################
#Region "Member Definitions"
    ''' <summary>
    ''' IsValidArray rejects arrays whose upper bound in either dimension reaches this value.
    ''' </summary>
    Private Const MAX_ELEMENTS As Integer = 2147483646
    ''' <summary>
    ''' The default range count, and the floor applied by every SetData overload that takes a
    ''' RangeCount.
    ''' </summary>
    Private Const MIN_RANGES As Integer = 10

    ''' <summary>
    ''' Every calculation step checks this and raises CalculationError while it is False. Only
    ''' SetData with matching X and Y upper bounds sets it.
    ''' </summary>
    Private mvarIsValidData As Boolean
    Private mvarValuesX() As Double
    Private mvarValuesY() As Double
    ''' <summary>
    ''' Not reset by ResetAll. CalculateFrequencyValues may lower it in place to between 3 and the
    ''' value count.
    ''' </summary>
    Private mvarRangeCount As Integer
    Private mvarCount As Integer
    Private mvarSum As Double
    Private mvarSumSquare As Double
    ''' <summary>
    ''' Holds the sum of absolute values, since Sqrt(y ^ 2) equals |y|.
    ''' </summary>
    Private mvarSumSquareRoots As Double
    Private mvarMinimum As Double
    Private mvarMaximum As Double
    Private mvarMeanAverage As Double
    Private mvarMeanGeometric As Double
    Private mvarMeanHarmonic As Double
    Private mvarMode As Double
    Private mvarMedian As Double
    Private mvarVariance As Double
    Private mvarStdDev As Double
    Private mvarKurtosis As Double
    Private mvarSkew As Double
    Private mvarStandardMedianError As Double
    Private mvarArea68TrueCount As Integer
    Private mvarArea95TrueCount As Integer
    Private mvarArea68ExpectedCount As Integer
    Private mvarArea95ExpectedCount As Integer
    Private mvarDataRanges(,) As Double
    Private mvarFrequencyValues() As Integer
    Private mvarPolynomCoefficients() As Double
    Private mvarPolynomRegressionValues() As Double
    Private mvarForecastValues() As Double
    Private mvarLinearRegressionInfo As LinearRegressionInfo
    Private mvarCorrelationCoefficients(,) As Double

#End Region
    '############################
    '## MEMBER DEFINITIONS - END
    '############################

    '##############################
    '## EVENT DEFINITIONS - START
    '##############################
#Region "Event Definitions"

    ''' <summary>
    ''' Used only by the weighted CorrelationCoefficient. Each row is weighted by 1 / |v| or 1 / v²
    ''' of the named column, or by 1 when that value is zero.
    ''' </summary>
    Public Enum CorrelationWeightFactorEnum As Integer
        WeightEqual = 0
        WeightX = 1
        WeightXSquare = 2
        WeightY = 3
        WeightYSquare = 4
    End Enum

    ''' <summary>
    ''' Holds the parameters of a linear regression line.
    ''' </summary>
    Public Structure LinearRegressionInfo
        ''' <summary>
        ''' Forecast is the line evaluated at X = N + 1. RSquare is Sxy² / (Sxx * Syy), using
        ''' centered sums.
        ''' </summary>
        Public Slope As Double
        Public Intercept As Double
        Public Forecast As Double
        Public RSquare As Double
    End Structure

    ''' <summary>
    ''' Raised synchronously on the caller's thread. CalculationError comes from each calculation
    ''' step when no valid data is held, and from the moment properties for an order below 1.
    ''' </summary>
    Public Event CalculationStarted()
    Public Event CalculationComplete(ByVal Milliseconds As Long)
    Public Event CalculationError()

#End Region
    '############################
    '## EVENT DEFINITIONS - END
    '############################

#Region "Class Constructors"

    ''' <summary>
    ''' Constructs a new instance of the <see cref="DescriptiveStatistics"/> class, with
    ''' no data available for you yet.
    ''' </summary>
    Public Sub New()
        ' ResetAll does not set the range count, so the default is assigned separately.
        Call ResetAll()

        ' Built-in defaults
        mvarRangeCount = MIN_RANGES
    End Sub

    ''' <summary>
    ''' Constructs a new instance of the <see cref="DescriptiveStatistics"/> class, with
    ''' the given array of values as data.
    ''' </summary>
    ''' <param name="ValuesX">The X array of values we want to perform statistical calculations upon.
    ''' </param>
    ''' <param name="ValuesY">The Y array of values we want to perform statistical calculations upon.
    ''' </param>
    Public Sub New(ByVal ValuesX() As Double, ByVal ValuesY() As Double)
        Call ResetAll()

        ' Built-in defaults
        mvarRangeCount = MIN_RANGES

        ' Initialize with the data
        SetData(ValuesX, ValuesY)
    End Sub

    ''' <summary>
    ''' Constructs a new instance of the <see cref="DescriptiveStatistics"/> class, with
    ''' the given array of values as data.
    ''' </summary>
    ''' <param name="ValuesX">The X array of values we want to perform statistical calculations upon.
    ''' </param>
    ''' <param name="ValuesY">The Y array of values we want to perform statistical calculations upon.
    ''' </param>
    ''' <param name="RangeCount">The number of ranges to scale down the data to.</param>
    Public Sub New(ByVal ValuesX() As Double, ByVal ValuesY() As Double, ByVal RangeCount As Integer)
        ' No default range count is set here. If SetData rejects short data first, mvarRangeCount
        ' keeps the Integer default of zero.
        Call ResetAll()

        ' Initialize with the data
        SetData(ValuesX, ValuesY, RangeCount)
    End Sub

    ''' <summary>
    ''' Constructs a new instance of the <see cref="DescriptiveStatistics"/> class, with
    ''' the given array of values as data.
    ''' </summary>
    ''' <param name="ValuesY">The Y array of values we want to perform statistical calculations upon.
    ''' </param>
    Public Sub New(ByVal ValuesY() As Double)
        Call ResetAll()

        ' Built-in defaults
        mvarRangeCount = MIN_RANGES

        ' Initialize with the data
        SetData(ValuesY)
    End Sub

    ''' <summary>
    ''' Constructs a new instance of the <see cref="DescriptiveStatistics"/> class, with
    ''' the given array of values as data.
    ''' </summary>
    ''' <param name="ValuesY">The Y array of values we want to perform statistical calculations upon.
    ''' </param>
    ''' <param name="RangeCount">The number of ranges to scale down the data to.</param>
    Public Sub New(ByVal ValuesY() As Double, ByVal RangeCount As Integer)
        Call ResetAll()

        ' Initialize with the data
        SetData(ValuesY, RangeCount)
    End Sub

    ''' <summary>
    ''' Constructs a new instance of the <see cref="DescriptiveStatistics"/> class, with
    ''' the given array of values as data.
    ''' </summary>
    ''' <param name="Values">The 2 dimensional array of values we want to perform statistical calculations upon.
    ''' </param>
    Public Sub New(ByVal Values(,) As Double)
        Call ResetAll()

        ' Built-in defaults
        mvarRangeCount = MIN_RANGES

        ' Initialize with the data
        SetData(Values)
    End Sub

    ''' <summary>
    ''' Constructs a new instance of the <see cref="DescriptiveStatistics"/> class, with
    ''' the given array of values as data.
    ''' </summary>
    ''' <param name="Values">The 2 dimensional array of values we want to perform statistical calculations upon.
    ''' </param>
    ''' <param name="RangeCount">The number of ranges to scale down the data to.</param>
    Public Sub New(ByVal Values(,) As Double, ByVal RangeCount As Integer)
        Call ResetAll()

        ' Initialize with the data
        SetData(Values, RangeCount)
    End Sub

#End Region

#Region "Class Properties"

    ''' <summary>
    ''' Returns the array of X values we're calculating our statistics from.
    ''' </summary>
    Public ReadOnly Property ValuesX() As Double()
        Get
            ' Returns the stored array itself. Writes through it change the data without
            ' recomputing.
            Return mvarValuesX
        End Get
    End Property

    ''' <summary>
    ''' Returns the array of Y values we're calculating our statistics from.
    ''' </summary>
    Public ReadOnly Property ValuesY() As Double()
        Get
            Return mvarValuesY
        End Get
    End Property

    ''' <summary>
    ''' All fields are zero until valid data has been set.
    ''' </summary>
    Public ReadOnly Property RegressionLineParameters() As LinearRegressionInfo
        Get
            Return mvarLinearRegressionInfo
        End Get
    End Property

    ''' <summary>
    ''' Returns weather we have valid data to work with, such as non empty arrays of values,
    ''' and so on.
    ''' </summary>
    Public ReadOnly Property IsValidData() As Boolean
        Get
            Return mvarIsValidData
        End Get
    End Property

    ''' <summary>
    ''' Returns the number of elements that we used for calculation.
    ''' </summary>
    Public ReadOnly Property Count() As Integer
        Get
            Return mvarCount
        End Get
    End Property

    ''' <summary>
    ''' Returns the sum of the elements we've used for calculation.
    ''' </summary>
    Public ReadOnly Property Sum() As Double
        Get
            Return mvarSum
        End Get
    End Property

    ''' <summary>
    ''' Returns the minimum value in the array that we've used for calculation.
    ''' </summary>
    Public ReadOnly Property Min() As Double
        Get
            Return mvarMinimum
        End Get
    End Property

    ''' <summary>
    ''' Returns the maximum value in the array that we've used for calculation.
    ''' </summary>
    Public ReadOnly Property Max() As Double
        Get
            Return mvarMaximum
        End Get
    End Property

    ''' <summary>
    ''' Returns the average value for the array that we've used for calculation.
    ''' </summary>
    Public ReadOnly Property MeanAverage() As Double
        Get
            Return mvarMeanAverage
        End Get
    End Property

    ''' <summary>
    ''' Returns the geometric mean of the array that we've used for calculation.
    ''' </summary>
    Public ReadOnly Property MeanGeometric() As Double
        Get
            Return mvarMeanGeometric
        End Get
    End Property

    ''' <summary>
    ''' Returns the harmonic mean of the array that we've used for calculation.
    ''' </summary>
    Public ReadOnly Property MeanHarmonic() As Double
        Get
            Return mvarMeanHarmonic
        End Get
    End Property

    ''' <summary>
    ''' Returns the median value for the array that we've used for calculation; 50%
    ''' area is below this value, 50% above.
    ''' </summary>
    Public ReadOnly Property Median() As Double
        Get
            Return mvarMedian
        End Get
    End Property

    ''' <summary>
    ''' Returns the moment about origin of the given order for the given array of
    ''' values and summarized.
    ''' </summary>
    Default Public ReadOnly Property MomentAlgebraic(ByVal Index As Integer) As Double
        Get
            Dim Ctr As Integer
            Dim Result As Double

            ' Sanity check
            If Index <= 0 Then
                RaiseEvent CalculationError()
                Exit Property
            End If

            Result = 0.0#
            For Ctr = LBound(mvarValuesY) To UBound(mvarValuesY)
                Result = Result + mvarValuesY(Ctr) ^ Index
            Next Ctr

            Return Result
        End Get
    End Property

    ''' <summary>
    ''' Returns the central moment about the mean of the given order for the given array
    ''' of values and summarized.
    ''' </summary>
    Public ReadOnly Property MomentCentral(ByVal Index As Integer) As Double
        Get
            Dim Ctr As Integer
            Dim Result As Double

            ' Sanity check
            If Index <= 0 Then
                RaiseEvent CalculationError()
                Exit Property
            End If

            Result = 0.0#
            ' Sums over all values without dividing by N. Values 1, 2, 3 with order 2 give 1 + 0 +
            ' 1 = 2.
            For Ctr = LBound(mvarValuesY) To UBound(mvarValuesY)
                Result = Result + CDbl((mvarValuesY(Ctr) - mvarMeanAverage) ^ Index)
            Next Ctr

            Return Result
        End Get
    End Property

    ''' <summary>
    ''' Returns the the number above and below the standard deviation level of the given
    ''' array of values and summarized.
    ''' </summary>
    Public ReadOnly Property StdDev() As Double
        Get
            Return mvarStdDev
        End Get
    End Property

    ''' <summary>
    ''' Returns the spread of the distribution around the average of the given array
    ''' of values.
    ''' </summary>
    Public ReadOnly Property Variance() As Double
        Get
            Return mvarVariance
        End Get
    End Property

    ''' <summary>
    ''' Returns the relative flatness of the distribution of the given array
    ''' of values.
    ''' </summary>
    Public ReadOnly Property Kurtosis() As Double
        Get
            Return mvarKurtosis
        End Get
    End Property

    ''' <summary>
    ''' Returns the measure of symmetry of the distribution of the given array
    ''' of values.
    ''' </summary>
    Public ReadOnly Property Skew() As Double
        Get
            Return mvarSkew
        End Get
    End Property

    ''' <summary>
    ''' Returns the standard error of the median of the given array of values.
    ''' </summary>
    Public ReadOnly Property StandardMedianError() As Double
        Get
            Return mvarStandardMedianError
        End Get
    End Property

    ''' <summary>
    ''' Returns the number of elements that we expect, based on normal distribution
    ''' to be below the standard deviation from the mean.
    ''' </summary>
    Public ReadOnly Property Area68ExpectedCount() As Integer
        Get
            Return mvarArea68ExpectedCount
        End Get
    End Property

    ''' <summary>
    ''' Returns the number of elements that we found to be below the standard deviation
    ''' from the mean.
    ''' </summary>
    Public ReadOnly Property Area68TrueCount() As Integer
        Get
            Return mvarArea68TrueCount
        End Get
    End Property

    ''' <summary>
    ''' Returns the number of elements that we expect, based on normal distribution
    ''' to be below double the standard deviation from the mean.
    ''' </summary>
    Public ReadOnly Property Area95ExpectedCount() As Integer
        Get
            Return mvarArea95ExpectedCount
        End Get
    End Property

    ''' <summary>
    ''' Returns the number of elements that we found to be below double the standard
    ''' deviation from the mean.
    ''' </summary>
    Public ReadOnly Property Area95TrueCount() As Integer
        Get
            Return mvarArea95TrueCount
        End Get
    End Property

    ''' <summary>
    ''' Returns the frequency count for the given data and ranges.
    ''' </summary>
    Public ReadOnly Property FrequencyInfo() As Frequency
        Get
            ' A new object is built on each read from the current arrays and statistics.
            Return New Frequency(mvarDataRanges, _
                                 mvarFrequencyValues, _
                                 mvarMeanAverage, _
                                 mvarMedian, _
                                 mvarStdDev)

        End Get
    End Property

#End Region

#Region "Class Methods"

    ''' <summary>
    ''' Returns the parameters of the linear regression line calculated from the given
    ''' array of Y values with the X values being their index number in the array provided.
    ''' </summary>
    ''' <param name="ValuesY">The array of values from which the regression line is calculated.</param>
    Public Shared Function LinearRegression(ByVal ValuesY() As Double) _
        As LinearRegressionInfo

        Dim Ctr As Integer
        Dim N As Integer
        Dim Sxx, Syy, Xsum, Ysum, Sxy As Double
        Dim Regression As LinearRegressionInfo
        Dim TmpY() As Double

        ' Counts elements from the bounds. TmpY below is indexed from 0, so ValuesY is taken to
        ' start at index 0.
        N = UBound(ValuesY) - LBound(ValuesY) + 1

        Xsum = 0
        Ysum = 0
        Sxy = 0
        Sxx = 0
        Syy = 0
        ReDim TmpY(N - 1)
        For Ctr = LBound(ValuesY) To UBound(ValuesY)
            TmpY(Ctr) = ValuesY(Ctr)
        Next
        ' X is the index itself. For Y = 2, 4, 6 the centered sums are Sxx = 2, Sxy = 4 and Syy =
        ' 8. That gives slope 2, intercept 2, Forecast 10 at X = 4, and RSquare 1.
        For Ctr = LBound(ValuesY) To UBound(ValuesY)
            Xsum = Xsum + Ctr
            Ysum = Ysum + TmpY(Ctr)
            Sxx = Sxx + Ctr * Ctr
            Syy = Syy + TmpY(Ctr) * TmpY(Ctr)
            Sxy = Sxy + TmpY(Ctr) * Ctr
        Next
        ' Turns the raw sums into centered sums. This must follow the loop, since it needs the
        ' full totals.
        Sxy = Sxy - Xsum * Ysum / N
        Sxx = Sxx - Xsum * Xsum / N
        Syy = Syy - Ysum * Ysum / N

        ' Builds the regression function
        Regression.Slope = Sxy / Sxx
        ' The slope above divides by Sxx, which is 0 for a single value or identical X values.
        ' Double division then yields infinity or NaN rather than an exception.
        Regression.Intercept = (Ysum - (Regression.Slope * Xsum)) / N
        Regression.Forecast = (N + 1) * Regression.Slope + Regression.Intercept
        ' Constant Y makes both Syy and Sxy 0, which gives NaN.
        Regression.RSquare = (Sxy * Sxy) / (Sxx * Syy)

        Return Regression

    End Function

    ''' <summary>
    ''' Returns the parameters of the linear regression line calculated from the given
    ''' arrays of X and Y.
    ''' </summary>
    ''' <param name="ValuesX">The array of values that the X values are found in.</param>
    ''' <param name="ValuesY">The array of values from which the regression line is calculated.</param>
    Public Shared Function LinearRegression(ByVal ValuesX() As Double, _
                                            ByVal ValuesY() As Double) _
        As LinearRegressionInfo

        Dim Ctr As Integer
        Dim N As Integer
        Dim Sxx, Syy, Xsum, Ysum, Sxy As Double
        Dim Regression As LinearRegressionInfo
        Dim TmpY() As Double

        N = UBound(ValuesY) - LBound(ValuesY) + 1

        Xsum = 0
        Ysum = 0
        Sxy = 0
        Sxx = 0
        Syy = 0
        ReDim TmpY(N - 1)
        For Ctr = LBound(ValuesY) To UBound(ValuesY)
            TmpY(Ctr) = ValuesY(Ctr)
        Next
        ' ValuesX is read with ValuesY's bounds, so it must have at least as many elements.
        For Ctr = LBound(ValuesY) To UBound(ValuesY)
            Xsum = Xsum + ValuesX(Ctr)
            Ysum = Ysum + TmpY(Ctr)
            Sxx = Sxx + (CDbl(ValuesX(Ctr)) ^ 2)
            Syy = Syy + (CDbl(TmpY(Ctr)) ^ 2)
            Sxy = Sxy + TmpY(Ctr) * ValuesX(Ctr)
        Next
        Sxy = Sxy - Xsum * Ysum / N
        Sxx = Sxx - Xsum * Xsum / N
        Syy = Syy - (Ysum * Ysum) / N

        ' Builds the regression function
        Regression.Slope = Sxy / Sxx
        Regression.Intercept = (Ysum - (Regression.Slope * Xsum)) / N
        Regression.Forecast = (N + 1) * Regression.Slope + Regression.Intercept
        Regression.RSquare = (Sxy * Sxy) / (Sxx * Syy)

        Return Regression

    End Function

    ''' <summary>
    ''' Returns the correlation coefficient calculated from the given array of values.
    ''' </summary>
    ''' <param name="Values">The array of values from which the correlation
    ''' coefficient is calculated.</param>
    Public Shared Function CorrelationCoefficient(ByVal Values(,) As Double) As Double

        Dim Ctr As Integer
        Dim N As Double
        Dim Sxx, Syy, Sxy, Xsum, Ysum As Double
        Dim Weight As Double
        Dim Denominator As Double
        Dim IsValid As Boolean

        ' Sanity checks
        IsValid = IsValidArray(Values) And UBound(Values, 1) > 1
        If IsValid = False Then
            Return Double.MaxValue
        End If

        Xsum = 0.0#
        Sxx = 0.0#
        Ysum = 0.0#
        Syy = 0.0#
        Sxy = 0.0#
        N = 0.0#
        ' Column 0 is X and column 1 is Y; other columns are ignored. Rows (1, 2), (2, 4), (3, 6)
        ' give Sxx 2, Syy 8, Sxy 4 and a coefficient of 1.
        For Ctr = LBound(Values, 1) To UBound(Values, 1)
            Weight = 1.0#
            Xsum = Xsum + Values(Ctr, 0) * Weight
            Sxx = Sxx + Values(Ctr, 0) * Values(Ctr, 0) * Weight
            Ysum = Ysum + Values(Ctr, 1) * Weight
            Syy = Syy + Values(Ctr, 1) * Values(Ctr, 1) * Weight
            Sxy = Sxy + Values(Ctr, 0) * Values(Ctr, 1) * Weight
            N = N + Weight
        Next Ctr

        Sxy = Sxy - Xsum * Ysum / N
        Syy = Syy - Ysum * Ysum / N
        Sxx = Sxx - Xsum * Xsum / N

        ' Builds the correlation function
        Denominator = System.Math.Sqrt(Sxx * Syy)
        ' A constant column makes the denominator 0, and the function then returns its default of
        ' 0.
        If Denominator <> 0.0# Then
            CorrelationCoefficient = Sxy / Denominator
        End If

    End Function

    ''' <summary>
    ''' Returns the correlation coefficient calculated from the given data.
    ''' </summary>
    ''' <param name="Values">The array of values from which the correlation
    ''' coefficient is calculated.</param>
    ''' <param name="ColumnX">The value indicating the column that holds the X values.
    ''' Invalid columns fall back to the first column.</param>
    ''' <param name="ColumnY">The value indicating the column that holds the Y values.
    ''' Invalid columns fall back to the second column.</param>
    ''' <param name="WeightFactor">The weighting applied to each row.</param>
    Public Shared Function CorrelationCoefficient(ByVal Values(,) As Double, _
                                                  ByVal ColumnX As Integer, _
                                                  ByVal ColumnY As Integer, _
                                                  ByVal WeightFactor As CorrelationWeightFactorEnum) As Double

        Dim Ctr As Integer
        Dim N As Double
        Dim Sxx, Syy, Sxy, Xsum, Ysum As Double
        Dim Denominator As Double
        Dim IsValid As Boolean
        Dim Weight As Double

        ' Sanity checks
        IsValid = IsValidArray(Values) And UBound(Values, 1) > 1
        If IsValid = False Then
            Return Double.MaxValue
        End If

        Xsum = 0.0#
        Sxx = 0.0#
        Ysum = 0.0#
        Syy = 0.0#
        Sxy = 0.0#
        N = 0.0#

        ' Column checks
        If ColumnX < 0 Then ColumnX = 0
        If ColumnX > UBound(Values, 2) Then ColumnX = 0
        If ColumnY < 0 Then ColumnY = 1
        If ColumnY > UBound(Values, 2) Then ColumnY = 1

        For Ctr = LBound(Values, 1) To UBound(Values, 1)

            Select Case WeightFactor
                Case CorrelationWeightFactorEnum.WeightEqual
                    Weight = 1.0#
                Case CorrelationWeightFactorEnum.WeightX
                    ' A zero value would divide by zero, so that row gets weight 1 instead. With
                    ' WeightX, a row with X = -4 gets weight 0.25.
                    IsValid = (Values(Ctr, ColumnX) <> 0.0#)
                    If IsValid Then
                        Weight = System.Math.Abs(1 / Values(Ctr, ColumnX))
                    Else
                        Weight = 1.0#
                    End If
                Case CorrelationWeightFactorEnum.WeightXSquare
                    IsValid = (Values(Ctr, ColumnX) * Values(Ctr, ColumnX) <> 0.0#)
                    If IsValid Then
                        Weight = System.Math.Abs(1 / (Values(Ctr, ColumnX) * Values(Ctr, ColumnX)))
                    Else
                        Weight = 1.0#
                    End If
                Case CorrelationWeightFactorEnum.WeightY
                    IsValid = (Values(Ctr, ColumnY) <> 0.0#)
                    If IsValid Then
                        Weight = System.Math.Abs(1 / Values(Ctr, ColumnY))
                    Else
                        Weight = 1.0#
                    End If
                Case CorrelationWeightFactorEnum.WeightYSquare
                    IsValid = (Values(Ctr, ColumnY) * Values(Ctr, ColumnY) <> 0.0#)
                    If IsValid Then
                        Weight = System.Math.Abs(1 / (Values(Ctr, ColumnY) * Values(Ctr, ColumnY)))
                    Else
                        Weight = 1.0#
                    End If
            End Select

            Xsum = Xsum + Values(Ctr, ColumnX) * Weight
            Sxx = Sxx + Values(Ctr, ColumnX) * Values(Ctr, ColumnX) * Weight
            Ysum = Ysum + Values(Ctr, ColumnY) * Weight
            Syy = Syy + Values(Ctr, ColumnY) * Values(Ctr, ColumnY) * Weight
            Sxy = Sxy + Values(Ctr, ColumnX) * Values(Ctr, ColumnY) * Weight
            ' N is the total weight, so the centering below uses weighted means.
            N = N + Weight
        Next Ctr

        Sxy = Sxy - Xsum * Ysum / N
        Syy = Syy - Ysum * Ysum / N
        Sxx = Sxx - Xsum * Xsum / N

        ' Builds the correlation function
        Denominator = System.Math.Sqrt(Sxx * Syy)
        If Denominator <> 0.0# Then
            CorrelationCoefficient = Sxy / Denominator
        End If

    End Function

    ''' <summary>
    ''' Returns the original ANOVA calculation values for the given data.
    ''' </summary>
    ''' <param name="ValuesY">The array of Y values from which we calculated
    ''' ANOVA.</param>
    ''' <param name="VarianceTotal">The float value receiving the variance of the total data.</param>
    ''' <param name="VarianceTreatment">The float value receiving the variance of the treatment
    ''' applied to the data.</param>
    ''' <param name="VarianceError">The float value receiving the variance of the error found
    ''' in the data.</param>
    ''' <param name="SquareSumTotal">The float value receiving the sum of the squared variances of the total data.</param>
    ''' <param name="SquareSumTreatment">The float value receiving the sum of the squared variances of the
    ''' treatment applied to the data.</param>
    ''' <param name="SquareSumError">The float value receiving the sum of the squared variances of the
    ''' error found in the data.</param>
    ''' <param name="DegreesOfFreedomTotal">The int value receiving the degrees of freedom found in the total of the data.</param>
    ''' <param name="DegreesOfFreedomTreatment">The int value receiving the degrees of freedom treatment
    ''' applied to the data.</param>
    ''' <param name="DegreesOfFreedomError">The int value receiving the degrees of freedom error found
    ''' in the data.</param>
    Public Shared Function ANOVA(ByVal ValuesY(,) As Double, _
                                 ByRef VarianceTotal As Double, _
                                 ByRef VarianceTreatment As Double, _
                                 ByRef VarianceError As Double, _
                                 ByRef SquareSumTotal As Double, _
                                 ByRef SquareSumTreatment As Double, _
                                 ByRef SquareSumError As Double, _
                                 ByRef DegreesOfFreedomTotal As Integer, _
                                 ByRef DegreesOfFreedomTreatment As Integer, _
                                 ByRef DegreesOfFreedomError As Integer) As Double

        Dim Ctr1 As Integer
        Dim Ctr2 As Integer
        Dim Sums(), Avg(), TmpTreatment() As Double
        Dim SumValue As Double
        Dim AvgValue As Double
        Dim ColumnCount As Integer
        Dim RowCount As Integer

        ' Initialization
        ReDim Sums(UBound(ValuesY, 2))
        ReDim Avg(UBound(ValuesY, 2))
        ' RowCount and ColumnCount come from upper bounds alone and the loops start at 0, so
        ' ValuesY must have zero lower bounds. Each column is one treatment group and each row one
        ' observation.
        RowCount = UBound(ValuesY, 1) + 1
        ColumnCount = UBound(ValuesY, 2) + 1

        ' Averaging the columns
        For Ctr1 = 0 To UBound(ValuesY, 2)
            For Ctr2 = 0 To UBound(ValuesY, 1)
                Sums(Ctr1) = Sums(Ctr1) + ValuesY(Ctr2, Ctr1)
            Next Ctr2
            Avg(Ctr1) = Sums(Ctr1) / RowCount
        Next Ctr1

        ' Averaging total of values here
        For Ctr1 = 0 To UBound(Sums)
            SumValue = SumValue + Sums(Ctr1)
        Next Ctr1
        AvgValue = SumValue / (RowCount * ColumnCount)
        ' This is k(n - 1); 2 columns of 2 rows give 2.
        DegreesOfFreedomError = ColumnCount * (RowCount - 1)

        ' Calculating the sums of total squares, of treatments and
        ' of the error of treatments.
        ReDim TmpTreatment(UBound(ValuesY, 2))
        ' SquareSumTotal, SquareSumTreatment and SquareSumError are added to, not cleared, so
        ' callers must pass them in as zero.
        For Ctr1 = 0 To UBound(ValuesY, 2)
            For Ctr2 = 0 To UBound(ValuesY, 1)
                SquareSumTotal = SquareSumTotal + ((ValuesY(Ctr2, Ctr1) - AvgValue) ^ 2)
                TmpTreatment(Ctr1) = TmpTreatment(Ctr1) + (ValuesY(Ctr2, Ctr1) - Avg(Ctr1)) ^ 2
            Next Ctr2
            SquareSumTreatment = SquareSumTreatment + ((Avg(Ctr1) - AvgValue) ^ 2)
            SquareSumError = SquareSumError + TmpTreatment(Ctr1)
        Next Ctr1

        ' Variances associated with the sums of squares
        VarianceError = SquareSumError / DegreesOfFreedomError
        ' The squared deviations of the group means are scaled by the group size only after the
        ' loop.
        SquareSumTreatment = SquareSumTreatment * RowCount
        DegreesOfFreedomTreatment = ColumnCount - 1
        ' With a single column the treatment degrees of freedom are 0, and the Double division
        ' yields infinity or NaN.
        VarianceTreatment = SquareSumTreatment / DegreesOfFreedomTreatment
        DegreesOfFreedomTotal = (RowCount * ColumnCount) - 1
        VarianceTotal = SquareSumTotal / DegreesOfFreedomTotal

        ' and finally return the percentage this sum represents out of the
        ' total variance

        Return SquareSumTreatment / SquareSumTotal * 100.0#

    End Function

    ''' <summary>
    ''' Sets the data values we want to perform statistical calculations upon.
    ''' </summary>
    ''' <param name="ValuesX">The array of X values we want to perform statistical calculations upon.
    ''' </param>
    ''' <param name="ValuesY">The array of Y values we want to perform statistical calculations upon.
    ''' </param>
    ''' <param name="MyCheckLength">Weather you want to make sure that the array is long
    ''' enough, since sometimes that's not a good idea?</param>
    Public Sub SetData(ByVal ValuesX() As Double, _
                       ByVal ValuesY() As Double, _
                       Optional ByVal MyCheckLength As Boolean = True)

        Dim IsShort As Boolean
        Dim IsMatchingSize As Boolean

        ' Perform basic implementation checks
        Call ResetAll()

        ' now check if the array is long enough to bother
        If MyCheckLength = True Then
            ' This overload requires a Length over 3, so 4 values pass. The Y-only and RangeCount
            ' overloads test UBound instead and need 5. Passing False skips the test entirely.
            IsShort = ValuesX.Length <= 3
            If IsShort = True Then Exit Sub
        End If

        ' Verify weather this data is valid for our purposes
        IsMatchingSize = UBound(ValuesX) = UBound(ValuesY)
        If IsMatchingSize = True Then
            mvarIsValidData = True
            ' The caller's arrays are stored by reference. Changing them afterwards alters ValuesX
            ' and ValuesY without recomputing any statistic.
            mvarValuesX = ValuesX
            mvarValuesY = ValuesY
            mvarCount = UBound(ValuesY) - LBound(ValuesY) + 1
            ' Runs synchronously, so the CalculationStarted and CalculationComplete handlers run
            ' inside SetData.
            Call CalculateStatistics()
        End If

    End Sub

    ''' <summary>
    ''' Sets the data values we want to perform statistical calculations upon.
    ''' </summary>
    ''' <param name="ValuesX">The array of X values we want to perform statistical calculations upon.
    ''' </param>
    ''' <param name="ValuesY">The array of Y values we want to perform statistical calculations upon.
    ''' </param>
    ''' <param name="RangeCount">The maximum number of ranges we want to break the values into.</param>
    Public Sub SetData(ByVal ValuesX() As Double, _
                       ByVal ValuesY() As Double, _
                       ByVal RangeCount As Integer)
        Call ResetAll()

        ' Verify weather this data is long enough for our purposes
        If UBound(ValuesX) <= 3 Then Exit Sub

        ' Save the range count
        mvarRangeCount = RangeCount
        ' The cap to the value count is applied before the floor. With 6 values and RangeCount 20
        ' the result is 10: first capped to 6, then raised to MIN_RANGES.
        If mvarRangeCount > UBound(ValuesY) - LBound(ValuesY) + 1 Then
            mvarRangeCount = UBound(ValuesY) - LBound(ValuesY) + 1
        End If
        If mvarRangeCount < MIN_RANGES Then
            mvarRangeCount = MIN_RANGES
        End If

        ' Save the arrays
        If UBound(ValuesX) = UBound(ValuesY) Then
            mvarIsValidData = True
            mvarValuesX = ValuesX
            mvarValuesY = ValuesY
            mvarCount = UBound(mvarValuesX) - LBound(mvarValuesX) + 1
            Call CalculateStatistics()
        End If

    End Sub

    ''' <summary>
    ''' Sets the data values we want to perform statistical calculations upon.
    ''' </summary>
    ''' <param name="MyData">The 2 dimensional array of values we want to perform statistical
    ''' calculations upon.</param>
    ''' <param name="MyCheckLength">Weather you want to make sure that the array is long
    ''' enough.</param>
    Public Sub SetData(ByRef MyData As System.Array, Optional ByVal MyCheckLength As Boolean = True)
        ' A Double(,) or Double() argument binds to the more specific typed overloads. This one
        ' receives other element types, which must have exactly two dimensions and convert with
        ' CDbl.
        Dim Ctr As Integer
        Dim Ctr1, Ctr2 As Integer
        Dim MyX(), MyY() As Double
        Dim MyDataLength As Integer
        Dim MySmallSize As Boolean

        Ctr = 0
        Call ResetAll()

        ' Whether we need to check the length of the data
        If MyCheckLength = True Then
            ' Length counts every element across both dimensions. The nested SetData then applies
            ' its own test of more than 3.
            MySmallSize = MyData.Length < 3
            If MySmallSize = True Then Exit Sub
        End If

        ' Preparation
        MyDataLength = MyData.Length
        ReDim MyY(MyDataLength - 1)
        ReDim MyX(MyDataLength - 1)

        ' Copy the data and add the X array as well
        For Ctr1 = MyData.GetLowerBound(0) To MyData.GetUpperBound(0)
            For Ctr2 = MyData.GetLowerBound(1) To MyData.GetUpperBound(1)
                ' The data is flattened row by row, with X set to the running index: in a 2 x 3
                ' array, element (1, 2) becomes index 5. CDbl throws InvalidCastException for an
                ' element it cannot convert.
                MyY(Ctr) = CDbl(MyData.GetValue(Ctr1, Ctr2))
                MyX(Ctr) = Ctr
                Ctr = Ctr + 1
            Next Ctr2
        Next Ctr1

        SetData(MyX, MyY, MyCheckLength)

    End Sub

    ''' <summary>
    ''' Sets the data values we want to perform statistical calculations upon.
    ''' </summary>
    ''' <param name="ValuesY">The array of values we want to perform statistical calculations upon.
    ''' </param>
    Public Sub SetData(ByVal ValuesY() As Double)
        Dim Ctr As Integer
        Dim ValuesX() As Double
        Dim N As Integer
        Dim IsShort As Boolean

        Call ResetAll()

        ' Verify weather this data is valid for our purposes
        IsShort = UBound(ValuesY) <= 3
        If IsShort = True Then Exit Sub

        ' Setup a bogus but simple data X array
        N = UBound(ValuesY) - LBound(ValuesY) + 1
        ReDim ValuesX(N - 1)
        ' X is the zero-based position of each value, so the regression slope is per index step.
        For Ctr = LBound(ValuesX) To UBound(ValuesX)
            ValuesX(Ctr) = Ctr
        Next

        Call SetData(ValuesX, ValuesY, True)
    End Sub

    ''' <summary>
    ''' Sets the data values we want to perform statistical calculations upon.
    ''' </summary>
    ''' <param name="ValuesY">The array of values we want to perform statistical calculations upon.
    ''' </param>
    ''' <param name="RangeCount">The maximum number of ranges we want to break the values into.</param>
    Public Sub SetData(ByVal ValuesY() As Double, _
                       ByVal RangeCount As Integer)
        Dim Ctr As Integer
        Dim ValuesX() As Double
        Dim N As Integer
        Dim IsShort As Boolean

        Call ResetAll()

        ' Verify weather this data is valid for our purposes
        IsShort = UBound(ValuesY) <= 3
        If IsShort = True Then Exit Sub

        ' Save the range count
        mvarRangeCount = RangeCount
        If mvarRangeCount > UBound(ValuesY) - LBound(ValuesY) + 1 Then
            mvarRangeCount = UBound(ValuesY) - LBound(ValuesY) + 1
        End If
        If mvarRangeCount < MIN_RANGES Then
            mvarRangeCount = MIN_RANGES
        End If

        ' Setup a bogus but simple data X array
        N = UBound(ValuesY) - LBound(ValuesY) + 1
        ReDim ValuesX(N - 1)
        For Ctr = LBound(ValuesX) To UBound(ValuesX)
            ValuesX(Ctr) = Ctr
        Next

        Call SetData(ValuesX, ValuesY, True)

    End Sub

    ''' <summary>
    ''' Sets the data values we want to perform statistical calculations upon from
    ''' a 2 dimensional array. All values are taken row by row as Y values, the X values
    ''' being their index numbers.
    ''' </summary>
    ''' <param name="Values">The 2 dimensional array of values we want to perform statistical
    ''' calculations upon.</param>
    Public Sub SetData(ByVal Values(,) As Double)
        Dim Ctr As Integer
        Dim Ctr1 As Integer
        Dim Ctr2 As Integer
        Dim RowCount As Integer
        Dim ColumnCount As Integer
        Dim MyX() As Double
        Dim MyY() As Double
        Dim IsShort As Boolean

        ' Sets the new information
        Call ResetAll()

        ' Sanity checks
        RowCount = UBound(Values, 1) - LBound(Values, 1) + 1
        ColumnCount = UBound(Values, 2) - LBound(Values, 2) + 1

        ' Checks
        IsShort = RowCount * ColumnCount <= 3
        If IsShort = True Then Exit Sub

        ' Copies the data array
        ReDim MyX(RowCount * ColumnCount - 1)
        ReDim MyY(RowCount * ColumnCount - 1)
        For Ctr1 = LBound(MyX) To UBound(MyX)
            MyX(Ctr1) = Ctr1
        Next

        Ctr = 0
        ' The loops start at 0, so Values is taken to have zero lower bounds. Element (r, c) lands
        ' at index r * ColumnCount + c.
        For Ctr1 = 0 To RowCount - 1
            For Ctr2 = 0 To ColumnCount - 1
                MyY(Ctr) = Values(Ctr1, Ctr2)
                Ctr = Ctr + 1
            Next Ctr2
        Next Ctr1
        Call SetData(MyX, MyY, True)

    End Sub

    ''' <summary>
    ''' Sets the data values we want to perform statistical calculations upon from
    ''' a 2 dimensional array. All values are taken row by row as Y values, the X values
    ''' being their index numbers.
    ''' </summary>
    ''' <param name="Values">The 2 dimensional array of values we want to perform statistical
    ''' calculations upon.</param>
    ''' <param name="RangeCount">The number of ranges to scale down the data to.</param>
    Public Sub SetData(ByVal Values(,) As Double, _
                       ByVal RangeCount As Integer)

        Dim Ctr As Integer
        Dim Ctr1 As Integer
        Dim Ctr2 As Integer
        Dim RowCount As Integer
        Dim ColumnCount As Integer
        Dim MyX() As Double
        Dim MyY() As Double
        Dim IsShort As Boolean

        Call ResetAll()

        ' Sanity checks
        RowCount = UBound(Values, 1) - LBound(Values, 1) + 1
        ColumnCount = UBound(Values, 2) - LBound(Values, 2) + 1

        ' Checks
        IsShort = RowCount * ColumnCount <= 3
        If IsShort = True Then Exit Sub

        ' Copies the data array
        ReDim MyX(RowCount * ColumnCount - 1)
        ReDim MyY(RowCount * ColumnCount - 1)
        For Ctr1 = LBound(MyX) To UBound(MyX)
            MyX(Ctr1) = Ctr1
        Next

        Ctr = 0
        For Ctr1 = 0 To RowCount - 1
            For Ctr2 = 0 To ColumnCount - 1
                MyY(Ctr) = Values(Ctr1, Ctr2)
                Ctr = Ctr + 1
            Next Ctr2
        Next Ctr1

        ' Save the range count
        mvarRangeCount = RangeCount
        If mvarRangeCount > UBound(MyY) - LBound(MyY) + 1 Then
            mvarRangeCount = UBound(MyY) - LBound(MyY) + 1
        End If
        If mvarRangeCount < MIN_RANGES Then
            mvarRangeCount = MIN_RANGES
        End If

        Call SetData(MyX, MyY, True)

    End Sub

    ''' <summary>
    ''' Returns a double array of frequency ranges based on the given data in this
    ''' statistical calculation object, split at the given value.
    ''' </summary>
    ''' <param name="LowSeriesCount">The number of rows the pareto has below the
    ''' split value.</param>
    ''' <param name="HighSeriesCount">The number of rows the pareto has above the
    ''' split value.</param>
    ''' <param name="SplitValue">The value where we want to split the data.</param>
    ''' <returns>Returns the array of ranges, start value in the first column and stop
    ''' value in the second one.</returns>
    Public Function GetSplittedFrequencyRanges(Optional ByVal LowSeriesCount As Integer = 5, _
                                               Optional ByVal HighSeriesCount As Integer = 5, _
                                               Optional ByVal SplitValue As Double = Double.MaxValue) As Double(,)

        Dim Ctr As Integer
        Dim RangeCount As Integer
        Dim Frequency(,) As Double
        Dim StartRange As Double
        Dim StopRange As Double
        Dim RangeSize As Double
        Dim LowValue As Double
        Dim HighValue As Double

        ' Sanity check
        If mvarIsValidData = False Then
            ' Returns Nothing when no valid data is held.
            RaiseEvent CalculationError()
            Return Nothing
        End If

        ' Sanity checks
        If LowSeriesCount < 5 Then
            LowSeriesCount = 5
        End If
        ' The upper limit of half the count is applied after the floor of 5. CInt rounds halves to
        ' even, so 9 values give 4.5, which becomes 4, and each side ends up with 4 rows.
        If LowSeriesCount > CInt(mvarCount / 2.0#) Then
            LowSeriesCount = CInt(mvarCount / 2.0#)
        End If
        If HighSeriesCount < 5 Then
            HighSeriesCount = 5
        End If
        If HighSeriesCount > CInt(mvarCount / 2.0#) Then
            HighSeriesCount = CInt(mvarCount / 2.0#)
        End If

        ' Double.MaxValue marks that no split was given. A split outside the minimum to maximum
        ' span also falls back to the mean.
        If SplitValue = Double.MaxValue Then
            SplitValue = mvarMeanAverage
        End If
        If SplitValue < mvarMinimum Then
            SplitValue = mvarMeanAverage
        End If
        If SplitValue > mvarMaximum Then
            SplitValue = mvarMeanAverage
        End If

        RangeCount = LowSeriesCount + HighSeriesCount
        ' One row per range, with column 0 holding the start and column 1 the stop.
        ReDim Frequency(RangeCount - 1, 1)
        LowValue = mvarMinimum
        HighValue = mvarMaximum

        ' First calculate the low range values, then calculate the upper ranges up to max
        RangeSize = (SplitValue - LowValue) / LowSeriesCount
        StartRange = LowValue
        StopRange = StartRange + RangeSize
        For Ctr = 0 To LowSeriesCount - 1
            Frequency(Ctr, 0) = StartRange
            Frequency(Ctr, 1) = StopRange
            StartRange = StartRange + RangeSize
            StopRange = StopRange + RangeSize
        Next

        ' Flip the sides
        RangeSize = (HighValue - SplitValue) / HighSeriesCount
        StartRange = SplitValue
        StopRange = StartRange + RangeSize
        For Ctr = LowSeriesCount To RangeCount - 1
            Frequency(Ctr, 0) = StartRange
            Frequency(Ctr, 1) = StopRange
            StartRange = StartRange + RangeSize
            StopRange = StopRange + RangeSize
        Next

        Return Frequency

    End Function

    ''' <summary>
    ''' Accepts only arrays of at least two dimensions whose upper bounds stay below MAX_ELEMENTS.
    ''' </summary>
    Private Shared Function IsValidArray(ByVal Values As Object) As Boolean

        Dim IsWithinBounds As Boolean
        Dim Ex As System.Exception

        Try
            ' A one-dimensional array or Nothing makes UBound throw, which is caught and treated
            ' as invalid. At least two columns are required; a single column leaves the result
            ' False.
            If UBound(Values, 2) > 0 Then
                IsWithinBounds = UBound(Values, 1) < MAX_ELEMENTS And _
                                 UBound(Values, 2) < MAX_ELEMENTS
                If IsWithinBounds = True Then
                    IsValidArray = True
                Else
                    IsValidArray = False
                End If
            End If
        Catch Ex
            IsValidArray = False
        End Try

    End Function

    Private Sub ResetAll()

        ' ResetAll leaves mvarRangeCount alone. That is why callers set the range count
        ' separately, and why a range count set before a nested SetData call survives that call.
        mvarIsValidData = False
        ' After a reset both arrays hold a single zero rather than Nothing. ValuesX and ValuesY
        ' never return Nothing, and loops over them still run once.
        mvarValuesX = New Double(0) {}
        mvarValuesY = New Double(0) {}
        Call ResetStatistics()

    End Sub

    ''' <summary>
    ''' Recomputes every statistic from the stored arrays. It raises CalculationError and stops when
    ''' no valid data is held.
    ''' </summary>
    Private Sub CalculateStatistics()

        Dim MyTimeBegin As Long
        Dim MyTimeFinish As Long
        Dim StartDate As Date
        Dim StopDate As Date

        ' Checks the validity of the object
        If mvarIsValidData = False Then
            RaiseEvent CalculationError()
            Exit Sub
        End If

        ' Begin the time measuring process.
        ' ===========================================================
        StartDate = DateTime.Now
        ' CalculationComplete reports the difference of two truncated millisecond counts taken
        ' from DateTime.Now.
        MyTimeBegin = StartDate.Ticks \ TimeSpan.TicksPerMillisecond

        ' Global initialization steps for all cases
        ' ==========================================================
        RaiseEvent CalculationStarted()
        ' Area68 and Area95 true counts are only ever incremented, so this reset has to come
        ' before CalculateArea68Count and CalculateArea95Count. Without it, a second SetData call
        ' would keep adding to the old counts. mvarCount is also zeroed here and recomputed by
        ' CalculateBase.
        Call ResetStatistics()

        ' Start calculating by using the basic algorithms
        Call CalculateBase()
        Call CalculateStandardDeviation()
        Call CalculateVariance()
        Call CalculateSkew()
        Call CalculateKurtosis()
        Call CalculateStandardMedianError()
        Call CalculateArea68Count()
        Call CalculateArea95Count()
        Call CalculateFrequencyValues()
        Call CalculateFrequencyRanges()
        Call CalculateLinearRegression()

        ' Complete the calculation
        StopDate = DateTime.Now
        MyTimeFinish = StopDate.Ticks \ TimeSpan.TicksPerMillisecond

        ' And tell us how much time we spent here
        RaiseEvent CalculationComplete(MyTimeFinish - MyTimeBegin)

    End Sub

    Private Sub ResetStatistics()
        mvarCount = 0
        mvarSum = 0.0#
        mvarSumSquare = 0.0#
        mvarSumSquareRoots = 0.0#
        ' Double.MinValue is the most negative Double, so the first value replaces both limits.
        mvarMinimum = System.Double.MaxValue
        mvarMaximum = System.Double.MinValue
        mvarMeanAverage = 0.0#
        mvarMeanGeometric = 0.0#
        mvarMeanHarmonic = 0.0#
        mvarMode = 0.0#
        mvarMedian = 0.0#
        mvarVariance = 0.0#
        mvarStdDev = 0.0#
        mvarKurtosis = 0.0#
        mvarSkew = 0.0#
        mvarArea68TrueCount = 0
        mvarArea95TrueCount = 0
        mvarArea68ExpectedCount = 0
        mvarArea95ExpectedCount = 0
        mvarLinearRegressionInfo.Slope = 0.0#
        mvarLinearRegressionInfo.Intercept = 0.0#
        mvarLinearRegressionInfo.Forecast = 0.0#
        mvarLinearRegressionInfo.RSquare = 0.0#
        ReDim mvarDataRanges(0, 0)
        ReDim mvarFrequencyValues(0)
        ReDim mvarPolynomCoefficients(0)
        ReDim mvarPolynomRegressionValues(0)
        ReDim mvarForecastValues(0)
        ReDim mvarCorrelationCoefficients(0, 0)
    End Sub

    Private Sub CalculateBase()
        Dim Ctr As Integer
        Dim Prod As Double
        Dim Sum As Double
        Dim tmpMedian() As Double

        ' Checks the validity of the object
        If mvarIsValidData = False Then
            RaiseEvent CalculationError()
            Exit Sub
        End If

        ' Reseting assessment data
        mvarCount = 0
        mvarSum = 0.0#
        mvarMinimum = System.Double.MaxValue
        mvarMaximum = System.Double.MinValue
        mvarSumSquare = 0.0#
        mvarSumSquareRoots = 0.0#
        mvarMeanAverage = 0.0#
        mvarMeanGeometric = 0.0#
        mvarMeanHarmonic = 0.0#
        mvarStandardMedianError = 0.0#

        ' Count
        mvarCount = UBound(mvarValuesY) - LBound(mvarValuesY) + 1

        ' Set the limits for the calculations
        Prod = 1.0#
        For Ctr = LBound(mvarValuesY) To UBound(mvarValuesY)
            mvarSum = mvarSum + mvarValuesY(Ctr)
            mvarSumSquare = mvarSumSquare + (mvarValuesY(Ctr) ^ 2)
            mvarSumSquareRoots = mvarSumSquareRoots + System.Math.Sqrt(mvarValuesY(Ctr) ^ 2)
            mvarMinimum = System.Math.Min(mvarMinimum, mvarValuesY(Ctr))
            mvarMaximum = System.Math.Max(mvarMaximum, mvarValuesY(Ctr))
            ' Prod multiplies all values. A negative product makes Pow return NaN for the root,
            ' and a zero value makes 1 / value infinite, which drives the harmonic mean to 0.
            Prod = Prod * mvarValuesY(Ctr)
            Sum = Sum + 1 / mvarValuesY(Ctr)
        Next Ctr

        ' Calculating the means
        ' ===========================================================
        mvarMeanAverage = mvarSum / mvarCount
        ' Values 1, 2, 4 give a geometric mean of 8 ^ (1/3) = 2 and a harmonic mean of 1 / (1.75 /
        ' 3), about 1.714.
        mvarMeanGeometric = System.Math.Pow(Prod, 1.0# / mvarCount)
        mvarMeanHarmonic = 1.0# / (Sum / mvarCount)

        ' Finding a median of the dataset
        '========================================================
        tmpMedian = DirectCast(Standard.SortNumericArray(mvarValuesY), Double())
        ' Odd counts take the middle element, so 5 values use index 2. Even counts average the two
        ' middle elements, so 6 values use indices 2 and 3.
        If Not mvarCount Mod 2 = 0 Then
            mvarMedian = tmpMedian(CInt((mvarCount + 1) / 2.0#) - 1)
        Else
            mvarMedian = (tmpMedian(CInt(mvarCount / 2.0#) - 1) + _
                          tmpMedian(CInt(mvarCount / 2.0#))) / 2.0#
        End If

        ' Expected counts based on normal distribution
        mvarArea68ExpectedCount = CInt(0.683 * mvarCount)
        mvarArea95ExpectedCount = CInt(0.95 * mvarCount)

    End Sub

    Private Sub CalculateStandardDeviation()
        Dim Ctr As Integer
        Dim Sum As Double

        ' Checks the validity of the object
        If mvarIsValidData = False Then
            RaiseEvent CalculationError()
            Exit Sub
        End If

        ' Calculate the sum of squared deviations - STDEV(x) = SQRT(Sum / (N-1))
        Sum = 0.0#
        For Ctr = LBound(mvarValuesY) To UBound(mvarValuesY)
            Sum = Sum + (mvarValuesY(Ctr) - mvarMeanAverage) ^ 2
        Next Ctr
        ' Sample deviation with N - 1. Values 2, 4, 4, 4, 5, 5, 7, 9 have squared deviations
        ' summing to 32, so the result is sqrt(32 / 7), about 2.14.
        mvarStdDev = System.Math.Sqrt(1 / CDbl(mvarCount - 1) * Sum)

    End Sub

    Private Sub CalculateVariance()

        ' Checks the validity of the object
        If mvarIsValidData = False Then
            RaiseEvent CalculationError()
            Exit Sub
        End If

        ' Variance is a square of standard deviation
        mvarVariance = mvarStdDev ^ 2

    End Sub

    Private Sub CalculateSkew()
        Dim Ctr As Integer
        Dim Sum As Double
        Dim CtrLaburu As Double

        ' Checks the validity of the object
        If mvarIsValidData = False Then
            RaiseEvent CalculationError()
            Exit Sub
        End If

        ' CtrLaburu
        CtrLaburu = mvarCount / ((mvarCount - 1) * (mvarCount - 2))
        For Ctr = LBound(mvarValuesY) To UBound(mvarValuesY)
            Sum = Sum + ((mvarValuesY(Ctr) - mvarMeanAverage) ^ 3 / (mvarStdDev ^ 3))
        Next Ctr

        mvarSkew = CtrLaburu * Sum
    End Sub

    Private Sub CalculateKurtosis()
        Dim Ctr As Integer
        Dim Sum As Double
        Dim CtrLaburu1 As Double
        Dim CtrLaburu2 As Double

        ' Checks the validity of the object
        If mvarIsValidData = False Then
            RaiseEvent CalculationError()
            Exit Sub
        End If

        ' Kurtosis
        CtrLaburu1 = CDbl(mvarCount) * (mvarCount + 1) / (CDbl(mvarCount - 1) * (mvarCount - 2) * (mvarCount - 3))
        ' The exponent binds first. For N = 5 this is 3 * 16 / (3 * 2) = 8.
        CtrLaburu2 = 3 * CDbl(mvarCount - 1) ^ 2 / (CDbl(mvarCount - 2) * (mvarCount - 3))

        For Ctr = LBound(mvarValuesY) To UBound(mvarValuesY)
            ' When all values are equal the standard deviation is zero and every term is skipped.
            ' The result is then just minus the second factor.
            If mvarStdDev <> 0.0# Then
                Sum = Sum + ((mvarValuesY(Ctr) - mvarMeanAverage) ^ 4 / (mvarStdDev ^ 4))
            End If
        Next Ctr

        mvarKurtosis = CtrLaburu1 * Sum - CtrLaburu2

    End Sub

    Private Sub CalculateStandardMedianError()

        ' Checks the validity of the object
        If mvarIsValidData = False Then
            RaiseEvent CalculationError()
            Exit Sub
        End If

        ' Standard deviation divided by the square root of the number of values
        mvarStandardMedianError = StdDev / System.Math.Sqrt(mvarCount)

    End Sub

    Private Sub CalculateArea68Count()
        Dim Ctr As Integer
        Dim Is68 As Boolean
        Dim Lower68 As Double
        Dim Upper68 As Double

        ' Checks the validity of the object
        If mvarIsValidData = False Then
            RaiseEvent CalculationError()
            Exit Sub
        End If

        ' 68% area would include just 1 standard deviation above and below the mean
        Lower68 = mvarMeanAverage - mvarStdDev
        Upper68 = mvarMeanAverage + mvarStdDev

        ' Find the data elements within this area
        For Ctr = LBound(mvarValuesY) To UBound(mvarValuesY)
            Is68 = mvarValuesY(Ctr) >= Lower68 And mvarValuesY(Ctr) <= Upper68

            ' Main processing step
            If Is68 = True Then
                mvarArea68TrueCount = mvarArea68TrueCount + 1
            End If

        Next Ctr

    End Sub

    Private Sub CalculateArea95Count()
        Dim Ctr As Integer
        Dim Is95 As Boolean
        Dim Lower95 As Double
        Dim Upper95 As Double

        ' Checks the validity of the object
        If mvarIsValidData = False Then
            RaiseEvent CalculationError()
            Exit Sub
        End If

        ' 95% area would include just double standard deviation
        ' above and below the mean
        Lower95 = mvarMeanAverage - 2.0# * mvarStdDev
        ' Inclusive, like the 68% bounds.
        Upper95 = mvarMeanAverage + 2.0# * mvarStdDev

        ' Find the data elements within this area
        For Ctr = LBound(mvarValuesY) To UBound(mvarValuesY)
            Is95 = mvarValuesY(Ctr) >= Lower95 And mvarValuesY(Ctr) <= Upper95

            ' Main processing step
            If Is95 = True Then
                mvarArea95TrueCount = mvarArea95TrueCount + 1
            End If

        Next Ctr

    End Sub

    Private Sub CalculateFrequencyRanges()
        Dim Ctr As Integer
        Dim StartRange As Double
        Dim StopRange As Double
        Dim RangeSize As Double

        ' No point whatsoever going into memory if the array is not available yet
        If mvarIsValidData = False Then
            RaiseEvent CalculationError()
            Exit Sub
        End If

        ' Ready to source the array with required information.
        ReDim mvarDataRanges(mvarRangeCount - 1, 1)
        RangeSize = (mvarMaximum - mvarMinimum) / mvarRangeCount
        StartRange = mvarMinimum
        StopRange = mvarMinimum + RangeSize

        ' Builds the ranges that we'll work with
        For Ctr = 0 To mvarRangeCount - 1
            mvarDataRanges(Ctr, 0) = StartRange
            mvarDataRanges(Ctr, 1) = StopRange
            StartRange = StartRange + RangeSize
            StopRange = StopRange + RangeSize
        Next

    End Sub

    Private Sub CalculateFrequencyValues()

        Dim Ctr1 As Integer
        Dim Ctr2 As Integer
        Dim Frequency() As Integer
        Dim IsEqual As Boolean
        Dim StartRange As Double
        Dim HighValue As Double
        Dim RangeSize As Double
        Dim FrequencyCount As Integer
        Dim StopRange As Double
        Dim IsWithinRange As Boolean
        Dim IsCounting As Boolean

        ' No point whatsoever going into memory if the array is not available yet
        If mvarIsValidData = False Then
            RaiseEvent CalculationError()
            Exit Sub
        End If

        ' Check that there's sufficient ranges
        If mvarRangeCount < 3 Then mvarRangeCount = 3

        ' Test for a trivial case
        If mvarRangeCount > mvarCount Then mvarRangeCount = mvarCount

        ' Ready to source the array with required information.
        ReDim Frequency(mvarRangeCount - 1)
        HighValue = mvarMaximum

        ' Builds the ranges that we'll work with
        RangeSize = (mvarMaximum - mvarMinimum) / mvarRangeCount
        StartRange = mvarMinimum
        StopRange = mvarMinimum + RangeSize

        ' Now add to the the values if they pass the litmus test only
        For Ctr2 = 0 To mvarRangeCount - 1

            ' Initialization for loop
            FrequencyCount = 0

            ' Work the loop
            For Ctr1 = LBound(mvarValuesY) To UBound(mvarValuesY)
                ' Perform the comparison
                If Ctr2 < mvarRangeCount - 1 Then
                    IsWithinRange = mvarValuesY(Ctr1) >= StartRange And mvarValuesY(Ctr1) <= StopRange
                Else
                    IsWithinRange = mvarValuesY(Ctr1) >= StartRange And _
                                    (mvarValuesY(Ctr1) <= StopRange Or mvarValuesY(Ctr1) = HighValue)
                End If

                ' Main processing step
                If IsWithinRange = True Then
                    IsEqual = mvarValuesY(Ctr1) = StartRange
                    IsCounting = Not (IsEqual And Ctr2 > 0)
                    If IsCounting = True Then
                        FrequencyCount = FrequencyCount + 1
                    End If
                End If

            Next Ctr1

            Frequency(Ctr2) = FrequencyCount
            StartRange = StartRange + RangeSize
            StopRange = StopRange + RangeSize

        Next Ctr2

        mvarFrequencyValues = Frequency

    End Sub

    ''' <summary>
    ''' Uses the stored X values, which are the indices 0 to N - 1 for the Y-only and
    ''' two-dimensional SetData overloads.
    ''' </summary>
    Private Sub CalculateLinearRegression()

        ' Special checks for proper data
        If mvarIsValidData = False Then
            RaiseEvent CalculationError()
            Exit Sub
        End If

        ' Do calculations now
        mvarLinearRegressionInfo = DescriptiveStatistics.LinearRegression(mvarValuesX, mvarValuesY)

    End Sub

    ''' <summary>
    ''' Fills an array the caller has already sized; its length sets the number of steps. It needs
    ''' at least two elements: with one, UBound is 0 and CInt throws OverflowException on the
    ''' infinite or NaN step.
    ''' </summary>
    Public Sub CreateGradientColors(ByRef MyColors() As System.Drawing.Color, ByVal MyStartColor As System.Drawing.Color, ByVal MyEndColor As System.Drawing.Color)

        Dim Ctr1 As Integer
        Dim RedStep, GreenStep, BlueStep As Integer
        Dim RedStart, GreenStart, BlueStart As Integer
        Dim RedStop, GreenStop, BlueStop As Integer
        Dim IsOutOfRange As Boolean

        ' Start and end components of the colors
        RedStart = CInt((MyStartColor.R And &HFF))
        GreenStart = CInt(MyStartColor.G)
        BlueStart = CInt(MyStartColor.B)

        RedStop = CInt((MyEndColor.R And &HFF))
        GreenStop = CInt(MyEndColor.G)
        BlueStop = CInt(MyEndColor.B)

        ' Steps between the colors
        RedStep = CInt((RedStop - RedStart) / UBound(MyColors))
        GreenStep = CInt((GreenStop - GreenStart) / UBound(MyColors))
        BlueStep = CInt((BlueStop - BlueStart) / UBound(MyColors))

        ' Fill in the colors with the values available
        For Ctr1 = MyColors.GetLowerBound(0) To MyColors.GetUpperBound(0)

            ' Upper limits
            IsOutOfRange = RedStart > 255
            ' Clamping keeps every channel within 0 to 255; outside that range Color.FromArgb
            ' throws ArgumentException.
            If IsOutOfRange = True Then RedStart = 255

            IsOutOfRange = GreenStart > 255
            If IsOutOfRange = True Then GreenStart = 255

            IsOutOfRange = BlueStart > 255
            If IsOutOfRange = True Then BlueStart = 255

            ' Lower limits
            IsOutOfRange = RedStart < 0
            If IsOutOfRange = True Then RedStart = 0

            IsOutOfRange = GreenStart < 0
            If IsOutOfRange = True Then GreenStart = 0

            IsOutOfRange = BlueStart < 0
            If IsOutOfRange = True Then BlueStart = 0

            ' FromArgb with three components yields a fully opaque color.
            MyColors(Ctr1) = System.Drawing.Color.FromArgb(RedStart, GreenStart, BlueStart)

            ' Increment the colors
            RedStart = RedStart + RedStep
            ' Each channel steps after it is stored, so the first color is the start itself. 0 to
            ' 255 over 6 colors gives 0, 51, 102, 153, 204, 255.
            GreenStart = GreenStart + GreenStep
            BlueStart = BlueStart + BlueStep

        Next Ctr1

    End Sub

#End Region

End Class
End Namespace
