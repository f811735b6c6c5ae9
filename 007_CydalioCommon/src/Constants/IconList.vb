' Two enums assign icon identifiers in two sets: IconList16, whose members mostly carry a 16
' suffix or none, and IconList32, whose members mostly end in 32. Every value is positional, so
' each member is one more than the member above it. Inserting, removing or reordering a member
' renumbers everything after it, and a stored number or integer cast then lands on a different
' member. The two enums share some names, such as icoKPI, but not their values, so converting
' between them by number does not keep the meaning.
Namespace Constants
    Public Enum IconList16
        ''' <summary>
        ''' Unknown is pinned at -1, which starts the count: ClearAll is 0, RepositoryServer16 is 1
        ''' and Exceldocument is 30. Because ClearAll is 0, an unassigned IconList16 variable reads
        ''' as ClearAll, not as Unknown.
        ''' </summary>
        Unknown = -1
        ClearAll
        RepositoryServer16
        RepositoryUserGroup
        RepositoryUser
        Copy
        Cut
        DataSource
        Delete
        Find
        FolderClosed
        FolderOpened
        [New]
        Open
        PageSetup
        Paste
        Printer
        PrinterPicture
        [PrinterSetup]
        Properties
        Redo
        Refresh
        Rename
        Replace
        Repository
        Save
        SaveAll
        Solutions
        Suitcase
        Undo
        Comments
        Exceldocument

        ' OLAP stuff
        ForeColor
        ''' <summary>
        ''' ForeColor, just above, continues the count at 31 and BackColor is 32. Group comments do
        ''' not restart numbering, and this run ends with OlapDimensionFunction at 96.
        ''' </summary>
        BackColor
        OlapAction
        Cube
        CubeConnected
        CubeFile
        CubePaused
        CubeRun
        CubeStopped
        CubeUnknown
        OlapServer
        OlapDatabase
        DataMining
        DimensionGenerate
        DimensionOrganize
        DimensionMeasures
        DimensionParentChild
        DimensionPrivate
        DimensionRegularShared
        DimensionStandard
        DimensionTime
        DimensionVirtual
        OlapExtract
        OlapFilter
        HeirarchyAttribute
        HeirarchyParent
        HeirarchyRegular
        Hierarchy
        KPI
        ''' <summary>
        ''' Levels are listed in text order, not numeric order. Level1 is 60, Level10 through
        ''' Level16 are 61 to 67, Level2 through Level9 are 68 to 75 and LevelAll is 76. So Level n
        ''' cannot be reached as Level1 + n - 1.
        ''' </summary>
        Level1
        Level10
        Level11
        Level12
        Level13
        Level14
        Level15
        Level16
        Level2
        Level3
        Level4
        Level5
        Level6
        Level7
        Level8
        Level9
        LevelAll
        Measure
        MeasureCalculated
        MeasureGroup
        Measures
        MeasureSession
        Member
        MemberCache
        MemberCalculated
        MemberDefinition
        MemberDefinitions
        MemberFunction
        MembersOrganize
        MemberSession
        NamedSet
        NamedSetDefinition
        NamedSetDefinitions
        OlapPartition
        OlapPerspective
        OlapSetFunction
        OlapDimensionFunction

        ' mini icons
        Plus
        ''' <summary>
        ''' Plus, just above, is 97, so this run covers 97 to 106 and ends with Simulation_Selected.
        ''' </summary>
        Minus
        FormatAsTable
        Distibution_Analysis
        Segmentation_Analysis
        Simulation_Source
        Simulation_Default
        Simulation_Expected
        Simulation_Found
        Simulation_Selected

        'SQL II SSRS
        ReportServers
        ''' <summary>
        ''' ReportServers, just above, is 107. The blank line makes no gap: Parameter is 111,
        ''' SqlServer 112 and SqlPrimaryKey 119.
        ''' </summary>
        ReportServer
        ReportReport
        ReportResources
        Parameter

        SqlServer
        SqlDatabase
        SqlTable
        SqlView
        SqlStoredProcedure
        SqlUserFunction
        SqlColumn
        SqlPrimaryKey

        ' Graphs
        GraphDisplay

        ''' <summary>
        ''' GraphDisplay, above, is 120, so icoKPI is 121. Each following status and trend group
        ''' runs Up, Down, Flat, so Down is Up + 1 and Flat is Up + 2. For example,
        ''' icoKPIStatusShapeUp16 is 122, and the Gauge group, three groups later, starts at 122 + 9
        ''' = 131.
        ''' </summary>
        icoKPI
        icoKPIStatusShapeUp16
        icoKPIStatusShapeDown16
        icoKPIStatusShapeFlat16
        icoKPIStatusTrafficLightUp16
        icoKPIStatusTrafficLightDown16
        icoKPIStatusTrafficLightFlat16
        icoKPIStatusRoadSignUp16
        icoKPIStatusRoadSignDown16
        icoKPIStatusRoadSignFlat16
        icoKPIStatusGaugeUp16
        icoKPIStatusGaugeDown16
        icoKPIStatusGaugeFlat16
        icoKPIStatusReverseGaugeUp16
        icoKPIStatusReverseGaugeDown16
        icoKPIStatusReverseGaugeFlat16
        icoKPIStatusThermometerUp16
        icoKPIStatusThermometerDown16
        icoKPIStatusThermometerFlat16
        icoKPIStatusCilinderUp16
        icoKPIStatusCilinderDown16
        icoKPIStatusCilinderFlat16
        icoKPIStatusFaceUp16
        icoKPIStatusFaceDown16
        icoKPIStatusFaceFlat16
        icoKPIStatusVarianceArrowUp16
        icoKPIStatusVarianceArrowDown16
        icoKPIStatusVarianceArrowFlat16
        icoKPITrendStandardArrowUp16
        icoKPITrendStandardArrowDown16
        icoKPITrendStandardArrowFlat16
        icoKPITrendStatusArrowUp16
        icoKPITrendStatusArrowDown16
        icoKPITrendStatusArrowFlat16
        icoKPITrendReversedStatusArrowUp16
        icoKPITrendReversedStatusArrowDown16
        icoKPITrendReversedStatusArrowFlat16
        icoKPITrendFaceUp16
        icoKPITrendFaceDown16
        icoKPITrendFaceFlat16
        ''' <summary>
        ''' Each icon set takes five consecutive values: icoSetArrow1 to 5 are 161 to 165, the Boxes
        ''' members 166 to 170 and the Rating members 171 to 175. The n-th member of a set is its 1
        ''' member plus n - 1, and IconList32 has no such members.
        ''' </summary>
        icoSetArrow1
        icoSetArrow2
        icoSetArrow3
        icoSetArrow4
        icoSetArrow5
        icoSetBoxes1
        icoSetBoxes2
        icoSetBoxes3
        icoSetBoxes4
        icoSetBoxes5
        icoSetRating1
        icoSetRating2
        icoSetRating3
        icoSetRating4
        icoSetRating5

    End Enum

    ''' <summary>
    ''' IconList32 numbers its own members from 0 and has no Unknown member, so an unassigned value
    ''' equals Cydalio32.
    ''' </summary>
    Public Enum IconList32
        ''' <summary>
        ''' Blank lines between groups do not affect numbering: Cydalio32 to RSExplorer32 are 0 to
        ''' 6, Simulation_Source32 continues at 7 and SaveAsMSReport32 is 28.
        ''' </summary>
        Cydalio32
        OlapReport32
        NewOlapReport32
        SqlReport32
        NewReport32
        Cube32
        RSExplorer32

        Simulation_Source32
        Simulation_Default32
        Simulation_Expected32
        Simulation_Found32
        Simulation_Selected32

        AttachmentExcel32
        AttachmentNative32
        AttachmentReportFile32
        DataBars32
        IconSets32
        DashBoard32
        AddGroup32
        AddPanel32
        ChangeOrientation32
        RemoveGroup32
        RemovePanel32
        Solution32
        Solutions32
        PowerPanelsRepository32
        SaveAsExcel32
        SaveAsPowerPanels32
        SaveAsMSReport32

        PivotChart
        PivotChart3D

        ''' <summary>
        ''' TableStyle_1 is 31 and TableStyle_10 is 40, so TableStyle_n equals TableStyle_1 + n - 1
        ''' for n from 1 to 10.
        ''' </summary>
        TableStyle_1
        TableStyle_2
        TableStyle_3
        TableStyle_4
        TableStyle_5
        TableStyle_6
        TableStyle_7
        TableStyle_8
        TableStyle_9
        TableStyle_10

        ''' <summary>
        ''' First32, Previous32, Next32 and Last32 take 41 to 44, in that order.
        ''' </summary>
        First32
        Previous32
        Next32
        Last32

        DimensionExplorer
        CubeExplorer32
        FilterExplorer32

        SelectedArea
        DataSeries
        Options
        DimensionAttribute32
        DimensionParentChild32
        DimensionRegular32
        DimensionMeasure32
        SetFunctionColumn32
        SetFunctionRow32
        Exceptions32
        Segmentation32
        Distribution32


        Potrait
        Landscape
        PaperSize

        RowData32
        ColumnData32
        ChangeDataSource

        ''' <summary>
        ''' Here icoKPI is 66, against 121 in IconList16, and icoKPIStatusShapeUp32 is 67. The KPI
        ''' members follow the same groups in the same Up, Down, Flat order as in IconList16. As
        ''' listed now, each one from icoKPI to icoKPITrendFaceFlat32 sits exactly 55 below its 16
        ''' counterpart.
        ''' </summary>
        icoKPI
        icoKPIStatusShapeUp32
        icoKPIStatusShapeDown32
        icoKPIStatusShapeFlat32
        icoKPIStatusTrafficLightUp32
        icoKPIStatusTrafficLightDown32
        icoKPIStatusTrafficLightFlat32
        icoKPIStatusRoadSignUp32
        icoKPIStatusRoadSignDown32
        icoKPIStatusRoadSignFlat32
        icoKPIStatusGaugeUp32
        icoKPIStatusGaugeDown32
        icoKPIStatusGaugeFlat32
        icoKPIStatusReverseGaugeUp32
        icoKPIStatusReverseGaugeDown32
        icoKPIStatusReverseGaugeFlat32
        icoKPIStatusThermometerUp32
        icoKPIStatusThermometerDown32
        icoKPIStatusThermometerFlat32
        icoKPIStatusCilinderUp32
        icoKPIStatusCilinderDown32
        icoKPIStatusCilinderFlat32
        icoKPIStatusFaceUp32
        icoKPIStatusFaceDown32
        icoKPIStatusFaceFlat32
        icoKPIStatusVarianceArrowUp32
        icoKPIStatusVarianceArrowDown32
        icoKPIStatusVarianceArrowFlat32
        icoKPITrendStandardArrowUp32
        icoKPITrendStandardArrowDown32
        icoKPITrendStandardArrowFlat32
        icoKPITrendStatusArrowUp32
        icoKPITrendStatusArrowDown32
        icoKPITrendStatusArrowFlat32
        icoKPITrendReversedStatusArrowUp32
        icoKPITrendReversedStatusArrowDown32
        icoKPITrendReversedStatusArrowFlat32
        icoKPITrendFaceUp32
        icoKPITrendFaceDown32
        icoKPITrendFaceFlat32

    End Enum

End Namespace
