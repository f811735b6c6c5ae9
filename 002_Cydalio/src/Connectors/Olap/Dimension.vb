' Models one dimension of an OLAP cube, keeping most of its attributes in the base object's named
' property store and its hierarchies in a collection created on first use. Values are read through
' OlapProperties and written through SetProperty. Each typed getter looks up an entry by name and
' falls back to a default (0, an empty string, False or DimensionTypeEnum.Other) when the entry or
' its value is missing. The derived views are all computed from Hierarchies or from the owning
' cube's Dimensions list: the filtered hierarchy lists, display-folder groups, the default and
' lowest-ordinal hierarchy, and sibling navigation. Database and Server are reached by walking up
' from the cube, so the cube must be set before those are read, and SetToolTip fills ShortTooltip
' once from the caption, the Type-derived kind and the hierarchy captions.
Imports Cydalio.Common
Imports Cydalio.Connectors.Common

Namespace Connectors.Olap

    ''' <summary>
    ''' Represents an OLAP Dimension object.
    ''' </summary>
    Partial Public NotInheritable Class Dimension
        Inherits BaseObject
        Implements IDimension

#Region " Class Member Declarations "
        ''' <summary>
        ''' The owning cube, assigned only by the constructors; Database, Server, First, Last, Next
        ''' and Previous all go through it, so each of them needs it to be non-Nothing.
        ''' </summary>
        Private mvarCube As Cube
        ''' <summary>
        ''' Created on the first read of Hierarchies and then kept; every filtered hierarchy view,
        ''' the groups and the tooltip are built from it.
        ''' </summary>
        Private mvarHierarchies As Hierarchies
        ''' <summary>
        ''' Filled by the HierarchyGroups getter the first time it finds the collection empty; it is
        ''' not rebuilt when Hierarchies changes afterwards.
        ''' </summary>
        Private mvarHierarchyGroups As HierarchyGroups
#End Region

        ''' <summary>
        ''' The other constructors chain down to this one, so the cube is stored before Name or
        ''' UniqueName is assigned.
        ''' </summary>
        Public Sub New(ByRef MyCube As Cube)
            MyBase.New()
            mvarCube = MyCube
        End Sub

        Public Sub New(ByRef MyCube As Cube, ByVal MyName As String)
            Me.New(MyCube)
            Me.Name = MyName
        End Sub

        ''' <summary>
        ''' Runs the two-argument constructor first, so Name is set before UniqueName.
        ''' </summary>
        Public Sub New(ByRef MyCube As Cube, ByVal MyName As String, ByVal MyUniqueName As String)
            Me.New(MyCube, MyName)
            Me.UniqueName = MyUniqueName
        End Sub

        Public Overrides ReadOnly Property ObjectType() As ObjectTypeEnum
            Get
                Return ObjectTypeEnum.Dimension
            End Get
        End Property

        ''' <summary>
        ''' Builds a fresh collection on every call holding, in their original order, the entries of
        ''' Hierarchies whose IsAttributeHierarchy flag is set; adding to or removing from the
        ''' result leaves Hierarchies itself unchanged. With no hierarchies it returns an empty
        ''' collection, never Nothing.
        ''' </summary>
        Public ReadOnly Property AttributeHierarchies() As Hierarchies Implements IDimension.AttributeHierarchies
            Get
                Dim TempReturnValue As Hierarchies
                Dim MyReturnHierarchies As Hierarchies
                Dim H As Hierarchy

                MyReturnHierarchies = New Hierarchies
                If Me.Hierarchies.Count > 0 Then
                    For Each H In Me.Hierarchies
                        If H.IsAttributeHierarchy = True Then
                            MyReturnHierarchies.Add(H)
                        End If
                    Next H
                End If

                TempReturnValue = MyReturnHierarchies
                Return TempReturnValue

            End Get
        End Property

        ''' <summary>
        ''' Reads the "Cardinality" entry; an absent entry and a Nothing value both give 0, so 0
        ''' cannot tell an unknown cardinality from a stored zero. The stored value goes through
        ''' CInt, so a value CInt cannot convert raises an exception here rather than when it was
        ''' stored.
        ''' </summary>
        Public Property Cardinality() As Int32 Implements IDimension.Cardinality
            Get
                Dim MySystemProperty As OlapProperty
                Dim TempReturnValue As Int32
                Dim TempExpression As Boolean

                MySystemProperty = Me.OlapProperties("Cardinality")
                If MySystemProperty Is Nothing Then
                    TempExpression = False
                Else
                    TempExpression = MySystemProperty.Value IsNot Nothing
                End If
                If TempExpression = True Then
                    TempReturnValue = CInt(MySystemProperty.Value)
                Else
                    TempReturnValue = 0
                End If

                Return TempReturnValue
            End Get
            Set(ByVal value As Int32)
                ' Writes under the same key the getter reads, declaring the stored type as Int32.
                Me.SetProperty("Cardinality", GetType(Int32), value)
            End Set
        End Property

        Public ReadOnly Property Cube() As Cube Implements IDimension.Cube
            Get
                Return mvarCube
            End Get
        End Property

        ''' <summary>
        ''' Reached through the cube's Database and cast to this namespace's Database type; CType
        ''' raises an InvalidCastException if the cube holds an object of an incompatible type.
        ''' </summary>
        Public ReadOnly Property Database() As Database Implements IDimension.Database
            Get
                Return CType(Me.Cube.Database, Database)
            End Get
        End Property

        ''' <summary>
        ''' Absent or Nothing gives String.Empty rather than Nothing, so callers can compare the
        ''' name without a null check; DefaultHierarchy matches it against each hierarchy's
        ''' UniqueName.
        ''' </summary>
        Public Property DefaultHierarchyName() As String Implements IDimension.DefaultHierarchyName
            Get
                Dim MySystemProperty As OlapProperty
                Dim TempReturnValue As String
                Dim TempExpression As Boolean

                MySystemProperty = Me.OlapProperties("DefaultHierarchyName")
                If MySystemProperty Is Nothing = False Then
                    TempExpression = MySystemProperty.Value Is Nothing = False
                Else
                    TempExpression = False
                End If
                If TempExpression = True Then
                    TempReturnValue = CStr(MySystemProperty.Value)
                Else
                    TempReturnValue = String.Empty
                End If

                Return TempReturnValue
            End Get
            Set(ByVal value As String)
                Me.SetProperty("DefaultHierarchyName", GetType(String), value)
            End Set
        End Property

        ''' <summary>
        ''' Scans Hierarchies in order and returns the first whose UniqueName equals
        ''' DefaultHierarchyName exactly; String.Equals is case-sensitive, so with the name
        ''' "[Date].[Calendar]" a hierarchy named "[date].[calendar]" does not match. When no
        ''' hierarchy matches, the result is Nothing.
        ''' </summary>
        Public ReadOnly Property DefaultHierarchy() As Hierarchy Implements IDimension.DefaultHierarchy
            Get
                Dim MyHierarchy As Hierarchy

                For Each MyHierarchy In Me.Hierarchies
                    If MyHierarchy.UniqueName.Equals(Me.DefaultHierarchyName) = True Then
                        Return MyHierarchy
                    End If
                Next MyHierarchy

                Return Nothing

            End Get
        End Property

        ''' <summary>
        ''' Returns the cube's dimension at index 0, which may be this dimension itself; with an
        ''' empty Dimensions list it returns Nothing.
        ''' </summary>
        Public ReadOnly Property First() As Dimension Implements IDimension.First
            Get
                If Me.Cube.Dimensions.Count > 0 Then
                    Return CType(Me.Cube.Dimensions(0), Dimension)
                Else
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' For an MSOLAPServer_2000 server only the first hierarchy's IsTrueHierarchy decides the
        ''' answer; for any other server type the result is True as soon as one hierarchy has the
        ''' flag. With no hierarchies it returns False without reading Server, so the
        ''' cube-to-database-to-server chain is walked only when hierarchies exist.
        ''' </summary>
        Public ReadOnly Property HasTrueHierarchies() As Boolean Implements IDimension.HasTrueHierarchies
            Get

                Dim TrueHierarchy As Hierarchy
                If Me.Hierarchies.Count > 0 Then
                    If Me.Server.ServerType = OlapServerType.MSOLAPServer_2000 Then
                        Return CType(Me.Hierarchies(0), Hierarchy).IsTrueHierarchy
                    Else
                        For Each TrueHierarchy In Me.Hierarchies
                            If TrueHierarchy.IsTrueHierarchy = True Then Return True
                        Next TrueHierarchy
                        Return False
                    End If
                Else
                    Return False
                End If

            End Get
        End Property

        ''' <summary>
        ''' Creates the backing collection on first access, so this never returns Nothing, and the
        ''' same stored instance is returned each time, so additions made through it persist.
        ''' </summary>
        Public ReadOnly Property Hierarchies() As Hierarchies Implements IDimension.Hierarchies
            Get
                If mvarHierarchies Is Nothing Then mvarHierarchies = New Hierarchies
                If mvarHierarchies.Count > 0 Then
                    Return mvarHierarchies
                Else
                    Return mvarHierarchies
                End If
            End Get
        End Property

        ''' <summary>
        ''' A stored property, separate from Hierarchies.Count; it reads 0 when absent and is not
        ''' updated when hierarchies are added.
        ''' </summary>
        Public Property HierarchyCount() As Int32 Implements IDimension.HierarchyCount
            Get
                Dim MySystemProperty As OlapProperty
                Dim TempReturnValue As Int32
                Dim TempExpression As Boolean

                MySystemProperty = Me.OlapProperties("HierarchyCount")
                If MySystemProperty Is Nothing = False Then
                    TempExpression = MySystemProperty.Value Is Nothing = False
                Else
                    TempExpression = False
                End If
                If TempExpression = True Then
                    TempReturnValue = CInt(MySystemProperty.Value)
                Else
                    TempReturnValue = 0
                End If

                Return TempReturnValue
            End Get
            Set(ByVal value As Int32)
                Me.SetProperty("HierarchyCount", GetType(Int32), value)
            End Set
        End Property

        ''' <summary>
        ''' Groups hierarchies by DisplayFolder on the first call that finds the group collection
        ''' empty. Each distinct non-empty folder name becomes one HierarchyGroup owned by this
        ''' dimension, and each hierarchy is linked to its group both ways, through its
        ''' HierarchyGroup property and the group's Hierarchies list. For example, folders "Sales",
        ''' "", "Sales", "Geo" give two groups: "Sales" with two hierarchies and "Geo" with one,
        ''' while the hierarchy with no folder stays ungrouped. If no hierarchy has a folder, the
        ''' collection stays empty and the grouping loop runs again on every call.
        ''' </summary>
        Public ReadOnly Property HierarchyGroups() As HierarchyGroups Implements IDimension.HierarchyGroups
            Get
                Dim MyHierarchyGroup As HierarchyGroup
                Dim MyHierarchy As Hierarchy
                Dim MyFound As Boolean

                If mvarHierarchyGroups Is Nothing Then mvarHierarchyGroups = New HierarchyGroups

                If mvarHierarchyGroups.Count = 0 Then
                    For Each MyHierarchy In Me.Hierarchies
                        ' Hierarchies with an empty folder are skipped, so their HierarchyGroup
                        ' property is left as it was.
                        If MyHierarchy.DisplayFolder <> String.Empty Then
                            MyFound = False
                            ' Compares names exactly and case-sensitively, so a new group is added
                            ' only for a folder name not already seen in this pass.
                            For Each MyHierarchyGroup In mvarHierarchyGroups
                                If MyHierarchyGroup.Name.Equals(MyHierarchy.DisplayFolder) = True Then
                                    MyFound = True
                                    Exit For
                                End If
                            Next MyHierarchyGroup
                            If MyFound = False Then mvarHierarchyGroups.Add(New HierarchyGroup(Me, CStr(MyHierarchy.DisplayFolder)))
                            ' Fetches the group through the collection's string indexer by folder
                            ' name; the hierarchy is linked and added to the group's list only
                            ' when that lookup returns a group.
                            If mvarHierarchyGroups.Count > 0 AndAlso mvarHierarchyGroups(CStr(MyHierarchy.DisplayFolder)) IsNot Nothing Then
                                MyHierarchy.HierarchyGroup = mvarHierarchyGroups(CStr(MyHierarchy.DisplayFolder))
                                mvarHierarchyGroups(CStr(MyHierarchy.DisplayFolder)).Hierarchies.Add(MyHierarchy)
                            End If
                        End If
                    Next MyHierarchy
                End If

                Return mvarHierarchyGroups

            End Get
        End Property

        ''' <summary>
        ''' The returned collection is the stored property value when one is present. When the
        ''' property is absent, a new empty collection is stored first and then returned.
        ''' </summary>
        Public ReadOnly Property InvisibleHierarchies() As Hierarchies Implements IDimension.InvisibleHierarchies
            Get
                Dim MyProperty As OlapProperty
                Dim TempExpression As Boolean

                MyProperty = Me.OlapProperties("InvisibleHierarchies")
                If MyProperty Is Nothing Then
                    Me.SetProperty("InvisibleHierarchies", GetType(Hierarchies), New Hierarchies)
                End If

                ' Read again so that MyProperty refers to the entry SetProperty may just have
                ' created; the earlier reference was Nothing in that case.
                MyProperty = Me.OlapProperties("InvisibleHierarchies")
                If MyProperty Is Nothing = False Then
                    TempExpression = MyProperty.Value Is Nothing = False
                Else
                    TempExpression = False
                End If
                If TempExpression Then
                    Return CType(MyProperty.Value, Hierarchies)
                Else
                    ' Reached only when the entry exists but holds Nothing; this collection is not
                    ' stored, so changes made to it do not persist.
                    Return New Hierarchies
                End If
            End Get
        End Property

        ''' <summary>
        ''' Derived from Type on every read, so it follows any change to the stored dimension type;
        ''' IsMeasures forwards to this property.
        ''' </summary>
        Public ReadOnly Property IsMeasureDimension() As Boolean Implements IDimension.IsMeasureDimension
            Get
                Return (Type = DimensionTypeEnum.Measure)
            End Get
        End Property

        ''' <summary>
        ''' Like the other Boolean flags below, an absent entry or a Nothing value reads as False,
        ''' so False cannot tell "never set" from an explicit False; a present value is converted
        ''' with CType.
        ''' </summary>
        Public Property IsPrivate() As Boolean Implements IDimension.IsPrivate
            Get
                Dim MyProperty As OlapProperty
                Dim TempExpression As Boolean

                MyProperty = Me.OlapProperties("IsPrivate")
                If MyProperty Is Nothing = False Then
                    TempExpression = MyProperty.Value Is Nothing = False
                Else
                    TempExpression = False
                End If
                If TempExpression Then
                    Return CType(MyProperty.Value, Boolean)
                Else
                    Return False
                End If

            End Get
            Set(ByVal value As Boolean)
                Me.SetProperty("IsPrivate", GetType(Boolean), value)
            End Set
        End Property

        ''' <summary>
        ''' Stored under "IsShared"; it reads False when unset.
        ''' </summary>
        Public Property IsShared() As Boolean Implements IDimension.IsShared
            Get
                Dim MyProperty As OlapProperty
                Dim TempExpression As Boolean

                MyProperty = Me.OlapProperties("IsShared")
                If MyProperty Is Nothing = False Then
                    TempExpression = MyProperty.Value Is Nothing = False
                Else
                    TempExpression = False
                End If
                If TempExpression Then
                    Return CType(MyProperty.Value, Boolean)
                Else
                    Return False
                End If

            End Get
            Set(ByVal value As Boolean)
                Me.SetProperty("IsShared", GetType(Boolean), value)
            End Set
        End Property

        ''' <summary>
        ''' IsReadWrite and IsWriteEnabled are kept under separate keys, and neither getter consults
        ''' the other.
        ''' </summary>
        Public Property IsReadWrite() As Boolean Implements IDimension.IsReadWrite
            Get
                Dim MyProperty As OlapProperty
                Dim TempExpression As Boolean
                MyProperty = Me.OlapProperties("IsReadWrite")
                If MyProperty Is Nothing = False Then
                    TempExpression = MyProperty.Value Is Nothing = False
                Else
                    TempExpression = False
                End If
                If TempExpression Then
                    Return CType(MyProperty.Value, Boolean)
                Else
                    Return False
                End If

            End Get
            Set(ByVal value As Boolean)
                Me.SetProperty("IsReadWrite", GetType(Boolean), value)
            End Set
        End Property

        ''' <summary>
        ''' Stored under "IsWriteEnabled"; it reads False when unset and is unaffected by
        ''' IsReadWrite.
        ''' </summary>
        Public Property IsWriteEnabled() As Boolean Implements IDimension.IsWriteEnabled
            Get
                Dim MyProperty As OlapProperty
                Dim TempExpression As Boolean

                MyProperty = Me.OlapProperties("IsWriteEnabled")
                If MyProperty Is Nothing = False Then
                    TempExpression = MyProperty.Value Is Nothing = False
                Else
                    TempExpression = False
                End If
                If TempExpression Then
                    Return CType(MyProperty.Value, Boolean)
                Else
                    Return False
                End If

            End Get
            Set(ByVal value As Boolean)
                Me.SetProperty("IsWriteEnabled", GetType(Boolean), value)
            End Set
        End Property
        Public ReadOnly Property IsStandardDimension() As Boolean Implements IDimension.IsStandardDimension
            Get
                ' This depends on the numeric order of DimensionTypeEnum: any value above Measure
                ' counts as standard (time and measure dimensions have their own tests).
                Return (Me.Type > DimensionTypeEnum.Measure)
            End Get
        End Property

        ''' <summary>
        ''' Compares Type with DimensionTypeEnum.Time; an unset Type reads as Other, so a dimension
        ''' with no stored type is never a time dimension here.
        ''' </summary>
        Public ReadOnly Property IsTimeDimension() As Boolean Implements IDimension.IsTimeDimension
            Get
                Return (Me.Type = DimensionTypeEnum.Time)
            End Get
        End Property

        ' The names the window's Report Filters group picks a filter's image by: the measures dimension, a geography one.
        Public ReadOnly Property IsMeasures() As Boolean
            Get
                Return Me.IsMeasureDimension
            End Get
        End Property

        ''' <summary>
        ''' True only when Type is exactly Geography; an unset Type reads as Other and gives False.
        ''' </summary>
        Public ReadOnly Property IsGeography() As Boolean
            Get
                Return (Me.Type = DimensionTypeEnum.Geography)
            End Get
        End Property

        ''' <summary>
        ''' Stored under "IsVirtual"; it reads False when unset.
        ''' </summary>
        Public Property IsVirtual() As Boolean Implements IDimension.IsVirtual
            Get
                Dim MyProperty As OlapProperty
                Dim TempExpression As Boolean

                MyProperty = Me.OlapProperties("IsVirtual")
                If MyProperty Is Nothing = False Then
                    TempExpression = MyProperty.Value Is Nothing = False
                Else
                    TempExpression = False
                End If
                If TempExpression Then
                    Return CType(MyProperty.Value, Boolean)
                Else
                    Return False
                End If

            End Get
            Set(ByVal value As Boolean)
                Me.SetProperty("IsVirtual", GetType(Boolean), value)
            End Set
        End Property

        ''' <summary>
        ''' Reads False when unset, so a dimension whose visibility was never stored counts as not
        ''' visible.
        ''' </summary>
        Public Property IsVisible() As Boolean Implements IDimension.IsVisible
            Get
                Dim MyProperty As OlapProperty
                Dim TempExpression As Boolean

                MyProperty = Me.OlapProperties("IsVisible")
                If MyProperty Is Nothing = False Then
                    TempExpression = MyProperty.Value Is Nothing = False
                Else
                    TempExpression = False
                End If
                If TempExpression Then
                    Return CType(MyProperty.Value, Boolean)
                Else
                    Return False
                End If
            End Get


            Set(ByVal value As Boolean)
                Me.SetProperty("IsVisible", GetType(Boolean), value)
            End Set
        End Property

        ''' <summary>
        ''' Stored under "IsFact"; it reads False when unset.
        ''' </summary>
        Public Property IsFact() As Boolean Implements IDimension.IsFact
            Get
                Dim MyProperty As OlapProperty
                Dim TempExpression As Boolean

                MyProperty = Me.OlapProperties("IsFact")
                If MyProperty Is Nothing = False Then
                    TempExpression = MyProperty.Value Is Nothing = False
                Else
                    TempExpression = False
                End If
                If TempExpression Then
                    Return CType(MyProperty.Value, Boolean)
                Else
                    Return False
                End If

            End Get
            Set(ByVal value As Boolean)
                Me.SetProperty("IsFact", GetType(Boolean), value)
            End Set
        End Property

        ''' <summary>
        ''' Returns the cube's final dimension, possibly this one; for three dimensions that is the
        ''' entry at index 2, and an empty list gives Nothing.
        ''' </summary>
        Public ReadOnly Property Last() As Dimension Implements IDimension.Last
            Get
                If Me.Cube.Dimensions.Count > 0 Then
                    Return CType(Me.Cube.Dimensions(Me.Cube.Dimensions.Count - 1), Dimension)
                Else
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' Same filtering as AttributeHierarchies, keeping hierarchies whose IsMeasureHierarchy
        ''' flag is set, in a new collection built on each call.
        ''' </summary>
        Public ReadOnly Property MeasureHierarchies() As Hierarchies Implements IDimension.MeasureHierarchies
            Get
                Dim TempReturnValue As Hierarchies
                Dim MyReturnHierarchies As Hierarchies
                Dim H As Hierarchy

                MyReturnHierarchies = New Hierarchies
                If Me.Hierarchies.Count > 0 Then
                    For Each H In Me.Hierarchies
                        If H.IsMeasureHierarchy = True Then
                            MyReturnHierarchies.Add(H)
                        End If
                    Next H
                End If

                TempReturnValue = MyReturnHierarchies

                Return TempReturnValue
            End Get
        End Property

        ''' <summary>
        ''' Finds this dimension in the cube's Dimensions list by reference identity (Is), not by
        ''' name, and returns the entry after it. For dimensions [A, B, C], B.Next is C; C.Next
        ''' gives Nothing, and so does a dimension not found in the list, because the loop ends
        ''' without returning.
        ''' </summary>
        Public ReadOnly Property [Next]() As Dimension Implements IDimension.[Next]
            Get
                Dim i As Int32

                If Me.Cube.Dimensions.Count > 0 Then
                    For i = 0 To Me.Cube.Dimensions.Count - 1
                        If CType(Me.Cube.Dimensions(i), Dimension) Is Me Then
                            If i < Me.Cube.Dimensions.Count - 1 Then
                                Return CType(Me.Cube.Dimensions(i + 1), Dimension)
                            End If
                        End If
                    Next i
                End If

                Return Nothing

            End Get
        End Property

        ''' <summary>
        ''' Reads 0 when absent, so a dimension with no stored ordinal looks the same as one stored
        ''' at 0; it is kept apart from OrdinalNumber.
        ''' </summary>
        Public Property Ordinal() As Int32 Implements IDimension.Ordinal
            Get
                Dim MySystemProperty As OlapProperty
                Dim TempReturnValue As Int32
                Dim TempExpression As Boolean

                MySystemProperty = Me.OlapProperties("Ordinal")
                If MySystemProperty Is Nothing = False Then
                    TempExpression = MySystemProperty.Value Is Nothing = False
                Else
                    TempExpression = False
                End If
                If TempExpression = True Then
                    TempReturnValue = CInt(MySystemProperty.Value)
                Else
                    TempReturnValue = 0
                End If

                Return TempReturnValue
            End Get
            Set(ByVal value As Int32)
                Me.SetProperty("Ordinal", GetType(Int32), value)
            End Set
        End Property

        ''' <summary>
        ''' Kept under its own key, so setting Ordinal does not change it, nor the other way round.
        ''' </summary>
        Public Property OrdinalNumber() As Int32 Implements IDimension.OrdinalNumber
            Get
                Dim MySystemProperty As OlapProperty
                Dim TempReturnValue As Int32
                Dim TempExpression As Boolean

                MySystemProperty = Me.OlapProperties("OrdinalNumber")
                If MySystemProperty Is Nothing = False Then
                    TempExpression = MySystemProperty.Value Is Nothing = False
                Else
                    TempExpression = False
                End If
                If TempExpression = True Then
                    TempReturnValue = CInt(MySystemProperty.Value)
                Else
                    TempReturnValue = 0
                End If

                Return TempReturnValue
            End Get
            Set(ByVal value As Int32)
                Me.SetProperty("OrdinalNumber", GetType(Int32), value)
            End Set
        End Property

        ''' <summary>
        ''' Same filtering as AttributeHierarchies, keeping hierarchies whose IsParentChildHierarchy
        ''' flag is set, in a new collection built on each call.
        ''' </summary>
        Public ReadOnly Property ParentChildHierarchies() As Hierarchies Implements IDimension.ParentChildHierarchies
            Get

                Dim TempReturnValue As Hierarchies
                Dim MyReturnHierarchies As Hierarchies
                Dim H As Hierarchy

                MyReturnHierarchies = New Hierarchies
                If Me.Hierarchies.Count > 0 Then
                    For Each H In Me.Hierarchies
                        If H.IsParentChildHierarchy = True Then
                            MyReturnHierarchies.Add(H)
                        End If
                    Next H
                End If

                TempReturnValue = MyReturnHierarchies
                Return TempReturnValue
            End Get
        End Property

        ''' <summary>
        ''' Mirrors Next: for [A, B, C], B.Previous is A, and A.Previous is Nothing because its
        ''' index is 0. A dimension not found in the list also gives Nothing.
        ''' </summary>
        Public ReadOnly Property Previous() As Dimension Implements IDimension.Previous
            Get
                Dim i As Int32

                If (Me.Cube.Dimensions.Count > 0) Then
                    For i = 0 To Me.Cube.Dimensions.Count - 1
                        If (CType(Me.Cube.Dimensions(i), Dimension) Is Me) Then
                            If (i > 0) Then
                                Return CType(Me.Cube.Dimensions((i - 1)), Dimension)
                            End If
                        End If
                    Next i
                End If

                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Walks from Cube to Database to its Server and casts the result to this namespace's
        ''' Server type; a Nothing link on the way raises a NullReferenceException.
        ''' </summary>
        Public ReadOnly Property Server() As Server Implements IDimension.Server
            Get
                Return CType(Me.Database.Server, Server)
            End Get
        End Property

        ''' <summary>
        ''' Stored under "SubType", separately from Type, and reads as DimensionTypeEnum.Other when
        ''' unset; the Is... tests and the tooltip use Type, not SubType.
        ''' </summary>
        Public Property SubType() As DimensionTypeEnum Implements IDimension.SubType
            Get
                Dim MySystemProperty As OlapProperty
                Dim TempReturnValue As DimensionTypeEnum
                Dim TempExpression As Boolean

                MySystemProperty = Me.OlapProperties("SubType")
                If MySystemProperty Is Nothing = False Then
                    TempExpression = MySystemProperty.Value Is Nothing = False
                Else
                    TempExpression = False
                End If
                If TempExpression = True Then
                    TempReturnValue = CType(MySystemProperty.Value, DimensionTypeEnum)
                Else
                    TempReturnValue = DimensionTypeEnum.Other
                End If

                Return TempReturnValue
            End Get
            Set(ByVal value As DimensionTypeEnum)
                Me.SetProperty("SubType", GetType(DimensionPropertyEnum), value)
            End Set
        End Property

        ''' <summary>
        ''' Keeps hierarchies whose IsTimeHierarchy flag is set; an empty Hierarchies simply gives
        ''' an empty collection, since the loop does not run.
        ''' </summary>
        Public ReadOnly Property TimeHierarchies() As Hierarchies Implements IDimension.TimeHierarchies
            Get

                Dim TempReturnValue As Hierarchies
                Dim MyReturnHierarchies As Hierarchies
                Dim H As Hierarchy

                MyReturnHierarchies = New Hierarchies
                For Each H In Me.Hierarchies
                    If H.IsTimeHierarchy = True Then
                        MyReturnHierarchies.Add(H)
                    End If
                Next H

                TempReturnValue = MyReturnHierarchies

                Return TempReturnValue
            End Get

        End Property

        ''' <summary>
        ''' The key is the enum member name produced by
        ''' DimensionPropertyEnum.DIMENSION_TYPE.ToString, and the getter and setter build it the
        ''' same way, so they always use the same key. An absent entry or a Nothing value reads as
        ''' Other. IsMeasureDimension, IsTimeDimension, IsGeography, IsStandardDimension and the
        ''' tooltip's kind label are all derived from this value.
        ''' </summary>
        Public Property Type() As DimensionTypeEnum Implements IDimension.Type
            Get
                Dim MySystemProperty As OlapProperty
                Dim TempReturnValue As DimensionTypeEnum
                Dim TempExpression As Boolean
                MySystemProperty = Me.OlapProperties(DimensionPropertyEnum.DIMENSION_TYPE.ToString)
                If MySystemProperty Is Nothing = False Then
                    TempExpression = MySystemProperty.Value Is Nothing = False
                Else
                    TempExpression = False
                End If
                If TempExpression = True Then
                    TempReturnValue = CType(MySystemProperty.Value, DimensionTypeEnum)
                Else
                    TempReturnValue = DimensionTypeEnum.Other
                End If

                Return TempReturnValue
            End Get
            Set(ByVal value As DimensionTypeEnum)
                Me.SetProperty(DimensionPropertyEnum.DIMENSION_TYPE.ToString, GetType(DimensionPropertyEnum), value)
            End Set
        End Property

        ''' <summary>
        ''' Keeps hierarchies whose IsUserHierarchy flag is set, in a new collection built on each
        ''' call.
        ''' </summary>
        Public ReadOnly Property UserHierarchies() As Hierarchies Implements IDimension.UserHierarchies
            Get

                Dim MyReturnHierarchies As Hierarchies
                Dim MyHierarchy As Hierarchy

                MyReturnHierarchies = New Hierarchies
                For Each MyHierarchy In Me.Hierarchies
                    If MyHierarchy.IsUserHierarchy = True Then
                        MyReturnHierarchies.Add(MyHierarchy)
                    End If
                Next MyHierarchy

                Return MyReturnHierarchies

            End Get
        End Property

        ''' <summary>
        ''' An ordinary stored flag, separate from IsTimeDimension, which is computed from Type;
        ''' setting one does not change the other.
        ''' </summary>
        Public Property IsTime As Boolean
        ''' <summary>
        ''' These auto-implemented values live in fields of this object rather than in the property
        ''' store, so they cannot be read through OlapProperties.
        ''' </summary>
        Public Property IsDirty As Boolean
        Public Property Selected As Boolean
        Public Property LastProcessed As Date
        ''' <summary>
        ''' Holds an arbitrary object in the property store under "ServerDimension"; the getter
        ''' returns Nothing when the entry is absent or empty.
        ''' </summary>
        Public Property ServerDimension() As Object
            Get
                Dim MyProperty As OlapProperty
                Dim TempExpression As Boolean

                MyProperty = MyBase.OlapProperties("ServerDimension")
                If MyProperty Is Nothing = False Then
                    TempExpression = MyProperty.Value Is Nothing = False
                Else
                    TempExpression = False
                End If
                If TempExpression Then
                    Return MyProperty.Value
                Else
                    Return Nothing
                End If

            End Get
            Set(ByVal value As Object)
                ' The declared type is taken from the value's runtime type, so the value assigned
                ' here must not be Nothing.
                Me.SetProperty("ServerDimension", value.GetType, value)
            End Set
        End Property

        ''' <summary>
        ''' Returns the hierarchy with the smallest Ordinal. It starts from the first entry and
        ''' replaces it only on a strictly smaller value, so ties keep the earliest: for ordinals
        ''' [3, 1, 1] the second hierarchy is returned. An empty list gives Nothing.
        ''' </summary>
        Public ReadOnly Property LeaseOrdinalHierarchy() As Hierarchy Implements IDimension.LeaseOrdinalHierarchy
            Get
                Dim TempReturnValue As Hierarchy
                Dim MyValue As Hierarchy

                MyValue = Nothing
                If Me.Hierarchies Is Nothing = False AndAlso Me.Hierarchies.Count > 0 Then
                    MyValue = Me.Hierarchies(0)
                    Dim T As Hierarchy
                    For Each T In Me.Hierarchies
                        If T.Ordinal < MyValue.Ordinal Then
                            MyValue = T
                        End If
                    Next T
                End If

                TempReturnValue = MyValue
                Return TempReturnValue
            End Get
        End Property

#Region " Backdoor Code "
        ''' <summary>
        ''' Builds a markup tooltip only when ShortTooltip is empty, then stores it through
        ''' SetProperty. Once the tooltip is set, later calls leave it unchanged even if the caption
        ''' or hierarchies change. The text holds a title table with the caption, a one-row table
        ''' naming the dimension kind, a horizontal rule, and, when hierarchies exist, a list of
        ''' their captions.
        ''' </summary>
        Public Overrides Sub SetToolTip()

            Dim FullXML As String
            Dim Items As String
            Dim H As Hierarchy

            If String.IsNullOrEmpty(Me.ShortTooltip) = True Then

                FullXML = String.Empty
                FullXML = "<table><tr><td><parm></parm></td><td><b><parm>@Title</parm></b></td></tr></table>"
                ' Replace with start 1 and count -1 substitutes every "@Title" placeholder, using
                ' case-sensitive binary comparison.
                FullXML = Replace(FullXML, "@Title", Me.Caption, 1, -1, CompareMethod.Binary)
                FullXML += "<table>"

                Items = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"
                Items = Replace(Items, "@PropertyName", "Type", 1, -1, CompareMethod.Binary)
                ' The kind tests run in this order, so a type that passes the Standard test is
                ' labelled Standard before the Time and Measure tests are tried; a type passing
                ' none of the three is labelled Unknown.
                If Me.IsStandardDimension = True Then
                    Items = Replace(Items, "@PropertyValue", "Standard", 1, -1, CompareMethod.Binary)
                ElseIf Me.IsTimeDimension = True Then
                    Items = Replace(Items, "@PropertyValue", "Time", 1, -1, CompareMethod.Binary)
                ElseIf Me.IsMeasureDimension = True Then
                    Items = Replace(Items, "@PropertyValue", "Measure", 1, -1, CompareMethod.Binary)
                Else
                    Items = Replace(Items, "@PropertyValue", "Unknown", 1, -1, CompareMethod.Binary)
                End If

                FullXML += Items
                FullXML += "</table>"
                FullXML += "<parm><hr noshade size=1 style='margin:1' color=#808080></parm>"

                ' The hierarchy list is appended only when at least one hierarchy exists;
                ' otherwise the tooltip ends after the rule.
                If Me.Hierarchies Is Nothing = False AndAlso Me.Hierarchies.Count > 0 Then
                    FullXML += "<li>Hierarchies"
                    FullXML += "<ul>"
                    For Each H In Me.Hierarchies
                        ' Each caption is inserted into the markup exactly as it stands, as a bold
                        ' list item.
                        FullXML = FullXML & "<li><b>" & H.Caption & "</b></li>"
                    Next H
                    FullXML += "</ul>"
                    FullXML += "</li>"
                End If

                Me.SetProperty("ShortTooltip", GetType(String), FullXML)

            End If

        End Sub
#End Region

    End Class

End Namespace
