' Builds the catalog of server-side member navigation functions for the pivot query function
' client. One group titled Member Functions is created, filled with one descriptive entry per
' function, and then registered in the client's group collection. Each entry records a name,
' display name, description, syntax template, result note and example text, all as literal
' strings. The group is handed to mvarPivotQueryFunctionGroups only after every entry has been
' added, so it arrives there fully populated. Nothing here runs against a server; the entries only
' describe functions.
Namespace Connectors.Olap
Partial Public Class PivotQueryFunctionClient
    Implements IPivotQueryFunctionClient

#Region "Member Navigation Functions"

    ''' <summary>
    ''' Runs straight through with no branching and no input. Each call constructs a new group and
    ''' adds it, so calling it more than once registers another group with the same entries.
    ''' </summary>
    Private Sub ListOlapMemberFunctions()

        ' Reused for every entry. A fresh instance is assigned before each block of property
        ' assignments, so each block fills in a new object rather than the one just added to the
        ' group.
        Dim oPivotQueryFunction As PivotQueryFunction
        ' Holds the single group that every entry below is constructed against and added to.
        Dim oPivotQueryFunctionGroup As PivotQueryFunctionGroup

        ' The group is built with Me as its first argument and the same text for all three string
        ' arguments. It is typed as a server group, matching the FuntionTypeEnum.Server given to
        ' each entry.
        oPivotQueryFunctionGroup = New PivotQueryFunctionGroup(Me, "Member Functions", _
            "Member Functions", "Member Functions", FunctionGroupTypeEnum.Server)


        ' Add member functions

        oPivotQueryFunction = New PivotQueryFunction(oPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        ' Each entry follows the same sequence: construct it with the group and the server type,
        ' set Name and DisplayName to the same text, then set Description, Syntax, Comment and
        ' Example, and finally add it to the group's PivotQueryFunctions. Skipping the Add leaves
        ' a configured entry that never reaches the group.
        oPivotQueryFunction.Name = "Ancestor"
        oPivotQueryFunction.DisplayName = "Ancestor"
        oPivotQueryFunction.Description = _
           "Returns the ancestor of a member at a specified level."
        ' In the Syntax strings, text between « and » marks an argument slot; here the slots are a
        ' member and then a level.
        oPivotQueryFunction.Syntax = "Ancestor(«Member», «Level»)"
        oPivotQueryFunction.Comment = _
            "An ancestor member."
        ' Worked example: with levels Country, State and City, asking for Seattle's ancestor at
        ' Country climbs two levels to USA, while asking at State climbs one level to Washington.
        oPivotQueryFunction.Example = _
            "If the Geography dimension includes levels Country, State, and City, then the following functions return the following values.<BR><BR>Function  Ancestor(Seattle, Country) returns USA<BR>Function  Ancestor(Seattle, State) returns Washington"
        'add the function
        oPivotQueryFunctionGroup.PivotQueryFunctions.Add(oPivotQueryFunction)

        oPivotQueryFunction = New PivotQueryFunction(oPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        oPivotQueryFunction.Name = "ClosingPeriod"
        oPivotQueryFunction.DisplayName = "ClosingPeriod"
        oPivotQueryFunction.Description = _
           "Returns the last sibling among the descendants of a member at a level."
        ' Square brackets in this template mark optional arguments. They are nested, so the member
        ' can be given only when the level is; ClosingPeriod() with neither argument is also a
        ' form the text allows.
        oPivotQueryFunction.Syntax = "ClosingPeriod([«Level»[, «Member»]])"
        oPivotQueryFunction.Comment = _
            "A member."
        oPivotQueryFunction.Example = _
            "ClosingPeriod(Month, [1991]) returns [1991].December."
        'add the function
        oPivotQueryFunctionGroup.PivotQueryFunctions.Add(oPivotQueryFunction)

        oPivotQueryFunction = New PivotQueryFunction(oPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        oPivotQueryFunction.Name = "Cousin"
        oPivotQueryFunction.DisplayName = "Cousin"
        oPivotQueryFunction.Description = _
           "Returns the member with the same relative position under a member as the member specified."
        oPivotQueryFunction.Syntax = "Cousin(«Member1», «Member2»)"
        oPivotQueryFunction.Comment = _
            "A member."
        ' March holds the same relative position under 1996 as the result holds under 1994, which
        ' is how the example arrives at [1994].March.
        oPivotQueryFunction.Example = _
            "Cousin([1996].March, [1994]) <BR><BR>This example yields the member [1994].March."
        'add the function
        oPivotQueryFunctionGroup.PivotQueryFunctions.Add(oPivotQueryFunction)

        oPivotQueryFunction = New PivotQueryFunction(oPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        oPivotQueryFunction.Name = "CurrentMember"
        oPivotQueryFunction.DisplayName = "CurrentMember"
        oPivotQueryFunction.Description = _
            "Returns the current member along a dimension during an iteration."
        ' Functions written after a dot, such as «Dimension».CurrentMember, are documented as
        ' properties of their first argument rather than as calls with parentheses.
        oPivotQueryFunction.Syntax = "«Dimension».CurrentMember"
        oPivotQueryFunction.Comment = _
            "During an iteration through a set of dimension members, at each step in the iteration the member being operated upon is the current member. This function returns that member."
        ' The example depends on iteration context: it combines the last month of Time with
        ' whichever measure is current, which is Sales in this case.
        oPivotQueryFunction.Example = _
            "If the CurrentMember for the Measures dimension is Sales, then: <BR><BR>Maximum(Time.Month.members) * Measures.CurrentMember returns the value for the last month in the Sales column."
        'add the function
        oPivotQueryFunctionGroup.PivotQueryFunctions.Add(oPivotQueryFunction)

        oPivotQueryFunction = New PivotQueryFunction(oPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        oPivotQueryFunction.Name = "DataMember"
        oPivotQueryFunction.DisplayName = "DataMember"
        oPivotQueryFunction.Description = _
           "Returns the system-generated data member that is associated with a nonleaf member of a dimension."
        oPivotQueryFunction.Syntax = "«Member».DataMember"
        oPivotQueryFunction.Comment = _
            "Returns «Member» if «Member» is a leaf member, or if the nonleaf member does not have an associated data member."
        ' The example is built in two steps. The first assignment replaces any earlier Example
        ' value with the lead sentence, and the second appends the expression after the <BR> tag
        ' that separates the two lines.
        oPivotQueryFunction.Example = _
            "The following example returns the data member for the [Location].[UK] nonleaf member:<BR>"
        oPivotQueryFunction.Example = oPivotQueryFunction.Example & _
            "[Location].[UK].DataMember"
        'add the function
        oPivotQueryFunctionGroup.PivotQueryFunctions.Add(oPivotQueryFunction)

        ' Maps a member of one hierarchy to its equivalent in another. The example takes day 12 of
        ' January 1999 from the Calendar hierarchy to the same day in Fiscal Year, where it sits
        ' under Qtr1.
        oPivotQueryFunction = New PivotQueryFunction(oPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        oPivotQueryFunction.Name = "LinkMember"
        oPivotQueryFunction.DisplayName = "LinkMember"
        oPivotQueryFunction.Description = _
           "Returns the member equivalent to a specified member in a specified hierarchy."
        oPivotQueryFunction.Syntax = "LinkMember(«Member», «Hierarchy»)"
        oPivotQueryFunction.Comment = _
            "Returns «Member» if «Member» is a leaf member, or if the nonleaf member does not have an associated data member."
        oPivotQueryFunction.Example = _
            "The following example returns [Fiscal Year].[1999].[Qtr1].[Jan].[12]:<BR>"
        oPivotQueryFunction.Example = oPivotQueryFunction.Example & _
            "LinkMember([Calendar].[1999].[Jan].[12], [Fiscal Year])"
        'add the function
        oPivotQueryFunctionGroup.PivotQueryFunctions.Add(oPivotQueryFunction)

        ' The example resolves Time.DefaultMember to the All-Time member at the (All) level.
        oPivotQueryFunction = New PivotQueryFunction(oPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        oPivotQueryFunction.Name = "DefaultMember"
        oPivotQueryFunction.DisplayName = "DefaultMember"
        oPivotQueryFunction.Description = _
           "Returns the default member of a dimension."
        oPivotQueryFunction.Syntax = "«Dimension».DefaultMember"
        oPivotQueryFunction.Comment = _
            "A member."
        oPivotQueryFunction.Example = _
            "If the Time dimension has levels (All), Year, Quarter, and Month, and member All-Time, then:<BR><BR> Time.DefaultMember returns All-Time."
        'add the function
        oPivotQueryFunctionGroup.PivotQueryFunctions.Add(oPivotQueryFunction)

        ' Here and for LastChild, the Comment text calls the result a level member, unlike the
        ' plain member wording that many other entries use.
        oPivotQueryFunction = New PivotQueryFunction(oPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        oPivotQueryFunction.Name = "FirstChild"
        oPivotQueryFunction.DisplayName = "FirstChild"
        oPivotQueryFunction.Description = _
           "Returns the first child of a member."
        oPivotQueryFunction.Syntax = "«Member».FirstChild"
        oPivotQueryFunction.Comment = _
            "A level member."
        oPivotQueryFunction.Example = _
            "If the Time dimension has levels (All), Year, Quarter, and Month, and member All-Time, then:<BR><BR> Time.DefaultMember returns All-Time."
        'add the function
        oPivotQueryFunctionGroup.PivotQueryFunctions.Add(oPivotQueryFunction)

        ' Worked example: with quarters as the parent level, May's quarter holds April, May and
        ' June. FirstSibling therefore gives April, and LastSibling below gives June.
        oPivotQueryFunction = New PivotQueryFunction(oPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        oPivotQueryFunction.Name = "FirstSibling"
        oPivotQueryFunction.DisplayName = "FirstSibling"
        oPivotQueryFunction.Description = _
           "Returns the first child of the parent of a member."
        oPivotQueryFunction.Syntax = "«Member».FirstSibling"
        oPivotQueryFunction.Comment = _
            "A member."
        oPivotQueryFunction.Example = _
            "May.FirstSibling returns April (assuming that the parent level is quarters)."
        'add the function
        oPivotQueryFunctionGroup.PivotQueryFunctions.Add(oPivotQueryFunction)

        oPivotQueryFunction = New PivotQueryFunction(oPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        oPivotQueryFunction.Name = "Item"
        oPivotQueryFunction.DisplayName = "Item"
        oPivotQueryFunction.Description = _
           "Returns a member from a tuple."
        oPivotQueryFunction.Syntax = "«Tuple».Item(«Numeric Expression»)"
        oPivotQueryFunction.Comment = _
           "A member."
        ' Item takes a zero-based position, so Item(0) selects the first element: [1996] from the
        ' year members, and ([1994],Sales) from the three-tuple set. The two literals are joined
        ' with & into one Example string.
        oPivotQueryFunction.Example = _
           "Time.Year.Members.Item(0) returns [1996] <BR><BR> or <BR><BR>" & _
           "{([1994],Sales), ([1995],Sales), ([1996],Sales)}.Item(0) returns ([1994],Sales)."
        'add the function
        oPivotQueryFunctionGroup.PivotQueryFunctions.Add(oPivotQueryFunction)

        oPivotQueryFunction = New PivotQueryFunction(oPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        oPivotQueryFunction.Name = "Lag"
        oPivotQueryFunction.DisplayName = "Lag"
        oPivotQueryFunction.Description = _
           "Returns a member prior to the specified member along the member's dimension."
        oPivotQueryFunction.Syntax = "«Member».Lag(«Numeric Expression»)"
        oPivotQueryFunction.Comment = _
            "A member."
        ' Worked example: Lag(3) counts three months back across the year boundary, from February
        ' to January to December to November, landing on [1994].November.
        oPivotQueryFunction.Example = _
            "If the levels in the Time dimension include Year and Month, then: <BR><BR>[1995].February.Lag(3) returns [1994].November"
        'add the function
        oPivotQueryFunctionGroup.PivotQueryFunctions.Add(oPivotQueryFunction)

        oPivotQueryFunction = New PivotQueryFunction(oPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        oPivotQueryFunction.Name = "LastChild"
        oPivotQueryFunction.DisplayName = "LastChild"
        oPivotQueryFunction.Description = _
          "Returns the last child of a member."
        oPivotQueryFunction.Syntax = "«Member».LastChild"
        oPivotQueryFunction.Comment = _
            "A level member."
        oPivotQueryFunction.Example = _
            "If a Time dimension includes Year, Quarter, Month, Week, and Day, then: <BR><BR>1995.LastChild returns December."
        'add the function
        oPivotQueryFunctionGroup.PivotQueryFunctions.Add(oPivotQueryFunction)

        oPivotQueryFunction = New PivotQueryFunction(oPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        oPivotQueryFunction.Name = "LastSibling"
        oPivotQueryFunction.DisplayName = "LastSibling"
        oPivotQueryFunction.Description = _
          "Returns the last child of the parent of a member."
        oPivotQueryFunction.Syntax = "«Member».LastSibling"
        oPivotQueryFunction.Comment = _
            "A member."
        oPivotQueryFunction.Example = _
            "May.LastSibling returns June (assuming that the parent level is quarters)."
        'add the function
        oPivotQueryFunctionGroup.PivotQueryFunctions.Add(oPivotQueryFunction)

        oPivotQueryFunction = New PivotQueryFunction(oPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        oPivotQueryFunction.Name = "Lead"
        oPivotQueryFunction.DisplayName = "Lead"
        oPivotQueryFunction.Description = _
           "Returns a member further along the specified member's dimension."
        oPivotQueryFunction.Syntax = "«Member».Lead(«Numeric Expression»)"
        oPivotQueryFunction.Comment = _
           "A member."
        ' Lead mirrors Lag. Lead(3) from [1994].November moves forward through December and
        ' January to [1995].February, which reverses the Lag example above.
        oPivotQueryFunction.Example = _
           "If the levels in the Time dimension include Year and Month, then: <BR><BR>[1994].November.Lead(3) returns [1995].February."
        'add the function
        oPivotQueryFunctionGroup.PivotQueryFunctions.Add(oPivotQueryFunction)

        oPivotQueryFunction = New PivotQueryFunction(oPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        oPivotQueryFunction.Name = "Members"
        oPivotQueryFunction.DisplayName = "Members"
        oPivotQueryFunction.Description = _
           "Returns the set of all members that belong to a specified dimension, hierarchy or level."
        ' The | character separates three alternative forms. The template lists the dimension,
        ' hierarchy and level variants in one string rather than as separate entries.
        oPivotQueryFunction.Syntax = "«Dimension».Members | «Hierarchy».Members | «Level».Members"
        oPivotQueryFunction.Comment = _
            "A set of members or levels."
        oPivotQueryFunction.Example = _
            "Geography.Members returns the set of all members in the Geography dimension.<BR><BR>Time.Quarterly.Members returns the set of all members in the Quarters hierarchy of the Time dimension.<BR><BR>If the Year level contains [1994], [1995], and [1996], then: <BR><BR> Year.Members returns the set {[1994], [1995], [1996]}."
        'add the function
        oPivotQueryFunctionGroup.PivotQueryFunctions.Add(oPivotQueryFunction)

        oPivotQueryFunction = New PivotQueryFunction(oPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        oPivotQueryFunction.Name = "NextMember"
        oPivotQueryFunction.DisplayName = "NextMember"
        oPivotQueryFunction.Description = _
          "Returns the next member in the level that contains a specified member."
        oPivotQueryFunction.Syntax = "«Member».NextMember"
        oPivotQueryFunction.Comment = _
            "A member."
        ' NextMember and PrevMember step one position within the same level, so [1994] moves
        ' forward to [1995] and [1996] moves back to [1995].
        oPivotQueryFunction.Example = _
            "If the Year level consists of 1994, 1995, and 1996, then: <BR><BR> [1994].NextMember returns [1995]."
        'add the function
        oPivotQueryFunctionGroup.PivotQueryFunctions.Add(oPivotQueryFunction)

        oPivotQueryFunction = New PivotQueryFunction(oPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        oPivotQueryFunction.Name = "OpeningPeriod"
        oPivotQueryFunction.DisplayName = "OpeningPeriod"
        oPivotQueryFunction.Description = _
           "Returns the first sibling among the descendants of a member at a level."
        ' OpeningPeriod shares ClosingPeriod's optional-argument template and returns the opposite
        ' end: January of [1991] instead of December.
        oPivotQueryFunction.Syntax = "OpeningPeriod([«Level»[, «Member»]])"
        oPivotQueryFunction.Comment = _
            "A member."
        oPivotQueryFunction.Example = _
            "OpeningPeriod(Month, [1991]) returns [1991].January."
        'add the function
        oPivotQueryFunctionGroup.PivotQueryFunctions.Add(oPivotQueryFunction)

        oPivotQueryFunction = New PivotQueryFunction(oPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        oPivotQueryFunction.Name = "ParallelPeriod"
        oPivotQueryFunction.DisplayName = "ParallelPeriod"
        oPivotQueryFunction.Description = _
           "Returns a member from a prior period in the same relative position as a specified member."
        ' The template is split over two literals joined with &. The resulting string nests three
        ' optional arguments: a level, then a count, then a member.
        oPivotQueryFunction.Syntax = "ParallelPeriod([«Level»[, «Numeric Expression»" & _
                                                       "[, «Member»]]])"
        oPivotQueryFunction.Comment = _
            "A member."
        ' Worked example: a count of 2 at the Year level moves [96 Qtr 3] back two years to [94
        ' Qtr 3] and keeps the quarter position.
        oPivotQueryFunction.Example = _
            "ParallelPeriod(Year, 2, [96 Qtr 3]) returns [94 Qtr 3] <BR><BR>"
        ' Each following line appends to Example, so the remaining forms must stay in this order.
        ' Replacing an & with a plain assignment would drop everything written before it.
        oPivotQueryFunction.Example = oPivotQueryFunction.Example & _
            "ParallelPeriod(Year,2) returns the parallel period of Time.CurrentMember, two years ago. "
        oPivotQueryFunction.Example = oPivotQueryFunction.Example & _
            "That is, if Time.CurrentMember is [1993June], then the returned member is [1991June]. <BR><BR>"
        oPivotQueryFunction.Example = oPivotQueryFunction.Example & _
            "ParallelPeriod(Year) returns the parallel period of Time.CurrentMember from last year. "
        oPivotQueryFunction.Example = oPivotQueryFunction.Example & _
            "That is, if Time.CurrentMember is [1993June], then the returned member is [1992June]. <BR><BR> "
        ' With no arguments, the level defaults to the parent of the current member. [1993June] is
        ' third in Quarter2, so the same position in the prior sibling Quarter1 is [1993March].
        oPivotQueryFunction.Example = oPivotQueryFunction.Example & _
            "ParallelPeriod() <BR> For example, if Time.CurrentMember is [1993June], then the returned member is [1993March]. "
        oPivotQueryFunction.Example = oPivotQueryFunction.Example & _
            "The parent of ([1993June] is Quarter2, whose immediately prior sibling is Quarter1, in which the parallel period is [1993March]."
        'add the function
        oPivotQueryFunctionGroup.PivotQueryFunctions.Add(oPivotQueryFunction)

        ' Worked example: with State below Country, California's parent one level up is USA.
        oPivotQueryFunction = New PivotQueryFunction(oPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        oPivotQueryFunction.Name = "Parent"
        oPivotQueryFunction.DisplayName = "Parent"
        oPivotQueryFunction.Description = _
           "Returns the parent of a member."
        oPivotQueryFunction.Syntax = "«Member».Parent"
        oPivotQueryFunction.Comment = _
            "A member in the same dimension, one level higher than the specified member. If the specified member is not "
        oPivotQueryFunction.Example = _
            "If the Geography dimension includes State and Country, then California.Parent returns USA."
        'add the function
        oPivotQueryFunctionGroup.PivotQueryFunctions.Add(oPivotQueryFunction)

        oPivotQueryFunction = New PivotQueryFunction(oPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        oPivotQueryFunction.Name = "PrevMember"
        oPivotQueryFunction.DisplayName = "PrevMember"
        oPivotQueryFunction.Description = _
           "Returns the previous member in the level that contains a specified member."
        oPivotQueryFunction.Syntax = "«Member».PrevMember"
        oPivotQueryFunction.Comment = _
            "A member."
        oPivotQueryFunction.Example = _
            "[1996].PrevMember returns [1995]."
        'add the function
        oPivotQueryFunctionGroup.PivotQueryFunctions.Add(oPivotQueryFunction)

        ' StrToMember turns text into a member reference, so its example passes the member name as
        ' a quoted string.
        oPivotQueryFunction = New PivotQueryFunction(oPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        oPivotQueryFunction.Name = "StrToMember"
        oPivotQueryFunction.DisplayName = "StrToMember"
        oPivotQueryFunction.Description = _
           "Returns a member from a string expression in Multidimensional Expressions (MDX) format."
        oPivotQueryFunction.Syntax = "StrToMember(«String Expression»)"
        oPivotQueryFunction.Comment = _
            "The StrToMember function is typically employed with user-defined functions"
        ' The member name is wrapped in single quotes inside the VB string literal, so no doubled
        ' double quotes are needed.
        oPivotQueryFunction.Example = _
            "The following example returns the member Time.[1996]:<BR>"
        oPivotQueryFunction.Example = oPivotQueryFunction.Example & _
            "StrToMember('Time.[1996]')"
        'add the function
        oPivotQueryFunctionGroup.PivotQueryFunctions.Add(oPivotQueryFunction)

        ' Here the Comment carries a full scenario rather than a short result note, and Example
        ' pairs two expressions that the text presents as equivalent.
        oPivotQueryFunction = New PivotQueryFunction(oPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        oPivotQueryFunction.Name = "ValidMeasure"
        oPivotQueryFunction.DisplayName = "ValidMeasure"
        oPivotQueryFunction.Description = _
            "Returns a valid measure in a virtual cube by forcing inapplicable dimensions to their top level."
        oPivotQueryFunction.Syntax = "ValidMeasure(«Tuple»)"
        oPivotQueryFunction.Comment = _
            "Consider a virtual cube named ExchSales derived from cubes Sales and ExchRate. The Sales cube contains dimensions Time, Products, and Customers, and the measure Sale in dollars. The ExchRate cube contains dimensions Time and Currency, and the measure Rate. To create a calculated member YenSale that returns the value of each sale in Yen, the (All) level must be specified for each dimension not present in the ExchRate cube for there to be a value present in the virtual cube cell. This can be cumbersome for virtual cubes where a number of dimensions are not common between the underlying cubes. The ValidMeasure function ensures the measure's value is taken from the appropriate cell at the (All) level for each dimension not in common. "
        ' The first expression writes out the (All) members for Products and Customers by hand.
        ' The second leaves that step to ValidMeasure, which is the saving the Comment describes.
        oPivotQueryFunction.Example = _
            "The following two MDX expressions are equivalent: <BR><BR> YenSale = Sum({Descendants(Time.CurrentMember, Day}}, Sale * (Currency.Yen, AllProducts, AllCustomers)) <BR><BR> YenSale = Sum({Descendants(Time.CurrentMember, Day}}, Sale * ValidMeasure(Currency.Yen)) "
        'add the function
        oPivotQueryFunctionGroup.PivotQueryFunctions.Add(oPivotQueryFunction)

        ' Runs last, after every entry has been added, so the group reaches the client's
        ' collection complete.
        mvarPivotQueryFunctionGroups.Add(oPivotQueryFunctionGroup)

    End Sub

#End Region
End Class
End Namespace
