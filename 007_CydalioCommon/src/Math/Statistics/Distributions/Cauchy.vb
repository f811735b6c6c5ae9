' Implements the Cauchy (Lorentz) distribution from a location and a positive scale. Median, mode
' and the quartiles come straight from those two fields, while the mean and higher moments are
' reported as NaN because the Cauchy distribution has none. PDF and CDF use closed forms, and the
' three-argument overloads compute the same values from explicit location and scale arguments.
Namespace Math.Statistics.Distributions

Public Class Cauchy
    Inherits DistributionBase

    Private mvarLocation As Double
    ''' <summary>
    ''' Stays 0 until Scale is assigned; the setter stores only positive values and replaces zero,
    ''' negatives and NaN with 1.
    ''' </summary>
    Private mvarScale As Double

    Public Property Location() As Double
        Get
            Return mvarLocation
        End Get
        Set(ByVal Value As Double)
            mvarLocation = Value
        End Set
    End Property

    Public Property Scale() As Double
        Get
            Return mvarScale
        End Get
        Set(ByVal Value As Double)
            If Value > 0 Then
                mvarScale = Value
            Else
                mvarScale = 1
            End If
        End Set
    End Property

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Cauchy"
        End Get
    End Property

    Public Overrides ReadOnly Property AlternativeNames() As Strings.StringCollection
        Get
            Dim mvarAnswer As Strings.StringCollection

            mvarAnswer = New Strings.StringCollection

            mvarAnswer.Add("Lorentz")

            Return mvarAnswer
        End Get
    End Property

    Public Overrides ReadOnly Property IsSimmetric() As Boolean
        Get
            Return True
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

    'Statistics Startof

    Public Overrides ReadOnly Property Mean() As Double
        Get
            ' The Cauchy mean, variance, skew and kurtosis are undefined, so these getters return
            ' NaN instead of a number.
            Return Double.NaN
        End Get
    End Property

    Public Overrides ReadOnly Property Median() As Double
        Get
            Return mvarLocation
        End Get
    End Property

    Public Overrides ReadOnly Property [Mod]() As Double
        Get
            Return mvarLocation
        End Get
    End Property

    Public Overrides ReadOnly Property Variance() As Double
        Get
            Return Double.NaN
        End Get
    End Property

    Public Overrides ReadOnly Property Skew() As Double
        Get
            Return Double.NaN
        End Get
    End Property

    Public Overrides ReadOnly Property Kurtosis() As Double
        Get
            Return Double.NaN
        End Get
    End Property

    Public Overrides ReadOnly Property Quartile1() As Double
        Get
            ' CDF(Location ± Scale) = 1/2 ± atan(1)/pi = 1/2 ± 1/4, so the quartiles lie exactly
            ' one scale on either side of the location; for Location 3 and Scale 2 they are 1 and
            ' 5.
            Return mvarLocation - mvarScale
        End Get
    End Property

    Public Overrides ReadOnly Property Quartile3() As Double
        Get
            Return mvarLocation + mvarScale
        End Get
    End Property

    Public Overrides Function MinCriticalValue(ByVal Percents As Double) As Double
        Dim mvarValue As Double
        Return mvarValue
    End Function

    Public Overrides Function MaxCriticalValue(ByVal Percents As Double) As Double
        Dim mvarValue As Double
        Return mvarValue
    End Function

    Public Overrides Function PDF(ByVal X As Double) As Double
        Dim mvarAnswer As Double
        Dim mvarConstant As Double

        ' The density is 1 / (Scale * pi * (1 + z^2)) with z = (X - Location) / Scale; for
        ' Location 0, Scale 2 and X = 2, z = 1 and the result is 1 / (4 * pi), about 0.0796. There
        ' is no NaN guard because every X is in the support.
        mvarConstant = mvarScale * System.Math.PI * (1 + ((X - mvarLocation) / mvarScale) ^ 2)
        mvarAnswer = 1 / mvarConstant
        Return mvarAnswer
    End Function

    Public Overloads Function PDF(ByVal X As Double, ByVal A As Double, ByVal B As Double) As Double
        Dim mvarAnswer As Double
        Dim mvarConstant As Double

        ' A is the location and B the scale; B is not validated, and B = 0 makes the result NaN.
        mvarConstant = B * System.Math.PI * (1 + ((X - A) / B) ^ 2)
        mvarAnswer = 1 / mvarConstant
        Return mvarAnswer
    End Function

    Public Overrides Function CDF(ByVal X As Double) As Double
        Dim mvarAnswer As Double
        Dim mvarConstant As Double

        ' Atan returns a value in (-pi/2, pi/2), so this term lies in (-1/2, 1/2).
        mvarConstant = 1 / System.Math.PI * System.Math.Atan((X - mvarLocation) / mvarScale)
        ' The / operator always divides in floating point, so 1 / 2 is 0.5; the CDF therefore runs
        ' from 0 to 1 and equals 0.5 at X = Location, matching Median.
        mvarAnswer = 1 / 2 + mvarConstant
        Return mvarAnswer
    End Function

    Public Overloads Function CDF(ByVal X As Double, ByVal A As Double, ByVal B As Double) As Double
        Dim mvarAnswer As Double
        Dim mvarConstant As Double

        ' Same formula as the instance CDF, with A as the location and B as the scale.
        mvarConstant = 1 / System.Math.PI * System.Math.Atan((X - A) / B)
        mvarAnswer = 1 / 2 + mvarConstant
        Return mvarAnswer
    End Function
End Class
End Namespace
