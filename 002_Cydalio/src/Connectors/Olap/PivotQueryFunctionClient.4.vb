Namespace Connectors.Olap
Partial Public Class PivotQueryFunctionClient
    Implements IPivotQueryFunctionClient

#Region "Numeric Functions"
    ''' <summary>
    ''' Fills one server-side "Numeric Functions" group with the entries below, then adds it to
    ''' mvarPivotQueryFunctionGroups. Each entry is linked to the group through its constructor and
    ''' is also added to PivotFunctions explicitly.
    ''' </summary>
    Private Sub ListOlapNumericFunctions()
        ' newFunction is reused for every entry. Each block starts with New, so every entry is its
        ' own object. A property set before that New would change the entry already added to the
        ' group.
        Dim newFunction As PivotQueryFunction
        Dim newFunctionGroup As PivotQueryFunctionGroup

        ' Every function below is created with FuntionTypeEnum.Server, matching this group's
        ' Server type.
        newFunctionGroup = New PivotQueryFunctionGroup(Me, "Numeric Functions", "Numeric Functions", "Numeric Functions", FunctionGroupTypeEnum.Server)

        ' Aggregate
        newFunction = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        newFunction.Name = "Aggregate"
        newFunction.DisplayText = "Aggregate"
        newFunction.Description = "Returns a calculated value using the appropriate aggregate function, based on the aggregation type of the member."
        ' In snippets, «…» marks a placeholder to replace and square brackets enclose optional
        ' arguments. "|" separates alternatives and "..." allows repetition.
        newFunction.CodeSnippet = "Aggregate(«Set»[, «Numeric Expression»])"
        ' AppendSnippet is left empty for every entry in this group.
        newFunction.AppendSnippet = ""
        ' Example lines are joined with <br> rather than line-break characters. One blank <br>
        ' line separates the two independent examples.
        newFunction.Extended = "Aggregate(<br>"
        newFunction.Extended &= "PeriodsToDate(<br>"
        newFunction.Extended &= "[Date].[Calendar].[Calendar Semester],[Date].[Calendar].[Month].[August 2003]<br>"
        newFunction.Extended &= ")<br>"
        newFunction.Extended &= "<br>"
        newFunction.Extended &= "Aggregate(<br>"
        newFunction.Extended &= "{[Geography].[State-Province].&[WA]&[US],<br>"
        newFunction.Extended &= "[Geography].[State-Province].&[OR]&[US] }<br>"
        newFunction.Extended &= ")<br>"
        newFunctionGroup.PivotFunctions.Add(newFunction)

        ' Avg
        newFunction = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        newFunction.Name = "Avg"
        newFunction.DisplayText = "Avg"
        newFunction.Description = "Returns the average value of a numeric expression evaluated over a set."
        newFunction.CodeSnippet = "Avg(«Set»[, «Numeric Expression»])"
        newFunction.AppendSnippet = ""
        newFunction.Extended = ""
        newFunctionGroup.PivotFunctions.Add(newFunction)

        ' CalculationCurrentPass
        newFunction = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        newFunction.Name = "CalculationCurrentPass"
        newFunction.DisplayText = "CalculationCurrentPass"
        newFunction.Description = "Returns the current calculation pass of a cube for the specified query context."
        ' The function takes no arguments, and the snippet keeps the empty parentheses.
        newFunction.CodeSnippet = "CalculationCurrentPass()"
        newFunction.AppendSnippet = ""
        newFunction.Extended = ""
        newFunctionGroup.PivotFunctions.Add(newFunction)

        ' CalculationPassValue
        newFunction = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        newFunction.Name = "CalculationPassValue"
        newFunction.DisplayText = "CalculationPassValue"
        newFunction.Description = "Returns the value of a Multidimensional Expressions (MDX) expression evaluated over the specified calculation pass of a cube."
        newFunction.CodeSnippet = "CalculationPassValue(«Numeric Expression», «Pass Value»[, «Access Flag»])"
        newFunction.AppendSnippet = ""
        newFunction.Extended = ""
        newFunctionGroup.PivotFunctions.Add(newFunction)

        ' CoalesceEmpty
        newFunction = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        newFunction.Name = "CoalesceEmpty"
        newFunction.DisplayText = "CoalesceEmpty"
        newFunction.Description = "Returns the first non-empty numeric expression in a list of parameters."
        newFunction.CodeSnippet = "CoalesceEmpty(«Numeric Expression»[, «Numeric Expression»]...)"
        newFunction.AppendSnippet = ""
        ' This example returns -99 wherever the current measure is empty.
        newFunction.Extended = "CoalesceEmpty(Measures.CurrentMember, -99)"
        newFunctionGroup.PivotFunctions.Add(newFunction)

        ' Correlation
        newFunction = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        newFunction.Name = "Correlation"
        newFunction.DisplayText = "Correlation"
        newFunction.Description = "Returns the correlation of two series evaluated over a set."
        newFunction.CodeSnippet = "Correlation(«Set», «Numeric Expression»[, «Numeric Expression»])"
        newFunction.AppendSnippet = ""
        newFunction.Extended = ""
        newFunctionGroup.PivotFunctions.Add(newFunction)

        ' Count - Dimension
        newFunction = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        ' Four entries share the display text Count, and only Name tells them apart. Each Name
        ' must therefore stay distinct.
        newFunction.Name = "Count - Dimension"
        newFunction.DisplayText = "Count"
        newFunction.Description = "Returns the number of dimensions in a cube, including the [Measures] dimension."
        ' This snippet has no placeholder and is inserted as literal text.
        newFunction.CodeSnippet = "Dimensions.Count"
        newFunction.AppendSnippet = ""
        newFunction.Extended = ""
        newFunctionGroup.PivotFunctions.Add(newFunction)

        ' Count - Level
        newFunction = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        newFunction.Name = "Count - Level"
        newFunction.DisplayText = "Count"
        newFunction.Description = "Returns the number of levels in a dimension or hierarchy, including the [All] level if applicable."
        ' The snippet offers a choice. Keep either the dimension or the hierarchy placeholder
        ' before .Levels.Count.
        newFunction.CodeSnippet = "«Dimension»|«Hierarchy».Levels.Count"
        newFunction.AppendSnippet = ""
        newFunction.Extended = ""
        newFunctionGroup.PivotFunctions.Add(newFunction)

        ' Count - Set - Syntax 1
        newFunction = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        newFunction.Name = "Count - Set - Syntax 1"
        newFunction.DisplayText = "Count"
        newFunction.Description = "Returns the number of cells in a set. This syntax allows empty cells to be excluded or included with the use of the ExcludeEmpty or IncludeEmpty flags, respectively."
        newFunction.CodeSnippet = "Count(«Set»[, ExcludeEmpty | IncludeEmpty])"
        newFunction.AppendSnippet = ""
        newFunction.Extended = "Count({Time.Month.Members})"
        newFunctionGroup.PivotFunctions.Add(newFunction)

        ' Count - Set - Syntax 2
        newFunction = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        newFunction.Name = "Count - Set - Syntax 2"
        newFunction.DisplayText = "Count"
        newFunction.Description = "Returns the number of cells in a set, with empty cells included."
        newFunction.CodeSnippet = "«Set».Count"
        newFunction.AppendSnippet = ""
        newFunction.Extended = "Time.Month.Members.Count"
        newFunctionGroup.PivotFunctions.Add(newFunction)

        ' Covariance
        newFunction = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        ' Covariance divides by n and CovarianceN divides by n − 1. For x = y = 1, 2, 3 the summed
        ' product of deviations is 2. That gives 2/3 ≈ 0.67 here and 2/2 = 1 for CovarianceN.
        newFunction.Name = "Covariance"
        newFunction.DisplayText = "Covariance"
        newFunction.Description = "Returns the population covariance of two series evaluated over a set, using the biased population formula."
        newFunction.CodeSnippet = "Covariance(«Set», «Numeric Expression»[, «Numeric Expression»])"
        newFunction.AppendSnippet = ""
        newFunction.Extended = ""
        newFunctionGroup.PivotFunctions.Add(newFunction)

        ' CovarianceN
        newFunction = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        newFunction.Name = "CovarianceN"
        newFunction.DisplayText = "CovarianceN"
        newFunction.Description = "Returns the sample covariance of two series evaluated over a set, using the unbiased population formula."
        newFunction.CodeSnippet = "CovarianceN(«Set», «Numeric Expression»[, «Numeric Expression»])"
        newFunction.AppendSnippet = ""
        newFunction.Extended = ""
        newFunctionGroup.PivotFunctions.Add(newFunction)

        ' DistinctCount
        newFunction = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        newFunction.Name = "DistinctCount"
        newFunction.DisplayText = "DistinctCount"
        newFunction.Description = "Returns the number of distinct, non-empty tuples in a set."
        newFunction.CodeSnippet = "DistinctCount(«Set»)"
        newFunction.AppendSnippet = ""
        newFunction.Extended = ""
        newFunctionGroup.PivotFunctions.Add(newFunction)

        ' IIf (Numeric)
        newFunction = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        ' Name and display text are plain IIf. The snippet offers numeric placeholders for both
        ' branches, though the description also covers strings.
        newFunction.Name = "IIf"
        newFunction.DisplayText = "IIf"
        newFunction.Description = "Returns one of two numeric or string values determined by a logical test."
        newFunction.CodeSnippet = "IIf(«Logical Expression», «Numeric Expression1», «Numeric Expression2»)"
        newFunction.AppendSnippet = ""
        newFunction.Extended = ""
        newFunctionGroup.PivotFunctions.Add(newFunction)

        ' LinRegIntercept
        newFunction = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        newFunction.Name = "LinRegIntercept"
        newFunction.DisplayText = "LinRegIntercept"
        newFunction.Description = "Calculates the linear regression of a set and returns the value of b in the regression line y = ax + b."
        newFunction.CodeSnippet = "LinRegIntercept(«Set», «Numeric Expression»[, «Numeric Expression»])"
        newFunction.AppendSnippet = ""
        newFunction.Extended = ""
        newFunctionGroup.PivotFunctions.Add(newFunction)

        ' LinRegPoint
        newFunction = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        newFunction.Name = "LinRegPoint"
        newFunction.DisplayText = "LinRegPoint"
        newFunction.Description = "Calculates the linear regression of a set and returns the value of y in the regression line y = ax + b."
        ' The argument order differs from the other LinReg entries. The x value to evaluate comes
        ' first, before the set.
        newFunction.CodeSnippet = "LinRegPoint(«Numeric Expression», «Set», «Numeric Expression»[, «Numeric Expression»])"
        newFunction.AppendSnippet = ""
        newFunction.Extended = ""
        newFunctionGroup.PivotFunctions.Add(newFunction)

        ' LinRegR2
        newFunction = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        newFunction.Name = "LinRegR2"
        newFunction.DisplayText = "LinRegR2"
        newFunction.Description = "Calculates the linear regression of a set and returns R2 (the coefficient of determination)."
        newFunction.CodeSnippet = "LinRegR2(«Set», «Numeric Expression»[, «Numeric Expression»])"
        newFunction.AppendSnippet = ""
        newFunction.Extended = ""
        newFunctionGroup.PivotFunctions.Add(newFunction)

        ' LinRegSlope
        newFunction = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        newFunction.Name = "LinRegSlope"
        newFunction.DisplayText = "LinRegSlope"
        newFunction.Description = "Calculates the linear regression of a set and returns the value of a in the regression line y = ax + b."
        newFunction.CodeSnippet = "LinRegSlope(«Set», «Numeric Expression»[, «Numeric Expression»])"
        newFunction.AppendSnippet = ""
        newFunction.Extended = ""
        newFunctionGroup.PivotFunctions.Add(newFunction)

        ' LinRegVariance
        newFunction = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        newFunction.Name = "LinRegVariance"
        newFunction.DisplayText = "LinRegVariance"
        newFunction.Description = "Calculates the linear regression of a set and returns the variance associated with the regression line y = ax + b."
        newFunction.CodeSnippet = "LinRegVariance(«Set», «Numeric Expression»[, «Numeric Expression»])"
        newFunction.AppendSnippet = ""
        newFunction.Extended = ""
        newFunctionGroup.PivotFunctions.Add(newFunction)

        ' LookupCube
        newFunction = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        newFunction.Name = "LookupCube"
        newFunction.DisplayText = "LookupCube"
        newFunction.Description = "Returns the value of a Multidimensional Expressions (MDX) expression evaluated over another specified cube in the same database."
        newFunction.CodeSnippet = "LookupCube(«Cube String», «Numeric Expression»)"
        newFunction.AppendSnippet = ""
        newFunction.Extended = ""
        newFunctionGroup.PivotFunctions.Add(newFunction)

        ' Max
        newFunction = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        newFunction.Name = "Max"
        newFunction.DisplayText = "Max"
        newFunction.Description = "Returns the maximum value of a numeric expression evaluated over a set."
        newFunction.CodeSnippet = "Max(«Set»[, «Numeric Expression»])"
        newFunction.AppendSnippet = ""
        newFunction.Extended = ""
        newFunctionGroup.PivotFunctions.Add(newFunction)

        ' Median
        newFunction = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        newFunction.Name = "Median"
        newFunction.DisplayText = "Median"
        newFunction.Description = "Returns the median value of a numeric expression evaluated over a set."
        newFunction.CodeSnippet = "Median(«Set»[, «Numeric Expression»])"
        newFunction.AppendSnippet = ""
        newFunction.Extended = ""
        newFunctionGroup.PivotFunctions.Add(newFunction)

        ' Min
        newFunction = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        newFunction.Name = "Min"
        newFunction.DisplayText = "Min"
        newFunction.Description = "Returns the minimum value of a numeric expression evaluated over a set."
        newFunction.CodeSnippet = "Min(«Set»[, «Numeric Expression»])"
        newFunction.AppendSnippet = ""
        newFunction.Extended = ""
        newFunctionGroup.PivotFunctions.Add(newFunction)

        ' Ordinal
        newFunction = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        ' Ordinal is zero-based, unlike Rank below, which is one-based. The first level gives 0,
        ' while the first tuple in a set has rank 1.
        newFunction.Name = "Ordinal"
        newFunction.DisplayText = "Ordinal"
        newFunction.Description = "Returns the zero-based ordinal value associated with a level."
        newFunction.CodeSnippet = "«Level».Ordinal"
        newFunction.AppendSnippet = ""
        newFunction.Extended = ""
        newFunctionGroup.PivotFunctions.Add(newFunction)

        ' Predict
        newFunction = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        newFunction.Name = "Predict"
        newFunction.DisplayText = "Predict"
        newFunction.Description = "Returns a value of a numeric expression evaluated over a data mining model."
        newFunction.CodeSnippet = "Predict(«Mining Model Name», «Numeric Expression»)"
        newFunction.AppendSnippet = ""
        newFunction.Extended = ""
        newFunctionGroup.PivotFunctions.Add(newFunction)

        ' Rank
        newFunction = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        newFunction.Name = "Rank"
        newFunction.DisplayText = "Rank"
        newFunction.Description = "Returns the one-based rank of a specified tuple in a specified set."
        newFunction.CodeSnippet = "Rank(«Tuple», «Set»[, «Calc Expression»])"
        newFunction.AppendSnippet = ""
        newFunction.Extended = ""
        newFunctionGroup.PivotFunctions.Add(newFunction)

        ' RollupChildren
        newFunction = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        newFunction.Name = "RollupChildren"
        newFunction.DisplayText = "RollupChildren"
        newFunction.Description = "Returns a value generated by rolling up the values of the children of a specified member using the specified unary operator."
        newFunction.CodeSnippet = "RollupChildren(«Member», «String Expression»)"
        newFunction.AppendSnippet = ""
        newFunction.Extended = ""
        newFunctionGroup.PivotFunctions.Add(newFunction)

        ' Stddev
        newFunction = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        ' This entry is named Stddev but inserts the Stdev snippet, the same text as the Stdev
        ' entry below. Both entries produce identical code.
        newFunction.Name = "Stddev"
        newFunction.DisplayText = "Stddev"
        newFunction.Description = "Returns the sample standard deviation of a numeric expression evaluated over a set, using the unbiased population formula."
        newFunction.CodeSnippet = "Stdev(«Set»[, «Numeric Expression»])"
        newFunction.AppendSnippet = ""
        newFunction.Extended = ""
        newFunctionGroup.PivotFunctions.Add(newFunction)

        ' StddevP
        newFunction = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        ' StddevP pairs with StdevP in the same way: the snippet is StdevP(...), identical to the
        ' StdevP entry.
        newFunction.Name = "StddevP"
        newFunction.DisplayText = "StddevP"
        newFunction.Description = "Returns the population standard deviation of a numeric expression evaluated over a set, using the biased population formula."
        newFunction.CodeSnippet = "StdevP(«Set»[, «Numeric Expression»])"
        newFunction.AppendSnippet = ""
        newFunction.Extended = ""
        newFunctionGroup.PivotFunctions.Add(newFunction)

        ' Stdev
        newFunction = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        newFunction.Name = "Stdev"
        newFunction.DisplayText = "Stdev"
        newFunction.Description = "Returns the sample standard deviation of a numeric expression evaluated over a set, using the unbiased population formula."
        newFunction.CodeSnippet = "Stdev(«Set»[, «Numeric Expression»])"
        newFunction.AppendSnippet = ""
        newFunction.Extended = ""
        newFunctionGroup.PivotFunctions.Add(newFunction)

        ' StdevP
        newFunction = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        newFunction.Name = "StdevP"
        newFunction.DisplayText = "StdevP"
        newFunction.Description = "Returns the population standard deviation of a numeric expression evaluated over a set, using the biased population formula."
        newFunction.CodeSnippet = "StdevP(«Set»[, «Numeric Expression»])"
        newFunction.AppendSnippet = ""
        newFunction.Extended = ""
        newFunctionGroup.PivotFunctions.Add(newFunction)

        ' StrToValue
        newFunction = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        newFunction.Name = "StrToValue"
        newFunction.DisplayText = "StrToValue"
        newFunction.Description = "Returns a value from a string expression."
        newFunction.CodeSnippet = "StrToValue(«String Expression»)"
        newFunction.AppendSnippet = ""
        newFunction.Extended = ""
        newFunctionGroup.PivotFunctions.Add(newFunction)

        ' Sum
        newFunction = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        newFunction.Name = "Sum"
        newFunction.DisplayText = "Sum"
        newFunction.Description = "Returns the sum of a numeric expression evaluated over a set."
        newFunction.CodeSnippet = "Sum(«Set»[, «Numeric Expression»])"
        newFunction.AppendSnippet = ""
        newFunction.Extended = ""
        newFunctionGroup.PivotFunctions.Add(newFunction)

        ' Value
        newFunction = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        newFunction.Name = "Value"
        newFunction.DisplayText = "Value"
        newFunction.Description = "Returns the value of a measure."
        newFunction.CodeSnippet = "«Member».Value"
        newFunction.AppendSnippet = ""
        newFunction.Extended = ""
        newFunctionGroup.PivotFunctions.Add(newFunction)

        ' Var
        newFunction = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        ' Sample variance divides by n − 1 and population variance (VarP) divides by n. For 2, 4,
        ' 6 the squared deviations from the mean 4 sum to 8, so Var = 8/2 = 4 and VarP = 8/3 ≈
        ' 2.67. The matching Stdev is 2 and StdevP is about 1.63.
        newFunction.Name = "Var"
        newFunction.DisplayText = "Var"
        newFunction.Description = "Returns the sample variance of a numeric expression evaluated over a set, using the unbiased population formula."
        newFunction.CodeSnippet = "Var(«Set»[, «Numeric Expression»])"
        newFunction.AppendSnippet = ""
        newFunction.Extended = ""
        newFunctionGroup.PivotFunctions.Add(newFunction)

        ' Variance
        newFunction = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        ' Variance inserts Var(...) and has the same description as the Var entry, so both entries
        ' produce identical code.
        newFunction.Name = "Variance"
        newFunction.DisplayText = "Variance"
        newFunction.Description = "Returns the sample variance of a numeric expression evaluated over a set, using the unbiased population formula."
        newFunction.CodeSnippet = "Var(«Set»[, «Numeric Expression»])"
        newFunction.AppendSnippet = ""
        newFunction.Extended = ""
        newFunctionGroup.PivotFunctions.Add(newFunction)

        ' VarianceP
        newFunction = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        ' VarianceP inserts VarP(...), matching the VarP entry below.
        newFunction.Name = "VarianceP"
        newFunction.DisplayText = "VarianceP"
        newFunction.Description = "Returns the population variance of a numeric expression evaluated over a set, using the biased population formula."
        newFunction.CodeSnippet = "VarP(«Set»[, «Numeric Expression»])"
        newFunction.AppendSnippet = ""
        newFunction.Extended = ""
        newFunctionGroup.PivotFunctions.Add(newFunction)

        ' VarP
        newFunction = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        newFunction.Name = "VarP"
        newFunction.DisplayText = "VarP"
        newFunction.Description = "Returns the population variance of a numeric expression evaluated over a set, using the biased population formula."
        newFunction.CodeSnippet = "VarP(«Set»[, «Numeric Expression»])"
        newFunction.AppendSnippet = ""
        newFunction.Extended = ""
        newFunctionGroup.PivotFunctions.Add(newFunction)

        ' The group is registered only after every entry has been added to it. Each call builds
        ' and appends a new group object, and nothing here looks for one already in
        ' mvarPivotQueryFunctionGroups, so every call adds one more group.
        mvarPivotQueryFunctionGroups.Add(newFunctionGroup)
    End Sub
#End Region

End Class
End Namespace
