' Models a double Weinbull distribution, a shape-parameter density mirrored on both sides of
' Location, on top of DistributionBase. Location, Scale and Shape are the shared state read by the
' summary properties and by the instance PDF and CDF. The overloads taking A, B and C repeat the
' same formulas with location, scale and shape passed in, so they never read the fields. Scale and
' Shape are Doubles that start at zero, so the instance PDF and CDF return NaN until both setters
' have run.
Imports Cydalio.Common.Math.Statistics
Imports Cydalio.Common.Math.Statistics.Distributions
Imports System.Math

Namespace Math.Statistics.Distributions
      Public Class DoubleWeinbull
            Inherits DistributionBase
            Private mvarLocation As Double
            Private mvarScale As Double
            Private mvarShape As Double
            Public Property Location() As Double
                  Get
                        Return mvarLocation
                  End Get
                  Set(ByVal Value As Double)
                        mvarLocation = Value
                  End Set
            End Property
            ''' <summary>
            ''' A value of zero or below is replaced by 1 instead of being rejected, so once
            ''' assigned, Scale always stays positive.
            ''' </summary>
            Public Property Scale() As Double
                  Get
                        Return mvarScale
                  End Get
                  Set(ByVal Value As Double)
                        If Value > 0 Then
                              mvarScale = Value
                        Else
                              mvarScale = 1
                        End If
                  End Set
            End Property
            ''' <summary>
            ''' Non-positive input falls back to 1 as for Scale, which keeps the positivity checks
            ''' in PDF and CDF passing after assignment.
            ''' </summary>
            Public Property Shape() As Double
                  Get
                        Return mvarShape
                  End Get
                  Set(ByVal Value As Double)
                        If Value > 0 Then
                              mvarShape = Value
                        Else
                              mvarShape = 1
                        End If
                  End Set
            End Property
            Public Overrides ReadOnly Property Name() As String
                  Get
                        Return "Double Weinbull"
                  End Get
            End Property
            Public Overrides ReadOnly Property AlternativeNames() As Strings.StringCollection
                  Get
                        Dim ATXT As New Cydalio.Common.Strings.StringCollection
                        ATXT.Add("")
                        Return ATXT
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
            ''' <summary>
            ''' The density depends only on the absolute distance from Location, so it is symmetric
            ''' there and Mean, Median and Skew follow from that symmetry.
            ''' </summary>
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
                        Return Double.NaN
                  End Get
            End Property
            ''' <summary>
            ''' The result is scale squared times Gamma((shape+2)/shape); Location does not enter.
            ''' For example, Shape 1 and Scale 2 give Gamma(3)*4 = 2*4 = 8, and Shape 2 with Scale 1
            ''' gives Gamma(2) = 1.
            ''' </summary>
            Public Overrides ReadOnly Property Variance() As Double
                  Get
                        Return SpecialFunctions.Gamma((mvarShape + 2) / mvarShape) * Pow(mvarScale, 2)
                  End Get
            End Property
            Public Overrides ReadOnly Property Skew() As Double
                  Get
                        Return 0
                  End Get
            End Property
            Public Overrides ReadOnly Property Kurtosis() As Double
                  Get
                        Return Double.NaN
                  End Get
            End Property
            Public Overrides ReadOnly Property Quartile1() As Double
                  Get
                        Return Double.NaN
                  End Get
            End Property
            Public Overrides ReadOnly Property Quartile3() As Double
                  Get
                        Return Double.NaN
                  End Get
            End Property
            Public Overrides Function MinCriticalValue(ByVal Percents As Double) As Double
            End Function
            Public Overrides Function MaxCriticalValue(ByVal Percents As Double) As Double
            End Function
            ''' <summary>
            ''' Computes the density as shape/(2*scale) * |z|^(shape-1) * exp(-|z|^shape), where z =
            ''' (X-Location)/Scale. For example, Location 0, Scale 1, Shape 2 and X = 1 give B = 1
            ''' and A = -1, so the result is about 0.368.
            ''' </summary>
            Public Overrides Function PDF(ByVal X As Double) As Double
                  Dim A, B, Value As Double
                  Dim Valid As Boolean
                  Valid = mvarScale > 0 And mvarShape > 0
                  If Valid Then
                        B = mvarShape / (2 * mvarScale) * Standard.Power(Abs((X - mvarLocation) / mvarScale), mvarShape - 1)
                        ' Abs is taken before the power, so a fractional Shape gives no NaN left of
                        ' Location; negating keeps the exponent at or below 0, so Exp(A) stays
                        ' within (0, 1].
                        A = -1 * Standard.Power(Abs((X - mvarLocation) / mvarScale), mvarShape)
                        Value = B * Exp(A)
                  Else
                        Value = Double.NaN
                  End If
                  PDF = Value
            End Function
            ''' <summary>
            ''' A, B and C play the roles of location, scale and shape. The same positivity rule on
            ''' scale and shape yields NaN otherwise.
            ''' </summary>
            Public Overloads Function PDF(ByVal X As Double, ByVal A As Double, ByVal B As Double, ByVal C As Double) As Double
                  Dim T As Double
                  Dim Factor As Double
                  Dim Value As Double
                  Dim Valid As Boolean
                  Valid = B > 0 And C > 0
                  If Valid Then
                        Factor = C / (2 * B) * Standard.Power(Abs((X - A) / B), C - 1)
                        T = -1 * Standard.Power(Abs((X - A) / B), C)
                        Value = Factor * Exp(T)
                  Else
                        Value = Double.NaN
                  End If
                  PDF = Value
            End Function
            ''' <summary>
            ''' Each half carries a probability mass of 0.5. Left of Location the result is
            ''' 0.5*exp(-|z|^shape), and to the right it is 1 minus that. With Location 0, Scale 1
            ''' and Shape 2, X = -1 gives about 0.184 and X = 1 gives about 0.816.
            ''' </summary>
            Public Overrides Function CDF(ByVal X As Double) As Double
                  Dim Z, Value As Double
                  Dim Valid As Boolean
                  Valid = mvarScale > 0 And mvarShape > 0
                  If Valid Then
                        Z = -1 * Standard.Power(Abs((X - mvarLocation) / mvarScale), mvarShape)
                        ' Valid is reused here as the side test. Because X equal to Location takes
                        ' the left branch with Z = 0, the result there is exactly 0.5.
                        Valid = X <= mvarLocation
                        If Valid Then
                              Value = 0.5 * Exp(Z)
                        Else
                              Value = 1 - 0.5 * Exp(Z)
                        End If
                  Else
                        Value = Double.NaN
                  End If
                  CDF = Value
            End Function
            ''' <summary>
            ''' Uses the parameters passed in rather than the fields, with A as location, B as scale
            ''' and C as shape. The two halves follow the same rule as the instance CDF.
            ''' </summary>
            Public Overloads Function CDF(ByVal X As Double, ByVal A As Double, ByVal B As Double, ByVal C As Double) As Double
                  Dim Z, Value As Double
                  Dim Valid As Boolean
                  Valid = B > 0 And C > 0
                  If Valid Then
                        Z = -1 * Standard.Power(Abs((X - A) / B), C)
                        ' Values at or below A use the lower tail formula, so X = A gives 0.5.
                        Valid = X <= A
                        If Valid Then
                              Value = 0.5 * Exp(Z)
                        Else
                              Value = 1 - 0.5 * Exp(Z)
                        End If
                  Else
                        Value = Double.NaN
                  End If
                  CDF = Value
            End Function
      End Class
End Namespace
