Namespace Math.Statistics.Distributions

  ''' <summary>
  ''' Represent a Student T continuous distribution
  ''' </summary>
  Public Class Student
    Inherits Cydalio.Common.Math.Statistics.Distributions.DistributionBase

    ''' <summary>
    ''' Both fields start at 0. The Scale and Shape setters never store 0, so a 0 here means the
    ''' value was never assigned, and the instance PDF and CDF return NaN until both are set.
    ''' </summary>
    Private mvarLocation As Double
    Private mvarScale As Double
    Private mvarShape As Double

#Region " Distribution Parameters "

    ''' <summary>
    ''' Gets or sets the Location (⟨) parameter. Also the arithmetic mean.
    ''' </summary>
    ''' <value>The Location parameter ⟨.</value>
    ''' <remarks>This is the only parameter that must be assigned for Standard Student T distribution.</remarks>
    Public Property Location As Double
      Get
        Return mvarLocation
      End Get
      Set(value As Double)
        mvarLocation = value
      End Set
    End Property

    ''' <summary>
    ''' Gets or sets the Scale (Œ) parameter.
    ''' </summary>
    ''' <value>The Scale parameter Œ. Must be larger than zero.</value>
    Public Property Scale As Double
      Get
        Return mvarScale
      End Get
      Set(value As Double)
        ' NaN fails every comparison, so Not (value > 0.0) turns NaN as well as zero and negatives
        ' into 1.0 instead of rejecting them.
        If Not (value > 0.0) Then
          mvarScale = 1.0
        Else
          mvarScale = value
        End If
      End Set
    End Property

    ''' <summary>
    ''' Gets or sets the Shape (˚) parameter.
    ''' </summary>
    ''' <value>The Shape parameter ˚. Must be larger than zero.</value>
    Public Property Shape As Double
      Get
        Return mvarShape
      End Get
      Set(value As Double)
        ' Invalid values become 1.0 and values above 100 are clamped to 100. The instance PDF and
        ' CDF therefore never reach the normal fallback that the four-argument overloads use for a
        ' shape above 100.
        If Not (value > 0.0) Then
          mvarShape = 1.0
        ElseIf value <= 100 Then
          mvarShape = value
        Else
          mvarShape = 100
        End If
      End Set
    End Property

#End Region

    ''' <summary>
    ''' Gets the name of Student T Continuous Distribution
    ''' </summary>
    Public Overrides ReadOnly Property Name As String
      Get
        Return "Student T"
      End Get
    End Property

    ''' <summary>
    ''' Gets the Alternative names
    ''' </summary>
    ''' <value>The alternative names, "T" </value>
    Public Overrides ReadOnly Property AlternativeNames As Cydalio.Common.Strings.StringCollection
      Get
        Return New Cydalio.Common.Strings.StringCollection From {"T"}
      End Get
    End Property

    ''' <summary>
    ''' Gets a value indicating whether Student's T distribution is Simmetric, which always returns true.
    ''' </summary>
    ''' <value>By definition, Student's T Distribution is always symmetric and all sub types, so it always returns true.</value>
    Public Overrides ReadOnly Property IsSimmetric As Boolean
      Get
        Return True
      End Get
    End Property

    ''' <summary>
    ''' Gets a value indicating whether Student T Distribution is a Continuous Distribution
    ''' </summary>
    ''' <value>This is a continuous distribution, so it always returns true.</value>
    Public Overrides ReadOnly Property IsContinous As Boolean
      Get
        Return True
      End Get
    End Property

    ''' <summary>
    ''' Gets a img (bitmap) of Student T Function.
    ''' </summary>
    ''' <param name="Width">The width of bitmap (default to 128px) </param>
    ''' <param name="Height">The height of bitmap (default to 72px)</param>
    ''' <value>The bitmap of function.</value>
    Public Overrides ReadOnly Property Picture(Optional Width As Integer = 128, Optional Height As Integer = 72) As System.Drawing.Bitmap
      Get
        ' Callers always receive Nothing, whatever Width and Height they pass.
        Return Nothing
      End Get
    End Property


#Region "   Statistics (Basics) "

    ''' <summary>
    ''' Arithmetic mean. Returns the location parameter (⟨).
    ''' </summary>
    Public Overrides ReadOnly Property Mean As Double
      Get
        Return mvarLocation
      End Get
    End Property

    ''' <summary>
    ''' Gets median value, which for Student T always is the location parameter, ⟨
    ''' </summary>
    ''' <value>The Median value, which is the Location, ⟨</value>
    ''' <remarks>By definition, Student T is a symmetric and unimodal distribution, so the median and mode equals the Location (mean) parameter</remarks>
    Public Overrides ReadOnly Property Median As Double
      Get
        Return mvarLocation
      End Get
    End Property

    ''' <summary>
    ''' Gets the mode value, which for Student T always is the location parameter, ⟨
    ''' </summary>
    ''' <value>The mode value, Location ⟨</value>
    Public Overrides ReadOnly Property [Mod] As Double
      Get
        Return mvarLocation
      End Get
    End Property

    ''' <summary>
    ''' Gets the variance.
    ''' </summary>
    ''' <value>The variance value, Œ² ˚ / (˚ - 2)</value>
    Public Overrides ReadOnly Property Variance As Double
      Get
        ' Example: Shape 4 and Scale 2 give 4 / 2 * 4 = 8. Shape above 1 up to 2 yields
        ' positive infinity, and Shape of 1 or below is undefined (NaN).
        If Not (mvarShape > 1.0) Then Return Double.NaN
        If mvarShape <= 2.0 Then Return Double.PositiveInfinity
        Return mvarShape / (mvarShape - 2.0) * mvarScale ^ 2
      End Get
    End Property

    ''' <summary>
    ''' Gets the skew value.
    ''' </summary>
    ''' <value>Zero, by definition of simmetry.</value>
    Public Overrides ReadOnly Property Skew As Double
      Get
        Return 0.0# 'We can notice this is a simmetric distribution.
      End Get
    End Property

    ''' <summary>
    ''' Gets the kurtosis value.
    ''' </summary>
    ''' <value> <code>3 (˚-2)² G(˚/2-2) G(˚/2)
    '''' ----------------------- - 1
    '''              4 G²(˚ /2)</code></value>
    Public Overrides ReadOnly Property Kurtosis As Double
      Get
        ' For Shape above 4 the gamma ratio reduces this to 6 / (Shape - 4). Example: Shape 10
        ' gives 3 * (64 * 2 / (4 * 24) - 1) = 1.0.
        Return 3.0# * ((mvarShape - 2.0) ^ 2 * SpecialFunctions.Gamma(mvarShape / 2.0 - 2.0) / (4.0 * SpecialFunctions.Gamma(mvarShape / 2.0)) - 1.0)
      End Get
    End Property

    ''' <summary>
    ''' Gets the Quartile1 value (lower quartile) of Student's T  Distribution. If undefined value, returns NaN
    ''' </summary>
    ''' <value>NaN, because does not have closed form</value>
    ''' <remarks>Since does not have a closed form solution, returns NaN</remarks>
    Public Overrides ReadOnly Property Quartile1 As Double
      Get
        Return Double.NaN
      End Get
    End Property

    ''' <summary>
    ''' Gets the Quartile3 value (upper quartile) of Student's T Distribution. If undefined value, returns NaN
    ''' </summary>
    ''' <value>NaN, because does not have closed form</value>
    ''' <remarks>Since does not have a closed form solution, returns NaN</remarks>
    Public Overrides ReadOnly Property Quartile3 As Double
      Get
        Return Double.NaN
      End Get
    End Property

#End Region

    ''' <summary>
    ''' Gets the Minimum Critical Value value from input (given) probability.
    ''' </summary>
    ''' <param name="Percents">The probability of (success or failure or since) of calculation in Percents or decimal value</param>
    ''' <returns>Always zero.</returns>
    Public Overrides Function MinCriticalValue(Percents As Double) As Double

    End Function

    ''' <summary>
    ''' Gets the Maximum Critical Value value from input (given) probability.
    ''' </summary>
    ''' <param name="Percents">The probability of (success or failure or since) of calculation in Percents or decimal value</param>
    ''' <returns>Always zero.</returns>
    Public Overrides Function MaxCriticalValue(Percents As Double) As Double

    End Function

#Region " Density Functions "

    ''' <summary>
    ''' Calculates the value of the density (probability) function given the X (vector) value
    ''' </summary>
    ''' <param name="X">Vector of Student's T variates, real value</param>
    ''' <returns>
    ''' <code>NaN  iff Œ &lt;= 0 or ˚ &lt;= 0; else
    ''' -------------------------------------- ; -Infinity &lt; X &lt; Infinity
    '''  Œ B(˚ / 2 , 1 / 2) (1 + [(X-⟨) / Œ]² / ˚)^((˚ + 1) / 2)</code>
    ''' </returns>
    Public Overrides Function PDF(X As Double) As Double
      Dim D As Double
      Dim Pot As Double
      Dim N As Double
      Dim C As Double

      ' The Shape <= 100 test never fails once the setter has run, because the setter clamps. This
      ' guard only catches fields that were never assigned.
      If Not (Scale > 0.0 AndAlso Shape > 0 AndAlso Shape <= 100) Then Return Double.NaN
      ' Example: Shape 1, Scale 1 and X = Location give Gamma(1) / (Sqrt(Pi) * Gamma(0.5)) = 1 /
      ' Pi, about 0.3183. A cap of 100 keeps the gamma arguments at 50.5 or below, well inside
      ' Double range.
      N = SpecialFunctions.Gamma((Shape + 1) / 2.0)
      D = Scale * System.Math.Sqrt(System.Math.PI * Shape)
      D *= SpecialFunctions.Gamma(Shape / 2.0)
      ' This is the squared standardized distance divided by Shape. It is zero at X = Location,
      ' where the power factor is 1 and the density peaks.
      Pot = ((X - Location) / Scale) ^ 2 / Shape
      Pot = 1.0 + Pot
      Pot = Standard.Power(Pot, -1 * (Shape + 1) / 2.0)
      C = N / D * Pot
      Return C
    End Function

    ''' <summary>
    ''' Calculates the value of the density (probability) function given the X (vector) value
    ''' </summary>
    ''' <param name="X">Vector of Student's T variates, real value</param>
    ''' <param name="A">The Location parameter, A.</param>
    ''' <param name="B">The scale parameter, B.</param>
    ''' <param name="C">The Shape parameter, C.</param>
    Public Overloads Function PDF(X As Double, A As Double, B As Double, C As Double) As Double
      Dim M As Double
      Dim K As Double
      Dim Pot As Double
      Dim R As Normal
      Dim P As Double

      ' This overload ignores the instance fields and applies no correction. A B or C that is
      ' zero, negative or NaN gives NaN rather than 1.0.
      If B > 0.0 Then
        If C > 0 Then
          If C <= 100 Then
            K = SpecialFunctions.Gamma((C + 1) / 2.0)
            M = B * System.Math.Sqrt(System.Math.PI * C)
            M *= SpecialFunctions.Gamma(C / 2.0)
            Pot = ((X - A) / B) ^ 2 / C
            Pot = 1.0 + Pot
            Pot = Standard.Power(Pot, -1 * (C + 1) / 2.0)
            P = K / M * Pot
          Else
            ' When C is above 100, the t density is replaced by a Normal built from A and B.
            R = New Normal(A, B)
            P = R.PDF(X)
            R = Nothing
          End If
        Else
          P = Double.NaN
        End If
      Else
        P = Double.NaN
      End If
      Return P
    End Function

#End Region

#Region " Cumulative Distribution Functions "

    ''' <summary>
    ''' Calculates the Cumulative Density Function given the observation X.
    ''' </summary>
    ''' <param name="X">Observation vector, real value.</param>
    ''' <returns>The result of Cumulative Density Function.</returns>
    Public Overrides Function CDF(X As Double) As Double
      Dim Res As Double
      Dim t As Double
      Dim d As Double

      If Not (Scale > 0.0 AndAlso Shape > 0 AndAlso Shape <= 100) Then Return Double.NaN
      t = (X - Location) / Scale
      ' d is used as the two-tailed mass beyond |t|, which is why half of it is the tail on the
      ' side of t. At t = 0 the argument is Shape / Shape = 1, and with d = 1 the result is 0.5.
      d = SpecialFunctions.BetaIncomplete(Shape / (Shape + t ^ 2), Shape / 2.0, 1.0 / 2.0)
      ' t = 0 takes this branch. Both branches agree there, since 0.5 * 1 = 1 - 0.5 * 1.
      If t <= 0.0 Then
        Res = 0.5 * d
      Else
        Res = 1.0 - 0.5 * d
      End If
      Return Res
    End Function

    ''' <summary>
    ''' Calculates the Cumulative Density Function given the observation X.
    ''' </summary>
    ''' <param name="X">Observation vector, real value.</param>
    ''' <param name="A">The Location parameter, A.</param>
    ''' <param name="B">The scale parameter, B.</param>
    ''' <param name="C">The Shape parameter, C.</param>
    ''' <returns>The result of Cumulative Density Function.</returns>
    Public Overloads Function CDF(X As Double, A As Double, B As Double, C As Double) As Double
      Dim d As Double
      Dim t As Double
      Dim Res As Double
      Dim N As Normal

      If B > 0.0 Then
        If C > 0 Then
          If C <= 100 Then
            t = (X - A) / B
            ' This uses the same tail formula as the instance CDF, with 0.5 written directly for
            ' the second beta parameter.
            d = SpecialFunctions.BetaIncomplete(C / (C + t ^ 2), C / 2.0, 0.5)
            If t <= 0.0 Then
              Res = 0.5 * d
            Else
              Res = 1.0 - 0.5 * d
            End If
          Else
            ' Above C = 100 this returns the Normal CDF built from A and B, so results switch
            ' method between C = 100 and any larger C.
            N = New Normal(A, B)
            Res = N.CDF(X)
            N = Nothing
          End If
        Else
          Res = Double.NaN
        End If
      Else
        Res = Double.NaN
      End If
      Return Res
    End Function

#End Region


  End Class


End Namespace
