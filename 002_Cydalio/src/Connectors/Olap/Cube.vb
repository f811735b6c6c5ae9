' Forms the abstract base for an OLAP cube. Derived connector classes supply dimensions,
' hierarchies, levels, members, KPIs and query execution, and this base derives the rest from
' them. Typed metadata such as IsCube, ParentCubeName and cube type is kept as named OlapProperty
' entries, and missing entries are read back as defaults. Measures, default hierarchies, user
' named-set groups and KPI groups are cached in protected fields; a non-empty cache is returned as
' it is, while an empty one is rebuilt on the next read. Named-set groups are loaded, created,
' edited and removed by handing objects to Server.OnSolutionObjects. Default MDX queries are
' assembled from the measure level's measure groups and from the time and standard dimensions,
' with the level picked by member count.
Imports Cydalio.Common.ChtConstants
Imports Cydalio.Common.Enumerations
Imports Cydalio.Common.HelperFunctions
Imports Cydalio.Common.ObjectExtensions
Imports Cydalio.Common.Files

Imports Cydalio.Common.Strings

Imports Cydalio.Olap.Data


Namespace Connectors.Olap

    Partial Public MustInherit Class Cube
        Inherits BaseObject
        Implements ICube

#Region " Variables "
        ''' <summary>
        ''' Owning database. Server, ParentCube and the tooltip all reach the server and sibling
        ''' cubes through it.
        ''' </summary>
        Protected mvarDatabase As Database
        ''' <summary>
        ''' Both MDX builders read this field directly as the measure set whenever the
        ''' DefaultMeasureMdx list is not chosen.
        ''' </summary>
        Protected mvarDefaultMeasure As Measure
        ''' <summary>
        ''' Backing value for Type. The Type setter also copies it into the CUBE_TYPE property.
        ''' </summary>
        Protected mvarType As CubeType

        ''' <summary>
        ''' MeasureDimensions, StandardDimensions, TimeDimensions, DefaultHierarchies and
        ''' GetHierarchiesWithDefault loop over this field directly, so it must hold the cube's
        ''' dimensions before they are read. The lookups and IsValid check the abstract Dimensions
        ''' property instead.
        ''' </summary>
        Protected mvarDimensions As Dimensions

        ''' <summary>
        ''' NamedSets walks this field as it stands without loading it first, so server sets only
        ''' show up there once something has filled it.
        ''' </summary>
        Protected mvarServerNamedSetGroups As NamedSetGroups
        ''' <summary>
        ''' Lazy cache behind UserNamedSetGroups, filled through Server.OnSolutionObjects and
        ''' cleared on refresh or on failure.
        ''' </summary>
        Protected mvarUserNamedSetGroups As NamedSetGroups

        Protected mvarKPIs As KPIs
        ''' <summary>
        ''' Cache behind KPIGroups. It is replaced and rebuilt whenever it is read while empty.
        ''' </summary>
        Protected mvarKPIGroups As KPIGroups

        ''' <summary>
        ''' Cache behind Measures. While it stays empty, every read tries to fill it again.
        ''' </summary>
        Protected mvarMeasures As Measures
        ''' <summary>
        ''' Cache for DefaultHierarchies only. GetHierarchiesWithDefault builds a fresh list on each
        ''' call and does not use it.
        ''' </summary>
        Protected mvarHierarchies As Hierarchies

        ''' <summary>
        ''' Created on the first read of CachedMembers. The code here never adds to it.
        ''' </summary>
        Protected mvarCachedMembers As Members

        ''' <summary>
        ''' Only derived classes can construct a cube. The database is kept as the owner, and a
        ''' Nothing name is passed to Name unchanged.
        ''' </summary>
        Protected Sub New(ByRef MyDatabase As Database, Optional ByVal MyName As String = Nothing)
            mvarDatabase = MyDatabase
            Name = MyName
        End Sub

#End Region

#Region " Abstract "

        ''' <summary>
        ''' From here to DefaultMeasure, every member is supplied by the derived connector. The base
        ''' reads Dimensions.Count and KPIs.Count in many places without a Nothing check, so
        ''' implementations should return empty collections rather than Nothing.
        ''' </summary>
        Public MustOverride ReadOnly Property Hierarchies(ByVal Dimension As Dimension) As Hierarchies Implements ICube.Hierarchies

        Public MustOverride ReadOnly Property Levels(ByVal Hierarchy As Hierarchy) As Levels Implements ICube.Levels

        Public MustOverride ReadOnly Property Members(ByVal Level As Level) As Members Implements ICube.Members

        Public MustOverride ReadOnly Property Members(ByVal MySearchConditions As SearchConditions) As Members Implements ICube.Members

        Public MustOverride ReadOnly Property Members(ByVal MyLevelSearchConditions As SearchConditions, ByVal MyInludeMemberProperties As Boolean) As Members Implements ICube.Members

        Public MustOverride ReadOnly Property Members(ByVal Level As Member) As Members Implements ICube.Members

        Public MustOverride ReadOnly Property Members(ByVal MyHierarchy As Hierarchy, ByVal MyMdx As String) As Members Implements ICube.Members

        ''' <summary>
        ''' NamedSetGroups passes its MyRefresh flag straight through to this member, so an
        ''' implementation should reload when it is True.
        ''' </summary>
        Public MustOverride ReadOnly Property ServerNamedSetGroups(Optional ByVal MyRefresh As Boolean = False) As NamedSetGroups Implements ICube.ServerNamedSetGroups

        Public MustOverride Sub ResetConnection() Implements ICube.ResetConnection

        Public MustOverride Sub Rebuild() Implements ICube.Rebuild

        Public MustOverride Sub Rebuild(ByVal MySource As Object) Implements ICube.Rebuild

        ''' <summary>
        ''' Protected Friend, so types in the same assembly can call it as well as derived classes.
        ''' </summary>
        Protected Friend MustOverride Function GetKPIResult(ByRef MyKPI As KPI,
                                     ByVal MyMdx As String) As KPIResult

        ''' <summary>
        ''' The pivot data is passed ByRef, so an implementation may replace the caller's object as
        ''' well as fill it.
        ''' </summary>
        Public MustOverride Sub Execute(ByRef MyPivotData As PivotData)

        Public MustOverride ReadOnly Property Dimensions() As Dimensions

        Public MustOverride ReadOnly Property KPIs() As KPIs

        Public MustOverride ReadOnly Property DefaultMeasure() As Measure

#End Region

#Region " Properties "

        Public ReadOnly Property Database() As Database
            Get
                Return Me.mvarDatabase
            End Get
        End Property

        ''' <summary>
        ''' Returns the raw stored object under "ServerCube", without conversion, or Nothing when
        ''' the entry or its value is absent.
        ''' </summary>
        Public ReadOnly Property ServerCube As Object
            Get
                Dim OProp As OlapProperty

                OProp = CType(Me.OlapProperties("ServerCube"), OlapProperty)
                If OProp IsNot Nothing AndAlso OProp.Value IsNot Nothing Then
                    Return OProp.Value
                Else
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' A missing entry or value reads as False. A stored value goes through CBool, so text such
        ''' as "True" also converts. The setter stores the value typed as Boolean.
        ''' </summary>
        Public Property IsCube() As Boolean Implements ICube.IsCube
            Get
                Dim oProp As OlapProperty

                oProp = CType(Me.OlapProperties("IsCube"), OlapProperty)

                If oProp IsNot Nothing AndAlso oProp.Value IsNot Nothing Then
                    Return CBool(oProp.Value)
                Else
                    Return False
                End If
            End Get
            Set(value As Boolean)
                Me.SetProperty("IsCube", GetType(Boolean), value)
            End Set
        End Property

        ''' <summary>
        ''' Returned as stored text. An absent entry gives String.Empty, never Nothing, so callers
        ''' can compare without a null check.
        ''' </summary>
        Public ReadOnly Property LastProcessed() As String
            Get
                Dim OProp As OlapProperty

                OProp = CType(Me.OlapProperties("LastProcessed"), OlapProperty)
                If OProp IsNot Nothing AndAlso OProp.Value IsNot Nothing Then
                    Return CStr(OProp.Value)
                Else
                    Return String.Empty
                End If
            End Get
        End Property

        ''' <summary>
        ''' Same pattern as LastProcessed: stored text, or String.Empty when the entry or its value
        ''' is absent.
        ''' </summary>
        Public ReadOnly Property LastUpdated() As String
            Get
                Dim OProp As OlapProperty

                OProp = CType(Me.OlapProperties("LastUpdated"), OlapProperty)
                If OProp IsNot Nothing AndAlso OProp.Value IsNot Nothing Then
                    Return CStr(OProp.Value)
                Else
                    Return String.Empty
                End If
            End Get
        End Property

        ''' <summary>
        ''' True only when ParentCube resolves. That needs IsCube to be True and a non-empty
        ''' ParentCubeName for which Database.Cubes returns a cube.
        ''' </summary>
        Public ReadOnly Property IsPerspective() As Boolean
            Get
                Return Me.ParentCube IsNot Nothing
            End Get
        End Property

        Public ReadOnly Property MeasureDimensions() As Dimensions
            Get
                Dim MyMeasureDimensions As Dimensions
                Dim Dimension As Dimension

                ' A new collection is built on each call, so adding to or removing from the result
                ' does not change mvarDimensions.
                MyMeasureDimensions = New Dimensions

                ' The count is read through the overridable Dimensions property, but the loop
                ' walks mvarDimensions, so both must refer to the same dimensions for the result
                ' to be complete.
                If Me.Dimensions.Count > 0 Then
                    For Each Dimension In Me.mvarDimensions
                        If Dimension.IsMeasureDimension Then MyMeasureDimensions.Add(Dimension)
                    Next Dimension
                End If

                Return MyMeasureDimensions
            End Get
        End Property

        ''' <summary>
        ''' Follows the chain to the first measure dimension and then its first hierarchy. Each gap
        ''' along the way (no measure dimension, a Nothing entry, no hierarchies) returns Nothing
        ''' instead of throwing.
        ''' </summary>
        Public ReadOnly Property MeasureHeirarchy() As Hierarchy
            Get
                Dim Dimensions As Dimensions

                Dimensions = Me.MeasureDimensions
                If Dimensions Is Nothing Then
                    Return Nothing
                ElseIf Dimensions.Count <= 0 Then
                    Return Nothing
                ElseIf (Dimensions(0) Is Nothing) Then
                    Return Nothing
                ElseIf (Dimensions(0).Hierarchies Is Nothing) Then
                    Return Nothing
                ElseIf Dimensions(0).Hierarchies.Count <= 0 Then
                    Return Nothing
                Else
                    ' This cast needs the Hierarchies collection to be a List(Of Hierarchy) at run
                    ' time; any other type throws InvalidCastException.
                    Return CType(Dimensions(0).Hierarchies, Generic.List(Of Hierarchy))(0)
                End If
            End Get
        End Property

        ''' <summary>
        ''' First level of MeasureHeirarchy, or Nothing when there is no such hierarchy or it has no
        ''' levels. Measures and DefaultMeasureMdx both start from this level.
        ''' </summary>
        Public ReadOnly Property MeasureLevel() As Level
            Get
                Dim Levels As Levels
                Dim Hierarchy As Hierarchy

                Levels = Nothing
                Hierarchy = Me.MeasureHeirarchy

                If Hierarchy Is Nothing Then
                    Return Nothing
                Else
                    Levels = Hierarchy.Levels
                End If

                If Levels IsNot Nothing AndAlso Levels.Count > 0 Then
                    Return Levels(0)
                Else
                    Return Nothing
                End If
            End Get
        End Property

        Public ReadOnly Property Measures() As Measures
            Get
                Dim MeasureGroups As MeasureGroups
                Dim MeasureGroup As MeasureGroup
                Dim Measure As Measure
                Dim MyLevel As Level

                ' The cache is created once and bound to this cube; later reads reuse the same
                ' instance.
                If Me.mvarMeasures Is Nothing Then
                    Me.mvarMeasures = New Measures(Me)
                End If

                ' A filled cache is returned unchanged. An empty result is not remembered as
                ' final, so a cube with no measures repeats the whole walk on every read.
                If Me.mvarMeasures.Count > 0 Then
                    Return Me.mvarMeasures
                End If

                MyLevel = Me.MeasureLevel

                If MyLevel IsNot Nothing Then
                    ' Server measure groups are added before user groups, so server measures come
                    ' first. For example, a server group with A and B plus a user group with C
                    ' gives [A, B, C].
                    MeasureGroups = MyLevel.ServerMeasureGroups

                    If MeasureGroups IsNot Nothing AndAlso MeasureGroups.Count > 0 Then
                        For Each MeasureGroup In MeasureGroups
                            ' Groups whose Measures(False) is Nothing or empty are skipped rather
                            ' than causing an exception.
                            If MeasureGroup.Measures(False) IsNot Nothing AndAlso MeasureGroup.Measures(False).Count > 0 Then
                                For Each Measure In MeasureGroup.Measures(False)
                                    Me.mvarMeasures.Add(Measure)
                                Next Measure
                            End If
                        Next MeasureGroup
                    End If

                    ' The True argument is passed to UserMeasureGroups here, while the server
                    ' groups above are read through the ServerMeasureGroups property.
                    MeasureGroups = MyLevel.UserMeasureGroups(True)

                    If MeasureGroups IsNot Nothing AndAlso MeasureGroups.Count > 0 Then
                        For Each MeasureGroup In MeasureGroups
                            If MeasureGroup.Measures(False) IsNot Nothing AndAlso MeasureGroup.Measures(False).Count > 0 Then
                                For Each Measure In MeasureGroup.Measures(False)
                                    Me.mvarMeasures.Add(Measure)
                                Next Measure
                            End If
                        Next MeasureGroup
                    End If
                End If

                Return Me.mvarMeasures
            End Get
        End Property

        ''' <summary>
        ''' The server's named set groups followed by the user's; MyRefresh reloads both.
        ''' </summary>
        Public ReadOnly Property NamedSetGroups(Optional ByVal MyRefresh As Boolean = False) As NamedSetGroups
            Get
                ' A new collection is built on each call, so adding to it does not alter either
                ' the server or the user cache.
                Dim MyGroups As New NamedSetGroups(Me)
                MyGroups.AddRange(Me.ServerNamedSetGroups(MyRefresh))
                MyGroups.AddRange(Me.UserNamedSetGroups(MyRefresh))
                Return MyGroups
            End Get
        End Property

        ''' <summary>
        ''' Flattens the sets of every server group and then every user group into one new
        ''' collection, keeping that order.
        ''' </summary>
        Public ReadOnly Property NamedSets(Optional ByVal MyRefresh As Boolean = False) As NamedSets
            Get
                Dim MyNamedSets As NamedSets
                Dim MyNamedSet As NamedSet
                Dim NamedSetGroup As NamedSetGroup

                MyNamedSets = New NamedSets

                ' Server sets come from the field exactly as it stands. MyRefresh has no effect on
                ' this half.
                If Me.mvarServerNamedSetGroups IsNot Nothing AndAlso Me.mvarServerNamedSetGroups.Count > 0 Then
                    For Each NamedSetGroup In Me.mvarServerNamedSetGroups
                        For Each MyNamedSet In NamedSetGroup.NamedSets
                            MyNamedSets.Add(MyNamedSet)
                        Next MyNamedSet
                    Next NamedSetGroup
                End If

                ' Calling UserNamedSetGroups first loads the user cache, or refreshes it when
                ' asked, and the loop then reads the result back through the field.
                If Me.UserNamedSetGroups(MyRefresh).Count > 0 Then
                    For Each NamedSetGroup In Me.mvarUserNamedSetGroups
                        For Each MyNamedSet In NamedSetGroup.NamedSets
                            MyNamedSets.Add(MyNamedSet)
                        Next MyNamedSet
                    Next NamedSetGroup
                End If

                Return MyNamedSets
            End Get
        End Property

        Public ReadOnly Property ParentCube() As Cube
            Get
                If Me.IsCube Then
                    ' An empty base-cube name means the cube stands alone, so Nothing is returned
                    ' without touching Database.Cubes.
                    If Me.ParentCubeName.Equals(String.Empty) Then
                        Return Nothing
                    Else
                        Return Me.Database.Cubes(Me.ParentCubeName)
                    End If
                Else
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' Stored under the text of CubePropertyEnum.BASE_CUBE_NAME, and empty when absent. Setting
        ''' it to a name that Database.Cubes can resolve makes IsPerspective True, provided IsCube
        ''' is also True.
        ''' </summary>
        Public Property ParentCubeName() As String
            Get
                Dim OProp As OlapProperty

                OProp = CType(Me.OlapProperties(CubePropertyEnum.BASE_CUBE_NAME.ToString), OlapProperty)
                If OProp IsNot Nothing AndAlso OProp.Value IsNot Nothing Then
                    Return CStr(OProp.Value)
                Else
                    Return String.Empty
                End If
            End Get
            Set(value As String)
                Me.SetProperty(CubePropertyEnum.BASE_CUBE_NAME.ToString, GetType(String), value)
            End Set
        End Property

        ''' <summary>
        ''' The base has no perspectives and returns Nothing, so callers must check for Nothing
        ''' unless a derived class overrides it.
        ''' </summary>
        Public Overridable ReadOnly Property Perspectives() As Cubes
            Get
                Return Nothing
            End Get
        End Property

        Public ReadOnly Property Server() As Server
            Get
                Return Me.Database.Server
            End Get
        End Property

        ''' <summary>
        ''' Filters mvarDimensions directly, keeping its order. Order matters because
        ''' DefaultMdxCommand uses the first entry, not the one with the lowest ordinal.
        ''' </summary>
        Public ReadOnly Property StandardDimensions() As Dimensions
            Get
                Dim MyStandardDimensions As Dimensions
                Dim Dimension As Dimension

                MyStandardDimensions = New Dimensions

                If Me.mvarDimensions.Count > 0 Then
                    For Each Dimension In Me.mvarDimensions
                        If Dimension.IsStandardDimension Then MyStandardDimensions.Add(Dimension)
                    Next Dimension
                End If

                Return MyStandardDimensions
            End Get
        End Property

        ''' <summary>
        ''' Filters mvarDimensions directly, keeping only dimensions whose IsTimeDimension is True,
        ''' in collection order.
        ''' </summary>
        Public ReadOnly Property TimeDimensions() As Dimensions
            Get
                Dim MyTimeDimensions As Dimensions
                Dim Dimension As Dimension

                MyTimeDimensions = New Dimensions

                If Me.mvarDimensions.Count > 0 Then
                    For Each Dimension In Me.mvarDimensions
                        If Dimension.IsTimeDimension Then MyTimeDimensions.Add(Dimension)
                    Next Dimension
                End If

                Return MyTimeDimensions
            End Get
        End Property

        ''' <summary>
        ''' The getter reads only the field, so a CUBE_TYPE value that is present only in the
        ''' property store is not seen here.
        ''' </summary>
        Public Property Type() As CubeType Implements ICube.Type
            Get
                Return Me.mvarType
            End Get
            Set(value As CubeType)
                mvarType = value

                Me.SetProperty(CubePropertyEnum.CUBE_TYPE.ToString, GetType(CubeType), Me.mvarType)
            End Set
        End Property

        ''' <summary>
        ''' True only when Dimensions is not Nothing and holds at least one dimension.
        ''' </summary>
        Public ReadOnly Property IsValid() As Boolean
            Get
                Dim MyResult As Boolean

                If Me.Dimensions Is Nothing Then
                    MyResult = False
                ElseIf Me.Dimensions.Count <= 0 Then
                    MyResult = False
                Else
                    MyResult = True
                End If

                Return MyResult
            End Get
        End Property

        Public ReadOnly Property UserNamedSetGroups(Optional ByVal MyRefresh As Boolean = False) As NamedSetGroups Implements ICube.UserNamedSetGroups
            Get
                If Me.mvarUserNamedSetGroups Is Nothing Then
                    Me.mvarUserNamedSetGroups = New NamedSetGroups(Me)
                End If

                ' A refresh clears the cache before the count check, which forces the server
                ' reload below.
                If MyRefresh Then
                    Me.mvarUserNamedSetGroups.Clear()
                End If

                ' A non-empty cache is reused. An empty one, including one left empty by a failed
                ' load, triggers another server call on every read.
                If Me.mvarUserNamedSetGroups.Count > 0 Then
                    Return Me.mvarUserNamedSetGroups
                End If

                ' The collection itself is handed to the server call to be filled. Any exception
                ' clears it again, so partly loaded groups are not kept.
                Try
                    Me.Server.OnSolutionObjects(SolutionObjectsEnum.NamedSetGroups, CObj(Me.mvarUserNamedSetGroups))
                Catch ex As Exception
                    Me.mvarUserNamedSetGroups.Clear()
                End Try

                Return Me.mvarUserNamedSetGroups
            End Get
        End Property

        ''' <summary>
        ''' Lazily caches the hierarchies of non-measure dimensions whose IsDefaultDefined is False.
        ''' Once filled, the list is not recomputed, even if the dimensions change.
        ''' </summary>
        Public ReadOnly Property DefaultHierarchies() As Hierarchies
            Get
                Dim Hierarchy As Hierarchy
                Dim Dimension As Dimension

                If Me.mvarHierarchies Is Nothing Then
                    Me.mvarHierarchies = New Hierarchies
                End If

                If Me.mvarHierarchies.Count > 0 Then
                    Return Me.mvarHierarchies
                End If

                If Me.mvarDimensions.Count > 0 Then
                    For Each Dimension In Me.mvarDimensions
                        ' Measure dimensions are skipped entirely. Within the others, only
                        ' hierarchies without a defined default are collected.
                        If Not Dimension.IsMeasureDimension Then
                            If Dimension.Hierarchies.Count > 0 Then
                                For Each Hierarchy In CType(Dimension.Hierarchies, Generic.List(Of Hierarchy))
                                    If Not Hierarchy.IsDefaultDefined Then
                                        Me.mvarHierarchies.Add(Hierarchy)
                                    End If
                                Next Hierarchy
                            End If
                        End If
                    Next Dimension
                End If

                Return Me.mvarHierarchies
            End Get
        End Property

        ''' <summary>
        ''' Lazily creates an empty member collection on first use and hands back the same instance
        ''' afterwards.
        ''' </summary>
        Public ReadOnly Property CachedMembers As Members
            Get
                If Me.mvarCachedMembers Is Nothing Then
                    Me.mvarCachedMembers = New Members
                End If

                Return Me.mvarCachedMembers
            End Get
        End Property

        ''' <summary>
        ''' Picks the dimension with the lowest Ordinal. If that one is a measure dimension, it
        ''' falls back to the lowest-ordinal time dimension, then to the lowest-ordinal standard
        ''' dimension. For example, with Measures at 0, Product (standard) at 1 and Time at 2, the
        ''' result is Time, because time is tried before standard.
        ''' </summary>
        Public ReadOnly Property LeaseOrdinalDimension() As Dimension
            Get
                Dim Result As Dimension
                Dim MyDimensions As Dimensions
                Dim Dimension As Dimension

                Dimension = Nothing

                If Me.Dimensions.Count > 0 Then
                    Dimension = CType(Me.Dimensions, Generic.List(Of Dimension))(0)
                    For Each oDimension As Dimension In CType(Me.Dimensions, Generic.List(Of Dimension))
                        ' The strict less-than keeps the earliest dimension on ties. Ordinals 3,
                        ' 1, 1 select the first dimension with 1.
                        If oDimension.Ordinal < Dimension.Ordinal Then
                            Dimension = oDimension
                        End If
                    Next
                End If

                ' Only a measure dimension triggers the fallback. Any other lowest-ordinal
                ' dimension is returned as it is.
                If Dimension IsNot Nothing AndAlso Dimension.IsMeasureDimension Then
                    Dimension = Nothing

                    MyDimensions = Me.TimeDimensions
                    If MyDimensions IsNot Nothing AndAlso MyDimensions.Count > 0 Then
                        Dimension = MyDimensions(0)
                        For Each oDimension As Dimension In MyDimensions
                            If oDimension.Ordinal < Dimension.Ordinal Then
                                Dimension = oDimension
                            End If
                        Next
                    End If

                    ' Standard dimensions are searched only when no time dimension was found. If
                    ' neither exists, the result is Nothing.
                    If Dimension Is Nothing Then
                        MyDimensions = Me.StandardDimensions
                        If MyDimensions IsNot Nothing AndAlso MyDimensions.Count > 0 Then
                            Dimension = MyDimensions(0)
                            For Each oDimension As Dimension In MyDimensions
                                If oDimension.Ordinal < Dimension.Ordinal Then
                                    Dimension = oDimension
                                End If
                            Next
                        End If
                    End If
                End If

                Result = Dimension

                Return Result
            End Get
        End Property

#End Region

#Region " Methods "

        ''' <summary>
        ''' The base returns Nothing, so callers must handle Nothing unless a derived class
        ''' overrides it.
        ''' </summary>
        Public Overridable Function GetSchemaInfo(ByVal MyMDX As String) As Cydalio.Common.Strings.CVStringKeyValues
            Return Nothing
        End Function

        ''' <summary>
        ''' The base returns Nothing for every unique name.
        ''' </summary>
        Public Overridable Function GetRaggedLevelfromMemberUniqueName(ByVal MemberUniqueName As String) As Level
            Return Nothing
        End Function

        ''' <summary>
        ''' The base returns 0, which callers cannot tell apart from a real count of zero.
        ''' </summary>
        Public Overridable Function GetTrueChildCount(ByVal MyUniqueName As String) As Integer
            Return 0
        End Function

        ''' <summary>
        ''' Collects, on each call, every hierarchy whose IsDefaultDefined is True across all
        ''' dimensions, measure dimensions included. DefaultHierarchies skips measure dimensions.
        ''' </summary>
        Public Function GetHierarchiesWithDefault() As Hierarchies
            Dim HierarchyResult As Hierarchies
            Dim Hierarchy As Hierarchy

            HierarchyResult = New Hierarchies

            If Me.Dimensions Is Nothing OrElse Me.Dimensions.Count <= 0 Then
                Return HierarchyResult
            Else
                For Each Dimension As Dimension In Me.mvarDimensions
                    For Each Hierarchy In CType(Dimension.Hierarchies, Generic.List(Of Hierarchy))
                        If Hierarchy.IsDefaultDefined Then HierarchyResult.Add(Hierarchy)
                    Next
                Next
            End If

            Return HierarchyResult
        End Function

        ''' <summary>
        ''' Matches with String.Equals, which is case-sensitive and ordinal, and returns the first
        ''' matching dimension, or Nothing when none matches or there are no dimensions.
        ''' </summary>
        Public Function DimensionFromUniqueName(ByVal MyUniqueName As String) As Dimension
            Dim MyResult As Dimension = Nothing

            If Me.Dimensions Is Nothing OrElse Me.Dimensions.Count <= 0 Then
                MyResult = Nothing
            Else
                For Each MyDimension As Dimension In CType(Me.Dimensions, Generic.List(Of Dimension))
                    If MyDimension.UniqueName.Equals(MyUniqueName) Then
                        MyResult = MyDimension
                        Exit For
                    End If
                Next
            End If

            Return MyResult
        End Function

        ''' <summary>
        ''' Walks every hierarchy of every dimension in collection order and returns the first
        ''' exact, case-sensitive match on UniqueName.
        ''' </summary>
        Public Function HierarchyFromUniqueName(ByVal MyUniqueName As String) As Hierarchy
            Dim MyResult As Hierarchy = Nothing

            If Me.Dimensions Is Nothing OrElse Me.Dimensions.Count <= 0 Then
                MyResult = Nothing
            Else
                For Each MyDimension As Dimension In CType(Me.Dimensions, Generic.List(Of Dimension))
                    For Each MyHierarchy As Hierarchy In CType(MyDimension.Hierarchies, Generic.List(Of Hierarchy))
                        If MyHierarchy.UniqueName.Equals(MyUniqueName) Then
                            Return MyHierarchy
                        End If
                    Next
                Next
            End If

            Return MyResult
        End Function

        ''' <summary>
        ''' Searches every level of every hierarchy of every dimension. Hierarchies without levels
        ''' are skipped, and the first exact, case-sensitive match wins.
        ''' </summary>
        Public Function LevelFromUniqueName(ByVal MyUniqueName As String) As Level
            Dim MyResult As Level = Nothing

            If Me.Dimensions Is Nothing OrElse Me.Dimensions.Count <= 0 Then
                MyResult = Nothing
            Else
                For Each MyDimension As Dimension In CType(Me.Dimensions, Generic.List(Of Dimension))
                    For Each MyHierarchy As Hierarchy In CType(MyDimension.Hierarchies, Generic.List(Of Hierarchy))
                        If MyHierarchy.Levels.Count > 0 Then
                            For Each MyLevel As Level In CType(MyHierarchy.Levels, Generic.List(Of Level))
                                If MyLevel.UniqueName.Equals(MyUniqueName) Then
                                    Return MyLevel
                                End If
                            Next
                        End If
                    Next
                Next
            End If

            Return MyResult
        End Function

        ''' <summary>
        ''' The base resolves no members and returns Nothing.
        ''' </summary>
        Public Overridable Function MemberFromUniqueName(ByVal MyMember As String) As Member
            Return Nothing
        End Function

        ''' <summary>
        ''' The base does nothing, so the member is left unchanged unless a derived class overrides
        ''' this.
        ''' </summary>
        Public Overridable Sub ExtractMemberProperties(ByRef MyMember As PivotMember)
        End Sub

        ''' <summary>
        ''' Returns Nothing for a null or empty name. The unique name is the cube's unique name
        ''' followed by the bracketed group name, so cube "[Sales]" and group "Regions" give
        ''' "[Sales].[Regions]". Exceptions are swallowed, and a failure returns Nothing.
        ''' </summary>
        Public Function CreateNamedSetGroup(ByVal MyGroupName As String, Optional ByVal MyDescription As String = "") As NamedSetGroup
            Dim MyResult As NamedSetGroup = Nothing

            If String.IsNullOrEmpty(MyGroupName) Then
                Return MyResult
            End If

            Try
                ' The group is fully built, including its unique name, before the server call, so
                ' OnSolutionObjects receives a complete object. This method does not add it to
                ' mvarUserNamedSetGroups itself.
                MyResult = New NamedSetGroup(Me, NamedSetGroupEnum.UserDefinedGroup)
                MyResult.Name = MyGroupName
                MyResult.Description = MyDescription
                MyResult.UniqueName = Me.UniqueName & ".[" & MyResult.Name & "]"

                Me.Server.OnSolutionObjects(SolutionObjectsEnum.AddNamedSetGroup, CObj(MyResult))
            Catch ex As Exception
                MyResult = Nothing
            End Try

            Return MyResult
        End Function

        ''' <summary>
        ''' Returns True whenever the server call returns. Unlike CreateNamedSetGroup, exceptions
        ''' from OnSolutionObjects are not caught and reach the caller.
        ''' </summary>
        Public Function EditNamedSetGroup(ByRef MyMember As NamedSetGroup) As Boolean
            Me.Server.OnSolutionObjects(SolutionObjectsEnum.EditNamedSetGroup, CObj(MyMember))
            Return True
        End Function

        ''' <summary>
        ''' Same pattern as EditNamedSetGroup: True on return, and server exceptions propagate to
        ''' the caller.
        ''' </summary>
        Public Function RemoveNamedSetGroup(ByRef MyMember As NamedSetGroup) As Boolean
            Me.Server.OnSolutionObjects(SolutionObjectsEnum.RemoveNamedSetGroup, CObj(MyMember))
            Return True
        End Function

        ''' <summary>
        ''' Builds the short tooltip only when none is stored yet. Once it is saved, later calls do
        ''' nothing, so a changed caption, database or server name does not reach the tooltip.
        ''' </summary>
        Public Overrides Sub SetToolTip()
            Dim PropertyRow As String
            Dim ToolTip As String

            If String.IsNullOrEmpty(Me.ShortTooltip) Then
                ToolTip = String.Empty
                ' The header table holds the caption in bold. The rows that follow go into a
                ' second table.
                ToolTip = "<table><tr><td><parm></parm></td><td><b><parm>@Title</parm></b></td></tr></table>"
                ToolTip = Replace(ToolTip, "@Title", Me.Caption)
                ToolTip = ToolTip & "<table>"

                ' Each row starts again from the full template, because Replace has already used
                ' up the placeholders in the previous row string.
                PropertyRow = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"
                PropertyRow = Replace(PropertyRow, "@PropertyName", "Type")
                ' The Type row reads Perspective when ParentCube resolves and Cube otherwise.
                If Me.IsPerspective Then
                    PropertyRow = Replace(PropertyRow, "@PropertyValue", "Perspective")
                Else
                    PropertyRow = Replace(PropertyRow, "@PropertyValue", "Cube")
                End If
                ToolTip = ToolTip & PropertyRow

                PropertyRow = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"
                PropertyRow = Replace(PropertyRow, "@PropertyName", "Database")
                PropertyRow = Replace(PropertyRow, "@PropertyValue", Me.Database.Name)
                ToolTip = ToolTip & PropertyRow

                PropertyRow = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"
                PropertyRow = Replace(PropertyRow, "@PropertyName", "Server")
                PropertyRow = Replace(PropertyRow, "@PropertyValue", Me.Server.NetworkName)
                ToolTip = ToolTip & PropertyRow

                ToolTip = ToolTip & "</table>"

                ' Saving under "ShortTooltip" makes the next call see a non-empty value and skip
                ' the rebuild.
                Me.SetProperty("ShortTooltip", GetType(String), ToolTip)
            End If
        End Sub

#End Region

#Region " Mdx "

        ''' <summary>
        ''' Joins the measure MDX of every non-empty server measure group of the measure level. For
        ''' example, groups giving "A" and "B" produce "A," + CrLf + "B". With no measure level or
        ''' no groups, the result is String.Empty.
        ''' </summary>
        Protected Overridable ReadOnly Property DefaultMeasureMdx As String
            Get
                Dim MyMeasures As String = String.Empty
                Dim MyLevel As Level = Nothing
                Dim MyMeasureGroupList As MeasureGroups = Nothing

                MyLevel = Me.MeasureLevel

                If MyLevel IsNot Nothing Then
                    MyMeasureGroupList = MyLevel.ServerMeasureGroups

                    If MyMeasureGroupList IsNot Nothing AndAlso MyMeasureGroupList.Count > 0 Then
                        For Each myMeasureGroup As MeasureGroup In MyMeasureGroupList
                            If myMeasureGroup.Measures(False) IsNot Nothing AndAlso myMeasureGroup.Measures(False).Count > 0 Then
                                ' The separator is added only between entries, so there is no
                                ' leading or trailing comma.
                                If MyMeasures <> "" Then
                                    MyMeasures = MyMeasures & "," & vbCrLf
                                End If
                                MyMeasures = MyMeasures & myMeasureGroup.GetMeasureMdx()
                            End If
                        Next
                    End If
                End If

                Return MyMeasures
            End Get
        End Property

        ''' <summary>
        ''' Builds a default SELECT with measures on axis 0 and at most one dimension level on axis
        ''' 1, then appends FROM with the bracketed cube name.
        ''' </summary>
        Public Overridable ReadOnly Property DefaultMdxCommand() As String
            Get
                Dim MdxCommand As String
                Dim MeasureMdx As String
                Dim TimeDims As Dimensions
                Dim StandardDims As Dimensions
                Dim Dimension As Dimension
                Dim TimeMemberSet As String
                Dim StandardMemberSet As String
                Dim Hierarchy As Hierarchy
                Dim Level As Level

                MdxCommand = ""
                MeasureMdx = String.Empty

                ' When the cube has dimensions and DefaultMeasure returns Nothing, all server
                ' measures are listed. Otherwise the mvarDefaultMeasure field is used if set, and
                ' if not, the measure set stays empty.
                If Me.Dimensions IsNot Nothing AndAlso Me.Dimensions.Count > 0 AndAlso Me.DefaultMeasure Is Nothing Then
                    MeasureMdx = Me.DefaultMeasureMdx
                ElseIf Me.mvarDefaultMeasure IsNot Nothing Then
                    MeasureMdx = Me.mvarDefaultMeasure.UniqueName
                End If

                TimeDims = Me.TimeDimensions
                StandardDims = Me.StandardDimensions
                Dimension = Nothing

                ' With both time and standard dimensions, time members are cross-joined with the
                ' measures on axis 0 and a standard dimension goes on axis 1.
                If TimeDims.Count > 0 AndAlso StandardDims.Count > 0 Then
                    Dimension = TimeDims.LeastOrdinalDimension
                    TimeMemberSet = String.Empty
                    StandardMemberSet = String.Empty

                    If Dimension IsNot Nothing AndAlso Dimension.Hierarchies IsNot Nothing AndAlso Dimension.Hierarchies.Count > 0 Then
                        Hierarchy = Dimension.LeaseOrdinalHierarchy
                        If Hierarchy IsNot Nothing AndAlso Hierarchy.Levels IsNot Nothing AndAlso Hierarchy.Levels.Count > 0 Then
                            Level = Hierarchy.Levels(0)
                            ' The second level replaces the first only when it has fewer than 100
                            ' members. For example, with Year then Quarter at 12 members, Quarter
                            ' is used; with 500 members, Year stays.
                            If Hierarchy.Levels.Count > 1 AndAlso Hierarchy.Levels(1).MemberCount < 100 Then
                                Level = Hierarchy.Levels(1)
                            End If
                            TimeMemberSet = TimeMemberSet & "{" & vbCrLf
                            TimeMemberSet = TimeMemberSet & Level.UniqueName & ".MEMBERS" & vbCrLf
                            TimeMemberSet = TimeMemberSet & "}" & vbCrLf
                        End If
                    End If

                    ' Takes the first standard dimension in collection order, not the one with the
                    ' lowest ordinal.
                    Dimension = StandardDims(0)

                    If Dimension IsNot Nothing AndAlso Dimension.Hierarchies IsNot Nothing AndAlso Dimension.Hierarchies.Count > 0 Then
                        Hierarchy = Dimension.LeaseOrdinalHierarchy
                        If Hierarchy IsNot Nothing AndAlso Hierarchy.Levels IsNot Nothing AndAlso Hierarchy.Levels.Count > 0 Then
                            Level = Hierarchy.Levels(0)
                            If Hierarchy.Levels.Count > 1 AndAlso Hierarchy.Levels(1).MemberCount < 100 Then
                                Level = Hierarchy.Levels(1)
                            End If
                            StandardMemberSet = StandardMemberSet & "," & vbCrLf
                            StandardMemberSet = StandardMemberSet & "NON EMPTY" & vbCrLf
                            StandardMemberSet = StandardMemberSet & "{" & vbCrLf
                            StandardMemberSet = StandardMemberSet & Level.UniqueName & ".MEMBERS" & vbCrLf
                            StandardMemberSet = StandardMemberSet & "}" & vbCrLf
                            StandardMemberSet = StandardMemberSet & "ON AXIS(1)" & vbCrLf
                        End If
                    End If

                    ' If the time dimension yielded no level, axis 0 falls back to the plain
                    ' measure set, and the standard member set can still follow.
                    If Not String.IsNullOrEmpty(TimeMemberSet) Then
                        MdxCommand = MdxCommand & "SELECT" & vbCrLf
                        MdxCommand = MdxCommand & "NON EMPTY" & vbCrLf
                        MdxCommand = MdxCommand & "CrossJoin|"
                        MdxCommand = MdxCommand & "(|"
                        MdxCommand = MdxCommand & TimeMemberSet
                        MdxCommand = MdxCommand & ",|"
                        MdxCommand = MdxCommand & "{" & vbCrLf
                        MdxCommand = MdxCommand & MeasureMdx & vbCrLf
                        MdxCommand = MdxCommand & "}" & vbCrLf
                        MdxCommand = MdxCommand & ")|"
                        MdxCommand = MdxCommand & "ON AXIS(0)" & vbCrLf
                    Else
                        MdxCommand = MdxCommand & "SELECT" & vbCrLf
                        MdxCommand = MdxCommand & "NON EMPTY" & vbCrLf
                        MdxCommand = MdxCommand & "{" & vbCrLf
                        MdxCommand = MdxCommand & MeasureMdx & vbCrLf
                        MdxCommand = MdxCommand & "}" & vbCrLf
                        MdxCommand = MdxCommand & "ON AXIS(0)" & vbCrLf
                    End If

                    ' The standard member set already starts with its own comma and ends with ON
                    ' AXIS(1), so it is appended as is.
                    If Not String.IsNullOrEmpty(StandardMemberSet) Then
                        MdxCommand = MdxCommand & StandardMemberSet
                    End If
                Else
                    MdxCommand = MdxCommand & "SELECT" & vbCrLf
                    MdxCommand = MdxCommand & "NON EMPTY" & vbCrLf
                    MdxCommand = MdxCommand & "{" & vbCrLf
                    MdxCommand = MdxCommand & MeasureMdx & vbCrLf
                    MdxCommand = MdxCommand & "}" & vbCrLf
                    MdxCommand = MdxCommand & "ON AXIS(0)" & vbCrLf

                    ' Select Case True runs only the first case that holds, so a time dimension
                    ' takes axis 1 ahead of any standard dimension.
                    Select Case True
                        Case TimeDims.Count > 0
                            Dimension = TimeDims.LeastOrdinalDimension
                            If Dimension IsNot Nothing AndAlso Dimension.Hierarchies IsNot Nothing AndAlso Dimension.Hierarchies.Count > 0 Then
                                Hierarchy = Dimension.LeaseOrdinalHierarchy
                                If Hierarchy IsNot Nothing AndAlso Hierarchy.Levels IsNot Nothing AndAlso Hierarchy.Levels.Count > 0 Then
                                    Level = Hierarchy.Levels(0)
                                    If Hierarchy.Levels.Count > 1 AndAlso Hierarchy.Levels(1).MemberCount < 100 Then
                                        Level = Hierarchy.Levels(1)
                                    End If
                                    MdxCommand = MdxCommand & "," & vbCrLf
                                    MdxCommand = MdxCommand & "NON EMPTY" & vbCrLf
                                    MdxCommand = MdxCommand & "{" & vbCrLf
                                    MdxCommand = MdxCommand & Level.UniqueName & ".MEMBERS" & vbCrLf
                                    MdxCommand = MdxCommand & "}" & vbCrLf
                                    MdxCommand = MdxCommand & "ON AXIS(1)" & vbCrLf
                                End If
                            End If
                        Case StandardDims.Count > 0
                            Dimension = StandardDims(0)
                            If Dimension IsNot Nothing AndAlso Dimension.Hierarchies IsNot Nothing AndAlso Dimension.Hierarchies.Count > 0 Then
                                Hierarchy = Dimension.LeaseOrdinalHierarchy
                                If Hierarchy IsNot Nothing AndAlso Hierarchy.Levels IsNot Nothing AndAlso Hierarchy.Levels.Count > 0 Then
                                    Level = Hierarchy.Levels(0)
                                    If Hierarchy.Levels.Count > 1 AndAlso Hierarchy.Levels(1).MemberCount < 100 Then
                                        Level = Hierarchy.Levels(1)
                                    End If
                                    MdxCommand = MdxCommand & "," & vbCrLf
                                    MdxCommand = MdxCommand & "NON EMPTY" & vbCrLf
                                    MdxCommand = MdxCommand & "{" & vbCrLf
                                    MdxCommand = MdxCommand & Level.UniqueName & ".MEMBERS" & vbCrLf
                                    MdxCommand = MdxCommand & "}" & vbCrLf
                                    MdxCommand = MdxCommand & "ON AXIS(1)" & vbCrLf
                                End If
                            End If
                    End Select
                End If

                ' The FROM clause is appended only to a non-empty command, using the cube's Name
                ' in square brackets.
                If Not String.IsNullOrEmpty(MdxCommand) Then
                    MdxCommand = MdxCommand & "FROM" & vbCrLf
                    MdxCommand = MdxCommand & "[" & Me.Name & "]"
                End If

                Return MdxCommand
            End Get
        End Property

        ''' <summary>
        ''' Always puts the measure set on axis 0. Axis 1 gets a level of LeaseOrdinalDimension,
        ''' which never places a measure dimension there while a time or standard dimension exists.
        ''' </summary>
        Public Overridable ReadOnly Property DefaultMdxCommandWithNonEmpty() As String
            Get
                Dim MdxCommand As String
                Dim Dimension As Dimension
                Dim MeasureMdx As String
                Dim Hierarchy As Hierarchy
                Dim Level As Level

                MdxCommand = ""
                MeasureMdx = String.Empty

                ' Same measure choice as DefaultMdxCommand, except that the second branch reads
                ' mvarDefaultMeasure without an ElseIf guard.
                If Me.Dimensions IsNot Nothing AndAlso Me.Dimensions.Count > 0 AndAlso Me.DefaultMeasure Is Nothing Then
                    MeasureMdx = Me.DefaultMeasureMdx
                Else
                    MeasureMdx = Me.mvarDefaultMeasure.UniqueName
                End If

                MdxCommand = MdxCommand & "SELECT" & vbCrLf
                MdxCommand = MdxCommand & "NON EMPTY" & vbCrLf
                MdxCommand = MdxCommand & "{" & vbCrLf
                MdxCommand = MdxCommand & MeasureMdx & vbCrLf
                MdxCommand = MdxCommand & "}" & vbCrLf
                MdxCommand = MdxCommand & "ON AXIS(0)" & vbCrLf

                Dimension = Me.LeaseOrdinalDimension

                If Dimension IsNot Nothing AndAlso Dimension.Hierarchies IsNot Nothing AndAlso Dimension.Hierarchies.Count > 0 Then
                    Hierarchy = Dimension.LeaseOrdinalHierarchy
                    If Hierarchy IsNot Nothing AndAlso Hierarchy.Levels IsNot Nothing AndAlso Hierarchy.Levels.Count > 0 Then
                        Level = Hierarchy.Levels(0)
                        ' The same rule applies: the second level is used only when it has fewer
                        ' than 100 members; otherwise the first level stays.
                        If Hierarchy.Levels.Count > 1 Then
                            If Hierarchy.Levels(1).MemberCount < 100 Then
                                Level = Hierarchy.Levels(1)
                            End If
                        End If
                        MdxCommand = MdxCommand & "," & vbCrLf
                        MdxCommand = MdxCommand & "NON EMPTY" & vbCrLf
                        MdxCommand = MdxCommand & "{" & vbCrLf
                        MdxCommand = MdxCommand & Level.UniqueName & ".MEMBERS" & vbCrLf
                        MdxCommand = MdxCommand & "}" & vbCrLf
                        MdxCommand = MdxCommand & "ON AXIS(1)" & vbCrLf
                    End If
                End If

                ' Unlike DefaultMdxCommand, the FROM clause is appended unconditionally, since the
                ' SELECT part is always present.
                MdxCommand = MdxCommand & "FROM" & vbCrLf
                MdxCommand = MdxCommand & "[" & Me.Name & "]"

                Return MdxCommand
            End Get
        End Property

#End Region

#Region " Calculated Members "

        Public Function LocalCalculatedMemberFromUniqueName(ByVal MyUniqueName As String) As CalculatedMember
            Return Nothing
        End Function

#End Region

#Region " Actions "

        ''' <summary>
        ''' Each action lookup in this region returns Nothing in the base, so callers must handle
        ''' Nothing unless a derived class overrides them.
        ''' </summary>
        Public Overridable Function GetActionsByMemberCoordinate(ByVal MyMembers As CVStrings) As Actions
            Return Nothing
        End Function

        Public Overridable Function GetActionsByLevelCoordinate(ByVal MyMembers As CVStrings) As Actions
            Return Nothing
        End Function

        Public Overridable Function GetActionsByDimensionCoordinate(ByVal MyMembers As CVStrings) As Actions
            Return Nothing
        End Function

        Public Overridable Function GetActionsByCellCoordinate(ByVal MyMembers As CVStrings) As Actions
            Return Nothing
        End Function

        Public Overridable Function GetActionsByCubeCoordinate(ByVal MyMembers As CVStrings) As Actions
            Return Nothing
        End Function

        Public Overridable Function GetActionsByDrillThrough(ByVal MyMembers As CVStrings) As Actions
            Return Nothing
        End Function

        ''' <summary>
        ''' An invocation type of 0 is the default when the caller passes none.
        ''' </summary>
        Public Overridable Function GetActions(ByVal MyCoordinate As String, ByVal MyCoordinateType As ActionCoordinateTypeEnum, Optional ByVal MyInvocationType As ActionInvocationTypeEnum = 0) As Actions
            Return Nothing
        End Function

#End Region

#Region " KPIs "

        ''' <summary>
        ''' True when KPIs holds at least one entry. KPIs must not be Nothing.
        ''' </summary>
        Public ReadOnly Property IsKPIDefined As Boolean
            Get
                Return (Me.KPIs.Count > 0)
            End Get
        End Property

        ''' <summary>
        ''' Lazily builds the KPI group tree. It first finds the range of group depths, then creates
        ''' the group hierarchy from the KPI paths, and finally places each KPI that has a display
        ''' folder into its matching group.
        ''' </summary>
        Public ReadOnly Property KPIGroups() As KPIGroups
            Get
                Dim KPI As KPI
                Dim KPIGroup As KPIGroup
                Dim MaxLevelDepth As Integer
                Dim MinLevelDepth As Integer

                KPI = Nothing
                ' These seeds are replaced by the first KPI. With no KPIs they stay at 100 and
                ' -100, so CreateKPISubGroups loops over nothing and the tree stays empty.
                MinLevelDepth = 100
                MaxLevelDepth = -100

                If Me.mvarKPIGroups Is Nothing Then
                    Me.mvarKPIGroups = New KPIGroups(Me)
                End If

                ' Only an empty cache is rebuilt. The existing instance is thrown away and a new
                ' one is created, so references to the old collection held elsewhere stop seeing
                ' updates.
                If Me.mvarKPIGroups.Count = 0 Then
                    Me.mvarKPIGroups = Nothing
                    Me.mvarKPIGroups = New KPIGroups(Me)

                    ' Finds the shallowest and deepest GroupLevelDepth. For example, depths 2, 1
                    ' and 3 give Min 1 and Max 3.
                    For LoopCounter As Integer = 0 To Me.KPIs.Count - 1
                        KPI = Me.KPIs.Item(LoopCounter)
                        MinLevelDepth = Math.Min(MinLevelDepth, KPI.GroupLevelDepth)
                        MaxLevelDepth = Math.Max(MaxLevelDepth, KPI.GroupLevelDepth)
                    Next LoopCounter

                    ' Groups must exist before the loop below, because FindKPIGroup only searches
                    ' groups already in mvarKPIGroups.
                    Me.CreateKPISubGroups(MinLevelDepth, MaxLevelDepth)

                    For Each KPI In Me.KPIs
                        ' KPIs without a display folder are not placed in any group; UngroupedKPIs
                        ' returns exactly those.
                        If Not String.IsNullOrEmpty(KPI.DisplayFolder) Then
                            KPIGroup = Me.FindKPIGroup(KPI)

                            If KPIGroup IsNot Nothing Then
                                KPIGroup.KPIs.Add(KPI)
                            End If
                        End If
                    Next KPI
                End If

                Return Me.mvarKPIGroups
            End Get
        End Property

        ''' <summary>
        ''' Searches the top-level groups for one with the same depth and display folder as the KPI,
        ''' descending into subgroups when a top-level group does not match. The first match in tree
        ''' order wins, and Nothing means no group matched.
        ''' </summary>
        Protected Friend Function FindKPIGroup(ByRef MyKPI As KPI) As KPIGroup
            Dim ResultFoundKPIGroup As KPIGroup = Nothing

            For Each KPIGroup As KPIGroup In Me.mvarKPIGroups
                If KPIGroup.GroupLevelDepth = MyKPI.GroupLevelDepth AndAlso KPIGroup.DisplayFolder = MyKPI.DisplayFolder Then
                    Return KPIGroup
                ElseIf KPIGroup.HasSubgroups Then
                    ' The KPI's own depth is the starting target for the subgroup search, and the
                    ' overload below raises it at each further level.
                    ResultFoundKPIGroup = Me.FindKPIGroup(KPIGroup, CStr(MyKPI.DisplayFolder), MyKPI.GroupLevelDepth)

                    If ResultFoundKPIGroup IsNot Nothing Then
                        Return ResultFoundKPIGroup
                    End If
                End If
            Next

            Return Nothing
        End Function

        ''' <summary>
        ''' Depth-first search below one group. It matches on both depth and display folder, and
        ''' when it recurses into a subgroup it searches with GroupLevelDepth + 1.
        ''' </summary>
        Protected Function FindKPIGroup(ByRef KPIGroup As KPIGroup, ByVal DisplayFolder As String,
                                ByVal GroupLevelDepth As Integer) As KPIGroup
            Dim ResultKPIGroup As KPIGroup = Nothing

            For Each KPISubGroup As KPIGroup In KPIGroup.KPISubGroups
                If KPISubGroup.GroupLevelDepth = GroupLevelDepth AndAlso KPISubGroup.DisplayFolder = DisplayFolder Then
                    Return KPISubGroup
                ElseIf KPISubGroup.HasSubgroups Then
                    ' The target depth grows by one per nesting level, so the same folder text at
                    ' a different depth does not match.
                    ResultKPIGroup = Me.FindKPIGroup(KPISubGroup, DisplayFolder, GroupLevelDepth + 1)

                    If ResultKPIGroup IsNot Nothing Then
                        Return ResultKPIGroup
                    End If
                End If
            Next KPISubGroup

            Return Nothing
        End Function

        ''' <summary>
        ''' Builds the group tree in two phases: first the top-level groups from KPIs at the
        ''' shallowest depth, then deeper branches for KPIs at each greater depth, attached under
        ''' the group that FindKPIGroup returns.
        ''' </summary>
        Protected Sub CreateKPISubGroups(ByVal MinLevelDepth As Integer, ByVal MaxLevelDepth As Integer)
            Dim KPI As KPI
            Dim KPIGroup As KPIGroup
            Dim GroupName As String
            Dim Counter As Integer
            Dim LoopCounter As Integer

            ' Phase one runs only for a positive minimum depth. It creates top-level groups from
            ' path element 1 and, through recursion, their whole path.
            If MinLevelDepth > 0 Then
                For Counter = 0 To Me.KPIs.Count - 1
                    KPI = Me.KPIs.Item(Counter)
                    If KPI.GroupLevelDepth = MinLevelDepth Then
                        GroupName = CStr(KPI.GetPathElement(1))
                        Me.CreateKPISubGroup(Me.mvarKPIGroups, KPI, GroupName, 1)
                    End If
                Next Counter
            End If

            ' Depths are processed in ascending order, so the groups at shallower depths already
            ' exist when deeper KPIs look up their parent.
            If MaxLevelDepth > MinLevelDepth Then
                For LoopCounter = MinLevelDepth + 1 To MaxLevelDepth
                    For Counter = 0 To Me.KPIs.Count - 1
                        KPI = Me.KPIs.Item(Counter)
                        If KPI.GroupLevelDepth = LoopCounter Then
                            GroupName = CStr(KPI.GetPathElement(LoopCounter))
                            ' The parent is looked up by this KPI's depth and display folder, and
                            ' the new branch is added to that group's KPISubGroups.
                            KPIGroup = Me.FindKPIGroup(KPI)

                            Me.CreateKPISubGroup(CType(KPIGroup.KPISubGroups, KPIGroups), KPI, GroupName, LoopCounter)
                        End If
                    Next Counter
                Next LoopCounter
            End If
        End Sub

        ''' <summary>
        ''' Creates or reuses the group named MyPath in MyKPIGroups, then recurses with the next
        ''' path element one level deeper. For example, path elements "Finance", "Costs" and an
        ''' empty third element produce Finance at depth 1 holding Costs at depth 2, after which the
        ''' recursion stops.
        ''' </summary>
        Protected Sub CreateKPISubGroup(ByRef MyKPIGroups As KPIGroups, ByRef MyKPI As KPI,
                                ByVal MyPath As String, ByVal MyLevelDepth As Integer)
            Dim KPIGroup As KPIGroup
            Dim NewPath As String

            ' The path-name check keeps KPIs that share a folder from creating duplicate groups.
            ' The first KPI to create a group supplies its display name and folder.
            If Not MyKPIGroups.Exists(MyPath) Then
                KPIGroup = New KPIGroup(MyKPIGroups, MyPath, MyKPI.DisplayName, CStr(MyKPI.DisplayFolder), MyLevelDepth)
                MyKPIGroups.Add(KPIGroup)
            Else
                KPIGroup = CType(MyKPIGroups(MyPath), KPIGroup)
            End If

            NewPath = CStr(MyKPI.GetPathElement(MyLevelDepth + 1))

            ' An empty next path element ends the recursion at the current depth.
            If NewPath.Length > 0 Then
                Me.CreateKPISubGroup(CType(KPIGroup.KPISubGroups, KPIGroups), MyKPI, NewPath, MyLevelDepth + 1)
            End If
        End Sub

        ''' <summary>
        ''' Returns, on each call, a new collection of the KPIs whose DisplayFolder is Nothing or
        ''' empty. These are the KPIs that KPIGroups leaves out.
        ''' </summary>
        Public ReadOnly Property UngroupedKPIs() As KPIs
            Get
                Dim NewKPIs As KPIs
                Dim KPI As KPI

                NewKPIs = New KPIs(Me)

                For Each KPI In Me.KPIs
                    If String.IsNullOrEmpty(KPI.DisplayFolder) Then
                        NewKPIs.Add(KPI)
                    End If
                Next KPI

                Return NewKPIs
            End Get
        End Property

        ''' <summary>
        ''' Finds a KPI member by unique name, ignoring case. It returns Nothing early when
        ''' ServerType is below 1, the name is empty, or the cube has no dimensions or KPIs;
        ''' otherwise it returns the first match across all KPIs.
        ''' </summary>
        Public ReadOnly Property KPIMember(ByVal MyUniqueName As String) As KPIMember
            Get
                If Me.Server.ServerType < 1 Then
                    Return Nothing
                ElseIf String.IsNullOrEmpty(MyUniqueName) Then
                    Return Nothing
                ElseIf Me.Dimensions.Count <= 0 Then
                    Return Nothing
                ElseIf Me.KPIs.Count = 0 Then
                    Return Nothing
                Else
                    For Each KPI As KPI In Me.KPIs
                        For Each MyKPIMember As KPIMember In KPI.KPIMembers
                            ' Both sides are upper-cased, so "[kpi].[x]" matches "[KPI].[X]".
                            If MyKPIMember.UniqueName.ToUpper.Equals(MyUniqueName.ToUpper) Then
                                Return MyKPIMember
                            End If
                        Next
                    Next
                End If

                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Same guards and search as KPIMember, but it compares each member's MeasureName, ignoring
        ''' case, instead of its unique name.
        ''' </summary>
        Public Function GetKPIMemberbyMeasureName(ByVal MyUniqueName As String) As KPIMember
            If Me.Server.ServerType < 1 Then
                Return Nothing
            ElseIf String.IsNullOrEmpty(MyUniqueName) Then
                Return Nothing
            ElseIf Me.Dimensions.Count <= 0 Then
                Return Nothing
            ElseIf Me.KPIs.Count = 0 Then
                Return Nothing
            Else
                For Each KPI As KPI In Me.KPIs
                    For Each MyKPIMember As KPIMember In KPI.KPIMembers
                        If MyKPIMember.MeasureName.ToUpper.Equals(MyUniqueName.ToUpper) Then
                            Return MyKPIMember
                        End If
                    Next
                Next
            End If

            Return Nothing
        End Function

#End Region

    End Class
End Namespace
