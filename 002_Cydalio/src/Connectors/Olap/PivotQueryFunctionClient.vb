' Builds the catalogue of server-side OLAP query functions that this client offers, grouped by
' category such as type conversion, array, dimension, hierarchy and level functions. The
' constructor creates the shared PivotQueryFunctionGroups collection and then calls Init, which
' empties it and runs one List method per category. Each List method shown creates a
' PivotQueryFunctionGroup with this client as its owner argument and fills it with
' PivotQueryFunction entries carrying text such as name, description and syntax. It then adds the
' group to the shared collection, which callers read through the PivotQueryFunctionGroups
' property.
Namespace Connectors.Olap

    Partial Public Class PivotQueryFunctionClient
        Implements IPivotQueryFunctionClient

        ''' <summary>
        ''' The single collection that every List method appends its group to; it is created with
        ''' this client as its constructor argument.
        ''' </summary>
        Private mvarPivotQueryFunctionGroups As PivotQueryFunctionGroups

        Public Sub New()
            MyBase.New()
            ' The collection must exist before Init runs, because Init reads its Count and every
            ' List method adds to it; calling Init first would fail with a NullReferenceException.
            mvarPivotQueryFunctionGroups = New PivotQueryFunctionGroups(Me)
            Init()
        End Sub

        Public Sub Init() Implements IPivotQueryFunctionClient.Init
            ' Clearing first makes Init safe to call again: a second call rebuilds the catalogue
            ' instead of adding a second copy of every group. On the first call from the
            ' constructor the collection is empty, so Clear is skipped.
            Dim hasGroups As Boolean = mvarPivotQueryFunctionGroups.Count > 0
            If hasGroups Then
                mvarPivotQueryFunctionGroups.Clear()
            End If

            ' Each call adds one group, and the groups are added in the sequence of these calls,
            ' so reordering the calls changes the sequence in which groups are added.
            Me.ListOlapArrayFunctions()
            Me.ListOlapDimensionFunctions()
            Me.ListOlapHierarchyFunctions()
            Me.ListKPIFunctions()
            Me.ListOlapLevelFunctions()
            Me.ListOlapLogicalFunctions()
            Me.ListOlapMemberFunctions()
            Me.ListOlapNumericFunctions()
            Me.ListOlapOtherFunctions()
            Me.ListOlapSetFunctions()
            Me.ListOlapStringFunctions()
            Me.ListOlapTupleFunctions()
            Me.ListOlapTypeConversionFunctions()
        End Sub

        Public ReadOnly Property PivotQueryFunctionGroups As PivotQueryFunctionGroups Implements IPivotQueryFunctionClient.PivotQueryFunctionGroups
            Get
                ' Returns the collection that the constructor created and Init filled; if the
                ' field is Nothing, an empty collection is created, and it stays empty until Init
                ' runs again.
                If mvarPivotQueryFunctionGroups Is Nothing Then
                    mvarPivotQueryFunctionGroups = New PivotQueryFunctionGroups(Me)
                End If
                Return mvarPivotQueryFunctionGroups
            End Get
        End Property

        ''' <summary>
        ''' Builds the "Type Conversion Functions" server group: the functions that turn a string
        ''' into a member, set, tuple or value and back.
        ''' </summary>
        Private Sub ListOlapTypeConversionFunctions()
            ' Server groups pass the same title for all three name arguments.
            Dim aFunctionGroup As New PivotQueryFunctionGroup(Me, "Type Conversion Functions", "Type Conversion Functions", "Type Conversion Functions", FunctionGroupTypeEnum.Server)
            ' Builds the group from a table instead of repeated assignments: each row is {name,
            ' description, syntax}, so every row needs at least three elements or indexing it
            ' throws. Comment and Example are not assigned here, so they keep whatever the
            ' PivotQueryFunction constructor gives them.
            For Each aEntry As String() In New String()() {
                    New String() {"MemberToStr", "Returns the unique name of a member.", "MemberToStr(«Member»)"},
                    New String() {"SetToStr", "Returns the text of a set.", "SetToStr(«Set»)"},
                    New String() {"StrToMember", "Returns the member that a unique name in a string specifies.", "StrToMember(«String Expression»)"},
                    New String() {"StrToSet", "Returns the set that a string expression specifies.", "StrToSet(«String Expression»)"},
                    New String() {"StrToTuple", "Returns the tuple that a string expression specifies.", "StrToTuple(«String Expression»)"},
                    New String() {"StrToValue", "Returns the value that a string expression specifies.", "StrToValue(«String Expression»)"},
                    New String() {"TupleToStr", "Returns the text of a tuple.", "TupleToStr(«Tuple»)"}}
                ' For example, the row "StrToSet" yields Name and DisplayName both "StrToSet" and
                ' Syntax "StrToSet(«String Expression»)", where the «» text marks the argument the
                ' user supplies.
                Dim aFunction As New PivotQueryFunction(aFunctionGroup, FuntionTypeEnum.Server)
                aFunction.Name = aEntry(0)
                aFunction.DisplayName = aEntry(0)
                aFunction.Description = aEntry(1)
                aFunction.Syntax = aEntry(2)
                aFunctionGroup.PivotQueryFunctions.Add(aFunction)
            Next
            ' The group is added to the shared collection only after all of its rows have been
            ' turned into functions.
            mvarPivotQueryFunctionGroups.Add(aFunctionGroup)
        End Sub

        Private Sub ListOlapArrayFunctions()
            Dim aFunction As PivotQueryFunction
            Dim aFunctionGroup As PivotQueryFunctionGroup

            ' The array group holds one function, set up field by field, with Comment explicitly
            ' set to an empty string.
            aFunctionGroup = New PivotQueryFunctionGroup(Me, "Array Functions", "Array Functions", "Array Functions", FunctionGroupTypeEnum.Server)

            aFunction = New PivotQueryFunction(aFunctionGroup, FuntionTypeEnum.Server)
            aFunction.DisplayName = "SetToArray"
            aFunction.Name = "SetToArray"
            aFunction.Description = "Converts one or more sets to an array for use in a user-defined function."
            ' Square brackets and the ellipsis in the syntax mark arguments that can be repeated
            ' or left out; the trailing numeric expression is optional.
            aFunction.Syntax = "SetToArray(«Set»[, «Set»]...[, «Numeric Expression»])"
            aFunction.Comment = ""
            aFunction.Example = "SetToArray(Geography.Members, Measures.Sale)"
            aFunctionGroup.PivotQueryFunctions.Add(aFunction)

            mvarPivotQueryFunctionGroups.Add(aFunctionGroup)
        End Sub

        Private Sub ListOlapDimensionFunctions()
            Dim aFunction As PivotQueryFunction
            Dim aFunctionGroup As PivotQueryFunctionGroup

            aFunctionGroup = New PivotQueryFunctionGroup(Me, "Dimension Functions", "Dimension Functions", "Dimension Functions", FunctionGroupTypeEnum.Server)

            ' Several entries in this group share the DisplayName "Dimension" or "Dimensions",
            ' while Name adds a suffix after " - " naming the argument kind, so each overload
            ' still has a distinct Name.
            aFunction = New PivotQueryFunction(aFunctionGroup, FuntionTypeEnum.Server)
            aFunction.DisplayName = "Dimension"
            aFunction.Name = "Dimension - Hierarchy"
            aFunction.Description = "Returns the dimension that contains a specified hierarchy."
            aFunction.Syntax = "«Hierarchy».Dimension"
            aFunction.Comment = ""
            aFunction.Example = "FiscalYear.Dimension returns FiscalYear"
            aFunctionGroup.PivotQueryFunctions.Add(aFunction)

            aFunction = New PivotQueryFunction(aFunctionGroup, FuntionTypeEnum.Server)
            aFunction.DisplayName = "Dimension"
            aFunction.Name = "Dimension - Level"
            aFunction.Description = "Returns the dimension that contains a specified level."
            aFunction.Syntax = "«Level».Dimension"
            aFunction.Comment = ""
            aFunction.Example = "Year.Dimension returns Time"
            aFunctionGroup.PivotQueryFunctions.Add(aFunction)

            aFunction = New PivotQueryFunction(aFunctionGroup, FuntionTypeEnum.Server)
            aFunction.DisplayName = "Dimension"
            aFunction.Name = "Dimension - Member"
            aFunction.Description = "Returns the dimension that contains a specified member."
            aFunction.Syntax = "«Member».Dimension"
            aFunction.Comment = ""
            aFunction.Example = "[1998].Dimension returns Time"
            aFunctionGroup.PivotQueryFunctions.Add(aFunction)

            aFunction = New PivotQueryFunction(aFunctionGroup, FuntionTypeEnum.Server)
            aFunction.DisplayName = "Dimensions"
            aFunction.Name = "Dimension - Numeric"
            aFunction.Description = "Returns the dimension whose zero-based position within the cube is specified by a numeric expression."
            aFunction.Syntax = "Dimensions(«Numeric Expression»)"
            aFunction.Comment = ""
            ' The example counts positions from zero with Measures always first: Measures is 0,
            ' Time 1, Region 2 and Product 3, so Dimensions(2) gives Region.
            aFunction.Example = "If dimensions Time, Region, and Product are added to a cube (in that order), then Dimensions(2) returns Region (Measures is always Dimensions(0))."
            aFunctionGroup.PivotQueryFunctions.Add(aFunction)

            aFunction = New PivotQueryFunction(aFunctionGroup, FuntionTypeEnum.Server)
            aFunction.DisplayName = "Dimensions"
            aFunction.Name = "Dimension - String"
            aFunction.Description = "Returns the dimension whose name is specified by a string."
            aFunction.Syntax = "Dimensions(«String Expression»)"
            aFunction.Comment = ""
            ' The string form has no example text, only an empty string.
            aFunction.Example = ""
            aFunctionGroup.PivotQueryFunctions.Add(aFunction)

            mvarPivotQueryFunctionGroups.Add(aFunctionGroup)
        End Sub

        Private Sub ListOlapHierarchyFunctions()
            Dim aFunction As PivotQueryFunction
            Dim aFunctionGroup As PivotQueryFunctionGroup

            aFunctionGroup = New PivotQueryFunctionGroup(Me, "Hierarchy Functions", "Hierarchy Functions", "Hierarchy Functions", FunctionGroupTypeEnum.Server)

            ' Name is assigned before DisplayName here; the same pattern holds: one DisplayName
            ' per function, with Name suffixed by the argument kind.
            aFunction = New PivotQueryFunction(aFunctionGroup, FuntionTypeEnum.Server)
            aFunction.Name = "Hierarchy - Level"
            aFunction.DisplayName = "Hierarchy"
            aFunction.Description = "Returns a level's hierarchy."
            aFunction.Syntax = "«Level».Hierarchy"
            aFunction.Comment = ""
            aFunction.Example = "[Year].Hierarchy returns Time.FiscalYear"
            aFunctionGroup.PivotQueryFunctions.Add(aFunction)

            aFunction = New PivotQueryFunction(aFunctionGroup, FuntionTypeEnum.Server)
            aFunction.Name = "Hierarchy - Memebr"
            aFunction.DisplayName = "Hierarchy"
            aFunction.Description = "Returns a member's hierarchy."
            aFunction.Syntax = "«Member».Hierarchy"
            aFunction.Comment = ""
            aFunction.Example = "[January].Hierarchy returns Time.FiscalYear"
            aFunctionGroup.PivotQueryFunctions.Add(aFunction)

            aFunction = New PivotQueryFunction(aFunctionGroup, FuntionTypeEnum.Server)
            ' UniqueName is listed under hierarchy functions; its Name keeps the "Hierarchy - "
            ' prefix while DisplayName shows only the function word.
            aFunction.Name = "Hierarchy - UniqueName"
            aFunction.DisplayName = "UniqueName"
            aFunction.Description = "Returns the unique name of a specified hierarchy."
            aFunction.Syntax = "«Hierarchy».UniqueName"
            aFunction.Comment = "The UniqueName function returns the unique name of the object, not the name."
            aFunction.Example = "Time.[Fiscal Year].UniqueName"
            aFunctionGroup.PivotQueryFunctions.Add(aFunction)

            mvarPivotQueryFunctionGroups.Add(aFunctionGroup)
        End Sub

        Private Sub ListOlapLevelFunctions()
            Dim aFunction As PivotQueryFunction
            Dim aFunctionGroup As PivotQueryFunctionGroup
            Dim aFunctionTemp As PivotQueryFunction

            ' The level group mixes functions that return a level, a member's level, and a set of
            ' ancestors at a level.
            aFunctionGroup = New PivotQueryFunctionGroup(Me, "Level Functions", "Level Functions", "Level Functions", FunctionGroupTypeEnum.Server)

            aFunction = New PivotQueryFunction(aFunctionGroup, FuntionTypeEnum.Server)
            aFunction.Name = "Level - Ancestors"
            aFunction.DisplayName = "Ancestors"
            ' The description is built across two assignments, with "<BR>" placed between its two
            ' sentences.
            aFunction.Description = "Returns all ancestors of «Member» at the level specified in «Level»." & "<BR>"
            aFunction.Description = aFunction.Description & "The set of returned members must all be from the same hierarchy, but «Level» does not need to be a level of the same hierarchy as «Member»."
            aFunction.Syntax = "Ancestors(«Member», «Level»)"
            ' Comment contrasts this entry with the singular Ancestor function, which returns a
            ' member rather than a set.
            aFunction.Comment = "Unlike the Ancestor function, Ancestors is a set value expression; it returns a set, not a member."
            aFunction.Example = "If the Geography dimension includes levels Country, State, and City, the following functions return the following values:"
            ' aFunctionTemp is assigned from aFunction before each append, and each appended
            ' example line ends with "<BR>"; the example walks from the city Los Angeles up to its
            ' State and Country ancestors.
            aFunctionTemp = aFunction
            aFunctionTemp.Example = aFunctionTemp.Example & "Ancestors([Los Angeles], Country)  returns  {USA}" & "<BR>"
            aFunctionTemp = aFunction
            aFunctionTemp.Example = aFunctionTemp.Example & "Ancestors([Los Angeles], State)  returns  {California}" & "<BR>"
            ' Only aFunction is added to the group; aFunctionTemp is never added.
            aFunctionGroup.PivotQueryFunctions.Add(aFunction)

            aFunction = New PivotQueryFunction(aFunctionGroup, FuntionTypeEnum.Server)
            aFunction.Name = "Level - Member"
            aFunction.DisplayName = "Level"
            aFunction.Description = "Returns a member's level."
            aFunction.Syntax = "«Member».Level"
            aFunction.Comment = ""
            ' The example is split across two source lines with a line continuation and uses
            ' "<BR>" markers between its sentences.
            aFunction.Example = "If the Time dimension has levels All, Year, Quarter, Month, Week, and Day, then: <BR>" & _
                                "<BR> January.Level returns the Month level. <BR> January.Level.Name returns the name of the Month level."
            aFunctionGroup.PivotQueryFunctions.Add(aFunction)

            aFunction = New PivotQueryFunction(aFunctionGroup, FuntionTypeEnum.Server)
            aFunction.Name = "Level - Numeric"
            aFunction.DisplayName = "Levels"
            aFunction.Description = "Returns the level whose position in a dimension is specified by a numeric expression."
            aFunction.Syntax = "«Dimension».Levels(«Numeric Expression»)"
            aFunction.Comment = ""
            ' Levels are counted from zero in the listed order: All is 0, Year 1 and Quarter 2, so
            ' Time.Levels(2) gives Quarter.
            aFunction.Example = "If the Time dimension has levels All, Year, Quarter, Month, Week, and Day, then: <BR><BR> Time.Levels(2) returns the Quarter level."
            aFunctionGroup.PivotQueryFunctions.Add(aFunction)

            aFunction = New PivotQueryFunction(aFunctionGroup, FuntionTypeEnum.Server)
            aFunction.Name = "Level - String"
            aFunction.DisplayName = "Levels"
            aFunction.Description = "Returns the level whose name is specified by a string expression."
            aFunction.Syntax = "Levels(«String Expression»)"
            aFunction.Comment = ""
            ' The string form is shown without a dimension prefix in its syntax, unlike the
            ' numeric form above it.
            aFunction.Example = "Levels (Year)returns the Year level."
            aFunctionGroup.PivotQueryFunctions.Add(aFunction)

            ' The level group is added to the shared collection after all four of its entries.
            mvarPivotQueryFunctionGroups.Add(aFunctionGroup)
        End Sub
    End Class
End Namespace
