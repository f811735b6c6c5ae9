' Node kinds: group kinds, then single items, with None at 0.
#Region " Enums "

Public Enum SPNodeTypeEnum
    None
    DataSourcesGroup
    SolutionsGroup
    ReportGroup
    DataSource
    Solution
    Report
End Enum

#End Region
