' Left out of the build: AdomdCube's shared helpers that nothing calls; BuildSearchMdx needs the member-search API of 002's left-out LevelSearch.4, AddMembersRange a Members.Add(Members) that no class has; see README.
Partial Public Class AdomdCube
    Inherits Cydalio.Connectors.Olap.Cube

    ''' <summary>
    ''' Each helper here takes Object arguments and casts them to one concrete type, so callers need
    ''' not know that type. A wrong runtime type fails at the DirectCast with InvalidCastException.
    ''' Nothing passes the cast unchanged and then fails with NullReferenceException on the member
    ''' access. The lookup itself is done by LevelProperties.ItemByUniqueName, keyed by the unique
    ''' name and not the display name.
    ''' </summary>
    Friend Shared Function GetLevelPropertyByUniqueName(ByVal properties As Object, ByVal uniqueName As Object) As Object
        Return DirectCast(properties, LevelProperties).ItemByUniqueName(CType(uniqueName, String))
    End Function

    ''' <summary>
    ''' Both flags are passed through unchanged to GuidHelper.GetGUID, which alone decides what they
    ''' mean and what form the identifier takes.
    ''' </summary>
    Friend Shared Function CreateGuid(ByVal firstOption As Boolean, ByVal secondOption As Boolean) As Object
        Return Cydalio.Common.Strings.GuidHelper.GetGUID(firstOption, secondOption)
    End Function

    ''' <summary>
    ''' CType to String turns Nothing into a null string rather than throwing, so OptimizeMdxCommand
    ''' must cope with a null command.
    ''' </summary>
    Friend Shared Function OptimizeMdx(ByVal command As Object) As Object
        Return Common.Constants.CommonRoutines.OptimizeMdxCommand(CType(command, String))
    End Function

    ''' <summary>
    ''' The cube must be an AdomdCube instance, not just any Cube, because GetAdomdMembersbyCellSet
    ''' is only reached through that cast. This is the level-and-conditions overload.
    ''' GetMembersByCellSetForMember calls the single-member overload.
    ''' </summary>
    Friend Shared Function GetMembersByCellSetForLevel(ByVal cube As Object, ByVal level As Object, ByVal conditions As Object) As Object
        Return DirectCast(cube, AdomdCube).GetAdomdMembersbyCellSet(DirectCast(level, Level), DirectCast(conditions, SearchConditions))
    End Function

    ''' <summary>
    ''' The search-condition getters below split one SearchCondition into operator, condition type,
    ''' property name, value and maximum count. Each getter reads one field, so a caller can build a
    ''' query from plain Object references.
    ''' </summary>
    Friend Shared Function GetSearchOperatorType(ByVal condition As Object) As SearchOperatorTypeEnum
        Return DirectCast(condition, SearchCondition).OperatorType
    End Function

    Friend Shared Function GetSearchConditionType(ByVal condition As Object) As SearchConditionTypeEnum
        Return DirectCast(condition, SearchCondition).ConditionType
    End Function

    Friend Shared Function GetSearchPropertyName(ByVal condition As Object) As Object
        Return DirectCast(condition, SearchCondition).PropertyName
    End Function

    Friend Shared Function GetSearchValue(ByVal condition As Object) As Object
        Return DirectCast(condition, SearchCondition).SearchValue
    End Function

    Friend Shared Function GetSearchMaxCount(ByVal condition As Object) As Integer
        Return DirectCast(condition, SearchCondition).MaxCount
    End Function

    Friend Shared Function AddMembersRange(ByVal members As Object, ByVal other As Object) As Integer
        Return DirectCast(members, Members).Add(DirectCast(other, Members))
    End Function

    ''' <summary>
    ''' The casts name the AdomdClient Level and MemberFilter types explicitly. The object must
    ''' therefore be a raw ADOMD level, while GetNextLevel and GetLevelDimension cast to the
    ''' unqualified Level. The start index is zero-based and the count is how many members are
    ''' returned from there.
    ''' </summary>
    Friend Shared Function GetLevelMembers(ByVal level As Object, ByVal start As Long, ByVal count As Long, ByVal filters As Object) As Object
        Return DirectCast(level, Microsoft.AnalysisServices.AdomdClient.Level) _
            .GetMembers(start, count, DirectCast(filters, Microsoft.AnalysisServices.AdomdClient.MemberFilter()))
    End Function

    Friend Shared Function GetMemberLevel(ByVal member As Object) As Object
        Return DirectCast(member, Member).Level
    End Function

    Friend Shared Function GetNextLevel(ByVal level As Object) As Object
        Return DirectCast(level, Level).Next
    End Function

    Friend Shared Function GetMembersByCellSetForMember(ByVal cube As Object, ByVal member As Object) As Object
        Return DirectCast(cube, AdomdCube).GetAdomdMembersbyCellSet(DirectCast(member, Member))
    End Function

    ''' <summary>
    ''' This is the widest of the three GetChildren wrappers. It adds an array of extra property
    ''' names to fetch with each child, and the filter array narrows which children are returned.
    ''' GetChildrenRange and GetChildrenFiltered call the narrower ADOMD overloads on the same
    ''' AdomdClient Member.
    ''' </summary>
    Friend Shared Function GetChildrenWithProperties(ByVal member As Object, ByVal start As Long, ByVal count As Long, ByVal properties As Object, ByVal filters As Object) As Object
        Return DirectCast(member, Microsoft.AnalysisServices.AdomdClient.Member).GetChildren(start, count, _
                                                                                            DirectCast(properties,  _
                                                                                                       String()), _
                                                                                            DirectCast(filters,  _
                                                                                                       Microsoft.AnalysisServices.AdomdClient.MemberFilter()))
    End Function

    Friend Shared Function GetChildrenRange(ByVal member As Object, ByVal start As Long, ByVal count As Long) As Object
        Return DirectCast(member, Microsoft.AnalysisServices.AdomdClient.Member).GetChildren(start, count)
    End Function

    Friend Shared Function GetMemberHierarchy(ByVal member As Object) As Object
        Return DirectCast(member, Member).Hierarchy
    End Function

    ''' <summary>
    ''' ChildCount comes from the member's metadata. It is not a count of what a GetChildren call
    ''' with filters would return.
    ''' </summary>
    Friend Shared Function GetMemberChildCount(ByVal member As Object) As Long
        Return DirectCast(member, Member).ChildCount
    End Function

    Friend Shared Function GetChildrenFiltered(ByVal member As Object, ByVal start As Long, ByVal count As Long, ByVal filters As Object) As Object
        Return DirectCast(member, Microsoft.AnalysisServices.AdomdClient.Member).GetChildren(start, count, _
                                                                                            DirectCast(filters,  _
                                                                                                       Microsoft.AnalysisServices.AdomdClient.MemberFilter()))
    End Function

    Friend Shared Function BuildSearchMdx(ByVal conditions As Object) As Object
        Return LevelSearch.SearchMdx(CType(conditions, SearchConditions))
    End Function

    Friend Shared Function GetDatabaseConnectionString(ByVal database As Object) As Object
        Return DirectCast(database, Database).ConnectionString
    End Function

    Friend Shared Sub ApplyDatabaseConnectString(ByVal database As Object)
        DirectCast(database, Database).SetCurrentDatabaseConnectString()
    End Sub

    Friend Shared Sub SetConnectionString(ByVal connection As Object, ByVal value As Object)
        DirectCast(connection, Microsoft.AnalysisServices.AdomdClient.AdomdConnection).ConnectionString = CType(value, String)
    End Sub

    ''' <summary>
    ''' Set the command type and timeout before RunCellSetCommand. ExecuteCellSet reads them when it
    ''' runs.
    ''' </summary>
    Friend Shared Sub SetCommandType(ByVal command As Object, ByVal value As System.Data.CommandType)
        DirectCast(command, Microsoft.AnalysisServices.AdomdClient.AdomdCommand).CommandType = value
    End Sub

    Friend Shared Sub SetCommandTimeout(ByVal command As Object, ByVal value As Integer)
        DirectCast(command, Microsoft.AnalysisServices.AdomdClient.AdomdCommand).CommandTimeout = value
    End Sub

    ''' <summary>
    ''' ExecuteCellSet runs the command text and returns a CellSet. A server-side error surfaces as
    ''' AdomdErrorResponseException, whose code GetErrorCode reads.
    ''' </summary>
    Friend Shared Function RunCellSetCommand(ByVal command As Object) As Object
        Return DirectCast(command, Microsoft.AnalysisServices.AdomdClient.AdomdCommand).ExecuteCellSet()
    End Function

    ''' <summary>
    ''' The cast needs AdomdErrorResponseException specifically, so other ADOMD or general
    ''' exceptions fail here. GetExceptionMessage accepts any System.Exception.
    ''' </summary>
    Friend Shared Function GetErrorCode(ByVal exception As Object) As Integer
        Return DirectCast(exception, Microsoft.AnalysisServices.AdomdClient.AdomdErrorResponseException).ErrorCode
    End Function

    Friend Shared Function GetExceptionMessage(ByVal exception As Object) As Object
        Return DirectCast(exception, System.Exception).Message
    End Function

    ''' <summary>
    ''' Any System.ComponentModel.Component is accepted, so one helper serves every disposable
    ''' component without a type check by the caller.
    ''' </summary>
    Friend Shared Sub DisposeComponent(ByVal component As Object)
        DirectCast(component, System.ComponentModel.Component).Dispose()
    End Sub

    Friend Shared Sub CloseConnection(ByVal connection As Object)
        DirectCast(connection, Microsoft.AnalysisServices.AdomdClient.AdomdConnection).Close()
    End Sub

    ''' <summary>
    ''' Count is the number of axes in the cell set, for example 2 for a query with columns and
    ''' rows.
    ''' </summary>
    Friend Shared Function GetAxisCount(ByVal axes As Object) As Integer
        Return DirectCast(axes, Microsoft.AnalysisServices.AdomdClient.AxisCollection).Count
    End Function

    Friend Shared Function AddKeyValue(ByVal keyValues As Object, ByVal keyValue As Object) As Integer
        Return DirectCast(keyValues, Cydalio.Common.Strings.CVStringKeyValues).Add _
            (DirectCast(keyValue, Cydalio.Common.Strings.CVStringKeyValue))
    End Function

    ''' <summary>
    ''' CellSet.Item with one integer takes a flat ordinal over all axes. The first axis varies
    ''' fastest. In a result with 3 columns and 2 rows, ordinal 4 is column 1 of row 1, since 1 + 1
    ''' * 3 = 4.
    ''' </summary>
    Friend Shared Function GetCellByOrdinal(ByVal cellSet As Object, ByVal index As Integer) As Object
        Return DirectCast(cellSet, Microsoft.AnalysisServices.AdomdClient.CellSet).Item(index)
    End Function

    ''' <summary>
    ''' The cast is to Cube rather than AdomdCube, so any cube object can supply its cached members.
    ''' </summary>
    Friend Shared Function ReadCachedMembers(ByVal cube As Object) As Object
        Return DirectCast(cube, Cube).CachedMembers
    End Function

    Friend Shared Function GetMemberByName(ByVal members As Object, ByVal name As Object) As Object
        Return DirectCast(members, Members).Item(CType(name, String))
    End Function

    Friend Shared Function AddMember(ByVal members As Object, ByVal member As Object) As Integer
        Return DirectCast(members, Members).Add(DirectCast(member, Member))
    End Function

    ''' <summary>
    ''' Enum.GetValues returns the values sorted by their unsigned binary magnitude, and it throws
    ''' ArgumentException if the type is not an enum. GetArrayLength and GetArrayEnumerator then
    ''' walk the result.
    ''' </summary>
    Friend Shared Function GetEnumValues(ByVal enumType As System.Type) As Object
        Return System.Enum.GetValues(enumType)
    End Function

    ''' <summary>
    ''' Length counts elements across all dimensions, so a 2 by 3 array gives 6.
    ''' </summary>
    Friend Shared Function GetArrayLength(ByVal values As Object) As Integer
        Return DirectCast(values, Array).Length
    End Function

    Friend Shared Function GetArrayEnumerator(ByVal values As Object) As Object
        Return DirectCast(values, Array).GetEnumerator()
    End Function

    ''' <summary>
    ''' This overload picks the schema rowset by Guid and takes restrictions as a positional Object
    ''' array. GetSchemaDataSetByName instead takes a name and the named AdomdRestrictionCollection
    ''' that AddRestriction fills.
    ''' </summary>
    Friend Shared Function GetSchemaDataSetByGuid(ByVal connection As Object, ByVal schema As System.Guid, ByVal restrictions As Object) As Object
        Return DirectCast(connection, Microsoft.AnalysisServices.AdomdClient.AdomdConnection).GetSchemaDataSet(schema, _
                                                                                                          DirectCast(restrictions,  _
                                                                                                                     Object()))
    End Function

    ''' <summary>
    ''' The table helpers that follow walk a schema result in order: DataSet, then Tables, then one
    ''' table by index, then its Rows, then a count or an enumerator over them.
    ''' </summary>
    Friend Shared Function GetDataSetTables(ByVal dataSet As Object) As Object
        Return DirectCast(dataSet, System.Data.DataSet).Tables
    End Function

    ''' <summary>
    ''' InternalDataCollectionBase is the shared base of the DataSet collections, so this count
    ''' works for a table collection as well as others of that family.
    ''' </summary>
    Friend Shared Function GetCollectionCount(ByVal collection As Object) As Integer
        Return DirectCast(collection, System.Data.InternalDataCollectionBase).Count
    End Function

    Friend Shared Function GetTableAt(ByVal tables As Object, ByVal index As Integer) As Object
        Return DirectCast(tables, System.Data.DataTableCollection).Item(index)
    End Function

    Friend Shared Function GetTableRows(ByVal table As Object) As Object
        Return DirectCast(table, System.Data.DataTable).Rows
    End Function

    Friend Shared Function GetRowCount(ByVal rows As Object) As Integer
        Return DirectCast(rows, System.Data.DataRowCollection).Count
    End Function

    Friend Shared Function GetRowsEnumerator(ByVal rows As Object) As Object
        Return DirectCast(rows, System.Data.DataRowCollection).GetEnumerator()
    End Function

    Friend Shared Sub SetActionCoordinateName(ByVal action As Object, ByVal value As Object)
        DirectCast(action, Action).CoordinateName = CType(value, String)
    End Sub

    ''' <summary>
    ''' A column name that does not exist throws ArgumentException. A database null comes back as
    ''' DBNull.Value, not Nothing. Passing that to TextToInteger fails, because DBNull cannot be
    ''' converted to String.
    ''' </summary>
    Friend Shared Function GetRowValue(ByVal row As Object, ByVal columnName As Object) As Object
        Return DirectCast(row, System.Data.DataRow).Item(CType(columnName, String))
    End Function

    Friend Shared Sub SetActionContent(ByVal action As Object, ByVal value As Object)
        DirectCast(action, Action).Content = CType(value, String)
    End Sub

    ''' <summary>
    ''' The text is converted with VB rules. "12" gives 12, "2.5" gives 2 and "3.5" gives 4 by
    ''' banker's rounding, and a null string gives 0. Non-numeric text throws InvalidCastException.
    ''' </summary>
    Friend Shared Function TextToInteger(ByVal value As Object) As Integer
        Return CInt(CType(value, String))
    End Function

    ''' <summary>
    ''' The Action setters fill one Action field at a time. AddAction then appends the finished
    ''' action to an Actions collection, so set every field before it is added.
    ''' </summary>
    Friend Shared Sub SetActionCoordinateType(ByVal action As Object, ByVal value As ActionCoordinateTypeEnum)
        DirectCast(action, Action).CoordinateType = value
    End Sub

    Friend Shared Sub SetActionType(ByVal action As Object, ByVal value As ActionTypeEnum)
        DirectCast(action, Action).Type = value
    End Sub

    Friend Shared Sub SetActionInvocationType(ByVal action As Object, ByVal value As ActionInvocationTypeEnum)
        DirectCast(action, Action).InvocationType = value
    End Sub

    Friend Shared Sub SetActionApplicationName(ByVal action As Object, ByVal value As Object)
        DirectCast(action, Action).ApplicationName = CType(value, String)
    End Sub

    Friend Shared Function AddAction(ByVal actions As Object, ByVal action As Object) As Integer
        Return DirectCast(actions, Actions).Add(DirectCast(action, Action))
    End Function

    ''' <summary>
    ''' The cast succeeds only if the collection object is, or derives from, List(Of Action). The
    ''' Actions type used by AddAction is not enough on its own.
    ''' </summary>
    Friend Shared Function GetActionCount(ByVal actions As Object) As Integer
        Return DirectCast(actions, System.Collections.Generic.List(Of Action)).Count
    End Function

    ''' <summary>
    ''' Each call adds one named restriction. The collection is then given to GetSchemaDataSetByName
    ''' to narrow the rows that rowset returns.
    ''' </summary>
    Friend Shared Function AddRestriction(ByVal restrictions As Object, ByVal name As Object, ByVal value As Object) As Object
        Return DirectCast(restrictions, Microsoft.AnalysisServices.AdomdClient.AdomdRestrictionCollection).Add _
            (CType(name, String), value)
    End Function

    Friend Shared Function GetSchemaDataSetByName(ByVal connection As Object, ByVal schemaName As Object, ByVal restrictions As Object) As Object
        Return DirectCast(connection, Microsoft.AnalysisServices.AdomdClient.AdomdConnection) _
            .GetSchemaDataSet(CType(schemaName, String),
                              DirectCast(restrictions, Microsoft.AnalysisServices.AdomdClient.AdomdRestrictionCollection))
    End Function

    ''' <summary>
    ''' GetActions2005 and GetActions2000 both take a coordinate string on an AdomdCube. Each
    ''' forwards to its own retrieval routine, so the caller chooses which one to call.
    ''' </summary>
    Friend Shared Function GetActions2005(ByVal cube As Object, ByVal coordinate As Object) As Object
        Return DirectCast(cube, AdomdCube).GetAllActions2005(CType(coordinate, String))
    End Function

    Friend Shared Function GetActions2000(ByVal cube As Object, ByVal coordinate As Object) As Object
        Return DirectCast(cube, AdomdCube).GetAllActions2000(CType(coordinate, String))
    End Function

    ''' <summary>
    ''' CType on an Integer gives its decimal text, so 42 becomes "42".
    ''' </summary>
    Friend Shared Function IntegerToText(ByVal value As Integer) As Object
        Return CType(value, String)
    End Function

    ''' <summary>
    ''' RefreshMetadata reloads the connection's cached schema objects. Metadata read after it, such
    ''' as the cube collection from GetConnectionCubes, then reflects the server's current state.
    ''' </summary>
    Friend Shared Sub RefreshConnectionMetadata(ByVal connection As Object)
        DirectCast(connection, Microsoft.AnalysisServices.AdomdClient.AdomdConnection).RefreshMetadata()
    End Sub

    Friend Shared Function GetDimensionHierarchies(ByVal cube As Object, ByVal dimension As Object) As Object
        Return DirectCast(cube, AdomdCube).GetHierarchies(DirectCast(dimension, Dimension))
    End Function

    Friend Shared Function GetLevelDimension(ByVal level As Object) As Object
        Return DirectCast(level, Level).Dimension
    End Function

    ''' <summary>
    ''' Object-to-Long uses VB conversion rules. Nothing gives 0, a Double 2.5 gives 2, numeric text
    ''' is parsed, and DBNull.Value throws InvalidCastException.
    ''' </summary>
    Friend Shared Function ValueToLong(ByVal value As Object) As Long
        Return CType(value, Long)
    End Function

    Friend Shared Function GetMemberDimension(ByVal member As Object) As Object
        Return DirectCast(member, Member).Dimension
    End Function

    Friend Shared Function GetCustomMemberProperties(ByVal member As Object) As Object
        Return DirectCast(member, Member).CustomMemberProperties
    End Function

    Friend Shared Function AddMemberProperty(ByVal properties As Object, ByVal memberProperty As Object) As Integer
        Return DirectCast(properties, MemberProperties).Add(DirectCast(memberProperty, MemberProperty))
    End Function

    Friend Shared Sub SetDimensionIsFact(ByVal dimension As Object, ByVal value As Boolean)
        DirectCast(dimension, Dimension).IsFact = value
    End Sub

    Friend Shared Function GetConnectionCubes(ByVal connection As Object) As Object
        Return DirectCast(connection, Microsoft.AnalysisServices.AdomdClient.AdomdConnection).Cubes
    End Function

    Friend Shared Function GetCubeCount(ByVal cubes As Object) As Integer
        Return DirectCast(cubes, Microsoft.AnalysisServices.AdomdClient.CubeCollection).Count
    End Function

    ''' <summary>
    ''' The enumerator is returned with its own type rather than as Object, so the caller can call
    ''' MoveNext and read Current without late binding.
    ''' </summary>
    Friend Shared Function GetCubesEnumerator(ByVal cubes As Object) As Microsoft.AnalysisServices.AdomdClient. _
         CubeCollection.Enumerator
        Return DirectCast(cubes, Microsoft.AnalysisServices.AdomdClient.CubeCollection).GetEnumerator()
    End Function

    Friend Shared Function GetCubeDefName(ByVal cubeDef As Object) As Object
        Return DirectCast(cubeDef, Microsoft.AnalysisServices.AdomdClient.CubeDef).Name
    End Function

    ''' <summary>
    ''' The measures object must be, or derive from, List(Of Measure). Clear removes every measure
    ''' but keeps the list instance itself.
    ''' </summary>
    Friend Shared Sub ClearMeasures(ByVal measures As Object)
        DirectCast(measures, System.Collections.Generic.List(Of Measure)).Clear()
    End Sub

End Class
