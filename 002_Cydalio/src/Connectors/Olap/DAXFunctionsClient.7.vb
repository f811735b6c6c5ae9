Imports Cydalio.Common
Imports Cydalio.Common.ADOMD

Namespace Connectors.Olap
Partial Public Class DAXFunctionsClient
    Implements IPivotQueryFunctionClient

    ''' <summary>
    ''' Builds the statistical function group. Each block follows the same steps: create the entry,
    ''' set its name, caption, help text, syntax, remarks and sample, then add it to the group. Keep
    ''' to these steps when adding a function.
    ''' </summary>
    Private Sub ListStatisticalFunctions()
        ' One variable is reused for every entry. Each block assigns it from its own New call
        ' before any field is set, so the fields set in a block never land on the entry added by
        ' the block before it.
        Dim fn As PivotQueryFunction = Nothing
        Dim grp As PivotQueryFunctionGroup = New PivotQueryFunctionGroup(Me, "Statistical Functions ", "Statistical Functions ", "Statistical Functions", FunctionGroupTypeEnum.Server)

        ' Every entry is tied to grp and typed Server, which matches the Server type of the group.
        ' The entry is still added to grp.PivotQueryFunctions by a separate call at the end of
        ' each block.
        fn = New PivotQueryFunction(grp, FuntionTypeEnum.Server)
        fn.Name = "ADDCOLUMNS"
        fn.Caption = "ADDCOLUMNS"
        fn.addHelpText("Adds calculated columns to the given table or table expression.")
        ' In syntax variants, «…» marks a placeholder, square brackets mark an optional part, and
        ' … marks a part that may repeat.
        fn.addSyntaxVariant("ADDCOLUMNS(«table»,«name»,«expression»[, «name», «expression»]…))")
        ' Every entry sets Remarks to an empty string rather than leaving it unset, so each entry
        ' carries the same empty remarks line.
        fn.Remarks = ""
        ' A multi-line sample is built up with &=. A <br> marks each point where the shown sample
        ' breaks onto a new line, and the last piece has no trailing <br>.
        fn.Formula = "=ADDCOLUMNS(ProductCategory<br>"
        ' Inside a Visual Basic string literal a doubled quote becomes one quotation mark, so the
        ' sample shows "Internet Sales" as a quoted DAX string.
        fn.Formula &= ", ""Internet Sales"", SUMX(RELATEDTABLE(InternetSales_USD), InternetSales_USD[SalesAmount_USD])<br>"
        fn.Formula &= ", ""Reseller Sales"", SUMX(RELATEDTABLE(ResellerSales_USD), ResellerSales_USD[SalesAmount_USD]))"
        grp.PivotQueryFunctions.Add(fn)

        fn = New PivotQueryFunction(grp, FuntionTypeEnum.Server)
        fn.Name = "AVERAGE"
        fn.Caption = "AVERAGE"
        fn.addHelpText("Returns the average (arithmetic mean) of all the numbers in a column.")
        fn.addSyntaxVariant("AVERAGE(«column»)")
        fn.Remarks = ""
        fn.Formula = "=AVERAGE(InternetSales[ExtendedSalesAmount])"
        grp.PivotQueryFunctions.Add(fn)

        fn = New PivotQueryFunction(grp, FuntionTypeEnum.Server)
        fn.Name = "AVERAGEA"
        fn.Caption = "AVERAGEA"
        fn.addHelpText("Returns the average (arithmetic mean) of the values in a column. Handles text and non-numeric values.")
        fn.addSyntaxVariant("AVERAGEA(«column»)")
        fn.Remarks = ""
        fn.Formula = "=AVERAGEA([Amount])"
        grp.PivotQueryFunctions.Add(fn)

        fn = New PivotQueryFunction(grp, FuntionTypeEnum.Server)
        fn.Name = "AVERAGEX"
        fn.Caption = "AVERAGEX"
        fn.addHelpText("Calculates the average (arithmetic mean) of a set of expressions evaluated over a table.")
        fn.addSyntaxVariant("AVERAGEX(«table»,«expression»)")
        fn.Remarks = ""
        fn.Formula = "=AVERAGEX(InternetSales, InternetSales[Freight]+ InternetSales[TaxAmt])"
        grp.PivotQueryFunctions.Add(fn)

        fn = New PivotQueryFunction(grp, FuntionTypeEnum.Server)
        fn.Name = "COUNT"
        fn.Caption = "COUNT"
        fn.addHelpText("The COUNT function counts the number of cells in a column that contain numbers.")
        fn.addSyntaxVariant("COUNT(«column»)")
        fn.Remarks = ""
        fn.Formula = "=COUNT([ShipDate])"
        grp.PivotQueryFunctions.Add(fn)

        fn = New PivotQueryFunction(grp, FuntionTypeEnum.Server)
        fn.Name = "COUNTA"
        fn.Caption = "COUNTA"
        ' Help text may span several source lines joined with & and a line continuation. The <br>
        ' tags, not the source line breaks, decide where the shown text breaks.
        fn.addHelpText("The COUNTA function counts the number of cells in a column that are not empty.<br>" & _
                        "It counts not just rows that contain numeric values,<br>" & _
                        "but also rows that contain nonblank values, including text, dates, and logical values.")
        fn.addSyntaxVariant("COUNTA(«column»)")
        fn.Remarks = ""
        fn.Formula = "=COUNTA('Reseller'[Phone])"
        grp.PivotQueryFunctions.Add(fn)

        fn = New PivotQueryFunction(grp, FuntionTypeEnum.Server)
        fn.Name = "COUNTAX"
        fn.Caption = "COUNTAX"
        fn.addHelpText("The COUNTAX function counts nonblank results when evaluating the result of an expression over a table.<br>" & _
                      "That is, it works just like the COUNTA function, but is used to iterate through the rows in a table<br> " & _
                      "and count rows where the specified expressions results in a nonblank result.")
        fn.addSyntaxVariant("COUNTAX(«table»,«expression»)")
        fn.Remarks = ""
        fn.Formula = "=COUNTAX(FILTER('Reseller',[Status]=""Active""),[Phone])"
        grp.PivotQueryFunctions.Add(fn)

        fn = New PivotQueryFunction(grp, FuntionTypeEnum.Server)
        fn.Name = "COUNTBLANK"
        fn.Caption = "COUNTBLANK"
        fn.addHelpText("Counts the number of blank cells in a column.")
        fn.addSyntaxVariant("COUNTBLANK(«column»)")
        fn.Remarks = ""
        fn.Formula = "=COUNTBLANK(Reseller[BankName])"
        grp.PivotQueryFunctions.Add(fn)

        fn = New PivotQueryFunction(grp, FuntionTypeEnum.Server)
        fn.Name = "COUNTROWS"
        fn.Caption = "COUNTROWS"
        fn.addHelpText("Counts the number of blank cells in a column.")
        fn.addSyntaxVariant("COUNTROWS(«table»)")
        fn.Remarks = ""
        ' One Formula can hold several sample formulas. Each starts with = and is separated from
        ' the next by <br>.
        fn.Formula = "=COUNTROWS('Orders')<br>"
        fn.Formula &= "=COUNTROWS(RELATEDTABLE(ResellerSales))"
        grp.PivotQueryFunctions.Add(fn)

        fn = New PivotQueryFunction(grp, FuntionTypeEnum.Server)
        fn.Name = "COUNTX"
        fn.Caption = "COUNTX"
        fn.addHelpText("Counts the number of rows that contain a number or an expression that evaluates to a number, when evaluating an expression over a table.")
        fn.addSyntaxVariant("COUNTX(«table»,«expression»)")
        fn.Remarks = ""
        fn.Formula = "=COUNTX(Product,[ListPrice])<br>"
        fn.Formula &= "=COUNTX(FILTER(Product,RELATED(ProductSubcategory[EnglishProductSubcategoryName])=""Caps"", Product[ListPrice])"
        grp.PivotQueryFunctions.Add(fn)

        fn = New PivotQueryFunction(grp, FuntionTypeEnum.Server)
        fn.Name = "CROSSJOIN"
        fn.Caption = "CROSSJOIN"
        fn.addHelpText("Returns a table that contains the Cartesian product of all rows from all tables in the arguments.<br>" & _
                        "The columns in the new table are all the columns in all the argument tables.")
        fn.addSyntaxVariant("CROSSJOIN(«table»,«table»[, «table»]…))")
        fn.Remarks = ""
        fn.Formula = "=CROSSJOIN( Colors, Stationery)"
        grp.PivotQueryFunctions.Add(fn)

        fn = New PivotQueryFunction(grp, FuntionTypeEnum.Server)
        fn.Name = "DISTINCTCOUNT"
        fn.Caption = "DISTINCTCOUNT"
        fn.addHelpText("The DISTINCTCOUNT function counts the number of different cells in a column of numbers.")
        fn.addSyntaxVariant("DISTINCTCOUNT(«column»)")
        fn.Remarks = ""
        fn.Formula = "=DISTINCTCOUNT(ResellerSales_USD[SalesOrderNumber])"
        grp.PivotQueryFunctions.Add(fn)

        fn = New PivotQueryFunction(grp, FuntionTypeEnum.Server)
        fn.Name = "GENERATE"
        fn.Caption = "GENERATE"
        fn.addHelpText("Returns a table with the Cartesian product between each row in table1<br> and the table that results from evaluating table2 in the context of the current row from table1.")
        fn.addSyntaxVariant("GENERATE(«table1»,«table2»)")
        fn.Remarks = ""
        ' The sample's parentheses open and close across several pieces. Edit these pieces
        ' together so that the joined text keeps its nesting.
        fn.Formula = "GENERATE(<br>"
        fn.Formula &= "SUMMARIZE(SalesTerritory, SalesTerritory[SalesTerritoryGroup])<br>"
        fn.Formula &= ",SUMMARIZE(ProductCategory<br>"
        fn.Formula &= ", [ProductCategoryName]<br>"
        fn.Formula &= ", ""Reseller Sales"", SUMX(RELATEDTABLE(ResellerSales_USD), ResellerSales_USD[SalesAmount_USD])<br>"
        fn.Formula &= ")<br>"
        fn.Formula &= ")"
        grp.PivotQueryFunctions.Add(fn)

        fn = New PivotQueryFunction(grp, FuntionTypeEnum.Server)
        fn.Name = "GENERATEALL"
        fn.Caption = "GENERATEALL"
        fn.addHelpText("Returns a table with the Cartesian product between each row in table1<br> and the table that results from evaluating table2 in the context of the current row from table1.")
        fn.addSyntaxVariant("GENERATEALL(«table1»,«table2»)")
        fn.Remarks = ""
        fn.Formula = "GENERATEALL(<br>"
        fn.Formula &= "SUMMARIZE(SalesTerritory, SalesTerritory[SalesTerritoryGroup])<br>"
        fn.Formula &= ",SUMMARIZE(ProductCategory<br>"
        fn.Formula &= ", [ProductCategoryName]<br>"
        fn.Formula &= ", ""Reseller Sales"", SUMX(RELATEDTABLE(ResellerSales_USD), ResellerSales_USD[SalesAmount_USD])<br>"
        fn.Formula &= ")<br>"
        fn.Formula &= ")"
        grp.PivotQueryFunctions.Add(fn)

        fn = New PivotQueryFunction(grp, FuntionTypeEnum.Server)
        fn.Name = "MAX"
        fn.Caption = "MAX"
        fn.addHelpText("Returns the largest numeric value in a column.")
        fn.addSyntaxVariant("MAX(«column»)")
        fn.Remarks = ""
        fn.Formula = "=MAX(InternetSales[ExtendedAmount])"
        grp.PivotQueryFunctions.Add(fn)

        fn = New PivotQueryFunction(grp, FuntionTypeEnum.Server)
        fn.Name = "MAXA"
        fn.Caption = "MAXA"
        fn.addHelpText("Returns the largest value in a column. Logical values and blanks are counted.")
        fn.addSyntaxVariant("MAXA(«column»)")
        fn.Remarks = ""
        fn.Formula = "=MAXA([ResellerMargin])"
        grp.PivotQueryFunctions.Add(fn)

        fn = New PivotQueryFunction(grp, FuntionTypeEnum.Server)
        fn.Name = "MAXX"
        fn.Caption = "MAXX"
        fn.addHelpText("Evaluates an expression for each row of a table and returns the largest numeric value.")
        fn.addSyntaxVariant("MAXX(«table»,«expression»)")
        fn.Remarks = ""
        fn.Formula = "=MAXX(InternetSales, InternetSales[TaxAmt]+ InternetSales[Freight])<br>"
        fn.Formula &= "=MAXX(FILTER(InternetSales,[SalesTerritoryCode]=""5""), InternetSales[TaxAmt]+ InternetSales[Freight])"
        grp.PivotQueryFunctions.Add(fn)

        fn = New PivotQueryFunction(grp, FuntionTypeEnum.Server)
        fn.Name = "MIN"
        fn.Caption = "MIN"
        fn.addHelpText("Returns the smallest numeric value in a column. Ignores logical values and text.")
        fn.addSyntaxVariant("MIN(«column»)")
        fn.Remarks = ""
        fn.Formula = "=MIN([ResellerMargin])"
        grp.PivotQueryFunctions.Add(fn)

        fn = New PivotQueryFunction(grp, FuntionTypeEnum.Server)
        fn.Name = "MINA"
        fn.Caption = "MINA"
        fn.addHelpText("Returns the smallest value in a column, including any logical values and numbers represented as text.")
        fn.addSyntaxVariant("MINA(«column»)")
        fn.Remarks = ""
        fn.Formula = "=MINA(InternetSales[Freight])"
        grp.PivotQueryFunctions.Add(fn)

        fn = New PivotQueryFunction(grp, FuntionTypeEnum.Server)
        fn.Name = "MINX"
        fn.Caption = "MINX"
        fn.addHelpText("Returns the smallest numeric value that results from evaluating an expression for each row of a table.")
        fn.addSyntaxVariant("MINX(«table»,«expression»)")
        fn.Remarks = ""
        fn.Formula = "=MINX( FILTER(InternetSales, [SalesTerritoryKey] = 5),[Freight])<br>"
        fn.Formula &= "=MINX( FILTER(InternetSales, InternetSales[SalesTerritoryKey] = 5), InternetSales[Freight] + InternetSales[TaxAmt])"
        grp.PivotQueryFunctions.Add(fn)

        fn = New PivotQueryFunction(grp, FuntionTypeEnum.Server)
        ' Names keep the server's spelling, including the dot in names such as RANK.EQ. Name and
        ' Caption hold the same text in every entry here.
        fn.Name = "RANK.EQ"
        fn.Caption = "RANK.EQ"
        fn.addHelpText("Returns the ranking of a number in a list of numbers.")
        fn.addSyntaxVariant("RANK.EQ(«value»,«columnName»[, «order»])")
        fn.Remarks = ""
        fn.Formula = "=RANK.EQ(InternetSales_USD[SalesAmount_USD], InternetSales_USD[SalesAmount_USD])<br>"
        fn.Formula &= "=RANK.EQ(Students[Test_Score], NationalScores[Test_Score])"
        grp.PivotQueryFunctions.Add(fn)

        fn = New PivotQueryFunction(grp, FuntionTypeEnum.Server)
        fn.Name = "RANKX"
        fn.Caption = "RANKX"
        fn.addHelpText("Returns the ranking of a number in a list of numbers for each row in the table argument.")
        ' The nested brackets make the optional arguments depend on each other in turn: ties may
        ' only follow order, and order may only follow value. A further expression group may
        ' repeat after the first.
        fn.addSyntaxVariant("RANKX(«table»,«expression»[, «value»[, «order»[, «ties»]]][, «expression»[, «value»[, «order»[, «ties»]]]]…)")
        fn.Remarks = ""
        fn.Formula = "=RANKX(ALL(Products), SUMX(RELATEDTABLE(InternetSales), [SalesAmount]))"
        grp.PivotQueryFunctions.Add(fn)

        fn = New PivotQueryFunction(grp, FuntionTypeEnum.Server)
        fn.Name = "ROW"
        fn.Caption = "ROW"
        fn.addHelpText("Returns a table with a single row containing values that result from the expressions given to each column.")
        fn.addSyntaxVariant("ROW(«name»,«expression»][,«name», «expression»]…])")
        fn.Remarks = ""
        fn.Formula = "=ROW(""Internet Total Sales (USD)"", SUM(InternetSales_USD[SalesAmount_USD]),<br>"
        fn.Formula &= """Resellers Total Sales (USD)"", SUM(ResellerSales_USD[SalesAmount_USD]))"
        grp.PivotQueryFunctions.Add(fn)

        fn = New PivotQueryFunction(grp, FuntionTypeEnum.Server)
        fn.Name = "STDEV.S"
        fn.Caption = "STDEV.S"
        fn.addHelpText("Returns the standard deviation of a sample population.")
        fn.addSyntaxVariant("STDEV.S(«columnName»)")
        fn.Remarks = ""
        fn.Formula = "=STDEV.S(InternetSales_USD[SalesAmount_USD])"
        grp.PivotQueryFunctions.Add(fn)

        fn = New PivotQueryFunction(grp, FuntionTypeEnum.Server)
        fn.Name = "STDEV.P"
        fn.Caption = "STDEV.P"
        fn.addHelpText("Returns the standard deviation of a entire population.")
        fn.addSyntaxVariant("STDEV.P(«columnName»)")
        fn.Remarks = ""
        fn.Formula = "=STDEV.P(InternetSales_USD[SalesAmount_USD])"
        grp.PivotQueryFunctions.Add(fn)

        fn = New PivotQueryFunction(grp, FuntionTypeEnum.Server)
        fn.Name = "STDEVX.S"
        fn.Caption = "STDEVX.S"
        fn.addHelpText("Returns the standard deviation of a sample population.")
        fn.addSyntaxVariant("STDEVX.S(«table»,«expression»)")
        fn.Remarks = ""
        fn.Formula = "=STDEVX.S(RELATEDTABLE(InternetSales_USD), InternetSales_USD[UnitPrice_USD] – (InternetSales_USD[DiscountAmount_USD]/InternetSales_USD[OrderQuantity]))"
        grp.PivotQueryFunctions.Add(fn)

        fn = New PivotQueryFunction(grp, FuntionTypeEnum.Server)
        fn.Name = "STDEVX.P"
        fn.Caption = "STDEVX.P"
        fn.addHelpText("Returns the standard deviation of the entire population.")
        fn.addSyntaxVariant("STDEVX.P(«table»,«expression»)")
        fn.Remarks = ""
        fn.Formula = "=STDEVX.P(RELATEDTABLE(InternetSales_USD), InternetSales_USD[UnitPrice_USD] – (InternetSales_USD[DiscountAmount_USD]/InternetSales_USD[OrderQuantity]))"
        grp.PivotQueryFunctions.Add(fn)

        fn = New PivotQueryFunction(grp, FuntionTypeEnum.Server)
        fn.Name = "SUMMARIZE"
        fn.Caption = "SUMMARIZE"
        fn.addHelpText("Returns a summary table for the requested totals over a set of groups.")
        fn.addSyntaxVariant("SUMMARIZE(«table»,«groupBy_columnName»[, «groupBy_columnName»]…[, «name», «expression»]…)")
        fn.Remarks = ""
        fn.Formula = "SUMMARIZE(ResellerSales_USD<br>"
        fn.Formula &= ", DateTime[CalendarYear]<br>"
        fn.Formula &= ", ProductCategory[ProductCategoryName]<br>"
        fn.Formula &= ", ""Sales Amount (USD)"", SUM(ResellerSales_USD[SalesAmount_USD])<br>"
        fn.Formula &= ", ""Discount Amount (USD)"", SUM(ResellerSales_USD[DiscountAmount])<br>"
        fn.Formula &= ")"
        grp.PivotQueryFunctions.Add(fn)

        fn = New PivotQueryFunction(grp, FuntionTypeEnum.Server)
        fn.Name = "TOPN"
        fn.Caption = "TOPN"
        fn.addHelpText("Returns the top N rows of the specified table.")
        fn.addSyntaxVariant("TOPN(«n_value»,«table»,«orderBy_expression», [«order»[, «orderBy_expression», [«order»]]…])")
        fn.Remarks = ""
        ' TOPN is shown nested inside SUMX with a SUMMARIZE argument, so the sample's parentheses
        ' span five pieces. Read the joined text, not a single piece, when changing it.
        fn.Formula = "SUMX(TOPN(10, SUMMARIZE(Product, [ProductKey], ""TotalSales"",<br>"
        fn.Formula &= "SUMX(RELATED(InternetSales_USD[SalesAmount_USD]), InternetSales_USD[SalesAmount_USD]) +<br>"
        fn.Formula &= "SUMX(RELATED(ResellerSales_USD[SalesAmount_USD]), ResellerSales_USD[SalesAmount_USD]<br>"
        fn.Formula &= ")<br>"
        fn.Formula &= ")"
        grp.PivotQueryFunctions.Add(fn)

        fn = New PivotQueryFunction(grp, FuntionTypeEnum.Server)
        fn.Name = "VAR.S"
        fn.Caption = "VAR.S"
        fn.addHelpText("Returns the variance of a sample population.")
        fn.addSyntaxVariant("VAR.S(«columnName»)")
        fn.Remarks = ""
        fn.Formula = "=VAR.S(InternetSales_USD[SalesAmount_USD])"
        grp.PivotQueryFunctions.Add(fn)

        fn = New PivotQueryFunction(grp, FuntionTypeEnum.Server)
        fn.Name = "VAR.P"
        fn.Caption = "VAR.P"
        fn.addHelpText("Returns the variance of the entire population.")
        fn.addSyntaxVariant("VAR.P(«columnName»)")
        fn.Remarks = ""
        fn.Formula = "=VAR.P(InternetSales_USD[SalesAmount_USD])"
        grp.PivotQueryFunctions.Add(fn)

        fn = New PivotQueryFunction(grp, FuntionTypeEnum.Server)
        fn.Name = "VARX.S"
        fn.Caption = "VARX.S"
        fn.addHelpText("Returns the variance of a sample population")
        fn.addSyntaxVariant("VARX.S(«table»,«expression»)")
        fn.Remarks = ""
        fn.Formula = "=VARX.S(InternetSales_USD, InternetSales_USD[UnitPrice_USD] – (InternetSales_USD[DiscountAmount_USD]/InternetSales_USD[OrderQuantity]))"
        grp.PivotQueryFunctions.Add(fn)

        fn = New PivotQueryFunction(grp, FuntionTypeEnum.Server)
        fn.Name = "VARX.P"
        fn.Caption = "VARX.P"
        fn.addHelpText("Returns the variance of the entire population")
        fn.addSyntaxVariant("VARX.P(«table»,«expression»)")
        fn.Remarks = ""
        fn.Formula = "=VARX.P(InternetSales_USD, InternetSales_USD[UnitPrice_USD] –(InternetSales_USD[DiscountAmount_USD]/InternetSales_USD[OrderQuantity]))"
        grp.PivotQueryFunctions.Add(fn)

        ' The group joins the client's function groups only after every entry has been filled in.
        ' Nothing here checks for an existing group with the same caption, so each call appends
        ' another statistical group.
        mvarPivotQueryFunctionGroups.Add(grp)
    End Sub

End Class
End Namespace
