' Models one OLAP hierarchy that belongs to a Dimension and reaches its Cube, Database, Server and
' sibling hierarchies through that dimension. Most scalar attributes live in the OlapProperties
' bag inherited from BaseObject: setters write through SetProperty, and getters read the key back,
' falling back to a fixed default when the key is absent or its value is Nothing. The Levels,
' CalculatedMembers, CalculatedSets and aggregated LevelProperties collections are created on
' first access and then kept in private fields. Changes to calculated members and sets are not
' applied here but passed to Server.OnSolutionObjects. SetToolTip builds an HTML-like summary once
' and stores it under ShortTooltip.
Option Explicit On
Imports Cydalio.Common
Imports Cydalio.Common.Interfaces
Namespace Connectors.Olap
Partial Public Class Hierarchy
    Inherits BaseObject
    Implements IHierarchy
    ''' <summary>
    ''' Owning dimension, set only by the constructors; Cube, Server, IsMeasureHierarchy,
    ''' IsTimeHierarchy and the sibling navigation all dereference it, so it must not be Nothing.
    ''' </summary>
    Private mvarDimension As Dimension
    ''' <summary>
    ''' Created empty on first read of Levels and then reused, so callers fill this same instance.
    ''' </summary>
    Private mvarLevels As Levels
    ''' <summary>
    ''' Cache of the member resolved from DefaultMember; it is kept once found, even if
    ''' DefaultMember changes later.
    ''' </summary>
    Private mvarMemberDefault As Member
    ''' <summary>
    ''' Union of every level's properties, filled by LevelProperties only while it is empty.
    ''' </summary>
    Private mvarLevelProperties As LevelProperties
    ''' <summary>
    ''' Created with this hierarchy as owner on first read of CalculatedMembers and reused
    ''' afterwards.
    ''' </summary>
    Private mvarCalculatedMembers As CalculatedMembers
    ''' <summary>
    ''' Created with this hierarchy as owner on first read of CalculatedSets and reused afterwards.
    ''' </summary>
    Private mvarCalculatedSets As CalculatedSets
    Public Sub New(ByRef MyDimension As Dimension)
        mvarDimension = MyDimension
    End Sub
    ''' <summary>
    ''' Chains to the single-argument constructor so the owning dimension is stored before Name and
    ''' UniqueName go into the base object.
    ''' </summary>
    Public Sub New(ByRef MyDimension As Dimension, ByVal MyName As String, ByVal MyUniqueName As String)
        Me.New(MyDimension)
        Name = MyName
        UniqueName = MyUniqueName
    End Sub
    Public Overrides ReadOnly Property ObjectType As ObjectTypeEnum
        Get
            Return ObjectTypeEnum.Hierarchy
        End Get
    End Property


    Public Property ServerHierarchy() As Object Implements IHierarchy.ServerHierarchy
        Get
            Dim mvarProperty As OlapProperty
            mvarProperty = Me.OlapProperties("ServerHierarchy")
            ' A missing key and a stored Nothing both give Nothing.
            If mvarProperty IsNot Nothing AndAlso mvarProperty.Value IsNot Nothing Then
                Return mvarProperty.Value
            End If
            Return Nothing
        End Get
        Set(value)
            ' The stored type is taken from the runtime value, so the setter needs a non-Nothing
            ' value; GetType on Nothing raises an exception.
            SetProperty("ServerHierarchy", value.GetType, value)
        End Set
    End Property
    ' A hierarchy with an All member aggregates its members by itself.
    Public ReadOnly Property IsAggregatable() As Boolean
        Get
            ' Relies on AllMember returning String.Empty rather than Nothing when the property is
            ' unset.
            Return Not String.IsNullOrEmpty(Me.AllMember)
        End Get
    End Property

    Public Property AllMember() As String Implements IHierarchy.AllMember
        Get
            Dim mvarProperty As OlapProperty
            mvarProperty = Me.OlapProperties("AllMember")
            If mvarProperty IsNot Nothing AndAlso mvarProperty.Value IsNot Nothing Then
                Return CType(mvarProperty.Value, String)
            Else
                ' An unset All member reads as an empty string, which IsAggregatable and
                ' IsDefaultDefined treat as having no All member.
                Return String.Empty
            End If
        End Get
        Set(value As String)
            SetProperty("AllMember", GetType(String), value)
        End Set
    End Property
    Public Property Cardinality() As Integer Implements IHierarchy.Cardinality
        Get
            Dim mvarProperty As OlapProperty
            mvarProperty = Me.OlapProperties("Cardinality")
            If mvarProperty IsNot Nothing AndAlso mvarProperty.Value IsNot Nothing Then
                Return CType(mvarProperty.Value, Integer)
            End If
            ' -1 means the cardinality is unknown; SetToolTip shows that value as is in its
            ' Members row.
            Return -1
        End Get
        Set(value As Integer)
            SetProperty("Cardinality", GetType(Integer), value)
        End Set
    End Property
    Public ReadOnly Property Cube() As Cube Implements IHierarchy.Cube
        Get
            Return CType(mvarDimension.Cube, Cube)
        End Get
    End Property

    Public ReadOnly Property Database() As Database Implements IHierarchy.Database
        Get
            If Me.Cube Is Nothing Then
                ' Assigning to the property name sets the return value in VB, so both branches
                ' return through this name.
                Database = Nothing
            Else
                Database = CType(Me.Cube.Database, Database)
            End If
        End Get
    End Property
    Public ReadOnly Property IsDefaultDefined() As Boolean Implements IHierarchy.IsDefaultDefined
        Get
            ' A default only counts as defined when both names are present and differ. For
            ' example, an All member and a default member with the same unique name give False,
            ' and an empty DefaultMember also gives False.
            If Not String.IsNullOrEmpty(Me.AllMember) AndAlso Not String.IsNullOrEmpty(Me.DefaultMember) Then
                ' String.Equals is an ordinal, case-sensitive comparison, so names that differ
                ' only in case count as different.
                If Not Me.AllMember.Equals(Me.DefaultMember) Then
                    Return True
                End If
            End If
            Return False
        End Get

    End Property
    Public Property DefaultMember() As String Implements IHierarchy.DefaultMember
        Get
            Dim mvarProperty As OlapProperty
            mvarProperty = Me.OlapProperties("DefaultMember")
            If mvarProperty IsNot Nothing AndAlso mvarProperty.Value IsNot Nothing Then
                Return CType(mvarProperty.Value, String)
            Else
                Return String.Empty
            End If
        End Get
        Set(value As String)
            SetProperty("DefaultMember", GetType(String), value)
        End Set
    End Property


    Public ReadOnly Property MemberDefault() As Member
        Get
            ' The lookup is retried on every read until it yields a member; after that the cached
            ' member is returned without checking DefaultMember again.
            If mvarMemberDefault Is Nothing Then

                If Not String.IsNullOrEmpty(Me.DefaultMember) Then
                    ' Resolution goes through the cube, so Cube must be non-Nothing whenever
                    ' DefaultMember is set.
                    mvarMemberDefault = Me.Cube.MemberFromUniqueName(Me.DefaultMember)
                End If

            End If
            Return mvarMemberDefault

        End Get
    End Property

    Public ReadOnly Property Dimension() As Dimension Implements IHierarchy.Dimension
        Get
            Return mvarDimension
        End Get
    End Property
    Public Property DimensionIsShared() As Boolean Implements IHierarchy.DimensionIsShared
        Get
            Dim mvarProperty As OlapProperty
            mvarProperty = Me.OlapProperties("DimensionIsShared")
            If mvarProperty IsNot Nothing AndAlso mvarProperty.Value IsNot Nothing Then
                Return CType(mvarProperty.Value, Boolean)
            End If
            Return False
        End Get
        Set(value As Boolean)
            SetProperty("DimensionIsShared", GetType(Boolean), value)
        End Set
    End Property
    Public Property DimensionIsVisible() As Boolean Implements IHierarchy.DimensionIsVisible
        Get
            Dim mvarProperty As OlapProperty
            mvarProperty = Me.OlapProperties("DimensionIsVisible")
            If mvarProperty IsNot Nothing AndAlso mvarProperty.Value IsNot Nothing Then
                Return CType(mvarProperty.Value, Boolean)
            End If
            Return False
        End Get
        Set(value As Boolean)
            SetProperty("DimensionIsVisible", GetType(Boolean), value)
        End Set
    End Property
    Public Property DimensionType() As DimensionTypeEnum Implements IHierarchy.DimensionType
        Get
            Dim mvarProperty As OlapProperty
            ' The key is the enum member's name as text, so writers of this property must use the
            ' same ToString form.
            mvarProperty = Me.OlapProperties(HierarchyPropertyEnum.DIMENSION_TYPE.ToString)
            If mvarProperty IsNot Nothing AndAlso mvarProperty.Value IsNot Nothing Then
                Return CType(mvarProperty.Value, DimensionTypeEnum)
            End If
            Return DimensionTypeEnum.Other
        End Get
        Set(value As DimensionTypeEnum)
            SetProperty(HierarchyPropertyEnum.DIMENSION_TYPE.ToString, GetType(DimensionPropertyEnum), value)
        End Set
    End Property
    Public Property DisplayFolder() As String Implements IHierarchy.DisplayFolder
        Get
            Dim mvarProperty As OlapProperty
            mvarProperty = Me.OlapProperties("DisplayFolder")
            If mvarProperty IsNot Nothing AndAlso mvarProperty.Value IsNot Nothing Then
                Return CType(mvarProperty.Value, String)
            End If
            Return String.Empty
        End Get
        Set(value As String)
            SetProperty("DisplayFolder", GetType(String), value)
        End Set
    End Property
    Public ReadOnly Property First() As Hierarchy Implements IHierarchy.First
        Get
            ' Returns the first hierarchy of the owning dimension, not the one before this
            ' instance; an empty collection gives Nothing instead of an index error.
            If Me.Dimension.Hierarchies.Count = 0 Then Return Nothing
            Return Me.Dimension.Hierarchies()(0)
        End Get
    End Property
    Public Property HierarchyGroup() As IHierarchyGroup Implements IHierarchy.HierarchyGroup
        Get
            Dim mvarProperty As OlapProperty
            mvarProperty = Me.OlapProperties("HierarchyGroup")
            If mvarProperty IsNot Nothing AndAlso mvarProperty.Value IsNot Nothing Then
                Return CType(mvarProperty.Value, IHierarchyGroup)
            End If
            Return Nothing
        End Get
        Set(value As IHierarchyGroup)
            SetProperty("HierarchyGroup", GetType(IHierarchyGroup), value)
        End Set
    End Property
    Public Property HierarchyOrigin() As HierarchyOriginEnum Implements IHierarchy.HierarchyOrigin
        Get
            Dim mvarProperty As OlapProperty
            mvarProperty = Me.OlapProperties("HierarchyOrigin")
            If mvarProperty IsNot Nothing AndAlso mvarProperty.Value IsNot Nothing Then
                Return CType(mvarProperty.Value, HierarchyOriginEnum)
            End If
            ' An unset origin counts as User, so IsUserHierarchy is True and the tooltip shows
            ' Regular for hierarchies whose origin was never loaded.
            Return HierarchyOriginEnum.User
        End Get
        Set(value As HierarchyOriginEnum)
            SetProperty("HierarchyOrigin", GetType(DimensionPropertyEnum), value)
        End Set
    End Property
    Public ReadOnly Property HierarchyStructure() As HierarchyStructureEnum Implements IHierarchy.HierarchyStructure
        Get
            ' Negative values, and values matching none of the four cases, fall through to
            ' FullyBalanced. An unset Structure reads as 0 and is matched against the enum values
            ' like any other number.
            If Me.[Structure] >= 0 Then
                Select Case CType(Me.[Structure], Integer)
                    Case CType(HierarchyStructureEnum.FullyBalanced, Integer)
                        Return HierarchyStructureEnum.FullyBalanced
                    Case CType(HierarchyStructureEnum.RaggedBalanced, Integer)
                        Return HierarchyStructureEnum.RaggedBalanced
                    Case CType(HierarchyStructureEnum.UnBalanced, Integer)
                        Return HierarchyStructureEnum.UnBalanced
                    Case CType(HierarchyStructureEnum.Network, Integer)
                        Return HierarchyStructureEnum.Network

                End Select
            End If
            Return HierarchyStructureEnum.FullyBalanced
        End Get
    End Property
    Public ReadOnly Property InvisibleLevels() As Levels Implements IHierarchy.InvisibleLevels
        Get
            Dim mvarProperty As OlapProperty
            mvarProperty = Me.OlapProperties("InvisibleLevels")
            ' The first read stores an empty Levels in the bag, so later reads return that same
            ' stored instance and items added to it persist.
            If mvarProperty Is Nothing Then
                SetProperty("InvisibleLevels", GetType(Levels), New Levels)
            End If
            mvarProperty = Me.OlapProperties("InvisibleLevels")
            If mvarProperty IsNot Nothing AndAlso mvarProperty.Value IsNot Nothing Then
                Return CType(mvarProperty.Value, Levels)
            End If
            ' Only reached when the stored value is Nothing; this fresh collection is not stored,
            ' so additions to it are lost.
            Return New Levels

        End Get
    End Property

    Public ReadOnly Property IsAttributeHierarchy() As Boolean Implements IHierarchy.IsAttributeHierarchy
        Get
            If Me.HierarchyOrigin = HierarchyOriginEnum.Attribute Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property
    Public ReadOnly Property IsMeasureHierarchy() As Boolean Implements IHierarchy.IsMeasureHierarchy
        Get
            Return Me.Dimension.IsMeasureDimension()

        End Get
    End Property
    Public ReadOnly Property IsParentChildHierarchy() As Boolean Implements IHierarchy.IsParentChildHierarchy
        Get
            If Me.HierarchyOrigin = HierarchyOriginEnum.ParentChild Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property
    Public Property IsReadWrite() As Boolean Implements IHierarchy.IsReadWrite
        Get
            Dim mvarProperty As OlapProperty
            mvarProperty = Me.OlapProperties("IsReadWrite")
            If mvarProperty IsNot Nothing AndAlso mvarProperty.Value IsNot Nothing Then
                Return CType(mvarProperty.Value, Boolean)
            End If
            Return False
        End Get
        Set(value As Boolean)
            SetProperty("IsReadWrite", GetType(Boolean), value)
        End Set
    End Property
    Public ReadOnly Property IsTimeHierarchy() As Boolean Implements IHierarchy.IsTimeHierarchy
        Get
            Return Me.Dimension.IsTimeDimension()

        End Get
    End Property
    Public ReadOnly Property IsTrueHierarchy() As Boolean Implements IHierarchy.IsTrueHierarchy
        Get
            ' A hierarchy whose unique name equals its dimension's unique name is not counted as a
            ' true hierarchy; any difference gives True.
            If Me.Dimension.UniqueName() <> Me.UniqueName() Then
                Return True
            Else
                Return False

            End If

        End Get
    End Property
    Public ReadOnly Property IsUserHierarchy() As Boolean Implements IHierarchy.IsUserHierarchy
        Get
            If Me.HierarchyOrigin = HierarchyOriginEnum.User Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property
    Public Property IsVirtual() As Boolean Implements IHierarchy.IsVirtual
        Get
            Dim mvarProperty As OlapProperty
            mvarProperty = Me.OlapProperties("IsVirtual")
            If mvarProperty IsNot Nothing AndAlso mvarProperty.Value IsNot Nothing Then
                Return CType(mvarProperty.Value, Boolean)
            End If
            Return False
        End Get
        Set(value As Boolean)
            SetProperty("IsVirtual", GetType(Boolean), value)
        End Set
    End Property
    Public Property IsVisble() As Boolean Implements IHierarchy.IsVisble
        Get
            Dim mvarProperty As OlapProperty
            ' The key is "IsVisible", so data loaded under that name feeds this property.
            mvarProperty = Me.OlapProperties("IsVisible")
            If mvarProperty IsNot Nothing AndAlso mvarProperty.Value IsNot Nothing Then
                Return CType(mvarProperty.Value, Boolean)
            End If
            Return False
        End Get
        Set(value As Boolean)
            SetProperty("IsVisible", GetType(Boolean), value)
        End Set
    End Property
    Public ReadOnly Property Last() As Hierarchy Implements IHierarchy.Last
        Get
            If Me.Dimension.Hierarchies.Count = 0 Then Return Nothing
            ' Index Count - 1 is the last hierarchy of the owning dimension, whichever instance is
            ' asked.
            Return Me.Dimension.Hierarchies()(Me.Dimension.Hierarchies.Count - 1)
        End Get
    End Property
    ''' <summary>
    ''' The most members of one level (or children of one member) the member trees list at once;
    ''' from this count on they ask the user to pick a subset. 1000 unless set.
    ''' </summary>
    Public Property MaxMembers() As Integer = 1000

    Public ReadOnly Property Levels() As Levels Implements IHierarchy.Levels
        Get
            If mvarLevels Is Nothing Then

                mvarLevels = New Levels
            End If
            Return mvarLevels

        End Get
    End Property
    Public ReadOnly Property [Next]() As Hierarchy Implements IHierarchy.Next
        Get
            ' Finds this instance by reference (Is), not by name, and returns the following entry.
            ' If this hierarchy is last, or is not in its dimension's collection, the loop ends
            ' and Nothing is returned.
            For HierNo As Integer = 0 To Me.Dimension.Hierarchies.Count - 1
                If Me.Dimension.Hierarchies()(HierNo) Is Me Then
                    If HierNo < Me.Dimension.Hierarchies.Count - 1 Then
                        Return Me.Dimension.Hierarchies()(HierNo + 1)
                    End If
                End If
            Next
            Return Nothing
        End Get
    End Property
    Public Property Ordinal() As Integer Implements IHierarchy.Ordinal
        Get
            Dim mvarProperty As OlapProperty
            mvarProperty = Me.OlapProperties("Ordinal")
            If mvarProperty IsNot Nothing AndAlso mvarProperty.Value IsNot Nothing Then
                Return CType(mvarProperty.Value, Integer)
            End If
            ' An unset ordinal reads as 0, the same as a hierarchy that is first.
            Return 0
        End Get
        Set(value As Integer)
            SetProperty("Ordinal", GetType(Integer), value)
        End Set
    End Property
    Public ReadOnly Property Previous() As Hierarchy Implements IHierarchy.Previous
        Get

            ' Same reference search as Next. A match at index 0 has no predecessor, so the loop
            ' runs on and ends with Nothing.
            For HierNo As Integer = 0 To Me.Dimension.Hierarchies.Count - 1
                If Me.Dimension.Hierarchies()(HierNo) Is Me Then
                    If HierNo > 0 Then

                        Return Me.Dimension.Hierarchies()(HierNo - 1)
                    End If

                End If
            Next
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property Server() As Server Implements IHierarchy.Server
        Get
            Return CType(Me.Dimension.Server, Server)
        End Get
    End Property

    Public Property [Structure]() As Integer Implements IHierarchy.[Structure]
        Get
            Dim mvarProperty As OlapProperty

            ' The key includes the square brackets, so any code that loads this value must write
            ' "[Structure]" exactly.
            mvarProperty = Me.OlapProperties("[Structure]")
            If mvarProperty IsNot Nothing AndAlso mvarProperty.Value IsNot Nothing Then
                Return CType(mvarProperty.Value, Integer)
            Else
                Return 0
            End If
        End Get
        Set(value As Integer)
            SetProperty("[Structure]", GetType(Integer), value)
        End Set
    End Property

    Public Overrides Sub SetToolTip()
        Dim MyToolTip As String
        Dim myTemplate As String

        ' The tooltip is built only while ShortTooltip is empty, so it is not rebuilt after
        ' Caption, HierarchyOrigin, Cardinality or Levels change unless ShortTooltip is cleared
        ' first.
        If String.IsNullOrEmpty(Me.ShortTooltip) Then
            MyToolTip = "<table><tr><td><parm></parm></td><td><b><parm>@Title</parm></b></td></tr></table>"
            ' The caption is placed into the markup as is, without escaping.
            MyToolTip = Replace(MyToolTip, "@Title", Me.Caption)
            MyToolTip = MyToolTip & "<table>"

            myTemplate = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"
            myTemplate = Replace(myTemplate, "@PropertyName", "Type")
            ' Each template copy has its name and value placeholders replaced in turn. The origin
            ' becomes Regular, Attribute or Parent, and any other origin also shows Regular.
            Select Case Me.HierarchyOrigin
                Case HierarchyOriginEnum.User
                    myTemplate = Replace(myTemplate, "@PropertyValue", "Regular")
                Case HierarchyOriginEnum.Attribute
                    myTemplate = Replace(myTemplate, "@PropertyValue", "Attribute")
                Case HierarchyOriginEnum.ParentChild
                    myTemplate = Replace(myTemplate, "@PropertyValue", "Parent")
                Case Else
                    myTemplate = Replace(myTemplate, "@PropertyValue", "Regular")
            End Select
            MyToolTip = MyToolTip & myTemplate

            myTemplate = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"
            myTemplate = Replace(myTemplate, "@PropertyName", "Members")
            ' CStr of -1 appears when the cardinality is unknown.
            myTemplate = Replace(myTemplate, "@PropertyValue", CStr(Me.Cardinality))
            MyToolTip = MyToolTip & myTemplate

            MyToolTip = MyToolTip & "</table>"
            MyToolTip = MyToolTip & "<parm><hr noshade size=1 style='margin:1' color=#808080></parm>"

            ' Levels never returns Nothing because it creates its collection lazily, so the Count
            ' check is what skips the list for a hierarchy without levels.
            If Me.Levels IsNot Nothing AndAlso Me.Levels.Count > 0 Then
                MyToolTip = MyToolTip & "<li>Levels"
                MyToolTip = MyToolTip & "<ul>"
                For Each myLevel As Level In Me.Levels
                    MyToolTip = MyToolTip & "<li><b>" & myLevel.Caption & "</b></li>"
                Next

                MyToolTip = MyToolTip & "</ul>"
                MyToolTip = MyToolTip & "</li>"
            End If

            ' Storing the result makes ShortTooltip non-empty, which turns later calls into
            ' no-ops.
            SetProperty("ShortTooltip", GetType(String), MyToolTip)
        End If

    End Sub


    Public ReadOnly Property CalculatedMembers(Optional MyRefresh As Boolean = False) As CalculatedMembers Implements IHierarchy.CalculatedMembers
        Get
            Dim mvarRefresh As Boolean
            ' The same collection object is returned on every call, so a refresh fills the
            ' instance that callers already hold.
            If mvarCalculatedMembers Is Nothing Then
                mvarCalculatedMembers = New CalculatedMembers(Me)
            End If
            mvarRefresh = MyRefresh
            ' Without MyRefresh the collection is returned as it stands, which is empty until a
            ' refresh has been requested.
            If mvarRefresh Then
                Me.Server.OnSolutionObjects(SolutionObjectsEnum.GetCalculatedMembers, mvarCalculatedMembers)
            End If

            Return CType(mvarCalculatedMembers, CalculatedMembers)

        End Get
    End Property
    Public Function AddCalculatedMember(MyMember As CalculatedMember) As Boolean
        ' Add, Edit and Remove for calculated members only pass the member to the server handler
        ' with an action code. They always return True, whatever the handler does.
        Me.Server.OnSolutionObjects(SolutionObjectsEnum.AddMeasure, MyMember)
        Return True
    End Function
    Public Function EditCalculatedMember(MyMember As CalculatedMember) As Boolean Implements IHierarchy.EditCalculatedMember
        Me.Server.OnSolutionObjects(SolutionObjectsEnum.EditMeasure, MyMember)
        Return True
    End Function
    Public Function RemoveCalculatedMember(MyMember As CalculatedMember) As Boolean Implements IHierarchy.RemoveCalculatedMember
        Me.Server.OnSolutionObjects(SolutionObjectsEnum.RemoveMeasure, MyMember)
        Return True
    End Function

    Public ReadOnly Property CalculatedSets(Optional MyRefresh As Boolean = False) As CalculatedSets Implements IHierarchy.CalculatedSets
        Get
            Dim mvarRefresh As Boolean
            ' Same lazy creation as CalculatedMembers: one instance per hierarchy, filled by the
            ' server handler only when a refresh is requested.
            If mvarCalculatedSets Is Nothing Then
                mvarCalculatedSets = New CalculatedSets(Me)
            End If
            mvarRefresh = MyRefresh
            If mvarRefresh Then
                Me.Server.OnSolutionObjects(SolutionObjectsEnum.GetCalculatedMembers, mvarCalculatedSets)
            End If

            Return CType(mvarCalculatedSets, CalculatedSets)

        End Get
    End Property
    Public Function AddCalculatedSet(MyMember As CalculatedSet) As Boolean Implements IHierarchy.AddCalculatedSet
        ' The calculated-set operations pass the set to Server.OnSolutionObjects with the action
        ' code written on each line and always return True.
        Me.Server.OnSolutionObjects(SolutionObjectsEnum.AddMeasure, MyMember)
        Return True
    End Function
    Public Function EditCalculatedSet(MyMember As CalculatedSet) As Boolean Implements IHierarchy.EditCalculatedSet
        Me.Server.OnSolutionObjects(SolutionObjectsEnum.EditMeasure, MyMember)
        Return True
    End Function
    Public Function RemoveCalculatedSet(MyMember As CalculatedSet) As Boolean Implements IHierarchy.RemoveCalculatedSet
        Me.Server.OnSolutionObjects(SolutionObjectsEnum.RemoveMeasure, MyMember)
        Return True
    End Function
    Public ReadOnly Property IsLevelPropertiesDefined() As Boolean Implements IHierarchy.IsLevelPropertiesDefined
        Get
            ' Measure hierarchies always report no level properties, whatever their levels hold.
            If Me.IsMeasureHierarchy Then
                Return False
            End If
            If Me.Levels.Count <= 0 Then
                Return False
            End If
            ' Stops at the first level that has at least one property.
            For Each myLevel As Level In Me.Levels
                If myLevel.LevelProperties() IsNot Nothing AndAlso myLevel.LevelProperties.Count > 0 Then
                    Return True
                End If
            Next
            Return False

        End Get
    End Property

    Public ReadOnly Property LevelProperties() As LevelProperties Implements IHierarchy.LevelProperties
        Get


            If mvarLevelProperties Is Nothing Then
                mvarLevelProperties = New LevelProperties
            End If

            ' The aggregate is rebuilt only while it is empty. Once any property is collected,
            ' properties added to levels later do not appear here. If no level has properties,
            ' every read scans the levels again.
            If mvarLevelProperties.Count <= 0 Then

                ' Properties are appended level by level in collection order and, within a level,
                ' in that level's own order.
                For Each myLevel As Level In Me.Levels
                    If myLevel.LevelProperties() IsNot Nothing AndAlso myLevel.LevelProperties.Count > 0 Then
                        For Each myLevelProperty As LevelProperty In myLevel.LevelProperties
                            mvarLevelProperties.Add(myLevelProperty)
                        Next
                    End If
                Next

            End If
            Return mvarLevelProperties

        End Get

    End Property
    Public Function GetLevelPropertyNames() As Cydalio.Common.Strings.CVStrings Implements IHierarchy.GetLevelPropertyNames
        ' A new list is built on each call and nothing is cached, so the result always reflects
        ' the current levels.
        Dim myResult As Cydalio.Common.Strings.CVStrings = New Cydalio.Common.Strings.CVStrings
        If Me.IsMeasureHierarchy Then
            Return myResult
        ElseIf Me.Levels.Count <= 0 Then
            Return myResult
        Else
            ' Names come out in level order and then property order. For example, two levels with
            ' properties A and B, then C, give A, B, C.
            For Each oLevel As Level In Me.Levels
                If oLevel.LevelProperties IsNot Nothing AndAlso oLevel.LevelProperties.Count > 0 Then
                    For Each oLevelProperty As LevelProperty In oLevel.LevelProperties
                        myResult.Add(oLevelProperty.Name)
                    Next

                End If

            Next
            Return myResult
        End If
    End Function

    Public Function GetLevelPropertyNames(MyLevelUniqueNames As Cydalio.Common.Strings.CVStrings) As Cydalio.Common.Strings.CVStrings Implements IHierarchy.GetLevelPropertyNames

        Dim myResult As Cydalio.Common.Strings.CVStrings = New Cydalio.Common.Strings.CVStrings
        ' Nothing, an empty filter, a measure hierarchy and a hierarchy without levels all return
        ' the same empty list.
        If MyLevelUniqueNames Is Nothing Then
            Return myResult
        ElseIf MyLevelUniqueNames.Count <= 0 Then
            Return myResult
        ElseIf Me.IsMeasureHierarchy Then
            Return myResult
        ElseIf Me.Levels.Count <= 0 Then
            Return myResult
        Else
            ' The output follows the order of the requested names, not the order of Levels, and a
            ' name listed twice contributes its properties twice.
            For Each MyLevelUniqueName As String In MyLevelUniqueNames
                ' Levels are looked up through the Levels indexer by the given name; when it
                ' yields Nothing, that name adds nothing.
                Dim oLevel As Level = Me.Levels(MyLevelUniqueName)
                If oLevel IsNot Nothing AndAlso oLevel.LevelProperties IsNot Nothing AndAlso oLevel.LevelProperties.Count > 0 Then
                    For Each oLevelProperty As LevelProperty In oLevel.LevelProperties
                        myResult.Add(oLevelProperty.Name)
                    Next

                End If

            Next
            Return myResult
        End If

    End Function
    Public Function GetLevelPropertyUniqueNames() As Cydalio.Common.Strings.CVStrings Implements IHierarchy.GetLevelPropertyUniqueNames
        ' Same walk as the parameterless GetLevelPropertyNames, collecting UniqueName instead of
        ' Name.
        Dim myResult As Cydalio.Common.Strings.CVStrings = New Cydalio.Common.Strings.CVStrings
        If Me.IsMeasureHierarchy Then
            Return myResult
        ElseIf Me.Levels.Count <= 0 Then
            Return myResult
        Else
            For Each oLevel As Level In Me.Levels
                If oLevel.LevelProperties IsNot Nothing AndAlso oLevel.LevelProperties.Count > 0 Then
                    For Each oLevelProperty As LevelProperty In oLevel.LevelProperties
                        myResult.Add(oLevelProperty.UniqueName)
                    Next

                End If

            Next
            Return myResult
        End If

    End Function
    Public Function GetLevelPropertyUniqueNames(MyLevelUniqueNames As Cydalio.Common.Strings.CVStrings) As Cydalio.Common.Strings.CVStrings Implements IHierarchy.GetLevelPropertyUniqueNames

        ' Same filtering and empty-input rules as the filtered GetLevelPropertyNames, collecting
        ' each property's UniqueName.
        Dim myResult As Cydalio.Common.Strings.CVStrings = New Cydalio.Common.Strings.CVStrings

        If MyLevelUniqueNames Is Nothing Then
            Return myResult
        ElseIf MyLevelUniqueNames.Count <= 0 Then
            Return myResult
        ElseIf Me.IsMeasureHierarchy Then
            Return myResult
        ElseIf Me.Levels.Count <= 0 Then
            Return myResult
        Else
            For Each MyLevelUniqueName As String In MyLevelUniqueNames
                ' A name that the indexer does not resolve to a level is skipped instead of
                ' stopping the loop.
                Dim oLevel As Level = Me.Levels(MyLevelUniqueName)
                If oLevel IsNot Nothing AndAlso oLevel.LevelProperties IsNot Nothing AndAlso oLevel.LevelProperties.Count > 0 Then
                    For Each oLevelProperty As LevelProperty In oLevel.LevelProperties
                        myResult.Add(oLevelProperty.UniqueName)
                    Next

                End If

            Next
            Return myResult
        End If
    End Function


End Class
End Namespace
