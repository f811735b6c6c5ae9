Imports System.Math

Namespace Math.Statistics

    Partial Public Class Distribution

        ''' <summary>Chi characteristic values</summary>
        ''' <param name="DegreesOfFreedom">Degrees of freedom (integer &gt;= 1)</param>
        ''' <param name="Location">Location parameter</param>
        ''' <param name="Scale">Scale parameter &gt; 0</param>
        ''' <returns>Chi characteristic values (mean, median, mod, variance, skewness, kurtosis,
        '''   quartile1, and quartile3)</returns>
        ''' <remarks>See also Martin, Hastings, Evans, and Peacock, Statistical Distributions,
        '''   2000. Mean = <c>Location + (sqrt(c2) * gamma((r+1/2)/2) / gamma(r/2)</c>, Variance
        '''   = <c>Scale squared * (DegreeFreedom - mean terms / variance terms)</c>.</remarks>
        Public Shared Function ChiCV(ByVal Location As Double, ByVal Scale As Double, _
                            ByVal DegreesOfFreedom As Double) _
                       As DistributionCharacteristicValues
            Dim Characteristic As DistributionCharacteristicValues
            Dim MeanTerms As Double
            Dim VarianceTerms As Double

            ' MeanTerms and VarianceTerms are scratch numerator and denominator. Their names do
            ' not match their contents after the mean, and each later block overwrites both.
            With Characteristic
                ' Example with DegreesOfFreedom 2 and Scale 1, where SpecialFunctions.Gamma(1.5) ≈ 0.8862 and
                ' SpecialFunctions.Gamma(1) = 1: mean = Location + 1.4142 * 0.8862 ≈ Location + 1.2533.
                MeanTerms = Sqrt(2) * Scale * SpecialFunctions.Gamma((DegreesOfFreedom + 1) / 2)
                VarianceTerms = SpecialFunctions.Gamma(DegreesOfFreedom / 2)
                .Mean = Location + MeanTerms / VarianceTerms
                ' NaN marks a figure with no formula here. Zero is used for this in the stub
                ' functions below.
                .Median = Double.NaN
                ' Math.Sqrt returns NaN for DegreesOfFreedom below 1, so the mode is NaN there
                ' instead of raising an error. With DegreesOfFreedom 2 it is Location + Scale.
                .Mod = Location + Scale * Sqrt(DegreesOfFreedom - 1)
                MeanTerms = 2 * (SpecialFunctions.Gamma((DegreesOfFreedom + 1) / 2) ^ 2)
                VarianceTerms = (SpecialFunctions.Gamma(DegreesOfFreedom / 2)) ^ 2
                ' Same example, DegreesOfFreedom 2 and Scale 1: variance = 2 - 2 * 0.7854 / 1 ≈
                ' 0.4292.
                .Variance = Scale ^ 2 * (DegreesOfFreedom - MeanTerms / VarianceTerms)
                ' This kurtosis block starts by assigning MeanTerms afresh, so it reads nothing
                ' left by the variance block. Keep that first assignment first if the blocks are
                ' moved.
                MeanTerms = 2 * DegreesOfFreedom * (1 - DegreesOfFreedom) * (SpecialFunctions.Gamma(DegreesOfFreedom / 2) ^ 4)
                MeanTerms = MeanTerms - (24 * (SpecialFunctions.Gamma((DegreesOfFreedom + 1) / 2) ^ 4))
                MeanTerms = MeanTerms + (8 * (2 * DegreesOfFreedom - 1) * (SpecialFunctions.Gamma(DegreesOfFreedom / 2) ^ 2) * (SpecialFunctions.Gamma((DegreesOfFreedom + 1) / 2) ^ 2))
                VarianceTerms = DegreesOfFreedom * (SpecialFunctions.Gamma(DegreesOfFreedom / 2) ^ 2) - 2 * (SpecialFunctions.Gamma((DegreesOfFreedom + 1) / 2) ^ 2)
                VarianceTerms = (VarianceTerms ^ 2)
                .Kurtosis = MeanTerms / VarianceTerms
                ' The skewness block also restarts both scratch variables, so the kurtosis value
                ' above does not feed into it.
                MeanTerms = 4 * (SpecialFunctions.Gamma((DegreesOfFreedom + 1) / 2) ^ 3)
                MeanTerms = MeanTerms + ((SpecialFunctions.Gamma(DegreesOfFreedom / 2) ^ 2) * (SpecialFunctions.Gamma((DegreesOfFreedom + 1) / 2) - 2 * DegreesOfFreedom * SpecialFunctions.Gamma((DegreesOfFreedom + 1) / 2)))
                MeanTerms = Sqrt(2) * MeanTerms
                VarianceTerms = (2 * (SpecialFunctions.Gamma((DegreesOfFreedom + 1) / 2) ^ 2)) / (SpecialFunctions.Gamma(DegreesOfFreedom / 2) ^ 2)
                VarianceTerms = DegreesOfFreedom - VarianceTerms
                VarianceTerms = (SpecialFunctions.Gamma(DegreesOfFreedom / 2) ^ 3) * (VarianceTerms ^ 1.5)
                .Skew = MeanTerms / VarianceTerms
                .Quartile1 = Double.NaN
                .Quartile3 = Double.NaN
            End With
            Return Characteristic
        End Function

        ''' <summary>Double Cosine characteristic values</summary>
        ''' <param name="Location">Location parameter</param>
        ''' <param name="Scale">Scale parameter &gt; 0</param>
        ''' <returns>Double Cosine characteristic values (mean, median, mod, variance, skewness,
        '''   kurtosis, quartile1, and quartile3)</returns>
        ''' <remarks>See also Martin, Hastings, Evans, and Peacock, Statistical Distributions,
        '''   2000. In references, mean = <c>0</c>, median = <c>-Location</c>, mod =
        '''   <c>-Location</c>, variance = <c>1-(6/Pi^2)</c></remarks>
        Public Shared Function CosineCV(ByVal Location As Double, ByVal Scale As Double) _
                                        As DistributionCharacteristicValues
            Dim Characteristic As DistributionCharacteristicValues

            With Characteristic
                .Mod = Location
                .Mean = Location
                .Median = Location
                ' Example with Scale 1: Pi^2 / 3 - 2 ≈ 1.2899.
                .Variance = Scale ^ 2 * (Pi ^ 2 / 3 - 2)
                .Skew = 0
                ' This is excess kurtosis, about -0.594 for any Scale, so it stays constant. The
                ' Gamma and exponential functions also report excess kurtosis.
                .Kurtosis = (-6 * (Pi ^ 4 - 90)) / (5 * ((Pi ^ 2 - 6) ^ 2))
                ' The quartiles sit symmetrically about Location, which matches Skew = 0. Only the
                ' Scale multiple changes them.
                .Quartile1 = Location - 0.8317 * Scale
                .Quartile3 = Location + 0.8317 * Scale
            End With
            Return Characteristic
        End Function

        ''' <summary>Double gamma characteristic values</summary>
        ''' <param name="Location">Location parameter</param>
        ''' <param name="Scale">Scale parameter &gt; 0</param>
        ''' <param name="Shape">Shape parameter &gt; 0</param>
        ''' <returns>Double gamma characteristic values (mean, median, mod, variance, skewness, kurtosis,
        '''   quartile1, and quartile3)</returns>
        ''' <remarks>See also Martin, Hastings, Evans, and Peacock, Statistical Distributions,
        '''   2000.</remarks>
        Public Shared Function DoubleGammaCV(ByVal Location As Double, ByVal Scale As Double, _
                            ByVal Shape As Double) _
                       As DistributionCharacteristicValues
            Dim Characteristic As DistributionCharacteristicValues

            With Characteristic
                ' The distribution is symmetric about Location, so mean and median both equal
                ' Location and Skew is 0.
                .Mean = Location
                .Median = Location
                .Mod = Double.NaN
                ' Example with Shape 2 and Scale 1: variance = 2 * 3 * 1 = 6.
                .Variance = Shape * (Shape + 1) * Scale ^ 2
                .Skew = 0
                .Kurtosis = Double.NaN
                .Quartile1 = Double.NaN
                .Quartile3 = Double.NaN
            End With
            Return Characteristic
        End Function


        ''' <summary>Double weibull characteristic values</summary>
        ''' <param name="Location">Location parameter</param>
        ''' <param name="Scale">Scale parameter &gt; 0</param>
        ''' <param name="Shape">Shape parameter &gt; 0</param>
        ''' <returns>Double weibull characteristic values (mean, median, mod, variance, skewness,
        '''   kurtosis, quartile1, and quartile3)</returns>
        Public Shared Function DoubleWeinbullCV(ByVal Location As Double, ByVal Scale As Double, _
                            ByVal Shape As Double) _
                       As DistributionCharacteristicValues
            Dim Characteristic As DistributionCharacteristicValues

            With Characteristic
                ' The distribution is symmetric about Location, so mean and median both equal
                ' Location and Skew is 0.
                .Mean = Location
                .Median = Location
                .Mod = Double.NaN
                ' Example with Shape 1: SpecialFunctions.Gamma(3) = 2, so variance = 2 * Scale^2. With Shape 2,
                ' SpecialFunctions.Gamma(2) = 1 and variance = Scale^2.
                .Variance = SpecialFunctions.Gamma((Shape + 2) / Shape) * Scale ^ 2
                .Skew = 0
                .Kurtosis = Double.NaN
                .Quartile1 = Double.NaN
                .Quartile3 = Double.NaN
            End With
            Return Characteristic
        End Function

        ''' <summary>Extreme value at Lower bound characteristic values</summary>
        ''' <param name="Location">Location parameter</param>
        ''' <param name="Scale">Scale parameter &gt; 0</param>
        ''' <param name="Shape">Shape parameter &gt; 0</param>
        ''' <returns>Extreme value at lower bound characteristic values (mean, median, mod,
        '''   variance, skewness, kurtosis, quartile1, and quartile3)</returns>
        Public Shared Function ExtremeLBCV(ByVal Location As Double, ByVal Scale As Double, _
                            ByVal Shape As Double) _
                       As DistributionCharacteristicValues
            Dim Characteristic As DistributionCharacteristicValues

            ' All eight figures are zero whatever the arguments, because no formula is supplied. A
            ' caller cannot tell these apart from a computed zero.
            With Characteristic
                .Mean = 0
                .Median = 0
                .Mod = 0
                .Variance = 0
                .Skew = 0
                .Kurtosis = 0
                .Quartile1 = 0
                .Quartile3 = 0
            End With
            Return Characteristic
        End Function

        ''' <summary>Extreme value characteristic values</summary>
        ''' <param name="Location">Location parameter</param>
        ''' <param name="Scale">Scale parameter &gt; 0</param>
        ''' <returns>Extreme value characteristic values (mean, median, mod, variance, skewness,
        '''   kurtosis, quartile1, and quartile3)</returns>
        Public Shared Function ExtremeValueCV(ByVal Location As Double, _
                            ByVal Scale As Double) _
                       As DistributionCharacteristicValues
            Dim Characteristic As DistributionCharacteristicValues

            ' No formula is supplied, so every figure is zero and Location and Scale are not read.
            With Characteristic
                .Mean = 0
                .Median = 0
                .Mod = 0
                .Variance = 0
                .Skew = 0
                .Kurtosis = 0
                .Quartile1 = 0
                .Quartile3 = 0
            End With
            Return Characteristic
        End Function

        ''' <summary>Exponential characteristic values</summary>
        ''' <param name="Location">Location parameter</param>
        ''' <param name="Scale">Scale parameter &gt; 0</param>
        ''' <returns>Exponential characteristic values (mean, median, mod, variance, skewness,
        '''   kurtosis, quartile1, and quartile3)</returns>
        Public Shared Function ExponentialCV(ByVal Location As Double, ByVal Scale As Double) _
                       As DistributionCharacteristicValues
            Dim Characteristic As DistributionCharacteristicValues

            With Characteristic
                .Mean = Location + Scale
                ' The median sits below the mean (Location + Scale) because the distribution is
                ' right-skewed.
                .Median = Location + Scale * System.Math.Log(2)
                .Mod = Location
                .Variance = Scale ^ 2
                .Skew = 2
                ' This is excess kurtosis: 6 for every Scale. The skewness above is 2 for every
                ' Scale.
                .Kurtosis = 6
                ' System.Math.Log(1 / (1 - p)) gives the p quantile above Location. For p = 0.25 this is Scale
                ' * System.Math.Log(4/3), and for p = 0.75 it is Scale * System.Math.Log(4).
                .Quartile1 = Location + Scale * System.Math.Log(1 / (1 - 0.25))
                .Quartile3 = Location + Scale * System.Math.Log(1 / (1 - 0.75))
            End With
            Return Characteristic
        End Function

        ''' <summary>F characteristic values.</summary>
        ''' <param name="DegreesOfFreedomA">Numerator degrees of freedom (integer &gt;= 1)</param>
        ''' <param name="DegreesOfFreedomB">Denominator degrees of freedom (integer &gt;= 1)</param>
        ''' <returns>F characteristic values (mean, median, mod, variance, skewness, kurtosis,
        '''   quartile1, and quartile3)</returns>
        Public Shared Function FCV(ByVal DegreesOfFreedomA As Integer, _
                            ByVal DegreesOfFreedomB As Integer) _
                       As DistributionCharacteristicValues
            Dim Characteristic As DistributionCharacteristicValues

            ' No formula is supplied. Both degrees of freedom are ignored and every figure stays
            ' zero.
            With Characteristic
                .Mean = 0
                .Median = 0
                .Mod = 0
                .Variance = 0
                .Kurtosis = 0
                .Skew = 0
                .Quartile1 = 0
                .Quartile3 = 0
            End With
            Return Characteristic
        End Function

        ''' <summary>Fisk characteristic values</summary>
        ''' <param name="Location">Location parameter</param>
        ''' <param name="Scale">Scale parameter &gt; 0</param>
        ''' <param name="Shape">Shape parameter &gt; 0 </param>
        ''' <returns>Fisk characteristic values (mean, median, mod, variance, skewness, kurtosis,
        '''   quartile1, and quartile3)</returns>
        Public Shared Function FiskCV(ByVal Location As Double, ByVal Scale As Double, _
                            ByVal Shape As Double) _
                       As DistributionCharacteristicValues
            Dim Characteristic As DistributionCharacteristicValues

            ' Location, Scale and Shape are not read. Every figure is zero because no formula is
            ' supplied.
            With Characteristic
                .Mean = 0
                .Median = 0
                .Mod = 0
                .Variance = 0
                .Skew = 0
                .Kurtosis = 0
                .Quartile1 = 0
                .Quartile3 = 0
            End With
            Return Characteristic
        End Function

        ''' <summary>Folded normal characteristic values</summary>
        ''' <param name="Location">Location parameter</param>
        ''' <param name="Scale">Scale parameter &gt; 0</param>
        ''' <returns>Folded Normal characteristic values (mean, median, mod, variance, skewness,
        '''   kurtosis, quartile1, and quartile3)</returns>
        Public Shared Function FoldedNormalCV(ByVal Location As Double, ByVal Scale As Double) _
                       As DistributionCharacteristicValues
            Dim Characteristic As DistributionCharacteristicValues

            ' No formula is supplied, so zero is returned for all eight figures.
            With Characteristic
                .Mean = 0
                .Median = 0
                .Mod = 0
                .Variance = 0
                .Skew = 0
                .Kurtosis = 0
                .Quartile1 = 0
                .Quartile3 = 0
            End With
            Return Characteristic
        End Function

        ''' <summary>Gamma characteristic values</summary>
        ''' <param name="Location">Location parameter</param>
        ''' <param name="Scale">Scale parameter &gt; 0</param>
        ''' <param name="Shape">Shape parameter &gt; 0</param>
        ''' <returns>Gamma characteristic values (mean, median, mod, variance, skewness, kurtosis,
        '''   quartile1, and quartile3)</returns>
        Public Shared Function GammaCV(ByVal Location As Double, ByVal Scale As Double, _
                            ByVal Shape As Double) _
                       As DistributionCharacteristicValues
            Dim Characteristic As DistributionCharacteristicValues

            With Characteristic
                .Mean = Location + Scale * Shape
                .Median = Double.NaN
                ' For Shape below 1 this is less than Location. Example with Scale 2 and Shape 3:
                ' mean Location + 6, mode Location + 4, variance 12, skew ≈ 1.155, kurtosis 2.
                .Mod = Location + Scale * (Shape - 1)
                .Variance = Scale ^ 2 * Shape
                ' Kurtosis and skewness depend only on Shape, not on Location or Scale.
                .Kurtosis = 6 / Shape
                .Skew = 2 / Sqrt(Shape)
                .Quartile1 = Double.NaN
                .Quartile3 = Double.NaN
            End With
            Return Characteristic
        End Function

        ''' <summary>Generalized logistic characteristic values</summary>
        ''' <param name="Location">Location parameter</param>
        ''' <param name="Scale">Scale parameter &gt; 0</param>
        ''' <param name="Shape">Shape parameter &gt; 0</param>
        ''' <returns>Generalized logistic characteristic values (mean, median, mod, variance,
        '''   skewness, kurtosis, quartile1, and quartile3)</returns>
        ''' <remarks>See also Martin, Hastings, Evans, and Peacock, Statistical Distributions,
        '''   2000. Not available for 'A'.</remarks>
        Public Shared Function GeneralizedLogisticCV(ByVal Location As Double, ByVal Scale As Double, _
                            ByVal Shape As Double) _
                       As DistributionCharacteristicValues
            Dim Characteristic As DistributionCharacteristicValues

            ' No formula is supplied. All figures are zero regardless of the parameters.
            With Characteristic
                .Mod = 0
                .Mean = 0
                .Median = 0
                .Variance = 0
                .Skew = 0
                .Kurtosis = 0
                .Quartile1 = 0
                .Quartile3 = 0
            End With
            Return Characteristic
        End Function

        ''' <summary>Geometric characteristic values</summary>
        ''' <param name="NumberOfTrials">Number of trials parameter in [0, 1]</param>
        ''' <returns>Geometric characteristic values (mean, median, mod, variance, skewness,
        '''   kurtosis, quartile1, and quartile3)</returns>
        ''' <remarks>See also Martin, Hastings, Evans, and Peacock, Statistical Distributions,
        '''   2000. Mod is approached as trials approaches 0.</remarks>
        Public Shared Function GeometricCV(ByVal NumberOfTrials As Double) _
                       As DistributionCharacteristicValues
            Dim Characteristic As DistributionCharacteristicValues

            With Characteristic
                ' With NumberOfTrials 0 this Double division yields Infinity rather than raising
                ' an error. With 0.25 the mean is 4.
                .Mean = 1 / NumberOfTrials
                .Median = (1 - NumberOfTrials) / NumberOfTrials ^ 2
                .Mod = 1
                .Variance = Double.NaN
                .Skew = Double.NaN
                .Kurtosis = Double.NaN
                .Quartile1 = Double.NaN
                .Quartile3 = Double.NaN
            End With
            Return Characteristic
        End Function

        ''' <summary>Gompertz characteristic values</summary>
        ''' <param name="Location">Location parameter</param>
        ''' <param name="Scale">Scale parameter &gt; 0</param>
        ''' <returns>Gompertz characteristic values (mean, median, mod, variance, skewness,
        '''   kurtosis, quartile1, and quartile3)</returns>
        Public Shared Function GompertzCV(ByVal Location As Double, ByVal Scale As Double) _
                       As DistributionCharacteristicValues
            Dim Characteristic As DistributionCharacteristicValues

            ' No formula is supplied. Location and Scale are ignored and all figures are zero.
            With Characteristic
                .Mean = 0
                .Median = 0
                .Mod = 0
                .Variance = 0
                .Skew = 0
                .Kurtosis = 0
                .Quartile1 = 0
                .Quartile3 = 0
            End With
            Return Characteristic
        End Function


    End Class
End Namespace
