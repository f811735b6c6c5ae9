' Declares the contracts of the cube metadata model: dimensions, hierarchies, hierarchy groups,
' calculated members, measures, measure display folders, named sets, KPI groups, KPI members, KPI
' results and level properties. Every interface here but IObjectType inherits IBaseObject, so each
' item carries a caption, description, name, unique name and property bag besides the ID, type and
' tool tips of IObject. Most of them also reach upward to the Cube, Database and Server that hold
' them. The container types reach downward through typed collections. The interfaces keep no state
' and ask for no order of calls.
Imports Cydalio.Common
Imports Cydalio.Olap.Data

Namespace Connectors.Olap

    ''' <summary>
    ''' Lets a caller read any object's ObjectTypeEnum value without knowing its class.
    ''' </summary>
    Public Interface IObjectType
        ReadOnly Property ObjectType() As ObjectTypeEnum
    End Interface

    ''' <summary>
    ''' A dimension gives its hierarchies both as one collection and split by kind (attribute,
    ''' measure, parent-child, time, user, invisible), so callers can take a subset without
    ''' filtering Hierarchies themselves.
    ''' </summary>
    Public Interface IDimension
        Inherits IBaseObject

        ReadOnly Property AttributeHierarchies() As Hierarchies
        Property Cardinality() As Int32
        ReadOnly Property Cube() As Cube
        ReadOnly Property Database() As Database
        ''' <summary>
        ''' The default hierarchy comes in two forms: DefaultHierarchyName is a settable string,
        ''' while DefaultHierarchy is read-only and typed as the Hierarchy class.
        ''' </summary>
        Property DefaultHierarchyName() As String
        ReadOnly Property DefaultHierarchy() As Hierarchy
        ''' <summary>
        ''' First, Last, Next and Previous return the concrete Dimension class rather than
        ''' IDimension. IHierarchy declares the same four members, typed as Hierarchy.
        ''' </summary>
        ReadOnly Property First() As Dimension
        ReadOnly Property HasTrueHierarchies() As Boolean
        ReadOnly Property Hierarchies() As Hierarchies
        Property HierarchyCount() As Int32
        ReadOnly Property HierarchyGroups() As HierarchyGroups
        ReadOnly Property InvisibleHierarchies() As Hierarchies
        ReadOnly Property IsMeasureDimension() As Boolean
        Property IsPrivate() As Boolean
        Property IsShared() As Boolean
        Property IsReadWrite() As Boolean
        Property IsWriteEnabled() As Boolean
        ReadOnly Property IsStandardDimension() As Boolean
        ReadOnly Property IsTimeDimension() As Boolean
        Property IsVirtual() As Boolean
        Property IsVisible() As Boolean
        Property IsFact() As Boolean
        ReadOnly Property Last() As Dimension
        ReadOnly Property MeasureHierarchies() As Hierarchies
        ReadOnly Property [Next]() As Dimension
        Property Ordinal() As Int32
        Property OrdinalNumber() As Int32
        ReadOnly Property ParentChildHierarchies() As Hierarchies
        ReadOnly Property Previous() As Dimension
        ReadOnly Property Server() As Server
        ''' <summary>
        ''' Type and SubType share DimensionTypeEnum, so both take their values from the same list.
        ''' </summary>
        Property SubType() As DimensionTypeEnum
        ReadOnly Property TimeHierarchies() As Hierarchies
        Property [Type]() As DimensionTypeEnum
        ReadOnly Property UserHierarchies() As Hierarchies
        ReadOnly Property LeaseOrdinalHierarchy() As Hierarchy

    End Interface

    ''' <summary>
    ''' ServerHierarchy is typed Object, so whatever is stored there must be cast by the caller
    ''' before use.
    ''' </summary>
    Public Interface IHierarchy
        Inherits IBaseObject

        Property ServerHierarchy() As Object
        Property AllMember() As String
        Property Cardinality() As Integer
        ReadOnly Property Cube() As Cube
        ReadOnly Property Database() As Database
        ReadOnly Property IsDefaultDefined() As Boolean
        Property DefaultMember() As String
        ReadOnly Property Dimension() As Dimension
        Property DimensionIsShared() As Boolean
        Property DimensionIsVisible() As Boolean
        Property DimensionType() As DimensionTypeEnum
        Property DisplayFolder() As String
        ReadOnly Property First() As Hierarchy
        Property HierarchyGroup() As IHierarchyGroup
        ''' <summary>
        ''' A property of this name is what Hierarchy.ImageIndex switches on to choose the
        ''' hierarchy's icon. An origin other than attribute or parent-child falls into that
        ''' property's default case.
        ''' </summary>
        Property HierarchyOrigin() As HierarchyOriginEnum
        ReadOnly Property HierarchyStructure() As HierarchyStructureEnum
        ReadOnly Property InvisibleLevels() As Levels
        ReadOnly Property IsAttributeHierarchy() As Boolean
        ReadOnly Property IsMeasureHierarchy() As Boolean
        ReadOnly Property IsParentChildHierarchy() As Boolean
        Property IsReadWrite() As Boolean
        ReadOnly Property IsTimeHierarchy() As Boolean
        ReadOnly Property IsTrueHierarchy() As Boolean
        ReadOnly Property IsUserHierarchy() As Boolean
        Property IsVirtual() As Boolean
        Property IsVisble() As Boolean
        ReadOnly Property Last() As Hierarchy
        ReadOnly Property Levels() As Levels
        ReadOnly Property [Next]() As Hierarchy
        Property Ordinal() As Integer
        ReadOnly Property Previous() As Hierarchy
        ReadOnly Property Server() As Server
        Property [Structure]() As Integer
        ''' <summary>
        ''' CalculatedMembers and CalculatedSets are parameterized read-only properties whose
        ''' optional MyRefresh flag defaults to False, so callers may omit it. The add, edit and
        ''' remove functions report their outcome as a Boolean.
        ''' </summary>
        ReadOnly Property CalculatedMembers(Optional MyRefresh As Boolean = False) As CalculatedMembers
        Function EditCalculatedMember(MyMember As CalculatedMember) As Boolean
        Function RemoveCalculatedMember(MyMember As CalculatedMember) As Boolean
        ReadOnly Property CalculatedSets(Optional MyRefresh As Boolean = False) As CalculatedSets
        Function AddCalculatedSet(MyMember As CalculatedSet) As Boolean
        Function EditCalculatedSet(MyMember As CalculatedSet) As Boolean
        Function RemoveCalculatedSet(MyMember As CalculatedSet) As Boolean
        ReadOnly Property IsLevelPropertiesDefined() As Boolean
        ReadOnly Property LevelProperties() As LevelProperties
        ''' <summary>
        ''' Each lookup has two overloads: one without arguments and one limited by a CVStrings list
        ''' of level unique names. One pair returns property names, the other returns property
        ''' unique names.
        ''' </summary>
        Function GetLevelPropertyNames() As Cydalio.Common.Strings.CVStrings
        Function GetLevelPropertyNames(MyLevelUniqueNames As Cydalio.Common.Strings.CVStrings) As Cydalio.Common.Strings.CVStrings
        Function GetLevelPropertyUniqueNames() As Cydalio.Common.Strings.CVStrings
        Function GetLevelPropertyUniqueNames(MyLevelUniqueNames As Cydalio.Common.Strings.CVStrings) As Cydalio.Common.Strings.CVStrings

    End Interface

    Public Interface IHierarchyGroup
        Inherits IBaseObject

        ReadOnly Property Cube() As Cube
        ReadOnly Property Database() As Database
        ReadOnly Property Dimension() As Dimension
        ReadOnly Property Server() As Server

    End Interface

    Public Interface ICalculatedMember
        Inherits IBaseObject

        ''' <summary>
        ''' SolveOrder is a String here, as it is on IMeasure, not a number.
        ''' </summary>
        Property [Type]() As CalculatedMemberType
        Property Expression() As String
        Property FormatString() As String
        Property SolveOrder() As String
        Property ParentMember() As Object
        ''' <summary>
        ''' Every argument is optional: a reference hierarchy, a set name, a tuple and a pivot axis
        ''' index. They default to Nothing, empty strings and PivotAxisIndex.AxisIndexUndefined, so
        ''' a bare call uses all the defaults. IMeasure's WithMemberExpression takes no arguments.
        ''' </summary>
        ReadOnly Property WithMemberExpression(Optional ByVal MyRefHierarchy As Hierarchy = Nothing, Optional ByVal MySetName As String = "", Optional ByVal MyTuple As String = "", Optional ByVal MyPivotAxisIndex As PivotAxisIndex = PivotAxisIndex.AxisIndexUndefined) As String
        ReadOnly Property Cube() As Cube
        ReadOnly Property Database() As Database
        ReadOnly Property Dimension() As Dimension
        Property Visible() As Boolean
        Property Expression2() As String
        ReadOnly Property Hierarchy() As Hierarchy
        ReadOnly Property Level() As Level
        ReadOnly Property ParentUniqueName() As String
        ReadOnly Property ParentCaption() As String
        ReadOnly Property Server() As Server
        ''' <summary>
        ''' The type is the OlapParser object that ParserObjects.AddAxisMember builds from a cube's
        ''' level, measure or member.
        ''' </summary>
        ReadOnly Property ParserObject() As Cydalio.OlapParser.ParserObject

    End Interface

    ''' <summary>
    ''' Every member declared here is read-only. Only the inherited IBaseObject properties can be
    ''' set through this interface.
    ''' </summary>
    Public Interface IMeasure
        Inherits IBaseObject

        ReadOnly Property Cube() As Cube
        ReadOnly Property Database As Database
        ReadOnly Property Dimension() As Dimension
        ReadOnly Property IsDefaultMember() As Boolean
        ReadOnly Property DisplayFolder() As String
        ReadOnly Property Expression() As String
        ReadOnly Property FormatString() As String
        ReadOnly Property GroupName() As String
        ReadOnly Property Hierarchy() As Hierarchy
        ReadOnly Property IsVisible() As Boolean
        ReadOnly Property Level() As Level
        ReadOnly Property [Group]() As MeasureGroup
        ReadOnly Property Scope() As MeasureScopeEnum
        ReadOnly Property Server() As Server
        ReadOnly Property SolveOrder() As String
        ReadOnly Property WithMemberExpression() As String

    End Interface

    ''' <summary>
    ''' A display folder exposes a MeasureGroup and a Measures collection, along with read-only
    ''' links up through Level, Hierarchy and Dimension to Cube, Database and Server.
    ''' </summary>
    Public Interface IMeasureDisplayFolder
        Inherits IBaseObject

        ReadOnly Property Cube As Cube
        ReadOnly Property Database As Database
        ReadOnly Property Dimension As Dimension
        ReadOnly Property Hierarchy As Hierarchy
        ReadOnly Property Level As Level
        ReadOnly Property MeasureGroup As MeasureGroup
        ReadOnly Property Measures As Measures
        ReadOnly Property Server As Server

    End Interface

    ''' <summary>
    ''' Unlike most interfaces here, a named set reaches only Cube and Database, not Server.
    ''' SetExpression, SetDimensions and SetScope are settable, while WithSetExpression is
    ''' read-only.
    ''' </summary>
    Public Interface INamedSet
        Inherits IBaseObject

        ReadOnly Property Cube() As Cube
        ReadOnly Property Database() As Database
        Property DisplayFolder() As String
        ReadOnly Property Heirarchies() As Hierarchies
        Property SetDimensions() As String
        Property SetExpression() As String
        Property SetScope() As NamedSetScopeType
        ReadOnly Property WithSetExpression() As String

    End Interface

    ''' <summary>
    ''' A KPI group gives its KPIs as a KPIs collection, together with a read-only display name and
    ''' an integer group level depth.
    ''' </summary>
    Public Interface IKPIGroup
        Inherits IBaseObject

        ReadOnly Property DisplayName() As String
        ReadOnly Property GroupLevelDepth() As Integer
        ReadOnly Property KPIs() As KPIs

    End Interface

    ''' <summary>
    ''' A KPI member points back to its KPI. Its Type uses KPIMemberTypeEnum, and MeasureName is a
    ''' read-only string.
    ''' </summary>
    Public Interface IKPIMember
        Inherits IBaseObject

        ReadOnly Property KPI() As KPI
        Property [Type]() As KPIMemberTypeEnum
        ReadOnly Property MeasureName() As String

    End Interface

    ''' <summary>
    ''' A KPI result holds Goal and Value as Object, so any value type fits, Status and Trend as
    ''' Integer, and Weight as Double. Every one of them is settable.
    ''' </summary>
    Public Interface IKPIResult
        Inherits IBaseObject

        Property FormattedValue() As String
        Property Goal() As Object
        Property Status() As Integer
        Property Trend() As Integer
        Property Value() As Object
        Property Weight() As Double

    End Interface

    ''' <summary>
    ''' A level property links upward through Level, Hierarchy, Dimension, Cube and Database to
    ''' Server, and each of these links is read-only.
    ''' </summary>
    Public Interface ILevelProperty
        Inherits IBaseObject

        ReadOnly Property Level() As Level
        ReadOnly Property Hierarchy() As Hierarchy
        ReadOnly Property Dimension() As Dimension
        ReadOnly Property Cube() As Cube
        ReadOnly Property Database() As Database
        ReadOnly Property Server() As Server
        ReadOnly Property IsVisible() As Boolean

    End Interface

End Namespace
