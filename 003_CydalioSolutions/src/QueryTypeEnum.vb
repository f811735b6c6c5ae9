Public Enum QueryTypeEnum
    ''' <summary>
    ''' The values are implicit, from Unknown = 0 to PowerPanelsGrid = 13, so new members belong at
    ''' the end.
    ''' </summary>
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
End Enum
