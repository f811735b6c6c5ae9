' Models the half-normal distribution: a normal curve folded at Location, with support only at or
' above Location and spread set by Scale. Closed-form moments and quartiles come straight from the
' two private fields. PDF and CDF have instance forms that read those fields and three-argument
' overloads that take A and B instead. CDF relies on SpecialFunctions.StdNormalCDF, so every
' cumulative value traces back to the standard normal. The fields start at zero, so the instance
' PDF and CDF return NaN until Scale is assigned.
Namespace Math.Statistics.Distributions


Public Class HalfNormal
    Inherits DistributionBase

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '' Properties
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''


    Public Property Location As Double
        Get
            Return mvarLocation
        End Get
        Set(ByVal value As Double)
            mvarLocation = value
        End Set
    End Property
    ''' <summary>
    ''' Values at or below zero fall back to 1.0, which keeps the stored scale positive once it has
    ''' been assigned.
    ''' </summary>
    Public Property Scale As Double
        Set(ByVal value As Double)
            If value > 0.0# Then
                mvarScale = value
            Else
                mvarScale = 1.0#
            End If
        End Set
        Get
            Return mvarScale
        End Get
    End Property
    Private mvarLocation As Double
    Private mvarScale As Double

    Public Overrides ReadOnly Property Name As String
        Get
            Return "Half Normal"
        End Get
    End Property

    Public Overrides ReadOnly Property AlternativeNames As Strings.StringCollection
        Get
            Dim Ret As Strings.StringCollection
            Ret = New Strings.StringCollection
            Ret.Add("")
            Return Ret
        End Get
    End Property

    Public Overrides ReadOnly Property IsSimmetric As Boolean
        Get
            Return False
        End Get
    End Property


    Public Overrides ReadOnly Property IsContinous As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property Mean As Double
        Get
            ' sqrt(2/π) ≈ 0.7979, so Location 0 and Scale 2 give a mean of about 1.596.
            Return mvarLocation + mvarScale * System.Math.Sqrt(2.0# / System.Math.PI)
        End Get
    End Property

    Public Overrides ReadOnly Property Picture(Optional ByVal Width As Integer = 128, Optional ByVal Height As Integer = 72) As System.Drawing.Bitmap
        Get
            Return Nothing
        End Get
    End Property

    Public Overrides ReadOnly Property Median As Double
        Get
            ' Solving 2·Φ(z) − 1 = 0.5, which is the CDF rule used below, gives Φ(z) = 0.75 and z
            ' ≈ 0.6745.
            Return mvarLocation + 0.6745 * mvarScale
        End Get
    End Property

    Public Overrides ReadOnly Property [Mod] As Double
        Get
            ' The density peaks where its exponent is zero, which is at X = Location.
            Return mvarLocation
        End Get
    End Property

    Public Overrides ReadOnly Property Variance As Double
        Get
            ' 1 − 2/π ≈ 0.3634, so Scale 2 gives a variance of about 1.454.
            Return mvarScale ^ 2 * (1.0# - 2.0# / System.Math.PI)
        End Get
    End Property

    Public Overrides ReadOnly Property Skew As Double
        Get
            ' A fixed constant, because shifting by Location or stretching by Scale does not
            ' change this shape measure.
            Return 0.9953
        End Get
    End Property

    Public Overrides ReadOnly Property Kurtosis As Double
        Get
            ' Also independent of Location and Scale, hence a fixed value.
            Return 0.8692
        End Get
    End Property

    Public Overrides ReadOnly Property Quartile1 As Double
        Get
            ' From 2·Φ(z) − 1 = 0.25 we get Φ(z) = 0.625 and z ≈ 0.3186.
            Return mvarLocation + 0.3186 * mvarScale
        End Get
    End Property

    Public Overrides ReadOnly Property Quartile3 As Double
        Get
            ' From 2·Φ(z) − 1 = 0.75 we get Φ(z) = 0.875 and z ≈ 1.15.
            Return mvarLocation + 1.15 * mvarScale
        End Get
    End Property

    Public Overrides Function MinCriticalValue(ByVal Percents As Double) As Double

    End Function
    Public Overrides Function MaxCriticalValue(ByVal Percents As Double) As Double

    End Function


    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '' Methods
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Overrides Function PDF(ByVal X As Double) As Double

        Dim Temp, Res, Ret As Double
        ' The outer test guards against the unset zero scale; the inner test returns NaN for X
        ' below Location, outside the support. At X = Location with Scale 1 the density is
        ' sqrt(2/π) ≈ 0.798.
        If mvarScale > 0 Then
            If X >= mvarLocation Then
                Res = 1.0# / mvarScale * System.Math.Sqrt(2.0# / System.Math.PI)
                Temp = -0.5 * ((X - mvarLocation) / mvarScale) ^ 2
                Ret = Res * System.Math.Exp(Temp)
            Else
                Ret = Double.NaN
            End If
        Else
            Ret = Double.NaN
        End If
        Return Ret

    End Function

    Public Overloads Function PDF(ByVal X As Double, ByVal A As Double, ByVal B As Double) As Double

        Dim Temp, Res, Ret As Double
        ' Same computation with A and B standing for Location and Scale; B is not normalised, so B
        ' ≤ 0 gives NaN.
        If B > 0 Then
            If X >= A Then
                Res = 1.0# / B * System.Math.Sqrt(2.0# / System.Math.PI)
                Temp = -0.5 * ((X - A) / B) ^ 2
                Ret = Res * System.Math.Exp(Temp)
            Else
                Ret = Double.NaN
            End If
        Else
            Ret = Double.NaN
        End If
        Return Ret

    End Function

    Public Overrides Function CDF(ByVal X As Double) As Double

        Dim Res As Double
        If mvarScale > 0 Then
            If X >= mvarLocation Then
                ' Folding doubles the normal mass above the centre, so 2·Φ(z) − 1 is 0 at X =
                ' Location and about 0.683 at z = 1.
                Res = 2.0# * SpecialFunctions.StdNormalCDF((X - mvarLocation) / mvarScale)
                Res = Res - 1.0#
            Else
                Res = Double.NaN
            End If
        Else
            Res = Double.NaN
        End If
        Return Res

    End Function

    Public Overloads Function CDF(ByVal X As Double, ByVal A As Double, ByVal B As Double) As Double

        Dim Res As Double
        If B > 0 Then
            If X >= A Then
                ' Parameterised twin of the instance CDF, reading A and B instead of the fields.
                Res = 2.0# * SpecialFunctions.StdNormalCDF((X - A) / B)
                Res = Res - 1.0#
            Else
                Res = Double.NaN
            End If
        Else
            Res = Double.NaN
        End If
        Return Res

    End Function

End Class
End Namespace
