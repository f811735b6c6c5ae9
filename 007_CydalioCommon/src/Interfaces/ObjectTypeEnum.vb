Namespace Global.Cydalio.Connectors.Olap
    ''' <summary>
    ''' Object Type Enumeration
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum ObjectTypeEnum
        ''' <summary>
        ''' Unknown  
        ''' </summary>
        ''' <remarks></remarks>
        Unknown = -3
        ''' <summary>
        ''' Base object
        ''' </summary>
        ''' <remarks></remarks>
        BaseObject = -2
        ''' <summary>
        ''' Base collection
        ''' </summary>
        ''' <remarks></remarks>
        BaseCollection
        ''' <summary>
        ''' Servers collection
        ''' </summary>
        ''' <remarks></remarks>
        Servers
        ''' <summary>
        ''' Server 
        ''' </summary>
        ''' <remarks></remarks>
        Server
        ''' <summary>
        ''' Databases collection
        ''' </summary>
        ''' <remarks></remarks>
        Databases
        ''' <summary>
        ''' Database
        ''' </summary>
        ''' <remarks></remarks>
        Database
        ''' <summary>
        ''' Cubes collection
        ''' </summary>
        ''' <remarks></remarks>
        Cubes
        ''' <summary>
        ''' Cube
        ''' </summary>
        ''' <remarks></remarks>
        Cube
        ''' <summary>
        ''' Measures collection
        ''' </summary>
        ''' <remarks></remarks>
        Measures
        ''' <summary>
        ''' Measure
        ''' </summary>
        ''' <remarks></remarks>
        Measure
        ''' <summary>
        ''' NamedSets collection
        ''' </summary>
        ''' <remarks></remarks>
        NamedSets
        ''' <summary>
        ''' NamedSet 
        ''' </summary>
        ''' <remarks></remarks>
        NamedSet
        ''' <summary>
        ''' Actions collection
        ''' </summary>
        ''' <remarks></remarks>
        Actions
        ''' <summary>
        ''' Action
        ''' </summary>
        ''' <remarks></remarks>
        Action
        ''' <summary>
        ''' Dimensions collection
        ''' </summary>
        ''' <remarks></remarks>
        Dimensions
        ''' <summary>
        ''' Dimension
        ''' </summary>
        ''' <remarks></remarks>
        Dimension
        ''' <summary>
        ''' Heirarchies collection
        ''' </summary>
        ''' <remarks></remarks>
        Heirarchies
        ''' <summary>
        ''' Heirarchy
        ''' </summary>
        ''' <remarks></remarks>
        Hierarchy
        ''' <summary>
        ''' Levels collection
        ''' </summary>
        ''' <remarks></remarks>
        Levels
        ''' <summary>
        ''' Level
        ''' </summary>
        ''' <remarks></remarks>
        Level
        ''' <summary>
        ''' Members collection
        ''' </summary>
        ''' <remarks></remarks>
        Members
        ''' <summary>
        ''' Member
        ''' </summary>
        ''' <remarks></remarks>
        Member
        ''' <summary>
        ''' Member property
        ''' </summary>
        ''' <remarks></remarks>
        MemberProperty
        ''' <summary>
        ''' Member properties collection
        ''' </summary>
        ''' <remarks></remarks>
        MemberProperties
        ''' <summary>
        ''' KPIs collection
        ''' </summary>
        ''' <remarks></remarks>
        KPIs
        ''' <summary>
        ''' KPI
        ''' </summary>
        ''' <remarks></remarks>
        KPI
        ''' <summary>
        ''' Member cache collection
        ''' </summary>
        ''' <remarks></remarks>
        MemberCache
        ''' <summary>
        ''' Local calculated members
        ''' </summary>
        ''' <remarks></remarks>
        LocalCalculatedMembers
        ''' <summary>
        ''' Local calculated member
        ''' </summary>
        ''' <remarks></remarks>
        LocalCalculatedMember
        ''' <summary>
        ''' Local calculated sets
        ''' </summary>
        ''' <remarks></remarks>
        LocalCalculatedSets
        ''' <summary>
        ''' Local calculated set
        ''' </summary>
        ''' <remarks></remarks>
        LocalCalculatedSet
        ''' <summary>
        ''' Cell set
        ''' </summary>
        ''' <remarks></remarks>
        Cellset
        ''' <summary>
        ''' Axes collection
        ''' </summary>
        ''' <remarks></remarks>
        Axes
        ''' <summary>
        ''' Axis
        ''' </summary>
        ''' <remarks></remarks>
        Axis
        ''' <summary>
        ''' Tuples collection
        ''' </summary>
        ''' <remarks></remarks>
        Tuples
        ''' <summary>
        ''' Tuple
        ''' </summary>
        ''' <remarks></remarks>
        Tuple
        ''' <summary>
        ''' Cells collection
        ''' </summary>
        ''' <remarks></remarks>
        Cells
        ''' <summary>
        ''' Cell
        ''' </summary>
        ''' <remarks></remarks>
        Cell
        ''' <summary>
        ''' Level Property
        ''' </summary>
        ''' <remarks></remarks>
        LevelProperty
        ''' <summary>
        ''' Level Properties collection 
        ''' </summary>
        ''' <remarks></remarks>
        LevelProperties
        ''' <summary>
        ''' Connections collection
        ''' </summary>
        ''' <remarks></remarks>
        Connections
        ''' <summary>
        ''' Connection
        ''' </summary>
        ''' <remarks></remarks>
        Connection
        ''' <summary>
        ''' Hierarchy Group
        ''' </summary>
        ''' <remarks></remarks>
        HierarchyGroup
        ''' <summary>
        ''' Hierarchy Groups collection
        ''' </summary>
        ''' <remarks></remarks>
        HierarchyGroups
        ''' <summary>
        ''' KPI Group
        ''' </summary>
        ''' <remarks></remarks>
        KPIGroup
        ''' <summary>
        ''' KPI Groups collection
        ''' </summary>
        ''' <remarks></remarks>
        KPIGroups
        ''' <summary>
        ''' KPI KPIResult 
        ''' </summary>
        ''' <remarks></remarks>
        KPIResult
        ''' <summary>
        ''' Member Cachedd collection
        ''' </summary>
        ''' <remarks></remarks>
        MemberCaches
        ''' <summary>
        ''' Measure Display Folders collection
        ''' </summary>
        ''' <remarks></remarks>
        MeasureDisplayFolders
        ''' <summary>
        ''' Measure Groups collection
        ''' </summary>
        ''' <remarks></remarks>
        MeasureGroups
        ''' <summary>
        ''' Named Set Groups collection
        ''' </summary>
        ''' <remarks></remarks>
        NamedSetGroups
        ''' <summary>
        ''' KPI Member
        ''' </summary>
        ''' <remarks></remarks>
        KPIMember
        ''' <summary>
        ''' Measure Display Folder
        ''' </summary>
        ''' <remarks></remarks>
        MeasureDisplayFolder
        ''' <summary>
        ''' Measure Group
        ''' </summary>
        ''' <remarks></remarks>
        MeasureGroup
        ''' <summary>
        ''' Named Set Group
        ''' </summary>
        ''' <remarks></remarks>
        NamedSetGroup
        ''' <summary>
        ''' CV Range Member
        ''' </summary>
        ''' <remarks></remarks>
        CVRangeMember
        ''' <summary>
        ''' CV Time Member
        ''' </summary>
        ''' <remarks></remarks>
        CVTimeMember
        ''' <summary>
        ''' CV Parallel Period
        ''' </summary>
        ''' <remarks></remarks>
        CVParallelPeriod
        ''' <summary>
        ''' CV Periods Date
        ''' </summary>
        ''' <remarks></remarks>
        CVPeriodsToDate
        ''' <summary>
        ''' CV Member
        ''' </summary>
        ''' <remarks></remarks>
        CVMember
        ''' <summary>
        ''' CV Mdx Member
        ''' </summary>
        ''' <remarks></remarks>
        CVMdxMember
        ''' <summary>
        ''' This member takes the implicit value 59. BaseCollection is -1, so Servers is 0 and every
        ''' later member is its position counted from Servers. An unassigned field therefore reads
        ''' as Servers, not Unknown (-3).
        ''' </summary>
        ParserWithSet
    End Enum
End Namespace
