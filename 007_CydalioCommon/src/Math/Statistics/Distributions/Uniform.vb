Imports Cydalio.Common.Strings
Imports Cydalio.Common.Math
Imports Cydalio.Common.Math.Statistics
Imports System.Drawing

Namespace Math.Statistics.Distributions
Public Class Uniform
    Inherits DistributionBase

#Region "Variables"
    Private mvarLocation As Double
    Private mvarScale As Double
#End Region

#Region "Properties"
    Public Property Location() As Double
        Get
            Return mvarLocation
        End Get
        Set(ByVal value As Double)
            mvarLocation = value
        End Set
    End Property

    Public Property Scale() As Double
        Get
            Return mvarScale
        End Get
        Set(ByVal value As Double)
            mvarScale = value
        End Set
    End Property

    ' Get name of distribution
    Public Overrides ReadOnly Property Name() As String
        Get
            Name = "Uniform"
        End Get
    End Property

    ' Get alternative names of distribution
    Public Overrides ReadOnly Property AlternativeNames() As StringCollection
        Get
            Dim strSample As StringCollection

            ' A new collection is built on every call.
            strSample = New StringCollection
            strSample.Add("Rectangular")

            AlternativeNames = strSample
        End Get
    End Property

    ' Get value that shows if distribution is simetric
    Public Overrides ReadOnly Property IsSimmetric() As Boolean
        Get
            IsSimmetric = True
        End Get
    End Property

    ' Get value that shows if distribution is continous
    Public Overrides ReadOnly Property IsContinous() As Boolean
        Get
            IsContinous = True
        End Get
    End Property

    ' Get picture of distribution curve
    Public Overrides ReadOnly Property Picture(Optional ByVal Width As Int32 = 128, Optional ByVal Height As Int32 = 72) As Bitmap
        Get

        End Get
    End Property

    ' Get mean (expected value) of distribution
    Public Overrides ReadOnly Property Mean() As Double
        Get
            ' Location is the lower bound and Scale the upper one, so the mean is their midpoint,
            ' e.g. 2 and 6 give 4.
            Mean = (mvarLocation + mvarScale) / 2.0#
        End Get
    End Property

    ' Get mediana of distribution
    Public Overrides ReadOnly Property Median() As Double
        Get
            ' The distribution is symmetric, so the median equals the mean.
            Median = (mvarLocation + mvarScale) / 2.0#
        End Get
    End Property

    ' Get mode of distribution
    Public Overrides ReadOnly Property [Mod]() As Double
        Get
            ' The density is flat over the whole range, so there is no single mode to report.
            [Mod] = Double.NaN
        End Get
    End Property

    ' Get variance of distribution
    Public Overrides ReadOnly Property Variance() As Double
        Get
            ' Example: bounds 2 and 6 give 16 / 12, about 1.333.
            Variance = ((mvarScale - mvarLocation) ^ 2) / 12.0#
        End Get
    End Property

    ' Get skew of distribution
    Public Overrides ReadOnly Property Skew() As Double
        Get
            Skew = 0
        End Get
    End Property

    ' Get kurtosis of distribution
    Public Overrides ReadOnly Property Kurtosis() As Double
        Get
            Kurtosis = -6.0# / 5.0#
        End Get
    End Property

    ' Get 1st qartile of distribution
    Public Overrides ReadOnly Property Quartile1() As Double
        Get
            ' A quarter of the way up the range: bounds 2 and 6 give 3.
            Quartile1 = (3 * mvarLocation + mvarScale) / 4.0#
        End Get
    End Property

    ' Get 3rd qartile of distribution
    Public Overrides ReadOnly Property Quartile3() As Double
        Get
            ' Three quarters of the way up: bounds 2 and 6 give 5.
            Quartile3 = (mvarLocation + 3 * mvarScale) / 4.0#
        End Get
    End Property
#End Region

#Region "Methods"
    ' Get critical value of left-sided alternative hypothesis
    Public Overrides Function MinCriticalValue(ByVal Percents As Double) As Double

    End Function

    ' Get critical value of right-sided alternative hypothesis
    Public Overrides Function MaxCriticalValue(ByVal Percents As Double) As Double

    End Function

    ' Calculate value of probability density function at desired point
    Public Overrides Function PDF(ByVal X As Double) As Double
        Dim boolPDF As Boolean
        Dim dblPDF As Double

        ' Strict comparisons make the density 0 exactly at either bound. If Scale is not above
        ' Location no X passes, so the result is 0. Example: Location 2, Scale 6, X 3 gives 1/4 =
        ' 0.25.
        boolPDF = mvarLocation < X And X < mvarScale
        If Not boolPDF Then
            dblPDF = 0
        Else
            dblPDF = 1 / (mvarScale - mvarLocation)
        End If

        PDF = dblPDF
    End Function

    Public Overloads Function PDF(ByVal X As Double, ByVal A As Double, ByVal B As Double) As Double
        Dim boolPDF As Boolean
        Dim dblPDF As Double

        ' Same rule as PDF(X), using the bounds A and B passed in instead of the stored ones.
        boolPDF = A < X And X < B
        If Not boolPDF Then
            dblPDF = 0
        Else
            dblPDF = 1 / (B - A)
        End If

        PDF = dblPDF
    End Function

    ' Calculate value of cumulative distribution function at desired point
    Public Overrides Function CDF(ByVal X As Double) As Double
        ' Linear share of the range below X, e.g. Location 2, Scale 6, X 3 gives 0.25. Equal
        ' bounds with X at the bound divide by zero, giving NaN rather than an exception.
        If X < mvarLocation Then
            CDF = 0
        ElseIf X > mvarScale Then
            CDF = 1
        Else
            CDF = (X - mvarLocation) / (mvarScale - mvarLocation)
        End If
    End Function

    Public Overloads Function CDF(ByVal X As Double, ByVal A As Double, ByVal B As Double) As Double
        If X < A Then
            CDF = 0
        ElseIf X > B Then
            CDF = 1
        Else
            CDF = (X - A) / (B - A)
        End If
    End Function
#End Region
End Class
End Namespace
