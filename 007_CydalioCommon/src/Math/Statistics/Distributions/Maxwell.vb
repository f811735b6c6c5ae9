' Represents the Maxwell distribution by forwarding every statistic, critical value, density and
' cumulative value to one private Chi built with location 0, the given scale and shape 3. The
' wrapper holds no parameters of its own. Scale reads and writes the Chi directly, while Location
' and Shape discard assignments. The only constructor creates the Chi, so it is set before any
' member runs.
Imports Cydalio.Common.Math.Statistics
Imports Cydalio.Common.Strings

Namespace Math.Statistics.Distributions
    Public Class Maxwell
        Inherits DistributionBase

        ''' <summary>
        ''' Sole state. Its parameters fully define this distribution.
        ''' </summary>
        Private mvarChi As Chi

        Sub New(ByVal Scale As Double)
            ' Same argument order as the two-argument PDF overload's call (X, 0, A, 3), whose
            ' comments mark 0 as location and 3 as shape.
            mvarChi = New Chi(0, Scale, 3)
        End Sub

        ''' <summary>
        ''' Fixed at 0. The getter returns the Double default 0 and the setter discards its value,
        ''' matching the 0 passed to Chi.
        ''' </summary>
        Public Overloads Property Location As Double
            Get
                'Do nothing
            End Get
            Set(ByVal Value As Double)
                'Do nothing
            End Set
        End Property

        Public Overloads Property Scale As Double
            Get
                Return mvarChi.Scale
            End Get
            Set(ByVal Value As Double)
                ' Any check or clamping of the new scale is left to Chi.
                mvarChi.Scale = Value
            End Set
        End Property


        ''' <summary>
        ''' Reports Chi's shape, set to 3 by the constructor. Writes are discarded, so the shape
        ''' stays fixed.
        ''' </summary>
        Public Overloads Property Shape As Double
            Get
                Shape = mvarChi.Shape
            End Get
            Set(ByVal Value As Double)
                'Do nothing
            End Set
        End Property

        Public Overrides ReadOnly Property Name As String
            Get
                Name = "Maxwell"
            End Get
        End Property

        Public Overrides ReadOnly Property AlternativeNames As StringCollection
            Get
                Dim col As New StringCollection

                col.Add("")
                AlternativeNames = col
            End Get

        End Property

        Public Overrides ReadOnly Property IsSimmetric As Boolean
            Get
                IsSimmetric = False
            End Get
        End Property
        Public Overrides ReadOnly Property IsContinous As Boolean
            Get
                IsContinous = True
            End Get
        End Property
        Public Overrides ReadOnly Property Picture(Optional ByVal Width As Integer = 128, Optional ByVal Height As Integer = 72) As System.Drawing.Bitmap
            Get
                Picture = Nothing
            End Get
        End Property

        ''' <summary>
        ''' Moments and quartiles are read straight from Chi, so they always reflect its current
        ''' Scale.
        ''' </summary>
        Public Overrides ReadOnly Property Mean As Double
            Get
                Mean = mvarChi.Mean
            End Get
        End Property


        Public Overrides ReadOnly Property Median As Double
            Get
                Median = mvarChi.Median
            End Get
        End Property

        Public Overrides ReadOnly Property [Mod] As Double
            Get
                [Mod] = mvarChi.[Mod]
            End Get
        End Property

        Public Overrides ReadOnly Property Variance As Double
            Get
                Variance = mvarChi.Variance
            End Get
        End Property

        Public Overrides ReadOnly Property Skew As Double
            Get
                Skew = mvarChi.Skew
            End Get
        End Property

        Public Overrides ReadOnly Property Kurtosis As Double
            Get
                Kurtosis = mvarChi.Kurtosis
            End Get
        End Property


        Public Overrides ReadOnly Property Quartile1 As Double
            Get
                Quartile1 = mvarChi.Quartile1
            End Get
        End Property

        Public Overrides ReadOnly Property Quartile3 As Double
            Get
                Quartile3 = mvarChi.Quartile3
            End Get
        End Property

        ''' <summary>
        ''' Percents is passed to Chi unchanged, so it follows Chi's convention.
        ''' </summary>
        Public Overrides Function MinCriticalValue(ByVal Percents As Double) As Double
            MinCriticalValue = mvarChi.MinCriticalValue(Percents)
        End Function

        Public Overrides Function MaxCriticalValue(ByVal Percents As Double) As Double
            MaxCriticalValue = mvarChi.MaxCriticalValue(Percents)
        End Function


        Public Overrides Function PDF(ByVal X As Double) As Double
            PDF = mvarChi.PDF(X)
        End Function

        'Density function
        Public Overloads Function PDF(ByVal X As Double, ByVal A As Double) As Double
            'Shape = 3
            'Location = 0
            PDF = mvarChi.PDF(X, 0, A, 3)
        End Function

        ''' <summary>
        ''' Uses the Chi's current parameters, which only the Scale property changes.
        ''' </summary>
        Public Overrides Function CDF(ByVal X As Double) As Double
            CDF = mvarChi.CDF(X)
        End Function

        Public Overloads Function CDF(ByVal X As Double, ByVal A As Double) As Double
            CDF = mvarChi.CDF(X, 0, Scale, 3)
        End Function

    End Class
End Namespace
