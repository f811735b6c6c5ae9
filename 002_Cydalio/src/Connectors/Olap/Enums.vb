Imports System.Drawing
Imports Cydalio.Common.Math.Statistics

Namespace Connectors.Olap

#Region "Enumerations"

    ''' <summary>
    ''' Server Type Enumeration
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum OlapServerType
        Cognos = -4
        Essbase = -3
        None = -2
        msSqlServer = -1
        ''' <summary>
        ''' 2000 VERSION
        ''' </summary>
        ''' <remarks></remarks>
        MSOLAPServer_2000
        ''' <summary>
        ''' 2005 VERSION
        ''' </summary>
        ''' <remarks></remarks>
        MSOLAPServer_2005
        ''' <summary>
        ''' 2008 VERSION
        ''' </summary>
        ''' <remarks></remarks>
        MSOLAPServer_2008
        ''' <summary>
        ''' 2012 VERSION
        ''' </summary>
        ''' <remarks></remarks>
        MSOLAPServer_2012
        ''' <summary>
        ''' AMO VERSION
        ''' </summary>
        ''' <remarks></remarks>
        MSOLAPServer_AMO
        Unknown = None
        eDefault = MSOLAPServer_2000
        SSAS = MSOLAPServer_2000
        AnalysisServices = MSOLAPServer_2000
    End Enum

    ''' <summary>
    ''' Property Level Enum
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum PropertyLevelEnum
        ''' <summary>
        ''' Member names follow the columns of the MDSCHEMA_PROPERTIES schema rowset. Each implicit
        ''' value is the zero-based position, so inserting or reordering a member shifts every later
        ''' value.
        ''' </summary>
        CATALOG_NAME
        SCHEMA_NAME
        CUBE_NAME
        DIMENSION_UNIQUE_NAME
        HIERARCHY_UNIQUE_NAME
        LEVEL_UNIQUE_NAME
        MEMBER_UNIQUE_NAME
        PROPERTY_TYPE
        PROPERTY_NAME
        PROPERTY_CAPTION
        DATA_TYPE
        CHARACTER_MAXIMUM_LENGTH
        CHARACTER_OCTET_LENGTH
        NUMERIC_PRECISION
        NUMERIC_SCALE
        DESCRIPTION
        PROPERTY_CONTENT_TYPE
        SQL_COLUMN_NAME
        LANGUAGE
        PROPERTY_ORIGIN
        PROPERTY_ATTRIBUTE_HIERARCHY_NAME
        PROPERTY_CARDINALITY
        MIME_TYPE
        PROPERTY_IS_VISIBLE
    End Enum

    ''' <summary>
    ''' Level property enumeration
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum LevelPropertyEnum
        ''' <summary>
        ''' Member names follow the columns of the MDSCHEMA_LEVELS schema rowset. The values are
        ''' zero-based positions, so keep the order fixed.
        ''' </summary>
        CATALOG_NAME
        SCHEMA_NAME
        CUBE_NAME
        DIMENSION_UNIQUE_NAME
        HIERARCHY_UNIQUE_NAME
        LEVEL_NAME
        LEVEL_UNIQUE_NAME
        LEVEL_GUID
        LEVEL_CAPTION
        LEVEL_NUMBER
        LEVEL_CARDINALITY
        LEVEL_TYPE
        DESCRIPTION
        CUSTOM_ROLLUP_SETTINGS
        LEVEL_UNIQUE_SETTINGS
        LEVEL_IS_VISIBLE
        LEVEL_ORDERING_PROPERTY
        LEVEL_DB_TYPE
        LEVEL_MASTER_UNIQUE_NAME
        LEVEL_NAME_SQL_COLUMN_NAME
        LEVEL_KEY_SQL_COLUMN_NAME
        LEVEL_UNIQUE_NAME_SQL_COLUMN_NAME
        LEVEL_ATTRIBUTE_HIERARCHY_NAME
        LEVEL_KEY_CARDINALITY
        LEVEL_ORIGIN
    End Enum

    ''' <summary>
    ''' Property member property enumeration
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum MemberPropertyEnum
        ''' <summary>
        ''' Member names follow the columns of the MDSCHEMA_MEMBERS schema rowset. The values are
        ''' zero-based positions in declaration order.
        ''' </summary>
        CATALOG_NAME
        SCHEMA_NAME
        CUBE_NAME
        DIMENSION_UNIQUE_NAME
        HIERARCHY_UNIQUE_NAME
        LEVEL_UNIQUE_NAME
        LEVEL_NUMBER
        MEMBER_ORDINAL
        MEMBER_NAME
        MEMBER_UNIQUE_NAME
        MEMBER_TYPE
        MEMBER_GUID
        MEMBER_CAPTION
        CHILDREN_CARDINALITY
        PARENT_LEVEL
        PARENT_UNIQUE_NAME
        PARENT_COUNT
        DESCRIPTION
        EXPRESSION
        MEMBER_KEY
        IS_PLACEHOLDERMEMBER
        IS_DATAMEMBER
    End Enum

    ''' <summary>
    ''' Measure property enumeration
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum MeasurePropertyEnum
        ''' <summary>
        ''' Member names follow the columns of the MDSCHEMA_MEASURES schema rowset. The values are
        ''' zero-based positions in declaration order.
        ''' </summary>
        CATALOG_NAME
        SCHEMA_NAME
        CUBE_NAME
        MEASURE_NAME
        MEASURE_UNIQUE_NAME
        MEASURE_CAPTION
        MEASURE_GUID
        MEASURE_AGGREGATOR
        DATA_TYPE
        NUMERIC_PRECISION
        NUMERIC_SCALE
        MEASURE_UNITS
        DESCRIPTION
        EXPRESSION
        MEASURE_IS_VISIBLE
        LEVELS_LIST
        MEASURE_NAME_SQL_COLUMN_NAME
        MEASURE_UNQUALIFIED_CAPTION
        MEASURE_GROUP_NAME
        MEASURE_DISPLAY_FOLDER
        DEFAULT_FORMAT_STRING
    End Enum

    ''' <summary>
    ''' Measure Position Enumeration
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum MeasurePositionEnum
        ''' <summary>
        ''' Undefined is -1, so the zero value, and with it an unassigned field, is First.
        ''' </summary>
        Undefined = -1
        First
        Intermediate
        Last
    End Enum

    ''' <summary>
    ''' Measure Group Member Property Enumeration
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum MeasureGroupDimensionPropertyEnum
        ''' <summary>
        ''' Member names follow the columns of the MDSCHEMA_MEASUREGROUP_DIMENSIONS schema rowset.
        ''' The values are positions starting at 0.
        ''' </summary>
        CATALOG_NAME
        SCHEMA_NAME
        CUBE_NAME
        MEASUREGROUP_NAME
        MEASUREGROUP_CARDINALITY
        DIMENSION_UNIQUE_NAME
        DIMENSION_CARDINALITY
        DIMENSION_IS_VISIBLE
        DIMENSION_IS_FACT_DIMENSION
        DIMENSION_PATH
        DIMENSION_GRANULARITY
    End Enum

    ''' <summary>
    ''' Measure Group Property Enumeration
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum MeasureGroupPropertyEnum
        ''' <summary>
        ''' Member names follow the columns of the MDSCHEMA_MEASUREGROUPS schema rowset. The values
        ''' are positions starting at 0.
        ''' </summary>
        CATALOG_NAME
        SCHEMA_NAME
        CUBE_NAME
        MEASUREGROUP_NAME
        DESCRIPTION
        IS_WRITE_ENABLED
        MEASUREGROUP_CAPTION
    End Enum

    ''' <summary>
    ''' Measure Group Enumeration
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum MeasureGroupEnum
        ''' <summary>
        ''' DefaultGroup is 0, so an unassigned group reads as the default one.
        ''' </summary>
        DefaultGroup = 0
        UserDefinedGroup
        [Default] = DefaultGroup
        Standard = DefaultGroup
        Cube = DefaultGroup
        Custom = UserDefinedGroup
    End Enum

    ''' <summary>
    ''' Named Set Property Enumeration
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum NamedSetPropertyEnum
        ''' <summary>
        ''' Member names follow the columns of the MDSCHEMA_SETS schema rowset. The brackets around
        ''' SET_NAME, SCOPE and SET_CAPTION only escape the identifiers and change neither name nor
        ''' value.
        ''' </summary>
        CATALOG_NAME
        SCHEMA_NAME
        CUBE_NAME
        [SET_NAME]
        [SCOPE]
        DESCRIPTION
        EXPRESSION
        DIMENSIONS
        [SET_CAPTION]
        SET_DISPLAY_FOLDER
    End Enum

    ''' <summary>
    ''' Named Set Scope Type Enumeration
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum NamedSetScopeType
        ''' <summary>
        ''' Undefined is 0, so an unset scope is neither Global nor Session. The brackets escape
        ''' Global, which is a Visual Basic keyword.
        ''' </summary>
        Undefined = 0
        [Global]
        [Session]
        Temporary
    End Enum

    ''' <summary>
    ''' Named Set Group Enumeration
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum NamedSetGroupEnum
        ''' <summary>
        ''' DefaultGroup is 0. QueryContext takes 2, after UserDefinedGroup (1).
        ''' </summary>
        DefaultGroup = 0
        UserDefinedGroup
        QueryContext
        Server = DefaultGroup
        NamedSets = UserDefinedGroup
        Session = QueryContext
    End Enum

    ''' <summary>
    ''' KPI Property Enumeration
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum KPIPropertyEnum
        ''' <summary>
        ''' Member names follow the columns of the MDSCHEMA_KPIS schema rowset. The values are
        ''' zero-based positions in declaration order.
        ''' </summary>
        CATALOG_NAME
        SCHEMA_NAME
        CUBE_NAME
        MEASURE_GROUP_NAME
        KPI_NAME
        KPI_CAPTION
        KPI_DESCRIPTION
        KPI_DISPLAY_FOLDER
        KPI_VALUE
        KPI_GOAL
        KPI_STATUS
        KPI_TREND
        KPI_STATUS_GRAPHIC
        KPI_TREND_GRAPHIC
        KPI_WEIGHT
        KPI_CURRENT_TIME_MEMBER
        KPI_PARENT_KPI_NAME
        KPI_ANNOTATIONS
    End Enum

    ''' <summary>
    ''' KPI Member Type Enumeration
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum KPIMemberTypeEnum
        ''' <summary>
        ''' KPIMember_All is 0, so an unassigned member type means all parts of the KPI. Value,
        ''' Goal, Status and Trend are 1 to 4.
        ''' </summary>
        KPIMember_All
        KPIMember_Value
        KPIMember_Goal
        KPIMember_Status
        KPIMember_Trend
        All = KPIMember_All
        Value = KPIMember_Value
        Goal = KPIMember_Goal
        Status = KPIMember_Status
        Trend = KPIMember_Trend
    End Enum

    ''' <summary>
    ''' Search Operator Type Enumeration
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum SearchOperatorTypeEnum
        ''' <summary>
        ''' Search operator type none
        ''' </summary>
        ''' <remarks></remarks>
        OperatorNone
        ''' <summary>
        '''  Search operator type AND 
        ''' </summary>
        ''' <remarks></remarks>
        OperatorAnd
        ''' <summary>
        ''' Search operator type OR 
        ''' </summary>
        ''' <remarks></remarks>
        OperatorOr
        ''' <summary>
        ''' Search operator type AND NOT 
        ''' </summary>
        ''' <remarks></remarks>
        OperatorAndNot
        ''' <summary>
        ''' Search operator type OR NOT 
        ''' </summary>
        ''' <remarks></remarks>
        OperatorOrNot
        lLineEqual
    End Enum

    ''' <summary>
    ''' Search Condition Type Enumeration
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum SearchConditionTypeEnum As Integer
        ''' <summary>
        ''' Unlimited is 0 and so the value of a condition whose type was never set.
        ''' </summary>
        Unlimited = 0
        Equals
        BeginsWith
        EndsWith
        Contains
        Smaller
        SmallerOrEqual
        Greater
        GreaterOrEqual = 14
        First = 8
        Last
        Equal = Equals
        EqualTo = Equals
        StartsWith = BeginsWith
        [Like] = Contains
        LessThan = Smaller
        LessThanOrEqual = SmallerOrEqual
        LessThanOrEqualTo = SmallerOrEqual
        GreaterThan = Greater
        GreaterThanOrEqualTo = GreaterOrEqual
        AtLevel = 10
        AfterLevel = 11
        NotLike = 12
        MemberPropertyOfObject = 13
    End Enum

    ''' <summary>
    ''' Olap Member Type Enumeration
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum MemberTypeEnum
        ''' <summary>
        ''' All Member Type
        ''' </summary>
        ''' <remarks></remarks>
        All = 2
        ''' <summary>
        ''' Member Type Formula 
        ''' </summary>
        ''' <remarks></remarks>
        Formula = 4
        ''' <summary>
        ''' Measure Member Type 
        ''' </summary>
        ''' <remarks></remarks>
        Measure = 3
        ''' <summary>
        ''' Regular Member Type 
        ''' </summary>
        ''' <remarks></remarks>
        Regular = 1
        ''' <summary>
        ''' Unkonwn Member Type
        ''' </summary>
        ''' <remarks></remarks>
        Unknown = 0
    End Enum

    ''' <summary>
    ''' Olap Measure Scope Type Enumeration
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum MeasureScopeEnum
        ''' <summary>
        ''' Undefined is 0, so an unassigned scope is neither Server nor UserDefined.
        ''' </summary>
        Undefined = 0
        Server = 1
        UserDefined = 2
        OnSlicer = 3
        CalculatedMember = UserDefined
    End Enum

    ''' <summary>
    ''' Levels Type Enumeration
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum LevelTypeEnum
        ''' <summary>
        ''' The values follow the MDLEVEL_TYPE constants of OLE DB for OLAP, the codes reported in a
        ''' level's LEVEL_TYPE column. The enum has no Flags attribute.
        ''' </summary>
        Regular = &H0
        All = &H1
        Calculated = &H2
        ''' <summary>
        ''' Time is the bit &amp;H4 that every time level carries. For example, TimeYears is
        ''' &amp;H10 Or &amp;H4 = &amp;H14, and TimeMonths is &amp;H80 Or &amp;H4 = &amp;H84.
        ''' </summary>
        Time = &H4
        Reserved_1 = &H8
        ''' <summary>
        ''' A test of (value And Time) &lt;&gt; 0 also matches non-time values such as Account
        ''' (&amp;H1014), Utility (&amp;H1016) and GeographyCity (&amp;H2006). Compare whole values
        ''' instead.
        ''' </summary>
        TimeYears = &H14
        TimeHalfYears = &H24
        TimeQuarters = &H44
        TimeMonths = &H84
        TimeWeeks = &H104
        TimeDays = &H204
        ''' <summary>
        ''' TimeHours (&amp;H304), TimeMinutes (&amp;H404) and TimeSeconds (&amp;H804) use
        ''' granularity codes that are not single bits. Masking out one granularity bit does not
        ''' isolate them.
        ''' </summary>
        TimeHours = &H304
        TimeMinutes = &H404
        TimeSeconds = &H804
        TimeUndefined = &H1004
        ''' <summary>
        ''' The business types start at &amp;H1000, which TimeUndefined (&amp;H1004) also carries.
        ''' The geography types start at &amp;H2000.
        ''' </summary>
        OrganizationUnit = &H1011
        BillOfMaterialsResource = &H1012
        Quantitative = &H1013
        Account = &H1014
        Scenario = &H1015
        Utility = &H1016
        Customer = &H1021
        CustomerGroup = &H1022
        CustomerHouseHold = &H1023
        Product = &H1031
        ProductGroup = &H1032
        Person = &H1041
        Company = &H1042
        CurrencySource = &H1051
        CurrencyDestination = &H1052
        Channel = &H1061
        Representative = &H1062
        Promotion = &H1071
        GeographyContinent = &H2001
        GeographyRegion = &H2002
        GeographyCountry = &H2003
        GeographyStateOrProvince = &H2004
        GeographyCity = &H2006
        GeographyPostalCode = &H2007
        GeographyPoint = &H2008
    End Enum

#End Region
End Namespace
