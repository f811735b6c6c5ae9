Public Enum QueryUsageMode
    ''' <summary>
    ''' Pivot = 0 is the default. A WebBrowser reports Pivot until its Friend setter is used.
    ''' </summary>
    Pivot
    SnapShot
    Both
    RankDistribution
    RankStatistics
    Segmentation
    DAX
    Standard = Pivot
    Normal = Pivot
    PivotTable = Pivot
    OLAP = Pivot
    SnapshotAnalysis = SnapShot
    DAXTable = DAX
    Raw = Pivot
    None = 7
    ''' <summary>The two modes in which AdomdRankTrendTable.CreateInstance gives a rank trend table.</summary>
    IndividualRankPeriodTrendOfIndividualPerformanceOfBrand
    IndividualRankPeriodTrendOfIndividualPerformanceOfAttribute
    ''' <summary>A table that shows a query's result rows (its DataTable) rather than a cell set.</summary>
    Query = 10
End Enum

''' <summary>
''' The name a report file keeps a usage mode under (its Usage element): the enumeration's own name
''' for the value, as ToString may answer any other name that shares it (PivotTable for Pivot,
''' SnapshotAnalysis for SnapShot, DAXTable for DAX).
''' </summary>
Public Module QueryUsageModeNames
    Public Function UsageName(ByVal MyMode As QueryUsageMode) As String
        Select Case MyMode
            Case QueryUsageMode.Pivot : Return "Pivot"
            Case QueryUsageMode.SnapShot : Return "SnapShot"
            Case QueryUsageMode.DAX : Return "DAX"
        End Select
        Return MyMode.ToString
    End Function
End Module
