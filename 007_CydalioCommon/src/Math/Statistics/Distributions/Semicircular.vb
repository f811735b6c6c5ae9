Imports System.Enum
Imports Cydalio.Common.Strings
Imports Cydalio.Common.Collections
Imports Cydalio.Common.Converter


Namespace Math.Statistics.Distributions

    Public Class Semicircular : Inherits DistributionBase

#Region "Vars"

''' <summary>
''' Center of the support; Mean, Median and Mod all return it unchanged.
''' </summary>
Private mvarLocation As Double
''' <summary>
''' Radius of the support. It stays 0 on a new instance until Scale is assigned, and while it is 0
''' the single-argument PDF and CDF return NaN.
''' </summary>
Private mvarScale As Double
#End Region

#Region "Properties"

Public Property Location() As Double
    Get
        Return mvarLocation
    End Get
    Set(Value As Double)
        mvarLocation = Value
    End Set
End Property
Public Property Scale() As Double
    Get
        Return mvarScale
    End Get
    Set(Value As Double)
        ' Any non-positive value is replaced by 1, and so is NaN because NaN > 0 is false, so the
        ' radius is positive after any assignment.
        If Value > 0 Then
            mvarScale = Value
        Else
            mvarScale = 1
        End If
    End Set
End Property

Public Overrides ReadOnly Property Name() As String
    Get
        Return "Semicircular"
    End Get
End Property

Public Overrides ReadOnly Property AlternativeNames() As StringCollection
    Get
        Dim coll As New StringCollection
        coll.Add("")
        Return coll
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

#End Region

#Region "Statistics"

Public Overrides ReadOnly Property Mean() As Double
    Get
        Return mvarLocation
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

    ''' <summary>
    ''' Variance is the squared radius over four, e.g. scale 2 gives 1.
    ''' </summary>
    Public Overrides ReadOnly Property Variance() As Double
    Get
        Return mvarScale ^ 2 / 4
    End Get
End Property

    Public Overrides ReadOnly Property Skew() As Double
    Get
        Return 0
    End Get
    End Property

    Public Overrides ReadOnly Property Kurtosis() As Double
    Get
        Return -1
    End Get
End Property

''' <summary>
''' The quartiles sit a fixed 0.404 radii either side of the location, e.g. location 0 and scale 2
''' give -0.808 and 0.808.
''' </summary>
Public Overrides ReadOnly Property Quartile1() As Double
    Get
        Return Location - 0.404 * mvarScale
    End Get
    End Property

    Public Overrides ReadOnly Property Quartile3() As Double
    Get
        Return Location + 0.404 * mvarScale
    End Get
End Property


    Public Overrides Function MinCriticalValue(ByVal Percents As Double) As Double
    End Function

Public Overrides Function MaxCriticalValue(ByVal Percents As Double) As Double
End Function

Public Overrides Function PDF(ByVal X As Double) As Double
    Dim output, M, P As Double
    Dim Flag1, Flag2 As Boolean
    Flag1 = mvarScale > 0
    
    If Flag1 Then
        ' Outside the support [Location - Scale, Location + Scale] this returns 0.
        Flag2 = X >= mvarLocation - mvarScale And X <= mvarLocation + mvarScale
        If Flag2 Then
            ' M is 1 minus the squared distance from the center in radii, so inside the support it
            ' lies in [0, 1] and the square root stays real; e.g. location 0, scale 1 and X 0.6
            ' give M 0.64 and a density of 2/π times 0.8, about 0.509.
            M = 1 - ((X - mvarLocation) / mvarScale) ^ 2
            P = 2 / (mvarScale * System.Math.PI)
            output = P * System.Math.Sqrt(M)
            PDF = output
        Else
            ' A NaN X fails both bounds checks and lands here, so it comes back as NaN rather than
            ' 0.
            output = If(Double.IsNaN(X), Double.NaN, 0.0)
            PDF = output
        End If
    Else
        output = Double.NaN
        PDF = output
    End If
End Function

''' <summary>
''' Same density, but A is the location and B the radius, both taken from the arguments; the stored
''' fields are neither read nor changed, and B is not clamped, so B &lt;= 0 gives NaN.
''' </summary>
Public Overloads Function PDF(ByVal X As Double, ByVal A As Double, ByVal B As Double) As Double
    Dim output, M, P As Double
    Dim Flag1, Flag2 As Boolean
    Flag1 = B > 0
    
    If Flag1 Then
        Flag2 = X >= A - B And X <= A + B
        If Flag2 Then
            M = 1 - ((X - A) / B) ^ 2
            P = 2 / (B * System.Math.PI)
            output = P * System.Math.Sqrt(M)
            Return output
        Else
            output = If(Double.IsNaN(X), Double.NaN, 0.0)
            Return output
        End If
    Else
        output = Double.NaN
        Return output
    End If
End Function

Public Overrides Function CDF(ByVal X As Double) As Double
        Dim output, T, M As Double
        Dim Flag1, Flag2 As Boolean
        Flag1 = mvarScale > 0

        If Flag1 Then
            Flag2 = X >= mvarLocation - mvarScale And X <= mvarLocation + mvarScale
            If Flag2 Then
                ' T is the position in radii and lies within [-1, 1] here, which keeps Asin and
                ' the square root defined.
                T = (X - mvarLocation) / mvarScale
                M = 1 - T ^ 2
                ' At the ends, T = -1 gives 0.5 + (-π/2)/π = 0, T = 0 gives 0.5 and T = 1 gives 1.
                output = 0.5 + 1 / System.Math.PI * (T * System.Math.Sqrt(M) + System.Math.Asin(T))
        Else
                ' X above the support gives 1 and X below gives 0; only a NaN X fails every
                ' comparison and yields NaN.
                output = If(X > mvarLocation + mvarScale, 1.0, If(X < mvarLocation - mvarScale, 0.0, Double.NaN))
        End If
        Else
            output = Double.NaN
        End If
        Return output
End Function

''' <summary>
''' Cumulative probability with A as location and B as radius, following the same branches as the
''' single-argument CDF without touching stored state.
''' </summary>
Public Overloads Function CDF(ByVal X As Double, ByVal A As Double, ByVal B As Double) As Double
    Dim output, T, M As Double
    Dim Flag1, Flag2 As Boolean
    Flag1 = B > 0

    If Flag1 Then
        Flag2 = X >= A - B And X <= A + B
        If Flag2 Then
            T = (X - A) / B
            M = 1 - T ^ 2
            output = 0.5 + 1 / System.Math.PI * (T * System.Math.Sqrt(M) + System.Math.Asin(T))
    Else
            output = If(X > A + B, 1.0, If(X < A - B, 0.0, Double.NaN))
    End If
    Else
        output = Double.NaN
    End If
    Return output
End Function


#End Region

End Class
End Namespace
