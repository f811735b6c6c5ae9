' Evaluates the density and cumulative probability of a generalized logistic distribution whose
' cumulative form is 1 / (1 + Exp((Location - X) / Scale)) ^ Shape. The overridden PDF and CDF
' read the Location, Scale and Shape properties, and the overloads taking A, B and C compute the
' same quantities from their arguments without touching instance state. Scale and Shape sit in
' private fields whose setters replace non-positive values with 1. Through the properties, NaN
' comes back only while a field still holds its default 0; the overloads return NaN for any
' non-positive B or C.
Imports System.Drawing
Imports Cydalio.Common.Strings

Namespace Math.Statistics.Distributions
    Public Class GeneralizedLogistic
        Inherits DistributionBase

        ''' <summary>
        ''' Both fields start at 0, so PDF and CDF return NaN on a new instance until Scale and
        ''' Shape have both been assigned.
        ''' </summary>
        Private mvarScale As Double
        Private mvarShape As Double

        ''' <summary>
        ''' Location is not checked; it only shifts X, and at X = Location the CDF equals 1 / 2 ^
        ''' Shape.
        ''' </summary>
        Public Property Location() As Double

        Public Property Scale() As Double
            Get
                Return mvarScale
            End Get
            Set(ByVal Value As Double)

                ' A non-positive input is replaced without notice, so assigning -3 or 0 stores 1
                ' rather than the given value.
                If Value > 0 Then
                    mvarScale = Value
                Else
                    mvarScale = 1
                End If

            End Set
        End Property

        Public Property Shape() As Double
            Get
                Return mvarShape
            End Get
            Set(ByVal Value As Double)

                ' Same clamping as Scale: any value <= 0 becomes 1.
                If Value > 0 Then
                    mvarShape = Value
                Else
                    mvarShape = 1
                End If

            End Set
        End Property

        Public Overrides ReadOnly Property Name() As String
            Get
                Return "Generalized Logistic"
            End Get
        End Property

        Public Overrides ReadOnly Property AlternativeNames() As StringCollection
            Get
                Dim str As New StringCollection()

                str.Add("Parabolic")

                Return str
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

        Public Overrides ReadOnly Property Picture(Optional ByVal Width As Integer = 128, Optional ByVal Height As Integer = 72) As Bitmap
            Get

            End Get
        End Property

        Public Overrides ReadOnly Property Mean() As Double
            Get

            End Get
        End Property

        Public Overrides ReadOnly Property Median() As Double
            Get

            End Get
        End Property

        Public Overrides ReadOnly Property [Mod]() As Double
            Get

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

            End Get
        End Property

        Public Overrides ReadOnly Property Quartile3() As Double
            Get

            End Get
        End Property

        Public Overrides Function MinCriticalValue(ByVal Percents As Double) As Double

        End Function

        Public Overrides Function MaxCriticalValue(ByVal Percents As Double) As Double

        End Function

        Public Overrides Function PDF(ByVal X As Double) As Double
            Dim a As Double
            Dim y As Double
            Dim Result As Double
            Dim sign As Boolean

            ' The test can fail only while a field still holds its default 0, because the setters
            ' keep assigned values positive.
            sign = Scale > 0 And Shape > 0

            If sign Then
                ' With z = (Location - X) / Scale, the density is (Shape / Scale) * e^z / (1 +
                ' e^z) ^ (Shape + 1). For z > 0 the top and bottom are multiplied by e^(-z *
                ' (Shape + 1)), giving (Shape / Scale) * e^(-Shape * z) / (1 + e^(-z)) ^ (Shape +
                ' 1), so no exponential of a large positive number is formed.
                If (Location - X) / Scale > 0 Then
                    y = (Shape / Scale) * System.Math.Exp(-Shape * (Location - X) / Scale)
                    a = 1 + System.Math.Exp((X - Location) / Scale)
                Else
                    ' For z <= 0 the plain form is used, since e^z is at most 1 here. Example:
                    ' Location = 0, Scale = 1, Shape = 1 and X = 0 give z = 0, y = 1, a = 2 ^ 2 =
                    ' 4, and a density of 0.25.
                    y = (Shape / Scale) * System.Math.Exp((Location - X) / Scale)
                    a = 1 + System.Math.Exp((Location - X) / Scale)
                End If
                a = a ^ (Shape + 1)
                Result = y / a
            Else
                Result = Double.NaN
            End If

            PDF = Result

        End Function

        ''' <summary>
        ''' Mirrors PDF with A, B and C as Location, Scale and Shape, including the branch on the
        ''' sign of (A - X) / B that keeps every Exp argument non-positive.
        ''' </summary>
        Public Overloads Function PDF(ByVal X As Double, ByVal A As Double, ByVal B As Double, ByVal C As Double) As Double
            Dim c1 As Double
            Dim y As Double
            Dim Result As Double
            Dim sign As Boolean

            sign = B > 0 And C > 0

            If sign Then
                If (A - X) / B > 0 Then
                    y = (C / B) * System.Math.Exp(-C * (A - X) / B)
                    c1 = 1 + System.Math.Exp((X - A) / B)
                Else
                    y = (C / B) * System.Math.Exp((A - X) / B)
                    c1 = 1 + System.Math.Exp((A - X) / B)
                End If
                c1 = c1 ^ (C + 1)
                Result = y / c1
            Else
                Result = Double.NaN
            End If

            PDF = Result

        End Function

        Public Overrides Function CDF(ByVal X As Double) As Double
            Dim sign As Boolean
            Dim y As Double
            Dim Result As Double

            sign = Scale > 0 And Shape > 0

            If sign Then
                ' For X far below Location the exponential overflows to infinity and 1 / infinity
                ' gives 0, the lower limit; far above Location the result tends to 1. Example:
                ' Location = 0, Scale = 1, Shape = 2 and X = 0 give 1 / 2 ^ 2 = 0.25.
                y = 1 + System.Math.Exp((Location - X) / Scale)
                y = y ^ Shape
                Result = 1.0# / y
            Else
                Result = Double.NaN
            End If

            CDF = Result
        End Function

        ''' <summary>
        ''' Stateless version of CDF; unlike the Scale and Shape setters, it does not replace a
        ''' non-positive B or C with 1, and such input yields NaN.
        ''' </summary>
        Public Overloads Function CDF(ByVal X As Double, ByVal A As Double, ByVal B As Double, ByVal C As Double) As Double
            Dim sign As Boolean
            Dim Temp As Double
            Dim Result As Double

            sign = B > 0 And C > 0

            If sign Then
                Temp = 1 + System.Math.Exp((A - X) / B)
                Temp = Temp ^ C
                Result = 1.0# / Temp
            Else
                Result = Double.NaN
            End If

            CDF = Result
        End Function

    End Class
End Namespace
