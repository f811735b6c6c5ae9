' Registers the DAX filter functions as one server-side function group on this client.
' ListFilterFunctions creates a PivotQueryFunctionGroup bound to this instance through its
' IPivotQueryFunctionClient interface. It then builds one PivotQueryFunction per DAX filter
' function, filling in its name, display name, description, syntax, comment and example text, and
' adds each to the group's PivotQueryFunctions list. Only after every entry is in place is the
' group appended to the class's mvarPivotQueryFunctionGroups collection. Description and example
' text use <br> as a line break, so they are meant to be rendered as HTML.
Namespace Connectors.Olap
Partial Public Class DAXFunctionsClient
    Implements IPivotQueryFunctionClient

    ''' <summary>
    ''' NoInlining stops the JIT from folding this method into its caller, so it always runs in its
    ''' own call frame and appears as such in stack traces and profiles.
    ''' </summary>
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Private Sub ListFilterFunctions()

        ' This is the single group that every entry below is attached to. It is created once and
        ' is not added to the client's collection until the last entry has been built.
        Dim newFunctionGroup As PivotQueryFunctionGroup

        ' The group receives this client through the IPivotQueryFunctionClient interface, which
        ' the class implements, so assigning Me to this variable needs no cast.
        Dim _pivotQueryFunctionClient As IPivotQueryFunctionClient

        ' This variable is reused for every function entry. Each block rebinds it to a new
        ' PivotQueryFunction before setting fields, because the previous object is already in the
        ' group's list and setting its properties again would overwrite that entry instead of
        ' creating another.
        Dim item As PivotQueryFunction

        _pivotQueryFunctionClient = Me
        ' The first two arguments carry the same text with a trailing space, and the third carries
        ' it without one. The last argument marks the whole group as server-side, matching the
        ' FuntionTypeEnum.Server given to each entry.
        newFunctionGroup = New PivotQueryFunctionGroup(_pivotQueryFunctionClient, "Filter Functions ", "Filter Functions ", "Filter Functions", FunctionGroupTypeEnum.Server)


        '*** Filter Function Name: ALL
        item = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        ' In every entry of this group, Name and DisplayName are set to the same upper-case DAX
        ' keyword.
        item.Name = "ALL"
        item.DisplayName = "ALL"
        ' The embedded <br> tag splits this description into two display lines, one on each side
        ' of the tag.
        item.Description = "Returns all the rows in a table, or all the values in a column, ignoring any filters that might have been applied.<br>This function is useful for clearing filters and creating calculations on all the rows in a table."
        item.Syntax = "ALL( {«table» | «column»[, «column»[, «column»[,…]]]} )"
        ' Every entry explicitly sets Comment to an empty string rather than leaving it at the
        ' type's default.
        item.Comment = ""
        item.Example = "=SUMX(ResellerSales_USD, ResellerSales_USD[SalesAmount_USD])/CALCULATE( SUM( ResellerSales_USD[SalesAmount_USD]), ALL(DateTime[CalendarYear]))<br>"
        ' &= appends the second formula after the <br> that ends the first, so the example shows
        ' two formulas on separate lines. The plain assignment before it starts the text fresh.
        item.Example &= "=SUMX(ResellerSales_USD, ResellerSales_USD[SalesAmount_USD])/CALCULATE( SUM( ResellerSales_USD[SalesAmount_USD]), ALL(ProductCategory[ProductCategoryName]))"
        ' Each entry is added only after all its fields are set. The list order follows the order
        ' of these blocks, which runs alphabetically through twenty entries from ALL to VALUES.
        newFunctionGroup.PivotQueryFunctions.Add(item)

        '*** Filter Function Name: ALLEXCEPT
        item = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        item.Name = "ALLEXCEPT"
        item.DisplayName = "ALLEXCEPT"
        item.Description = "Removes all context filters in the table except filters that have been applied to the specified columns."
        item.Syntax = "ALLEXCEPT(«table»,«column»[,«column»[,…]])"
        item.Comment = ""
        item.Example = "=CALCULATE(SUM(ResellerSales_USD[SalesAmount_USD]), ALLEXCEPT(DateTime, DateTime[CalendarYear]))"
        newFunctionGroup.PivotQueryFunctions.Add(item)

        '*** Filter Function Name: ALLNOBLANKROW
        item = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        item.Name = "ALLNOBLANKROW"
        item.DisplayName = "ALLNOBLANKROW"
        item.Description = "From the parent table of a relationship, returns all rows but the blank row,<br>or all distinct values of a column but the blank row, and disregards any context filters that might exist."
        item.Syntax = "ALLNOBLANKROW(«table»|«column»)"
        item.Comment = ""
        ' The DAX single quotes around the table name need no escaping inside a VB double-quoted
        ' string.
        item.Example = "=COUNTROWS(ALLNOBLANKROW('ResellerSales_USD'))"
        newFunctionGroup.PivotQueryFunctions.Add(item)

        '*** Filter Function Name: ALLSELECTED
        item = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        item.Name = "ALLSELECTED"
        item.DisplayName = "ALLSELECTED"
        item.Description = "Removes context filters from columns and rows in the current query, while retaining all other context filters or explicit filters.<br>"
        ' The description is built in two pieces, and the first ends with <br> so that the
        ' appended sentences start on a new display line.
        item.Description &= "The ALLSELECTED function gets the context that represents all rows and columns in the query,<br>while keeping explicit filters and contexts other than row and column filters.<br>This function can be used to obtain visual totals in queries."
        item.Syntax = "ALLSELECTED(«table»|«column»)"
        item.Comment = ""
        item.Example = "=SUM(ResellerSales_USD[SalesAmount_USD])/ CALCULATE(SUM(ResellerSales_USD[SalesAmount_USD]), ALLSELECTED())"
        newFunctionGroup.PivotQueryFunctions.Add(item)

        '*** Filter Function Name: CALCULATE
        item = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        item.Name = "CALCULATE"
        item.DisplayName = "CALCULATE"
        item.Description = "Evaluates an expression in a context that is modified by the specified filters."
        item.Syntax = "CALCULATE(«expression»,«filter1»,«filter2»…)"
        item.Comment = ""
        ' These three pieces concatenate into one formula. The first two end with <br>, so the
        ' example renders as three display lines: the numerator, the CALCULATE call and its ALL
        ' filter.
        item.Example = "=( SUM('ResellerSales_USD'[SalesAmount_USD]))<br>"
        item.Example &= "/CALCULATE( SUM('ResellerSales_USD'[SalesAmount_USD])<br>"
        item.Example &= ",ALL('ResellerSales_USD'))"
        newFunctionGroup.PivotQueryFunctions.Add(item)

        '*** Filter Function Name: CALCULATETABLE
        item = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        item.Name = "CALCULATETABLE"
        item.DisplayName = "CALCULATETABLE"
        item.Description = "Evaluates a table expression in a context that is modified by the given filters."
        item.Syntax = "CALCULATETABLE(«expression»,«filter1»,«filter2»…)"
        item.Comment = ""
        ' The text becomes two display lines, first the CALCULATETABLE call with its year filter
        ' and then the column argument of SUMX.
        item.Example = "=SUMX( CALCULATETABLE('InternetSales_USD', 'DateTime'[CalendarYear]=2006)<br>"
        item.Example &= ", [SalesAmount_USD])"
        newFunctionGroup.PivotQueryFunctions.Add(item)

        '*** Filter Function Name: DISTINCT
        item = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        item.Name = "DISTINCT"
        item.DisplayName = "DISTINCT"
        item.Description = "Returns a one-column table that contains the distinct values from the specified column.<br>In other words, duplicate values are removed and only unique values are returned."
        item.Syntax = "DISTINCT(«column»)"
        item.Comment = ""
        item.Example = "=COUNTROWS(DISTINCT(InternetSales_USD[CustomerKey]))"
        newFunctionGroup.PivotQueryFunctions.Add(item)

        '*** Filter Function Name: EARLIER
        item = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        item.Name = "EARLIER"
        item.DisplayName = "EARLIER"
        item.Description = "Returns the current value of the specified column in an outer evaluation pass of the mentioned column.<br>"
        ' The description is assembled from five pieces. Each of the first four ends with <br>, so
        ' the text renders as five display lines.
        item.Description &= "EARLIER is useful for nested calculations where you want to use a certain value as an input and produce calculations based on that input.<br>"
        item.Description &= "In Microsoft Excel, you can do such calculations only within the context of the current row;<br>"
        item.Description &= "however, in DAX you can store the value of the input and then make calculation using data from the entire table.<br>"
        item.Description &= "EARLIER is mostly used in the context of calculated columns."
        item.Syntax = "EARLIER(«column»,«number»)"
        item.Comment = ""
        ' This comparison is written as &lt;, the HTML entity for <, which matches the <br> markup
        ' used as a line break in these strings.
        item.Example = "=COUNTROWS(FILTER(ProductSubcategory, EARLIER(ProductSubcategory[TotalSubcategorySales])&lt;ProductSubcategory[TotalSubcategorySales]))+1"
        newFunctionGroup.PivotQueryFunctions.Add(item)

        '*** Filter Function Name: EARLIEST
        item = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        item.Name = "EARLIEST"
        item.DisplayName = "EARLIEST"
        item.Description = "Returns the current value of the specified column in an outer evaluation pass of the specified column."
        item.Syntax = "EARLIEST(«column»)"
        item.Comment = ""
        ' Unlike the other entries, this example holds the same placeholder form as Syntax rather
        ' than a concrete formula.
        item.Example = "=EARLIEST(«column»)"
        newFunctionGroup.PivotQueryFunctions.Add(item)

        '*** Filter Function Name: FILTER
        item = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        item.Name = "FILTER"
        item.DisplayName = "FILTER"
        item.Description = "Returns a table that represents a subset of another table or expression."
        item.Syntax = "FILTER(«table»,«filter»)"
        item.Comment = ""
        ' Doubled quotes inside a VB string produce one literal quote each, so the stored formula
        ' reads <>"United States" with ordinary quotes around the country name.
        item.Example = "=SUMX(FILTER('InternetSales_USD', RELATED('SalesTerritory'[SalesTerritoryCountry])<>""United States"")<br>"
        item.Example &= ",'InternetSales_USD'[SalesAmount_USD])"
        newFunctionGroup.PivotQueryFunctions.Add(item)

        '*** Filter Function Name: FILTERS
        item = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        item.Name = "FILTERS"
        item.DisplayName = "FILTERS"
        item.Description = "Returns the values that are directly applied as filters to columnName."
        item.Syntax = "FILTERS(«columnName»)"
        item.Comment = ""
        item.Example = "=COUNTROWS(FILTERS(ResellerSales_USD[ProductKey]))"
        newFunctionGroup.PivotQueryFunctions.Add(item)

        '*** Filter Function Name: HASONEFILTER
        item = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        item.Name = "HASONEFILTER"
        item.DisplayName = "HASONEFILTER"
        ' Name, DisplayName and Syntax all follow the same upper-case keyword, while the
        ' description refers to the argument as columnName to match the placeholder in Syntax.
        item.Description = "Returns TRUE when the number of directly filtered values on columnName is one; otherwise returns FALSE."
        item.Syntax = "HASONEFILTER(«columnName»)"
        item.Comment = ""
        item.Example = "=IF(HASONEFILTER(ResellerSales_USD[ProductKey]),FILTERS(ResellerSales_USD[ProductKey]),BLANK())"
        newFunctionGroup.PivotQueryFunctions.Add(item)

        '*** Filter Function Name: HASONEVALUE
        item = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        item.Name = "HASONEVALUE"
        item.DisplayName = "HASONEVALUE"
        item.Description = "Returns TRUE when the context for columnName has been filtered down to one distinct value only. Otherwise is FALSE."
        item.Syntax = "HASONEVALUE(«columnName»)"
        item.Comment = ""
        ' Two embedded <br> tags break this single formula into three display lines, one after the
        ' IF condition and one after the first CALCULATE argument.
        item.Example = "=IF(HASONEVALUE(DateTime[CalendarYear]),<br>SUM(ResellerSales_USD[SalesAmount_USD])/CALCULATE(SUM(ResellerSales_USD[SalesAmount_USD]),<br>DateTime[CalendarYear]=2007),BLANK())"
        newFunctionGroup.PivotQueryFunctions.Add(item)

        '*** Filter Function Name: ISCROSSFILTERED
        item = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        item.Name = "ISCROSSFILTERED"
        item.DisplayName = "ISCROSSFILTERED"
        item.Description = "Returns TRUE when columnName or another column in the same or related table is being filtered."
        item.Syntax = "ISCROSSFILTERED(«columnName»)"
        item.Comment = ""
        item.Example = "=ISCROSSFILTERED(Product[ProductName])"
        newFunctionGroup.PivotQueryFunctions.Add(item)

        '*** Filter Function Name: ISFILTERED
        item = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        item.Name = "ISFILTERED"
        item.DisplayName = "ISFILTERED"
        item.Description = "Returns TRUE when columnName is being filtered directly. If there is no filter on the column or if the filtering happens<br> because a different column in the same table or in a related table is being filtered then the function returns FALSE."
        item.Syntax = "ISFILTERED(«columnName»)"
        item.Comment = ""
        item.Example = "=ISFILTERED(Product[ProductName])"
        newFunctionGroup.PivotQueryFunctions.Add(item)

        '*** Filter Function Name: KEEPFILTERS
        item = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        item.Name = "KEEPFILTERS"
        item.DisplayName = "KEEPFILTERS"
        item.Description = "Modifies how filters are applied while evaluating a CALCULATE or CALCULATETABLE function."
        item.Syntax = "KEEPFILTERS(«expression»)"
        item.Comment = ""
        ' KEEPFILTERS is the only entry in this group whose Example is empty.
        item.Example = ""
        newFunctionGroup.PivotQueryFunctions.Add(item)

        '*** Filter Function Name: RELATED
        item = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        item.Name = "RELATED"
        item.DisplayName = "RELATED"
        item.Description = "Returns a related value from another table."
        item.Syntax = "RELATED(«column»)"
        item.Comment = ""
        ' This is the same formula as the FILTER entry's example, apart from spacing, but <br>
        ' tags break it into four display lines instead of two.
        item.Example = "=SUMX(FILTER( 'InternetSales_USD'<br>,  RELATED('SalesTerritory'[SalesTerritoryCountry])<br><>""United States"")<br>,'InternetSales_USD'[SalesAmount_USD])"
        newFunctionGroup.PivotQueryFunctions.Add(item)

        '*** Filter Function Name: RELATEDTABLE
        item = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        item.Name = "RELATEDTABLE"
        item.DisplayName = "RELATEDTABLE"
        item.Description = "Evaluates a table expression in a context modified by the given filters."
        item.Syntax = "RELATEDTABLE(«tableName»)"
        item.Comment = ""
        item.Example = "=SUMX( RELATEDTABLE('InternetSales_USD')<br>, [SalesAmount_USD])"
        newFunctionGroup.PivotQueryFunctions.Add(item)

        '*** Filter Function Name: USERELATIONSHIP
        item = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        item.Name = "USERELATIONSHIP"
        item.DisplayName = "USERELATIONSHIP"
        item.Description = "Specifies the relationship to be used in a specific calculation as the one that exists between columnName1 and columnName2."
        item.Syntax = "USERELATIONSHIP(«columnName1»,«columnName2»)"
        item.Comment = ""
        ' The example is a single line with no <br>, so it displays exactly as written.
        item.Example = "=CALCULATE(SUM(InternetSales[SalesAmount]), USERELATIONSHIP(InternetSales[ShippingDate], DateTime[Date]))"
        newFunctionGroup.PivotQueryFunctions.Add(item)

        '*** Filter Function Name: VALUES
        item = New PivotQueryFunction(newFunctionGroup, FuntionTypeEnum.Server)
        item.Name = "VALUES"
        item.DisplayName = "VALUES"
        ' VALUES reuses DISTINCT's description word for word, so only Name, Syntax and Example
        ' tell the two entries apart.
        item.Description = "Returns a one-column table that contains the distinct values from the specified column.<br>In other words, duplicate values are removed and only unique values are returned."
        item.Syntax = "VALUES(«column»)"
        item.Comment = ""
        item.Example = "=COUNTROWS(VALUES('InternetSales_USD'[SalesOrderNumber]))"
        newFunctionGroup.PivotQueryFunctions.Add(item)

        ' Because the group is appended only after all twenty entries are added, the client's
        ' collection never holds a partly filled filter group.
        mvarPivotQueryFunctionGroups.Add(newFunctionGroup)

    End Sub

End Class
End Namespace
