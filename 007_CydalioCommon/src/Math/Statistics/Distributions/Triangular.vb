' Models a triangular distribution on the interval from Location to Scale, with its peak at Shape,
' and derives its summary statistics, density and cumulative probability from those three fields.
' The Scale and Shape setters clamp Shape so it never rises above Scale. Shape is checked against
' the Scale already stored, so Scale has to be assigned first. Every statistic reads the fields
' directly in closed form. PDF and CDF return NaN outside the support or when Shape is not
' strictly below Scale, and their overloads take the three parameters as arguments instead of
' using the fields.
Imports Cydalio.Common.Math
Imports Cydalio.Common.Math.Statistics
Imports Cydalio.Common.Math.Statistics.Distributions
Imports Cydalio.Common.Strings

Namespace Math.Statistics.Distributions
''' ----------------------------------------------------------------------------
''' <summary>
''' Represent a Triangular Probability Density Function
''' </summary>
''' ----------------------------------------------------------------------------
Public Class Triangular
    Inherits DistributionBase

    ''' <summary>
    ''' Lower end of the support; PDF and CDF treat any X below it as outside the range. No setter
    ''' constrains it against Scale or Shape.
    ''' </summary>
    Private mvarLocation As Double
    ''' <summary>
    ''' Upper end of the support; its setter pulls Shape down to it when Shape would exceed it.
    ''' </summary>
    Private mvarScale As Double
    ''' <summary>
    ''' Peak of the density, returned as the mode and kept at or below Scale by both setters. With
    ''' the default Scale of zero, assigning a positive Shape before Scale stores zero.
    ''' </summary>
    Private mvarShape As Double

#Region " Probability Density Function paramteters "
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' A in literature
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Property Location() As Double
        Get
            Return mvarLocation
        End Get
        Set(ByVal Value As Double)
            mvarLocation = Value
        End Set
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' B in literature
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Property Scale() As Double
        Get
            Return mvarScale
        End Get
        Set(ByVal Value As Double)
            ' Shape is kept only while it stays at or below the new Scale. Otherwise it is moved to
            ' Value, so after any Scale assignment Shape does not exceed Scale. For example, with
            ' Shape 5, setting Scale to 3 leaves Shape at 3.
            If mvarShape <= Value Then
                mvarScale = Value
            Else
                mvarScale = Value : mvarShape = Value
            End If
        End Set
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' C in literature
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Property Shape() As Double
        Get
            Return mvarShape
        End Get
        Set(ByVal Value As Double)
            ' This compares against the current Scale. A value at or above it is stored as
            ' Scale, so with Scale 10, setting 12 stores 10 and setting 10 stores 10.
            If Value < Scale Then
                mvarShape = Value
            Else
                ' Storing Scale here makes Shape equal to Scale, and PDF and CDF then return NaN
                ' for every X because they require Shape strictly below Scale.
                mvarShape = mvarScale
            End If
        End Set
    End Property
#End Region

#Region "Properties"
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Triangular"
        End Get
    End Property

    Public Overrides ReadOnly Property AlternativeNames() As StringCollection
        Get
            Dim Text As StringCollection
            ' A new collection is built on every read, holding a single entry.
            Text = New StringCollection
            Text.Add("")
            Return Text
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
            ' Average of the three parameters; for Location 0, Scale 10, Shape 2 it gives 4.
            Return (mvarLocation + mvarScale + mvarShape) / 3.0#
        End Get
    End Property

    Public Overrides ReadOnly Property Median() As Double
        Get
            Dim H As Double
            Dim L As Double
            Dim V As Double
            ' Shape >= (Location + Scale) / 2 holds when the mode is at or above the midpoint, so the
            ' first branch runs in that case. 0, 10, 2 takes the second: 10 - Sqrt(80) / Sqrt(2), about 3.675.
            L = (mvarLocation + mvarScale) / 2.0#
            If mvarShape >= L Then
                ' Each branch inverts the cumulative function at one half on one side of the peak.
                ' The first gives Location plus Sqrt((Scale - Location)(Shape - Location) / 2),
                ' and the second mirrors that from Scale.
                V = 1 / System.Math.Sqrt(2.0#)
                V = V * System.Math.Sqrt((mvarScale - mvarLocation) * (mvarShape - mvarLocation))
                H = mvarLocation + V
            Else
                V = 1 / System.Math.Sqrt(2.0#)
                V = V * System.Math.Sqrt((mvarScale - mvarLocation) * (mvarScale - mvarShape))
                H = mvarScale - V
            End If
            Return H
        End Get
    End Property

    Public Overrides ReadOnly Property [Mod]() As Double
        Get
            ' The peak of the density is the mode, so Shape is returned unchanged; for 0, 10, 2
            ' this is 2.
            Return mvarShape
        End Get
    End Property

    Public Overrides ReadOnly Property Variance() As Double
        Get
            Dim H As Double
            ' Equals a² + b² + c² - ab - ac - bc over 18, with a, b, c for Location, Scale, Shape.
            ' For 0, 10, 2 the sum is 84, giving about 4.667.
            H = mvarLocation ^ 2 + mvarScale ^ 2 - mvarScale * mvarShape + mvarShape ^ 2 - mvarLocation * (mvarScale + mvarShape)
            Return H / 18.0#
        End Get
    End Property

    Public Overrides ReadOnly Property Skew() As Double
        Get
            Dim N As Double
            Dim D As Double
            Dim V As Double
            ' D is the same sum Variance divides by 18, so Sqrt(D ^ 3) in the denominator is D to
            ' the power 1.5.
            D = mvarLocation ^ 2 + mvarScale ^ 2 - mvarScale * mvarShape + mvarShape ^ 2 - mvarLocation * (mvarScale + mvarShape)
            ' This first factor vanishes when Shape sits at the midpoint, so a symmetric triangle
            ' has zero skew. For 0, 10, 2 the factors are 6, -12 and -18, and with D = 84 the
            ' result is about 0.476.
            V = mvarLocation + mvarScale - 2 * mvarShape
            V = V * (2 * mvarLocation - mvarScale - mvarShape)
            V = V * (mvarLocation - 2 * mvarScale + mvarShape)
            V = V * System.Math.Sqrt(2.0#)
            N = 5 * System.Math.Sqrt(D ^ 3)
            Return V / N
        End Get
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Coerenza tra la Kurtosi e gli P.D.F. con il parametro dato
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Overrides ReadOnly Property Kurtosis() As Double
        Get
            ' The excess kurtosis of a triangular distribution is -3/5 for every choice of
            ' parameters, so no field is read.
            Return 0 - 3.0# / 5.0#
        End Get
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Coerenza tra la 1` quartile e gli P.D.F. con il parametro dato
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Overrides ReadOnly Property Quartile1() As Double
        Get
            Dim V As Double
            Dim H As Double
            ' The ratio is the cumulative probability at the peak, and comparing it with one
            ' quarter tells which side of the peak holds the first quartile.
            If (mvarShape - mvarLocation) / (mvarScale - mvarLocation) >= 0.25 Then
                ' Solves CDF = 0.25 on the rising side, where (X - Location)² / ((Scale -
                ' Location)(Shape - Location)) = 0.25.
                V = 1 / 2.0# * System.Math.Sqrt((mvarScale - mvarLocation) * (mvarShape - mvarLocation))
                H = mvarLocation + V
            Else
                ' For 0, 10, 2 the ratio is 0.2, so this branch gives 10 - Sqrt(240) / 2, about
                ' 2.254.
                V = 1 / 2.0# * System.Math.Sqrt(3 * (mvarScale - mvarLocation) * (mvarScale - mvarShape))
                H = mvarScale - V
            End If
            Return H
        End Get
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Coerenza tra la 3` quartile e gli P.D.F. con il parametro dato
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Overrides ReadOnly Property Quartile3() As Double
        Get
            Dim V As Double
            Dim H As Double
            ' Same test as Quartile1, against three quarters. For 0, 10, 2 the ratio 0.2 sends it
            ' to the falling side, giving 10 - Sqrt(80) / 2, about 5.528.
            If (mvarShape - mvarLocation) / (mvarScale - mvarLocation) >= 0.75 Then
                ' Solves CDF = 0.75 on the rising side, which is where the factor 3 comes from.
                V = 1 / 2.0# * System.Math.Sqrt(3 * (mvarScale - mvarLocation) * (mvarShape - mvarLocation))
                H = mvarLocation + V
            Else
                V = 1 / 2.0# * System.Math.Sqrt((mvarScale - mvarLocation) * (mvarScale - mvarShape))
                H = mvarScale - V
            End If
            Return H
        End Get
    End Property
#End Region

#Region "Inverse of P.D.F."
    Public Overrides Function MinCriticalValue(ByVal Percents As Double) As Double
        Return Nothing
    End Function

    Public Overrides Function MaxCriticalValue(ByVal Percents As Double) As Double
        Return Nothing
    End Function
#End Region

#Region "Methods"
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Return the probability distribution function for a certain X
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Overrides Function PDF(ByVal X As Double) As Double
        Dim L As Double
        Dim H As Double
        Dim VV As Double
        ' The density is computed only between Location and Scale inclusive. Outside that range,
        ' or if Shape is not below Scale, the result is NaN rather than zero.
        If mvarShape < mvarScale And X >= mvarLocation And X <= mvarScale Then
            ' The rising side uses the distance from Location and the falling side the distance to
            ' Scale, and both reach 2 / (Scale - Location) at the peak. For 0, 10, 2, X = 1 gives
            ' 2 / 20 = 0.1 and X = 2 gives 16 / 80 = 0.2.
            If X < mvarShape Then
                VV = 2 * (X - mvarLocation)
                H = (mvarScale - mvarLocation) * (mvarShape - mvarLocation)
            Else
                VV = 2 * (mvarScale - X)
                H = (mvarScale - mvarLocation) * (mvarScale - mvarShape)
            End If
            L = VV / H
        Else
            L = Double.NaN
        End If
        Return L
    End Function

    ''' <summary>
    ''' Same computation as PDF, with A, B, C in place of Location, Scale, Shape; the instance
    ''' fields are neither read nor changed.
    ''' </summary>
    Public Overloads Function PDF(ByVal X As Double, ByVal A As Double, ByVal B As Double, ByVal C As Double) As Double
        Dim L As Double
        Dim H As Double
        Dim VV As Double
        If C < B And X >= A And X <= B Then
            If X < C Then
                VV = 2 * (X - A)
                H = (B - A) * (C - A)
            Else
                VV = 2 * (B - X)
                H = (B - A) * (B - C)
            End If
            L = VV / H
        Else
            L = Double.NaN
        End If
        Return L
    End Function

    Public Overrides Function CDF(ByVal X As Double) As Double
        Dim L As Double
        Dim H As Double
        Dim VV As Double
        If mvarShape < mvarScale And X >= mvarLocation And X <= mvarScale Then
            ' On the rising side the result is (X - Location)² over (Scale - Location)(Shape -
            ' Location); for 0, 10, 2 and X = 1 that is 1 / 20 = 0.05.
            If X < mvarShape Then
                VV = (X - mvarLocation) ^ 2
                L = (mvarScale - mvarLocation) * (mvarShape - mvarLocation)
            Else
                ' Numerator and denominator are both negative here, and the quotient equals 1 -
                ' (Scale - X)² / ((Scale - Location)(Scale - Shape)). For 0, 10, 2 and X = 2 it is
                ' -16 / -80 = 0.2, matching the rising side at the peak.
                VV = mvarLocation * (mvarScale - mvarShape)
                VV += mvarScale * (mvarShape - 2 * X)
                VV += X ^ 2
                L = (mvarLocation - mvarScale) * (mvarScale - mvarShape)
            End If
            H = VV / L
        Else
            H = Double.NaN
        End If
        Return H
    End Function

    ''' <summary>
    ''' Same formula as CDF, with the parameters passed in and the fields left untouched, including
    ''' the NaN result outside A to B or when C is not below B.
    ''' </summary>
    Public Overloads Function CDF(ByVal X As Double, ByVal A As Double, ByVal B As Double, ByVal C As Double) As Double
        Dim L As Double
        Dim H As Double
        Dim VV As Double
        If C < B And X >= A And X <= B Then
            If X < C Then
                VV = (X - A) ^ 2
                L = (B - A) * (C - A)
            Else
                VV = A * (B - C)
                VV += B * (C - 2 * X)
                VV += X ^ 2
                L = (A - B) * (B - C)
            End If
            H = VV / L
        Else
            H = Double.NaN
        End If
        Return H
    End Function
#End Region
End Class
End Namespace
