' Builds the catalogue entry for DAX logical functions: one group holding AND, FALSE, IF, IFERROR,
' NOT, OR, SWITCH and TRUE, each with its name, description, syntax and a markup example. Each
' entry is created with the group as its owner, filled in, and then appended to the group's list.
' The group is added to the shared mvarPivotQueryFunctionGroups collection only after all eight
' entries are in it, so the group becomes visible there already complete.
Imports Cydalio.Connectors.Adomd
Imports Cydalio.Connectors.Olap
Namespace Connectors.Olap
Partial Public Class DAXFunctionsClient
    Implements IPivotQueryFunctionClient


    ''' <summary>
    ''' Each call creates a new group and appends it, and nothing here checks whether a logical
    ''' group is already in mvarPivotQueryFunctionGroups, so a second call adds a second group with
    ''' the same eight entries.
    ''' </summary>
    Private Sub ListLogicalFunctions()
        ' The outer With lets the final `.Add` reach the group collection. Each inner With on the
        ' current function temporarily takes over the leading dot.
        With mvarPivotQueryFunctionGroups

            ' One variable is reused for every entry. Each block assigns a new instance before
            ' filling it in, so the list receives eight distinct objects rather than one object
            ' added eight times.
            Dim lnewPivotQueryFunction As PivotQueryFunction = Nothing
            Dim lnewPivotQueryFunctionGroup As PivotQueryFunctionGroup

            'Logical ' or other group
            lnewPivotQueryFunctionGroup = New PivotQueryFunctionGroup(Me, "Logical Functions ", "Logical Functions ", "Logical Functions", FunctionGroupTypeEnum.Server)

            'AND
            lnewPivotQueryFunction = New PivotQueryFunction(lnewPivotQueryFunctionGroup, FuntionTypeEnum.Server)
            ' Every entry in this method sets the same five properties in the same order, and only
            ' their text differs.
            With lnewPivotQueryFunction
                .Name = "AND"
                .DisplayName = "AND"
                .Description = "Checks whether both arguments are TRUE, and returns TRUE if both arguments are TRUE. Otherwise returns false."
                ' The «» characters mark placeholders in the syntax text and are stored as literal
                ' characters.
                .Syntax = "AND(«logical1», «logical2»)"
                ' Each entry's Comment is just a single markup line break.
                .Comment = "<br>"
                ' Example text is rendered as markup. <br> breaks the line and &gt; stands for >.
                ' Doubled quotes are VB escapes, so ""Internet Hit"" reaches the formula as
                ' "Internet Hit".
                .Example = "=IF( AND(  SUM( 'InternetSales_USD'[SalesAmount_USD])<br> &gt;SUM('ResellerSales_USD'[SalesAmount_USD])<br>, CALCULATE(SUM('InternetSales_USD'[SalesAmount_USD]), PREVIOUSYEAR('DateTime'[DateKey] )) <br>&gt;CALCULATE(SUM('ResellerSales_USD'[SalesAmount_USD]), PREVIOUSYEAR('DateTime'[DateKey] ))<br>)<br>, ""Internet Hit""<br>  , ""<br>  )<br>"
            End With
            ' The entry is added only after its With block ends, so it is never listed
            ' half-filled.
            lnewPivotQueryFunctionGroup.PivotQueryFunctions.Add(lnewPivotQueryFunction)

            'FALSE
            lnewPivotQueryFunction = New PivotQueryFunction(lnewPivotQueryFunctionGroup, FuntionTypeEnum.Server)
            With lnewPivotQueryFunction
                .Name = "FALSE"
                .DisplayName = "FALSE"
                .Description = "Returns the logical value FALSE."
                .Syntax = "FALSE()"
                .Comment = "<br>"
                ' The comparison decides the result: a sum of 250000 yields TRUE(), and 150000
                ' yields false().
                .Example = "=IF(SUM('InternetSales_USD'[SalesAmount_USD]) >200000, TRUE(), false())"
            End With
            lnewPivotQueryFunctionGroup.PivotQueryFunctions.Add(lnewPivotQueryFunction)

            '*********IF
            lnewPivotQueryFunction = New PivotQueryFunction(lnewPivotQueryFunctionGroup, FuntionTypeEnum.Server)
            With lnewPivotQueryFunction
                .Name = "IF"
                .DisplayName = "IF"
                .Description = "Returns the logical value FALSE."
                .Syntax = "IF(«logical_test»,«value_if_true», value_if_false)"
                .Comment = "<br>"
                ' The nested IF grades the value: [Calls] of 150 gives "low", 250 gives "medium",
                ' and 350 gives "high".
                .Example = "=IF([Calls]<200,""low"",IF([Calls]<300,""medium"",""high""))<br>"
                ' Example is built by concatenation. The first formula ends in <br>, so this
                ' second formula renders on its own line.
                .Example = .Example & "=IF([StateProvinceCode]= ""CA"" && ([MaritalStatus] = ""M"" || [NumberChildrenAtHome] >1),[City])"
            End With
            lnewPivotQueryFunctionGroup.PivotQueryFunctions.Add(lnewPivotQueryFunction)

            '*********IFERROR
            lnewPivotQueryFunction = New PivotQueryFunction(lnewPivotQueryFunctionGroup, FuntionTypeEnum.Server)
            With lnewPivotQueryFunction
                .Name = "IFERROR"
                .DisplayName = "IFERROR"
                .Description = "Evaluates an expression and returns a specified value if the expression returns an error; otherwise returns the value of the expression itself."
                .Syntax = "IFERROR(value, value_if_error)"
                .Comment = "<br>"
                .Example = "=IFERROR(25/0,9999)"
            End With
            lnewPivotQueryFunctionGroup.PivotQueryFunctions.Add(lnewPivotQueryFunction)

            'NOT
            lnewPivotQueryFunction = New PivotQueryFunction(lnewPivotQueryFunctionGroup, FuntionTypeEnum.Server)
            With lnewPivotQueryFunction
                .Name = "NOT"
                .DisplayName = "NOT"
                .Description = "Changes FALSE to TRUE, or TRUE to FALSE."
                .Syntax = "NOT(«logical»)"
                .Comment = "<br>"
                .Example = "=NOT([CalculatedColumn1])"
            End With
            lnewPivotQueryFunctionGroup.PivotQueryFunctions.Add(lnewPivotQueryFunction)

            'OR
            lnewPivotQueryFunction = New PivotQueryFunction(lnewPivotQueryFunctionGroup, FuntionTypeEnum.Server)
            With lnewPivotQueryFunction
                .Name = "OR"
                .DisplayName = "OR"
                .Description = "Checks whether one of the arguments is TRUE to return TRUE. The function returns FALSE if both arguments are FALSE."
                .Syntax = "OR(«logical1», «logical2»)"
                .Comment = "<br>"
                ' The four quotes at the end reach the formula as "", an empty DAX string returned
                ' when neither condition holds.
                .Example = "=IF(   OR(   CALCULATE(SUM('ResellerSales_USD'[SalesAmount_USD]), 'ProductSubcategory'[ProductSubcategoryName]=""Touring Bikes"") > 1000000<br> ,   CALCULATE(SUM('ResellerSales_USD'[SalesAmount_USD]), 'DateTime'[CalendarYear]=2007) > 2500000<br> )<br>, ""Circle of Excellence""<br>, """"<br>)"
            End With
            lnewPivotQueryFunctionGroup.PivotQueryFunctions.Add(lnewPivotQueryFunction)

            '********* SWITCH
            lnewPivotQueryFunction = New PivotQueryFunction(lnewPivotQueryFunctionGroup, FuntionTypeEnum.Server)
            With lnewPivotQueryFunction
                .Name = "SWITCH"
                .DisplayName = "SWITCH"
                .Description = "Evaluates an expression against a list of values and returns one of multiple possible result expressions."
                ' Square brackets with … show that value/result pairs may repeat and that the
                ' trailing else argument is optional.
                .Syntax = "SWITCH(«expression», «value»,«result»[, «value», «result»]…[, «else»])"
                .Comment = "<br>"
                ' [Month] = 3 matches the third pair and returns "March". A value such as 13
                ' matches no pair, so the last argument, "Unknown month number", is returned.
                .Example = "=SWITCH([Month], 1, ""January"", 2, ""February"", 3, ""March"", 4, ""April""<br>, 5, ""May"", 6, ""June"", 7, ""July"", 8, ""August""<br>, 9, ""September"", 10, ""October"", 11, ""November"", 12, ""December""<br>, ""Unknown month number"" )<br>"
            End With
            lnewPivotQueryFunctionGroup.PivotQueryFunctions.Add(lnewPivotQueryFunction)

            'TRUE
            lnewPivotQueryFunction = New PivotQueryFunction(lnewPivotQueryFunctionGroup, FuntionTypeEnum.Server)
            With lnewPivotQueryFunction
                .Name = "TRUE"
                .DisplayName = "TRUE"
                .Description = "Returns the logical value TRUE."
                .Syntax = "TRUE()"
                .Comment = "<br>"
                ' TRUE reuses the same example text as FALSE, since that one formula shows both
                ' functions.
                .Example = "=IF(SUM('InternetSales_USD'[SalesAmount_USD]) >200000, TRUE(), false())"
            End With
            lnewPivotQueryFunctionGroup.PivotQueryFunctions.Add(lnewPivotQueryFunction)

            ' This runs once, after all eight entries, adding the finished group to the collection
            ' named in the outer With.
            .Add(lnewPivotQueryFunctionGroup)

        End With
    End Sub


End Class
End Namespace
