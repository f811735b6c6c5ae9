' Models a chi distribution shifted by Location and stretched by Scale, with Shape as the degrees
' of freedom. The property setters clamp Scale and Shape, so every instance member works with
' Scale above zero and Shape between zero and 100. Moments are built from Gamma values at Shape/2
' and (Shape + 1)/2 taken from SpecialFunctions. PDF and CDF use the instance fields, while their
' overloads take location A, scale B and shape C directly, ignore instance state, and switch to a
' Normal approximation when C exceeds 100. Median, quartiles and Picture give no value.
#Region "Imports"

Imports System.Drawing
Imports Cydalio.Common.Strings

#End Region

Namespace Math.Statistics.Distributions
    ''' <summary>
    '''   Returns the probability distribution of a χ-distributed random variable.
    ''' </summary>
    ''' <remarks>
    '''   A χ-distributed random variable is obtained 
    '''   as the square root of the sum of the squares of K independent Normal variables with mean 0 and variance 1. 
    '''   <para>The χ-distribution has a non-negative parameter (degrees of freedom), given here by Shape.</para>
    ''' </remarks>
    ''' <seealso href="http://en.wikipedia.org/wiki/Chi_distribution">Wikipedia, The Free Encyclopedia. Chi distribution. Available on: http://en.wikipedia.org/wiki/Chi_distribution</seealso>
    Public Class Chi
        Inherits DistributionBase
        ''' <summary>
        ''' Assigns through the properties rather than the fields so the setter clamping applies,
        ''' e.g. New(0, -3, 250) stores Scale 1 and Shape 100.
        ''' </summary>
        Public Sub New(ByVal Location As Double, ByVal Scale As Double, ByVal Shape As Double)
            Me.Location = Location
            Me.Scale = Scale
            Me.Shape = Shape
        End Sub
        ''' <summary>
        ''' Location has no range check; it only shifts the support and the moments that depend on
        ''' it.
        ''' </summary>
        Public Property Location As Double
            Get
                Return mvarLocation
            End Get
            Set(value As Double)
                mvarLocation = value
            End Set
        End Property
        Private mvarLocation As Double
        Public Property Scale As Double
            Get
                Return mvarScale
            End Get
            Set(value As Double)
                ' Zero or negative input falls back to 1 instead of raising an error, so callers
                ' cannot tell their value was replaced.
                If value > 0 Then
                    mvarScale = value
                Else
                    mvarScale = 1
                End If
            End Set
        End Property
        Private mvarScale As Double 'A number greater than zero
        Public Property Shape As Double
            Get
                Return mvarShape
            End Get
            Set(value As Double)
                ' Non-positive input becomes 1 and input above 100 becomes 100, e.g. 0 gives 1,
                ' 37.5 stays 37.5 and 250 gives 100.
                If value > 0 Then
                    If value <= 100 Then
                        mvarShape = value
                    Else
                        mvarShape = 100
                    End If
                Else
                    mvarShape = 1
                End If
            End Set
        End Property
        Private mvarShape As Double 'Non-negative parameter (degrees of freedom)
        Public Overrides ReadOnly Property Name As String
            Get
                Return "Chi"
            End Get
        End Property
        Public Overrides ReadOnly Property AlternativeNames As StringCollection
            Get
                Dim mvarStringCollection As StringCollection
                mvarStringCollection = New StringCollection()
                mvarStringCollection.Add("")
                Return mvarStringCollection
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
        Public Overrides ReadOnly Property Picture(Optional ByVal Width As Integer = 128, Optional ByVal Height As Integer = 72) As Bitmap
            Get
                Return Nothing
            End Get
        End Property
        Public Overrides ReadOnly Property Mean As Double
            Get
                Dim mvarTemp As Double
                Dim mvarD As Double
                ' Mean = Location + Scale * Sqrt(2) * Gamma((k + 1) / 2) / Gamma(k / 2); for k =
                ' 1, Scale 1, Location 0 this is 1.4142 * 1 / 1.7725, about 0.798.
                mvarTemp = System.Math.Sqrt(2) * mvarScale * SpecialFunctions.Gamma((mvarShape + 1) / 2)
                mvarD = SpecialFunctions.Gamma(mvarShape / 2)
                Mean = Me.Location + mvarTemp / mvarD
            End Get
        End Property
        Public Overrides ReadOnly Property Median As Double
            Get
                Return Double.NaN
            End Get
        End Property
        Public Overrides ReadOnly Property [Mod] As Double
            Get
                ' Mode = Location + Scale * Sqrt(Shape - 1), e.g. Location 0, Scale 2, Shape 5
                ' gives 4; for Shape 1 it equals Location, and for Shape below 1 Sqrt of a
                ' negative gives NaN.
                Return mvarLocation + mvarScale * System.Math.Sqrt(mvarShape - 1)
            End Get
        End Property
        Public Overrides ReadOnly Property Variance As Double
            Get
                Dim mvarTemp As Double
                Dim mvarD As Double

                ' The same Gamma ratio as the mean, squared: Variance = Scale^2 * (k - 2 *
                ' Gamma((k + 1) / 2)^2 / Gamma(k / 2)^2). For k = 1, Scale 1 this is 1 - 2/pi,
                ' about 0.363.
                mvarTemp = 2 * System.Math.Pow(SpecialFunctions.Gamma((mvarShape + 1) / 2), 2)
                mvarD = System.Math.Pow(SpecialFunctions.Gamma(mvarShape / 2), 2)
                Variance = System.Math.Pow(mvarScale, 2) * (mvarShape - mvarTemp / mvarD)
            End Get
        End Property
        Public Overrides ReadOnly Property Skew As Double
            Get
                Dim mvarTemp As Double
                Dim mvarD As Double

                ' Skewness depends only on Shape, so neither Location nor Scale is read here. The
                ' numerator collects Sqrt(2) * (4 * G1^3 + G0^2 * (G1 - 2k * G1)), with G1 =
                ' Gamma((k + 1) / 2) and G0 = Gamma(k / 2).
                mvarTemp = 4 * System.Math.Pow(SpecialFunctions.Gamma((mvarShape + 1) / 2), 3)
                mvarTemp += System.Math.Pow(SpecialFunctions.Gamma(mvarShape / 2), 2) * (SpecialFunctions.Gamma((mvarShape + 1) / 2) - 2 * mvarShape * SpecialFunctions.Gamma((mvarShape + 1) / 2))
                mvarTemp = System.Math.Sqrt(2) * mvarTemp
                ' The denominator reuses the variance term k - 2 * G1^2 / G0^2, raised to 1.5 and
                ' multiplied by G0^3, which cancels the G0 factors of the numerator.
                mvarD = 2 * System.Math.Pow(SpecialFunctions.Gamma((mvarShape + 1) / 2), 2) / System.Math.Pow(SpecialFunctions.Gamma(mvarShape / 2), 2)
                mvarD = mvarShape - mvarD
                mvarD = System.Math.Pow(SpecialFunctions.Gamma(mvarShape / 2), 3) * Standard.Power(mvarD, 1.5)
                Skew = mvarTemp / mvarD
            End Get
        End Property
        Public Overrides ReadOnly Property Kurtosis As Double
            Get
                Dim mvarTemp As Double
                Dim mvarD As Double
                ' Like the skewness, the kurtosis uses only Shape. The numerator has three terms
                ' in G0 = Gamma(k / 2) and G1 = Gamma((k + 1) / 2), and the denominator is (k *
                ' G0^2 - 2 * G1^2)^2.
                mvarD = 2 * mvarShape * (1 - mvarShape) * System.Math.Pow(SpecialFunctions.Gamma(mvarShape / 2), 4)
                mvarD -= 24 * System.Math.Pow(SpecialFunctions.Gamma((mvarShape + 1) / 2), 4)
                mvarD += 8 * (2 * mvarShape - 1) * System.Math.Pow(SpecialFunctions.Gamma(mvarShape / 2), 2) * System.Math.Pow(SpecialFunctions.Gamma((mvarShape + 1) / 2), 2)
                mvarTemp = mvarShape * System.Math.Pow(SpecialFunctions.Gamma(mvarShape / 2), 2) - 2 * System.Math.Pow(SpecialFunctions.Gamma((mvarShape + 1) / 2), 2)
                mvarTemp = System.Math.Pow(mvarTemp, 2)
                Kurtosis = mvarD / mvarTemp
            End Get
        End Property
        Public Overrides ReadOnly Property Quartile1 As Double
            Get
                Return Double.NaN
            End Get
        End Property
        Public Overrides ReadOnly Property Quartile3 As Double
            Get
                Return Double.NaN
            End Get
        End Property
        Public Overrides Function MinCriticalValue(ByVal Percents As Double) As Double
        End Function
        Public Overrides Function MaxCriticalValue(ByVal Percents As Double) As Double
        End Function
        ''' <summary>
        ''' With z = (X - Location) / Scale the density is z^(k - 1) * Exp(-z^2 / 2) / (Scale *
        ''' Gamma(k / 2) * 2^(k / 2 - 1)). For k = 2, Scale 1, X - Location = 1 this gives 1 *
        ''' Exp(-0.5) / 1, about 0.607. X equal to or below Location gives NaN because the check is
        ''' strict.
        ''' </summary>
        Public Overrides Function PDF(ByVal X As Double) As Double
            Dim mvarTemp As Double
            Dim mvarD As Double
            Dim mvarPow As Double
            Dim mvarResult As Double
            Dim mvarParValid As Boolean

            'Checks if the parameters are valid
            mvarParValid = (mvarScale > 0 And mvarShape > 0 And X > mvarLocation)

            ' Because the Shape setter caps the field at 100, the inner test holds for every value
            ' an instance can store.
            If mvarParValid Then
                'To avoid numerical problems at the limit
                If mvarShape <= 100 Then
                    'Calculates PDF
                    mvarPow = Standard.Power((X - mvarLocation) / mvarScale, mvarShape - 1)
                    mvarD = Me.Scale * SpecialFunctions.Gamma(mvarShape / 2) * Standard.Power(2, mvarShape / 2 - 1)
                    mvarTemp = -0.5 * Standard.Power((X - mvarLocation) / mvarScale, 2)
                    mvarResult = mvarPow / mvarD * System.Math.Exp(mvarTemp)
                Else
                    mvarResult = Double.NaN
                End If
            Else
                mvarResult = Double.NaN
            End If

            'Finally returns the PDF value
            Return mvarResult
        End Function
        ''' <summary>
        ''' Computes the same density for explicit parameters without touching or validating the
        ''' instance fields.
        ''' </summary>
        Public Overloads Function PDF(ByVal X As Double, ByVal A As Double, ByVal B As Double, ByVal C As Double) As Double
            Dim mvarTemp As Double
            Dim mvarD As Double
            Dim mvarPow As Double
            Dim mvarX2 As Normal
            Dim mvarResult As Double
            Dim mvarParValid As Boolean

            'Checks if the parameters are valid
            mvarParValid = (B > 0 And C > 0 And X > A)

            If mvarParValid Then
                If C <= 100 Then 'Shape <= 100
                    'Calculates PDF
                    mvarPow = Standard.Power((X - A) / B, C - 1)
                    mvarD = B * SpecialFunctions.Gamma(C / 2) * Standard.Power(2, C / 2 - 1)
                    mvarTemp = -0.5 * Standard.Power((X - A) / B, 2)
                    mvarResult = mvarPow / mvarD * System.Math.Exp(mvarTemp)
                Else
                    ' For C above 100 the value comes from the normal approximation with the chi
                    ' mean A + B * Sqrt(C - 1/2) and deviation B / Sqrt(2).
                    mvarX2 = New Normal(A + B * System.Math.Sqrt(C - 0.5), B / System.Math.Sqrt(2))
                    ' The temporary Normal answers the density. For example C = 150.5 and B = 1
                    ' give a center of A + Sqrt(150), about A + 12.25, and a deviation of about
                    ' 0.707.
                    mvarResult = mvarX2.PDF(X)
                    mvarX2 = Nothing
                End If
            Else
                mvarResult = Double.NaN
            End If

            'Finally returns the PDF value
            Return mvarResult
        End Function
        ''' <summary>
        ''' Passes k / 2 and z^2 / 2 to GammaIncomplete, with z = (X - Location) / Scale. For k = 4
        ''' and z = 2 the call is GammaIncomplete(2, 2). X at or below Location returns NaN rather
        ''' than 0.
        ''' </summary>
        Public Overrides Function CDF(ByVal X As Double) As Double
            Dim mvarTemp As Double
            Dim mvarParValid As Boolean

            'Checks if the parameters are valid
            mvarParValid = (mvarScale > 0 And mvarShape > 0 And X > mvarLocation)

            If mvarParValid Then
                'To avoid numerical problems at the limit
                If mvarShape <= 100 Then
                    'Calculates CDF
                    mvarTemp = SpecialFunctions.GammaIncomplete(mvarShape / 2, 0.5 * Standard.Power((X - mvarLocation) / mvarScale, 2))
                Else
                    mvarTemp = Double.NaN
                End If
            Else
                mvarTemp = Double.NaN
            End If

            'Finally returns the CDF value
            Return mvarTemp
        End Function
        ''' <summary>
        ''' Uses the same incomplete-gamma form as the instance CDF with A, B and C in place of the
        ''' fields. Above C = 100 it defers to the Normal built from the same center and deviation
        ''' as the density overload, so both overloads stay consistent for large shapes.
        ''' </summary>
        Public Overloads Function CDF(ByVal X As Double, ByVal A As Double, ByVal B As Double, ByVal C As Double) As Double
            Dim mvarTemp As Double
            Dim mvarParValid As Boolean
            Dim mvarX2 As Normal

            'Checks if the parameters are valid
            mvarParValid = (B > 0 And C > 0 And X > A)

            If mvarParValid Then
                'To avoid numerical problems at the limit
                If C <= 100 Then 'Shape <= 100
                    'Calculates CDF
                    mvarTemp = SpecialFunctions.GammaIncomplete(C / 2, 0.5 * Standard.Power((X - A) / B, 2))
                Else
                    ' The same normal approximation as in the density overload.
                    mvarX2 = New Normal(A + B * System.Math.Sqrt(C - 0.5), B / System.Math.Sqrt(2))
                    mvarTemp = mvarX2.CDF(X)
                    mvarX2 = Nothing
                End If
            Else
                mvarTemp = Double.NaN
            End If

            'Finally returns the CDF value
            Return mvarTemp
        End Function
    End Class
End Namespace
