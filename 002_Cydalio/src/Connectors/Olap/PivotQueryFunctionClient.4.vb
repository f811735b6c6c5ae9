' Builds the catalogue of numeric server-side query functions and registers it with this client as
' one function group. A single method creates the group, then creates one function entry at a time
' in the same repeated pattern: construct the entry with the group, fill its text properties, and
' append it to the group's PivotQueryFunctions list. Only after every entry has been appended is
' the finished group added to the client-wide mvarPivotQueryFunctionGroups collection. Every entry
' here is created with FuntionTypeEnum.Server, and the group with FunctionGroupTypeEnum.Server.
' All values are fixed literals, so the method's output depends on no input or outside state.
Namespace Connectors.Olap
Partial Public Class PivotQueryFunctionClient
    Implements IPivotQueryFunctionClient

#Region "Numeric Functions"
    ''' <summary>
    ''' Fills one new group with the numeric function entries and appends that group to
    ''' mvarPivotQueryFunctionGroups. Nothing is read from the server; each entry's Name,
    ''' DisplayName, Description, Syntax, Comment and Example come from the literals below. Each
    ''' call builds a fresh group object and adds it again, so calling it twice puts two groups with
    ''' the same titles into the collection.
    ''' </summary>
    Private Sub ListOlapNumericFunctions()
        ' One variable is reused for every entry: each block assigns it a new PivotQueryFunction.
        ' The previous entry is only kept because its Add call ran before the next New.
        Dim newFunction As PivotQueryFunction
        ' Holds the group for the whole method. Each entry receives this same instance in its
        ' constructor and is appended to its PivotQueryFunctions list.
        Dim newFunctionGroup As PivotQueryFunctionGroup

        ' The group gets a reference to this client (Me), the same "Numeric Functions" text in all
        ' three string arguments, and the Server group type. It is created before any entry
        ' because each entry's constructor needs it.
        newFunctionGroup = New PivotQueryFunctionGroup(Me, "Numeric Functions", "Numeric Functions", "Numeric Functions", FunctionGroupTypeEnum.Server)

        ' Aggregate
        newFunction = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        ' Name and DisplayName are set separately. For most entries they match, but the Count
        ' entries further down show that Name can carry extra text while DisplayName stays short.
        newFunction.Name = "Aggregate"
        newFunction.DisplayName = "Aggregate"
        newFunction.Description = "Returns a calculated value using the appropriate aggregate function, based on the aggregation type of the member."
        ' Syntax strings use a fixed notation: «…» marks a placeholder, square brackets mark an
        ' optional argument, "|" separates alternatives, and "..." marks repetition. New entries
        ' should follow the same convention.
        newFunction.Syntax = "Aggregate(«Set»[, «Numeric Expression»])"
        newFunction.Comment = ""
        ' The Example text is built by appending fragments with &=. Each fragment ends in "<br>",
        ' so the stored string holds HTML-style line breaks. For example, after the first two
        ' lines it reads "Aggregate(<br>PeriodsToDate(<br>".
        newFunction.Example = "Aggregate(<br>"
        newFunction.Example &= "PeriodsToDate(<br>"
        newFunction.Example &= "[Date].[Calendar].[Calendar Semester],[Date].[Calendar].[Month].[August 2003]<br>"
        newFunction.Example &= ")<br>"
        ' A fragment holding only "<br>" adds an empty line. That blank line separates the first
        ' example from the second one in the same Example string.
        newFunction.Example &= "<br>"
        newFunction.Example &= "Aggregate(<br>"
        newFunction.Example &= "{[Geography].[State-Province].&[WA]&[US],<br>"
        newFunction.Example &= "[Geography].[State-Province].&[OR]&[US] }<br>"
        newFunction.Example &= ")<br>"
        ' Appends the finished entry to the group. This must happen before the next New reassigns
        ' newFunction; otherwise the entry is dropped and never appears in the group.
        newFunctionGroup.PivotQueryFunctions.Add(newFunction)

        ' Avg
        newFunction = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        newFunction.Name = "Avg"
        newFunction.DisplayName = "Avg"
        newFunction.Description = "Returns the average value of a numeric expression evaluated over a set."
        newFunction.Syntax = "Avg(«Set»[, «Numeric Expression»])"
        newFunction.Comment = ""
        ' Comment and Example are assigned on every entry, even when they are empty, so each entry
        ' has all of its text properties set by this method.
        newFunction.Example = ""
        newFunctionGroup.PivotQueryFunctions.Add(newFunction)

        ' CalculationCurrentPass
        newFunction = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        newFunction.Name = "CalculationCurrentPass"
        newFunction.DisplayName = "CalculationCurrentPass"
        newFunction.Description = "Returns the current calculation pass of a cube for the specified query context."
        ' An empty pair of parentheses in Syntax shows a function that takes no arguments, as
        ' opposed to the property-style entries that have no parentheses at all.
        newFunction.Syntax = "CalculationCurrentPass()"
        newFunction.Comment = ""
        newFunction.Example = ""
        newFunctionGroup.PivotQueryFunctions.Add(newFunction)

        ' CalculationPassValue
        newFunction = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        newFunction.Name = "CalculationPassValue"
        newFunction.DisplayName = "CalculationPassValue"
        newFunction.Description = "Returns the value of a Multidimensional Expressions (MDX) expression evaluated over the specified calculation pass of a cube."
        ' Two required placeholders are followed by one optional «Access Flag» in brackets. This
        ' shows that optional arguments come after the required ones in the bracket notation.
        newFunction.Syntax = "CalculationPassValue(«Numeric Expression», «Pass Value»[, «Access Flag»])"
        newFunction.Comment = ""
        newFunction.Example = ""
        newFunctionGroup.PivotQueryFunctions.Add(newFunction)

        ' CoalesceEmpty
        newFunction = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        newFunction.Name = "CoalesceEmpty"
        newFunction.DisplayName = "CoalesceEmpty"
        newFunction.Description = "Returns the first non-empty numeric expression in a list of parameters."
        ' The trailing "..." after the bracketed argument means the optional numeric expression
        ' may repeat. The catalogue records this only as text; nothing here checks the argument
        ' count.
        newFunction.Syntax = "CoalesceEmpty(«Numeric Expression»[, «Numeric Expression»]...)"
        newFunction.Comment = ""
        ' A single-line Example needs no "<br>" fragments. It is set in one assignment instead of
        ' being built with &=.
        newFunction.Example = "CoalesceEmpty(Measures.CurrentMember, -99)"
        newFunctionGroup.PivotQueryFunctions.Add(newFunction)

        ' Correlation
        newFunction = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        newFunction.Name = "Correlation"
        newFunction.DisplayName = "Correlation"
        newFunction.Description = "Returns the correlation of two series evaluated over a set."
        newFunction.Syntax = "Correlation(«Set», «Numeric Expression»[, «Numeric Expression»])"
        newFunction.Comment = ""
        newFunction.Example = ""
        newFunctionGroup.PivotQueryFunctions.Add(newFunction)

        ' Count - Dimension
        newFunction = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        ' Four entries share DisplayName "Count" and differ only by Name ("Count - Dimension",
        ' "Count - Level", "Count - Set - Syntax 1", "Count - Set - Syntax 2"). Anything that has
        ' to tell these entries apart must use Name, not DisplayName.
        newFunction.Name = "Count - Dimension"
        newFunction.DisplayName = "Count"
        newFunction.Description = "Returns the number of dimensions in a cube, including the [Measures] dimension."
        ' This Syntax is a property access with no parentheses. It is not written as a call like
        ' the other entries.
        newFunction.Syntax = "Dimensions.Count"
        newFunction.Comment = ""
        newFunction.Example = ""
        newFunctionGroup.PivotQueryFunctions.Add(newFunction)

        ' Count - Level
        newFunction = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        newFunction.Name = "Count - Level"
        newFunction.DisplayName = "Count"
        newFunction.Description = "Returns the number of levels in a dimension or hierarchy, including the [All] level if applicable."
        ' The leading "«Dimension»|«Hierarchy»" says that either placeholder may come before
        ' ".Levels.Count". Here "|" separates alternative placeholders, not argument flags.
        newFunction.Syntax = "«Dimension»|«Hierarchy».Levels.Count"
        newFunction.Comment = ""
        newFunction.Example = ""
        newFunctionGroup.PivotQueryFunctions.Add(newFunction)

        ' Count - Set - Syntax 1
        newFunction = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        newFunction.Name = "Count - Set - Syntax 1"
        newFunction.DisplayName = "Count"
        newFunction.Description = "Returns the number of cells in a set. This syntax allows empty cells to be excluded or included with the use of the ExcludeEmpty or IncludeEmpty flags, respectively."
        ' The bracketed part offers the two literal flags as alternatives inside one optional
        ' argument. So Count(set), Count(set, ExcludeEmpty) and Count(set, IncludeEmpty) all match
        ' this text.
        newFunction.Syntax = "Count(«Set»[, ExcludeEmpty | IncludeEmpty])"
        newFunction.Comment = ""
        ' The Example for Syntax 1 is written in call form. The Syntax 2 entry below describes the
        ' same count in property form, and its Example is that property form.
        newFunction.Example = "Count({Time.Month.Members})"
        newFunctionGroup.PivotQueryFunctions.Add(newFunction)

        ' Count - Set - Syntax 2
        newFunction = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        newFunction.Name = "Count - Set - Syntax 2"
        newFunction.DisplayName = "Count"
        newFunction.Description = "Returns the number of cells in a set, with empty cells included."
        ' Same DisplayName as the entry above. Its Syntax uses member access on the set instead of
        ' a call, which is the only thing that tells the two Count-set entries apart apart from
        ' Name and Description.
        newFunction.Syntax = "«Set».Count"
        newFunction.Comment = ""
        newFunction.Example = "Time.Month.Members.Count"
        newFunctionGroup.PivotQueryFunctions.Add(newFunction)

        ' Covariance
        newFunction = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        newFunction.Name = "Covariance"
        newFunction.DisplayName = "Covariance"
        newFunction.Description = "Returns the population covariance of two series evaluated over a set, using the biased population formula."
        newFunction.Syntax = "Covariance(«Set», «Numeric Expression»[, «Numeric Expression»])"
        newFunction.Comment = ""
        newFunction.Example = ""
        newFunctionGroup.PivotQueryFunctions.Add(newFunction)

        ' CovarianceN
        newFunction = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        newFunction.Name = "CovarianceN"
        newFunction.DisplayName = "CovarianceN"
        newFunction.Description = "Returns the sample covariance of two series evaluated over a set, using the unbiased population formula."
        newFunction.Syntax = "CovarianceN(«Set», «Numeric Expression»[, «Numeric Expression»])"
        newFunction.Comment = ""
        newFunction.Example = ""
        newFunctionGroup.PivotQueryFunctions.Add(newFunction)

        ' DistinctCount
        newFunction = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        newFunction.Name = "DistinctCount"
        newFunction.DisplayName = "DistinctCount"
        newFunction.Description = "Returns the number of distinct, non-empty tuples in a set."
        newFunction.Syntax = "DistinctCount(«Set»)"
        newFunction.Comment = ""
        newFunction.Example = ""
        newFunctionGroup.PivotQueryFunctions.Add(newFunction)

        ' IIf (Numeric)
        newFunction = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        ' The section comment says "IIf (Numeric)", but Name and DisplayName are plain "IIf" with
        ' no suffix. This differs from the Count entries, which put their variant text into Name.
        newFunction.Name = "IIf"
        newFunction.DisplayName = "IIf"
        newFunction.Description = "Returns one of two numeric or string values determined by a logical test."
        newFunction.Syntax = "IIf(«Logical Expression», «Numeric Expression1», «Numeric Expression2»)"
        newFunction.Comment = ""
        newFunction.Example = ""
        newFunctionGroup.PivotQueryFunctions.Add(newFunction)

        ' LinRegIntercept
        newFunction = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        newFunction.Name = "LinRegIntercept"
        newFunction.DisplayName = "LinRegIntercept"
        newFunction.Description = "Calculates the linear regression of a set and returns the value of b in the regression line y = ax + b."
        newFunction.Syntax = "LinRegIntercept(«Set», «Numeric Expression»[, «Numeric Expression»])"
        newFunction.Comment = ""
        newFunction.Example = ""
        newFunctionGroup.PivotQueryFunctions.Add(newFunction)

        ' LinRegPoint
        newFunction = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        newFunction.Name = "LinRegPoint"
        newFunction.DisplayName = "LinRegPoint"
        newFunction.Description = "Calculates the linear regression of a set and returns the value of y in the regression line y = ax + b."
        ' Unlike the other LinReg entries, this Syntax begins with a numeric expression before
        ' «Set». The Syntax text is stored as written and is not derived from the other entries.
        newFunction.Syntax = "LinRegPoint(«Numeric Expression», «Set», «Numeric Expression»[, «Numeric Expression»])"
        newFunction.Comment = ""
        newFunction.Example = ""
        newFunctionGroup.PivotQueryFunctions.Add(newFunction)

        ' LinRegR2
        newFunction = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        newFunction.Name = "LinRegR2"
        newFunction.DisplayName = "LinRegR2"
        newFunction.Description = "Calculates the linear regression of a set and returns R2 (the coefficient of determination)."
        newFunction.Syntax = "LinRegR2(«Set», «Numeric Expression»[, «Numeric Expression»])"
        newFunction.Comment = ""
        newFunction.Example = ""
        newFunctionGroup.PivotQueryFunctions.Add(newFunction)

        ' LinRegSlope
        newFunction = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        newFunction.Name = "LinRegSlope"
        newFunction.DisplayName = "LinRegSlope"
        newFunction.Description = "Calculates the linear regression of a set and returns the value of a in the regression line y = ax + b."
        newFunction.Syntax = "LinRegSlope(«Set», «Numeric Expression»[, «Numeric Expression»])"
        newFunction.Comment = ""
        newFunction.Example = ""
        newFunctionGroup.PivotQueryFunctions.Add(newFunction)

        ' LinRegVariance
        newFunction = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        newFunction.Name = "LinRegVariance"
        newFunction.DisplayName = "LinRegVariance"
        newFunction.Description = "Calculates the linear regression of a set and returns the variance associated with the regression line y = ax + b."
        newFunction.Syntax = "LinRegVariance(«Set», «Numeric Expression»[, «Numeric Expression»])"
        newFunction.Comment = ""
        newFunction.Example = ""
        newFunctionGroup.PivotQueryFunctions.Add(newFunction)

        ' LookupCube
        newFunction = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        newFunction.Name = "LookupCube"
        newFunction.DisplayName = "LookupCube"
        newFunction.Description = "Returns the value of a Multidimensional Expressions (MDX) expression evaluated over another specified cube in the same database."
        newFunction.Syntax = "LookupCube(«Cube String», «Numeric Expression»)"
        newFunction.Comment = ""
        newFunction.Example = ""
        newFunctionGroup.PivotQueryFunctions.Add(newFunction)

        ' Max
        newFunction = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        newFunction.Name = "Max"
        newFunction.DisplayName = "Max"
        newFunction.Description = "Returns the maximum value of a numeric expression evaluated over a set."
        newFunction.Syntax = "Max(«Set»[, «Numeric Expression»])"
        newFunction.Comment = ""
        newFunction.Example = ""
        newFunctionGroup.PivotQueryFunctions.Add(newFunction)

        ' Median
        newFunction = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        newFunction.Name = "Median"
        newFunction.DisplayName = "Median"
        newFunction.Description = "Returns the median value of a numeric expression evaluated over a set."
        newFunction.Syntax = "Median(«Set»[, «Numeric Expression»])"
        newFunction.Comment = ""
        newFunction.Example = ""
        newFunctionGroup.PivotQueryFunctions.Add(newFunction)

        ' Min
        newFunction = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        newFunction.Name = "Min"
        newFunction.DisplayName = "Min"
        newFunction.Description = "Returns the minimum value of a numeric expression evaluated over a set."
        newFunction.Syntax = "Min(«Set»[, «Numeric Expression»])"
        newFunction.Comment = ""
        newFunction.Example = ""
        newFunctionGroup.PivotQueryFunctions.Add(newFunction)

        ' Ordinal
        newFunction = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        newFunction.Name = "Ordinal"
        newFunction.DisplayName = "Ordinal"
        newFunction.Description = "Returns the zero-based ordinal value associated with a level."
        ' Another property-style entry with no call parentheses: the placeholder comes first, then
        ' ".Ordinal".
        newFunction.Syntax = "«Level».Ordinal"
        newFunction.Comment = ""
        newFunction.Example = ""
        newFunctionGroup.PivotQueryFunctions.Add(newFunction)

        ' Predict
        newFunction = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        newFunction.Name = "Predict"
        newFunction.DisplayName = "Predict"
        newFunction.Description = "Returns a value of a numeric expression evaluated over a data mining model."
        newFunction.Syntax = "Predict(«Mining Model Name», «Numeric Expression»)"
        newFunction.Comment = ""
        newFunction.Example = ""
        newFunctionGroup.PivotQueryFunctions.Add(newFunction)

        ' Rank
        newFunction = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        newFunction.Name = "Rank"
        newFunction.DisplayName = "Rank"
        ' The Description states that the rank is one-based. The Ordinal entry above states that
        ' its value is zero-based, so the two entries describe different numbering bases.
        newFunction.Description = "Returns the one-based rank of a specified tuple in a specified set."
        newFunction.Syntax = "Rank(«Tuple», «Set»[, «Calc Expression»])"
        newFunction.Comment = ""
        newFunction.Example = ""
        newFunctionGroup.PivotQueryFunctions.Add(newFunction)

        ' RollupChildren
        newFunction = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        newFunction.Name = "RollupChildren"
        newFunction.DisplayName = "RollupChildren"
        newFunction.Description = "Returns a value generated by rolling up the values of the children of a specified member using the specified unary operator."
        newFunction.Syntax = "RollupChildren(«Member», «String Expression»)"
        newFunction.Comment = ""
        newFunction.Example = ""
        newFunctionGroup.PivotQueryFunctions.Add(newFunction)

        ' Stddev
        newFunction = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        ' Name and the function word inside Syntax are independent literals. Here Name is "Stddev"
        ' while the Syntax text starts with "Stdev(", so code that compares them must not assume
        ' they match.
        newFunction.Name = "Stddev"
        newFunction.DisplayName = "Stddev"
        newFunction.Description = "Returns the sample standard deviation of a numeric expression evaluated over a set, using the unbiased population formula."
        newFunction.Syntax = "Stdev(«Set»[, «Numeric Expression»])"
        newFunction.Comment = ""
        newFunction.Example = ""
        newFunctionGroup.PivotQueryFunctions.Add(newFunction)

        ' StddevP
        newFunction = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        newFunction.Name = "StddevP"
        newFunction.DisplayName = "StddevP"
        newFunction.Description = "Returns the population standard deviation of a numeric expression evaluated over a set, using the biased population formula."
        newFunction.Syntax = "StdevP(«Set»[, «Numeric Expression»])"
        newFunction.Comment = ""
        newFunction.Example = ""
        newFunctionGroup.PivotQueryFunctions.Add(newFunction)

        ' Stdev
        newFunction = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        newFunction.Name = "Stdev"
        newFunction.DisplayName = "Stdev"
        ' This entry has the same Description and Syntax text as the Stddev entry above. The two
        ' differ only in Name and DisplayName.
        newFunction.Description = "Returns the sample standard deviation of a numeric expression evaluated over a set, using the unbiased population formula."
        newFunction.Syntax = "Stdev(«Set»[, «Numeric Expression»])"
        newFunction.Comment = ""
        newFunction.Example = ""
        newFunctionGroup.PivotQueryFunctions.Add(newFunction)

        ' StdevP
        newFunction = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        newFunction.Name = "StdevP"
        newFunction.DisplayName = "StdevP"
        ' Same Description and Syntax text as the StddevP entry above. Only Name and DisplayName
        ' set the two entries apart.
        newFunction.Description = "Returns the population standard deviation of a numeric expression evaluated over a set, using the biased population formula."
        newFunction.Syntax = "StdevP(«Set»[, «Numeric Expression»])"
        newFunction.Comment = ""
        newFunction.Example = ""
        newFunctionGroup.PivotQueryFunctions.Add(newFunction)

        ' StrToValue
        newFunction = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        newFunction.Name = "StrToValue"
        newFunction.DisplayName = "StrToValue"
        newFunction.Description = "Returns a value from a string expression."
        newFunction.Syntax = "StrToValue(«String Expression»)"
        newFunction.Comment = ""
        newFunction.Example = ""
        newFunctionGroup.PivotQueryFunctions.Add(newFunction)

        ' Sum
        newFunction = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        ' Entries are added in case-insensitive alphabetical order of Name. For example,
        ' "StrToValue" follows "StdevP" and "VarianceP" comes before "VarP". A new entry placed
        ' anywhere else would break that sequence in the group's list.
        newFunction.Name = "Sum"
        newFunction.DisplayName = "Sum"
        newFunction.Description = "Returns the sum of a numeric expression evaluated over a set."
        newFunction.Syntax = "Sum(«Set»[, «Numeric Expression»])"
        newFunction.Comment = ""
        newFunction.Example = ""
        newFunctionGroup.PivotQueryFunctions.Add(newFunction)

        ' Value
        newFunction = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        newFunction.Name = "Value"
        newFunction.DisplayName = "Value"
        newFunction.Description = "Returns the value of a measure."
        ' A property-style entry: the «Member» placeholder is followed by ".Value" with no
        ' parentheses.
        newFunction.Syntax = "«Member».Value"
        newFunction.Comment = ""
        newFunction.Example = ""
        newFunctionGroup.PivotQueryFunctions.Add(newFunction)

        ' Var
        newFunction = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        newFunction.Name = "Var"
        newFunction.DisplayName = "Var"
        newFunction.Description = "Returns the sample variance of a numeric expression evaluated over a set, using the unbiased population formula."
        newFunction.Syntax = "Var(«Set»[, «Numeric Expression»])"
        newFunction.Comment = ""
        newFunction.Example = ""
        newFunctionGroup.PivotQueryFunctions.Add(newFunction)

        ' Variance
        newFunction = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        newFunction.Name = "Variance"
        newFunction.DisplayName = "Variance"
        newFunction.Description = "Returns the sample variance of a numeric expression evaluated over a set, using the unbiased population formula."
        ' The Variance entry stores the same Syntax text, "Var(«Set»[, «Numeric Expression»])", as
        ' the Var entry above. Anything keyed on Syntax alone would not tell the two entries
        ' apart.
        newFunction.Syntax = "Var(«Set»[, «Numeric Expression»])"
        newFunction.Comment = ""
        newFunction.Example = ""
        newFunctionGroup.PivotQueryFunctions.Add(newFunction)

        ' VarianceP
        newFunction = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        newFunction.Name = "VarianceP"
        newFunction.DisplayName = "VarianceP"
        newFunction.Description = "Returns the population variance of a numeric expression evaluated over a set, using the biased population formula."
        ' Like Variance and Var, the VarianceP entry stores the same Syntax and Description text
        ' as the VarP entry that follows. Only Name and DisplayName differ.
        newFunction.Syntax = "VarP(«Set»[, «Numeric Expression»])"
        newFunction.Comment = ""
        newFunction.Example = ""
        newFunctionGroup.PivotQueryFunctions.Add(newFunction)

        ' VarP
        newFunction = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        newFunction.Name = "VarP"
        newFunction.DisplayName = "VarP"
        newFunction.Description = "Returns the population variance of a numeric expression evaluated over a set, using the biased population formula."
        newFunction.Syntax = "VarP(«Set»[, «Numeric Expression»])"
        newFunction.Comment = ""
        newFunction.Example = ""
        newFunctionGroup.PivotQueryFunctions.Add(newFunction)

        ' The group is registered only after every entry has been appended, so it is complete when
        ' it enters mvarPivotQueryFunctionGroups. Moving this line above the function blocks would
        ' register the group while it still had no entries.
        mvarPivotQueryFunctionGroups.Add(newFunctionGroup)
    End Sub
#End Region

End Class
End Namespace
