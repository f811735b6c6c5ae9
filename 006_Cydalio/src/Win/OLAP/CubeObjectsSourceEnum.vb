Namespace Win.OLAP
''' <summary>
'''     Specifies the sources of adding items to the OlapReportPanel
'''     Shared between the CubeObjectTree and Filterlist
''' </summary>
Public Enum CubeObjectsSourceEnum
    ''' <summary>
    ''' Add targets are mixed with the Populating and Populated notices, so check the value before
    ''' treating it as a drop target.
    ''' </summary>
    NodeSelected
    AddToRow
    AddToColumn
    AddToFilter
    AddToData
    AddToEditor
    AddToStartMember
    AddToEndMember
    AddToReportFilters
    Populating
    Populated
    BrowseKPIs
    AddMeasureGroup
    AddMeasure
    AddNamedSetGroup
    AddToSubcube
End Enum
End Namespace
