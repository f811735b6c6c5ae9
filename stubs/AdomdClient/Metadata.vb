' Stand-in for ADOMD.NET (Microsoft.AnalysisServices.AdomdClient): the metadata of a cube (CubeDef,
' Dimension, Hierarchy, Level, Member, Measure, Kpi, NamedSet and their properties), read by the
' in-process Analysis Services stand-in from the cube file (see CubeStore.vb).
Namespace Microsoft.AnalysisServices.AdomdClient

    Public Enum CubeType
        Unknown = 0
        Cube = 1
        Dimension = 2
    End Enum

    Public Enum DimensionTypeEnum
        Unknown = 0
        Time = 1
        Measure = 2
        Other = 3
        Quantitative = 5
        Accounts = 6
        Customers = 7
        Products = 8
        Scenario = 9
        Utility = 10
        Currency = 11
        Rates = 12
        Channel = 13
        Promotion = 14
        Organization = 15
        BillOfMaterials = 16
        Geography = 17
    End Enum

    Public Enum LevelTypeEnum
        Regular = 0
        All = 1
        Calculated = 2
        Time = 4
        TimeYears = &H14
        TimeHalfYears = &H24
        TimeQuarters = &H44
        TimeMonths = &H84
        TimeWeeks = &H104
        TimeDays = &H204
    End Enum

    Public Enum MemberTypeEnum
        Unknown = 0
        Regular = 1
        All = 2
        Measure = 3
        Formula = 4
    End Enum

    Public Enum HierarchyOrigin
        None = 0
        UserHierarchy = 1
        AttributeHierarchy = 2
        ParentChildHierarchy = 3
    End Enum

    Public Enum MemberFilterType
        Equals = 0
        BeginsWith = 1
        EndsWith = 2
        Contains = 3
        NotContains = 4
    End Enum

    ''' <summary>A name and a value: one column of an object's schema row.</summary>
    Public NotInheritable Class [Property]
        Implements INamedObject

        Private ReadOnly mName As String
        Private ReadOnly mValue As Object

        Friend Sub New(name As String, value As Object)
            mName = name
            mValue = value
        End Sub

        Public ReadOnly Property Name As String Implements INamedObject.Name
            Get
                Return mName
            End Get
        End Property

        Private ReadOnly Property UniqueName As String Implements INamedObject.UniqueName
            Get
                Return mName
            End Get
        End Property

        Public ReadOnly Property Value As Object
            Get
                Return mValue
            End Get
        End Property

        ''' <summary>Builds a schema row from name, value, name, value...</summary>
        Friend Shared Function Row(ParamArray nameValues() As Object) As PropertyCollection
            Dim items As New List(Of [Property])
            For i = 0 To nameValues.Length - 2 Step 2
                items.Add(New [Property](CStr(nameValues(i)), nameValues(i + 1)))
            Next
            Return New PropertyCollection(items)
        End Function
    End Class

    ''' <summary>What every metadata object shares: names, caption, description and its schema row.</summary>
    Public MustInherit Class MetadataObject
        Implements INamedObject

        Friend mName As String
        Friend mUniqueName As String
        Friend mCaption As String
        Friend mDescription As String = ""

        Public ReadOnly Property Name As String Implements INamedObject.Name
            Get
                Return mName
            End Get
        End Property

        Public ReadOnly Property UniqueName As String Implements INamedObject.UniqueName
            Get
                Return mUniqueName
            End Get
        End Property

        Public ReadOnly Property Caption As String
            Get
                Return If(mCaption, mName)
            End Get
        End Property

        Public ReadOnly Property Description As String
            Get
                Return mDescription
            End Get
        End Property

        ''' <summary>The object's row of its schema rowset, as GetSchemaDataSet gives it.</summary>
        Public ReadOnly Property Properties As PropertyCollection
            Get
                Return SchemaRow()
            End Get
        End Property

        Friend MustOverride Function SchemaRow() As PropertyCollection

        Public Overrides Function ToString() As String
            Return mUniqueName
        End Function
    End Class

    Public NotInheritable Class CubeDef
        Inherits MetadataObject

        Friend Catalog As String
        Friend ReadOnly DimensionList As New List(Of Dimension)
        Friend ReadOnly MeasureList As New List(Of Measure)
        Friend ReadOnly NamedSetList As New List(Of NamedSet)
        Friend ReadOnly Facts As New List(Of FactRow)
        Friend Updated As Date
        Friend ReadOnly KpiList As New List(Of Kpi)
        Friend ReadOnly ActionList As New List(Of CubeAction)

        ''' <summary>
        ''' Type is always CubeType.Cube here, while ADOMD.NET also reports CubeType.Dimension for
        ''' dimension cubes.
        ''' </summary>
        Public ReadOnly Property Type As CubeType
            Get
                Return CubeType.Cube
            End Get
        End Property

        Public ReadOnly Property Dimensions As DimensionCollection
            Get
                Return New DimensionCollection(DimensionList)
            End Get
        End Property

        Public ReadOnly Property Measures As MeasureCollection
            Get
                Return New MeasureCollection(MeasureList)
            End Get
        End Property

        Public ReadOnly Property Kpis As KpiCollection
            Get
                Return New KpiCollection(KpiList)
            End Get
        End Property

        Public ReadOnly Property NamedSets As NamedSetCollection
            Get
                Return New NamedSetCollection(NamedSetList)
            End Get
        End Property

        ''' <summary>
        ''' LastProcessed and LastUpdated both give the one stored date here, while ADOMD.NET takes
        ''' them from the server's separate data-update and schema-update times, which can differ.
        ''' </summary>
        Public ReadOnly Property LastProcessed As Date
            Get
                Return Updated
            End Get
        End Property

        Public ReadOnly Property LastUpdated As Date
            Get
                Return Updated
            End Get
        End Property

        Friend Iterator Function AllHierarchies() As IEnumerable(Of Hierarchy)
            For Each d In DimensionList
                For Each h In d.HierarchyList
                    Yield h
                Next
            Next
        End Function

        Friend Overrides Function SchemaRow() As PropertyCollection
            Return [Property].Row("CATALOG_NAME", Catalog, "CUBE_NAME", Name, "CUBE_TYPE", "CUBE", "CUBE_CAPTION", Caption,
                                  "LAST_SCHEMA_UPDATE", Updated, "LAST_DATA_UPDATE", Updated, "DESCRIPTION", Description)
        End Function
    End Class

    Public NotInheritable Class Dimension
        Inherits MetadataObject

        Friend Cube As CubeDef
        Friend Kind As DimensionTypeEnum
        Friend ReadOnly HierarchyList As New List(Of Hierarchy)

        Public ReadOnly Property DimensionType As DimensionTypeEnum
            Get
                Return Kind
            End Get
        End Property

        Public ReadOnly Property Hierarchies As HierarchyCollection
            Get
                Return New HierarchyCollection(HierarchyList)
            End Get
        End Property

        Public ReadOnly Property LastProcessed As Date
            Get
                Return Cube.Updated
            End Get
        End Property

        Friend ReadOnly Property IsMeasures As Boolean
            Get
                Return Kind = DimensionTypeEnum.Measure
            End Get
        End Property

        ''' <summary>
        ''' IS_VIRTUAL, IS_READWRITE and the visible, shared and fact-dimension flags are fixed
        ''' values here, while a server reports each dimension's own settings.
        ''' </summary>
        Friend Overrides Function SchemaRow() As PropertyCollection
            Return [Property].Row("CATALOG_NAME", Cube.Catalog, "CUBE_NAME", Cube.Name, "DIMENSION_NAME", Name,
                                  "DIMENSION_UNIQUE_NAME", UniqueName, "DIMENSION_CAPTION", Caption,
                                  "DIMENSION_ORDINAL", Cube.DimensionList.IndexOf(Me), "DIMENSION_TYPE", CShort(Kind),
                                  "DIMENSION_CARDINALITY", HierarchyList(0).MemberList.Count,
                                  "DEFAULT_HIERARCHY", HierarchyList(0).UniqueName, "DESCRIPTION", Description,
                                  "IS_VIRTUAL", False, "IS_READWRITE", False, "DIMENSION_IS_VISIBLE", True,
                                  "DIMENSION_IS_SHARED", True, "DIMENSION_IS_FACT_DIMENSION", False,
                                  "MEASUREGROUP_NAME", Cube.Name)
        End Function
    End Class

    Public NotInheritable Class Hierarchy
        Inherits MetadataObject

        Friend Dimension As Dimension
        Friend Folder As String = ""
        Friend ReadOnly LevelList As New List(Of Level)
        ''' <summary>Every member, parents before their children, in hierarchy order.</summary>
        Friend ReadOnly MemberList As New List(Of Member)

        Public ReadOnly Property ParentDimension As Dimension
            Get
                Return Dimension
            End Get
        End Property

        Public ReadOnly Property Levels As LevelCollection
            Get
                Return New LevelCollection(LevelList)
            End Get
        End Property

        Public ReadOnly Property DisplayFolder As String
            Get
                Return Folder
            End Get
        End Property

        ''' <summary>
        ''' HierarchyOrigin is derived from the level count here, while ADOMD.NET reads the origin
        ''' the server reports. More than two levels gives UserHierarchy, and two or fewer gives
        ''' AttributeHierarchy; for example, an All level plus one leaf level (two) gives
        ''' AttributeHierarchy. ParentChildHierarchy and None never come back.
        ''' </summary>
        Public ReadOnly Property HierarchyOrigin As HierarchyOrigin
            Get
                Return If(LevelList.Count > 2, HierarchyOrigin.UserHierarchy, HierarchyOrigin.AttributeHierarchy)
            End Get
        End Property

        ''' <summary>The unique name of the All member, or of the first measure.</summary>
        Public ReadOnly Property DefaultMember As String
            Get
                ' This is always the hierarchy's first member, so the All member or, in the
                ' measures hierarchy, the first measure. A server can report any member that the
                ' hierarchy's definition sets as its default.
                Return Root.UniqueName
            End Get
        End Property

        Friend ReadOnly Property Root As Member
            Get
                Return MemberList(0)
            End Get
        End Property

        Friend ReadOnly Property HasAll As Boolean
            Get
                Return LevelList(0).LevelType = LevelTypeEnum.All
            End Get
        End Property

        ''' <summary>
        ''' STRUCTURE, IS_VIRTUAL, IS_READWRITE and the visible and shared flags are fixed values
        ''' here, while a server reports each hierarchy's own.
        ''' </summary>
        Friend Overrides Function SchemaRow() As PropertyCollection
            Dim cube = Dimension.Cube
            Return [Property].Row("CATALOG_NAME", cube.Catalog, "CUBE_NAME", cube.Name, "DIMENSION_UNIQUE_NAME", Dimension.UniqueName,
                                  "HIERARCHY_NAME", Name, "HIERARCHY_UNIQUE_NAME", UniqueName, "HIERARCHY_CAPTION", Caption,
                                  "DIMENSION_TYPE", CShort(Dimension.Kind), "HIERARCHY_CARDINALITY", MemberList.Count,
                                  "DEFAULT_MEMBER", DefaultMember, "ALL_MEMBER", If(HasAll, Root.UniqueName, Nothing),
                                  "DESCRIPTION", Description, "STRUCTURE", 0, "IS_VIRTUAL", False, "IS_READWRITE", False,
                                  "DIMENSION_IS_VISIBLE", True, "DIMENSION_IS_SHARED", True,
                                  "HIERARCHY_ORDINAL", Dimension.HierarchyList.IndexOf(Me) + 1,
                                  "HIERARCHY_DISPLAY_FOLDER", Folder, "HIERARCHY_ORIGIN", CInt(HierarchyOrigin),
                                  "DIMENSION_IS_FACT_DIMENSION", False, "MEASUREGROUP_NAME", cube.Name)
        End Function
    End Class

    Public NotInheritable Class Level
        Inherits MetadataObject

        Friend Hierarchy As Hierarchy
        Friend Number As Integer
        Friend Kind As LevelTypeEnum
        Friend ReadOnly PropertyList As New List(Of LevelProperty)

        Public ReadOnly Property ParentHierarchy As Hierarchy
            Get
                Return Hierarchy
            End Get
        End Property

        Public ReadOnly Property LevelNumber As Integer
            Get
                Return Number
            End Get
        End Property

        ''' <summary>The level's number, as LevelNumber gives it.</summary>
        Public ReadOnly Property Depth As Integer
            Get
                Return Number
            End Get
        End Property

        Public ReadOnly Property LevelType As LevelTypeEnum
            Get
                Return Kind
            End Get
        End Property

        Public ReadOnly Property LevelProperties As LevelPropertyCollection
            Get
                Return New LevelPropertyCollection(PropertyList)
            End Get
        End Property

        Public ReadOnly Property MemberCount As Long
            Get
                Return Members.Count
            End Get
        End Property

        Friend ReadOnly Property Members As List(Of Member)
            Get
                Return Hierarchy.MemberList.FindAll(Function(m) m.Level Is Me)
            End Get
        End Property

        Public Function GetMembers() As MemberCollection
            Return New MemberCollection(Members)
        End Function

        Public Function GetMembers(start As Long, count As Long) As MemberCollection
            Return Member.Page(Members, start, count, Nothing)
        End Function

        Public Function GetMembers(start As Long, count As Long, ParamArray filters() As MemberFilter) As MemberCollection
            Return Member.Page(Members, start, count, filters)
        End Function

        ''' <summary>
        ''' The properties argument is ignored here, so the result is the same as the overload
        ''' without it; ADOMD.NET uses it to choose which member properties are fetched.
        ''' </summary>
        Public Function GetMembers(start As Long, count As Long, properties() As String, ParamArray filters() As MemberFilter) As MemberCollection
            Return Member.Page(Members, start, count, filters)
        End Function

        Friend Overrides Function SchemaRow() As PropertyCollection
            Dim cube = Hierarchy.Dimension.Cube
            Return [Property].Row("CATALOG_NAME", cube.Catalog, "CUBE_NAME", cube.Name,
                                  "DIMENSION_UNIQUE_NAME", Hierarchy.Dimension.UniqueName, "HIERARCHY_UNIQUE_NAME", Hierarchy.UniqueName,
                                  "LEVEL_NAME", Name, "LEVEL_UNIQUE_NAME", UniqueName, "LEVEL_CAPTION", Caption,
                                  "LEVEL_NUMBER", Number, "LEVEL_CARDINALITY", MemberCount, "LEVEL_TYPE", CInt(Kind),
                                  "DESCRIPTION", Description)
        End Function
    End Class

    Public NotInheritable Class LevelProperty
        Inherits MetadataObject

        Friend Level As Level

        ''' <summary>
        ''' PROPERTY_TYPE and DATA_TYPE are the same fixed values for every level property here,
        ''' whatever the property's values are, while a server reports each property's own type.
        ''' </summary>
        Friend Overrides Function SchemaRow() As PropertyCollection
            Dim hierarchy = Level.Hierarchy
            Return [Property].Row("CUBE_NAME", hierarchy.Dimension.Cube.Name, "DIMENSION_UNIQUE_NAME", hierarchy.Dimension.UniqueName,
                                  "HIERARCHY_UNIQUE_NAME", hierarchy.UniqueName, "LEVEL_UNIQUE_NAME", Level.UniqueName,
                                  "MEMBER_UNIQUE_NAME", Nothing, "PROPERTY_TYPE", 1, "PROPERTY_NAME", Name,
                                  "PROPERTY_CAPTION", Caption, "DATA_TYPE", 130, "DESCRIPTION", Description)
        End Function
    End Class

    Public NotInheritable Class MemberProperty
        Implements INamedObject

        Private ReadOnly mProperty As LevelProperty
        Private ReadOnly mValue As Object

        Friend Sub New([property] As LevelProperty, value As Object)
            mProperty = [property]
            mValue = value
        End Sub

        Public ReadOnly Property Name As String Implements INamedObject.Name
            Get
                Return mProperty.Name
            End Get
        End Property

        Public ReadOnly Property UniqueName As String Implements INamedObject.UniqueName
            Get
                Return mProperty.UniqueName
            End Get
        End Property

        Public ReadOnly Property Value As Object
            Get
                Return mValue
            End Get
        End Property
    End Class

    ''' <summary>A condition on a member's property for GetMembers and GetChildren.</summary>
    Public NotInheritable Class MemberFilter
        Private ReadOnly mPropertyName As String
        Private mFilterType As MemberFilterType
        Private ReadOnly mPropertyValue As String

        Public Sub New(propertyName As String, propertyValue As String)
            Me.New(propertyName, MemberFilterType.Equals, propertyValue)
        End Sub

        Public Sub New(propertyName As String, filterType As MemberFilterType, propertyValue As String)
            mPropertyName = propertyName
            mFilterType = filterType
            mPropertyValue = If(propertyValue, "")
        End Sub

        Public Property FilterType As MemberFilterType
            Get
                Return mFilterType
            End Get
            Set(value As MemberFilterType)
                mFilterType = value
            End Set
        End Property

        Friend Function Accepts(m As Member) As Boolean
            Dim text As String
            Select Case mPropertyName.ToUpperInvariant()
                Case "NAME", "MEMBER_NAME" : text = m.Name
                Case "CAPTION", "MEMBER_CAPTION" : text = m.Caption
                Case "UNIQUENAME", "MEMBER_UNIQUE_NAME" : text = m.UniqueName
                Case Else
                    Dim p = m.MemberProperties.Find(mPropertyName)
                    text = If(p Is Nothing, "", Convert.ToString(p.Value))
            End Select
            Dim c = StringComparison.OrdinalIgnoreCase
            Select Case mFilterType
                Case MemberFilterType.BeginsWith : Return text.StartsWith(mPropertyValue, c)
                Case MemberFilterType.EndsWith : Return text.EndsWith(mPropertyValue, c)
                Case MemberFilterType.Contains : Return text.IndexOf(mPropertyValue, c) >= 0
                Case MemberFilterType.NotContains : Return text.IndexOf(mPropertyValue, c) < 0
                Case Else : Return String.Equals(text, mPropertyValue, c)
            End Select
        End Function
    End Class

    Public Class Member
        Inherits MetadataObject

        Friend Level As Level
        Friend Key As String
        Friend ParentMember As Member
        Friend ReadOnly Kids As New List(Of Member)
        Friend Values As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Friend Measure As Measure
        Friend IsFormula As Boolean
        Private mLeafKeys As HashSet(Of String)
        ' Set only on the copies that a cell set's positions hold.
        Friend Drilled As Boolean
        Friend SameParent As Boolean

        Public ReadOnly Property Type As MemberTypeEnum
            Get
                If Measure IsNot Nothing Then Return MemberTypeEnum.Measure
                If IsFormula Then Return MemberTypeEnum.Formula
                Return If(Level.Kind = LevelTypeEnum.All, MemberTypeEnum.All, MemberTypeEnum.Regular)
            End Get
        End Property

        Public ReadOnly Property LevelReference As Level
            Get
                Return Level
            End Get
        End Property

        Public ReadOnly Property ParentLevel As Level
            Get
                Return Level
            End Get
        End Property

        ''' <summary>The unique name of the member's level.</summary>
        Public ReadOnly Property LevelName As String
            Get
                Return Level.UniqueName
            End Get
        End Property

        ''' <summary>The unique name of the member's level, as LevelName gives it.</summary>
        Public ReadOnly Property LevelUniqueName As String
            Get
                Return Level.UniqueName
            End Get
        End Property

        Public ReadOnly Property LevelDepth As Integer
            Get
                Return Level.Number
            End Get
        End Property

        Public ReadOnly Property Depth As Integer
            Get
                Return Level.Number
            End Get
        End Property

        ''' <summary>The member's name, which identifies it within its level.</summary>
        Public ReadOnly Property ID As String
            Get
                Return Name
            End Get
        End Property

        ''' <summary>The key that finds the member in a query: its unique name.</summary>
        Public Function getKey() As String
            Return UniqueName
        End Function

        Public ReadOnly Property Parent As Member
            Get
                Return ParentMember
            End Get
        End Property

        Public ReadOnly Property ChildCount As Long
            Get
                Return Kids.Count
            End Get
        End Property

        Public ReadOnly Property DrilledDown As Boolean
            Get
                Return Drilled
            End Get
        End Property

        Public ReadOnly Property ParentSameAsPrevious As Boolean
            Get
                Return SameParent
            End Get
        End Property

        Public ReadOnly Property MemberProperties As MemberPropertyCollection
            Get
                Return New MemberPropertyCollection(From p In Level.PropertyList
                                                    Select New MemberProperty(p, If(Values.ContainsKey(p.Name), Values(p.Name), Nothing)))
            End Get
        End Property

        ''' <summary>The member's property values, as MemberProperties gives them.</summary>
        Public Shadows ReadOnly Property Properties As MemberPropertyCollection
            Get
                Return MemberProperties
            End Get
        End Property

        Public Function GetChildren(start As Long, count As Long) As MemberCollection
            Return Page(Kids, start, count, Nothing)
        End Function

        Public Function GetChildren(start As Long, count As Long, ParamArray filters() As MemberFilter) As MemberCollection
            Return Page(Kids, start, count, filters)
        End Function

        ''' <summary>
        ''' The properties argument is ignored here, as in Level.GetMembers, while ADOMD.NET uses it
        ''' to choose which member properties are fetched.
        ''' </summary>
        Public Function GetChildren(start As Long, count As Long, properties() As String, ParamArray filters() As MemberFilter) As MemberCollection
            Return Page(Kids, start, count, filters)
        End Function

        Friend Shared Function Page(members As List(Of Member), start As Long, count As Long, filters() As MemberFilter) As MemberCollection
            Dim kept = members.Where(Function(m) filters Is Nothing OrElse filters.All(Function(f) f Is Nothing OrElse f.Accepts(m)))
            Return New MemberCollection(kept.Skip(CInt(start)).Take(CInt(Math.Min(count, Integer.MaxValue))))
        End Function

        Friend ReadOnly Property Hierarchy As Hierarchy
            Get
                Return Level.Hierarchy
            End Get
        End Property

        ''' <summary>The fact keys of the leaves under this member, itself included.</summary>
        Friend ReadOnly Property LeafKeys As HashSet(Of String)
            Get
                If mLeafKeys Is Nothing Then
                    Dim keys As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
                    If Kids.Count = 0 Then keys.Add(Key)
                    For Each kid In Kids
                        keys.UnionWith(kid.LeafKeys)
                    Next
                    mLeafKeys = keys
                End If
                Return mLeafKeys
            End Get
        End Property

        Friend Function IsAncestorOrSelfOf(other As Member) As Boolean
            Dim m = other
            While m IsNot Nothing
                If m.UniqueName = UniqueName Then Return True
                m = m.ParentMember
            End While
            Return False
        End Function

        ''' <summary>A copy whose cells sum only the fact rows under the given descendants (VisualTotals).</summary>
        Friend Function Totalling(descendants As IEnumerable(Of Member)) As Member
            Dim copy = DirectCast(MemberwiseClone(), Member)
            copy.mLeafKeys = New HashSet(Of String)(descendants.SelectMany(Function(d) d.LeafKeys), StringComparer.OrdinalIgnoreCase)
            Return copy
        End Function

        ''' <summary>A copy for one position of a cell set, carrying that position's flags.</summary>
        Friend Function OnPosition(drilled As Boolean, sameParent As Boolean) As Member
            Dim copy = DirectCast(MemberwiseClone(), Member)
            copy.Drilled = drilled
            copy.SameParent = sameParent
            Return copy
        End Function

        Friend Overrides Function SchemaRow() As PropertyCollection
            Dim h = Level.Hierarchy
            Return [Property].Row("CATALOG_NAME", h.Dimension.Cube.Catalog, "CUBE_NAME", h.Dimension.Cube.Name,
                                  "DIMENSION_UNIQUE_NAME", h.Dimension.UniqueName, "HIERARCHY_UNIQUE_NAME", h.UniqueName,
                                  "LEVEL_UNIQUE_NAME", Level.UniqueName, "LEVEL_NUMBER", Level.Number,
                                  "MEMBER_ORDINAL", h.MemberList.IndexOf(Me), "MEMBER_NAME", Name, "MEMBER_UNIQUE_NAME", UniqueName,
                                  "MEMBER_TYPE", CInt(Type), "MEMBER_CAPTION", Caption, "CHILDREN_CARDINALITY", Kids.Count,
                                  "PARENT_LEVEL", If(ParentMember Is Nothing, 0, ParentMember.Level.Number),
                                  "PARENT_UNIQUE_NAME", If(ParentMember Is Nothing, Nothing, ParentMember.UniqueName),
                                  "PARENT_COUNT", If(ParentMember Is Nothing, 0, 1), "DESCRIPTION", Description)
        End Function
    End Class

    Public NotInheritable Class Measure
        Inherits MetadataObject

        Friend Cube As CubeDef
        Friend Column As String
        Friend Format As String = ""
        Friend Folder As String = ""

        Public ReadOnly Property DisplayFolder As String
            Get
                Return Folder
            End Get
        End Property

        ''' <summary>
        ''' Expression is always empty here, while ADOMD.NET gives a calculated measure's MDX
        ''' expression.
        ''' </summary>
        Public ReadOnly Property Expression As String
            Get
                Return ""
            End Get
        End Property

        ''' <summary>
        ''' MEASURE_AGGREGATOR is the same fixed value for every measure and EXPRESSION is always
        ''' empty here, while a server reports each measure's own aggregation and, for a calculated
        ''' measure, its expression.
        ''' </summary>
        Friend Overrides Function SchemaRow() As PropertyCollection
            Return [Property].Row("CATALOG_NAME", Cube.Catalog, "CUBE_NAME", Cube.Name, "MEASURE_NAME", Name,
                                  "MEASURE_UNIQUE_NAME", UniqueName, "MEASURE_CAPTION", Caption, "MEASURE_AGGREGATOR", 1,
                                  "DEFAULT_FORMAT_STRING", Format, "MEASUREGROUP_NAME", Cube.Name,
                                  "MEASURE_GROUP_NAME", Cube.Name, "MEASURE_DISPLAY_FOLDER", Folder,
                                  "DESCRIPTION", Description, "EXPRESSION", "")
        End Function
    End Class

    Public NotInheritable Class NamedSet
        Inherits MetadataObject

        Friend Cube As CubeDef
        Friend Text As String
        Friend Folder As String = ""

        Public ReadOnly Property Expression As String
            Get
                Return Text
            End Get
        End Property

        Public ReadOnly Property DisplayFolder As String
            Get
                Return Folder
            End Get
        End Property

        ''' <summary>
        ''' SCOPE is a fixed value and DIMENSIONS is always empty here, while a server reports the
        ''' set's own scope and the dimensions it spans.
        ''' </summary>
        Friend Overrides Function SchemaRow() As PropertyCollection
            Return [Property].Row("CATALOG_NAME", Cube.Catalog, "CUBE_NAME", Cube.Name, "SET_NAME", Name,
                                  "SET_CAPTION", Caption, "SCOPE", 1, "DESCRIPTION", Description, "EXPRESSION", Text,
                                  "DIMENSIONS", "", "SET_DISPLAY_FOLDER", Folder)
        End Function
    End Class

    ''' <summary>One fact row of the cube file: a leaf key per dimension and a value per measure.</summary>
    Friend NotInheritable Class FactRow
        Friend ReadOnly Keys As New Dictionary(Of Dimension, String)
        Friend ReadOnly Values As New Dictionary(Of Measure, Double)
    End Class

End Namespace
