' Builds a fixed catalogue of statistical DAX functions for the pivot query function list. One
' method creates a server-type group bound to this client and fills it with one PivotQueryFunction
' per function. It then appends the group to the client's shared mvarPivotQueryFunctionGroups
' collection. Each entry sets the same fields in the same order: name, display name, description,
' syntax template, an empty comment and an example. The order of the Add calls fixes the order of
' entries within the group. All values are literal text, and no query is sent anywhere while the
' list is built.
Imports Cydalio.Common
Imports Cydalio.Common.ADOMD

Namespace Connectors.Olap
Partial Public Class DAXFunctionsClient
    Implements IPivotQueryFunctionClient

    ''' <summary>
    ''' Each call constructs a fresh group and appends it to mvarPivotQueryFunctionGroups, so
    ''' calling this method twice leaves two groups holding the same 33 entries.
    ''' </summary>
    Private Sub ListStatisticalFunctions()
        ' One variable is reused for every entry. Each New below creates a separate object, so
        ' reassigning fn does not change entries already added to the group.
        Dim fn As PivotQueryFunction = Nothing
        ' The group receives Me, which ties it to this client, and FunctionGroupTypeEnum.Server.
        ' Every function below is created with FuntionTypeEnum.Server, so the group and its
        ' members agree on type.
        Dim grp As PivotQueryFunctionGroup = New PivotQueryFunctionGroup(Me, "Statistical Functions ", "Statistical Functions ", "Statistical Functions", FunctionGroupTypeEnum.Server)

        ' Every entry is handed grp at construction, but it joins grp.PivotQueryFunctions only
        ' through the explicit Add that ends each block. Dropping that Add leaves the entry out of
        ' the list.
        fn = New PivotQueryFunction(grp, FuntionTypeEnum.Server)
        ' In every entry of this group, Name and DisplayName get the same text.
        fn.Name = "ADDCOLUMNS"
        fn.DisplayName = "ADDCOLUMNS"
        fn.Description = "Adds calculated columns to the given table or table expression."
        ' Syntax templates mark placeholders with «», optional parts with square brackets and
        ' repetition with …. They are stored as plain text and are not checked against anything
        ' here.
        fn.Syntax = "ADDCOLUMNS(«table»,«name»,«expression»[, «name», «expression»]…))"
        ' Comment is set to an empty string in every entry rather than left at its default.
        fn.Comment = ""
        ' Multi-line examples are built by appending with &=, and a <br> marker ends each piece
        ' but the last. Here three pieces make one string with two <br> markers.
        fn.Example = "=ADDCOLUMNS(ProductCategory<br>"
        ' In Visual Basic a doubled quote inside a literal yields one quote character, so the
        ' stored example shows "Internet Sales" in quotes.
        fn.Example &= ", ""Internet Sales"", SUMX(RELATEDTABLE(InternetSales_USD), InternetSales_USD[SalesAmount_USD])<br>"
        fn.Example &= ", ""Reseller Sales"", SUMX(RELATEDTABLE(ResellerSales_USD), ResellerSales_USD[SalesAmount_USD]))"
        grp.PivotQueryFunctions.Add(fn)

        ' The plain, A and X variants of a function sit side by side, as they do for COUNT, MAX,
        ' MIN, STDEV and VAR below. Entries keep the order in which they are added.
        fn = New PivotQueryFunction(grp, FuntionTypeEnum.Server)
        fn.Name = "AVERAGE"
        fn.DisplayName = "AVERAGE"
        fn.Description = "Returns the average (arithmetic mean) of all the numbers in a column."
        fn.Syntax = "AVERAGE(«column»)"
        fn.Comment = ""
        fn.Example = "=AVERAGE(InternetSales[ExtendedSalesAmount])"
        grp.PivotQueryFunctions.Add(fn)

        fn = New PivotQueryFunction(grp, FuntionTypeEnum.Server)
        fn.Name = "AVERAGEA"
        fn.DisplayName = "AVERAGEA"
        fn.Description = "Returns the average (arithmetic mean) of the values in a column. Handles text and non-numeric values."
        fn.Syntax = "AVERAGEA(«column»)"
        fn.Comment = ""
        fn.Example = "=AVERAGEA([Amount])"
        grp.PivotQueryFunctions.Add(fn)

        fn = New PivotQueryFunction(grp, FuntionTypeEnum.Server)
        fn.Name = "AVERAGEX"
        fn.DisplayName = "AVERAGEX"
        fn.Description = "Calculates the average (arithmetic mean) of a set of expressions evaluated over a table."
        fn.Syntax = "AVERAGEX(«table»,«expression»)"
        fn.Comment = ""
        fn.Example = "=AVERAGEX(InternetSales, InternetSales[Freight]+ InternetSales[TaxAmt])"
        grp.PivotQueryFunctions.Add(fn)

        ' COUNT opens the counting entries, which run through COUNTX before CROSSJOIN.
        fn = New PivotQueryFunction(grp, FuntionTypeEnum.Server)
        fn.Name = "COUNT"
        fn.DisplayName = "COUNT"
        fn.Description = "The COUNT function counts the number of cells in a column that contain numbers."
        fn.Syntax = "COUNT(«column»)"
        fn.Comment = ""
        fn.Example = "=COUNT([ShipDate])"
        grp.PivotQueryFunctions.Add(fn)

        fn = New PivotQueryFunction(grp, FuntionTypeEnum.Server)
        fn.Name = "COUNTA"
        fn.DisplayName = "COUNTA"
        ' The description is a single string joined with & across continued lines. Its two <br>
        ' markers split the text into three segments.
        fn.Description = ("The COUNTA function counts the number of cells in a column that are not empty.<br>" & _
                        "It counts not just rows that contain numeric values,<br>" & _
                        "but also rows that contain nonblank values, including text, dates, and logical values.")
        fn.Syntax = "COUNTA(«column»)"
        fn.Comment = ""
        fn.Example = "=COUNTA('Reseller'[Phone])"
        grp.PivotQueryFunctions.Add(fn)

        fn = New PivotQueryFunction(grp, FuntionTypeEnum.Server)
        fn.Name = "COUNTAX"
        fn.DisplayName = "COUNTAX"
        ' As with COUNTA, the three joined literals form one description with two <br> markers.
        fn.Description = ("The COUNTAX function counts nonblank results when evaluating the result of an expression over a table.<br>" & _
                      "That is, it works just like the COUNTA function, but is used to iterate through the rows in a table<br> " & _
                      "and count rows where the specified expressions results in a nonblank result.")
        fn.Syntax = "COUNTAX(«table»,«expression»)"
        fn.Comment = ""
        ' The doubled quotes store "Active" in quotes inside the FILTER condition of the example.
        fn.Example = "=COUNTAX(FILTER('Reseller',[Status]=""Active""),[Phone])"
        grp.PivotQueryFunctions.Add(fn)

        fn = New PivotQueryFunction(grp, FuntionTypeEnum.Server)
        fn.Name = "COUNTBLANK"
        fn.DisplayName = "COUNTBLANK"
        fn.Description = "Counts the number of blank cells in a column."
        fn.Syntax = "COUNTBLANK(«column»)"
        fn.Comment = ""
        fn.Example = "=COUNTBLANK(Reseller[BankName])"
        grp.PivotQueryFunctions.Add(fn)

        ' The example holds two separate formulas in one string, divided by a single <br> marker.
        fn = New PivotQueryFunction(grp, FuntionTypeEnum.Server)
        fn.Name = "COUNTROWS"
        fn.DisplayName = "COUNTROWS"
        fn.Description = "Counts the number of blank cells in a column."
        fn.Syntax = "COUNTROWS(«table»)"
        fn.Comment = ""
        fn.Example = "=COUNTROWS('Orders')<br>"
        fn.Example &= "=COUNTROWS(RELATEDTABLE(ResellerSales))"
        grp.PivotQueryFunctions.Add(fn)

        ' COUNTX, like the other X entries, takes a table and an expression in its syntax template
        ' instead of a single column.
        fn = New PivotQueryFunction(grp, FuntionTypeEnum.Server)
        fn.Name = "COUNTX"
        fn.DisplayName = "COUNTX"
        fn.Description = "Counts the number of rows that contain a number or an expression that evaluates to a number, when evaluating an expression over a table."
        fn.Syntax = "COUNTX(«table»,«expression»)"
        fn.Comment = ""
        fn.Example = "=COUNTX(Product,[ListPrice])<br>"
        ' The second formula is appended after a <br>, and its doubled quotes store "Caps" in
        ' quotes.
        fn.Example &= "=COUNTX(FILTER(Product,RELATED(ProductSubcategory[EnglishProductSubcategoryName])=""Caps"", Product[ListPrice])"
        grp.PivotQueryFunctions.Add(fn)

        ' The description is two literals joined at compile time, with one <br> marker between
        ' them.
        fn = New PivotQueryFunction(grp, FuntionTypeEnum.Server)
        fn.Name = "CROSSJOIN"
        fn.DisplayName = "CROSSJOIN"
        fn.Description = ("Returns a table that contains the Cartesian product of all rows from all tables in the arguments.<br>" & _
                        "The columns in the new table are all the columns in all the argument tables.")
        ' The template shows two required table arguments followed by an optional repeating third.
        fn.Syntax = "CROSSJOIN(«table»,«table»[, «table»]…))"
        fn.Comment = ""
        fn.Example = "=CROSSJOIN( Colors, Stationery)"
        grp.PivotQueryFunctions.Add(fn)

        ' DISTINCTCOUNT takes a single column, like the plain aggregation entries.
        fn = New PivotQueryFunction(grp, FuntionTypeEnum.Server)
        fn.Name = "DISTINCTCOUNT"
        fn.DisplayName = "DISTINCTCOUNT"
        fn.Description = "The DISTINCTCOUNT function counts the number of different cells in a column of numbers."
        fn.Syntax = "DISTINCTCOUNT(«column»)"
        fn.Comment = ""
        fn.Example = "=DISTINCTCOUNT(ResellerSales_USD[SalesOrderNumber])"
        grp.PivotQueryFunctions.Add(fn)

        ' The example is built from seven pieces, so the stored string carries six <br> markers.
        ' It has no leading "=", and the text is stored exactly as written.
        fn = New PivotQueryFunction(grp, FuntionTypeEnum.Server)
        fn.Name = "GENERATE"
        fn.DisplayName = "GENERATE"
        fn.Description = "Returns a table with the Cartesian product between each row in table1<br> and the table that results from evaluating table2 in the context of the current row from table1."
        fn.Syntax = "GENERATE(«table1»,«table2»)"
        fn.Comment = ""
        fn.Example = "GENERATE(<br>"
        fn.Example &= "SUMMARIZE(SalesTerritory, SalesTerritory[SalesTerritoryGroup])<br>"
        fn.Example &= ",SUMMARIZE(ProductCategory<br>"
        fn.Example &= ", [ProductCategoryName]<br>"
        fn.Example &= ", ""Reseller Sales"", SUMX(RELATEDTABLE(ResellerSales_USD), ResellerSales_USD[SalesAmount_USD])<br>"
        fn.Example &= ")<br>"
        fn.Example &= ")"
        grp.PivotQueryFunctions.Add(fn)

        ' GENERATEALL repeats the description and example layout of GENERATE, differing only in
        ' the function name in Name, DisplayName, Syntax and the first example piece. Editing one
        ' entry does not update the other.
        fn = New PivotQueryFunction(grp, FuntionTypeEnum.Server)
        fn.Name = "GENERATEALL"
        fn.DisplayName = "GENERATEALL"
        fn.Description = "Returns a table with the Cartesian product between each row in table1<br> and the table that results from evaluating table2 in the context of the current row from table1."
        fn.Syntax = "GENERATEALL(«table1»,«table2»)"
        fn.Comment = ""
        fn.Example = "GENERATEALL(<br>"
        fn.Example &= "SUMMARIZE(SalesTerritory, SalesTerritory[SalesTerritoryGroup])<br>"
        fn.Example &= ",SUMMARIZE(ProductCategory<br>"
        fn.Example &= ", [ProductCategoryName]<br>"
        fn.Example &= ", ""Reseller Sales"", SUMX(RELATEDTABLE(ResellerSales_USD), ResellerSales_USD[SalesAmount_USD])<br>"
        fn.Example &= ")<br>"
        fn.Example &= ")"
        grp.PivotQueryFunctions.Add(fn)

        ' The MAX family follows the same column, A and X pattern as the AVERAGE entries.
        fn = New PivotQueryFunction(grp, FuntionTypeEnum.Server)
        fn.Name = "MAX"
        fn.DisplayName = "MAX"
        fn.Description = "Returns the largest numeric value in a column."
        fn.Syntax = "MAX(«column»)"
        fn.Comment = ""
        fn.Example = "=MAX(InternetSales[ExtendedAmount])"
        grp.PivotQueryFunctions.Add(fn)

        fn = New PivotQueryFunction(grp, FuntionTypeEnum.Server)
        fn.Name = "MAXA"
        fn.DisplayName = "MAXA"
        fn.Description = "Returns the largest value in a column. Logical values and blanks are counted."
        fn.Syntax = "MAXA(«column»)"
        fn.Comment = ""
        fn.Example = "=MAXA([ResellerMargin])"
        grp.PivotQueryFunctions.Add(fn)

        fn = New PivotQueryFunction(grp, FuntionTypeEnum.Server)
        fn.Name = "MAXX"
        fn.DisplayName = "MAXX"
        fn.Description = "Evaluates an expression for each row of a table and returns the largest numeric value."
        fn.Syntax = "MAXX(«table»,«expression»)"
        fn.Comment = ""
        ' Two formulas share this example. The second is appended after a <br>, and its doubled
        ' quotes store "5" in quotes.
        fn.Example = "=MAXX(InternetSales, InternetSales[TaxAmt]+ InternetSales[Freight])<br>"
        fn.Example &= "=MAXX(FILTER(InternetSales,[SalesTerritoryCode]=""5""), InternetSales[TaxAmt]+ InternetSales[Freight])"
        grp.PivotQueryFunctions.Add(fn)

        ' The MIN family follows, again in plain, A and X order.
        fn = New PivotQueryFunction(grp, FuntionTypeEnum.Server)
        fn.Name = "MIN"
        fn.DisplayName = "MIN"
        fn.Description = "Returns the smallest numeric value in a column. Ignores logical values and text."
        fn.Syntax = "MIN(«column»)"
        fn.Comment = ""
        fn.Example = "=MIN([ResellerMargin])"
        grp.PivotQueryFunctions.Add(fn)

        fn = New PivotQueryFunction(grp, FuntionTypeEnum.Server)
        fn.Name = "MINA"
        fn.DisplayName = "MINA"
        fn.Description = "Returns the smallest value in a column, including any logical values and numbers represented as text."
        fn.Syntax = "MINA(«column»)"
        fn.Comment = ""
        fn.Example = "=MINA(InternetSales[Freight])"
        grp.PivotQueryFunctions.Add(fn)

        fn = New PivotQueryFunction(grp, FuntionTypeEnum.Server)
        fn.Name = "MINX"
        fn.DisplayName = "MINX"
        fn.Description = "Returns the smallest numeric value that results from evaluating an expression for each row of a table."
        fn.Syntax = "MINX(«table»,«expression»)"
        fn.Comment = ""
        ' Two MINX formulas are stored, divided by one <br> marker.
        fn.Example = "=MINX( FILTER(InternetSales, [SalesTerritoryKey] = 5),[Freight])<br>"
        fn.Example &= "=MINX( FILTER(InternetSales, InternetSales[SalesTerritoryKey] = 5), InternetSales[Freight] + InternetSales[TaxAmt])"
        grp.PivotQueryFunctions.Add(fn)

        fn = New PivotQueryFunction(grp, FuntionTypeEnum.Server)
        ' The dot is part of the name and is stored as written in both Name and DisplayName.
        fn.Name = "RANK.EQ"
        fn.DisplayName = "RANK.EQ"
        fn.Description = "Returns the ranking of a number in a list of numbers."
        ' Only the order argument is optional in this template.
        fn.Syntax = "RANK.EQ(«value»,«columnName»[, «order»])"
        fn.Comment = ""
        fn.Example = "=RANK.EQ(InternetSales_USD[SalesAmount_USD], InternetSales_USD[SalesAmount_USD])<br>"
        fn.Example &= "=RANK.EQ(Students[Test_Score], NationalScores[Test_Score])"
        grp.PivotQueryFunctions.Add(fn)

        fn = New PivotQueryFunction(grp, FuntionTypeEnum.Server)
        fn.Name = "RANKX"
        fn.DisplayName = "RANKX"
        fn.Description = "Returns the ranking of a number in a list of numbers for each row in the table argument."
        ' Nested brackets show value, order and ties as successively optional. The trailing group
        ' marks that the expression and its options may repeat.
        fn.Syntax = "RANKX(«table»,«expression»[, «value»[, «order»[, «ties»]]][, «expression»[, «value»[, «order»[, «ties»]]]]…)"
        fn.Comment = ""
        fn.Example = "=RANKX(ALL(Products), SUMX(RELATEDTABLE(InternetSales), [SalesAmount]))"
        grp.PivotQueryFunctions.Add(fn)

        fn = New PivotQueryFunction(grp, FuntionTypeEnum.Server)
        fn.Name = "ROW"
        fn.DisplayName = "ROW"
        fn.Description = "Returns a table with a single row containing values that result from the expressions given to each column."
        ' The template describes name and expression pairs, the later ones optional and
        ' repeatable.
        fn.Syntax = "ROW(«name»,«expression»][,«name», «expression»]…])"
        fn.Comment = ""
        ' The example spans two pieces. Both column labels are stored in quotes through doubled
        ' quote characters.
        fn.Example = "=ROW(""Internet Total Sales (USD)"", SUM(InternetSales_USD[SalesAmount_USD]),<br>"
        fn.Example &= """Resellers Total Sales (USD)"", SUM(ResellerSales_USD[SalesAmount_USD]))"
        grp.PivotQueryFunctions.Add(fn)

        fn = New PivotQueryFunction(grp, FuntionTypeEnum.Server)
        ' STDEV and VAR each come in .S and .P pairs. The suffix is part of the stored name, so
        ' the two entries of a pair are distinct names.
        fn.Name = "STDEV.S"
        fn.DisplayName = "STDEV.S"
        fn.Description = "Returns the standard deviation of a sample population."
        fn.Syntax = "STDEV.S(«columnName»)"
        fn.Comment = ""
        fn.Example = "=STDEV.S(InternetSales_USD[SalesAmount_USD])"
        grp.PivotQueryFunctions.Add(fn)

        fn = New PivotQueryFunction(grp, FuntionTypeEnum.Server)
        fn.Name = "STDEV.P"
        fn.DisplayName = "STDEV.P"
        fn.Description = "Returns the standard deviation of a entire population."
        fn.Syntax = "STDEV.P(«columnName»)"
        fn.Comment = ""
        fn.Example = "=STDEV.P(InternetSales_USD[SalesAmount_USD])"
        grp.PivotQueryFunctions.Add(fn)

        fn = New PivotQueryFunction(grp, FuntionTypeEnum.Server)
        ' STDEVX.S has the same description text as STDEV.S. Only the name and the
        ' table-and-expression syntax tell the two entries apart.
        fn.Name = "STDEVX.S"
        fn.DisplayName = "STDEVX.S"
        fn.Description = "Returns the standard deviation of a sample population."
        fn.Syntax = "STDEVX.S(«table»,«expression»)"
        fn.Comment = ""
        fn.Example = "=STDEVX.S(RELATEDTABLE(InternetSales_USD), InternetSales_USD[UnitPrice_USD] – (InternetSales_USD[DiscountAmount_USD]/InternetSales_USD[OrderQuantity]))"
        grp.PivotQueryFunctions.Add(fn)

        fn = New PivotQueryFunction(grp, FuntionTypeEnum.Server)
        ' The X form of the population deviation mirrors STDEVX.S, with the same example formula
        ' apart from the function name.
        fn.Name = "STDEVX.P"
        fn.DisplayName = "STDEVX.P"
        fn.Description = "Returns the standard deviation of the entire population."
        fn.Syntax = "STDEVX.P(«table»,«expression»)"
        fn.Comment = ""
        fn.Example = "=STDEVX.P(RELATEDTABLE(InternetSales_USD), InternetSales_USD[UnitPrice_USD] – (InternetSales_USD[DiscountAmount_USD]/InternetSales_USD[OrderQuantity]))"
        grp.PivotQueryFunctions.Add(fn)

        fn = New PivotQueryFunction(grp, FuntionTypeEnum.Server)
        ' SUMMARIZE also appears inside the GENERATE examples above. This entry holds its own
        ' template and example.
        fn.Name = "SUMMARIZE"
        fn.DisplayName = "SUMMARIZE"
        fn.Description = "Returns a summary table for the requested totals over a set of groups."
        fn.Syntax = "SUMMARIZE(«table»,«groupBy_columnName»[, «groupBy_columnName»]…[, «name», «expression»]…)"
        fn.Comment = ""
        ' Six pieces are concatenated, so the stored example carries five <br> markers. Like
        ' GENERATE, it has no leading "=".
        fn.Example = "SUMMARIZE(ResellerSales_USD<br>"
        fn.Example &= ", DateTime[CalendarYear]<br>"
        fn.Example &= ", ProductCategory[ProductCategoryName]<br>"
        fn.Example &= ", ""Sales Amount (USD)"", SUM(ResellerSales_USD[SalesAmount_USD])<br>"
        fn.Example &= ", ""Discount Amount (USD)"", SUM(ResellerSales_USD[DiscountAmount])<br>"
        fn.Example &= ")"
        grp.PivotQueryFunctions.Add(fn)

        fn = New PivotQueryFunction(grp, FuntionTypeEnum.Server)
        fn.Name = "TOPN"
        fn.DisplayName = "TOPN"
        fn.Description = "Returns the top N rows of the specified table."
        ' The template makes n_value, table and the first orderBy_expression required. The later
        ' order and orderBy_expression arguments are optional and may repeat.
        fn.Syntax = "TOPN(«n_value»,«table»,«orderBy_expression», [«order»[, «orderBy_expression», [«order»]]…])"
        fn.Comment = ""
        ' Five pieces are concatenated, so the stored example carries four <br> markers.
        fn.Example = "SUMX(TOPN(10, SUMMARIZE(Product, [ProductKey], ""TotalSales"",<br>"
        fn.Example &= "SUMX(RELATED(InternetSales_USD[SalesAmount_USD]), InternetSales_USD[SalesAmount_USD]) +<br>"
        fn.Example &= "SUMX(RELATED(ResellerSales_USD[SalesAmount_USD]), ResellerSales_USD[SalesAmount_USD]<br>"
        fn.Example &= ")<br>"
        fn.Example &= ")"
        grp.PivotQueryFunctions.Add(fn)

        fn = New PivotQueryFunction(grp, FuntionTypeEnum.Server)
        ' The variance entries close the list in the same .S, .P, X.S, X.P order as the deviation
        ' entries.
        fn.Name = "VAR.S"
        fn.DisplayName = "VAR.S"
        fn.Description = "Returns the variance of a sample population."
        fn.Syntax = "VAR.S(«columnName»)"
        fn.Comment = ""
        fn.Example = "=VAR.S(InternetSales_USD[SalesAmount_USD])"
        grp.PivotQueryFunctions.Add(fn)

        fn = New PivotQueryFunction(grp, FuntionTypeEnum.Server)
        fn.Name = "VAR.P"
        fn.DisplayName = "VAR.P"
        fn.Description = "Returns the variance of the entire population."
        fn.Syntax = "VAR.P(«columnName»)"
        fn.Comment = ""
        fn.Example = "=VAR.P(InternetSales_USD[SalesAmount_USD])"
        grp.PivotQueryFunctions.Add(fn)

        fn = New PivotQueryFunction(grp, FuntionTypeEnum.Server)
        ' VARX.S and VARX.P keep the same table-and-expression template as the STDEVX entries.
        fn.Name = "VARX.S"
        fn.DisplayName = "VARX.S"
        fn.Description = "Returns the variance of a sample population"
        fn.Syntax = "VARX.S(«table»,«expression»)"
        fn.Comment = ""
        fn.Example = "=VARX.S(InternetSales_USD, InternetSales_USD[UnitPrice_USD] – (InternetSales_USD[DiscountAmount_USD]/InternetSales_USD[OrderQuantity]))"
        grp.PivotQueryFunctions.Add(fn)

        fn = New PivotQueryFunction(grp, FuntionTypeEnum.Server)
        fn.Name = "VARX.P"
        fn.DisplayName = "VARX.P"
        fn.Description = "Returns the variance of the entire population"
        fn.Syntax = "VARX.P(«table»,«expression»)"
        fn.Comment = ""
        fn.Example = "=VARX.P(InternetSales_USD, InternetSales_USD[UnitPrice_USD] –(InternetSales_USD[DiscountAmount_USD]/InternetSales_USD[OrderQuantity]))"
        grp.PivotQueryFunctions.Add(fn)

        ' The group is appended only after all 33 entries are in its list. Entries added after
        ' this line would still land in grp, but they would not come before this point.
        mvarPivotQueryFunctionGroups.Add(grp)
    End Sub

End Class
End Namespace
