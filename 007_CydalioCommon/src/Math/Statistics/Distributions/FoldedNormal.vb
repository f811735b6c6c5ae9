' Computes the density and cumulative probability of the folded normal distribution, which is the
' absolute value of a normal variable whose mean is Location and whose standard deviation is
' Scale. The instance PDF and CDF read the two fields set through the properties, so set both
' fields first. The three-argument overloads take the location as A and the scale as B and ignore
' the fields. Scale must be nonzero, since every formula divides by it.
Namespace Math.Statistics.Distributions
Public Class FoldedNormal
    Inherits DistributionBase

    ''' <summary>
    ''' Mean of the underlying normal before folding, read by the instance PDF and CDF.
    ''' </summary>
    Private mvarLocation As Double
    ''' <summary>
    ''' Standard deviation of the underlying normal, used as the divisor in PDF and CDF.
    ''' </summary>
    Private mvarScale As Double

#Region "Public properties"
    ''' <summary>
    ''' Gets or sets the x coordinate of the untransformed (?) graph
    ''' </summary>
    Public Property Location() As Double
        Get
            Return mvarLocation
        End Get
        Set(ByVal value As Double)
            mvarLocation = value
        End Set
    End Property

    ''' <summary>
    ''' Width of the function
    ''' </summary>
    Public Property Scale() As Double
        Get
            Return mvarScale
        End Get
        Set(ByVal value As Double)
            mvarScale = value
        End Set
    End Property
#End Region

#Region "Maths"
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Folded Normal"
        End Get
    End Property

    Public Overrides ReadOnly Property AlternativeNames() As Strings.StringCollection
        Get
            Dim col As Strings.StringCollection
            col = New Strings.StringCollection
            col.Add("")
            Return col
        End Get
    End Property

    Public Overrides ReadOnly Property IsSimmetric() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property IsContinous() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property Picture(Optional ByVal Width As Integer = 128, Optional ByVal Height As Integer = 72) As System.Drawing.Bitmap
        Get
            Return Nothing
        End Get
    End Property

    Public Overrides ReadOnly Property Mean() As Double
        Get

        End Get
    End Property

    Public Overrides ReadOnly Property Median() As Double
        Get
            Return Double.NaN
        End Get
    End Property

    Public Overrides ReadOnly Property [Mod]() As Double
        Get
            Return Double.NaN
        End Get
    End Property

    Public Overrides ReadOnly Property Variance() As Double
        Get

        End Get
    End Property

    Public Overrides ReadOnly Property Skew() As Double
        Get

        End Get
    End Property

    Public Overrides ReadOnly Property Kurtosis() As Double
        Get

        End Get
    End Property

    Public Overrides ReadOnly Property Quartile1() As Double
        Get
            Return Double.NaN
        End Get
    End Property

    Public Overrides ReadOnly Property Quartile3() As Double
        Get
            Return Double.NaN
        End Get
    End Property

    Public Overrides Function MinCriticalValue(ByVal Percents As Double) As Double

    End Function

    Public Overrides Function MaxCriticalValue(ByVal Percents As Double) As Double

    End Function
    Public Overrides Function PDF(ByVal X As Double) As Double
        Dim sum, coeff, result As Double

        ' The folded variable is never negative, so there is no density below zero.
        If X < 0 Then Return 0
        'Calculate sum
        sum = (X ^ 2 + mvarLocation ^ 2) / mvarScale ^ 2
        sum = -0.5 * sum

        ' The normalising factor is Sqrt(2 / Pi) / sigma. The division binds to mvarScale alone
        ' before the square root multiplies it.
        coeff = 1 / (mvarScale) * System.Math.Sqrt(2 / System.Math.PI)

        ' Cosh and X ^ 2 are both even in X, so the mirrored half is included; negative X
        ' returned 0 above. Example with location 0, scale 1, X 0: Sqrt(2 / Pi) * 1 * 1, about
        ' 0.798.
        coeff = coeff * System.Math.Cosh((mvarLocation * X) / (mvarScale ^ 2))

        result = coeff * System.Math.Exp(sum)
        Return result
    End Function

    ''' <summary>
    ''' Gives the same density as PDF, but A is the location and B the scale. It leaves mvarLocation
    ''' and mvarScale untouched.
    ''' </summary>
    Overloads Function PDF(ByVal X As Double, ByVal A As Double, ByVal B As Double) As Double
        Dim sum, coeff, result As Double

        If X < 0 Then Return 0
        'Calculate sum
        sum = (X ^ 2 + A ^ 2) / B ^ 2
        sum = -0.5 * sum

        coeff = 1 / (B) * System.Math.Sqrt(2 / System.Math.PI)

        coeff = coeff * System.Math.Cosh((A * X) / (B ^ 2))

        result = coeff * System.Math.Exp(sum)
        Return result
    End Function

    Public Overrides Function CDF(ByVal X As Double) As Double
        Dim result, step2 As Double
        If X < 0 Then Return 0
        ' P(|Y| <= X) equals Phi((X - mu) / sigma) minus Phi((-X - mu) / sigma). This term is the
        ' probability mass below -X, which is removed. For example, with location 0, scale 1 and X
        ' 1, the result is 0.8413 - 0.1587, about 0.683.
        step2 = SpecialFunctions.StdNormalCDF((-X - mvarLocation) / mvarScale)

        result = SpecialFunctions.StdNormalCDF((X - mvarLocation) / mvarScale)
        result = result - step2
        Return result
    End Function

    ''' <summary>
    ''' Gives the same cumulative probability as CDF, with A as the location and B as the scale
    ''' instead of the fields.
    ''' </summary>
    Overloads Function CDF(ByVal X As Double, ByVal A As Double, ByVal B As Double) As Double
        Dim result, step2 As Double
        If X < 0 Then Return 0
        step2 = SpecialFunctions.StdNormalCDF((-X - A) / B)

        result = SpecialFunctions.StdNormalCDF((X - A) / B)
        result = result - step2
        Return result
    End Function
#End Region

End Class
End Namespace
