' Numbers the 16-pixel icons for OLAP metadata items such as servers, cubes, dimensions, levels,
' measures, members, sets and drill placeholders. Members count up from zero in declaration order,
' so each value can work as a sequential index. One explicit assignment makes two names share a
' value.
#Region " Imports "


#End Region

#Region " Enums "

Public Enum OlapIcons16
    FolderClosed
    FolderOpened
    File
    Server
    Database
    Cube
    DimensionStandard
    DimensionParentChild
    DimensionVirtual
    DimensionTime
    DimensionMeasure
    Hierarchy
    LevelAll
    ''' <summary>
    ''' LevelAll already gets 12 implicitly, so Level0 shares that value and compares equal to it;
    ''' each later level is 12 plus its number, for example Level5 = 17, and MeasureGroup follows
    ''' Level16 at 29.
    ''' </summary>
    Level0 = 12
    Level1
    Level2
    Level3
    Level4
    Level5
    Level6
    Level7
    Level8
    Level9
    Level10
    Level11
    Level12
    Level13
    Level14
    Level15
    Level16
    MeasureGroup
    MeasureStandard
    MeasureCalculated
    MeasureSession
    MemberStandard
    MemberCalculated
    MemberSession
    MemberFunction
    KPI
    MemberCache
    MemberDefinitionFolder
    MemberDefinition
    SetDefinitionFolder
    SetDefinition
    Action
    icoProperties
    Perspective
    HierarchyRegular
    HierarchyParent
    HierarchyAttribute
    PP_Member
    PP_PTD_Member
    PP_Range
    PTD_Member
    Time_Member
    Time_Member_FromTo
    InnerQueryGroup
    InnerQuery
    Aggregation
    AddFilter
    RemoveFilter
    icoFunctionActive
    icoFolderGreen
    icoFolderBlue
    icoInternalDrillDownDummyLevel
    icoInternalDrillDownDummyMember
    icoInternalDrillDownDummySet
    icoInternalDrillUpDummyLevel
    icoInternalDrillUpDummyMember
    icoInternalDrillUpDummySet
    icoInternalDrillSetMember
    icoTableDrillDownDummyLevel
    icoTableDrillDownDummyMember
    icoInternalDrillDownDummyCell
    icoInternalDrillUpDummyCell
End Enum

#End Region
