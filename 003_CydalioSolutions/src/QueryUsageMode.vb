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
    DrillDown = Pivot
    None = 7
    ''' <summary>The two modes in which AdomdRankTrendTable.CreateInstance gives a rank trend table.</summary>
    IndividualRankPeriodTrendOfIndividualPerformanceOfBrand
    IndividualRankPeriodTrendOfIndividualPerformanceOfAttribute
    ''' <summary>A table that shows a query's result rows (its DataTable) rather than a cell set.</summary>
    Query = 10
    ''' <summary>A table placed in a report (CVExcel wraps its cells when exporting one).</summary>
    Report = 11
End Enum
