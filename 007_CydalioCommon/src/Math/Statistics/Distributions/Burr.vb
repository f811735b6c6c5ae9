' Models a continuous, non-symmetric distribution with a location, a scale and two shape
' parameters, exposed through the common DistributionBase members. The property setters force the
' scale and both shapes to be positive, and also cap the second shape at 100. The instance PDF and
' CDF read those stored fields and return NaN outside the support X > Location. The five-argument
' PDF and CDF overloads take the same four parameters as arguments, so they need no configured
' instance and skip the setter clamping.
Namespace Math.Statistics.Distributions

Public Class Burr
    Inherits DistributionBase

    ''' <summary>
    ''' Location is unrestricted; it is the lower bound of the support, since PDF and CDF require X
    ''' strictly greater than it.
    ''' </summary>
    Private mvarLocation As Double
    Private mvarScale As Double
    Private mvarShape1 As Double
    Private mvarShape2 As Double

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
            ' Written as Not (Value > 0) so that NaN, zero and negatives all fall back to 1; for
            ' example Scale = -2 or Scale = NaN stores 1.
            If Not (Value > 0) Then
                mvarScale = 1
                Exit Property
            End If
            mvarScale = Value
        End Set
    End Property

    Public Property Shape1() As Double
        Get
            Return mvarShape1
        End Get
        Set(ByVal Value As Double)
            ' NaN compares false here too, so Shape1 = NaN or 0 stores 1.
            If Value > 0 Then
                mvarShape1 = Value
            Else
                mvarShape1 = 1
            End If
        End Set
    End Property

    Public Property Shape2() As Double
        Get
            Return mvarShape2
        End Get
        Set(ByVal Value As Double)
            If Value > 0 Then
                ' Out-of-range values are clamped rather than rejected: Shape2 = 250 stores 100,
                ' Shape2 = -3 stores 1, and Shape2 = 40 stores 40.
                If Value <= 100 Then
                    mvarShape2 = Value
                Else
                    mvarShape2 = 100
                End If
            Else
                mvarShape2 = 1
            End If
        End Set
    End Property

    Public Overrides ReadOnly Property Name() As String
        Get
            Return ""
        End Get
    End Property

    Public Overrides ReadOnly Property AlternativeNames() As Strings.StringCollection
        Get
            Dim mvarAnswer As Strings.StringCollection

            mvarAnswer = New Strings.StringCollection

            mvarAnswer.Add("")

            Return mvarAnswer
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

    'Statistics Startof

    Public Overrides ReadOnly Property Mean() As Double
        Get
            Dim mvarValue As Double
            Return mvarValue
        End Get
    End Property

    Public Overrides ReadOnly Property Median() As Double
        Get
            Dim mvarValue As Double
            Return mvarValue
        End Get
    End Property

    Public Overrides ReadOnly Property [Mod]() As Double
        Get
            Dim mvarValue As Double
            Return mvarValue
        End Get
    End Property

    Public Overrides ReadOnly Property Variance() As Double
        Get
            Dim mvarValue As Double
            Return mvarValue
        End Get
    End Property

    Public Overrides ReadOnly Property Skew() As Double
        Get
            Dim mvarValue As Double
            Return mvarValue
        End Get
    End Property

    Public Overrides ReadOnly Property Kurtosis() As Double
        Get
            Dim mvarValue As Double
            Return mvarValue
        End Get
    End Property

    Public Overrides ReadOnly Property Quartile1() As Double
        Get
            Dim mvarValue As Double
            Return mvarValue
        End Get
    End Property

    Public Overrides ReadOnly Property Quartile3() As Double
        Get
            Dim mvarValue As Double
            Return mvarValue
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

        ' All fields start at 0, so this test fails and NaN is returned until Scale, Shape1 and
        ' Shape2 have been assigned; X equal to Location is also outside the support.
        If (mvarScale > 0) And (Shape1 > 0) And (Shape2 > 0) And (X > mvarLocation) Then
            ' With z = (X - Location) / Scale, the density is built from two factors: Shape1 *
            ' Shape2 / Scale * z^(-Shape1 - 1) here, multiplied on the next line by (1 +
            ' z^(-Shape1))^(-Shape2 - 1).
            mvarConstant = mvarShape1 * mvarShape2 / mvarScale * Standard.Power((X - mvarLocation) / mvarScale, -mvarShape1 - 1)
            mvarAnswer = mvarConstant * Standard.Power(1 + Standard.Power((X - mvarLocation) / mvarScale, -mvarShape1), -mvarShape2 - 1)
        Else
            mvarAnswer = Double.NaN
        End If
        Return mvarAnswer
    End Function

    ''' <summary>
    ''' A is the location, B the scale, and C and D the two shapes, matching the instance PDF term
    ''' for term; the arguments are not clamped, so D above 100 is used as given and any
    ''' non-positive B, C or D yields NaN.
    ''' </summary>
    Public Overloads Function PDF(ByVal X As Double, ByVal A As Double, ByVal B As Double, ByVal C As Double, ByVal D As Double) As Double
        Dim mvarAnswer As Double
        Dim mvarConstant As Double

        If (B > 0) And (C > 0) And (D > 0) And (X > A) Then
            mvarConstant = C * D / B * Standard.Power((X - A) / B, -C - 1)
            mvarAnswer = mvarConstant * Standard.Power(1 + Standard.Power((X - A) / B, -C), -D - 1)
        Else
            mvarAnswer = Double.NaN
        End If
        Return mvarAnswer
    End Function

    Public Overrides Function CDF(ByVal X As Double) As Double
        Dim mvarAnswer As Double

        If (mvarScale > 0) And (Shape1 > 0) And (Shape2 > 0) And (X > mvarLocation) Then
            ' Uses the same z as PDF: the result is (1 + z^(-Shape1))^(-Shape2), so as X grows
            ' z^(-Shape1) shrinks and the result approaches 1, while X at or below Location
            ' returns NaN rather than 0.
            mvarAnswer = Standard.Power(1 + Standard.Power((X - mvarLocation) / mvarScale, -mvarShape1), -mvarShape2)
        Else
            mvarAnswer = Double.NaN
        End If
        Return mvarAnswer
    End Function

    Public Overloads Function CDF(ByVal X As Double, ByVal A As Double, ByVal B As Double, ByVal C As Double, ByVal D As Double) As Double
        Dim mvarAnswer As Double

        ' Parameter order and validity check match the five-argument PDF overload.
        If (B > 0) And (C > 0) And (D > 0) And (X > A) Then
            mvarAnswer = Standard.Power(1 + Standard.Power((X - A) / B, -C), -D)
        Else
            mvarAnswer = Double.NaN
        End If
        Return mvarAnswer
    End Function
End Class
End Namespace
