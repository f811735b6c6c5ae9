' Gives per-kind facts about the distributions in Distribution.DistributionTypeEnum and converts
' between those enum values and text. The shared Name property is the one source of display
' strings. GetEnumByName walks every enum value in declaration order, calls Name for each and
' compares without regard to case, so the two must stay in step. AlternativeNames feeds
' GetEnumByAlternativeName in the same way, with one collection per enum value. Both lookups
' return the enum value as an Integer, or -1 when nothing matches, and nothing is stored between
' calls.
Imports Cydalio.Common.Strings

Namespace Math.Statistics
    ''' <summary>
    ''' Has no fields. The properties are Shared, but the two lookup functions are instance methods,
    ''' so callers need a DistributionInfo object even though those functions read no instance
    ''' state.
    ''' </summary>
    Public Class DistributionInfo

#Region "Properties"
        ''' <summary>
        ''' Returns the readable label of a distribution kind, e.g. StudentT gives "Student-T" and
        ''' DoubleGamma gives "Double gamma". These labels, not the enum identifiers, are what
        ''' GetEnumByName accepts.
        ''' </summary>
        Public Shared ReadOnly Property Name(ByVal DistributionType As Distribution.DistributionTypeEnum) As String
            Get
                Dim Dummy As String = ""

                ' Matching is by value, so the order of the Case lines does not matter (Binomial
                ' sits after Cosine here). An Integer cast to the enum that has no member matches
                ' no Case and leaves Dummy at its initial value.
                Select Case DistributionType

                    Case Distribution.DistributionTypeEnum.Bernoulli
                        Dummy = "Bernoulli"
                    Case Distribution.DistributionTypeEnum.Beta
                        Dummy = "Beta"
                    Case Distribution.DistributionTypeEnum.Bradford
                        Dummy = "Bradford"
                    Case Distribution.DistributionTypeEnum.Burr
                        Dummy = "Burr"
                    Case Distribution.DistributionTypeEnum.Cauchy
                        Dummy = "Cauchy"
                    Case Distribution.DistributionTypeEnum.Chi
                        Dummy = "Chi"
                    Case Distribution.DistributionTypeEnum.Cosine
                        Dummy = "Cosine"
                    Case Distribution.DistributionTypeEnum.Binomial
                        Dummy = "Binomial"
                    Case Distribution.DistributionTypeEnum.DoubleGamma
                        Dummy = "Double gamma"
                    Case Distribution.DistributionTypeEnum.DoubleWeinbull
                        Dummy = "Double Weinbull"
                    Case Distribution.DistributionTypeEnum.Exponential
                        Dummy = "Exponential"
                    Case Distribution.DistributionTypeEnum.ExtremeLB
                        Dummy = "Extreme LB"
                    Case Distribution.DistributionTypeEnum.ExtremeValue
                        Dummy = "Extreme value"
                    Case Distribution.DistributionTypeEnum.F
                        Dummy = "F"
                    Case Distribution.DistributionTypeEnum.Fisk
                        Dummy = "Fisk"
                    Case Distribution.DistributionTypeEnum.FoldedNormal
                        Dummy = "Folded normal"
                    Case Distribution.DistributionTypeEnum.Gamma
                        Dummy = "Gamma"
                    Case Distribution.DistributionTypeEnum.GeneralizedGamma
                        Dummy = "Generalized gamma"
                    Case Distribution.DistributionTypeEnum.GeneralizedLogistic
                        Dummy = "Generalized logistic"
                    Case Distribution.DistributionTypeEnum.Geometric
                        Dummy = "Geometric"
                    Case Distribution.DistributionTypeEnum.Gompertz
                        Dummy = "Gompertz"
                    Case Distribution.DistributionTypeEnum.HalfNormal
                        Dummy = "Half-normal"
                    Case Distribution.DistributionTypeEnum.HyperbolicSecant
                        Dummy = "Hyperbolic secant"
                    Case Distribution.DistributionTypeEnum.InverseNormal
                        Dummy = "Inverse Normal"
                    Case Distribution.DistributionTypeEnum.Laplace
                        Dummy = "Laplace"
                    Case Distribution.DistributionTypeEnum.Logistic
                        Dummy = "Logistic"
                    Case Distribution.DistributionTypeEnum.LogNormal
                        Dummy = "Log-normal"
                    Case Distribution.DistributionTypeEnum.Nakagami
                        Dummy = "Nakagami"
                    Case Distribution.DistributionTypeEnum.Normal
                        Dummy = "Normal"
                    Case Distribution.DistributionTypeEnum.Pareto
                        Dummy = "Paretto"
                    Case Distribution.DistributionTypeEnum.Poisson
                        Dummy = "Poisson"
                    Case Distribution.DistributionTypeEnum.Rayleigh
                        Dummy = "Rayleigh"
                    Case Distribution.DistributionTypeEnum.Reciprocal
                        Dummy = "Reciprocal"
                    Case Distribution.DistributionTypeEnum.Rectangular
                        Dummy = "Rectangular"
                    Case Distribution.DistributionTypeEnum.Semicircular
                        Dummy = "Semicircular"
                    Case Distribution.DistributionTypeEnum.StudentT
                        Dummy = "Student-T"
                    Case Distribution.DistributionTypeEnum.Triangular
                        Dummy = "Triangular"
                    Case Distribution.DistributionTypeEnum.Weinbull
                        Dummy = "Weinbull"
                End Select

                ' Whatever Dummy holds is returned unchanged. Editing a label above changes which
                ' text GetEnumByName resolves, so a name saved under the old label would then give
                ' -1.
                Dim PublicName As String = Dummy
                Return PublicName
            End Get
        End Property

        ''' <summary>
        ''' Creates a new collection on every call, so a caller that adds to the returned collection
        ''' does not change what later calls or GetEnumByAlternativeName see.
        ''' </summary>
        Public Shared ReadOnly Property AlternativeNames(ByVal DistributionType As Distribution.DistributionTypeEnum) As StringCollection
            Get
                Dim StringCollection As New StringCollection
                Return StringCollection
            End Get
        End Property
        ''' <summary>
        ''' Gets a boolean value indicating if the specified distribution is simmetric
        ''' </summary>
        Public Shared ReadOnly Property IsSimmetric(ByVal DistributionType As Distribution.DistributionTypeEnum) As Boolean
            Get
                Select Case DistributionType

                    Case Distribution.DistributionTypeEnum.Bernoulli
                    Case Distribution.DistributionTypeEnum.Beta
                    Case Distribution.DistributionTypeEnum.Binomial
                    Case Distribution.DistributionTypeEnum.Bradford
                    Case Distribution.DistributionTypeEnum.Burr
                    Case Distribution.DistributionTypeEnum.Cauchy
                    Case Distribution.DistributionTypeEnum.Chi
                    Case Distribution.DistributionTypeEnum.Cosine
                    Case Distribution.DistributionTypeEnum.DoubleGamma
                    Case Distribution.DistributionTypeEnum.DoubleWeinbull
                    Case Distribution.DistributionTypeEnum.Exponential
                    Case Distribution.DistributionTypeEnum.ExtremeLB
                    Case Distribution.DistributionTypeEnum.ExtremeValue
                    Case Distribution.DistributionTypeEnum.F
                    Case Distribution.DistributionTypeEnum.Fisk
                    Case Distribution.DistributionTypeEnum.FoldedNormal
                    Case Distribution.DistributionTypeEnum.Gamma
                    Case Distribution.DistributionTypeEnum.GeneralizedLogistic
                    Case Distribution.DistributionTypeEnum.Geometric
                    Case Distribution.DistributionTypeEnum.Gompertz
                    Case Distribution.DistributionTypeEnum.HalfNormal
                    Case Distribution.DistributionTypeEnum.HyperbolicSecant
                    Case Distribution.DistributionTypeEnum.InverseNormal
                    Case Distribution.DistributionTypeEnum.Laplace
                    Case Distribution.DistributionTypeEnum.Logistic
                    Case Distribution.DistributionTypeEnum.LogNormal
                    Case Distribution.DistributionTypeEnum.Nakagami
                    Case Distribution.DistributionTypeEnum.Normal
                    Case Distribution.DistributionTypeEnum.Pareto
                    Case Distribution.DistributionTypeEnum.Poisson
                    Case Distribution.DistributionTypeEnum.Rayleigh
                    Case Distribution.DistributionTypeEnum.Reciprocal
                    Case Distribution.DistributionTypeEnum.Rectangular
                    Case Distribution.DistributionTypeEnum.Semicircular
                    Case Distribution.DistributionTypeEnum.StudentT
                    Case Distribution.DistributionTypeEnum.Triangular
                    Case Distribution.DistributionTypeEnum.Weinbull
                End Select
                ' Return Nothing in a Boolean property yields False, and no branch of the Select
                ' above sets a value, so this is the value every call returns.
                Return Nothing
            End Get
        End Property
        ''' <summary>
        ''' Gets a boolean value indicating if the specified distribution is continue or discrete
        ''' </summary>
        Public Shared ReadOnly Property IsContinous(ByVal DistributionType As Distribution.DistributionTypeEnum) As Boolean
            Get
                Select Case DistributionType

                    Case Distribution.DistributionTypeEnum.Bernoulli
                    Case Distribution.DistributionTypeEnum.Beta
                    Case Distribution.DistributionTypeEnum.Binomial
                    Case Distribution.DistributionTypeEnum.Bradford
                    Case Distribution.DistributionTypeEnum.Burr
                    Case Distribution.DistributionTypeEnum.Cauchy
                    Case Distribution.DistributionTypeEnum.Chi
                    Case Distribution.DistributionTypeEnum.Cosine
                    Case Distribution.DistributionTypeEnum.DoubleGamma
                    Case Distribution.DistributionTypeEnum.DoubleWeinbull
                    Case Distribution.DistributionTypeEnum.Exponential
                    Case Distribution.DistributionTypeEnum.ExtremeLB
                    Case Distribution.DistributionTypeEnum.ExtremeValue
                    Case Distribution.DistributionTypeEnum.F
                    Case Distribution.DistributionTypeEnum.Fisk
                    Case Distribution.DistributionTypeEnum.FoldedNormal
                    Case Distribution.DistributionTypeEnum.Gamma
                    Case Distribution.DistributionTypeEnum.GeneralizedLogistic
                    Case Distribution.DistributionTypeEnum.Geometric
                    Case Distribution.DistributionTypeEnum.Gompertz
                    Case Distribution.DistributionTypeEnum.HalfNormal
                    Case Distribution.DistributionTypeEnum.HyperbolicSecant
                    Case Distribution.DistributionTypeEnum.InverseNormal
                    Case Distribution.DistributionTypeEnum.Laplace
                    Case Distribution.DistributionTypeEnum.Logistic
                    Case Distribution.DistributionTypeEnum.LogNormal
                    Case Distribution.DistributionTypeEnum.Nakagami
                    Case Distribution.DistributionTypeEnum.Normal
                    Case Distribution.DistributionTypeEnum.Pareto
                    Case Distribution.DistributionTypeEnum.Poisson
                    Case Distribution.DistributionTypeEnum.Rayleigh
                    Case Distribution.DistributionTypeEnum.Reciprocal
                    Case Distribution.DistributionTypeEnum.Rectangular
                    Case Distribution.DistributionTypeEnum.Semicircular
                    Case Distribution.DistributionTypeEnum.StudentT
                    Case Distribution.DistributionTypeEnum.Triangular
                    Case Distribution.DistributionTypeEnum.Weinbull
                End Select
                ' As in IsSimmetric, Nothing converts to the Boolean default False, and that is
                ' what the getter returns for each kind.
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Linear search over the 38 kinds, comparing upper-cased text. For example, "half-NORMAL"
        ''' becomes "HALF-NORMAL", equals the upper-cased Name(HalfNormal), and returns 21, while
        ''' the identifier "HalfNormal" matches no label and returns -1.
        ''' </summary>
        Public Function GetEnumByName(ByVal Name As String) As Integer
            Dim Res As Integer

            ' An enum loop variable steps through the consecutive values 0 to 37, so every member
            ' is visited once in declaration order.
            For Dist As Distribution.DistributionTypeEnum = Distribution.DistributionTypeEnum.Bernoulli To Distribution.DistributionTypeEnum.Weinbull
                ' Name is recomputed through the Shared property on each pass. ToUpper on both
                ' sides makes the match case-insensitive under the current culture. A Nothing
                ' argument throws NullReferenceException on the first pass.
                If DistributionInfo.Name(Dist).ToUpper = Name.ToUpper Then
                    ' The enum widens to Integer here, and the function returns at the first
                    ' match; the labels in Name are distinct, so at most one kind can match.
                    Res = Dist
                    Return Res
                End If
            Next

            ' -1 signals no match and cannot collide with a real kind, because enum values start
            ' at 0.
            Res = -1
            Return Res
        End Function

        ''' <summary>
        ''' Same scan as GetEnumByName, but over each kind's AlternativeNames collection. It returns
        ''' the first kind in enum order that lists a matching name, so if two kinds shared an
        ''' alternative name the earlier one would win.
        ''' </summary>
        Public Function GetEnumByAlternativeName(ByVal Name As String) As Integer
            Dim Res As Integer
            Dim S As StringCollection

            For Dist As Distribution.DistributionTypeEnum = Distribution.DistributionTypeEnum.Bernoulli To Distribution.DistributionTypeEnum.Weinbull
                ' AlternativeNames builds a new collection on each call, so this creates one
                ' collection for every kind visited.
                S = AlternativeNames(Dist)
                ' For an empty collection, Count - 1 is -1, so the inner loop body does not run
                ' and the scan moves on to the next kind.
                For I As Integer = 0 To S.Count - 1
                    ' Name is first used here, so a Nothing argument throws only once some kind's
                    ' collection has at least one entry to compare against.
                    If S(I).ToUpper = Name.ToUpper Then
                        Res = Dist
                        Return Res
                    End If
                Next
            Next

            ' Reached only after every kind's collection has been searched without a
            ' case-insensitive match.
            Res = -1
            Return Res
        End Function

#End Region

    End Class


End Namespace
