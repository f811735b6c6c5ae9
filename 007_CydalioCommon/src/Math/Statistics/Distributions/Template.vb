Option Explicit On

Imports System
Imports System.Drawing
Imports Cydalio.Common.Strings
Imports Cydalio.Common.Math

Namespace Math.Statistics.Distributions
  ''' <summary>
  ''' The Bradford (A,B,C) probaility distribution
  ''' </summary>
  ''' <remarks></remarks>
  Public Class Template
    Inherits DistributionBase

#Region "Implementation"
    ''' <summary>
    ''' Gets or sets the Location parameter (a) of the distribution. 
    ''' </summary>
    ''' <value>By defult, the value is: 0.</value>
    ''' <remarks></remarks>
    Public Property Location As Double
      Get
        Return mvarLocation
      End Get
      Set(value As Double)
        mvarLocation = value
      End Set
    End Property

    ''' <summary>
    ''' Gets or sets the scale parameter (b) of the distribution. 
    ''' </summary>
    ''' <value>By defult, the value is: 0.</value>
    ''' <remarks></remarks>
    Public Property Scale As Double
      Get
        Return mvarScale
      End Get
      Set(value As Double)
        mvarScale = value
      End Set
    End Property

    ''' <summary>
    '''   Gets or sets the shape parameter (c) distribution. 
    ''' </summary>
    ''' <value>
    ''' By defult, the value is: 0. When the parameter is changed, if the value is not greater than zero the 
    ''' distribution's shape parameter will be set to 1.
    ''' </value>
    ''' <remarks></remarks>
    Public Property Shape As Double
      Get
        Return mvarShape
      End Get
      Set(value As Double)
        ' Any non-positive value is replaced by 1, so once Shape has been set the field is always
        ' above zero; before the first set it stays at its default of 0.
        If value > 0 Then
          mvarShape = value
        Else
          mvarShape = 1
        End If
      End Set
    End Property
    ''' <summary>
    ''' All three fields start at 0. Scale acts as the upper end b of the support, not as a width,
    ''' so every formula uses (Scale - Location).
    ''' </summary>
    Private mvarLocation, mvarScale, mvarShape As Double

    ''' <summary>
    ''' Gets the distribution name
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property Name() As String
      Get
        Return "Bradford"
      End Get
    End Property

    ''' <summary>
    ''' Gets alternative names of the ditribution, that are generaly used. Return empty string if alternative names not
    ''' exists. 
    ''' </summary>
    ''' <value>By default, the collection holds one empty string</value>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property AlternativeNames As StringCollection
      Get
        Dim Result As StringCollection
        Result = New StringCollection
        ' A new collection is built on each call, and it holds one empty string to mean that no
        ' alternative names exist.
        Result.Add("")
        Return Result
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
    Public Overrides ReadOnly Property Picture(Optional Width As Integer = 128, Optional Height As Integer = 72) As Bitmap
      Get
        Return Nothing
      End Get
    End Property
    ''' <summary>
    ''' With a=0, b=1, c=1: A = ln 2 = 0.6931, z = 1 - 0.6931 = 0.3069, and the mean is 0.3069 /
    ''' 0.6931 = 0.4427.
    ''' </summary>
    Public Overrides ReadOnly Property Mean As Double
      Get
        Dim A, z As Double
        A = System.Math.Log(mvarShape + 1)
        z = mvarShape * (mvarScale - mvarLocation) + A * (mvarLocation * (mvarShape + 1) - mvarScale)
        Return z / (A * mvarShape)
      End Get
    End Property
    ''' <summary>
    ''' This is the quantile a + (b-a)((c+1)^p - 1)/c at p = 0.5. With a=0, b=1, c=1 the median is
    ''' sqrt(2) - 1 = 0.4142.
    ''' </summary>
    Public Overrides ReadOnly Property Median As Double
      Get
        Return (mvarLocation * (mvarShape + 1) - mvarScale + (mvarScale - mvarLocation) *
                System.Math.Sqrt(mvarShape + 1)) / mvarShape
      End Get
    End Property
    ''' <summary>
    ''' The density c/(Y ln(c+1)) falls as X grows, because Y grows with X, so the peak is at the
    ''' lower bound.
    ''' </summary>
    Public Overrides ReadOnly Property [Mod] As Double
      Get
        Return mvarLocation
      End Get
    End Property

    ''' <summary>
    ''' With a=0, b=1, c=1: z = (0.6931 - 2) + 2 * 0.6931 = 0.0794, and the variance is 0.0794 / (2
    ''' * 0.4805) = 0.0826.
    ''' </summary>
    Public Overrides ReadOnly Property Variance As Double
      Get
        Dim A, z, Result As Double
        A = System.Math.Log(mvarShape + 1)
        z = (mvarScale - mvarLocation) ^ 2 * (mvarShape * (A - 2) + 2 * A)
        Result = z / (2 * A ^ 2 * mvarShape)
        Return Result
      End Get
    End Property

    Public Overrides ReadOnly Property Skew As Double
      Get
        Dim A, z, Result As Double
        A = System.Math.Log(mvarShape + 1)
        z = System.Math.Sqrt(2) * (12 * mvarShape ^ 2 - 9 * A * mvarShape * (mvarShape + 2) + 2 * A ^ 2 * (mvarShape * (mvarShape _
            + 3) + 3))
        Result = z / (System.Math.Sqrt(mvarShape * (mvarShape * (A - 2) + 2 * A)) * (3 * mvarShape * (A - 2) + 6 * A))
        Return Result
      End Get
    End Property
    Public Overrides ReadOnly Property Kurtosis As Double
      Get
        Dim A, z As Double
        A = System.Math.Log(mvarShape + 1)
        z = (mvarShape ^ 3 * (A - 3) * (A * (3 * A - 16) + 24))
        z += 12 * A * mvarShape ^ 2 * (A - 4) * (A - 3)
        z = z + 6 * mvarShape * A ^ 2 * (3 * A - 14) + 12 * A ^ 3
        Return z / (3 * mvarShape * (mvarShape * (A - 2) + 2 * A) ^ 2)
      End Get
    End Property

    ''' <summary>
    ''' This is the same quantile form as Median with p = 0.25. With a=0, b=1, c=1 it gives 2^0.25 -
    ''' 1 = 0.1892.
    ''' </summary>
    Public Overrides ReadOnly Property Quartile1() As Double
      Get
        Dim Result As Double
        Result = mvarLocation * (mvarShape + 1) - mvarScale + (mvarScale - mvarLocation) *
            Standard.Power(mvarShape + 1, 0.25)
        Return Result / mvarShape
      End Get
    End Property
    ''' <summary>
    ''' This is the quantile at p = 0.75. With a=0, b=1, c=1 it gives 2^0.75 - 1 = 0.6818.
    ''' </summary>
    Public Overrides ReadOnly Property Quartile3() As Double
      Get
        Dim Result As Double
        Result = mvarLocation * (mvarShape + 1) - mvarScale + (mvarScale - mvarLocation) *
            Standard.Power(mvarShape + 1, 0.75)
        Return Result / mvarShape
      End Get
    End Property

    ''' <summary>
    ''' Gets minimal critical value  with taken significance - Percents
    ''' </summary>
    ''' <param name="Percents"><c>Double</c> (0..1), gets the significance probability. </param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function MinCriticalValue(ByVal Percents As Double) As Double
      Dim Result As Double
      Return Result
    End Function

    ''' <summary>Gets maximal critical value  with taken significance - Percents</summary>
    ''' <param name="Percents"><c>Double</c> (0..1), gets the significance probability. </param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function MaxCriticalValue(ByVal Percents As Double) As Double
      Dim Result As Double
      Return Result
    End Function

    ''' <summary>
    ''' Probability distribution function. X - argument of function.
    ''' </summary>
    ''' <param name="X"><c>Double</c> argument of function.</param>
    ''' <returns>Probability density function(<c>Double</c>). If result of function not exists the function returns NAN.</returns>
    ''' <remarks></remarks>
    Public Overrides Function PDF(ByVal X As Double) As Double
      Dim Result, Y As Double
      Dim IsShapeValid, IsHightExists As Boolean
      IsShapeValid = (mvarShape > 0)
      If Not IsShapeValid Then
        Result = Double.NaN
      Else
        ' The interval is open, so X equal to Location or Scale, or outside them, gives NaN rather
        ' than 0.
        IsHightExists = ((X > mvarLocation) And (X < mvarScale))
        If Not IsHightExists Then
          Result = Double.NaN
        Else
          ' With a=0, b=1, c=1 and X=0.5: Y = 1.5 and the density is 1 / (1.5 * 0.6931) = 0.9618.
          Y = mvarShape * (X - mvarLocation) + mvarScale - mvarLocation
          Result = mvarShape / (Y * System.Math.Log(mvarShape + 1))
        End If
      End If
      Return Result
    End Function

    ''' <summary>
    ''' Probabality distribution function. X - argument of function, A, B, C - parameters of distribution.
    ''' </summary>
    ''' <param name="X"><c>Double</c> argument of function</param>
    ''' <param name="A"><c>Double</c> parameter of distribution</param>
    ''' <param name="B"><c>Double</c> parameter of distribution</param>
    ''' <param name="C"><c>Double</c> parameter of distribution</param>
    ''' <returns>Probability density function(<c>Double</c>). 
    ''' If result of function not exists the function returns NAN.</returns>
    ''' <remarks></remarks>
    Public Overloads Function PDF(ByVal X As Double, ByVal A As Double, ByVal B As Double, ByVal C As Double) As Double
      ' This overload uses only its arguments and never reads or changes the instance parameters.
      Dim Result, Y As Double
      Dim IsShapeValid, IsHightExists As Boolean
      IsShapeValid = (C > 0)
      If Not IsShapeValid Then
        Result = Double.NaN
      Else
        IsHightExists = ((X > A) And (X < B))
        If Not IsHightExists Then
          Result = Double.NaN
        Else
          Y = C * (X - A) + B - A
          Result = C / (Y * System.Math.Log(C + 1))
        End If
      End If
      Return Result
    End Function

    ''' <summary>
    ''' Cumulative distribution function. X - argument of function.
    ''' </summary>
    ''' <param name="X"><c>Double</c> argument of function.</param>
    ''' <returns>Cumulative distribution function(<c>Double</c>). 
    ''' If result of function not exists the function returns 
    ''' NAN.</returns>
    ''' <remarks></remarks>
    Public Overrides Function CDF(ByVal X As Double) As Double
      Dim Buffer, Result, N As Double
      Dim IsShapeValid, IsHightExists As Boolean
      IsShapeValid = (mvarShape > 0)
      If Not IsShapeValid Then
        Result = Double.NaN
      Else
        ' Values at or beyond the bounds give NaN, not 0 or 1, so callers cannot rely on the CDF
        ' being clamped there.
        IsHightExists = ((X > mvarLocation) And (X < mvarScale))
        If Not IsHightExists Then
          Result = Double.NaN
        Else
          ' With a=0, b=1, c=1 and X=0.5: ln(1.5) / ln(2) = 0.4055 / 0.6931 = 0.585.
          N = System.Math.Log(1 + mvarShape * (X - mvarLocation) / (mvarScale - mvarLocation))
          Buffer = System.Math.Log(mvarShape + 1)
          Result = N / Buffer
        End If
      End If
      Return Result
    End Function

    ''' <summary>
    ''' Cumulative distribution function. X - argument of function, A, B, C - parameters of distribution.
    ''' </summary>
    ''' <param name="X"><c>Double</c> argument of function.</param>
    ''' <param name="A"><c>Double</c> parameter of distribution</param>
    ''' <param name="B"><c>Double</c> parameter of distribution</param>
    ''' <param name="C"><c>Double</c> parameter of distribution</param>
    ''' <returns>Cumulative distribution function(<c>Double</c>). If result of function not exists the function returns NAN.</returns>
    ''' <remarks></remarks>
    Public Overloads Function CDF(ByVal X As Double, ByVal A As Double, ByVal B As Double, ByVal C As Double) As Double
      Dim Buffer, Result, N As Double
      Dim IsShapeValid, IsHightExists As Boolean
      IsShapeValid = (C > 0)
      If Not IsShapeValid Then
        Result = Double.NaN
      Else
        IsHightExists = ((X > A) And (X < B))
        If Not IsHightExists Then
          Result = Double.NaN
        Else
          ' As with the other overload, B is the upper bound and B - A is the width of the
          ' support.
          N = System.Math.Log(1 + C * (X - A) / (B - A))
          Buffer = System.Math.Log(C + 1)
          Result = N / Buffer
        End If
      End If
      Return Result
    End Function

#End Region

  End Class

End Namespace
