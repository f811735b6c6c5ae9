' Builds this cube's object model from ADOMD.NET metadata and queries. ExtractMeasures reads the
' measures of the stored cube definition and files each one under a measure group on the given
' level, creating groups and display folders as it goes. ExtractMemberProperties runs an MDX query
' on a separate connection to fetch one member's dimension properties. Perspectives collects the
' database's cubes whose base cube is this one, and ResetConnection reapplies ADOMD dimension
' definitions to the cached dimensions. ExtractMeasures and ResetConnection both read mvarCubeDef,
' and both stop quietly on any exception, keeping whatever they had already built.
Imports Cydalio.Olap.Data
Imports Cydalio.Common.Strings
Imports AdomdDB = Microsoft.AnalysisServices.AdomdClient

Partial Public Class AdomdCube
    Inherits Cube

    ''' <summary>
    ''' This procedure extracts the measures out of the cube as per its definition
    ''' </summary>
    Friend Sub ExtractMeasures(ByRef MyLevel As Level)

        ' Without a cube definition there are no measures to read, so the level is left unchanged.
        If mvarCubeDef Is Nothing Then Exit Sub

        Try

            ' DirectCast throws if mvarCubeDef is not an ADOMD CubeDef; the outer Catch absorbs
            ' this, and no measures are added.
            Dim AdomdCube As Microsoft.AnalysisServices.AdomdClient.CubeDef = DirectCast(mvarCubeDef, Microsoft.AnalysisServices.AdomdClient.CubeDef)
            If AdomdCube Is Nothing Then Exit Sub
            If AdomdCube.Measures Is Nothing Then Exit Sub
            If AdomdCube.Measures.Count <= 0 Then Exit Sub

            ' This "(none)" group only serves as the parent passed to each new Measure. It is not
            ' added to MyLevel.Measures here. For a level named "[Measures]" its unique name is
            ' "[Measures].[(none)]".
            Dim MyMeasureGroup As New MeasureGroup(MyLevel, MeasureGroupEnum.Default)
            MyMeasureGroup.Name = "(none)"
            MyMeasureGroup.UniqueName = MyLevel.UniqueName & ".[" & MyMeasureGroup.Name & "]"

            Dim AdomdMeasure As Microsoft.AnalysisServices.AdomdClient.Measure
            Dim AddedFolders As New HashSet(Of String)
            For Each AdomdMeasure In AdomdCube.Measures
                Dim MyMeasure As New Measure(MyMeasureGroup, MeasureScopeEnum.CubeScope)
                MyMeasure.Name = AdomdMeasure.Name
                MyMeasure.UniqueName = AdomdMeasure.UniqueName
                MyMeasure.Caption = AdomdMeasure.Caption
                ' Every measure starts as non-default. It becomes the default only when its unique
                ' name equals the parent level's DefaultMeasure exactly, with case counted.
                MyMeasure.Properties("IsDefaultMember", GetType(Boolean)) = False
                If String.Equals(MyMeasure.UniqueName, MyLevel.ParentLevel.DefaultMeasure) Then
                    MyMeasure.Properties("IsDefaultMember", GetType(Boolean)) = True
                End If
                If Not String.IsNullOrEmpty(AdomdMeasure.Expression) Then
                    MyMeasure.Properties("Expression", GetType(String)) = AdomdMeasure.Expression
                End If
                ' For AnalysisSharp servers the Measure object's DisplayFolder is skipped. The
                ' MEASURE_DISPLAY_FOLDER property handled below can still set the folder.
                If Me.Server.Type <> OlapServerType.AnalysisSharp Then
                    If Not String.IsNullOrEmpty(AdomdMeasure.DisplayFolder) Then
                        MyMeasure.Properties("DisplayFolder", GetType(String)) = AdomdMeasure.DisplayFolder
                    End If
                End If
                ' "(none)" is the fallback group name. It stays unless a measure group property
                ' below overwrites it.
                MyMeasure.Properties("GroupName", GetType(String)) = "(none)"
                ' Only the first default measure found is kept in mvarDefaultMeasure; later
                ' defaults leave it as is.
                If mvarDefaultMeasure Is Nothing Then
                    If MyMeasure.IsDefaultMember Then
                        mvarDefaultMeasure = MyMeasure
                    End If
                End If
                ' Both spellings of the measure group property are accepted; if both appear, the
                ' later one in the collection wins. An exception while reading properties skips
                ' the rest of this measure's properties, but the measure is still filed below.
                If AdomdMeasure.Properties IsNot Nothing Then
                    If AdomdMeasure.Properties.Count > 0 Then
                        Try
                            For Each MyProperty As Microsoft.AnalysisServices.AdomdClient.Property In AdomdMeasure.Properties
                                Select Case MyProperty.Name
                                    Case "MEASURE_GROUP_NAME"
                                        If Not (AdomdMeasure.Properties("MEASURE_GROUP_NAME").Value Is Nothing) Then
                                            MyMeasure.Properties("GroupName", GetType(String)) = CStr(AdomdMeasure.Properties("MEASURE_GROUP_NAME").Value)
                                        End If
                                    Case "MEASUREGROUP_NAME"
                                        If Not (AdomdMeasure.Properties("MEASUREGROUP_NAME").Value Is Nothing) Then
                                            MyMeasure.Properties("GroupName", GetType(String)) = CStr(AdomdMeasure.Properties("MEASUREGROUP_NAME").Value)
                                        End If
                                        'Adomd server property for the display folder
                                    Case "MEASURE_DISPLAY_FOLDER"
                                        If Not (AdomdMeasure.Properties("MEASURE_DISPLAY_FOLDER").Value Is Nothing) Then
                                            MyMeasure.Properties("DisplayFolder", GetType(String)) = CStr(AdomdMeasure.Properties("MEASURE_DISPLAY_FOLDER").Value)
                                        End If
                                    Case "DEFAULT_FORMAT_STRING"
                                        If Not (AdomdMeasure.Properties("DEFAULT_FORMAT_STRING").Value Is Nothing) Then
                                            MyMeasure.Properties("FormatString", GetType(String)) = CStr(AdomdMeasure.Properties("DEFAULT_FORMAT_STRING").Value)
                                        End If
                                End Select
                            Next
                        Catch ex As Exception
                        End Try
                    End If
                End If
                ' The group is looked up by name on the level and created if missing. New groups
                ' take the cube's unique name as prefix, so cube "[Sales]" with group "Internet"
                ' gives "[Sales].[Internet]". Measures of one group therefore share a single
                ' MeasureGroup.
                If MyMeasure.GroupName.Equals(String.Empty) = False Then
                    Dim FoundMeasureGroup As MeasureGroup = CType(MyLevel.Measures.Item(MyMeasure.GroupName), MeasureGroup)
                    If FoundMeasureGroup Is Nothing Then
                        FoundMeasureGroup = New MeasureGroup(MyLevel, MeasureGroupEnum.Default)
                        FoundMeasureGroup.Name = MyMeasure.GroupName
                        FoundMeasureGroup.UniqueName = Me.UniqueName & ".[" & FoundMeasureGroup.Name & "]"
                        MyLevel.Measures.Add(FoundMeasureGroup)
                    End If
                    'See if you can find a measure group with the name
                    If MyLevel.Measures.Item(MyMeasure.GroupName) IsNot Nothing Then
                        CType(MyLevel.Measures.Item(MyMeasure.GroupName), MeasureGroup).AddMeasureToMeasureGroup(MyMeasure)
                    End If
                    ' HashSet.Add returns False for a key it already holds. So each group and
                    ' folder pair, such as "[Sales].[Internet].[Totals]", creates one
                    ' MeasureDisplayFolder, however many measures share it.
                    If Not String.Equals(MyMeasure.DisplayFolder, String.Empty) AndAlso AddedFolders.Add(FoundMeasureGroup.UniqueName & ".[" & MyMeasure.DisplayFolder & "]") Then
                        Dim FoundMeasureDisplayFolder As New MeasureDisplayFolder(FoundMeasureGroup)
                        FoundMeasureDisplayFolder.Name = MyMeasure.DisplayFolder
                        FoundMeasureDisplayFolder.UniqueName = FoundMeasureGroup.UniqueName & ".[" & FoundMeasureDisplayFolder.Name & "]"
                        If MyLevel.Measures.Item(MyMeasure.GroupName) IsNot Nothing Then
                            CType(MyLevel.Measures.Item(MyMeasure.GroupName), MeasureGroup).DisplayFolders.Add(FoundMeasureDisplayFolder)
                        End If
                    End If
                End If
            Next AdomdMeasure
        Catch ex As Exception
        End Try

    End Sub


    ''' <summary>
    ''' Fetches the level's properties for one member and appends them to MyPivotMember.Properties,
    ''' one PivotMemberProperty per returned member property. A second call appends them again.
    ''' </summary>
    Public Overrides Sub ExtractMemberProperties(ByRef MyPivotMember As Cydalio.Olap.Data.PivotMember)
        Dim MyConnection As AdomdDB.AdomdConnection
        Dim MyError As Cydalio.Common.ErrorInfo.ApplicationError
        Dim MySQL, UniqueName As String
        Dim MyPropertyString As CPStrings
        Dim PropertyString, PropertyName As String
        Dim MyProperty As LevelProperty
        Dim MyPosition As AdomdDB.Position
        Dim MyMember As AdomdDB.Member
        Dim MyPivotMemberProperty As Cydalio.Olap.Data.PivotMemberProperty
        Dim MyMemberProperty As AdomdDB.MemberProperty

        MyPropertyString = New CPStrings
        PropertyString = String.Empty
        If MyPivotMember.Level.Properties IsNot Nothing Then
            If MyPivotMember.Level.Properties.Count > 0 Then
                For Each MyProperty In CType(MyPivotMember.Level.Properties, List(Of LevelProperty))
                    MyPropertyString.Add(MyProperty.UniqueName)
                Next
            End If
        End If

        ' Empty property names are skipped and the rest are joined with commas. For example,
        ' "[Product].[Color]" and "[Product].[Size]" give "[Product].[Color],[Product].[Size]".
        If MyPropertyString.Count > 0 Then
            For Each PropertyName In MyPropertyString
                If Not String.IsNullOrEmpty(PropertyName) Then
                    If Not String.IsNullOrEmpty(PropertyString) Then
                        PropertyString = PropertyString & ","
                    End If
                    PropertyString = PropertyString & PropertyName
                End If
            Next
        End If

        MySQL = String.Empty
        UniqueName = MyPivotMember.UniqueName
        ' The unique name is used in bracket syntax, so its quotes are passed to the query as they
        ' are.
        ' Removing ".CHILDREN" makes the set name the member itself, so the query returns that
        ' member's properties rather than its children's.
        UniqueName = Replace(UniqueName, ".CHILDREN", "")

        ' The query has the shape SELECT {member} DIMENSION PROPERTIES list ON AXIS(0) FROM
        ' [cube]. The DIMENSION PROPERTIES clause is left out when the level has no named
        ' properties.
        MySQL = ""
        MySQL = MySQL & "SELECT" & vbCrLf
        MySQL = MySQL & "{" & vbCrLf
        MySQL = MySQL & UniqueName & vbCrLf
        MySQL = MySQL & "}" & vbCrLf
        If Not String.IsNullOrEmpty(PropertyString) Then
            MySQL = MySQL & "Dimension Properties" & vbCrLf
            MySQL = MySQL & PropertyString & vbCrLf
        End If
        MySQL = MySQL & "ON AXIS(0)" & vbCrLf
        MySQL = MySQL & "FROM" & vbCrLf
        MySQL = MySQL & "[" & Me.Name & "]"

        MyError = Nothing
        ' A new connection object is built from the database's connection, then opened and
        ' disposed here. The database's own connection object is therefore neither opened nor
        ' closed by this method.
        MyConnection = New AdomdDB.AdomdConnection(CType(Me.Database.Connection, AdomdDB.AdomdConnection))

        Try
        If MyConnection.State = ConnectionState.Closed Then MyConnection.Open()

        If MyConnection.State = ConnectionState.Open Then
            Try
                ' Only the first member of the first position is read, since the set holds just
                ' the requested member. An empty or failed result adds no properties.
                Dim MyCellSet As AdomdDB.CellSet = GetCellSet(MySQL, MyConnection, MyError)
                If Not (MyCellSet Is Nothing) Then
                    If MyCellSet.Axes(0).Positions.Count > 0 Then
                        MyPosition = MyCellSet.Axes(0).Positions(0)
                        If MyPosition.Members.Count > 0 Then
                            MyMember = MyPosition.Members(0)
                            If MyMember.MemberProperties IsNot Nothing Then
                                If MyMember.MemberProperties.Count > 0 Then
                                    For Each MyMemberProperty In MyMember.MemberProperties
                                        MyPivotMemberProperty = New Cydalio.Olap.Data.PivotMemberProperty(MyPivotMember)
                                        MyPivotMemberProperty.Name = MyMemberProperty.Name
                                        MyPivotMemberProperty.UniqueName = MyMemberProperty.UniqueName
                                        MyPivotMemberProperty.Value = MyMemberProperty.Value
                                        MyPivotMember.Properties.Add(MyPivotMemberProperty)
                                    Next
                                End If
                            End If
                        End If
                    End If
                End If
            Catch ex As Exception
            End Try
        End If
        Finally
            MyConnection.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Each call scans all cubes in the database and builds a fresh collection. It keeps those
    ''' whose BaseCube is this exact object, so the result is empty when no cube refers to this one.
    ''' </summary>
    Public Overrides ReadOnly Property Perspectives As Cubes
        Get
            Dim Index As Integer
            Dim MyCube As Cube
            Dim MyCubes As Cubes
            Dim MyDatabase As IDatabase

            MyDatabase = CType(Me.Database, IDatabase)
            MyCubes = New Cubes(MyDatabase)
            For Index = 0 To Me.Database.Cubes.Count - 1
                MyCube = CType(Me.Database.Cubes, List(Of Cube))(Index)
                If MyCube.BaseCube Is Me Then
                    MyCubes.Add(MyCube)
                End If
            Next
            Return MyCubes
        End Get
    End Property

    ''' <summary>
    ''' If no dimensions are cached yet, it reads the Dimensions property and returns. Otherwise it
    ''' matches each ADOMD dimension to a cached Dimension by unique name, creates a Dimension when
    ''' none matches, and passes the pair to SetAdomdDefinition.
    ''' </summary>
    Public Overrides Sub ResetConnection()
        Dim AdomdCube As AdomdDB.CubeDef
        Dim AdomdDimension As AdomdDB.Dimension
        Dim MyDimension As Dimension
        Dim MyCube As Cube

        Try
            If mvarDimensions Is Nothing Then
                mvarDimensions = New Dimensions()
            End If
            If mvarDimensions.Count = 0 Then
                Dim MyDimensions As Dimensions = Me.Dimensions
                Exit Sub
            End If

            ' CType throws if mvarCubeDef holds another type; the Catch then ends the method with
            ' nothing rebound.
            AdomdCube = CType(mvarCubeDef, AdomdDB.CubeDef)
            If AdomdCube Is Nothing Then Exit Sub
            If AdomdCube.Dimensions Is Nothing Then Exit Sub
            If AdomdCube.Dimensions.Count <= 0 Then Exit Sub

            For Each AdomdDimension In AdomdCube.Dimensions
                MyDimension = CType(mvarDimensions.Item(AdomdDimension.UniqueName), Dimension)
                If MyDimension Is Nothing Then
                    MyCube = Me
                    MyDimension = New Dimension(MyCube, AdomdDimension.Name, AdomdDimension.UniqueName)
                End If
                SetAdomdDefinition(AdomdDimension, MyDimension)
            Next
        Catch ex As Exception
        End Try
    End Sub

End Class
