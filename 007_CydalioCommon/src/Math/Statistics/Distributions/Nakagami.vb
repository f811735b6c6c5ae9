' Evaluates the Nakagami density and cumulative probability for the shifted, scaled variable z =
' (X - Location) / Scale. The one-argument PDF and CDF read the three properties, whose setters
' clamp Scale and Shape into accepted ranges. The four-argument overloads take location A, scale B
' and shape C directly and use no instance state. Every path returns NaN for non-positive
' parameters or for X at or left of the location, and the four-argument overloads hand shapes
' above 100 to a Normal distribution.
Imports Cydalio.Common.Strings
Imports System.Math

Namespace Math.Statistics.Distributions
    ''' <summary>
    ''' Location, Scale and Shape below hold the state that the overridden PDF and CDF read; every
    ''' other override returns a fixed value.
    ''' </summary>
    Public Class Nakagami
        Inherits DistributionBase
#Region "Params"
        ''' <summary>
        ''' Shift of the support: both instance methods need X strictly above this value. Any Double
        ''' is accepted, and it starts at 0.
        ''' </summary>
        Private mvarLocation As Double
        Public Property Location() As Double
            Get
                Location = (mvarLocation)
            End Get
            Set(ByVal Value As Double)
                mvarLocation = Value
            End Set
        End Property

        ''' <summary>
        ''' Starts at 0 until set, and the instance PDF and CDF return NaN while Scale is not
        ''' positive.
        ''' </summary>
        Private mvarScale As Double
        Public Property Scale() As Double
            Get
                Scale = (mvarScale)
            End Get
            Set(ByVal Value As Double)
                Dim IsValid As Boolean
                IsValid = (Value > 0)
                ' A zero or negative scale is replaced by 1 rather than rejected, so setting -3
                ' leaves Scale equal to 1.
                If IsValid Then
                    mvarScale = Value
                Else
                    mvarScale = 1
                End If
            End Set
        End Property

        ''' <summary>
        ''' Like the scale, this starts at 0, so the instance methods give NaN until Shape is
        ''' assigned.
        ''' </summary>
        Private mvarShape As Double
        Public Property Shape() As Double
            Get
                Shape = (mvarShape)
            End Get
            Set(ByVal Value As Double)
                Dim IsPositive, IsInRange As Boolean
                IsPositive = (Value > 0)
                ' Clamping: 250 becomes 100, 0.5 is kept, and 0 or -2 become 1, so the stored
                ' Shape always lies in (0, 100].
                If IsPositive Then
                    IsInRange = (Value <= 100)
                    If IsInRange Then
                        mvarShape = Value
                    Else
                        mvarShape = 100
                    End If
                Else
                    mvarShape = 1
                End If
            End Set
        End Property
#End Region
#Region "Puplic Methods"

        Public Overrides ReadOnly Property Name() As String
            Get
                Name = "Nakagami"
            End Get
        End Property

        Public Overrides ReadOnly Property AlternativeNames() As StringCollection
            Get
                Dim C As StringCollection
                C = New StringCollection()
                C.Add("")
                AlternativeNames = C
            End Get
        End Property

        Public Overrides ReadOnly Property IsSimmetric() As Boolean
            Get
                IsSimmetric = False
            End Get
        End Property

        Public Overrides ReadOnly Property IsContinous() As Boolean
            Get
                IsContinous = True
            End Get
        End Property

        Public Overrides ReadOnly Property Picture(Optional ByVal Width As Integer = 128, Optional ByVal Height As Integer = 72) As System.Drawing.Bitmap
            Get
                Return Nothing
            End Get
        End Property

        Public Overrides ReadOnly Property Mean() As Double
            Get
                Dim Res As Double
                Return Res
            End Get
        End Property

        Public Overrides ReadOnly Property Median() As Double
            Get
                Dim Res As Double
                Return Res
            End Get
        End Property

        Public Overrides ReadOnly Property [Mod]() As Double
            Get
                Dim Res As Double
                Return Res
            End Get
        End Property

        Public Overrides ReadOnly Property Variance() As Double
            Get
                Dim Res As Double
                Return Res
            End Get
        End Property

        Public Overrides ReadOnly Property Skew() As Double
            Get
                Dim Res As Double
                Return Res
            End Get
        End Property

        Public Overrides ReadOnly Property Kurtosis() As Double
            Get
                Dim Res As Double
                Return Res
            End Get
        End Property

        Public Overrides ReadOnly Property Quartile1() As Double
            Get
                Dim Res As Double
                Return Res
            End Get
        End Property

        Public Overrides ReadOnly Property Quartile3() As Double
            Get
                Dim Res As Double
                Return Res
            End Get
        End Property

        Public Overrides Function MinCriticalValue(ByVal Percents As Double) As Double
            Dim Res As Double
            Return Res
        End Function

        Public Overrides Function MaxCriticalValue(ByVal Percents As Double) As Double
            Dim Res As Double
            Return Res
        End Function

        Public Overrides Function PDF(ByVal X As Double) As Double
            Dim CommonTerm1, CommonTerm2, CommonTerm3, Res As Double
            Dim IsDefined As Boolean
            ' X equal to Location fails this test, so the density at the left edge comes back as
            ' NaN, not 0.
            IsDefined = ((Me.Scale > 0) And (Me.Shape > 0) And (X > Me.Location))
            If Not IsDefined Then
                Res = Double.NaN
                GoTo 999
            End If
            If Not (Me.Shape <= 100) Then
                Res = Double.NaN
                GoTo 999
            End If
            ' Numerator 2·m^m·z^(2m−1). With Location 0, Scale 1, Shape 1 and X 2, z is 2 and this
            ' gives 2·1·2 = 4.
            CommonTerm3 = 2 * (Me.Shape ^ Me.Shape)
            CommonTerm3 *= ((X - Me.Location) / Me.Scale) ^ ((2 * Me.Shape) - 1)
            ' The denominator is Scale times Gamma(Shape). Dividing by Scale turns the density of
            ' z into a density of X.
            CommonTerm2 = Me.Scale * SpecialFunctions.Gamma(Me.Shape)
            ' The exponent is −m·z², which is −4 in the example, so the result is 4 / Gamma(1) ·
            ' e^−4.
            CommonTerm1 = -Me.Shape * (((X - Me.Location) / Me.Scale) ^ 2)
            Res = CommonTerm3 / CommonTerm2 * Exp(CommonTerm1)
999:        Return Res
        End Function

        Public Overloads Function PDF(ByVal X As Double, ByVal A As Double, ByVal B As Double, ByVal C As Double) As Double
            Dim CommonTerm1, CommonTerm2, CommonTerm3, Res As Double
            Dim IsDefined As Boolean
            Dim N As Normal
            ' These checks are the same as in the instance PDF, but they are applied to the
            ' arguments, and C is never clamped.
            IsDefined = ((B > 0) And (C > 0) And (X > A))
            If Not IsDefined Then
                Res = Double.NaN
                GoTo 999
            End If
            ' The closed form is used up to shape 100, which is the same cap the Shape setter
            ' enforces.
            If C <= 100 Then
                CommonTerm3 = 2 * (C ^ C)
                CommonTerm3 *= ((X - A) / B) ^ ((2 * C) - 1)
                CommonTerm2 = B * SpecialFunctions.Gamma(C)
                CommonTerm1 = -C * (((X - A) / B) ^ 2)
                Res = CommonTerm3 / CommonTerm2 * Exp(CommonTerm1)
            Else
                ' Past the cutoff, the density comes from a Normal centered at A + B with deviation
                ' B / (2 * Sqrt(C)).
                N = New Normal(A + B, B / (2 * Sqrt(C)))
                Res = N.PDF(X)
                N = Nothing
            End If
999:        Return Res
        End Function


        Public Overrides Function CDF(ByVal X As Double) As Double
            Dim Res As Double
            Dim IsDefined As Boolean
            IsDefined = ((Me.Scale > 0) And (Me.Shape > 0) And (X > Me.Location))
            If Not IsDefined Then
                Res = Double.NaN
                GoTo 999
            End If
            If Me.Shape <= 100 Then
                ' Passes m·z² and the shape m to GammaIncomplete. For example, Location 0, Scale
                ' 2, Shape 1 and X 2 give z = 1, so the first argument is 1.
                Res = SpecialFunctions.GammaIncomplete(Me.Shape * (((X - Me.Location) / Me.Scale) ^ 2), Me.Shape)
            Else
                Res = Double.NaN
            End If
999:        Return Res
        End Function

        Public Overloads Function CDF(ByVal X As Double, ByVal A As Double, ByVal B As Double, ByVal C As Double) As Double
            Dim Res As Double
            Dim IsDefined As Boolean
            Dim N As Normal
            IsDefined = ((B > 0) And (C > 0) And (X > A))
            If Not IsDefined Then
                Res = Double.NaN
                GoTo 999
            End If
            If C <= 100 Then
                ' This is the instance CDF mapping applied to A, B and C. Shapes above 100 reach
                ' the Normal branch instead of being capped.
                Res = SpecialFunctions.GammaIncomplete(C * (((X - A) / B) ^ 2), C)
            Else
                ' As in the density overload, for C above 100 the Normal centered at A + B with
                ' deviation B / (2 * Sqrt(C)) supplies the probability.
                N = New Normal(A + B, B / (2 * Sqrt(C)))
                ' Example: A 0, B 2 and C 400 give a Normal with mean 2 and deviation 2 / (2·20) =
                ' 0.05, so X = 2 sits exactly at its mean.
                Res = N.CDF(X)
                N = Nothing
            End If
999:        Return Res
        End Function


#End Region
    End Class
End Namespace
