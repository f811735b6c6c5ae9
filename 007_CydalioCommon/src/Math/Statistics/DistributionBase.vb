Namespace Math.Statistics.Distributions
''' <summary>
''' Contract every concrete distribution must fill in: all members are MustOverride, so a derived
''' class has to supply every property and function, even where a value such as Skew or Kurtosis is
''' not finite. Callers can work through this type without knowing the distribution. By definition a
''' CDF never decreases and stays within 0 to 1, and for a continuous distribution it is the
''' integral of the PDF. Quartile1, Median and Quartile3 are the points where the CDF reaches 1/4,
''' 1/2 and 3/4. MinCriticalValue and MaxCriticalValue return the lower and upper limit for a given
''' Percents. Picture defaults to a 128 by 72 bitmap when no size is given.
''' </summary>
Public MustInherit Class DistributionBase

    #Region "Properties Declarations"

    ''' <summary>
    ''' The function will return the Name of the specific distribution.
    ''' </summary>
    Public MustOverride ReadOnly Property Name() As String

    ''' <summary>
    ''' The returns the alternative names for the specific distribution.
    ''' </summary>
    Public MustOverride ReadOnly Property AlternativeNames() As Cydalio.Common.Strings.StringCollection

    ''' <summary>
    ''' Returns the Expected value for the specific continuous/discrete distribution.
    ''' </summary>
    Public MustOverride ReadOnly Property Mean() As Double

    ''' <summary>
    ''' Decide if the probability distribution is simmetric or not.
    ''' </summary>
    Public MustOverride ReadOnly Property IsSimmetric() As Boolean

    ''' <summary>
    ''' Return True if the distribution is continous and if the variable is continous with the CDF (cummulative distribution function).
    ''' </summary>
    Public MustOverride ReadOnly Property IsContinous() As Boolean

    ''' <summary>
    ''' Will return a distribution picture.
    ''' </summary>
    ''' <param name="Width">Width of the picture</param>
    ''' <param name="Height">Height of the picture</param>
    Public MustOverride ReadOnly Property Picture(Optional ByVal Width As Integer = 128, Optional ByVal Height As Integer = 72) As System.Drawing.Bitmap

    ''' <summary>
    ''' Returns the Median Value for the distribution.
    ''' </summary>
    Public MustOverride ReadOnly Property Median() As Double

    ''' <summary>
    ''' Returns the first Mod of the distribution.
    ''' </summary>
    ''' <remarks></remarks>
    Public MustOverride ReadOnly Property [Mod]() As Double

    ''' <summary>
    ''' Returns the variance for the specific continuous/discrete distribution.
    ''' </summary>
    Public MustOverride ReadOnly Property Variance() As Double

    ''' <summary>
    ''' Returns the skewness of the distribution.
    ''' </summary>
    Public MustOverride ReadOnly Property Skew() As Double

    ''' <summary>
    ''' Returns the Kurtosis (moment of order 4) of the distribution.
    ''' </summary>
    Public MustOverride ReadOnly Property Kurtosis() As Double

    ''' <summary>
    ''' The first quartile Q1, is the point at which 3/4 of the observations are above that value.
    ''' </summary>
    Public MustOverride ReadOnly Property Quartile1() As Double

    ''' <summary>
    ''' The third quartile Q3, is the point at which only  1/4 of the observations are above that value
    ''' </summary>
    Public MustOverride ReadOnly Property Quartile3() As Double

    #End Region

    #Region "Methods Declarations"
    ''' <summary>
    ''' The function will return the minimum limit with a reference to the critical value given by the first argument for the specific continuous/discrete distribution.
    ''' </summary>
    ''' <param name="Percents">The confidence Percents of the minimum limit</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public MustOverride Function MinCriticalValue(ByVal Percents As Double) As Double

    ''' <summary>
    ''' The function will return the maximum limit with a reference to the given Percents (the first argument) for the specific continuous/discrete distribution.
    ''' </summary>
    ''' <param name="Percents">The confidence Percents of the maximum limit</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public MustOverride Function MaxCriticalValue(ByVal Percents As Double) As Double

    ''' <summary>
    ''' The function will return the PDF (Probability Density Function) of a distribution.
    ''' </summary>
    ''' <param name="X">The first argument of the PDF</param>
    ''' <returns></returns>
    Public MustOverride Function PDF(ByVal X As Double) As Double

    ''' <summary>
    ''' The function will return the CDF (Cumulative Distribution Function) of a distribution.
    ''' </summary>
    ''' <param name="X">The first argument of the CDF</param>
    ''' <returns></returns>
    Public MustOverride Function CDF(ByVal X As Double) As Double
    #End Region
End Class
End Namespace
