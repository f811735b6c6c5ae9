' Describes a continuous, asymmetric distribution as a subclass of DistributionBase, so it can be
' used wherever that base type's overridable members are read. Location and Scale are held in
' private fields behind plain read-write properties. Each overridden getter returns a value fixed
' in its own code rather than one computed from those fields, so no member needs another to be
' called first.
Namespace Math.Statistics.Distributions
    ''' <summary>
    ''' Two parameters, Location and Scale, with no shape parameter; the extra PDF and CDF overloads
    ''' take A and B.
    ''' </summary>
    Public Class ExtremeValue
        Inherits DistributionBase

        ''' <summary>
        ''' Backing field for Location; a new instance starts at 0, and the setter stores any Double
        ''' without checking it.
        ''' </summary>
        Private mvarLocation As Double
        Public Property Location() As Double
            Get
                Return mvarLocation
            End Get
            Set(ByVal Value As Double)
                mvarLocation = Value
            End Set
        End Property
        ''' <summary>
        ''' Backing field for Scale; like mvarLocation, it is 0 on a new instance until the property
        ''' is set.
        ''' </summary>
        Private mvarScale As Double
        Public Property Scale() As Double
            Get
                Return mvarScale
            End Get
            Set(ByVal Value As Double)
                ' Unlike ExtremeLB.Scale, any value is stored here, including zero, negative or
                ' NaN.
                mvarScale = Value
            End Set
        End Property

        Public Overrides ReadOnly Property Name() As String
            Get
                ' Assigning to the property's own name sets the getter's return value, the older
                ' Visual Basic form used by most getters in this class.
                Name = "Extreme Value"
            End Get
        End Property

        Public Overrides ReadOnly Property AlternativeNames() As Strings.StringCollection
            Get
                Dim RetVal As Strings.StringCollection

                ' A new collection is built on every read, so a caller that changes it does not
                ' affect later reads.
                RetVal = New Strings.StringCollection

                RetVal.Add("")

                ' Returns the collection built during this call, so each read hands out a separate
                ' instance.
                AlternativeNames = RetVal
            End Get
        End Property

        Public Overrides ReadOnly Property IsSimmetric() As Boolean
            Get
                ' Marks the distribution as not symmetric about its centre.
                IsSimmetric = False
            End Get
        End Property

        Public Overrides ReadOnly Property IsContinous() As Boolean
            Get
                ' Marks the distribution as continuous, so it is described through PDF and CDF
                ' over real values of X.
                IsContinous = True
            End Get
        End Property

        ''' <summary>
        ''' The optional parameters give a size of 128 by 72 when a caller omits Width and Height.
        ''' </summary>
        Public Overrides ReadOnly Property Picture(Optional ByVal Width As Integer = 128, Optional ByVal Height As Integer = 72) As System.Drawing.Bitmap
            Get
                Return Nothing
            End Get
        End Property

        Public Overrides ReadOnly Property Mean() As Double
            Get
                Mean = 0
            End Get
        End Property

        Public Overrides ReadOnly Property Median() As Double
            Get
                Median = 0
            End Get
        End Property

        Public Overrides ReadOnly Property [Mod]() As Double
            Get
                [Mod] = 0
            End Get
        End Property

        Public Overrides ReadOnly Property Variance() As Double
            Get
                Variance = 0
            End Get
        End Property

        Public Overrides ReadOnly Property Skew() As Double
            Get
                Skew = 0
            End Get
        End Property

        Public Overrides ReadOnly Property Kurtosis() As Double
            Get
                Kurtosis = 0
            End Get
        End Property

        Public Overrides ReadOnly Property Quartile1() As Double
            Get
                Quartile1 = 0
            End Get
        End Property

        Public Overrides ReadOnly Property Quartile3() As Double
            Get
                Quartile3 = 0
            End Get
        End Property

        Public Overrides Function MinCriticalValue(ByVal Percents As Double) As Double
            MinCriticalValue = 0
        End Function

        Public Overrides Function MaxCriticalValue(ByVal Percents As Double) As Double
            MaxCriticalValue = 0
        End Function

        Public Overrides Function PDF(ByVal X As Double) As Double

        End Function

        ''' <summary>
        ''' Because this is declared Overloads rather than Overrides, it adds a signature beside
        ''' PDF(X) instead of replacing a base member.
        ''' </summary>
        Public Overloads Function PDF(ByVal X As Double, ByVal A As Double, ByVal B As Double) As Double
        End Function

        Public Overrides Function CDF(ByVal X As Double) As Double

        End Function

        ''' <summary>
        ''' As with the PDF overload, this adds a three-argument signature beside CDF(X) rather than
        ''' overriding one.
        ''' </summary>
        Public Overloads Function CDF(ByVal X As Double, ByVal A As Double, ByVal B As Double) As Double
        End Function

    End Class
End Namespace
