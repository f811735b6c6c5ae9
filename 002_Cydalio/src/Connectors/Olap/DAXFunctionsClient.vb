' Builds a catalog of the server-side DAX time intelligence functions and registers it as one
' function group on this client. One PivotQueryFunctionGroup is created and tied to this instance
' through the IPivotQueryFunctionClient interface. Thirty-five PivotQueryFunction entries are then
' created one after another, each attached to that group and filled with its name, display name,
' description, syntax, comment and example text. Each entry is added to the group's
' PivotQueryFunctions collection. Only after the last entry is added does the finished group go
' into the class-level mvarPivotQueryFunctionGroups list, which other members of this partial
' class share.
Namespace Connectors.Olap
Partial Public Class DAXFunctionsClient

    Implements IPivotQueryFunctionClient


#Region "Listing Functions"

    ''' <summary>
    ''' NoInlining stops the JIT compiler from merging this method into its callers. It therefore
    ''' always runs as its own stack frame and appears under its own name in stack traces and in
    ''' reflection of the current method.
    ''' </summary>
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Private Sub ListTimeIntelligenceFunctions()

        ' A single variable is reused for every entry. It only ever points at the entry currently
        ' being filled, and that entry is added to the group before the variable is reassigned.
        Dim PivotQueryFunctionObject As PivotQueryFunction
        ' Collects all thirty-five entries. It is added to mvarPivotQueryFunctionGroups at the
        ' very end, so the list never receives a half-built group.
        Dim PivotQueryFunctionGroupObject As PivotQueryFunctionGroup
        ' An interface-typed reference to this instance, needed because the group constructor
        ' takes an IPivotQueryFunctionClient rather than the concrete class.
        Dim FunctionClient As IPivotQueryFunctionClient

        ' This assignment compiles because the class declares Implements
        ' IPivotQueryFunctionClient. The group therefore receives this client itself, not a new
        ' one.
        FunctionClient = Me
        ' The group is marked FunctionGroupTypeEnum.Server, and every function below uses the
        ' matching FuntionTypeEnum.Server, so the whole catalog is classed as server-side.
        PivotQueryFunctionGroupObject = New PivotQueryFunctionGroup(FunctionClient, "Time Intelligence Functions ", "Time Intelligence Functions ", "Time Intelligence Functions", FunctionGroupTypeEnum.Server)

        ' Each entry needs a fresh New. If the same instance were filled again and re-added, the
        ' collection would hold repeated references to one object, and only the last set of values
        ' would survive.
        PivotQueryFunctionObject = New PivotQueryFunction(PivotQueryFunctionGroupObject, FuntionTypeEnum.Server)
        ' Name and DisplayName are set to the same upper-case text for every entry in this method,
        ' so the listed name matches what is typed in a DAX expression.
        PivotQueryFunctionObject.Name = "CLOSINGBALANCEMONTH"
        PivotQueryFunctionObject.DisplayName = "CLOSINGBALANCEMONTH"
        PivotQueryFunctionObject.Description = "Evaluates the expression at the last date of the month in the current context."
        ' In the syntax strings, «» marks an argument placeholder and square brackets mark an
        ' optional argument. Here «filter» may be omitted, which leaves a two-argument call like
        ' the example below.
        PivotQueryFunctionObject.Syntax = "CLOSINGBALANCEMONTH(«expression»,«dates»[,«filter»])"
        ' Comment is set to an empty string for every entry in this method; only Description,
        ' Syntax and Example carry text.
        PivotQueryFunctionObject.Comment = ""
        ' The example nests SUMX, which multiplies UnitCost by UnitsBalance row by row over
        ' ProductInventory and sums the products. CLOSINGBALANCEMONTH then takes that sum at the
        ' month's last date. As in every example here, the leading "=" is kept in the text.
        PivotQueryFunctionObject.Example = "=CLOSINGBALANCEMONTH(SUMX(ProductInventory,ProductInventory[UnitCost]*ProductInventory[UnitsBalance]),DateTime[DateKey])"
        ' Entries are added in alphabetical order of Name throughout this method, from
        ' CLOSINGBALANCEMONTH to TOTALYTD.
        PivotQueryFunctionGroupObject.PivotQueryFunctions.Add(PivotQueryFunctionObject)

        PivotQueryFunctionObject = New PivotQueryFunction(PivotQueryFunctionGroupObject, FuntionTypeEnum.Server)
        ' Same shape as the month variant; only the period in the name and description changes
        ' from month to quarter.
        PivotQueryFunctionObject.Name = "CLOSINGBALANCEQUARTER"
        PivotQueryFunctionObject.DisplayName = "CLOSINGBALANCEQUARTER"
        PivotQueryFunctionObject.Description = "Evaluates the expression at the last date of the quarter in the current context."
        PivotQueryFunctionObject.Syntax = "CLOSINGBALANCEQUARTER(«expression»,«dates»[,«filter»])"
        PivotQueryFunctionObject.Comment = ""
        PivotQueryFunctionObject.Example = "=CLOSINGBALANCEQUARTER(SUMX(ProductInventory,ProductInventory[UnitCost]*ProductInventory[UnitsBalance]),DateTime[DateKey])"
        PivotQueryFunctionGroupObject.PivotQueryFunctions.Add(PivotQueryFunctionObject)

        PivotQueryFunctionObject = New PivotQueryFunction(PivotQueryFunctionGroupObject, FuntionTypeEnum.Server)
        PivotQueryFunctionObject.Name = "CLOSINGBALANCEYEAR"
        PivotQueryFunctionObject.DisplayName = "CLOSINGBALANCEYEAR"
        PivotQueryFunctionObject.Description = "Evaluates the expression at the last date of the year in the current context."
        ' The year variants add a fourth optional «year_end_date» after «filter», so the fiscal
        ' year end can be moved. The month and quarter variants have no such argument.
        PivotQueryFunctionObject.Syntax = "CLOSINGBALANCEYEAR(«expression»,«dates»[,«filter»][,«year_end_date»])"
        PivotQueryFunctionObject.Comment = ""
        PivotQueryFunctionObject.Example = "=CLOSINGBALANCEYEAR(SUMX(ProductInventory,ProductInventory[UnitCost]*ProductInventory[UnitsBalance]),DateTime[DateKey])"
        PivotQueryFunctionGroupObject.PivotQueryFunctions.Add(PivotQueryFunctionObject)

        PivotQueryFunctionObject = New PivotQueryFunction(PivotQueryFunctionGroupObject, FuntionTypeEnum.Server)
        PivotQueryFunctionObject.Name = "DATEADD"
        PivotQueryFunctionObject.DisplayName = "DATEADD"
        PivotQueryFunctionObject.Description = "Returns a table that contains a column of dates, shifted either forward or backward in time by the specified number of intervals from the dates in the current context."
        ' Unlike the fixed-period functions, DATEADD takes the shift size and unit as arguments:
        ' «number_of_intervals» is a signed count and «interval» a unit keyword.
        PivotQueryFunctionObject.Syntax = "DATEADD(«dates»,«number_of_intervals»,«interval»)"
        PivotQueryFunctionObject.Comment = ""
        ' With -1 and year, each date in the current context is shifted back by one year. A
        ' positive count would shift forward.
        PivotQueryFunctionObject.Example = "=DATEADD(DateTime[DateKey],-1,year)"
        PivotQueryFunctionGroupObject.PivotQueryFunctions.Add(PivotQueryFunctionObject)

        PivotQueryFunctionObject = New PivotQueryFunction(PivotQueryFunctionGroupObject, FuntionTypeEnum.Server)
        PivotQueryFunctionObject.Name = "DATESBETWEEN"
        PivotQueryFunctionObject.DisplayName = "DATESBETWEEN"
        PivotQueryFunctionObject.Description = "Returns a table that contains a column of dates that begins with the start_date and continues until the end_date."
        PivotQueryFunctionObject.Syntax = "DATESBETWEEN(«dates»,«start_date»,«end_date»)"
        PivotQueryFunctionObject.Comment = ""
        ' DATESBETWEEN returns a table of dates, not a value, so the example passes it as the
        ' filter argument of CALCULATE around a SUM. The other table-returning functions below are
        ' shown the same way.
        PivotQueryFunctionObject.Example = "=CALCULATE(SUM(InternetSales_USD[SalesAmount_USD]), DATESBETWEEN(DateTime[DateKey],DATE(2007,6,1),DATE(2007,8,31)))"
        PivotQueryFunctionGroupObject.PivotQueryFunctions.Add(PivotQueryFunctionObject)

        PivotQueryFunctionObject = New PivotQueryFunction(PivotQueryFunctionGroupObject, FuntionTypeEnum.Server)
        PivotQueryFunctionObject.Name = "DATESINPERIOD"
        PivotQueryFunctionObject.DisplayName = "DATESINPERIOD"
        PivotQueryFunctionObject.Description = "Returns a table that contains a column of dates that begins with the start_date and continues for the specified number_of_intervals."
        ' Compared with DATESBETWEEN, the end is given as a count of intervals from «start_date»
        ' rather than as a second date.
        PivotQueryFunctionObject.Syntax = "DATESINPERIOD(«dates»,«start_date»,«number_of_intervals»,«interval»)"
        PivotQueryFunctionObject.Comment = ""
        ' The count is -21 with the unit day, so the period runs backward from the start date over
        ' twenty-one days instead of forward.
        PivotQueryFunctionObject.Example = "=CALCULATE(SUM(InternetSales_USD[SalesAmount_USD]),DATESINPERIOD(DateTime[DateKey],DATE(2007,08,24),-21,day))"
        PivotQueryFunctionGroupObject.PivotQueryFunctions.Add(PivotQueryFunctionObject)

        PivotQueryFunctionObject = New PivotQueryFunction(PivotQueryFunctionGroupObject, FuntionTypeEnum.Server)
        PivotQueryFunctionObject.Name = "DATESMTD"
        PivotQueryFunctionObject.DisplayName = "DATESMTD"
        PivotQueryFunctionObject.Description = "Returns a table that contains a column of the dates for the month to date, in the current context."
        ' The to-date functions take only the date column. The period end comes from the current
        ' context, and the start is the first day of the month, quarter or year.
        PivotQueryFunctionObject.Syntax = "DATESMTD(«dates»)"
        PivotQueryFunctionObject.Comment = ""
        PivotQueryFunctionObject.Example = "=CALCULATE(SUM(InternetSales_USD[SalesAmount_USD]), DATESMTD(DateTime[DateKey]))"
        PivotQueryFunctionGroupObject.PivotQueryFunctions.Add(PivotQueryFunctionObject)

        PivotQueryFunctionObject = New PivotQueryFunction(PivotQueryFunctionGroupObject, FuntionTypeEnum.Server)
        PivotQueryFunctionObject.Name = "DATESQTD"
        PivotQueryFunctionObject.DisplayName = "DATESQTD"
        PivotQueryFunctionObject.Description = "Returns a table that contains a column of the dates for the quarter to date, in the current context."
        PivotQueryFunctionObject.Syntax = "DATESQTD(«dates»)"
        PivotQueryFunctionObject.Comment = ""
        PivotQueryFunctionObject.Example = "=CALCULATE(SUM(InternetSales_USD[SalesAmount_USD]), DATESQTD(DateTime[DateKey]))"
        PivotQueryFunctionGroupObject.PivotQueryFunctions.Add(PivotQueryFunctionObject)

        PivotQueryFunctionObject = New PivotQueryFunction(PivotQueryFunctionGroupObject, FuntionTypeEnum.Server)
        PivotQueryFunctionObject.Name = "DATESYTD"
        PivotQueryFunctionObject.DisplayName = "DATESYTD"
        PivotQueryFunctionObject.Description = "Returns a table that contains a column of the dates for the year to date, in the current context."
        ' Only the year-to-date variant accepts «year_end_date»; DATESMTD and DATESQTD above take
        ' the column alone.
        PivotQueryFunctionObject.Syntax = "DATESYTD(«dates» [,«year_end_date»])"
        PivotQueryFunctionObject.Comment = ""
        PivotQueryFunctionObject.Example = "=CALCULATE(SUM(InternetSales_USD[SalesAmount_USD]), DATESYTD(DateTime[DateKey]))"
        PivotQueryFunctionGroupObject.PivotQueryFunctions.Add(PivotQueryFunctionObject)

        PivotQueryFunctionObject = New PivotQueryFunction(PivotQueryFunctionGroupObject, FuntionTypeEnum.Server)
        PivotQueryFunctionObject.Name = "ENDOFMONTH"
        PivotQueryFunctionObject.DisplayName = "ENDOFMONTH"
        PivotQueryFunctionObject.Description = "Returns the last date of the month in the current context for the specified column of dates."
        PivotQueryFunctionObject.Syntax = "ENDOFMONTH(«dates»)"
        PivotQueryFunctionObject.Comment = ""
        ' ENDOFMONTH yields a single date, so its example is a bare call and is not wrapped in
        ' CALCULATE as the table-returning functions are.
        PivotQueryFunctionObject.Example = "=ENDOFMONTH(DateTime[DateKey])"
        PivotQueryFunctionGroupObject.PivotQueryFunctions.Add(PivotQueryFunctionObject)

        PivotQueryFunctionObject = New PivotQueryFunction(PivotQueryFunctionGroupObject, FuntionTypeEnum.Server)
        PivotQueryFunctionObject.Name = "ENDOFQUARTER"
        PivotQueryFunctionObject.DisplayName = "ENDOFQUARTER"
        PivotQueryFunctionObject.Description = "Returns the last date of the quarter in the current context for the specified column of dates."
        PivotQueryFunctionObject.Syntax = "ENDOFQUARTER(«dates»)"
        PivotQueryFunctionObject.Comment = ""
        PivotQueryFunctionObject.Example = "=ENDOFQUARTER(DateTime[DateKey])"
        PivotQueryFunctionGroupObject.PivotQueryFunctions.Add(PivotQueryFunctionObject)

        PivotQueryFunctionObject = New PivotQueryFunction(PivotQueryFunctionGroupObject, FuntionTypeEnum.Server)
        PivotQueryFunctionObject.Name = "ENDOFYEAR"
        PivotQueryFunctionObject.DisplayName = "ENDOFYEAR"
        PivotQueryFunctionObject.Description = "Returns the last date of the year in the current context for the specified column of dates."
        PivotQueryFunctionObject.Syntax = "ENDOFYEAR(«dates» [,«year_end_date»])"
        PivotQueryFunctionObject.Comment = ""
        ' In a VB string literal each doubled quote becomes one quote character. The stored
        ' example therefore passes the year-end date to ENDOFYEAR as a quoted DAX string literal.
        PivotQueryFunctionObject.Example = "=ENDOFYEAR(DateTime[DateKey],""06/30/2004"")"
        PivotQueryFunctionGroupObject.PivotQueryFunctions.Add(PivotQueryFunctionObject)

        PivotQueryFunctionObject = New PivotQueryFunction(PivotQueryFunctionGroupObject, FuntionTypeEnum.Server)
        PivotQueryFunctionObject.Name = "FIRSTDATE"
        PivotQueryFunctionObject.DisplayName = "FIRSTDATE"
        PivotQueryFunctionObject.Description = "Returns the first date in the current context for the specified column of dates."
        PivotQueryFunctionObject.Syntax = "FIRSTDATE(«dates»)"
        PivotQueryFunctionObject.Comment = ""
        ' The table name sits in single quotes, which is how DAX quotes table names; this example
        ' uses a sales date column rather than the DateTime table.
        PivotQueryFunctionObject.Example = "=FIRSTDATE('InternetSales_USD'[SaleDateKey])"
        PivotQueryFunctionGroupObject.PivotQueryFunctions.Add(PivotQueryFunctionObject)

        PivotQueryFunctionObject = New PivotQueryFunction(PivotQueryFunctionGroupObject, FuntionTypeEnum.Server)
        PivotQueryFunctionObject.Name = "FIRSTNONBLANK"
        PivotQueryFunctionObject.DisplayName = "FIRSTNONBLANK"
        PivotQueryFunctionObject.Description = "Returns the first value in the column, column, filtered by the current context, where the expression is not blank."
        ' Unlike the date-only functions, FIRSTNONBLANK takes any column plus an expression. The
        ' expression is evaluated for each value to decide whether it is blank.
        PivotQueryFunctionObject.Syntax = "FIRSTNONBLANK(«column»,«expression»)"
        PivotQueryFunctionObject.Comment = ""
        PivotQueryFunctionObject.Example = ""
        PivotQueryFunctionGroupObject.PivotQueryFunctions.Add(PivotQueryFunctionObject)

        PivotQueryFunctionObject = New PivotQueryFunction(PivotQueryFunctionGroupObject, FuntionTypeEnum.Server)
        PivotQueryFunctionObject.Name = "LASTDATE"
        PivotQueryFunctionObject.DisplayName = "LASTDATE"
        PivotQueryFunctionObject.Description = "Returns the last date in the current context for the specified column of dates."
        ' Mirror of FIRSTDATE, with the same argument and example table but returning the last
        ' date instead of the first.
        PivotQueryFunctionObject.Syntax = "LASTDATE(«dates»)"
        PivotQueryFunctionObject.Comment = ""
        PivotQueryFunctionObject.Example = "=LASTDATE('InternetSales_USD'[SaleDateKey])"
        PivotQueryFunctionGroupObject.PivotQueryFunctions.Add(PivotQueryFunctionObject)

        PivotQueryFunctionObject = New PivotQueryFunction(PivotQueryFunctionGroupObject, FuntionTypeEnum.Server)
        PivotQueryFunctionObject.Name = "LASTNONBLANK"
        PivotQueryFunctionObject.DisplayName = "LASTNONBLANK"
        PivotQueryFunctionObject.Description = "Returns the last value in the column, column, filtered by the current context, where the expression is not blank."
        ' Same two-argument form as FIRSTNONBLANK; the chosen value is the last non-blank one
        ' instead of the first.
        PivotQueryFunctionObject.Syntax = "LASTNONBLANK(«column»,«expression»)"
        PivotQueryFunctionObject.Comment = ""
        PivotQueryFunctionObject.Example = ""
        PivotQueryFunctionGroupObject.PivotQueryFunctions.Add(PivotQueryFunctionObject)

        PivotQueryFunctionObject = New PivotQueryFunction(PivotQueryFunctionGroupObject, FuntionTypeEnum.Server)
        PivotQueryFunctionObject.Name = "NEXTDAY"
        PivotQueryFunctionObject.DisplayName = "NEXTDAY"
        ' The description contains a literal HTML <br> tag that splits the text into two lines.
        ' The NEXT, PREVIOUSMONTH, PREVIOUSQUARTER, PREVIOUSYEAR and PARALLELPERIOD entries carry
        ' the same tag, so whatever shows descriptions gets markup in some of them.
        PivotQueryFunctionObject.Description = "Returns a table that contains a column of all dates from the next day,<br>based on the first date specified in the dates column in the current context."
        PivotQueryFunctionObject.Syntax = "NEXTDAY(«dates»)"
        PivotQueryFunctionObject.Comment = ""
        ' The DateTime table name is quoted here, while most earlier examples leave it bare; DAX
        ' accepts both forms for this name.
        PivotQueryFunctionObject.Example = "=CALCULATE(SUM(InternetSales_USD[SalesAmount_USD]), NEXTDAY('DateTime'[DateKey]))"
        PivotQueryFunctionGroupObject.PivotQueryFunctions.Add(PivotQueryFunctionObject)

        PivotQueryFunctionObject = New PivotQueryFunction(PivotQueryFunctionGroupObject, FuntionTypeEnum.Server)
        PivotQueryFunctionObject.Name = "NEXTMONTH"
        PivotQueryFunctionObject.DisplayName = "NEXTMONTH"
        PivotQueryFunctionObject.Description = "Returns a table that contains a column of all dates from the next month,<br>based on the first date in the dates column in the current context."
        PivotQueryFunctionObject.Syntax = "NEXTMONTH(«dates»)"
        PivotQueryFunctionObject.Comment = ""
        PivotQueryFunctionObject.Example = "=CALCULATE(SUM(InternetSales_USD[SalesAmount_USD]), NEXTMONTH('DateTime'[DateKey]))"
        PivotQueryFunctionGroupObject.PivotQueryFunctions.Add(PivotQueryFunctionObject)

        PivotQueryFunctionObject = New PivotQueryFunction(PivotQueryFunctionGroupObject, FuntionTypeEnum.Server)
        PivotQueryFunctionObject.Name = "NEXTQUARTER"
        PivotQueryFunctionObject.DisplayName = "NEXTQUARTER"
        PivotQueryFunctionObject.Description = "Returns a table that contains a column of all dates in the next quarter,<br>based on the first date specified in the dates column, in the current context."
        PivotQueryFunctionObject.Syntax = "NEXTQUARTER(«dates»)"
        PivotQueryFunctionObject.Comment = ""
        PivotQueryFunctionObject.Example = "=CALCULATE(SUM(InternetSales_USD[SalesAmount_USD]), NEXTQUARTER('DateTime'[DateKey]))"
        PivotQueryFunctionGroupObject.PivotQueryFunctions.Add(PivotQueryFunctionObject)

        PivotQueryFunctionObject = New PivotQueryFunction(PivotQueryFunctionGroupObject, FuntionTypeEnum.Server)
        PivotQueryFunctionObject.Name = "NEXTYEAR"
        PivotQueryFunctionObject.DisplayName = "NEXTYEAR"
        PivotQueryFunctionObject.Description = "Returns a table that contains a column of all dates in the next year,<br>based on the first date in the dates column, in the current context."
        ' NEXTYEAR is the only NEXT function with the optional «year_end_date», matching the other
        ' year-based entries.
        PivotQueryFunctionObject.Syntax = "NEXTYEAR(«dates»[,«year_end_date»])"
        PivotQueryFunctionObject.Comment = ""
        PivotQueryFunctionObject.Example = "=CALCULATE(SUM(InternetSales_USD[SalesAmount_USD]), NEXTYEAR('DateTime'[DateKey]))"
        PivotQueryFunctionGroupObject.PivotQueryFunctions.Add(PivotQueryFunctionObject)

        PivotQueryFunctionObject = New PivotQueryFunction(PivotQueryFunctionGroupObject, FuntionTypeEnum.Server)
        PivotQueryFunctionObject.Name = "OPENINGBALANCEMONTH"
        PivotQueryFunctionObject.DisplayName = "OPENINGBALANCEMONTH"
        PivotQueryFunctionObject.Description = "Evaluates the expression at the first date of the month in the current context."
        ' Counterpart of CLOSINGBALANCEMONTH with the same arguments. The expression is evaluated
        ' at the month's first date instead of its last, and the example is the same SUMX
        ' inventory value.
        PivotQueryFunctionObject.Syntax = "OPENINGBALANCEMONTH(«expression»,«dates»[,«filter»])"
        PivotQueryFunctionObject.Comment = ""
        PivotQueryFunctionObject.Example = "=OPENINGBALANCEMONTH(SUMX(ProductInventory,ProductInventory[UnitCost]*ProductInventory[UnitsBalance]),DateTime[DateKey])"
        PivotQueryFunctionGroupObject.PivotQueryFunctions.Add(PivotQueryFunctionObject)

        PivotQueryFunctionObject = New PivotQueryFunction(PivotQueryFunctionGroupObject, FuntionTypeEnum.Server)
        PivotQueryFunctionObject.Name = "OPENINGBALANCEQUARTER"
        PivotQueryFunctionObject.DisplayName = "OPENINGBALANCEQUARTER"
        PivotQueryFunctionObject.Description = "Evaluates the expression at the first date of the quarter, in the current context."
        PivotQueryFunctionObject.Syntax = "OPENINGBALANCEQUARTER(«expression»,«dates»[,«filter»])"
        PivotQueryFunctionObject.Comment = ""
        PivotQueryFunctionObject.Example = "=OPENINGBALANCEQUARTER(SUMX(ProductInventory,ProductInventory[UnitCost]*ProductInventory[UnitsBalance]),DateTime[DateKey])"
        PivotQueryFunctionGroupObject.PivotQueryFunctions.Add(PivotQueryFunctionObject)

        PivotQueryFunctionObject = New PivotQueryFunction(PivotQueryFunctionGroupObject, FuntionTypeEnum.Server)
        PivotQueryFunctionObject.Name = "OPENINGBALANCEYEAR"
        PivotQueryFunctionObject.DisplayName = "OPENINGBALANCEYEAR"
        PivotQueryFunctionObject.Description = "Evaluates the expression at the first date of the year in the current context."
        ' Same argument list as CLOSINGBALANCEYEAR, including the optional «year_end_date» after
        ' «filter».
        PivotQueryFunctionObject.Syntax = "OPENINGBALANCEYEAR(«expression»,«dates»[,«filter»][,«year_end_date»])"
        PivotQueryFunctionObject.Comment = ""
        PivotQueryFunctionObject.Example = "=OPENINGBALANCEYEAR(SUMX(ProductInventory,ProductInventory[UnitCost]*ProductInventory[UnitsBalance]),DateTime[DateKey])"
        PivotQueryFunctionGroupObject.PivotQueryFunctions.Add(PivotQueryFunctionObject)

        PivotQueryFunctionObject = New PivotQueryFunction(PivotQueryFunctionGroupObject, FuntionTypeEnum.Server)
        PivotQueryFunctionObject.Name = "PARALLELPERIOD"
        PivotQueryFunctionObject.DisplayName = "PARALLELPERIOD"
        PivotQueryFunctionObject.Description = "Returns a table that contains a column of dates that represents a period parallel to the dates in the specified dates column,<br>in the current context, with the dates shifted a number of intervals either forward in time or back in time."
        ' The argument list is identical to DATEADD's, but the description speaks of a parallel
        ' period, so the two are kept as separate entries with their own texts.
        PivotQueryFunctionObject.Syntax = "PARALLELPERIOD(«dates»,«number_of_intervals»,«interval»)"
        PivotQueryFunctionObject.Comment = ""
        ' With -1 and year, the filter becomes the matching period one year earlier, which
        ' CALCULATE then applies to the SUM.
        PivotQueryFunctionObject.Example = "=CALCULATE(SUM(InternetSales_USD[SalesAmount_USD]), PARALLELPERIOD(DateTime[DateKey],-1,year))"
        PivotQueryFunctionGroupObject.PivotQueryFunctions.Add(PivotQueryFunctionObject)

        PivotQueryFunctionObject = New PivotQueryFunction(PivotQueryFunctionGroupObject, FuntionTypeEnum.Server)
        PivotQueryFunctionObject.Name = "PREVIOUSDAY"
        PivotQueryFunctionObject.DisplayName = "PREVIOUSDAY"
        ' This description has no <br> tag, unlike the other PREVIOUS entries below.
        PivotQueryFunctionObject.Description = "Returns a table that contains a column of all dates representing the day that is previous to the first date in the dates column, in the current context."
        PivotQueryFunctionObject.Syntax = "PREVIOUSDAY(«dates»)"
        PivotQueryFunctionObject.Comment = ""
        PivotQueryFunctionObject.Example = "=CALCULATE(SUM(InternetSales_USD[SalesAmount_USD]), PREVIOUSDAY('DateTime'[DateKey]))"
        PivotQueryFunctionGroupObject.PivotQueryFunctions.Add(PivotQueryFunctionObject)

        PivotQueryFunctionObject = New PivotQueryFunction(PivotQueryFunctionGroupObject, FuntionTypeEnum.Server)
        PivotQueryFunctionObject.Name = "PREVIOUSMONTH"
        PivotQueryFunctionObject.DisplayName = "PREVIOUSMONTH"
        PivotQueryFunctionObject.Description = "Returns a table that contains a column of all dates from the previous month,<br>based on the first date in the dates column, in the current context."
        PivotQueryFunctionObject.Syntax = "PREVIOUSMONTH(«dates»)"
        PivotQueryFunctionObject.Comment = ""
        PivotQueryFunctionObject.Example = "=CALCULATE(SUM(InternetSales_USD[SalesAmount_USD]), PREVIOUSMONTH('DateTime'[DateKey]))"
        PivotQueryFunctionGroupObject.PivotQueryFunctions.Add(PivotQueryFunctionObject)

        PivotQueryFunctionObject = New PivotQueryFunction(PivotQueryFunctionGroupObject, FuntionTypeEnum.Server)
        PivotQueryFunctionObject.Name = "PREVIOUSQUARTER"
        PivotQueryFunctionObject.DisplayName = "PREVIOUSQUARTER"
        PivotQueryFunctionObject.Description = "Returns a table that contains a column of all dates from the previous quarter,<br>based on the first date in the dates column, in the current context."
        PivotQueryFunctionObject.Syntax = "PREVIOUSQUARTER(«dates»)"
        PivotQueryFunctionObject.Comment = ""
        PivotQueryFunctionObject.Example = "=CALCULATE(SUM(InternetSales_USD[SalesAmount_USD]), PREVIOUSQUARTER('DateTime'[DateKey]))"
        PivotQueryFunctionGroupObject.PivotQueryFunctions.Add(PivotQueryFunctionObject)

        PivotQueryFunctionObject = New PivotQueryFunction(PivotQueryFunctionGroupObject, FuntionTypeEnum.Server)
        PivotQueryFunctionObject.Name = "PREVIOUSYEAR"
        PivotQueryFunctionObject.DisplayName = "PREVIOUSYEAR"
        ' This description bases the result on the last date in the column, whereas the
        ' PREVIOUSMONTH, PREVIOUSQUARTER and NEXT descriptions base it on the first date.
        PivotQueryFunctionObject.Description = "Returns a table that contains a column of all dates from the previous year,<br>given the last date in the dates column, in the current context."
        PivotQueryFunctionObject.Syntax = "PREVIOUSYEAR(«dates»[,«year_end_date»])"
        PivotQueryFunctionObject.Comment = ""
        PivotQueryFunctionObject.Example = "=CALCULATE(SUM(InternetSales_USD[SalesAmount_USD]), PREVIOUSYEAR('DateTime'[DateKey]))"
        PivotQueryFunctionGroupObject.PivotQueryFunctions.Add(PivotQueryFunctionObject)

        PivotQueryFunctionObject = New PivotQueryFunction(PivotQueryFunctionGroupObject, FuntionTypeEnum.Server)
        PivotQueryFunctionObject.Name = "SAMEPERIODLASTYEAR"
        PivotQueryFunctionObject.DisplayName = "SAMEPERIODLASTYEAR"
        PivotQueryFunctionObject.Description = "Returns a table that contains a column of dates shifted one year back in time from the dates in the specified dates column, in the current context."
        ' Takes only the date column; the one-year shift is fixed in the function rather than
        ' passed as arguments as in DATEADD.
        PivotQueryFunctionObject.Syntax = "SAMEPERIODLASTYEAR(«dates»)"
        PivotQueryFunctionObject.Comment = ""
        ' The only example here that sums reseller sales instead of internet sales or inventory.
        PivotQueryFunctionObject.Example = "=CALCULATE(SUM(ResellerSales_USD[SalesAmount_USD]), SAMEPERIODLASTYEAR(DateTime[DateKey]))"
        PivotQueryFunctionGroupObject.PivotQueryFunctions.Add(PivotQueryFunctionObject)

        PivotQueryFunctionObject = New PivotQueryFunction(PivotQueryFunctionGroupObject, FuntionTypeEnum.Server)
        PivotQueryFunctionObject.Name = "STARTOFMONTH"
        PivotQueryFunctionObject.DisplayName = "STARTOFMONTH"
        PivotQueryFunctionObject.Description = "Returns the first date of the month in the current context for the specified column of dates."
        PivotQueryFunctionObject.Syntax = "STARTOFMONTH(«dates»)"
        PivotQueryFunctionObject.Comment = ""
        ' Like ENDOFMONTH, this returns one date, so the example is a standalone call.
        PivotQueryFunctionObject.Example = "=STARTOFMONTH(DateTime[DateKey])"
        PivotQueryFunctionGroupObject.PivotQueryFunctions.Add(PivotQueryFunctionObject)

        PivotQueryFunctionObject = New PivotQueryFunction(PivotQueryFunctionGroupObject, FuntionTypeEnum.Server)
        PivotQueryFunctionObject.Name = "STARTOFQUARTER"
        PivotQueryFunctionObject.DisplayName = "STARTOFQUARTER"
        PivotQueryFunctionObject.Description = "Returns the first date of the quarter in the current context for the specified column of date."
        PivotQueryFunctionObject.Syntax = "STARTOFQUARTER(«dates»)"
        PivotQueryFunctionObject.Comment = ""
        PivotQueryFunctionObject.Example = "=STARTOFQUARTER(DateTime[DateKey])"
        PivotQueryFunctionGroupObject.PivotQueryFunctions.Add(PivotQueryFunctionObject)

        PivotQueryFunctionObject = New PivotQueryFunction(PivotQueryFunctionGroupObject, FuntionTypeEnum.Server)
        PivotQueryFunctionObject.Name = "STARTOFYEAR"
        PivotQueryFunctionObject.DisplayName = "STARTOFYEAR"
        PivotQueryFunctionObject.Description = "Returns the first date of the year in the current context for the specified column of dates."
        ' Of the three STARTOF functions, only the year form accepts «year_end_date», matching
        ' ENDOFYEAR.
        PivotQueryFunctionObject.Syntax = "STARTOFYEAR(«dates» [,«year_end_date»])"
        PivotQueryFunctionObject.Comment = ""
        PivotQueryFunctionObject.Example = "=STARTOFYEAR(DateTime[DateKey])"
        PivotQueryFunctionGroupObject.PivotQueryFunctions.Add(PivotQueryFunctionObject)

        PivotQueryFunctionObject = New PivotQueryFunction(PivotQueryFunctionGroupObject, FuntionTypeEnum.Server)
        PivotQueryFunctionObject.Name = "TOTALMTD"
        PivotQueryFunctionObject.DisplayName = "TOTALMTD"
        PivotQueryFunctionObject.Description = "Evaluates the value of the expression for the month to date, in the current context."
        ' The TOTAL functions take the expression first and the date column second, the same order
        ' as the opening and closing balance functions.
        PivotQueryFunctionObject.Syntax = "TOTALMTD(«expression»,«dates»[,«filter»])"
        PivotQueryFunctionObject.Comment = ""
        PivotQueryFunctionObject.Example = "=TOTALMTD(SUM(InternetSales_USD[SalesAmount_USD]),DateTime[DateKey])"
        PivotQueryFunctionGroupObject.PivotQueryFunctions.Add(PivotQueryFunctionObject)

        PivotQueryFunctionObject = New PivotQueryFunction(PivotQueryFunctionGroupObject, FuntionTypeEnum.Server)
        PivotQueryFunctionObject.Name = "TOTALQTD"
        PivotQueryFunctionObject.DisplayName = "TOTALQTD"
        PivotQueryFunctionObject.Description = "Evaluates the value of the expression for the dates in the quarter to date, in the current context."
        PivotQueryFunctionObject.Syntax = "TOTALQTD(«expression»,«dates»[,«filter»])"
        PivotQueryFunctionObject.Comment = ""
        PivotQueryFunctionObject.Example = "=TOTALQTD(SUM(InternetSales_USD[SalesAmount_USD]),DateTime[DateKey])"
        PivotQueryFunctionGroupObject.PivotQueryFunctions.Add(PivotQueryFunctionObject)

        PivotQueryFunctionObject = New PivotQueryFunction(PivotQueryFunctionGroupObject, FuntionTypeEnum.Server)
        PivotQueryFunctionObject.Name = "TOTALYTD"
        PivotQueryFunctionObject.DisplayName = "TOTALYTD"
        PivotQueryFunctionObject.Description = "Evaluates the year-to-date value of the expression in the current context."
        ' Both trailing arguments are optional. The brackets are listed separately, so «filter»
        ' comes before «year_end_date» when both are given.
        PivotQueryFunctionObject.Syntax = "TOTALYTD(«expression»,«dates»[,«filter»][,«year_end_date»])"
        PivotQueryFunctionObject.Comment = ""
        PivotQueryFunctionObject.Example = "=TOTALYTD(SUM(InternetSales_USD[SalesAmount_USD]),DateTime[DateKey])"
        PivotQueryFunctionGroupObject.PivotQueryFunctions.Add(PivotQueryFunctionObject)

        ' Nothing here checks for an existing group, so every call appends another group with the
        ' same thirty-five entries. The list field must already be instantiated when this runs, or
        ' Add fails with a NullReferenceException.
        mvarPivotQueryFunctionGroups.Add(PivotQueryFunctionGroupObject)

    End Sub

#End Region

End Class
End Namespace
