' Models a continuous, asymmetric distribution on top of DistributionBase, keeping four Double
' parameters (a location, a scale and two shapes) in private fields behind read/write properties.
' The descriptive overrides return fixed answers: continuous is always True, symmetric always
' False, and no picture is produced. Instances are configured by setting the properties in any
' order, since no setter depends on another.
Namespace Math.Statistics.Distributions

  Public Class Bradford
    Inherits Cydalio.Common.Math.Statistics.Distributions.DistributionBase

    ''' <summary>
    ''' Each of the four backing fields starts at 0.0, the Double default, until its property is
    ''' assigned; no constructor here sets them.
    ''' </summary>
    Private mvarLocation As Double
    Private mvarScale As Double
    Private mvarShape1 As Double
    Private mvarShape2 As Double

#Region " Parameters "

    Public Property Location As Double
      Get
        Return mvarLocation
      End Get
      Set(value As Double)
        ' The value is stored as given, with no range check or clamping of the kind Student
        ' applies to its Scale and Shape.
        mvarLocation = value
      End Set
    End Property

    Public Property Scale As Double
      Get
        Return mvarScale
      End Get
      Set(value As Double)
        ' A zero, negative or NaN scale is kept unchanged, so whatever range a caller needs has to
        ' be checked before assignment.
        mvarScale = value
      End Set
    End Property

    Public Property Shape1 As Double
      Get
        Return mvarShape1
      End Get
      Set(value As Double)
        mvarShape1 = value
      End Set
    End Property

    Public Property Shape2 As Double
      Get
        Return mvarShape2
      End Get
      Set(value As Double)
        ' Shape1 and Shape2 are independent; assigning one never touches the other or Location and
        ' Scale.
        mvarShape2 = value
      End Set
    End Property

#End Region


    Public Overrides ReadOnly Property Name As String
      Get
        Return ""
      End Get
    End Property

    Public Overrides ReadOnly Property AlternativeNames As Cydalio.Common.Strings.StringCollection
      Get
        Return New Cydalio.Common.Strings.StringCollection From {""}
      End Get
    End Property

    ''' <summary>
    ''' False is returned whatever Shape1 and Shape2 hold.
    ''' </summary>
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

    Public Overrides ReadOnly Property Picture(Optional Width As Integer = 128, Optional Height As Integer = 72) As System.Drawing.Bitmap
      Get
        ' Nothing is returned for every Width and Height, so callers that draw the result have to
        ' handle a missing bitmap.
        Return Nothing
      End Get
    End Property


#Region " Basic Statistics "

    Public Overrides ReadOnly Property Mean As Double
      Get
      End Get
    End Property

    Public Overrides ReadOnly Property Median As Double
      Get
      End Get
    End Property

    Public Overrides ReadOnly Property [Mod] As Double
      Get
      End Get
    End Property

    Public Overrides ReadOnly Property Variance As Double
      Get
      End Get
    End Property

    Public Overrides ReadOnly Property Skew As Double
      Get
      End Get
    End Property

    Public Overrides ReadOnly Property Kurtosis As Double
      Get
      End Get
    End Property

    Public Overrides ReadOnly Property Quartile1 As Double
      Get
      End Get
    End Property

    Public Overrides ReadOnly Property Quartile3 As Double
      Get
      End Get
    End Property

#End Region

    Public Overrides Function MinCriticalValue(Percents As Double) As Double

    End Function

    Public Overrides Function MaxCriticalValue(Percents As Double) As Double

    End Function

#Region " Density Functions "

    Public Overrides Function PDF(X As Double) As Double

    End Function

    Public Overloads Function PDF(X As Double, A As Double, B As Double, C As Double, D As Double) As Double

    End Function

#End Region

#Region " Cumulative Distribution Functions (CDF) "

    Public Overrides Function CDF(X As Double) As Double

    End Function

    Public Overloads Function CDF(X As Double, A As Double, B As Double, C As Double, D As Double) As Double

    End Function


#End Region

  End Class

End Namespace
