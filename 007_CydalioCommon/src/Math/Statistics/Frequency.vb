' Summarizes a binned table: each bin has a count and a row of bounds, and the constructor takes
' these with the raw-data mean, median and standard deviation and derives the total, sorted
' counts, extreme counts and statistics of the counts. Lookups by data value scan the bound rows
' for the first bin whose column 0 is at most the value and whose column 1 is at least it, then
' reuse the matching index overload. Distribution members pass a bin index as X to functions
' imported from the Distribution module, mostly with the frequency median and standard deviation.
' They scale the result by the total count to get an expected count, which the error,
' squared-error and chi-square members compare with the observed counts. Nothing changes after
' construction, so members can be called in any order.
Option Explicit On
Option Strict On

Imports Cydalio.Common.Math.Statistics.Distribution

Namespace Math.Statistics

    ''' <summary>
    ''' Holds one count per bin and, for each bin, a row of DataRanges whose columns 0 and 1 are
    ''' used by the lookups below. Every total and statistic is fixed in the constructor, and the
    ''' class has no setters.
    ''' </summary>
    Public Class Frequency
        ''' <summary>
        ''' Number of bins, taken from the bounds of the counts array, so it is the length of that
        ''' array; every index loop and index guard is measured against it.
        ''' </summary>
        Private mvaFrequencyMemberCount As Integer
        ''' <summary>
        ''' Sum of every bin count, the total number of raw data points; relative frequencies divide
        ''' by it and expected counts multiply by it.
        ''' </summary>
        Private mvarDataMemberCount As Integer
        ''' <summary>
        ''' Raw-data statistics exactly as the caller supplied them; nothing here recomputes or
        ''' checks them against the bins.
        ''' </summary>
        Private mvarDataMean, mvarDataMedian, mvarDataStdDev As Double
        ''' <summary>
        ''' Smallest and largest bin count and their difference, read from the sorted counts; for
        ''' counts {3, 5, 2} they are 2, 5 and 3.
        ''' </summary>
        Private mvarFrequencyMinimum, mvarFrequencyMaximum, mvarFrequencyInterval As Integer
        ''' <summary>
        ''' Statistics of the bin counts treated as a data set of their own, not of the raw values;
        ''' the median and standard deviation here are what almost every distribution call receives.
        ''' </summary>
        Private mvarFrequencyMean, mvarFrequencyMedian, mvarFrequencySkew, mvarFrequencyKurtosis, mvarFrequencyStdDev As Double
        ''' <summary>
        ''' One row per bin, with row i matching count i; the lookups treat column 0 as the lower
        ''' bound and column 1 as the upper bound, both inclusive.
        ''' </summary>
        Private mvarDataRanges(,) As Double
        ''' <summary>
        ''' Counts in the caller's order, so index i here and row i of the ranges describe the same
        ''' bin.
        ''' </summary>
        Private mvarFrequencyValues() As Integer
        ''' <summary>
        ''' The same counts in ascending order, used for the minimum, the maximum and every
        ''' percentile rank.
        ''' </summary>
        Private mvarFrequencyValuesOrdered() As Integer

        'initialization routine
        Public Sub New(ByVal DataRanges(,) As Double, ByVal FrequencyValues() As Integer, ByVal DataMean As Double, ByVal DataMedian As Double, ByVal DataStdDev As Double)
            ' The loops below start at the array's lower bound, but the copy into vData and every
            ' other member index from 0, so the counts array is expected to be zero-based and to
            ' have as many rows in DataRanges as it has elements.
            Dim vIndex As Integer
            Dim vData() As Double
            Dim vDataInfo As DescriptiveStatistics
            ' Cleared explicitly because the loop below accumulates into it.
            mvarDataMemberCount = 0
            mvarDataStdDev = DataStdDev
            mvarDataMean = DataMean
            mvarDataMedian = DataMedian
            mvarDataRanges = DataRanges
            mvarFrequencyValues = FrequencyValues
            ' Inclusive bounds need the +1: an array dimensioned 0 To 4 gives 4 - 0 + 1 = 5 bins.
            mvaFrequencyMemberCount = UBound(mvarFrequencyValues) - LBound(mvarFrequencyValues) + 1
            For vIndex = LBound(mvarFrequencyValues) To UBound(mvarFrequencyValues)
                ' Running total of the counts, e.g. {3, 5, 2} gives 10.
                mvarDataMemberCount += mvarFrequencyValues(vIndex)
            Next
            ' Option Strict On requires the explicit CType to Integer(). The next two lines take
            ' the first element as the minimum and the last as the maximum, so the result must be
            ' in ascending order.
            mvarFrequencyValuesOrdered = CType(Standard.SortNumericArray(mvarFrequencyValues), Integer())
            mvarFrequencyMinimum = mvarFrequencyValuesOrdered(LBound(mvarFrequencyValuesOrdered))
            mvarFrequencyMaximum = mvarFrequencyValuesOrdered(UBound(mvarFrequencyValuesOrdered))
            ' With {3, 5, 2} sorted to {2, 3, 5}, the interval is 5 - 2 = 3.
            mvarFrequencyInterval = mvarFrequencyMaximum - mvarFrequencyMinimum
            ' Sized to the same number of elements as the counts, indexed from 0.
            ReDim vData(UBound(mvarFrequencyValues) - LBound(mvarFrequencyValues))
            For vIndex = LBound(mvarFrequencyValues) To UBound(mvarFrequencyValues)
                ' Widens each Integer count to Double because DescriptiveStatistics is built from
                ' a Double array; the shared index is why the counts array must start at 0.
                vData(vIndex) = mvarFrequencyValues(vIndex)
            Next
            ' The statistics object sees bin counts, not raw values, so the five results below
            ' describe how counts vary across bins.
            vDataInfo = New DescriptiveStatistics(vData)
            mvarFrequencyMean = vDataInfo.MeanAverage
            mvarFrequencyMedian = vDataInfo.Median
            mvarFrequencySkew = vDataInfo.Skew
            mvarFrequencyKurtosis = vDataInfo.Kurtosis
            mvarFrequencyStdDev = vDataInfo.StdDev
            ' Only the copied numbers are kept; the statistics object is not referenced again.
            vDataInfo = Nothing
        End Sub

        'Information for underlying raw data
        Public ReadOnly Property DataMemberCount() As Integer
            Get
                Return mvarDataMemberCount
            End Get
        End Property
        Public ReadOnly Property DataStdDev() As Double
            Get
                Return mvarDataStdDev
            End Get
        End Property
        Public ReadOnly Property DataMean() As Double
            Get
                Return mvarDataMean
            End Get
        End Property
        Public ReadOnly Property DataMedian() As Double
            Get
                Return mvarDataMedian
            End Get
        End Property

        'Data Ranges/Ranks information
        Public ReadOnly Property DataRanges() As Double(,)
            Get
                ' Returns the array the instance holds, not a copy, so a caller writing into it
                ' changes what every range lookup and midpoint finds.
                DataRanges = mvarDataRanges
            End Get
        End Property
        Public ReadOnly Property DataRangeStep() As Double
            Get
                ' This is the width of the first bin only, e.g. row 0 with columns 0 and 1 at 10
                ' and 15 gives 5. It holds for every bin only when all bins are equally wide.
                Return mvarDataRanges(0, 1) - mvarDataRanges(0, 0)
            End Get
        End Property
        Default Public ReadOnly Property Data(ByVal Index As Integer) As Double
            Get
                ' Midpoint of the bin's two bounds, e.g. row (10, 15) gives 12.5.
                Dim vData As Double
                Dim vFound As Boolean
                ' Only the upper end is tested; an Index of FrequencyMemberCount or more yields -1
                ' instead of reading the array.
                vFound = Index < mvaFrequencyMemberCount
                If vFound Then
                    vData = (mvarDataRanges(Index, 0) + mvarDataRanges(Index, 1)) / 2
                Else
                    vData = -1
                End If
                Return vData
            End Get
        End Property
        Public ReadOnly Property DataFromDistribution(ByVal DataValue As Double, _
        Optional ByVal DistributionType As DistributionTypeEnum = DistributionTypeEnum.Normal, _
        Optional ByVal Parameters() As Double = Nothing) As Double
            Get
                ' Returns the data value times the density from FrequencyPDF, where X is the index
                ' of the bin holding the value and not the value itself. For 12.5 in bin 2 with a
                ' density of 0.2 at X = 2, the result is 12.5 * 0.2 = 2.5.
                Dim vFrequencyFromDistribution As Double
                Dim vFrequencyPDF As Double
                Dim vIndex As Double
                ' Declared Double so it can go straight to FrequencyPDF's X; a value in no bin
                ' gives -1, which is evaluated as X = -1.
                vIndex = FrequencyIndex(DataValue)
                vFrequencyPDF = Me.FrequencyPDF(vIndex, DistributionType, Parameters)
                vFrequencyFromDistribution = DataValue * vFrequencyPDF
                Return vFrequencyFromDistribution
            End Get
        End Property

        'Data Distribution type functions.
        Public ReadOnly Property DataDistributionError(ByVal DataValue As Double, _
        Optional ByVal DistributionType As DistributionTypeEnum = DistributionTypeEnum.Normal, _
        Optional ByVal Parameters() As Double = Nothing) As Double
            Get
                ' Difference between the value and DataFromDistribution, i.e. value times (1 -
                ' density); with 12.5 and a density of 0.2 this is 12.5 - 2.5 = 10.
                Dim vError As Double
                vError = DataValue - DataFromDistribution(DataValue, DistributionType, Parameters)
                Return vError
            End Get
        End Property
        Public ReadOnly Property DataDistributionError(Optional ByVal DistributionType As DistributionTypeEnum = DistributionTypeEnum.Normal, _
        Optional ByVal Parameters() As Double = Nothing) As Double
            Get
                ' Signed sum of the per-value errors taken at every bin midpoint, so positive and
                ' negative errors cancel each other.
                Dim vError As Double
                Dim vIndex, vIndexMin, vIndexMax As Integer
                vIndexMax = mvaFrequencyMemberCount - 1
                ' vIndexMin is never assigned, so it keeps the Integer default 0 and the loop
                ' covers bins 0 through FrequencyMemberCount - 1; the same holds in every loop
                ' below that leaves it unset.
                For vIndex = vIndexMin To vIndexMax
                    vError += DataDistributionError(Me.Data(vIndex), DistributionType, Parameters)
                Next
                Return vError
            End Get
        End Property
        Public ReadOnly Property DataDistributionErrors(Optional ByVal DistributionType As DistributionTypeEnum = DistributionTypeEnum.Normal, _
        Optional ByVal Parameters() As Double = Nothing) As Double()
            Get
                ' One entry per bin, in bin order, each the error at that bin's midpoint from
                ' Data.
                Dim vErrors() As Double
                Dim vIndex, vIndexMin, vIndexMax As Integer
                ReDim vErrors(mvaFrequencyMemberCount - 1)
                vIndexMax = mvaFrequencyMemberCount - 1
                For vIndex = vIndexMin To vIndexMax
                    vErrors(vIndex) = DataDistributionError(Me.Data(vIndex), DistributionType, Parameters)
                Next
                Return vErrors
            End Get
        End Property
        Public ReadOnly Property DataDistributionSquareError(ByVal DataValue As Double, _
        Optional ByVal DistributionType As DistributionTypeEnum = DistributionTypeEnum.Normal, _
        Optional ByVal Parameters() As Double = Nothing) As Double
            Get
                ' Square of the difference between the value and its distribution value, so unlike
                ' the signed error it never cancels when summed.
                Dim vError As Double, vSquareError As Double
                vError = System.Math.Abs(DataValue - DataFromDistribution(DataValue, DistributionType, Parameters))
                vSquareError = System.Math.Pow(vError, 2)
                Return vSquareError
            End Get
        End Property
        Public ReadOnly Property DataDistributionSquareError(Optional ByVal DistributionType As DistributionTypeEnum = DistributionTypeEnum.Normal, _
        Optional ByVal Parameters() As Double = Nothing) As Double
            Get
                ' Sum of squared errors over all bin midpoints; never negative, and 0 only when
                ' every midpoint matches its distribution value exactly.
                Dim vTotalSquareError As Double, vSquareError As Double, vIndex, vIndexMin, vIndexMax As Integer
                vIndexMax = mvaFrequencyMemberCount - 1
                For vIndex = vIndexMin To vIndexMax
                    vTotalSquareError += Me.DataDistributionSquareError(Me.Data(vIndex), DistributionType, Parameters)
                Next
                vSquareError = vTotalSquareError
                Return vSquareError
            End Get
        End Property
        Public ReadOnly Property DataDistributionSquareErrors(Optional ByVal DistributionType As DistributionTypeEnum = DistributionTypeEnum.Normal, _
        Optional ByVal Parameters() As Double = Nothing) As Double()
            Get
                ' Per-bin squared errors in bin order; their sum equals the overload that returns
                ' a single total.
                Dim vErrors() As Double
                Dim vIndex, vIndexMin, vIndexMax As Integer
                ReDim vErrors(mvaFrequencyMemberCount - 1)
                vIndexMax = mvaFrequencyMemberCount - 1
                For vIndex = vIndexMin To vIndexMax
                    vErrors(vIndex) = Me.DataDistributionSquareError(Me.Data(vIndex), DistributionType, Parameters)
                Next
                Return vErrors
            End Get
        End Property

        'Data Frequency information
        Public ReadOnly Property FrequencyMemberCount() As Integer
            Get
                Return mvaFrequencyMemberCount
            End Get
        End Property
        ''' <summary>
        ''' Returns the held array itself, so changes a caller makes show in every count-based
        ''' member.
        ''' </summary>
        Public ReadOnly Property FrequencyValuesNatural() As Integer()
            Get
                Return mvarFrequencyValues
            End Get
        End Property
        ''' <summary>
        ''' Returns the held sorted array itself; percentile ranks and the stored minimum and
        ''' maximum come from it.
        ''' </summary>
        Public ReadOnly Property FrequencyValuesOrdered() As Integer()
            Get
                Return mvarFrequencyValuesOrdered
            End Get
        End Property
        Public ReadOnly Property FrequencyValuesMinimum() As Integer
            Get
                Return mvarFrequencyMinimum
            End Get
        End Property
        Public ReadOnly Property FrequencyValuesMaximum() As Integer
            Get
                Return mvarFrequencyMaximum
            End Get
        End Property
        ''' <summary>
        ''' Difference between largest and smallest bin count, 0 when all bins hold the same count.
        ''' </summary>
        Public ReadOnly Property FrequencyValuesInterval() As Integer
            Get
                Return mvarFrequencyInterval
            End Get
        End Property

        'Computes cumulative value for the frequency.
        Public ReadOnly Property FrequencyCummulative(ByVal Index As Integer) As Integer
            Get
                ' Sum of counts in bins 0 through Index inclusive. With {3, 5, 2}, Index 1 gives 3
                ' + 5 = 8 and Index 2 gives 10, which equals DataMemberCount.
                Dim vIndex, vIndexMin, vIndexMax, vFrequencyCummulative As Integer
                Dim vFound As Boolean
                ' Only the upper end is tested; an Index of FrequencyMemberCount or more yields
                ' -1.
                vFound = Index < mvaFrequencyMemberCount
                If vFound Then
                    vIndexMax = Index
                    For vIndex = vIndexMin To vIndexMax
                        vFrequencyCummulative += mvarFrequencyValues(vIndex)
                    Next
                    Return vFrequencyCummulative
                Else
                    Return -1
                End If
            End Get
        End Property
        ''' <summary>
        ''' An Integer argument binds to the Index overload by exact match, so a value lookup must
        ''' be passed as Double, e.g. 15.0 or CDbl(n).
        ''' </summary>
        Public ReadOnly Property FrequencyCummulative(ByVal DataValue As Double) As Integer
            Get
                Dim vIndex, vIndexMin, vIndexMax As Integer
                Dim vFound As Boolean
                vIndexMax = mvaFrequencyMemberCount - 1
                For vIndex = vIndexMin To vIndexMax
                    ' Both bounds are inclusive, so with rows (10, 15) and (15, 20) the value 15
                    ' matches row 0 because the loop stops at the first match.
                    vFound = (mvarDataRanges(vIndex, 0) <= DataValue) And (mvarDataRanges(vIndex, 1) >= DataValue)
                    If vFound Then
                        Exit For
                    End If
                Next
                ' After a full scan without a match, vFound holds the False of the last row
                ' tested, which selects the -1 result.
                If vFound Then
                    ' Exit For leaves vIndex on the matching row, so the running total runs up to
                    ' and including that bin.
                    Return Me.FrequencyCummulative(vIndex)
                Else
                    Return -1
                End If
            End Get
        End Property

        'Computes absolute (natural frequency) value for the index.
        Public ReadOnly Property Frequency(ByVal Index As Integer) As Integer
            Get
                ' Count of the bin at Index, or -1 when Index is FrequencyMemberCount or more.
                Dim vFound As Boolean
                vFound = Index < mvaFrequencyMemberCount
                If vFound Then
                    Return mvarFrequencyValues(Index)
                Else
                    Return -1
                End If
            End Get
        End Property
        Public ReadOnly Property Frequency(ByVal DataValue As Double) As Integer
            Get
                ' Finds the first bin whose bounds include the value, exactly as the other value
                ' lookups do, and returns its count, or -1 when no bin holds it.
                Dim vIndex, vIndexMin, vIndexMax As Integer
                Dim vFound As Boolean
                vIndexMin = 0
                vIndexMax = mvaFrequencyMemberCount - 1
                For vIndex = vIndexMin To vIndexMax
                    vFound = (mvarDataRanges(vIndex, 0) <= DataValue) And (mvarDataRanges(vIndex, 1) >= DataValue)
                    If vFound Then
                        Exit For
                    End If
                Next
                If vFound Then
                    Return Me.Frequency(vIndex)
                Else
                    Return -1
                End If
            End Get
        End Property
        Public ReadOnly Property FrequencyIndex(ByVal DataValue As Double) As Integer
            Get
                ' Shared by the distribution members to turn a data value into the bin index used
                ' as X; -1 means no bin's bounds include the value.
                Dim vIndex, vIndexMin, vIndexMax As Integer
                Dim vFound As Boolean
                vIndexMin = 0
                vIndexMax = mvaFrequencyMemberCount - 1
                For vIndex = vIndexMin To vIndexMax
                    ' Rows are tested in order and the first inclusive match wins, so overlapping
                    ' or shared bounds resolve to the lower-numbered bin.
                    vFound = (mvarDataRanges(vIndex, 0) <= DataValue) And (mvarDataRanges(vIndex, 1) >= DataValue)
                    If vFound Then
                        Exit For
                    End If
                Next
                If vFound Then
                    Return vIndex
                Else
                    Return -1
                End If
            End Get
        End Property

        'Computes relative (absolute/total frequency) value for the index.
        Public ReadOnly Property FrequencyRelative(ByVal Index As Integer) As Double
            Get
                ' Count over total count, e.g. 5 of 10 gives 0.5; the VB "/" operator divides as
                ' Double, so the fraction is not truncated.
                Dim vFrequencyRelative As Double
                Dim vFound As Boolean
                ' Only the upper end is tested; an Index of FrequencyMemberCount or more yields
                ' -1.
                vFound = Index < mvaFrequencyMemberCount
                If vFound Then
                    vFrequencyRelative = mvarFrequencyValues(Index) / mvarDataMemberCount
                    Return vFrequencyRelative
                Else
                    Return -1
                End If
            End Get
        End Property
        Public ReadOnly Property FrequencyRelative(ByVal DataValue As Double) As Double
            Get
                ' Finds the value's bin with the same first-match scan and returns that bin's
                ' share of all points, or -1 when no bin holds the value.
                Dim vIndex, vIndexMin, vIndexMax As Integer
                Dim vFound As Boolean
                vIndexMax = mvaFrequencyMemberCount - 1
                For vIndex = vIndexMin To vIndexMax
                    vFound = (mvarDataRanges(vIndex, 0) <= DataValue) And (mvarDataRanges(vIndex, 1) >= DataValue)
                    If vFound Then
                        Exit For
                    End If
                Next
                If vFound Then
                    Return Me.FrequencyRelative(vIndex)
                Else
                    Return -1
                End If
            End Get
        End Property

        'Frequency Information
        Public ReadOnly Property FrequencyMean() As Double
            Get
                ' Mean of the bin counts, not of the raw values; see DataMean for the latter.
                Return mvarFrequencyMean
            End Get
        End Property
        Public ReadOnly Property FrequencyMedian() As Double
            Get
                ' Median of the bin counts; the distribution functions below receive it on every
                ' call that takes location arguments.
                Return mvarFrequencyMedian
            End Get
        End Property
        Public ReadOnly Property FrequencyMod() As Double
            Get
                ' Returns the largest bin count, the same value as FrequencyValuesMaximum, not the
                ' position of the bin that holds it.
                Return mvarFrequencyMaximum
            End Get
        End Property
        Public ReadOnly Property FrequencySkew() As Double
            Get
                Return mvarFrequencySkew
            End Get
        End Property
        Public ReadOnly Property FrequencyKurtosis() As Double
            Get
                Return mvarFrequencyKurtosis
            End Get
        End Property
        Public ReadOnly Property FrequencyStdDev() As Double
            Get
                ' Standard deviation of the bin counts, passed with FrequencyMedian to the
                ' distribution functions.
                Return mvarFrequencyStdDev
            End Get
        End Property

        'frequency Distribution based functions
        Public ReadOnly Property FrequencyFromDistribution(ByVal Index As Integer, _
        Optional ByVal DistributionType As DistributionTypeEnum = DistributionTypeEnum.Normal, _
        Optional ByVal Parameters() As Double = Nothing) As Double
            Get
                ' Expected count for bin Index: total data count times the density at X = Index.
                ' With 10 points and a density of 0.2 this gives 2.
                Dim vFound As Boolean
                Dim vFrequencyPDF As Double
                ' An Index of FrequencyMemberCount or more yields an expected count of 0.
                vFound = Index < mvaFrequencyMemberCount
                If vFound Then
                    vFrequencyPDF = FrequencyPDF(Index, DistributionType, Parameters)
                    FrequencyFromDistribution = mvarDataMemberCount * vFrequencyPDF
                Else
                    FrequencyFromDistribution = 0.0#
                End If
            End Get
        End Property
        Public ReadOnly Property FrequencyFromDistribution(ByVal DataValue As Double, _
        Optional ByVal DistributionType As DistributionTypeEnum = DistributionTypeEnum.Normal, _
        Optional ByVal Parameters() As Double = Nothing) As Double
            Get
                ' Expected count for the bin holding the value, computed from that bin's index
                ' just like the Index overload, but without its upper-end test.
                Dim vFrequencyFromDistribution As Double
                Dim vFrequencyPDF As Double
                Dim vIndex As Double
                ' A DataValue in no bin gives index -1, which is used as is for X.
                vIndex = FrequencyIndex(DataValue)
                vFrequencyPDF = Me.FrequencyPDF(vIndex, DistributionType, Parameters)
                vFrequencyFromDistribution = mvarDataMemberCount * vFrequencyPDF
                Return vFrequencyFromDistribution
            End Get
        End Property

        'Frequency Distribution function errors.
        Public ReadOnly Property FrequencyDistributionError(ByVal Index As Integer, _
        Optional ByVal DistributionType As DistributionTypeEnum = DistributionTypeEnum.Normal, _
        Optional ByVal Parameters() As Double = Nothing) As Double
            Get
                ' Observed minus expected count for one bin, e.g. an observed 5 against an
                ' expected 2 gives 3; a negative result means the distribution expects more than
                ' was seen.
                Dim vError As Double
                Dim vFound As Boolean
                Dim vDistributionFrequency As Double
                ' An Index of FrequencyMemberCount or more yields an error of 0.
                vFound = Index < mvaFrequencyMemberCount
                If vFound Then
                    vDistributionFrequency = Me.Frequency(Index)
                    vError = vDistributionFrequency - Me.FrequencyFromDistribution(Index, DistributionType, Parameters)
                    Return vError
                Else
                    Return 0.0#
                End If
            End Get
        End Property
        Public ReadOnly Property FrequencyDistributionError(ByVal DataValue As Double, _
        Optional ByVal DistributionType As DistributionTypeEnum = DistributionTypeEnum.Normal, _
        Optional ByVal Parameters() As Double = Nothing) As Double
            Get
                ' When no bin holds the value, the observed count is -1 and the index -1 passes
                ' the Index overload's upper-end test, so the distribution is still evaluated at X
                ' = -1.
                Dim vError As Double
                Dim vDistributionFrequency As Double
                vDistributionFrequency = Me.Frequency(DataValue)
                ' FrequencyIndex returns Integer, so this call binds to the Index overload of
                ' FrequencyFromDistribution.
                vError = vDistributionFrequency - FrequencyFromDistribution(Me.FrequencyIndex(DataValue), DistributionType, Parameters)
                Return vError
            End Get
        End Property
        Public ReadOnly Property FrequencyDistributionError(Optional ByVal DistributionType As DistributionTypeEnum = DistributionTypeEnum.Normal, _
        Optional ByVal Parameters() As Double = Nothing) As Double
            Get
                ' Signed total of observed minus expected over all bins; over- and
                ' under-predictions cancel, so a small total does not mean a close fit.
                Dim vTotalError As Double, vError As Double
                Dim vIndex, vIndexMin, vIndexMax As Integer
                vIndexMax = mvaFrequencyMemberCount - 1
                For vIndex = vIndexMin To vIndexMax
                    vTotalError += Me.FrequencyDistributionError(vIndex, DistributionType, Parameters)
                Next
                vError = vTotalError
                Return vError
            End Get
        End Property
        Public ReadOnly Property FrequencyDistributionErrors(Optional ByVal DistributionType As DistributionTypeEnum = DistributionTypeEnum.Normal, _
        Optional ByVal Parameters() As Double = Nothing) As Double()
            Get
                ' Per-bin signed errors in bin order, from the Index overload.
                Dim vErrors() As Double
                Dim vIndex, vIndexMin, vIndexMax As Integer
                ReDim vErrors(mvaFrequencyMemberCount - 1)
                vIndexMin = 0
                vIndexMax = mvaFrequencyMemberCount - 1
                For vIndex = vIndexMin To vIndexMax
                    vErrors(vIndex) = Me.FrequencyDistributionError(vIndex, DistributionType, Parameters)
                Next
                Return vErrors
            End Get
        End Property

        'Frequency Distribution square function errors.
        Public ReadOnly Property FrequencyDistributionSquareError(ByVal Index As Integer, _
        Optional ByVal DistributionType As DistributionTypeEnum = DistributionTypeEnum.Normal, _
        Optional ByVal Parameters() As Double = Nothing) As Double
            Get
                ' Square of observed minus expected for one bin, e.g. (5 - 2)^2 = 9; an Index of
                ' FrequencyMemberCount or more yields 0.
                Dim vSquareError As Double, vError As Double
                Dim vFound As Boolean
                Dim vFrequency As Double
                vFound = Index < mvaFrequencyMemberCount
                If vFound Then
                    vFrequency = Me.Frequency(Index)
                    vError = System.Math.Abs(vFrequency - Me.FrequencyFromDistribution(Index, DistributionType, Parameters))
                    vSquareError = System.Math.Pow(vError, 2)
                    Return vSquareError
                Else
                    Return 0.0#
                End If
            End Get
        End Property
        Public ReadOnly Property FrequencyDistributionSquareError(ByVal DataValue As Double, _
        Optional ByVal DistributionType As DistributionTypeEnum = DistributionTypeEnum.Normal, _
        Optional ByVal Parameters() As Double = Nothing) As Double
            Get
                ' Same value lookup as the signed error, so a value in no bin compares an observed
                ' -1 with the expected count at X = -1.
                Dim vSquareError As Double, vError As Double
                Dim vFrequency As Double
                vFrequency = Me.Frequency(DataValue)
                vError = System.Math.Abs(vFrequency - FrequencyFromDistribution(Me.FrequencyIndex(DataValue), DistributionType, Parameters))
                vSquareError = System.Math.Pow(vError, 2)
                Return vSquareError
            End Get
        End Property
        Public ReadOnly Property FrequencyDistributionSquareError(Optional ByVal DistributionType As DistributionTypeEnum = DistributionTypeEnum.Normal, _
        Optional ByVal Parameters() As Double = Nothing) As Double
            Get
                ' Sum of squared count errors over all bins, the total squared deviation of the
                ' fit.
                Dim vTotalSquareError As Double, vSquareError As Double
                Dim vIndex, vIndexMin, vIndexMax As Integer
                vIndexMax = mvaFrequencyMemberCount - 1
                For vIndex = vIndexMin To vIndexMax
                    vTotalSquareError += Me.FrequencyDistributionSquareError(vIndex, DistributionType, Parameters)
                Next
                vSquareError = vTotalSquareError
                Return vSquareError
            End Get
        End Property
        Public ReadOnly Property FrequencyDistributionSquareErrors(Optional ByVal DistributionType As DistributionTypeEnum = DistributionTypeEnum.Normal, _
        Optional ByVal Parameters() As Double = Nothing) As Double()
            Get
                ' Per-bin squared count errors in bin order.
                Dim vSquareErrors() As Double
                Dim vIndex, vIndexMin, vIndexMax As Integer
                ReDim vSquareErrors(mvaFrequencyMemberCount - 1)
                vIndexMin = 0
                vIndexMax = mvaFrequencyMemberCount - 1
                For vIndex = vIndexMin To vIndexMax
                    vSquareErrors(vIndex) = Me.FrequencyDistributionSquareError(vIndex, DistributionType, Parameters)
                Next
                Return vSquareErrors
            End Get
        End Property

        Public ReadOnly Property FrequencyChiSquareSum(Optional ByVal DistributionType As DistributionTypeEnum = DistributionTypeEnum.Normal, _
        Optional ByVal Parameters() As Double = Nothing) As Double
            Get
                ' Chi-square statistic: for each bin, squared observed-minus-expected over
                ' expected. An observed 5 against an expected 2 adds 9 / 2 = 4.5.
                Dim vChiSquareSumError As Double, vSumError As Double
                Dim vIndex, vIndexMin, vIndexMax As Integer
                vIndexMin = 0
                vIndexMax = mvaFrequencyMemberCount - 1
                For vIndex = vIndexMin To vIndexMax
                    ' The expected count is computed twice per bin, once inside the squared error
                    ' and once as the divisor; an expected count of 0 makes the term infinite or
                    ' NaN under Double division.
                    vChiSquareSumError += (FrequencyDistributionSquareError(vIndex, DistributionType, Parameters) / FrequencyFromDistribution(vIndex, DistributionType, Parameters))
                Next
                vSumError = vChiSquareSumError
                FrequencyChiSquareSum = vSumError
            End Get
        End Property

        'Frequency percentile calculations
        Public ReadOnly Property PercentileRankByDataPoint(ByVal Index As Integer) As Double
            Get
                ' Percentile rank of one bin's count among all bin counts: (counts below + half of
                ' counts equal) / bins * 100. With counts {3, 5, 2} and Index 0 (count 3): one
                ' below, one equal, so (1 + 0.5) / 3 * 100 = 50.
                Dim vDataPoint As Integer, vPercentileRank As Double, vPercentileRankingIndex As Integer
                Dim vFrequencyCummulative As Integer, vIndex, vIndexMin, vIndexMax As Integer
                Dim vFound As Boolean
                ' An Index of FrequencyMemberCount or more gives -1, which ranks 0 when every
                ' count is non-negative.
                vDataPoint = Me.Frequency(Index)
                vIndexMin = LBound(mvarFrequencyValuesOrdered)
                vIndexMax = UBound(mvarFrequencyValuesOrdered)
                For vIndex = vIndexMin To vIndexMax
                    ' The whole sorted array is scanned without stopping early, so each count is
                    ' classed below, equal or above.
                    vFound = mvarFrequencyValuesOrdered(vIndex) < vDataPoint
                    If vFound Then
                        vFrequencyCummulative += 1
                    Else
                        vFound = mvarFrequencyValuesOrdered(vIndex) = vDataPoint
                        If vFound Then
                            vPercentileRankingIndex += 1
                        End If
                    End If
                Next
                ' The equal count divided by 2 is a Double division, so a single tie adds 0.5
                ' rather than 0.
                vPercentileRank = (vFrequencyCummulative + (vPercentileRankingIndex / 2)) / Me.FrequencyMemberCount * 100
                Return vPercentileRank
            End Get
        End Property
        Public ReadOnly Property PercentileRankByDataPoint(ByVal DataValue As Double) As Double
            Get
                ' Same rank as the Index overload, for the count of the first bin holding the
                ' value; a value in no bin gives -1 and so ranks 0 when every count is
                ' non-negative.
                Dim vDataPoint As Integer, vPercentileRank As Double, vPercentileRankingIndex As Integer
                Dim vFrequencyCummulative As Integer, vIndex, vIndexMin, vIndexMax As Integer
                Dim vFound As Boolean
                vDataPoint = Me.Frequency(DataValue)
                vIndexMin = LBound(mvarFrequencyValuesOrdered)
                vIndexMax = UBound(mvarFrequencyValuesOrdered)
                For vIndex = vIndexMin To vIndexMax
                    vFound = mvarFrequencyValuesOrdered(vIndex) < vDataPoint
                    If vFound Then
                        vFrequencyCummulative += 1
                    Else
                        vFound = mvarFrequencyValuesOrdered(vIndex) = vDataPoint
                        If vFound Then
                            vPercentileRankingIndex += 1
                        End If
                    End If
                Next
                vPercentileRank = (vFrequencyCummulative + (vPercentileRankingIndex / 2)) / Me.FrequencyMemberCount * 100
                Return vPercentileRank
            End Get
        End Property
        Public ReadOnly Property PercentileRankByFrequencyPoint(ByVal Index As Integer) As Double
            Get
                ' Reads the count straight from the array, so results match
                ' PercentileRankByDataPoint(Index) for valid indexes, but an Index outside the
                ' array raises IndexOutOfRangeException instead of ranking -1.
                Dim vDataPoint As Integer, vPercentileRank As Double, vPercentileRankingIndex As Integer
                Dim vFrequencyCummulative As Integer, vIndex, vIndexMin, vIndexMax As Integer
                Dim vFound As Boolean
                vDataPoint = mvarFrequencyValues(Index)
                vIndexMin = LBound(mvarFrequencyValuesOrdered)
                vIndexMax = UBound(mvarFrequencyValuesOrdered)
                For vIndex = vIndexMin To vIndexMax
                    vFound = mvarFrequencyValuesOrdered(vIndex) < vDataPoint
                    If vFound Then
                        vFrequencyCummulative += 1
                    Else
                        vFound = mvarFrequencyValuesOrdered(vIndex) = vDataPoint
                        If vFound Then
                            vPercentileRankingIndex += 1
                        End If
                    End If
                Next
                vPercentileRank = (vFrequencyCummulative + (vPercentileRankingIndex / 2)) / Me.FrequencyMemberCount * 100
                Return vPercentileRank
            End Get
        End Property
        Public ReadOnly Property PercentileRankByFrequencyValue(ByVal FrequencyValue As Integer) As Double
            Get
                ' Ranks any integer against the bin counts, even one that no bin holds. With
                ' counts {2, 3, 5} and value 4: two below, none equal, so 2 / 3 * 100 is about
                ' 66.67.
                Dim vDataPoint As Integer, vPercentileRank As Double, vPercentileRankingIndex As Integer
                Dim vFrequencyCummulative As Integer, vIndex, vIndexMin, vIndexMax As Integer
                Dim vFound As Boolean
                vDataPoint = FrequencyValue
                vIndexMin = LBound(mvarFrequencyValuesOrdered)
                vIndexMax = UBound(mvarFrequencyValuesOrdered)
                For vIndex = vIndexMin To vIndexMax
                    vFound = mvarFrequencyValuesOrdered(vIndex) < vDataPoint
                    If vFound Then
                        vFrequencyCummulative += 1
                    Else
                        vFound = mvarFrequencyValuesOrdered(vIndex) = vDataPoint
                        If vFound Then
                            vPercentileRankingIndex += 1
                        End If
                    End If
                Next
                vPercentileRank = (vFrequencyCummulative + (vPercentileRankingIndex / 2)) / Me.FrequencyMemberCount * 100
                Return vPercentileRank
            End Get
        End Property

        'Distribution Based Functions.
        Public Function FrequencyPDF(ByVal X As Double, ByVal DistributionType As DistributionTypeEnum, Optional ByVal Parameters() As Double = Nothing) As Double
            ' Selects the density function by DistributionType, with X as its first argument; most
            ' cases also pass FrequencyMedian and FrequencyStdDev. A DistributionType with no case
            ' leaves the result at the Double default 0.
            Dim vAssigned As Boolean
            Select Case DistributionType
                ' Unlike the other cases that read Parameters, this one has no Nothing test. CInt
                ' rounds half to even, so an X of 2.5 becomes 2 and 3.5 becomes 4.
                Case DistributionTypeEnum.Bernoulli : FrequencyPDF = BernoulliPDF(CInt(X), CInt(Parameters(0)))
                Case DistributionTypeEnum.Beta
                    ' Each case of this form returns NaN when Parameters is Nothing, so the error
                    ' and chi-square members that call it also give NaN.
                    vAssigned = Not (Parameters Is Nothing)
                    If vAssigned Then FrequencyPDF = BetaPDF(X, Me.FrequencyMedian, Me.FrequencyStdDev, Parameters(0), Parameters(1)) Else FrequencyPDF = Double.NaN
                Case DistributionTypeEnum.Binomial
                    vAssigned = Not (Parameters Is Nothing)
                    ' Binomial takes no median or standard deviation: X is rounded to Long,
                    ' Parameters(0) is passed as is and Parameters(1) is rounded to Long.
                    If vAssigned Then FrequencyPDF = BinomialPDF(CLng(X), Parameters(0), CLng(Parameters(1))) Else FrequencyPDF = Double.NaN
                Case DistributionTypeEnum.Bradford
                    vAssigned = Not (Parameters Is Nothing)
                    If vAssigned Then FrequencyPDF = BradfordPDF(X, Me.FrequencyMedian, Me.FrequencyStdDev, Parameters(0)) Else FrequencyPDF = Double.NaN
                Case DistributionTypeEnum.Burr
                    vAssigned = Not (Parameters Is Nothing)
                    If vAssigned Then FrequencyPDF = BurrPDF(X, Me.FrequencyMedian, Me.FrequencyStdDev, Parameters(0), Parameters(1)) Else FrequencyPDF = Double.NaN
                ' Cases on one line, like this, read no Parameters and depend only on X and the
                ' two count statistics.
                Case DistributionTypeEnum.Cauchy : FrequencyPDF = CauchyPDF(X, Me.FrequencyMedian, Me.FrequencyStdDev)
                Case DistributionTypeEnum.Chi
                    vAssigned = Not (Parameters Is Nothing)
                    If vAssigned Then FrequencyPDF = ChiPDF(X, Me.FrequencyMedian, Me.FrequencyStdDev, Parameters(0)) Else FrequencyPDF = Double.NaN
                Case DistributionTypeEnum.Cosine : FrequencyPDF = CosinePDF(X, Me.FrequencyMedian, Me.FrequencyStdDev)
                Case DistributionTypeEnum.DoubleGamma
                    vAssigned = Not (Parameters Is Nothing)
                    If vAssigned Then FrequencyPDF = DoubleGammaPDF(X, Me.FrequencyMedian, Me.FrequencyStdDev, Parameters(0)) Else FrequencyPDF = Double.NaN
                Case DistributionTypeEnum.DoubleWeinbull
                    vAssigned = Not (Parameters Is Nothing)
                    ' The first parameter is rounded to an Integer before the call, so 2.6 becomes
                    ' 3.
                    If vAssigned Then FrequencyPDF = DoubleWeinbullPDF(X, Me.FrequencyMedian, Me.FrequencyStdDev, CInt(Parameters(0))) Else FrequencyPDF = Double.NaN
                Case DistributionTypeEnum.Exponential : FrequencyPDF = ExponentialPDF(X, Me.FrequencyMedian, Me.FrequencyStdDev)
                Case DistributionTypeEnum.ExtremeLB
                    vAssigned = Not (Parameters Is Nothing)
                    If vAssigned Then FrequencyPDF = ExtremeLBPDF(X, Me.FrequencyMedian, Me.FrequencyStdDev, Parameters(0)) Else FrequencyPDF = Double.NaN
                Case DistributionTypeEnum.ExtremeValue : FrequencyPDF = ExtremeValuePDF(X, Me.FrequencyMedian, Me.FrequencyStdDev)
                Case DistributionTypeEnum.F
                    vAssigned = Not (Parameters Is Nothing)
                    ' Both parameters are rounded to Integer and the count statistics are not
                    ' used.
                    If vAssigned Then FrequencyPDF = FPDF(X, CInt(Parameters(0)), CInt(Parameters(1))) Else FrequencyPDF = Double.NaN
                Case DistributionTypeEnum.Fisk
                    vAssigned = Not (Parameters Is Nothing)
                    If vAssigned Then FrequencyPDF = FiskPDF(X, Me.FrequencyMedian, Me.FrequencyStdDev, Parameters(0)) Else FrequencyPDF = Double.NaN
                Case DistributionTypeEnum.FoldedNormal : FrequencyPDF = FoldedNormalPDF(X, Me.FrequencyMedian, Me.FrequencyStdDev)
                Case DistributionTypeEnum.Gamma
                    vAssigned = Not (Parameters Is Nothing)
                    If vAssigned Then FrequencyPDF = GammaPDF(X, Me.FrequencyMedian, Me.FrequencyStdDev, Parameters(0)) Else FrequencyPDF = Double.NaN
                Case DistributionTypeEnum.GeneralizedLogistic
                    vAssigned = Not (Parameters Is Nothing)
                    If vAssigned Then FrequencyPDF = GeneralizedLogisticPDF(X, Me.FrequencyMedian, Me.FrequencyStdDev, Parameters(0)) Else FrequencyPDF = Double.NaN
                Case DistributionTypeEnum.Geometric
                    vAssigned = Not (Parameters Is Nothing)
                    ' Geometric uses X and Parameters(0) only, with no median or standard
                    ' deviation.
                    If vAssigned Then FrequencyPDF = GeometricPDF(X, Parameters(0)) Else FrequencyPDF = Double.NaN
                Case DistributionTypeEnum.Gompertz : FrequencyPDF = GompertzPDF(X, Me.FrequencyMedian, Me.FrequencyStdDev)
                Case DistributionTypeEnum.HalfNormal : FrequencyPDF = HalfNormalPDF(X, Me.FrequencyMedian, Me.FrequencyStdDev)
                Case DistributionTypeEnum.HyperbolicSecant : FrequencyPDF = HyperbolicSecantPDF(X, Me.FrequencyMedian, Me.FrequencyStdDev)
                Case DistributionTypeEnum.InverseNormal : FrequencyPDF = InverseNormalPDF(X, Me.FrequencyMedian, Me.FrequencyStdDev)
                Case DistributionTypeEnum.Laplace : FrequencyPDF = LaplacePDF(X, Me.FrequencyMedian, Me.FrequencyStdDev)
                Case DistributionTypeEnum.Logistic : FrequencyPDF = LogisticPDF(X, Me.FrequencyMedian, Me.FrequencyStdDev)
                Case DistributionTypeEnum.LogNormal : FrequencyPDF = LogNormalPDF(X, Me.FrequencyMedian, Me.FrequencyStdDev)
                Case DistributionTypeEnum.Nakagami
                    vAssigned = Not (Parameters Is Nothing)
                    If vAssigned Then FrequencyPDF = NakagamiPDF(X, Me.FrequencyMedian, Me.FrequencyStdDev, Parameters(0)) Else FrequencyPDF = Double.NaN
                Case DistributionTypeEnum.Normal : FrequencyPDF = NormalPDF(X, Me.FrequencyMedian, Me.FrequencyStdDev)
                Case DistributionTypeEnum.Pareto : FrequencyPDF = ParetoPDF(X, Me.FrequencyMedian, Me.FrequencyStdDev)
                Case DistributionTypeEnum.Poisson
                    vAssigned = Not (Parameters Is Nothing)
                    ' X is rounded to Integer and Parameters(0) is passed as is; the count
                    ' statistics are not used.
                    If vAssigned Then FrequencyPDF = PoissonPDF(CInt(X), Parameters(0)) Else FrequencyPDF = Double.NaN
                ' Rayleigh receives only the standard deviation of the counts, not the median.
                Case DistributionTypeEnum.Rayleigh : FrequencyPDF = RayleighPDF(X, Me.FrequencyStdDev)
                Case DistributionTypeEnum.Reciprocal : FrequencyPDF = ReciprocalPDF(X, Me.FrequencyMedian, Me.FrequencyStdDev)
                Case DistributionTypeEnum.Rectangular : FrequencyPDF = RectangularPDF(X, Me.FrequencyMedian, Me.FrequencyStdDev)
                Case DistributionTypeEnum.Semicircular : FrequencyPDF = SemicircularPDF(X, Me.FrequencyMedian, Me.FrequencyStdDev)
                Case DistributionTypeEnum.StudentT
                    vAssigned = Not (Parameters Is Nothing)
                    ' The first parameter is rounded to an Integer before the call.
                    If vAssigned Then FrequencyPDF = StudentTPDF(X, Me.FrequencyMedian, Me.FrequencyStdDev, CInt(Parameters(0))) Else FrequencyPDF = Double.NaN
                Case DistributionTypeEnum.Triangular
                    vAssigned = Not (Parameters Is Nothing)
                    If vAssigned Then FrequencyPDF = TriangularPDF(X, Me.FrequencyMedian, Me.FrequencyStdDev, Parameters(0)) Else FrequencyPDF = Double.NaN
                Case DistributionTypeEnum.Weinbull
                    vAssigned = Not (Parameters Is Nothing)
                    If vAssigned Then FrequencyPDF = WeinbullPDF(X, Me.FrequencyMedian, Me.FrequencyStdDev, Parameters(0)) Else FrequencyPDF = Double.NaN
            End Select
        End Function
        ''' <summary>
        ''' Probability between two points as the absolute difference of two CDF values, so argument
        ''' order does not matter: CDF values 0.8 at X2 and 0.5 at X1 give 0.3 either way round.
        ''' </summary>
        Public Function FrequencyPDF(ByVal X1 As Double, ByVal X2 As Double, ByVal DistributionType As DistributionTypeEnum, Optional ByVal Parameters() As Double = Nothing) As Double
            Dim vAssigned As Boolean
            Select Case DistributionType
                ' Only the StudentT case tests Parameters for Nothing; every other case that reads
                ' Parameters indexes it directly.
                Case DistributionTypeEnum.Bernoulli : FrequencyPDF = System.Math.Abs(BernoulliCDF(CInt(X2), CInt(Parameters(0))) - BernoulliCDF(CInt(X1), CInt(Parameters(0))))
                Case DistributionTypeEnum.Beta : FrequencyPDF = System.Math.Abs(BetaCDF(X2, Me.FrequencyMedian, Me.FrequencyStdDev, Parameters(0), Parameters(1)) - BetaCDF(X1, Me.FrequencyMedian, Me.FrequencyStdDev, Parameters(0), Parameters(1)))
                ' Parameters(1) is rounded with CInt here, where the one-point overload uses CLng.
                Case DistributionTypeEnum.Binomial : FrequencyPDF = System.Math.Abs(BinomialCDF(CLng(X2), Parameters(0), CInt(Parameters(1))) - BinomialCDF(CLng(X1), Parameters(0), CInt(Parameters(1))))
                Case DistributionTypeEnum.Bradford : FrequencyPDF = System.Math.Abs(BradfordCDF(X2, Me.FrequencyMedian, Me.FrequencyStdDev, Parameters(0)) - BradfordCDF(X1, Me.FrequencyMedian, Me.FrequencyStdDev, Parameters(0)))
                Case DistributionTypeEnum.Burr : FrequencyPDF = System.Math.Abs(BurrCDF(X2, Me.FrequencyMedian, Me.FrequencyStdDev, Parameters(0), Parameters(1)) - BurrCDF(X1, Me.FrequencyMedian, Me.FrequencyStdDev, Parameters(0), Parameters(1)))
                Case DistributionTypeEnum.Cauchy : FrequencyPDF = System.Math.Abs(CauchyCDF(X2, Me.FrequencyMedian, Me.FrequencyStdDev) - CauchyCDF(X1, Me.FrequencyMedian, Me.FrequencyStdDev))
                Case DistributionTypeEnum.Chi : FrequencyPDF = System.Math.Abs(ChiCDF(X2, Me.FrequencyMedian, Me.FrequencyStdDev, Parameters(0)) - ChiCDF(X1, Me.FrequencyMedian, Me.FrequencyStdDev, Parameters(0)))
                Case DistributionTypeEnum.Cosine : FrequencyPDF = System.Math.Abs(CosineCDF(X2, Me.FrequencyMedian, Me.FrequencyStdDev) - CosineCDF(X1, Me.FrequencyMedian, Me.FrequencyStdDev))
                Case DistributionTypeEnum.DoubleGamma : FrequencyPDF = System.Math.Abs(DoubleGammaCDF(X2, Me.FrequencyMedian, Me.FrequencyStdDev, Parameters(0)) - DoubleGammaCDF(X1, Me.FrequencyMedian, Me.FrequencyStdDev, Parameters(0)))
                Case DistributionTypeEnum.DoubleWeinbull : FrequencyPDF = System.Math.Abs(DoubleWeinbullCDF(X2, Me.FrequencyMedian, Me.FrequencyStdDev, CInt(Parameters(0))) - DoubleWeinbullCDF(X1, Me.FrequencyMedian, Me.FrequencyStdDev, CInt(Parameters(0))))
                Case DistributionTypeEnum.Exponential : FrequencyPDF = System.Math.Abs(ExponentialCDF(X2, Me.FrequencyMedian, Me.FrequencyStdDev) - ExponentialCDF(X1, Me.FrequencyMedian, Me.FrequencyStdDev))
                Case DistributionTypeEnum.ExtremeLB : FrequencyPDF = System.Math.Abs(ExtremeLBCDF(X2, Me.FrequencyMedian, Me.FrequencyStdDev, Parameters(0)) - ExtremeLBCDF(X1, Me.FrequencyMedian, Me.FrequencyStdDev, Parameters(0)))
                Case DistributionTypeEnum.ExtremeValue : FrequencyPDF = System.Math.Abs(ExtremeValueCDF(X2, Me.FrequencyMedian, Me.FrequencyStdDev) - ExtremeValueCDF(X1, Me.FrequencyMedian, Me.FrequencyStdDev))
                Case DistributionTypeEnum.F : FrequencyPDF = System.Math.Abs(FCDF(X2, CInt(Parameters(0)), CInt(Parameters(1))) - FCDF(X1, CInt(Parameters(0)), CInt(Parameters(1))))
                Case DistributionTypeEnum.Fisk : FrequencyPDF = System.Math.Abs(FiskCDF(X2, Me.FrequencyMedian, Me.FrequencyStdDev, Parameters(0)) - FiskCDF(X1, Me.FrequencyMedian, Me.FrequencyStdDev, Parameters(0)))
                Case DistributionTypeEnum.FoldedNormal : FrequencyPDF = System.Math.Abs(FoldedNormalCDF(X2, Me.FrequencyMedian, Me.FrequencyStdDev) - FoldedNormalCDF(X1, Me.FrequencyMedian, Me.FrequencyStdDev))
                Case DistributionTypeEnum.Gamma : FrequencyPDF = System.Math.Abs(GammaCDF(X2, Me.FrequencyMedian, Me.FrequencyStdDev, Parameters(0)) - GammaCDF(X1, Me.FrequencyMedian, Me.FrequencyStdDev, Parameters(0)))
                Case DistributionTypeEnum.GeneralizedLogistic : FrequencyPDF = System.Math.Abs(GeneralizedLogisticCDF(X2, Me.FrequencyMedian, Me.FrequencyStdDev, Parameters(0)) - GeneralizedLogisticCDF(X1, Me.FrequencyMedian, Me.FrequencyStdDev, Parameters(0)))
                Case DistributionTypeEnum.Geometric : FrequencyPDF = System.Math.Abs(GeometricCDF(X2, Parameters(0)) - GeometricCDF(X1, Parameters(0)))
                Case DistributionTypeEnum.Gompertz : FrequencyPDF = System.Math.Abs(GompertzCDF(X2, Me.FrequencyMedian, Me.FrequencyStdDev) - GompertzCDF(X1, Me.FrequencyMedian, Me.FrequencyStdDev))
                Case DistributionTypeEnum.HalfNormal : FrequencyPDF = System.Math.Abs(HalfNormalCDF(X2, Me.FrequencyMedian, Me.FrequencyStdDev) - HalfNormalCDF(X1, Me.FrequencyMedian, Me.FrequencyStdDev))
                Case DistributionTypeEnum.HyperbolicSecant : FrequencyPDF = System.Math.Abs(HyperbolicSecantCDF(X2, Me.FrequencyMedian, Me.FrequencyStdDev) - HyperbolicSecantCDF(X1, Me.FrequencyMedian, Me.FrequencyStdDev))
                Case DistributionTypeEnum.InverseNormal : FrequencyPDF = System.Math.Abs(InverseNormalCDF(X2, Me.FrequencyMedian, Me.FrequencyStdDev) - InverseNormalCDF(X1, Me.FrequencyMedian, Me.FrequencyStdDev))
                Case DistributionTypeEnum.Laplace : FrequencyPDF = System.Math.Abs(LaplaceCDF(X2, Me.FrequencyMedian, Me.FrequencyStdDev) - LaplaceCDF(X1, Me.FrequencyMedian, Me.FrequencyStdDev))
                Case DistributionTypeEnum.Logistic : FrequencyPDF = System.Math.Abs(LogisticCDF(X2, Me.FrequencyMedian, Me.FrequencyStdDev) - LogisticCDF(X1, Me.FrequencyMedian, Me.FrequencyStdDev))
                Case DistributionTypeEnum.LogNormal : FrequencyPDF = System.Math.Abs(LogNormalCDF(X2, Me.FrequencyMedian, Me.FrequencyStdDev) - LogNormalCDF(X1, Me.FrequencyMedian, Me.FrequencyStdDev))
                Case DistributionTypeEnum.Nakagami : FrequencyPDF = System.Math.Abs(NakagamiCDF(X2, Me.FrequencyMedian, Me.FrequencyStdDev, Parameters(0)) - NakagamiCDF(X1, Me.FrequencyMedian, Me.FrequencyStdDev, Parameters(0)))
                Case DistributionTypeEnum.Normal : FrequencyPDF = System.Math.Abs(NormalCDF(X2, Me.FrequencyMedian, Me.FrequencyStdDev) - NormalCDF(X1, Me.FrequencyMedian, Me.FrequencyStdDev))
                Case DistributionTypeEnum.Pareto : FrequencyPDF = System.Math.Abs(ParetoCDF(X2, Me.FrequencyMedian, Me.FrequencyStdDev) - ParetoCDF(X1, Me.FrequencyMedian, Me.FrequencyStdDev))
                Case DistributionTypeEnum.Poisson : FrequencyPDF = System.Math.Abs(PoissonCDF(CInt(X2), Parameters(0)) - PoissonCDF(CInt(X1), Parameters(0)))
                Case DistributionTypeEnum.Rayleigh : FrequencyPDF = System.Math.Abs(RayleighCDF(X2, Me.FrequencyStdDev) - RayleighCDF(X1, Me.FrequencyStdDev))
                Case DistributionTypeEnum.Reciprocal : FrequencyPDF = System.Math.Abs(ReciprocalCDF(X2, Me.FrequencyMedian, Me.FrequencyStdDev) - ReciprocalCDF(X1, Me.FrequencyMedian, Me.FrequencyStdDev))
                Case DistributionTypeEnum.Rectangular : FrequencyPDF = System.Math.Abs(RectangularCDF(X2, Me.FrequencyMedian, Me.FrequencyStdDev) - RectangularCDF(X1, Me.FrequencyMedian, Me.FrequencyStdDev))
                Case DistributionTypeEnum.Semicircular : FrequencyPDF = System.Math.Abs(SemicircularCDF(X2, Me.FrequencyMedian, Me.FrequencyStdDev) - SemicircularCDF(X1, Me.FrequencyMedian, Me.FrequencyStdDev))
                Case DistributionTypeEnum.StudentT
                    vAssigned = Not (Parameters Is Nothing)
                    If vAssigned Then
                        FrequencyPDF = System.Math.Abs(StudentTCDF(X2, Me.FrequencyMedian, Me.FrequencyStdDev, CInt(Parameters(0))) - StudentTCDF(X1, Me.FrequencyMedian, Me.FrequencyStdDev, CInt(Parameters(0))))
                    Else
                        ' Without parameters this returns Double.MinValue, the most negative
                        ' Double, where the one-point overload returns NaN.
                        FrequencyPDF = Double.MinValue
                    End If
                Case DistributionTypeEnum.Triangular : FrequencyPDF = System.Math.Abs(TriangularCDF(X2, Me.FrequencyMedian, Me.FrequencyStdDev, Parameters(0)) - TriangularCDF(X1, Me.FrequencyMedian, Me.FrequencyStdDev, Parameters(0)))
                Case DistributionTypeEnum.Weinbull : FrequencyPDF = System.Math.Abs(WeinbullCDF(X2, Me.FrequencyMedian, Me.FrequencyStdDev, Parameters(0)) - WeinbullCDF(X1, Me.FrequencyMedian, Me.FrequencyStdDev, Parameters(0)))
            End Select
        End Function
        ''' <summary>
        ''' Cumulative value at one point for the chosen distribution, with the same arguments and
        ''' rounding per case as the one-point FrequencyPDF.
        ''' </summary>
        Public Function FrequencyCDF(ByVal X As Double, ByVal DistributionType As DistributionTypeEnum, Optional ByVal Parameters() As Double = Nothing) As Double
            Dim vAssigned As Boolean
            Select Case DistributionType
                Case DistributionTypeEnum.Bernoulli : FrequencyCDF = BernoulliCDF(CInt(X), CInt(Parameters(0)))
                Case DistributionTypeEnum.Beta : FrequencyCDF = BetaCDF(X, Me.FrequencyMedian, Me.FrequencyStdDev, Parameters(0), Parameters(1))
                Case DistributionTypeEnum.Binomial : FrequencyCDF = BinomialCDF(CLng(X), Parameters(0), CInt(Parameters(1)))
                Case DistributionTypeEnum.Bradford : FrequencyCDF = BradfordCDF(X, Me.FrequencyMedian, Me.FrequencyStdDev, Parameters(0))
                Case DistributionTypeEnum.Burr : FrequencyCDF = BurrCDF(X, Me.FrequencyMedian, Me.FrequencyStdDev, Parameters(0), Parameters(1))
                Case DistributionTypeEnum.Cauchy : FrequencyCDF = CauchyCDF(X, Me.FrequencyMedian, Me.FrequencyStdDev)
                Case DistributionTypeEnum.Chi : FrequencyCDF = ChiCDF(X, Me.FrequencyMedian, Me.FrequencyStdDev, Parameters(0))
                Case DistributionTypeEnum.Cosine : FrequencyCDF = CosineCDF(X, Me.FrequencyMedian, Me.FrequencyStdDev)
                Case DistributionTypeEnum.DoubleGamma : FrequencyCDF = DoubleGammaCDF(X, Me.FrequencyMedian, Me.FrequencyStdDev, Parameters(0))
                Case DistributionTypeEnum.DoubleWeinbull : FrequencyCDF = DoubleWeinbullCDF(X, Me.FrequencyMedian, Me.FrequencyStdDev, CInt(Parameters(0)))
                Case DistributionTypeEnum.Exponential : FrequencyCDF = ExponentialCDF(X, Me.FrequencyMedian, Me.FrequencyStdDev)
                Case DistributionTypeEnum.ExtremeLB : FrequencyCDF = ExtremeLBCDF(X, Me.FrequencyMedian, Me.FrequencyStdDev, Parameters(0))
                Case DistributionTypeEnum.ExtremeValue : FrequencyCDF = ExtremeValueCDF(X, Me.FrequencyMedian, Me.FrequencyStdDev)
                Case DistributionTypeEnum.F : FrequencyCDF = FCDF(X, CInt(Parameters(0)), CInt(Parameters(1)))
                Case DistributionTypeEnum.Fisk : FrequencyCDF = FiskCDF(X, Me.FrequencyMedian, Me.FrequencyStdDev, Parameters(0))
                Case DistributionTypeEnum.FoldedNormal : FrequencyCDF = FoldedNormalCDF(X, Me.FrequencyMedian, Me.FrequencyStdDev)
                Case DistributionTypeEnum.Gamma : FrequencyCDF = GammaCDF(X, Me.FrequencyMedian, Me.FrequencyStdDev, Parameters(0))
                Case DistributionTypeEnum.GeneralizedLogistic : FrequencyCDF = GeneralizedLogisticCDF(X, Me.FrequencyMedian, Me.FrequencyStdDev, Parameters(0))
                Case DistributionTypeEnum.Geometric : FrequencyCDF = GeometricCDF(X, Parameters(0))
                Case DistributionTypeEnum.Gompertz : FrequencyCDF = GompertzCDF(X, Me.FrequencyMedian, Me.FrequencyStdDev)
                Case DistributionTypeEnum.HalfNormal : FrequencyCDF = HalfNormalCDF(X, Me.FrequencyMedian, Me.FrequencyStdDev)
                Case DistributionTypeEnum.HyperbolicSecant : FrequencyCDF = HyperbolicSecantCDF(X, Me.FrequencyMedian, Me.FrequencyStdDev)
                Case DistributionTypeEnum.InverseNormal : FrequencyCDF = InverseNormalCDF(X, Me.FrequencyMedian, Me.FrequencyStdDev)
                Case DistributionTypeEnum.Laplace : FrequencyCDF = LaplaceCDF(X, Me.FrequencyMedian, Me.FrequencyStdDev)
                Case DistributionTypeEnum.Logistic : FrequencyCDF = LogisticCDF(X, Me.FrequencyMedian, Me.FrequencyStdDev)
                Case DistributionTypeEnum.LogNormal : FrequencyCDF = LogNormalCDF(X, Me.FrequencyMedian, Me.FrequencyStdDev)
                Case DistributionTypeEnum.Nakagami : FrequencyCDF = NakagamiCDF(X, Me.FrequencyMedian, Me.FrequencyStdDev, Parameters(0))
                Case DistributionTypeEnum.Normal : FrequencyCDF = NormalCDF(X, Me.FrequencyMedian, Me.FrequencyStdDev)
                Case DistributionTypeEnum.Pareto : FrequencyCDF = ParetoCDF(X, Me.FrequencyMedian, Me.FrequencyStdDev)
                Case DistributionTypeEnum.Poisson : FrequencyCDF = PoissonCDF(CInt(X), Parameters(0))
                Case DistributionTypeEnum.Rayleigh : FrequencyCDF = RayleighCDF(X, Me.FrequencyStdDev)
                Case DistributionTypeEnum.Reciprocal : FrequencyCDF = ReciprocalCDF(X, Me.FrequencyMedian, Me.FrequencyStdDev)
                Case DistributionTypeEnum.Rectangular : FrequencyCDF = RectangularCDF(X, Me.FrequencyMedian, Me.FrequencyStdDev)
                Case DistributionTypeEnum.Semicircular : FrequencyCDF = SemicircularCDF(X, Me.FrequencyMedian, Me.FrequencyStdDev)
                Case DistributionTypeEnum.StudentT
                    ' As in the two-point overload, only StudentT tests Parameters; here a missing
                    ' array gives NaN.
                    vAssigned = Not (Parameters Is Nothing)
                    If vAssigned Then
                        FrequencyCDF = StudentTCDF(X, Me.FrequencyMedian, Me.FrequencyStdDev, CInt(Parameters(0)))
                    Else
                        FrequencyCDF = Double.NaN
                    End If
                Case DistributionTypeEnum.Triangular : FrequencyCDF = TriangularCDF(X, Me.FrequencyMedian, Me.FrequencyStdDev, Parameters(0))
                Case DistributionTypeEnum.Weinbull : FrequencyCDF = WeinbullCDF(X, Me.FrequencyMedian, Me.FrequencyStdDev, Parameters(0))
            End Select
        End Function

        'Characteristic Values
        Public Function CharacteristicValues(ByVal DistributionType As DistributionTypeEnum, Optional ByVal Parameters() As Double = Nothing) As DistributionCharacteristicValues
            ' Returns the DistributionCharacteristicValues from the matching CV function, with the
            ' same count statistics and parameter conversions as the PDF and CDF members but
            ' without X. No case tests Parameters for Nothing, and a DistributionType with no case
            ' returns the default value of the result type.
            Select Case DistributionType
                Case DistributionTypeEnum.Bernoulli : CharacteristicValues = BernoulliCV(CInt(Parameters(0)))
                Case DistributionTypeEnum.Beta : CharacteristicValues = BetaCV(Me.FrequencyMedian, Me.FrequencyStdDev, Parameters(0), Parameters(1))
                Case DistributionTypeEnum.Binomial : CharacteristicValues = BinomialCV(Parameters(0), CLng(Parameters(1)))
                Case DistributionTypeEnum.Bradford : CharacteristicValues = BradfordCV(Me.FrequencyMedian, Me.FrequencyStdDev, Parameters(0))
                Case DistributionTypeEnum.Burr : CharacteristicValues = BurrCV(Me.FrequencyMedian, Me.FrequencyStdDev, Parameters(0), Parameters(1))
                Case DistributionTypeEnum.Cauchy : CharacteristicValues = CauchyCV(Me.FrequencyMedian, Me.FrequencyStdDev)
                Case DistributionTypeEnum.Chi : CharacteristicValues = ChiCV(Me.FrequencyMedian, Me.FrequencyStdDev, Parameters(0))
                Case DistributionTypeEnum.Cosine : CharacteristicValues = CosineCV(Me.FrequencyMedian, Me.FrequencyStdDev)
                Case DistributionTypeEnum.DoubleGamma : CharacteristicValues = DoubleGammaCV(Me.FrequencyMedian, Me.FrequencyStdDev, Parameters(0))
                Case DistributionTypeEnum.DoubleWeinbull : CharacteristicValues = DoubleWeinbullCV(Me.FrequencyMedian, Me.FrequencyStdDev, CInt(Parameters(0)))
                Case DistributionTypeEnum.Exponential : CharacteristicValues = ExponentialCV(Me.FrequencyMedian, Me.FrequencyStdDev)
                Case DistributionTypeEnum.ExtremeLB : CharacteristicValues = ExtremeLBCV(Me.FrequencyMedian, Me.FrequencyStdDev, Parameters(0))
                Case DistributionTypeEnum.ExtremeValue : CharacteristicValues = ExtremeValueCV(Me.FrequencyMedian, Me.FrequencyStdDev)
                Case DistributionTypeEnum.F : CharacteristicValues = FCV(CInt(Parameters(0)), CInt(Parameters(1)))
                Case DistributionTypeEnum.Fisk : CharacteristicValues = FiskCV(Me.FrequencyMedian, Me.FrequencyStdDev, Parameters(0))
                Case DistributionTypeEnum.FoldedNormal : CharacteristicValues = FoldedNormalCV(Me.FrequencyMedian, Me.FrequencyStdDev)
                Case DistributionTypeEnum.Gamma : CharacteristicValues = GammaCV(Me.FrequencyMedian, Me.FrequencyStdDev, Parameters(0))
                Case DistributionTypeEnum.GeneralizedLogistic : CharacteristicValues = GeneralizedLogisticCV(Me.FrequencyMedian, Me.FrequencyStdDev, Parameters(0))
                Case DistributionTypeEnum.Geometric : CharacteristicValues = GeometricCV(Parameters(0))
                Case DistributionTypeEnum.Gompertz : CharacteristicValues = GompertzCV(Me.FrequencyMedian, Me.FrequencyStdDev)
                Case DistributionTypeEnum.HalfNormal : CharacteristicValues = HalfNormalCV(Me.FrequencyMedian, Me.FrequencyStdDev)
                Case DistributionTypeEnum.HyperbolicSecant : CharacteristicValues = HyperbolicSecantCV(Me.FrequencyMedian, Me.FrequencyStdDev)
                Case DistributionTypeEnum.InverseNormal : CharacteristicValues = InverseNormalCV(Me.FrequencyMedian, Me.FrequencyStdDev)
                Case DistributionTypeEnum.Laplace : CharacteristicValues = LaplaceCV(Me.FrequencyMedian, Me.FrequencyStdDev)
                Case DistributionTypeEnum.Logistic : CharacteristicValues = LogisticCV(Me.FrequencyMedian, Me.FrequencyStdDev)
                Case DistributionTypeEnum.LogNormal : CharacteristicValues = LogNormalCV(Me.FrequencyMedian, Me.FrequencyStdDev)
                Case DistributionTypeEnum.Nakagami : CharacteristicValues = NakagamiCV(Me.FrequencyMedian, Me.FrequencyStdDev, Parameters(0))
                Case DistributionTypeEnum.Normal : CharacteristicValues = NormalCV(Me.FrequencyMedian, Me.FrequencyStdDev)
                Case DistributionTypeEnum.Pareto : CharacteristicValues = ParetoCV(Me.FrequencyMedian, Me.FrequencyStdDev)
                Case DistributionTypeEnum.Poisson : CharacteristicValues = PoissonCV(Parameters(0))
                Case DistributionTypeEnum.Rayleigh : CharacteristicValues = RayleighCV(Me.FrequencyStdDev)
                Case DistributionTypeEnum.Reciprocal : CharacteristicValues = ReciprocalCV(Me.FrequencyMedian, Me.FrequencyStdDev)
                Case DistributionTypeEnum.Rectangular : CharacteristicValues = RectangularCV(Me.FrequencyMedian, Me.FrequencyStdDev)
                Case DistributionTypeEnum.Semicircular : CharacteristicValues = SemicircularCV(Me.FrequencyMedian, Me.FrequencyStdDev)
                Case DistributionTypeEnum.StudentT : CharacteristicValues = StudentTCV(Me.FrequencyMedian, Me.FrequencyStdDev, CInt(Parameters(0)))
                Case DistributionTypeEnum.Triangular : CharacteristicValues = TriangularCV(Me.FrequencyMedian, Me.FrequencyStdDev, Parameters(0))
                Case DistributionTypeEnum.Weinbull : CharacteristicValues = WeinbullCV(Me.FrequencyMedian, Me.FrequencyStdDev, Parameters(0))
            End Select
        End Function

    End Class

End Namespace
