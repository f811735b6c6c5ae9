Imports System.Collections.Generic
Imports System.DateTime
Imports System.Globalization.CultureInfo
Namespace Connectors.Olap
    ''' <summary>
    ''' Type, ID and Tooltip are read-only, so only the three names can be set through this
    ''' interface.
    ''' </summary>
    Public Interface IBaseFunctionObject
        ReadOnly Property Type As FunctionObjectEnum
        ReadOnly Property ID As String
        Property DisplayName As String
        Property Name As String
        Property Description As String
        ReadOnly Property Tooltip As String
    End Interface

    ''' <summary>
    ''' Server is 0 and User is 1, the same numbers as FuntionTypeEnum and CalculatedMemberScope.
    ''' The types are still distinct and need an explicit conversion.
    ''' </summary>
    Public Enum FunctionGroupTypeEnum
        Server = 0
        User = 1
    End Enum

    ''' <summary>
    ''' OperatorNone is 0, so a field of this type that was never assigned reads as OperatorNone.
    ''' </summary>
    Public Enum CVFunctionOperator
        OperatorNone = 0                    ' /// <summary>OperatorNone</summary>
        OperatorLess = 1                    ' /// <summary>OperatorLess</summary>
        OperatorLessOrEqual = 2             ' /// <summary>OperatorLessOrEqual</summary>
        OperatorEqual = 3                   ' /// <summary>OperatorEqual</summary>
        OperatorMoreOrEqual = 4             ' /// <summary>OperatorMoreOrEqual</summary>
        OperatorMore = 5                    ' /// <summary>OperatorMore</summary>
        OperatorDifferent = 6               ' /// <summary>OperatorDifferent</summary>
        OperatorNot = 7                     ' /// <summary>OperatorNot</summary>
        OperatorBetween = 8                 ' /// <summary>OperatorBetween</summary>
        OperatorOutside = 9                 ' /// <Summary>OperatorOutside</Summary>
        OperatorNoSort = OperatorNone
        OperatorLessThan = OperatorLess
        OperatorLessThanOrEqual = OperatorLessOrEqual
        OperatorGreaterThanOrEqual = OperatorMoreOrEqual
        OperatorGreaterOrEqual = OperatorMoreOrEqual
        OperatorGreater = OperatorMore
        OperatorGreaterThan = OperatorMore
        OperatorNotEqual = OperatorDifferent
        OperatorMajorThan = OperatorMore
        OperatorMajorThanOrEqual = OperatorMoreOrEqual
        [Equals] = OperatorEqual
        IsGreaterThan = OperatorMore
        IsGreaterOrEqual = OperatorMoreOrEqual
        IsLessThan = OperatorLess
        IsLessOrEqual = OperatorLessOrEqual
        IsNotEqual = OperatorDifferent
        Between = OperatorBetween
        NotBetween = OperatorOutside
        Equal = OperatorEqual
        GreaterThan = OperatorMore
        GreaterEqual = OperatorMoreOrEqual
        Less = OperatorLess
        LessEqual = OperatorLessOrEqual
        NotEqual = OperatorDifferent
        Outside = OperatorOutside
    End Enum

    ''' <summary>
    ''' ExpressionNone is 0 and is therefore the value of any unassigned connector.
    ''' </summary>
    Public Enum CVFunctionConnector
        ExpressionNone = 0                  ' /// <summary>ExpressionNone</summary>
        ExpressionAnd = 1                   ' /// <summary>ExpressionAnd</summary>
        ExpressionOr = 2                    ' /// <summary>ExpressionOr</summary>
        ExpressionAndNot = 3                ' /// <summary>ExpressionAndNot</summary>
        ExpressionOrNot = 4                 ' /// <summary>ExpressionOrNot</summary>
        None = ExpressionNone
        [And] = ExpressionAnd
        [Or] = ExpressionOr
        AndNot = ExpressionAndNot
        OrNot = ExpressionOrNot
    End Enum

    ''' <summary>
    ''' Unknown is 0, the value of an unassigned field. From 1 to 8, odd values are descending and
    ''' even values ascending, and each pair adds an option: 1-2 plain, 3-4 Hierarchize, 5-6
    ''' alphabetical, 7-8 both. For example Ascending_Hierarchize is 4, and 4 Mod 2 = 0 means
    ''' ascending. The pattern holds only while new members keep it.
    ''' </summary>
    Public Enum CVSortEnum
        Unknown = 0                                             ' We dont know the sort applied 
        Descending = 1                                          ' Descending order 
        Ascending = 2                                           ' Ascending order 
        Descending_Hierarchize = 3                              ' Descending order + Hierarchize 
        Ascending_Hierarchize = 4                               ' Ascending order + Hierarchize 
        Descending_Alphabetically = 5                           ' Sort a text in an alphabetically order 
        Ascending_Alphabetically = 6                            ' Sort a text in an alphabetically order 
        Descending_Hierarchize_Alphabetically = 7               ' Sort a text in an alphabetically order + Hierarchize 
        Ascending_Hierarchize_Alphabetically = 8                ' Sort a text in an alphabetically order + Hierarchize 
    End Enum

    ''' <summary>
    ''' FullyBalanced is 0, so an unassigned structure reads as FullyBalanced.
    ''' </summary>
    Public Enum HierarchyStructureEnum
        FullyBalanced = 0
        RaggedBalanced = 1
        UnBalanced = 2
        Network = 3
    End Enum

    ''' <summary>
    ''' Members run 0 to 24 without gaps. STRUCTURE is bracketed because Structure is a Visual Basic
    ''' keyword.
    ''' </summary>
    Public Enum HierarchyPropertyEnum
        ''' <summary>The hierarchy's catalog</summary>
        CATALOG_NAME = 0
        ''' <summary>The hierarchy's schema.</summary>
        SCHEMA_NAME = 1
        ''' <summary>The hierarchy's cube.</summary>
        CUBE_NAME = 2
        ''' <summary>The hierarchy's dimension.</summary>
        DIMENSION_UNIQUE_NAME = 3
        ''' <summary>Short description of hierarchy.</summary>
        HIERARCHY_NAME = 4
        ''' <summary>Unique name for the hierarchy.</summary>
        HIERARCHY_UNIQUE_NAME = 5
        ''' <summary>Hierarchy identifier.</summary>
        HIERARCHY_GUID = 6
        ''' <summary>Optional name.</summary>
        HIERARCHY_CAPTION = 7
        ''' <summary>Type of dimension</summary>
        DIMENSION_TYPE = 8
        ''' <summary>The number of levels in the hierarchy.</summary>
        HIERARCHY_CARDINALITY = 9
        ''' <summary>Default member.</summary>
        DEFAULT_MEMBER = 10
        ''' <summary>Returns the all member, if any exists.</summary>
        ALL_MEMBER = 11
        ''' <summary>Human-readable text that describes the hierarchy.</summary>
        DESCRIPTION = 12
        ''' <summary>Structure of the hierarchy</summary>
        [STRUCTURE] = 13
        ''' <summary>Is virtual dimension</summary>
        IS_VIRTUAL = 14
        ''' <summary>Is write-enabled</summary>
        IS_READWRITE = 15
        ''' <summary>Source for dimension unique setting</summary>
        DIMENSION_UNIQUE_SETTINGS = 16
        ''' <summary>Master dimension unique name</summary>
        DIMENSION_MASTER_UNIQUE_NAME = 17
        ''' <summary>Defines the dimension visibility</summary>
        DIMENSION_IS_VISIBLE = 18
        ''' <summary>Ordinal indicating order of hierarchy.</summary>
        HIERARCHY_ORDINAL = 19
        ''' <summary>Indicates that the dimension is shared by more than one cube within the catalog.</summary>
        DIMENSION_IS_SHARED = 20
        ''' <summary>
        ''' Value 21 keeps the run from 0 to 24 unbroken, and code refers to this member by this
        ''' exact name.
        ''' </summary>
        HIEARARCHY_IS_VISIBLE = 21
        ''' <summary>Defines if the hierarchy's origin is An attribute, A user-defined hierarchy or Unknown type.</summary>
        HIERARCHY_ORIGIN = 22
        ''' <summary>Contains the name of the display folder that the hierarchy belongs to.</summary>
        HIERARCHY_DISPLAY_FOLDER = 23
        ''' <summary>Specifies
        '''     the client cache selecion of the instances of the cache. Values are: SELECTED (0),
        '''     SELECTED_WITH_RELATED (1), SELECTED_AND_EXCLUDED (2), ALL (3), NOT_SELECTED (4). If the property is not present,
        '''     the default value is SELECTED_WITH_RELATED.</summary>
        INSTANCE_SELECTION = 24
    End Enum

    ''' <summary>
    ''' These are plain codes, not bit flags: Other (&amp;H3) equals Time Or Measure, so compare
    ''' values with = rather than testing with And. Value 4 has no member, and the last value
    ''' &amp;H11 is 17.
    ''' </summary>
    Public Enum DimensionTypeEnum
        ''' <summary>Unknown dimension type</summary>
        Unknown = 0
        ''' <summary>Time dimension.</summary>
        Time = &H1
        ''' <summary>Measures dimension.</summary>
        Measure = &H2
        ''' <summary>Other dimension.</summary>
        Other = &H3
        ''' <summary>A quantitative dimension contains additive measures of a certain type, such as length, weight, and money</summary>
        Quantitative = &H5
        ''' <summary>An accounts dimension contains members of a chart of accounts in an accounting application.</summary>
        Accounts = &H6
        ''' <summary>A customers dimension contains members of people and companies that are the recipients of products and services.</summary>
        Customers = &H7
        ''' <summary>A products dimension contains members of products, services, and inventory items in your application.</summary>
        Products = &H8
        ''' <summary>A scenario dimension contains members of scenario and assumptions in a planning application.</summary>
        Scenario = &H9
        ''' <summary>A utility dimension is a dimension that contains members that do not fit any other dimension classifications.</summary>
        Utility = &HA
        ''' <summary>A currency type dimension identifies the type of currency, such as U.S. dollars, European Euro, or Japanese Yen.</summary>
        Currency = &HB
        ''' <summary>A rates type dimension defines the exchange rate value from one currency to another.</summary>
        Rates = &HC
        ''' <summary>A channel dimension contains members of channels that are the means by which products and services are sold to customers. </summary>
        Channel = &HD
        ''' <summary>A promotion dimension defines particular promotional offers.</summary>
        Promotion = &HE
        ''' <summary>An organization dimension contains members of the divisions of your company or business.</summary>
        Organization = &HF
        ''' <summary>A bill of material type dimension defines members in a bill of material application.</summary>
        BillOfMaterials = &H10
        ''' <summary>A geographical dimension defines members representing geographical locations.</summary>
        Geography = &H11
    End Enum

    ''' <summary>
    ''' Value 2 has no member, so a raw 2 converted to CubeType gives an unnamed value whose
    ''' ToString is "2".
    ''' </summary>
    Public Enum CubeType
        ''' <summary>Sources other than multidimensional data.</summary>
        Standard = 0
        Virtual = 1
        Memory = 3
        Dimension = 4
    End Enum

    ''' <summary>
    ''' Members run 0 to 16 without gaps. Same-named members differ between the property enums:
    ''' DIMENSION_UNIQUE_NAME is 4 here but 3 in HierarchyPropertyEnum, and DESCRIPTION is 11 here
    ''' but 12 there. A value from one enum must not be cast to another.
    ''' </summary>
    Public Enum DimensionPropertyEnum
        CATALOG_NAME = 0
        ''' <summary>Schema where the dimension is defined.</summary>
        SCHEMA_NAME = 1
        ''' <summary>The dimension's cube.</summary>
        CUBE_NAME = 2
        ''' <summary>Short description of dimension.</summary>
        DIMENSION_NAME = 3
        ''' <summary>Unique name for the dimension.</summary>
        DIMENSION_UNIQUE_NAME = 4
        ''' <summary>Dimension identifier.</summary>
        DIMENSION_GUID = 5
        ''' <summary>Caption for the dimension.</summary>
        DIMENSION_CAPTION = 6
        ''' <summary>Ordinal indicating assemble order.</summary>
        DIMENSION_ORDINAL = 7
        ''' <summary>Type of dimension.</summary>
        DIMENSION_TYPE = 8
        ''' <summary>	The number of members in the key attribute or the Members Property </summary>
        DIMENSION_CARDINALITY = 9
        ''' <summary>Default hierarchy if any exists.</summary>
        DEFAULT_HIERARCHY = 10
        ''' <summary>Human-readable text that describes the dimension.</summary>
        DESCRIPTION = 11
        IS_VIRTUAL = 12
        ''' <summary>Is write-enabled</summary>
        IS_READWRITE = 13
        ''' <summary>Source for dimension unique setting.</summary>
        DIMENSION_UNIQUE_SETTINGS = 14
        ''' <summary>Master dimension unique name</summary>
        DIMENSION_MASTER_UNIQUE_NAME = 15
        ''' <summary>Defines the dimension visibility</summary>
        DIMENSION_IS_VISIBLE = 16
    End Enum

#Region " CubePropertyEnum "
    ''' <summary>Defines the cube property.</summary>
    Public Enum CubePropertyEnum
        ''' <summary>
        ''' Members run 0 to 17 without gaps. CATALOG_NAME, SCHEMA_NAME and CUBE_NAME are 0, 1 and 2
        ''' here, as in the hierarchy, dimension and action property enums.
        ''' </summary>
        CATALOG_NAME = 0
        SCHEMA_NAME = 1
        ''' <summary>Unique name of the cube to which this level belongs.</summary>
        CUBE_NAME = 2
        ''' <summary>Cube type. For more information, see the table following this list of constraints.</summary>
        CUBE_TYPE = 3
        ''' <summary>	Cube's identifier.</summary>
        CUBE_GUID = 4
        ''' <summary>Date when the cube was defined.</summary>
        CREATED_ON = 5
        ''' <summary>Date when the cube's schema was last modified.</summary>
        LAST_SCHEMA_UPDATE = 6
        ''' <summary>User that last modified the cube's schema.</summary>
        SCHEMA_UPDATED_BY = 7
        ''' <summary>Date when the cube's data was last modified.</summary>
        LAST_DATA_UPDATE = 8
        ''' <summary>User that last modified the cube's data.</summary>
        DATA_UPDATED_BY = 9
        ''' <summary>Human-readable text that describes the cube's purpose or contents.</summary>
        DESCRIPTION = 10
        ''' <summary>Specifies whether the cube supports drillthrough.</summary>
        IS_DRILLTHROUGH_ENABLED = 11
        ''' <summary>Specifies whether the cube can be joined with a relational table.</summary>
        IS_LINKABLE = 12
        ''' <summary>Specifies whether the cube supports write-back.</summary>
        IS_WRITE_ENABLED = 13
        ''' <summary>Specifies if the cube supports queries with SQL.</summary>
        IS_SQL_ENABLED = 14
        ''' <summary>Optional caption that can be returned in place of the cube name.</summary>
        CUBE_CAPTION = 15
        ''' <summary>Name of the source database.</summary>
        BASE_CUBE_NAME = 16
        ''' <summary>Fundamental origin of the data in the cube.</summary>
        CUBE_SOURCE = 17
    End Enum
#End Region

#Region " ActionPropertyEnum "
    ''' <summary>Defines the action property.</summary>
    Public Enum ActionPropertyEnum
        ''' <summary>
        ''' Members run 0 to 11 without gaps.
        ''' </summary>
        CATALOG_NAME = 0
        SCHEMA_NAME = 1
        CUBE_NAME = 2
        ''' <summary>Name of the action.</summary>
        ACTION_NAME = 3
        ''' <summary>The type of action being performed.</summary>
        ACTION_TYPE = 4
        ''' <summary>	The unique name of the object that this action is to be applied to.</summary>
        COORDINATE = 5
        ''' <summary>Type of object that this action is to be applied to.</summary>
        COORDINATE_TYPE = 6
        ''' <summary>The friendly name of the action that client applications can use when displaying the action in the client's graphical user interface.</summary>
        ACTION_CAPTION = 7
        ''' <summary>A short description of the action.</summary>
        DESCRIPTION = 8
        ''' <summary>The string to be used for the action.</summary>
        CONTENT = 9
        ''' <summary>Name of the application.</summary>
        APPLICATION = 10
        ''' <summary>Indicates under what conditions the action can be invoked. </summary>
        INVOCATION = 11
    End Enum
#End Region

    ''' <summary>
    ''' Numbering starts at 1 with no member for 0, so an unassigned value has no name.
    ''' DimensionMembers, HierarchyMembers and LevelMembers share one summary but are 5, 6 and 7.
    ''' </summary>
    Public Enum ActionCoordinateTypeEnum
        ''' <summary>MDACTION_COORDINATE_CUBE. </summary>
        Cube = 1
        ''' <summary>Invalid for this action type. The action is not valid in this context. </summary>
        Cells = 2
        ''' <summary> MDACTION_COORDINATE_DIMENSION. </summary>
        Hierarchy = 3
        '''<summary> MDACTION_COORDINATE_LEVEL</summary>
        Level = 4
        '''<summary>	MDACTION_COORDINATE_SET</summary>
        DimensionMembers = 5
        '''<summary>	MDACTION_COORDINATE_SET</summary>
        HierarchyMembers = 6
        '''<summary>	MDACTION_COORDINATE_SET</summary>
        LevelMembers = 7
        '''<summary> A list of members taken from a member property on a level. </summary>
        AttributeMembers = 8
    End Enum

    ''' <summary>
    ''' Names do not line up by number with ActionCoordinateTypeEnum: a level is 4 there and 3 here,
    ''' and 2 means Cells there but dimension here. Convert between the two by meaning, not by
    ''' casting the number.
    ''' </summary>
    Public Enum ActionCoordinateType2000Enum
        ''' <summary>MDACTION_COORDINATE_CUBE. </summary>
        MDACTION_COORDINATE_CUBE = 1
        ''' <summary> MDACTION_COORDINATE_DIMENSION. </summary>
        MDACTION_COORDINATE_DIMENSION = 2
        '''<summary> MDACTION_COORDINATE_LEVEL</summary>
        MDACTION_COORDINATE_LEVEL = 3
        '''<summary> MDACTION_COORDINATE_MEMBER</summary>
        MDACTION_COORDINATE_MEMBER = 4
        '''<summary>	MDACTION_COORDINATE_SET</summary>
        MDACTION_COORDINATE_SET = 5
        '''<summary>	MDACTION_COORDINATE_CELL</summary>
        MDACTION_COORDINATE_CELL = 6
    End Enum

    ''' <summary>
    ''' All four values match ActionInvocationType2000Enum except Batch, which is 3 here and 4
    ''' there.
    ''' </summary>
    Public Enum ActionInvocationTypeEnum
        ''' <summary>MDACTION_COORDINATE_CUBE. </summary>
        All = 0
        ''' <summary>Invalid for this action type. The action is not valid in this context. </summary>
        Interactive = 1
        ''' <summary> MDACTION_INVOCAION_COORDINATE_CUBEOPEN. </summary>
        CubeOpen = 2
        '''<summary> MDACTION_INVOCAION_COORDINATE_BATCH</summary>
        Batch = 3
    End Enum

#Region " ActionInvocationTypeEnum "
    ''' <summary>
    ''' Batch is 4, not 3, so casting this Batch to ActionInvocationTypeEnum yields an undefined
    ''' value. Casting that enum's Batch here yields an undefined value too.
    ''' </summary>
    Public Enum ActionInvocationType2000Enum
        ''' <summary>MDACTION_COORDINATE_CUBE. </summary>
        All = 0
        ''' <summary>Invalid for this action type. The action is not valid in this context. </summary>
        Interactive = 1
        ''' <summary> MDACTION_INVOCAION_COORDINATE_CUBEOPEN. </summary>
        CubeOpen = 2
        '''<summary> MDACTION_INVOCAION_COORDINATE_BATCH. Was formerly scheduled</summary>
        Batch = 4
    End Enum
#End Region

    ''' <summary>
    ''' MDACTION_TYPE_ALL is 0, which is also what an unassigned field of this type holds.
    ''' </summary>
    Public Enum ActionType2000Enum
        ''' <summary>All action types.</summary>
        MDACTION_TYPE_ALL = &H0

        ''' <summary>	MDACTION_TYPE_URL </summary>
        MDACTION_TYPE_URL = &H1

        '''<summary>MDACTION_TYPE_HTML</summary>
        MDACTION_TYPE_HTML = &H2

        '''<summary> MDACTION_TYPE_STATEMENT </summary>
        MDACTION_TYPE_STATEMENT = &H4

        ''' <summary>	 MDACTION_TYPE_DATASET </summary>
        MDACTION_TYPE_DATASET = &H8

        ''' <summary>   MDACTION_TYPE_ROWSET</summary>
        MDACTION_TYPE_ROWSET = &H10

        '''<summary>MDACTION_TYPE_COMMANDLINE.</summary>
        MDACTION_TYPE_COMMANDLINE = &H20

        '''<summary>MDACTION_TYPE_PROPRIETARY</summary>
        MDACTION_TYPE_PROPRIETARY = &H40
    End Enum

    ''' <summary>
    ''' Each member is a distinct power of two from &amp;H1 to &amp;H100 (256), so values can be
    ''' combined with Or and tested with And; for example URL Or Rowset is &amp;H11 (17). The enum
    ''' has no Flags attribute, so ToString on a combination returns the number. No member stands
    ''' for 0.
    ''' </summary>
    Public Enum ActionTypeEnum

        '''<summary> ADO_MD!adActionTypeURL</summary>
        URL = &H1

        '''<summary>ADO_MD!adActionTypeHTML</summary>
        HTML = &H2

        '''<summary>ADO_MD!adActionTypeStatement (MDACTION_TYPE_STATEMENT)</summary>
        Statement = &H4

        ''' <summary>ADO_MD!adActionTypeDataSet (MDACTION_TYPE_DATASET)</summary>
        Dataset = &H8

        ''' <summary>ADO_MD!adActionTypeRowset (MDACTION_TYPE_ROWSET)</summary>
        Rowset = &H10

        ''' <summary>ADO_MD!adActionTypeCommandLine (MDACTION_TYPE_COMMANDLINE). OLE DB for OLAP version 1.1. Renamed from Command in the preliminary version of OLE DB for OLAP version 1.1</summary>
        CommandLine = &H20

        ''' <summary>ADO_MD!adActionTypeProprietary (MDACTION_TYPE_PROPRIETARY). OLE DB for OLAP version 1.1 </summary>
        Proprietary = &H40

        ''' <summary>ADO_MD!adActionTypeReport. (MDACTION_TYPE_REPORT). OLE DB for OLAP version 1.1. Renamed from DrillThrough Reports in preliminary version of OLE DB for OLAP version 1.1</summary>
        Report = &H80

        ''' <summary>ADO_MD!adActionTypeDrillthrough. (MDACTION_TYPE_DRILLTHROGUH). OLE DB for OLAP version 1.1. Consult the information about ActionTypeEnum above.</summary>
        DrillThrough = &H100
    End Enum
End Namespace
