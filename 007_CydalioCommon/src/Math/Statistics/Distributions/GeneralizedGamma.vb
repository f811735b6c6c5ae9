' Evaluates a three-parameter generalized gamma density and cumulative probability. Location
' multiplies X, Scale is the gamma-function argument, and Shape is the power applied to Location *
' X. The overridden PDF and CDF read the three auto-properties, while the overloads taking A, B
' and C use the same roles as explicit arguments and read no instance state. Both paths depend on
' SpecialFunctions for gamma and incomplete gamma values. An X whose product with the first
' parameter is negative lies outside the support and yields 0.
Imports System.Drawing
Imports Cydalio.Common.Strings

Namespace Math.Statistics.Distributions
    Public Class GeneralizedGamma
        Inherits DistributionBase

        ''' <summary>
        ''' Multiplies X before any power is taken, and its sign decides which half-line is the
        ''' support, since only X with Location * X &gt;= 0 gets a nonzero result.
        ''' </summary>
        Public Property Location() As Double

        ''' <summary>
        ''' Passed to SpecialFunctions.Gamma and GammaIncomplete, and together with Shape it forms
        ''' the exponent Scale * Shape - 1 on Location * X in PDF.
        ''' </summary>
        Public Property Scale() As Double

        ''' <summary>
        ''' Power applied to Location * X inside the exponential; its sign picks the CDF branch and
        ''' its absolute value scales the density. No setter checks any of the three properties.
        ''' </summary>
        Public Property Shape() As Double

        Public Overrides ReadOnly Property Name() As String
            Get
                Return "Generalized Gamma"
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
            Dim lg_gamma As Double
            Dim DoubleNorm As Double
            Dim Norm As Double
            Dim sign As Boolean
            Dim Temp As Double
            Dim Result As Double

            ' A Shape of zero gives a density of 0 here; a negative Shape uses its absolute value
            ' in the factor, matching CDF.
            sign = Shape <> 0

            ' At X = 0 the product is 0 and this branch is taken, so Norm ^ Temp becomes 0 ^
            ' (Scale * Shape - 1), which Math.Pow gives as 1 when the exponent is 0 and positive
            ' infinity when it is negative.
            If sign AndAlso Location * X >= 0 Then
                DoubleNorm = Location * System.Math.Abs(Shape)

                Norm = Location * X

                Temp = Scale * Shape - 1


                ' With Location = 2, Scale = 1, Shape = 1 and X = 1.5, Norm = 3 and Temp = 0, so
                ' DoubleNorm = 2 * 1 * 3 ^ 0 = 2, and the next steps give 2 / Gamma(1) * Exp(-3).
                DoubleNorm *= Norm ^ Temp

                lg_gamma = SpecialFunctions.Gamma(Scale)

                ' Result is Location * |Shape| * (Location * X) ^ (Scale * Shape - 1) /
                ' Gamma(Scale) * Exp(-(Location * X) ^ Shape).
                Temp = DoubleNorm / lg_gamma * System.Math.Exp(-(Norm ^ Shape))

                Result = Temp
            Else
                Result = 0
            End If

            PDF = Result
        End Function

        ''' <summary>
        ''' Same formula as the property-based PDF with A, B and C in the roles of Location, Scale
        ''' and Shape.
        ''' </summary>
        Public Overloads Function PDF(ByVal X As Double, ByVal A As Double, ByVal B As Double, ByVal C As Double) As Double

            Dim lg_gamma As Double
            Dim DoubleNorm As Double
            Dim Norm As Double
            Dim sign As Boolean
            Dim Temp As Double
            Dim Result As Double

            sign = C <> 0

            If sign AndAlso A * X >= 0 Then
                DoubleNorm = A * System.Math.Abs(C)

                Norm = A * X

                Temp = B * C - 1


                DoubleNorm *= Norm ^ Temp

                lg_gamma = SpecialFunctions.Gamma(B)

                Temp = DoubleNorm / lg_gamma * System.Math.Exp(-(Norm ^ C))

                Result = Temp
            Else
                Result = 0
            End If

            PDF = Result

        End Function

        Public Overrides Function CDF(ByVal X As Double) As Double
            Dim sign As Boolean
            Dim Temp As Double
            Dim Result As Double

            sign = Shape > 0
            ' This check runs before the Shape sign is looked at, so a point outside the support
            ' gives 0 whatever the sign of Shape.
            If Location * X < 0 Then
                Temp = 0
            ElseIf sign Then
                Temp = SpecialFunctions.GammaIncomplete((Location * X) ^ Shape, Scale)
            Else
                sign = Shape < 0
                If sign Then
                    ' With a negative Shape, a larger X gives a smaller first argument to
                    ' GammaIncomplete, and this branch returns the complement of that value.
                    Temp = 1 - SpecialFunctions.GammaIncomplete((Location * X) ^ Shape, Scale)
                Else
                    ' With Shape = 0 the result is 0 for every X, as in PDF.
                    Temp = 0
                End If
            End If

            Result = Temp

            CDF = Result
        End Function

        ''' <summary>
        ''' Stateless counterpart of CDF with A, B and C as Location, Scale and Shape, using the
        ''' same three branches.
        ''' </summary>
        Public Overloads Function CDF(ByVal X As Double, ByVal A As Double, ByVal B As Double, ByVal C As Double) As Double
            Dim sign As Boolean
            Dim Temp As Double
            Dim Result As Double

            sign = C > 0
            If A * X < 0 Then
                Temp = 0
            ElseIf sign Then
                Temp = SpecialFunctions.GammaIncomplete((A * X) ^ C, B)
            Else
                sign = C < 0
                If sign Then
                    Temp = 1 - SpecialFunctions.GammaIncomplete((A * X) ^ C, B)
                Else
                    Temp = 0
                End If
            End If

            Result = Temp

            CDF = Result

        End Function

    End Class
End Namespace
