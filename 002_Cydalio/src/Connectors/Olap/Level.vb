' Models one level of an OLAP hierarchy. It reads its metadata from named entries in the inherited
' OlapProperties collection and falls back to fixed defaults when an entry is missing or has no
' value. Cube, Database, Dimension, Server and neighbouring-level navigation are all reached
' through the owning Hierarchy, so a level is usable only after it has been constructed with that
' owner. The class builds an MDX query that lists the level's members and an HTML tooltip. It also
' keeps two measure-group collections: a local one filled by CreateInstance and a user one loaded
' through the server's OnSolutionObjects callback, which also handles creating, editing and
' removing groups.
Imports Cydalio.Common.Base
Imports Cydalio.Common.Constants
Imports Cydalio.Common.Enums
Imports Cydalio.Connectors.Olap

Namespace Connectors.Olap
	''' <summary>
	''' A level holds no metadata fields of its own apart from its owner and two cached collections;
	''' every other value is looked up by key in OlapProperties each time it is read.
	''' </summary>
	Public Class Level
        Inherits BaseObject
        Implements ILevel

#Region "Members"
        ''' <summary>
        ''' Owning hierarchy, set once in the constructor; every navigation property dereferences
        ''' it, so a Nothing owner makes them throw.
        ''' </summary>
        Private mvarHierarchy       As Hierarchy
        ''' <summary>
        ''' Created lazily by ServerMeasureGroups and filled only by CreateInstance; it is never
        ''' loaded from the server.
        ''' </summary>
        Private mvarServerMeasureGroups As MeasureGroups
        ''' <summary>
        ''' Cache behind UserMeasureGroups; an empty collection is treated as not yet loaded.
        ''' </summary>
        Private mvarUserMeasureGroups   As MeasureGroups
#End Region

#Region "Constructor"
        Public Sub New(ByRef MyHierarchy As Hierarchy)
            mvarHierarchy = MyHierarchy
        End Sub
#End Region

#Region "Public Properties"
        Public Overrides ReadOnly Property ObjectType() As ObjectTypeEnum
            Get
                Return ObjectTypeEnum.Level
            End Get
        End Property

        Public ReadOnly Property AttributeHeirarchy() As Cydalio.Connectors.Olap.Hierarchy
            Get
                ' An empty name short-circuits to Nothing so no lookup by an empty key is made
                ' against the dimension's hierarchies.
                If Not String.IsNullOrEmpty(AttributeHeirarchyName) Then
                    Return Me.Dimension.Hierarchies(AttributeHeirarchyName)
                Else
                    Return Nothing
                End If
            End Get
        End Property

        Public ReadOnly Property AttributeHeirarchyName() As System.String
            Get
                Dim mvarProperty As Cydalio.Connectors.Olap.OlapProperty
                ' Same lookup pattern as the other metadata properties: a missing entry or a
                ' Nothing value gives the default, here an empty string.
                mvarProperty = Me.OlapProperties.Item("AttributeHeirarchyName")
                If mvarProperty IsNot Nothing AndAlso mvarProperty.Value IsNot Nothing Then
                    Return mvarProperty.Value
                Else
                    Return String.Empty
                End If
            End Get
        End Property

        Public ReadOnly Property Cube() As Cydalio.Connectors.Olap.Cube
            Get
                Return Me.Hierarchy.Cube
            End Get
        End Property

        Public ReadOnly Property Database() As Cydalio.Connectors.Olap.Database
            Get
                Return Me.Hierarchy.Database
            End Get
        End Property

        Public ReadOnly Property Depth() As Integer
            Get
                Dim mvarProperty As Cydalio.Connectors.Olap.OlapProperty
                ' The stored Object is converted to Integer on return, so a missing entry reads as
                ' depth 0, which GetTokenSpace and the Parents and Children filters then treat as
                ' the top depth.
                mvarProperty = Me.OlapProperties.Item("Depth")
                If mvarProperty IsNot Nothing AndAlso mvarProperty.Value IsNot Nothing Then
                    Return mvarProperty.Value
                Else
                    Return 0
                End If
            End Get
        End Property

        Public ReadOnly Property Dimension() As Cydalio.Connectors.Olap.Dimension
            Get
                Return Me.Hierarchy.Dimension
            End Get
        End Property

        Public ReadOnly Property First() As Cydalio.Connectors.Olap.Level
            Get
                ' Position 0 of the owner's Levels collection, whatever this level's own Depth is.
                Return Me.Hierarchy.Levels(0)
            End Get
        End Property

        Public ReadOnly Property Hierarchy() As Cydalio.Connectors.Olap.Hierarchy
            Get
                Return Me.mvarHierarchy
            End Get
        End Property


        Public ReadOnly Property IsMeasureLevel() As System.Boolean
            Get
                Return Me.Hierarchy.IsMeasureHierarchy
            End Get
        End Property

        Public ReadOnly Property IsTimeLevel() As System.Boolean
            Get
                Return Me.Hierarchy.IsTimeHierarchy
            End Get
        End Property

        Public ReadOnly Property IsTrueHierarchy() As System.Boolean
            Get
                Return Me.Hierarchy.IsTrueHierarchy
            End Get
        End Property

        Public ReadOnly Property Last() As Cydalio.Connectors.Olap.Level
            Get
                ' The highest index, Count - 1; for a hierarchy with three levels this returns
                ' Levels(2).
                Return Me.Hierarchy.Levels(Me.Hierarchy.Levels.Count - 1)
            End Get
        End Property

        Public ReadOnly Property LevelProperties() As Cydalio.Connectors.Olap.LevelProperties
            Get
                Dim mvarProperty As Cydalio.Connectors.Olap.OlapProperty
                mvarProperty = Me.OlapProperties.Item("LevelProperties")
                ' Returns Nothing rather than an empty collection when absent, so callers such as
                ' GetMembersMdx and SetToolTip check for Nothing before using Count.
                If mvarProperty IsNot Nothing AndAlso mvarProperty.Value IsNot Nothing Then
                    Return mvarProperty.Value
                Else
                    Return Nothing
                End If
            End Get
        End Property

        Public ReadOnly Property LevelType() As Integer
            Get
                Dim mvarProperty As Cydalio.Connectors.Olap.OlapProperty
                mvarProperty = Me.OlapProperties.Item("LevelType")
                If mvarProperty IsNot Nothing AndAlso mvarProperty.Value IsNot Nothing Then
                    Return mvarProperty.Value
                Else
                    Return 0
                End If
            End Get
        End Property

        Public ReadOnly Property MemberCount() As System.Int64
            Get
                Dim mvarProperty As Cydalio.Connectors.Olap.OlapProperty
                mvarProperty = Me.OlapProperties.Item("MemberCount")
                If mvarProperty IsNot Nothing AndAlso mvarProperty.Value IsNot Nothing Then
                    ' The stored value goes through CInt before being widened to Int64 for the
                    ' return type.
                    Return CInt(mvarProperty.Value)
                Else
                    Return 0
                End If
            End Get
        End Property

        Public ReadOnly Property [Next]() As Cydalio.Connectors.Olap.Level
            Get
                ' Finds this level by reference identity (Is), not by name or depth, then returns
                ' the entry after it; the last level, or a level not found in its owner's
                ' collection, yields Nothing.
                If Me.Hierarchy.Levels.Count > 0 Then
                    For I As Integer = 0 To Me.Hierarchy.Levels.Count - 1
                        If Me.Hierarchy.Levels(I) Is Me Then
                            If I < Me.Hierarchy.Levels.Count - 1 Then Return Me.Hierarchy.Levels(I + 1)
                        End If
                    Next
                    Return Nothing
                Else
                    Return Nothing
                End If
            End Get
        End Property

        Public ReadOnly Property Previous() As Cydalio.Connectors.Olap.Level
            Get
                If Me.Hierarchy.Levels.Count > 0 Then
                    For I As Integer = 0 To Me.Hierarchy.Levels.Count - 1
                        If Me.Hierarchy.Levels(I) Is Me Then
                            ' The first level has no predecessor, and the loop keeps scanning
                            ' after the match, so the shared Return Nothing below covers both that
                            ' case and a level that is not in the collection.
                            If I > 0 Then Return Me.Hierarchy.Levels(I - 1)
                        End If
                    Next
                End If
                Return Nothing
            End Get
        End Property

        Public ReadOnly Property Server() As Cydalio.Connectors.Olap.Server
            Get
                Return Me.Hierarchy.Server
            End Get
        End Property

        Public Property Custom(ByVal MyName As String, ByVal MyType As Type) As Object
            Get
                ' Looks the key up twice; an absent key returns Nothing instead of throwing.
                Return If(OlapProperties(MyName) Is Nothing, Nothing, OlapProperties(MyName).Value)
            End Get
            Set(value As Object)
                ' The caller chooses the declared type stored with the value, unlike ServerLevel,
                ' which takes it from the value itself.
                SetProperty(MyName, MyType, value)
            End Set
        End Property
        Public Property ParentMember As Object
        Public Property ServerLevel() As Object
            Get
                Dim mvarProperty As Cydalio.Connectors.Olap.OlapProperty
                mvarProperty = Me.OlapProperties.Item("ServerLevel")
                If mvarProperty IsNot Nothing AndAlso mvarProperty.Value IsNot Nothing Then
                    Return mvarProperty.Value
                Else
                    Return Nothing
                End If
            End Get
            Set(ByVal value As Object)
                ' The stored type is taken from the value's runtime type, so the value must not be
                ' Nothing.
                Me.SetProperty("ServerLevel", value.GetType, value)
            End Set
        End Property

        Public ReadOnly Property SubType() As Integer
            Get
                Dim mvarProperty As Cydalio.Connectors.Olap.OlapProperty
                mvarProperty = Me.OlapProperties.Item("SubType")
                If mvarProperty IsNot Nothing AndAlso mvarProperty.Value IsNot Nothing Then
                    Return mvarProperty.Value
                Else
                    Return 0
                End If
            End Get
        End Property

        Public ReadOnly Property IsVisible() As System.Boolean
            Get
                Dim mvarProperty As Cydalio.Connectors.Olap.OlapProperty
                mvarProperty = Me.OlapProperties.Item("IsVisible")
                If mvarProperty IsNot Nothing AndAlso mvarProperty.Value IsNot Nothing Then
                    Return mvarProperty.Value
                Else
                    ' Visibility defaults to True, so a level whose metadata lacks this entry is
                    ' shown.
                    Return True
                End If
            End Get
        End Property

#End Region

#Region "Public Functions"
        Public Function GetTokenSpace(Optional ByVal MyDelimiter As String = " ") As System.String
            Dim mvarReturn As String = String.Empty
            ' The delimiter is repeated Depth times, so with the default " " a level at depth 3
            ' gives three spaces and depth 0 gives an empty string.
            If Me.Depth = 0 Then Return String.Empty
            For I As Integer = 1 To Me.Depth
                mvarReturn = mvarReturn & MyDelimiter
            Next
            Return mvarReturn
        End Function

        Public Function GetMembersMdx(Optional ByVal MyIncludeMemberProperties As System.Boolean = True) As System.String
            Dim mvarReturn As String = String.Empty
            Dim mvarString As String

            ' Builds a single-axis query. For UniqueName [Geo].[Geo].[City] with properties Pop
            ' and Area it produces SELECT AddCalculatedMembers([Geo].[Geo].[City].MEMBERS)
            ' DIMENSION PROPERTIES [Geo].[Geo].[City].[Pop], [Geo].[Geo].[City].[Area] ON AXIS(0)
            ' FROM the normalised cube name, one clause per line.
            mvarReturn = mvarReturn & "SELECT" & vbCrLf
            mvarReturn = mvarReturn & "AddCalculatedMembers" & vbCrLf & "(" & vbCrLf
            mvarReturn = mvarReturn & Me.UniqueName & ".MEMBERS"
            mvarReturn = mvarReturn & vbCrLf & ")" & vbCrLf
            ' The DIMENSION PROPERTIES clause is emitted only when the caller asks for it and the
            ' level actually has properties; otherwise ON AXIS(0) follows the closing parenthesis
            ' directly.
            If MyIncludeMemberProperties = True AndAlso Me.LevelProperties IsNot Nothing AndAlso Me.LevelProperties.Count > 0 Then
                mvarString = ""
                For I As Integer = 0 To Me.LevelProperties.Count - 1
                    ' The comma and line break are added before each name after the first, so the
                    ' list has no trailing separator.
                    If mvarString <> "" Then mvarString = mvarString & "," & vbCrLf
                    ' The five-element array holds the text accumulated so far followed by the
                    ' level name, ".[", the property name and "]", and is joined in one Concat
                    ' call.
                    Dim mvarMembers(4) As String
                    mvarMembers(0) = mvarString
                    mvarMembers(1) = Me.UniqueName
                    mvarMembers(2) = ".["
                    mvarMembers(3) = Me.LevelProperties.Item(I).Name
                    mvarMembers(4) = "]"
                    mvarString = String.Concat(mvarMembers)
                Next
                If mvarString <> "" Then
                    mvarReturn = mvarReturn & "DIMENSION PROPERTIES" & vbCrLf
                    mvarReturn = mvarReturn & mvarString & vbCrLf
                End If
            End If
            mvarReturn = mvarReturn & "ON AXIS(0)" & vbCrLf
            mvarReturn = mvarReturn & "FROM" & vbCrLf
            ' The cube name goes through the shared normaliser rather than being used raw.
            mvarReturn = mvarReturn & CommonRoutines.NormalizeOlapItemString(Me.Cube.Name)
            Return mvarReturn

        End Function

        Public ReadOnly Property Parent() As Cydalio.Connectors.Olap.Level
            Get
                ' Parent is the previous level by position in Levels, not by Depth value.
                Return Me.Previous
            End Get
        End Property

        Public ReadOnly Property Parents() As System.Collections.Generic.List(Of Cydalio.Connectors.Olap.Level)
            Get
                ' A level with no predecessor gets Nothing, not an empty list.
                If Me.Parent Is Nothing Then Return Nothing
                Dim mvarList As New List(Of Level)
                If Me.Hierarchy.Levels.Count > 0 Then
                    For I As Integer = 0 To Me.Hierarchy.Levels.Count - 1
                        ' Membership is decided by comparing Depth values, so the result holds
                        ' every level with a smaller depth, in collection order, not just the
                        ' immediate parent.
                        If Me.Hierarchy.Levels(I).Depth < Me.Depth Then
                            mvarList.Add(Me.Hierarchy.Levels(I))
                        End If
                    Next
                End If
                Return mvarList
            End Get
        End Property

        Public ReadOnly Property Children() As System.Collections.Generic.List(Of Cydalio.Connectors.Olap.Level)
            Get
                ' Mirrors Parents: the last level gets Nothing, otherwise every level with a
                ' greater Depth is returned, in collection order.
                If Me.Next Is Nothing Then Return Nothing
                Dim mvarList As New List(Of Level)
                If Me.Hierarchy.Levels.Count > 0 Then
                    For I As Integer = 0 To Me.Hierarchy.Levels.Count - 1
                        If Me.Hierarchy.Levels(I).Depth > Me.Depth Then
                            mvarList.Add(Me.Hierarchy.Levels(I))
                        End If
                    Next
                End If
                Return mvarList
            End Get
        End Property

        Public ReadOnly Property ServerMeasureGroups() As Cydalio.Connectors.Olap.MeasureGroups
            Get
                ' Created on first access and then reused; the collection is bound to this level.
                If mvarServerMeasureGroups Is Nothing Then mvarServerMeasureGroups = New MeasureGroups(Me)
                Return mvarServerMeasureGroups
            End Get
        End Property

        Public ReadOnly Property UserMeasureGroups(Optional ByVal MyRefresh As System.Boolean = False) As Cydalio.Connectors.Olap.MeasureGroups
            Get
                If mvarUserMeasureGroups Is Nothing Then
                    mvarUserMeasureGroups = New MeasureGroups(Me)
                End If

                ' A refresh only clears the cache, which then falls through to the reload below.
                If MyRefresh Then
                    mvarUserMeasureGroups.Clear()
                End If

                ' A non-empty cache is returned without contacting the server. An empty result is
                ' never cached, so a level with no groups asks the server again on each read.
                If mvarUserMeasureGroups.Count > 0 Then
                    Return mvarUserMeasureGroups
                End If

                Try
                    ' The server callback is expected to fill the passed collection in place.
                    Me.Server.OnSolutionObjects(SolutionObjectsEnum.MeasureGroups, mvarUserMeasureGroups)
                Catch mvarException As System.Exception
                    ' Clearing on failure ensures callers get an empty collection rather than a
                    ' partly filled one.
                    mvarUserMeasureGroups.Clear()
                End Try

                Return mvarUserMeasureGroups

            End Get
        End Property

        Public Function CreateInstance(ByVal MyGroupName As System.String, Optional ByVal MyMeasureGroupType As MeasureGroupEnum = MeasureGroupEnum.DefaultGroup) As Cydalio.Connectors.Olap.MeasureGroup
            ' Builds the group locally with no server call. Its unique name is this level's unique
            ' name followed by the bracketed group name, for example [Geo].[Geo].[City].[Top].
            Dim dsnReturn As New MeasureGroup(Me, MyMeasureGroupType)

            dsnReturn.Name = MyGroupName
            dsnReturn.UniqueName = String.Concat(Me.UniqueName, ".[", dsnReturn.Name, "]")
            ' Both listed group types are added to ServerMeasureGroups; any other enum value
            ' produces a group that is returned but added to no collection.
            Select Case MyMeasureGroupType
                Case MeasureGroupEnum.DefaultGroup
                    Me.ServerMeasureGroups.Add(dsnReturn)
                Case MeasureGroupEnum.UserDefinedGroup
                    Me.ServerMeasureGroups.Add(dsnReturn)
            End Select

            Return dsnReturn
        End Function

        Public Function CreateMeasureGroup(ByVal MyGroupName As System.String, Optional ByVal MyDescription As System.String = "") As Cydalio.Connectors.Olap.MeasureGroup Implements Cydalio.Connectors.Olap.ILevel.CreateMeasureGroup
            Dim dsnReturn As MeasureGroup = Nothing

            ' An empty or Nothing name returns Nothing before any object is built or the server is
            ' contacted.
            If String.IsNullOrEmpty(MyGroupName) Then
                Return Nothing
            End If

            Try
                dsnReturn = New MeasureGroup(Me, MeasureGroupEnum.UserDefinedGroup)
                dsnReturn.Name = MyGroupName
                dsnReturn.Description = MyDescription
                ' The group is not added to ServerMeasureGroups or UserMeasureGroups here; a later
                ' UserMeasureGroups read with MyRefresh set reloads from the server.
                dsnReturn.UniqueName = String.Concat(Me.UniqueName, ".[", dsnReturn.Name, "]")
                ' The group is built locally before the server call. When this call fails the
                ' exception is swallowed and the caller gets Nothing.
                Me.Server.OnSolutionObjects(SolutionObjectsEnum.CreateMeasureGroup, dsnReturn)
            Catch mvarException As System.Exception
                dsnReturn = Nothing
            End Try

            Return dsnReturn
        End Function

        Public Function EditMeasureGroup(ByVal MyMember As Cydalio.Connectors.Olap.MeasureGroup) As System.Boolean Implements Cydalio.Connectors.Olap.ILevel.EditMeasureGroup
            Me.Server.OnSolutionObjects(SolutionObjectsEnum.EditMeasureGroup, MyMember)
            ' The result is True whenever the callback returns; any exception from the server call
            ' propagates to the caller instead of producing False.
            Return True
        End Function

        Public Function RemoveMeasureGroup(ByVal MyMember As Cydalio.Connectors.Olap.MeasureGroup) As System.Boolean Implements Cydalio.Connectors.Olap.ILevel.RemoveMeasureGroup
            ' Behaves like EditMeasureGroup: True on return, and exceptions from the callback pass
            ' through to the caller.
            Me.Server.OnSolutionObjects(SolutionObjectsEnum.RemoveMeasureGroup, MyMember)
            Return True
        End Function

        Public Overrides Sub SetToolTip()
            Dim mvarTooltipTemplate As String
            Dim mvarTooltip As String

            ' The tooltip is built only while ShortTooltip is empty. Because the result is stored
            ' back into that property, later calls keep the first tooltip even if the level's
            ' metadata changes.
            If String.IsNullOrEmpty(Me.ShortTooltip) Then
                mvarTooltip = String.Empty

                mvarTooltip = "<table><tr><td><parm></parm></td><td><b><parm>@Title</parm></b></td></tr></table>"
                ' Replace substitutes every "@Title" in the markup; the caption is inserted as it
                ' is.
                mvarTooltip = Replace(mvarTooltip, "@Title", Me.Caption)

                mvarTooltip = mvarTooltip & "<parm><hr noshade size=1 style='margin:1' color=#808080></parm>"
                mvarTooltip = mvarTooltip & "<table>"

                ' Each row reuses one row template with @PropertyName and @PropertyValue replaced;
                ' the first table lists Depth, member count and unique name.
                mvarTooltipTemplate = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"
                mvarTooltipTemplate = Replace(mvarTooltipTemplate, "@PropertyName", "Depth")
                mvarTooltipTemplate = Replace(mvarTooltipTemplate, "@PropertyValue", Me.Depth.ToString)
                mvarTooltip = mvarTooltip & mvarTooltipTemplate

                mvarTooltipTemplate = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"
                mvarTooltipTemplate = Replace(mvarTooltipTemplate, "@PropertyName", "Members")
                mvarTooltipTemplate = Replace(mvarTooltipTemplate, "@PropertyValue", CStr(Me.MemberCount))
                mvarTooltip = mvarTooltip & mvarTooltipTemplate

                mvarTooltipTemplate = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"
                mvarTooltipTemplate = Replace(mvarTooltipTemplate, "@PropertyName", "Unique Name")
                mvarTooltipTemplate = Replace(mvarTooltipTemplate, "@PropertyValue", Me.UniqueName)
                mvarTooltip = mvarTooltip & mvarTooltipTemplate

                mvarTooltip = mvarTooltip & "</table>"

                ' The attribute list appears only when the level has properties, one bold item per
                ' property name.
                If Me.LevelProperties IsNot Nothing AndAlso Me.LevelProperties.Count > 0 Then
                    mvarTooltip = mvarTooltip & "<parm><hr noshade size=1 style='margin:1' color=#808080></parm>"
                    mvarTooltip = mvarTooltip & "<li>Attribute(s)"
                    mvarTooltip = mvarTooltip & "<ul>"
                    For Each mvarLevelProperty As LevelProperty In Me.LevelProperties
                        mvarTooltip = mvarTooltip & "<li><b>" & mvarLevelProperty.Name & "</b></li>"
                    Next
                    mvarTooltip = mvarTooltip & "</ul>"
                    mvarTooltip = mvarTooltip & "</li>"
                End If

                mvarTooltip = mvarTooltip & "<parm><hr noshade size=1 style='margin:1' color=#808080></parm>"
                mvarTooltip = mvarTooltip & "<table>"

                ' The final table names the owning hierarchy and dimension by their captions.
                mvarTooltipTemplate = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"
                mvarTooltipTemplate = Replace(mvarTooltipTemplate, "@PropertyName", "Hierarchy")
                mvarTooltipTemplate = Replace(mvarTooltipTemplate, "@PropertyValue", Me.Hierarchy.Caption)
                mvarTooltip = mvarTooltip & mvarTooltipTemplate

                mvarTooltipTemplate = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"
                mvarTooltipTemplate = Replace(mvarTooltipTemplate, "@PropertyName", "Dimension")
                mvarTooltipTemplate = Replace(mvarTooltipTemplate, "@PropertyValue", Me.Dimension.Caption)
                mvarTooltip = mvarTooltip & mvarTooltipTemplate

                mvarTooltip = mvarTooltip & "</table>"

                ' Stored through SetProperty with type String, which is what makes the empty check
                ' above skip rebuilding on later calls.
                Me.SetProperty("ShortTooltip", GetType(String), mvarTooltip)
            End If
        End Sub


#End Region

    End Class

End Namespace
