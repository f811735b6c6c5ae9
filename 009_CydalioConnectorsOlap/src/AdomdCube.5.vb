' Pulls cube metadata from an Analysis Services server through ADOMD.NET into the application's
' own OLAP model. ExtractMeasures walks the server cube's measures and copies their name,
' expression, display folder, group and format into Measure objects. It remembers the first
' default measure in mvarDefaultMeasure and files each measure under a measure group and display
' folder on the given level. ExtractMemberProperties builds an MDX query for one member together
' with the level's dimension properties, runs it on a separate connection, and copies the returned
' member properties onto the pivot member. Errors from the client library are swallowed in both,
' so partial results are kept.
Option Strict On
Option Explicit On

Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Common.ErrorInfo
Imports Cydalio.Common.Strings
Imports Cydalio.Olap.Data

Partial Public Class AdomdCube
    Inherits Cube

#Region "Privates"

    ''' <summary>
    ''' Does nothing unless ServerCube is set. The level passed in receives the measure groups and
    ''' folders, and its dimension's default hierarchy decides which measure counts as default.
    ''' </summary>
    Friend Sub ExtractMeasures(ByRef MyLevel As Level)

        If Me.ServerCube Is Nothing Then Exit Sub

        Dim MyCubeDef As CubeDef
        Dim MyMeasureGroup As MeasureGroup
        Dim MyMeasure As Microsoft.AnalysisServices.AdomdClient.Measure
        Dim NewMeasure As Measure

        Try

            ' CType throws if ServerCube is not a CubeDef; that exception lands in the outer
            ' Catch, so the sub ends silently, just like the empty-cube exits below.
            MyCubeDef = CType(Me.ServerCube, CubeDef)

            If MyCubeDef Is Nothing Then Exit Sub
            If MyCubeDef.Measures Is Nothing Then Exit Sub
            If MyCubeDef.Measures.Count <= 0 Then Exit Sub

            ' Placeholder group that each new measure is first parented to; this sub never adds it
            ' to ServerMeasureGroups. With a level unique name [Measures].[Level], its unique name
            ' becomes [Measures].[Level].[(none)].
            MyMeasureGroup = New MeasureGroup(MyLevel, MeasureGroupEnum.Standard)
            MyMeasureGroup.Name = "(none)"
            MyMeasureGroup.UniqueName = MyLevel.UniqueName & ".[" & MyMeasureGroup.Name & "]"

            For Each MyMeasure In MyCubeDef.Measures

                NewMeasure = New Measure(MyMeasureGroup, MeasureScopeEnum.Server)
                NewMeasure.Name = MyMeasure.Name
                NewMeasure.UniqueName = MyMeasure.UniqueName
                NewMeasure.Caption = MyMeasure.Caption
                ' The default flag is set to False first so every measure carries the property; it
                ' becomes True only when the unique name equals the default member of the
                ' dimension's default hierarchy.
                NewMeasure.OlapProperties.SetProperty("IsDefaultMember", GetType(Boolean), False)

                If NewMeasure.UniqueName.Equals(MyLevel.Dimension.DefaultHierarchy.DefaultMember) Then
                    NewMeasure.OlapProperties.SetProperty("IsDefaultMember", GetType(Boolean), True)
                End If

                If Not String.IsNullOrEmpty(MyMeasure.Expression) Then
                    NewMeasure.OlapProperties.SetProperty("Expression", GetType(String), MyMeasure.Expression)
                End If

                ' Display folders from the measure object are skipped for Essbase servers, but a
                ' MEASURE_DISPLAY_FOLDER property read in the loop below can still set one.
                If Not (Me.Server.ServerType = OlapServerType.Essbase OrElse _
                    String.IsNullOrEmpty(MyMeasure.DisplayFolder)) Then
                    NewMeasure.OlapProperties.SetProperty("DisplayFolder", GetType(String), MyMeasure.DisplayFolder)
                End If

                ' Seeded so a measure whose server properties name no group still carries the
                ' (none) group name; the property loop may overwrite it.
                NewMeasure.OlapProperties.SetProperty("GroupName", GetType(String), "(none)")

                ' Only the first measure flagged default is kept; later matches leave
                ' mvarDefaultMeasure unchanged, and a value already set before this call is never
                ' replaced.
                If mvarDefaultMeasure Is Nothing AndAlso NewMeasure.IsDefaultMember Then
                    mvarDefaultMeasure = NewMeasure
                End If

                If Not MyMeasure.Properties Is Nothing AndAlso _
                    MyMeasure.Properties.Count > 0 Then

                    Dim MyProperty As [Property]

                    ' A failure while reading properties stops only this loop; properties already
                    ' copied stay, and the measure is still filed into its group below.
                    Try

                        For Each MyProperty In MyMeasure.Properties

                            ' Both MEASURE_GROUP_NAME and MEASUREGROUP_NAME spellings are
                            ' accepted; if both appear, whichever comes later in the collection
                            ' wins because each overwrites GroupName.
                            Select Case MyProperty.Name

                                Case "MEASURE_GROUP_NAME"

                                    If Not MyMeasure.Properties.Item("MEASURE_GROUP_NAME").Value Is Nothing Then
                                        NewMeasure.OlapProperties.SetProperty("GroupName", GetType(String), _
                                            CStr(MyMeasure.Properties.Item("MEASURE_GROUP_NAME").Value))
                                    End If

                                Case "MEASUREGROUP_NAME"

                                    If Not MyMeasure.Properties.Item("MEASUREGROUP_NAME").Value Is Nothing Then
                                        NewMeasure.OlapProperties.SetProperty("GroupName", GetType(String), _
                                            CStr(MyMeasure.Properties.Item("MEASUREGROUP_NAME").Value))
                                    End If

                                Case "MEASURE_DISPLAY_FOLDER"

                                    If Not MyMeasure.Properties.Item("MEASURE_DISPLAY_FOLDER").Value Is Nothing Then
                                        NewMeasure.OlapProperties.SetProperty("DisplayFolder", GetType(String), _
                                            CStr(MyMeasure.Properties.Item("MEASURE_DISPLAY_FOLDER").Value))
                                    End If

                                Case "DEFAULT_FORMAT_STRING"

                                    If Not MyMeasure.Properties.Item("DEFAULT_FORMAT_STRING").Value Is Nothing Then
                                        NewMeasure.OlapProperties.SetProperty("FormatString", GetType(String), _
                                            CStr(MyMeasure.Properties.Item("DEFAULT_FORMAT_STRING").Value))
                                    End If

                            End Select

                        Next

                    Catch ex As Exception
                        'AdomdClient Bug
                    End Try

                End If

                ' A MeasureGroup is created for every measure, so measures sharing a group name
                ' each add one to ServerMeasureGroups, and the measure goes to whatever group the
                ' collection returns for that name. Example: group Sales on a cube whose
                ' UniqueName is [Cube] gives [Cube].[Sales].
                If Not NewMeasure.GroupName.Equals(String.Empty) Then

                    Dim NewMeasureGroup As MeasureGroup
                    Dim NewMeasureDisplayFolder As MeasureDisplayFolder

                    NewMeasureGroup = New MeasureGroup(MyLevel, MeasureGroupEnum.Standard)
                    NewMeasureGroup.Name = NewMeasure.GroupName
                    NewMeasureGroup.UniqueName = Me.UniqueName + ".[" + NewMeasureGroup.Name + "]"

                    MyLevel.ServerMeasureGroups.Add(NewMeasureGroup)

                    If Not MyLevel.ServerMeasureGroups.Item(NewMeasure.GroupName) Is Nothing Then
                        MyLevel.ServerMeasureGroups.Item(NewMeasure.GroupName). _
                            AddMeasureToMeasureGroup(NewMeasure)
                    End If

                    If Not NewMeasure.DisplayFolder.Equals(String.Empty) Then

                        ' The folder is built with the new group as its parent but added to the
                        ' group returned by the name lookup, which may be an earlier group of the
                        ' same name.
                        NewMeasureDisplayFolder = New MeasureDisplayFolder(NewMeasureGroup)
                        NewMeasureDisplayFolder.Name = NewMeasure.DisplayFolder
                        NewMeasureDisplayFolder.UniqueName = NewMeasureGroup.UniqueName & ".[" & NewMeasureDisplayFolder.Name & "]"

                        If Not MyLevel.ServerMeasureGroups.Item(NewMeasure.GroupName) Is Nothing Then
                            MyLevel.ServerMeasureGroups.Item(NewMeasure.GroupName).MeasureDisplayFolders. _
                                Add(NewMeasureDisplayFolder)
                        End If

                    End If

                End If

            Next

        Catch ex As Exception

        End Try

    End Sub

#End Region

#Region "Public implementation"
    ''' <summary>
    ''' Fills MyPivotMember.PivotMemberProperties with the properties the server returns for that
    ''' member, asking only for the properties declared on the member's level.
    ''' </summary>
    Public Overrides Sub ExtractMemberProperties(ByRef MyPivotMember As Cydalio.Olap.Data.PivotMember)

        Dim MyAdomdConnection As Microsoft.AnalysisServices.AdomdClient.AdomdConnection
        Dim sSQL As String
        Dim MyCellSet As CellSet
        Dim MyError As ApplicationError

        Dim MyAttributes As String

        Dim MyCPStrings As CPStrings

        MyCPStrings = New CPStrings

        Dim MyLevelProperty As LevelProperty
        Dim MyPivotMemberProperty As PivotMemberProperty
        Dim MyMember As Microsoft.AnalysisServices.AdomdClient.Member
        Dim MyAxisPosition As Position
        Dim MyProperty As Microsoft.AnalysisServices.AdomdClient.MemberProperty

        Dim MyValue As String

        MyAttributes = String.Empty

        ' Unique names of the level's properties are gathered first so they can be joined into the
        ' query's property list.
        If Not MyPivotMember.Level.LevelProperties Is Nothing AndAlso _
            MyPivotMember.Level.LevelProperties.Count > 0 Then

            For Each MyLevelProperty In CType(MyPivotMember.Level.LevelProperties, Collections.Generic.List(Of LevelProperty))
                MyCPStrings.Add(MyLevelProperty.UniqueName)
            Next

        End If

        If MyCPStrings.Count > 0 Then

            ' Empty names are skipped and the rest are joined with commas; for example
            ' [Geo].[City].[Pop] and [Geo].[City].[Area] give
            ' "[Geo].[City].[Pop],[Geo].[City].[Area]".
            For Each MyValue In MyCPStrings

                If Not String.IsNullOrEmpty(MyValue) Then
                    If Not String.IsNullOrEmpty(MyAttributes) Then MyAttributes = MyAttributes & ","
                    MyAttributes = MyAttributes & MyValue
                End If

            Next

        End If

        sSQL = String.Empty

        Dim MemberUniqueName As String

        MemberUniqueName = CStr(MyPivotMember.UniqueName)

        ' The unique name is used in bracket syntax, so its quotes are passed to the query as they
        ' are.
        ' This Replace is case-sensitive, so only the upper-case suffix is stripped; a name like
        ' X.CHILDREN becomes the single member X.
        MemberUniqueName = Replace(MemberUniqueName, ".CHILDREN", "")

        sSQL = ""

        ' The query has the shape SELECT { member } Dimension Properties list ON AXIS(0) FROM
        ' [cube]; when the level has no properties, the Dimension Properties clause is left out
        ' entirely.
        sSQL = sSQL & "SELECT" & vbCrLf

        sSQL = sSQL & "{" & vbCrLf

        sSQL = sSQL & MemberUniqueName & vbCrLf

        sSQL = sSQL & "}" & vbCrLf

        If Not String.IsNullOrEmpty(MyAttributes) Then
            sSQL = sSQL & "Dimension Properties" & vbCrLf
            sSQL = sSQL & MyAttributes & vbCrLf
        End If

        sSQL = sSQL & "ON AXIS(0)" & vbCrLf

        sSQL = sSQL & "FROM" & vbCrLf

        sSQL = sSQL & "[" & Me.Name & "]"

        MyError = Nothing

        ' A new connection object is built from the database's active connection, and the Dispose
        ' in Finally targets this new object rather than Me.Database.ActiveConnection.
        MyAdomdConnection = New Microsoft.AnalysisServices.AdomdClient.AdomdConnection( _
            CType(Me.Database.ActiveConnection, Microsoft.AnalysisServices.AdomdClient.AdomdConnection))

        If MyAdomdConnection.State = ConnectionState.Closed Then
            MyAdomdConnection.Open()
        End If

        ' If opening does not leave the state Open, nothing is queried and no properties are
        ' added.
        If Not MyAdomdConnection.State = ConnectionState.Open Then Exit Sub

        Try

            ' A Nothing cell set or an empty axis leaves the member's properties unchanged.
            MyCellSet = GetCellSet(sSQL, MyAdomdConnection, MyError)

            If Not MyCellSet Is Nothing AndAlso _
                MyCellSet.Axes.Item(0).Positions.Count > 0 Then

                ' Only the first position and its first member are read; any further positions or
                ' members are ignored.
                MyAxisPosition = MyCellSet.Axes.Item(0).Positions.Item(0)

                If MyAxisPosition.Members.Count > 0 Then

                    MyMember = CType(MyAxisPosition.Members.Item(0), Microsoft.AnalysisServices.AdomdClient.Member)

                    If Not MyMember.Properties Is Nothing AndAlso _
                        MyMember.Properties.Count > 0 Then

                        For Each MyProperty In MyMember.Properties

                            ' Each returned property becomes a new PivotMemberProperty appended to
                            ' the list; existing entries are not cleared, so calling this twice
                            ' adds the properties again.
                            MyPivotMemberProperty = New PivotMemberProperty(MyPivotMember)
                            MyPivotMemberProperty.Name = MyProperty.Name
                            MyPivotMemberProperty.UniqueName = MyProperty.UniqueName
                            MyPivotMemberProperty.Value = MyProperty.Value

                            MyPivotMember.PivotMemberProperties.Add(MyPivotMemberProperty)

                        Next

                    End If

                End If

            End If

        Catch ex As Exception
            'AdomdClient Bug
        Finally
            ' Runs on success and on swallowed errors alike, so the query connection is released
            ' after every attempt that got past the state check.
            MyAdomdConnection.Dispose()
        End Try

    End Sub
#End Region

End Class
