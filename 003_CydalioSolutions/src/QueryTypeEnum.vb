''' <summary>
''' Kinds of query. The later names are aliases that share an earlier member's value, so for example
''' Pivot, MDX and MDXQuery are equal.
''' </summary>
Public Enum QueryTypeEnum
    Unknown
    Empty
    MSSQLQuery
    MDXQuery
    MDXGraph
    MDXEditor
    DAXQuery
    WebBrowser
    ReportViewer
    KPIViewer
    SegmentationQuery
    RankQuadrantQuery
    DrillThroughQuery
    PowerPanelsGrid
    DrillThrough = DrillThroughQuery
    SQL = MSSQLQuery
    Panel = PowerPanelsGrid
    Pivot = MDXQuery
    PivotGraph3D = MDXGraph
    Segmentation = SegmentationQuery
    RankStabilityQuery = RankQuadrantQuery
    MDX = MDXQuery
End Enum
