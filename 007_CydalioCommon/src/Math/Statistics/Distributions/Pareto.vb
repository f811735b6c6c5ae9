' Models the Pareto distribution, where Location is the minimum value x_m and Scale is the shape
' exponent a. No constructor is defined, so both fields start at 0 and must be set through the
' properties before PDF and CDF return numbers. The three-argument overloads take the parameters
' as arguments instead of reading the fields. PDF and CDF return 0 below the minimum and NaN when
' a parameter is not positive.
Namespace Math.Statistics.Distributions

    Public Class Pareto
        Inherits DistributionBase

        'locals
        Private mvarLocation As Double
        Private mvarScale As Double

        'a>0, k>0

        Public Property Location() As Double
            Get
                Return mvarLocation
            End Get
            Set(ByVal Value As Double)
                ' Any value is stored, including zero or negatives, and PDF and CDF then return
                ' NaN.
                mvarLocation = Value
            End Set
        End Property

        Public Property Scale() As Double
            Get
                Return mvarScale
            End Get
            Set(ByVal Value As Double)
                Dim pp As Boolean
' Zero, negative and NaN values fail this test and become 1, so the shape exponent stays positive
' once it has been assigned.
Step1:          pp = (Value > 0)
                If pp Then
                    mvarScale = Value

                Else
                    mvarScale = 1

                End If
            End Set
        End Property

        Public Overrides ReadOnly Property Name() As String
            Get
                Return "Pareto"
            End Get
        End Property

        Public Overrides ReadOnly Property AlternativeNames() As Strings.StringCollection
            Get
                Dim cc As Strings.StringCollection
Step1:          cc = New Strings.StringCollection
                cc.Add("")

Step2:          Return cc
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
                ' The mean is finite only for Scale > 1, and is infinite otherwise. Location 2
                ' with Scale 3 gives 3.
                If mvarScale <= 1 Then Return Double.PositiveInfinity
                Return (mvarLocation * mvarScale / (mvarScale - 1))
            End Get
        End Property

        Public Overrides ReadOnly Property Median() As Double
            Get
                ' Solving CDF = 0.5, that is 1 - (x_m/x)^a = 0.5, gives x = x_m * 2^(1/a);
                ' Location 1 and Scale 1 give a median of 2.
                Return (mvarLocation * 2 ^ (1 / mvarScale))
            End Get
        End Property

        Public Overrides ReadOnly Property [Mod]() As Double
            Get
                Return mvarLocation
            End Get
        End Property

        Public Overrides ReadOnly Property Variance() As Double
            Get
                ' The variance is finite only for Scale > 2, and is infinite otherwise.
                If mvarScale <= 2 Then Return Double.PositiveInfinity
                ' Location 1 with Scale 3 gives 3 / (1 * 4) = 0.75.
                Return (((mvarLocation ^ 2) * mvarScale) / ((mvarScale - 2) * (mvarScale - 1) ^ 2))
            End Get
        End Property

        Public Overrides ReadOnly Property Skew() As Double
            Get
                Dim n1 As Double
                Dim n2 As Double
                Dim n3 As Double
' Computes 2(a+1)sqrt(a-2) / ((a-3)sqrt(a)); for Scale 4, n1 = 10*sqrt(2) = 14.142 and n2 = 2,
' giving about 7.071.
Step1:          n1 = 2 * (mvarScale + 1) * System.Math.Sqrt(mvarScale - 2)

Step2:          n2 = (mvarScale - 3) * System.Math.Sqrt(mvarScale)

Step3:          n3 = (n1 / n2)

Step4:          Return n3
            End Get
        End Property

        Public Overrides ReadOnly Property Kurtosis() As Double
            Get
                Dim n1 As Double
                Dim n2 As Double
                Dim n3 As Double

' n2 expands to a(a-3)(a-4), so the ratio is the excess kurtosis; Scale 5 gives 6*118 / (5*2) =
' 70.8.
Step1:          n1 = (6 * ((mvarScale ^ 3) + (mvarScale ^ 2) - 6 * mvarScale - 2))

Step2:          n2 = (mvarScale * ((mvarScale ^ 2) - 7 * mvarScale + 12))

Step3:          n3 = (n1 / n2)

Step4:          Return n3
            End Get
        End Property

        Public Overrides ReadOnly Property Quartile1() As Double
            Get
                ' Quartiles solve 1 - (x_m/x)^a = p, giving x = x_m * (1-p)^(-1/a); p = 0.25
                ' yields the factor (4/3)^(1/a), so Location 1 with Scale 1 gives 1.333.
                Return (mvarLocation * (4 / 3) ^ (1 / mvarScale))
            End Get
        End Property

        Public Overrides ReadOnly Property Quartile3() As Double
            Get
                ' p = 0.75 gives (1/0.25)^(1/a) = 4^(1/a), so Location 1 and Scale 1 give 4.
                Return (mvarLocation * 4 ^ (1 / mvarScale))
            End Get
        End Property

        Public Overrides Function MinCriticalValue(ByVal Percents As Double) As Double
            Return Nothing
        End Function

        Public Overrides Function MaxCriticalValue(ByVal Percents As Double) As Double
            Return Nothing
        End Function

        Public Overrides Function PDF(ByVal X As Double) As Double
            Dim N(8) As Double
            Dim pp As Boolean

' A Location left at 0 gives NaN, and X below Location gives 0.
Step1:      pp = ((mvarScale > 0) And (mvarLocation > 0) And (mvarLocation <= X))

Step2:      If pp Then
                ' N(3) is a*x_m^a and N(4) is 1/x^(a+1); Location 1, Scale 2 and X 2 give 2 * 1/8
                ' = 0.25.
                N(3) = mvarScale * Standard.Power(mvarLocation, mvarScale)

Step3:          N(4) = 1 / Standard.Power(X, mvarScale + 1)

Step6:          N(1) = N(3) * N(4)
            ElseIf (mvarScale > 0) And (mvarLocation > 0) And (X < mvarLocation) Then
                N(1) = 0
            Else
                ' Reached when a parameter is not positive or X is NaN, since NaN fails both
                ' comparisons.
                N(1) = Double.NaN
            End If

Step8:      PDF = N(1)
        End Function

        ''' <summary>
        ''' A is the minimum value and B is the shape exponent, and they are tested the same way as
        ''' the fields in the one-argument PDF.
        ''' </summary>
        Public Overloads Function PDF(ByVal X As Double, ByVal A As Double, ByVal B As Double) As Double
            Dim N(8) As Double
            Dim pp As Boolean

Step1:      pp = ((B > 0) And (A > 0) And (A <= X))

Step2:      If pp Then
                N(3) = B * Standard.Power(A, B)

Step3:          N(4) = 1 / Standard.Power(X, B + 1)

Step6:          N(1) = N(3) * N(4)
            ElseIf (B > 0) And (A > 0) And (X < A) Then
                N(1) = 0
            Else
                N(1) = Double.NaN
            End If

Step8:      PDF = N(1)
        End Function

        Public Overrides Function CDF(ByVal X As Double) As Double
            Dim N(8) As Double
            Dim pp As Boolean
Step1:      pp = ((mvarScale > 0) And (mvarLocation > 0) And (mvarLocation <= X))

Step2:      If pp Then
' X equal to Location gives 0, matching the value just below it; Location 1, Scale 2 and X 2 give
' 1 - 0.25 = 0.75.
Step3:          N(2) = 1 - (mvarLocation / X) ^ mvarScale
            ElseIf (mvarScale > 0) And (mvarLocation > 0) And (X < mvarLocation) Then
                N(2) = 0
            Else
                N(2) = Double.NaN
            End If

Step4:      CDF = N(2)
        End Function

        Public Overloads Function CDF(ByVal X As Double, ByVal A As Double, ByVal B As Double) As Double
            Dim N(8) As Double
            Dim pp As Boolean

Step1:      pp = ((B > 0) And (A > 0) And (A <= X))

            If pp Then
Step2:          N(2) = 1 - (A / X) ^ B
            ElseIf (B > 0) And (A > 0) And (X < A) Then
                N(2) = 0
            Else
                N(2) = Double.NaN
            End If

Step3:      CDF = N(2)
        End Function

    End Class

End Namespace
