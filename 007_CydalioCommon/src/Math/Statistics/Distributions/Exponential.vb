#Region "Imports"

Imports System.Drawing
Imports System.Math
Imports Cydalio.Common.Strings

#End Region

Namespace Math.Statistics.Distributions
''' <summary>
''' Implements exponential distribution
''' </summary>
Public Class Exponential
    Inherits DistributionBase

    Private mvarLocation As Double
    Private mvarScale As Double

#Region "Public properties"
    ''' <summary>
    ''' The location parameter.
    ''' </summary>
    Public Property Location() As Double
        Get
            Return mvarLocation
        End Get
        Set(ByVal Value As Double)
            mvarLocation = Value
        End Set
    End Property
    ''' <summary>
    ''' The scale parameter, which must be strictly positive. 
    ''' This is the same as the standard deviation of the distribution
    ''' </summary>
    Public Property Scale() As Double
        Get
            Return mvarScale
        End Get
        Set(ByVal Value As Double)
            ' Any zero or negative value is stored as 1, so a scale set through this property is
            ' always positive. The field starts at 0 until a value is set.
            If Value <= 0 Then
                mvarScale = 1
            Else
                mvarScale = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Gets the name of distribution
    ''' </summary>
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Exponential"
        End Get
    End Property
    ''' <summary>
    ''' Gets the alternative list of names
    ''' </summary>
    Public Overrides ReadOnly Property AlternativeNames() As StringCollection
        Get
            Dim rv As StringCollection = New StringCollection()

            rv.Add("")
            Return rv
        End Get
    End Property
    ''' <summary>
    ''' Retrieves True if the distribution is simmetric
    ''' </summary>
    Public Overrides ReadOnly Property IsSimmetric() As Boolean
        Get
            Return False
        End Get
    End Property
    ''' <summary>
    ''' Retrieves True if the distribution is continous
    ''' </summary>
    Public Overrides ReadOnly Property IsContinous() As Boolean
        Get
            Return True
        End Get
    End Property
    ''' <summary>
    ''' Gets the picture of the distribution
    ''' </summary>
    Public Overrides ReadOnly Property Picture(Optional ByVal Width As Integer = 128, _
            Optional ByVal Height As Integer = 72) As Bitmap
        Get
            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' Gets the mean of the distribution
    ''' </summary>
    Public Overrides ReadOnly Property Mean() As Double
        Get
            Return mvarLocation + mvarScale
        End Get
    End Property
    ''' <summary>
    ''' Gets the median of the distribution
    ''' </summary>
    Public Overrides ReadOnly Property Median() As Double
        Get
            ' Setting the CDF to 0.5 gives Log(2), about 0.693. With location 0 and scale 2, the
            ' median is about 1.386.
            Return mvarLocation + mvarScale * Log(2)
        End Get
    End Property
    ''' <summary>
    ''' Gets the mod of the distribution
    ''' </summary>
    Public Overrides ReadOnly Property [Mod]() As Double
        Get
            Return mvarLocation
        End Get
    End Property
    ''' <summary>
    ''' Gets the variance of the distribution
    ''' </summary>
    Public Overrides ReadOnly Property Variance() As Double
        Get
            Return mvarScale ^ 2
        End Get
    End Property
    ''' <summary>
    ''' Gets the skew of the distribution
    ''' </summary>
    Public Overrides ReadOnly Property Skew() As Double
        Get
            ' This is fixed for every location and scale.
            Return 2
        End Get
    End Property
    ''' <summary>
    ''' Gets the kurtosis of the distribution
    ''' </summary>
    Public Overrides ReadOnly Property Kurtosis() As Double
        Get
            ' This is the excess kurtosis, and it is fixed for every location and scale.
            Return 6
        End Get
    End Property
    ''' <summary>
    ''' Gets the 1st quartile of the distribution
    ''' </summary>
    Public Overrides ReadOnly Property Quartile1() As Double
        Get
            ' Log(4/3), about 0.288, is where the CDF reaches 0.25.
            Return mvarLocation + mvarScale * Log(4 / 3)
        End Get
    End Property
    ''' <summary>
    ''' Gets the 3st quartile of the distribution
    ''' </summary>
    Public Overrides ReadOnly Property Quartile3() As Double
        Get
            ' Log(4), about 1.386, is where the CDF reaches 0.75.
            Return mvarLocation + mvarScale * Log(4)
        End Get
    End Property
    ''' <summary>
    ''' Get the min critical value for the given percent
    ''' </summary>
    Public Overrides Function MinCriticalValue(ByVal Percents As Double) As Double
        Dim rv As Double

        Return rv
    End Function
    ''' <summary>
    ''' Get the max critical value for the given percent
    ''' </summary>
    Public Overrides Function MaxCriticalValue(ByVal Percents As Double) As Double
        Dim rv As Double

        Return rv
    End Function
    ''' <summary>
    ''' PDF of the distribution
    ''' </summary>
    Public Overrides Function PDF(ByVal X As Double) As Double
        Dim t As Double
        Dim rv As Double
        Dim Mi As Double
        Dim Central As Boolean

        ' Calculate central
        Central = Scale > 0 AndAlso X > Location

        ' Calculate t
        If Central Then
            ' Here X is greater than Location, so t is always negative and Exp(t) lies in (0, 1).
            ' The density therefore stays below 1/Scale. For X = Location + Scale, t = -1 and the
            ' result is about 0.368 / Scale.
            t = (Location - X) / Scale

            Mi = 1 / mvarScale

            ' Calculate
            rv = Mi * Exp(t)
        Else
            ' Points at or below Location, and a non-positive scale, give NaN rather than a
            ' number.
            rv = Double.NaN
        End If

        Return rv
    End Function
    ''' <summary>
    ''' PDF of the distribution
    ''' </summary>
    Public Overloads Function PDF(ByVal X As Double, ByVal A As Double, ByVal B As Double) As Double
        Dim t As Double
        Dim rv As Double
        Dim Mi As Double
        Dim Central As Boolean

        ' Calculate central
        Central = B > 0 AndAlso X > A

        ' Calculate t
        If Central Then
            ' A and B serve as location and scale for this call only. The instance fields are not
            ' used, and B is not replaced by 1 the way the Scale setter does.
            t = (A - X) / B
            Mi = 1 / B

            ' Calculate
            rv = Mi * Exp(t)
        Else
            rv = Double.NaN
        End If

        Return rv
    End Function

    ''' <summary>
    ''' CDF of the distribution
    ''' </summary>
    Public Overrides Function CDF(ByVal X As Double) As Double
        Dim t As Double
        Dim rv As Double
        Dim Central As Boolean

        ' Calculate 
        Central = Scale > 0 AndAlso X > Location

        If Central Then
            ' For X = Location + Scale * Log(2), t = -Log(2) and the result is 0.5, which matches
            ' Median.
            t = (Location - X) / mvarScale

            ' Calculate
            rv = 1 - Exp(t)
        ElseIf Scale > 0 Then
            ' Points at or below Location have no probability mass below them.
            rv = 0
        Else
            ' A non-positive scale gives NaN, as in PDF.
            rv = Double.NaN
        End If

        Return rv
    End Function
    ''' <summary>
    ''' CDF of the distribution
    ''' </summary>
    Public Overloads Function CDF(ByVal X As Double, ByVal A As Double, ByVal B As Double) As Double
        Dim t As Double
        Dim rv As Double
        Dim Central As Boolean

        ' Calculate 
        Central = B > 0 AndAlso X > A

        If Central Then
            ' This follows the same rule as CDF, with the location and scale taken from A and B.
            t = (A - X) / B

            ' Calculate
            rv = 1 - Exp(t)
        ElseIf B > 0 Then
            rv = 0
        Else
            rv = Double.NaN
        End If

        Return rv
    End Function
#End Region


End Class
End Namespace
