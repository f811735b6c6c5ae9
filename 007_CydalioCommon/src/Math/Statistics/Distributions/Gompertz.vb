' Computes the density and cumulative probability of a continuous, asymmetric distribution using
' the Gumbel largest-value formulas, where F(x) = exp(-exp((Location - x)/Scale)). Location and
' Scale sit in two private fields that the instance PDF and CDF read. The three-argument overloads
' take the same two parameters as A and B and leave the fields untouched. Both fields start at
' zero, so the instance PDF and CDF return NaN until Scale is assigned.
Namespace Math.Statistics.Distributions


Public Class Gompertz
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
    ''' Zero or negative input is replaced by 1.0, so once set through this property the stored
    ''' scale is always positive.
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

    Public Overrides ReadOnly Property Name As String
        Get
            Return "Gompertz"
        End Get
    End Property

    ''' <summary>
    ''' A new collection is built on every read, so each caller gets its own instance.
    ''' </summary>
    Public Overrides ReadOnly Property AlternativeNames As Strings.StringCollection
        Get
            Dim Ret As Strings.StringCollection
            Ret = New Strings.StringCollection
            Ret.Add("Gumbel")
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

    Public Overrides ReadOnly Property Picture(Optional ByVal Width As Integer = 128, Optional ByVal Height As Integer = 72) As System.Drawing.Bitmap
        Get
            Return Nothing
        End Get
    End Property

    Public Overrides ReadOnly Property Mean As Double
        Get

        End Get
    End Property
    Public Overrides ReadOnly Property Median As Double
        Get

        End Get
    End Property
    Public Overrides ReadOnly Property [Mod] As Double
        Get

        End Get
    End Property
    Public Overrides ReadOnly Property Variance As Double
        Get

        End Get
    End Property
    Public Overrides ReadOnly Property Skew As Double
        Get

        End Get
    End Property
    Public Overrides ReadOnly Property Kurtosis As Double
        Get

        End Get
    End Property
    Public Overrides ReadOnly Property Quartile1 As Double
        Get

        End Get
    End Property
    Public Overrides ReadOnly Property Quartile3 As Double
        Get

        End Get
    End Property

    Public Overrides Function MinCriticalValue(ByVal Percents As Double) As Double

    End Function
    Public Overrides Function MaxCriticalValue(ByVal Percents As Double) As Double

    End Function

    Private mvarLocation As Double
    ''' <summary>
    ''' Holds zero until Scale is set; the positivity checks in PDF and CDF catch that state and
    ''' return NaN.
    ''' </summary>
    Private mvarScale As Double


    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '' Methods
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Overrides Function PDF(ByVal X As Double) As Double

        Dim Temp, Res, Ret As Double
        ' With z = (Location - X)/Scale, the density is (1/Scale)·e^z·exp(-e^z); for X = Location
        ' and Scale = 2 this gives 0.5 · 1 · e^-1 ≈ 0.184.
        If mvarScale > 0 Then
            Res = 1.0# / mvarScale * System.Math.Exp((mvarLocation - X) / mvarScale)
            Temp = -1.0# * System.Math.Exp((mvarLocation - X) / mvarScale)
            Ret = Res * System.Math.Exp(Temp)
        Else
            Ret = Double.NaN
        End If
        Return Ret

    End Function

    Public Overloads Function PDF(ByVal X As Double, ByVal A As Double, ByVal B As Double) As Double

        Dim Temp, Res, Ret As Double
        ' Same formula with A as location and B as scale; B is tested directly, so a non-positive
        ' B yields NaN instead of being replaced by 1 as the Scale setter does.
        If B > 0 Then
            Res = 1.0# / B * System.Math.Exp((A - X) / B)
            Temp = -1.0# * System.Math.Exp((A - X) / B)
            Ret = Res * System.Math.Exp(Temp)
        Else
            Ret = Double.NaN
        End If
        Return Ret

    End Function

    Public Overrides Function CDF(ByVal X As Double) As Double

        Dim Temp, Res As Double
        ' At X = Location the inner exponential is 1 and the result is e^-1 ≈ 0.368; it rises
        ' toward 1 as X grows and falls toward 0 as X decreases.
        If mvarScale > 0 Then
            Temp = System.Math.Exp((mvarLocation - X) / mvarScale)
            Res = System.Math.Exp(-1.0# * Temp)
        Else
            Res = Double.NaN
        End If
        Return Res

    End Function

    Public Overloads Function CDF(ByVal X As Double, ByVal A As Double, ByVal B As Double) As Double

        Dim Temp, Res As Double
        ' Parameterised twin of the instance CDF, using A and B in place of the stored fields.
        If B > 0 Then
            Temp = System.Math.Exp((A - X) / B)
            Res = System.Math.Exp(-1.0# * Temp)
        Else
            Res = Double.NaN
        End If
        Return Res

    End Function

End Class
End Namespace
