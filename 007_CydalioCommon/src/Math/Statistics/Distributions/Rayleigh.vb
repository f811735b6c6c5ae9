Namespace Math.Statistics.Distributions
    ''' <summary>
    ''' The Rayleigh distribution is a special case of the Chi distribution with Location=0 and Shape=2.
    ''' EX: Rayleigh distribution models the value of a vector who has two independent components with the same
    ''' normal distribution.
    ''' </summary>
    ''' <remarks>The Rayleigh distribution is a special case of the Chi distribution.</remarks>
    Public Class Rayleigh
        Inherits DistributionBase

        ''' <summary>
        ''' Every statistic and function of this class comes from this Chi instance; the class keeps
        ''' no parameter values of its own.
        ''' </summary>
        Private mvarChi As Chi

        ''' <summary>
        ''' Creates an instance of a Rayleigh distribution setting Scale parameter and leaving with default values for other parameters.
        ''' </summary>
        ''' <param name="Scale">Scale value to assign.</param>
        Sub New(ByVal Scale As Double)
            ' Location is fixed at 0 and Shape at 2, so the caller supplies only Scale, which is
            ' passed to Chi as its second argument.
            mvarChi = New Chi(0, Scale, 2)
        End Sub

#Region "Parameters"

        ''' <summary>
        ''' Gets or sets the location parameter of the distribution.
        ''' </summary>
        Property Location() As Double
            Get
                ' Location is always reported as 0, and the setter discards any assigned value.
                Return 0
            End Get
            Set(ByVal Value As Double)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the scale parameter of the distribution.
        ''' </summary>
        Property Scale() As Double
            Get
                Return mvarChi.Scale
            End Get
            Set(ByVal Value As Double)
                ' Scale is the only parameter that can be changed after construction, and it goes
                ' straight to the Chi instance, so every statistic follows the new value.
                mvarChi.Scale = Value
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the shape parameter of the distribution.
        ''' </summary>
        Property Shape() As Double
            Get
                ' The setter discards assigned values, so this class never changes the Shape of 2
                ' set in the constructor.
                Return mvarChi.Shape
            End Get
            Set(ByVal Value As Double)
            End Set
        End Property

#End Region

#Region "comun properties"

        ''' <summary>
        ''' Returns the name of this distribution.
        ''' </summary>
        Public Overrides ReadOnly Property Name() As String
            Get
                Return "Rayleigh"
            End Get
        End Property

        ''' <summary>
        ''' Returns a string collection containing a list of alternative names for this distribution.
        ''' </summary>
        Public Overrides ReadOnly Property AlternativeNames() As Strings.StringCollection
            Get

                Dim Coll As Strings.StringCollection

                Coll = New Strings.StringCollection
                ' Callers get a collection with one entry rather than an empty collection.
                Coll.Add("")

                Return Coll

            End Get
        End Property

        ''' <summary>
        ''' Gets a value indicating if the density function of this instance is simmetric.
        ''' </summary>
        Public Overrides ReadOnly Property IsSimmetric() As Boolean
            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' Returns true if the distribution is continous and false if is discrete.
        ''' </summary>
        Public Overrides ReadOnly Property IsContinous() As Boolean
            Get
                Return True
            End Get
        End Property

        ''' <summary>
        ''' Returns a bitmap of the distribution.
        ''' </summary>
        ''' <param name="Width">Width of returning bitmap.</param>
        ''' <param name="Height">Height of returning bitmap.</param>
        Public Overrides ReadOnly Property Picture(Optional ByVal Width As Integer = 128, Optional ByVal Height As Integer = 72) As System.Drawing.Bitmap
            Get
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Gets the mean of the distribution.
        ''' </summary>
        Public Overrides ReadOnly Property Mean() As Double
            Get
                ' Mean, median, mode, variance, skew, kurtosis and quartiles are read from the Chi
                ' instance each time, so they reflect its current Scale.
                Return mvarChi.Mean
            End Get
        End Property

        ''' <summary>
        ''' Gets the median of the distribution.
        ''' </summary>
        Public Overrides ReadOnly Property Median() As Double
            Get
                Return mvarChi.Median
            End Get
        End Property

        ''' <summary>
        ''' Gets the mod of the distribution.
        ''' </summary>
        Public Overrides ReadOnly Property [Mod]() As Double
            Get
                Return mvarChi.[Mod]
            End Get
        End Property

        ''' <summary>
        ''' Gets the variance of the distribution.
        ''' </summary>
        Public Overrides ReadOnly Property Variance() As Double
            Get
                Return mvarChi.Variance
            End Get
        End Property

        ''' <summary>
        ''' Gets the skew of the distribution.
        ''' </summary>
        Public Overrides ReadOnly Property Skew() As Double
            Get
                Return mvarChi.Skew
            End Get
        End Property

        ''' <summary>
        ''' Gets the kurtosis of the distribution.
        ''' </summary>
        Public Overrides ReadOnly Property Kurtosis() As Double
            Get
                Return mvarChi.Kurtosis
            End Get
        End Property

        ''' <summary>
        ''' Gets the lower quartile of the distribution.
        ''' </summary>
        Public Overrides ReadOnly Property Quartile1() As Double
            Get
                Return mvarChi.Quartile1
            End Get
        End Property

        ''' <summary>
        ''' Gets the upper quartile of the distribution.
        ''' </summary>
        Public Overrides ReadOnly Property Quartile3() As Double
            Get
                Return mvarChi.Quartile3
            End Get
        End Property

        ''' <summary>
        ''' Calculates the minimum value of the variable which has at least this percents lover than it.
        ''' Return value is the mathematical definition of the inverse distribution function.
        ''' </summary>
        ''' <param name="Percents">Percents of values above this function returns.</param>
        Public Overrides Function MinCriticalValue(ByVal Percents As Double) As Double
            ' Percents goes to the Chi instance as given; this class adds no range check.
            Return mvarChi.MinCriticalValue(Percents)
        End Function

        ''' <summary>
        ''' Calculates the maximum value of the variable which has at least this percents grater than it.
        ''' </summary>
        ''' <param name="Percents">Percents to check if are less than values returned by this function.</param>
        Public Overrides Function MaxCriticalValue(ByVal Percents As Double) As Double
            Return mvarChi.MaxCriticalValue(Percents)
        End Function

        ''' <summary>
        ''' The Probability density function of distribution.
        ''' </summary>
        ''' <param name="X">Variable for density function.</param>
        Public Overrides Function PDF(ByVal X As Double) As Double
            Return mvarChi.PDF(X)
        End Function

        ''' <summary>
        ''' The Probability density function of distribution.
        ''' </summary>
        ''' <remarks>This function is dedicated for observators and block programming.</remarks>
        ''' <param name="X">Variable for density function.</param>
        ''' <param name="A">Parameter Scale.</param>
        Public Overloads Function PDF(ByVal X As Double, _
                           ByVal A As Double) As Double

            ' Location 0, Shape 2 and A as Scale are passed explicitly instead of the Scale held
            ' by this instance, so one Rayleigh object can evaluate any scale.
            Return mvarChi.PDF(X, 0, A, 2)

        End Function

        ''' <summary>
        ''' The cumulative function of distribution.
        ''' </summary>
        ''' <param name="X">Variable for cumulative function.</param>
        Public Overrides Function CDF(ByVal X As Double) As Double
            Return mvarChi.CDF(X)
        End Function

        ''' <summary>
        ''' The cumulative function of distribution.
        ''' </summary>
        ''' <remarks>This function is dedicated for observators and block programming.</remarks>
        ''' <param name="X">Variable for cumulative function.</param>
        ''' <param name="A">Parameter Scale.</param>
        Public Overloads Function CDF(ByVal X As Double, _
                            ByVal A As Double) As Double

            ' Like the PDF overload, A is used as Scale and the instance's own Scale is not read.
            Return mvarChi.CDF(X, 0, A, 2)

        End Function

#End Region

    End Class
End Namespace
