' Registers one catalog group of server-side DAX math and trigonometry functions, each with its
' own help text. ListMathandTrigFunctions first creates the group. For each of 27 functions it
' then builds a PivotQueryFunction tied to that group, fills in the name, display name,
' description, syntax, an empty comment and example text, and adds it to the group's
' PivotQueryFunctions list in alphabetical order. Only after the list is complete is the group
' appended to mvarPivotQueryFunctionGroups, a collection field of the partial class. Help strings
' mark line breaks with "<br>", and syntax strings wrap arguments in «» and put optional ones in
' square brackets.
Imports Cydalio.Common.Utilities
Imports Cydalio.Common.Connections
Imports System.Linq
Imports Cydalio.Common.ConnectionInfo
Namespace Connectors.Olap
Partial Public Class DAXFunctionsClient
    Implements IPivotQueryFunctionClient

    ''' <summary>
    ''' Returns nothing; its only lasting effect is the one group it appends to
    ''' mvarPivotQueryFunctionGroups. Nothing here checks whether that collection already holds a
    ''' group with the same captions, so each call appends one more group of 27 entries.
    ''' </summary>
    Private Sub ListMathandTrigFunctions()
        ' One variable is reused for every entry, but each entry gets a fresh object from New
        ' before its properties are set, so later assignments never change an entry that was
        ' already added to the group.
        Dim newPivotQueryFunction As PivotQueryFunction = Nothing
        Dim newPivotQueryFunctionGroup As PivotQueryFunctionGroup
        ' The group is created with Me as its first argument and FunctionGroupTypeEnum.Server as
        ' its type. The first two caption strings end in a space that the third lacks, so any code
        ' that compares these captions by exact text has to include that trailing space.
        newPivotQueryFunctionGroup = New PivotQueryFunctionGroup(Me, "Math and Trig Functions ", "Math and Trig Functions ", "Math and Trig Functions", FunctionGroupTypeEnum.Server)

        ' Every entry in this group is built the same way: it is passed the group it belongs to
        ' and FuntionTypeEnum.Server, and its Name and DisplayName are set to the same text.
        newPivotQueryFunction = New PivotQueryFunction(newPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        newPivotQueryFunction.Name = "ABS"
        newPivotQueryFunction.DisplayName = "ABS"
        newPivotQueryFunction.Description = "Returns the absolute value of a number."
        newPivotQueryFunction.Syntax = "ABS(«number»)"
        ' Comment is set to an empty string for every entry in this group, so no entry carries
        ' notes beyond its description, syntax and example.
        newPivotQueryFunction.Comment = ""
        ' Example holds DAX formula text beginning with "=", written as it would be typed, with
        ' column references in square brackets.
        newPivotQueryFunction.Example = "=ABS([DealerPrice]-[ListPrice])"
        newPivotQueryFunctionGroup.PivotQueryFunctions.Add(newPivotQueryFunction)

        newPivotQueryFunction = New PivotQueryFunction(newPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        newPivotQueryFunction.Name = "CEILING"
        newPivotQueryFunction.DisplayName = "CEILING"
        newPivotQueryFunction.Description = "Rounds a number up, to the nearest integer or to the nearest multiple of significance."
        newPivotQueryFunction.Syntax = "CEILING(«number»,«significance»)"
        newPivotQueryFunction.Comment = ""
        ' Multi-formula examples are built by plain assignment for the first line and &= for the
        ' rest. Because the first line uses = rather than &=, the result does not depend on any
        ' value the constructor may have placed in Example.
        newPivotQueryFunction.Example = "=CEILING(4.42,0.05)<br>"
        ' The separator "<br>" ends every example line except the last, so the combined text here
        ' is "=CEILING(4.42,0.05)<br>=CEILING([ProductPrice],0.05)" with no trailing break.
        newPivotQueryFunction.Example &= "=CEILING([ProductPrice],0.05)"
        newPivotQueryFunctionGroup.PivotQueryFunctions.Add(newPivotQueryFunction)

        newPivotQueryFunction = New PivotQueryFunction(newPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        newPivotQueryFunction.Name = "CURRENCY"
        newPivotQueryFunction.DisplayName = "CURRENCY"
        newPivotQueryFunction.Description = "Evaluates the argument and returns the result as currency data type."
        newPivotQueryFunction.Syntax = "CURRENCY(«value»)"
        newPivotQueryFunction.Comment = ""
        newPivotQueryFunction.Example = "=CURRENCY(1234.56)"
        newPivotQueryFunctionGroup.PivotQueryFunctions.Add(newPivotQueryFunction)

        newPivotQueryFunction = New PivotQueryFunction(newPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        newPivotQueryFunction.Name = "DIVIDE"
        newPivotQueryFunction.DisplayName = "DIVIDE"
        newPivotQueryFunction.Description = "Performs division and returns alternate result or BLANK() on division by 0."
        ' The square brackets around the third argument mark it as optional, so this one syntax
        ' line covers both the two-argument and the three-argument calls shown in the example.
        newPivotQueryFunction.Syntax = "DIVIDE(«numerator»,«denominator» [,«alternateresult»])"
        newPivotQueryFunction.Comment = ""
        newPivotQueryFunction.Example = "=DIVIDE(5,2)<br>"
        newPivotQueryFunction.Example &= "=DIVIDE(5,0)<br>"
        ' Traced through the three assignments, Example ends as
        ' "=DIVIDE(5,2)<br>=DIVIDE(5,0)<br>=DIVIDE(5,0,1)". That covers an ordinary division, a
        ' zero denominator without the optional argument, and a zero denominator with it.
        newPivotQueryFunction.Example &= "=DIVIDE(5,0,1)"
        newPivotQueryFunctionGroup.PivotQueryFunctions.Add(newPivotQueryFunction)

        newPivotQueryFunction = New PivotQueryFunction(newPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        newPivotQueryFunction.Name = "EXP"
        newPivotQueryFunction.DisplayName = "EXP"
        ' A long description is split across source lines with the line continuation character and
        ' joined with &; the "<br>" at the end of the first part keeps the two sentences on
        ' separate display lines.
        newPivotQueryFunction.Description = "Returns e raised to the power of a given number.<br>" & _
                                        "The constant e equals 2.71828182845904, the base of the natural logarithm."
        newPivotQueryFunction.Syntax = "EXP(«number»)"
        newPivotQueryFunction.Comment = ""
        newPivotQueryFunction.Example = "=EXP([Power])"
        newPivotQueryFunctionGroup.PivotQueryFunctions.Add(newPivotQueryFunction)

        newPivotQueryFunction = New PivotQueryFunction(newPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        newPivotQueryFunction.Name = "FACT"
        newPivotQueryFunction.DisplayName = "FACT"
        newPivotQueryFunction.Description = "Returns the factorial of a number, equal to the series 1*2*3*...* , ending in the given number."
        newPivotQueryFunction.Syntax = "FACT(«number»)"
        newPivotQueryFunction.Comment = ""
        newPivotQueryFunction.Example = "=FACT([Values])"
        newPivotQueryFunctionGroup.PivotQueryFunctions.Add(newPivotQueryFunction)

        newPivotQueryFunction = New PivotQueryFunction(newPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        newPivotQueryFunction.Name = "FLOOR"
        newPivotQueryFunction.DisplayName = "FLOOR"
        newPivotQueryFunction.Description = "Rounds a number down, toward zero, to the nearest multiple of significance."
        newPivotQueryFunction.Syntax = "FLOOR(«number»,«significance»)"
        newPivotQueryFunction.Comment = ""
        newPivotQueryFunction.Example = "=FLOOR(InternetSales[Total Product Cost],.5)"
        newPivotQueryFunctionGroup.PivotQueryFunctions.Add(newPivotQueryFunction)

        newPivotQueryFunction = New PivotQueryFunction(newPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        newPivotQueryFunction.Name = "INT"
        newPivotQueryFunction.DisplayName = "INT"
        newPivotQueryFunction.Description = "Rounds a number down to the nearest integer."
        newPivotQueryFunction.Syntax = "INT(«number»)"
        newPivotQueryFunction.Comment = ""
        newPivotQueryFunction.Example = "=INT(1.5)"
        newPivotQueryFunctionGroup.PivotQueryFunctions.Add(newPivotQueryFunction)

        newPivotQueryFunction = New PivotQueryFunction(newPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        newPivotQueryFunction.Name = "ISO.CEILING"
        newPivotQueryFunction.DisplayName = "ISO.CEILING"
        newPivotQueryFunction.Description = "Rounds a number up, to the nearest integer or to the nearest multiple of significance."
        ' The syntax for CEILING above has two required arguments, whereas this one puts
        ' significance in brackets, so it displays as optional.
        newPivotQueryFunction.Syntax = "ISO.CEILING(«number»[,«significance»])"
        newPivotQueryFunction.Comment = ""
        newPivotQueryFunction.Example = "=ISO.CEILING(4.42,0.05)<br>"
        newPivotQueryFunction.Example &= "=ISO.CEILING(-4.42,0.05)"
        newPivotQueryFunctionGroup.PivotQueryFunctions.Add(newPivotQueryFunction)

        newPivotQueryFunction = New PivotQueryFunction(newPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        newPivotQueryFunction.Name = "LN"
        newPivotQueryFunction.DisplayName = "LN"
        newPivotQueryFunction.Description = "Returns the natural logarithm of a number. Natural logarithms are based on the constant e (2.71828182845904)."
        newPivotQueryFunction.Syntax = "LN(«number»)"
        newPivotQueryFunction.Comment = ""
        newPivotQueryFunction.Example = "=LN([Values])"
        newPivotQueryFunctionGroup.PivotQueryFunctions.Add(newPivotQueryFunction)

        newPivotQueryFunction = New PivotQueryFunction(newPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        newPivotQueryFunction.Name = "LOG"
        newPivotQueryFunction.DisplayName = "LOG"
        newPivotQueryFunction.Description = "Returns the logarithm of a number to the base you specify."
        newPivotQueryFunction.Syntax = "LOG(«number»,«base»)"
        newPivotQueryFunction.Comment = ""
        newPivotQueryFunction.Example = "=LOG(100,10)<br>"
        newPivotQueryFunction.Example &= "=LOG(100)<br>"
        ' LOG and LOG10 are given the same three example lines: an explicit base, the default base
        ' and the base-10 function. Each entry holds its own string, so editing one entry's
        ' example leaves the other unchanged.
        newPivotQueryFunction.Example &= "=LOG10(100)"
        newPivotQueryFunctionGroup.PivotQueryFunctions.Add(newPivotQueryFunction)

        newPivotQueryFunction = New PivotQueryFunction(newPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        newPivotQueryFunction.Name = "LOG10"
        newPivotQueryFunction.DisplayName = "LOG10"
        newPivotQueryFunction.Description = "Returns the base-10 logarithm of a number."
        newPivotQueryFunction.Syntax = "LOG10(«number»)"
        newPivotQueryFunction.Comment = ""
        newPivotQueryFunction.Example = "=LOG(100,10)<br>"
        newPivotQueryFunction.Example &= "=LOG(100)<br>"
        newPivotQueryFunction.Example &= "=LOG10(100)"
        newPivotQueryFunctionGroup.PivotQueryFunctions.Add(newPivotQueryFunction)

        newPivotQueryFunction = New PivotQueryFunction(newPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        newPivotQueryFunction.Name = "MOD"
        newPivotQueryFunction.DisplayName = "MOD"
        newPivotQueryFunction.Description = "Returns the remainder after a number is divided by a divisor.<br>" & _
                                        "The result always has the same sign as the divisor."
        newPivotQueryFunction.Syntax = "MOD(«number»,«divisor»)"
        newPivotQueryFunction.Comment = ""
        newPivotQueryFunction.Example = "=MOD(3,2)<br>"
        ' The two examples pair a positive number and divisor with a negative pair, so the sign
        ' rule stated in the description can be seen in both cases.
        newPivotQueryFunction.Example &= "=MOD(-3,-2)"
        newPivotQueryFunctionGroup.PivotQueryFunctions.Add(newPivotQueryFunction)

        newPivotQueryFunction = New PivotQueryFunction(newPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        newPivotQueryFunction.Name = "MROUND"
        newPivotQueryFunction.DisplayName = "MROUND"
        newPivotQueryFunction.Description = "Returns a number rounded to the desired multiple."
        newPivotQueryFunction.Syntax = "MROUND(«number»,«multiple»)"
        newPivotQueryFunction.Comment = ""
        newPivotQueryFunction.Example = "=MROUND(-1.3,0.2)<br>"
        newPivotQueryFunction.Example &= "=MROUND(-10,-3)"
        newPivotQueryFunctionGroup.PivotQueryFunctions.Add(newPivotQueryFunction)

        newPivotQueryFunction = New PivotQueryFunction(newPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        newPivotQueryFunction.Name = "PI"
        newPivotQueryFunction.DisplayName = "PI"
        ' The digits of Pi appear only as description text; nothing here computes a value.
        newPivotQueryFunction.Description = "Returns the value of Pi, 3.14159265358979, accurate to 15 digits."
        newPivotQueryFunction.Syntax = "PI()"
        newPivotQueryFunction.Comment = ""
        newPivotQueryFunction.Example = "=PI()*([Radius]*2)"
        newPivotQueryFunctionGroup.PivotQueryFunctions.Add(newPivotQueryFunction)

        newPivotQueryFunction = New PivotQueryFunction(newPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        newPivotQueryFunction.Name = "POWER"
        newPivotQueryFunction.DisplayName = "POWER"
        newPivotQueryFunction.Description = "Returns the result of a number raised to a power."
        newPivotQueryFunction.Syntax = "POWER(«number»,«power»)"
        newPivotQueryFunction.Comment = ""
        newPivotQueryFunction.Example = "=POWER(5,2)"
        newPivotQueryFunctionGroup.PivotQueryFunctions.Add(newPivotQueryFunction)

        newPivotQueryFunction = New PivotQueryFunction(newPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        newPivotQueryFunction.Name = "QUOTIENT"
        newPivotQueryFunction.DisplayName = "QUOTIENT"
        newPivotQueryFunction.Description = "Performs division and returns only the integer portion of the division result.<br>" & _
                                        "Use this function when you want to discard the remainder of division."
        newPivotQueryFunction.Syntax = "QUOTIENT(«numerator»,«denominator»)"
        newPivotQueryFunction.Comment = ""
        newPivotQueryFunction.Example = "=QUOTIENT(5,2)<br>"
        newPivotQueryFunction.Example &= "=QUOTIENT(10/2,1)"
        newPivotQueryFunctionGroup.PivotQueryFunctions.Add(newPivotQueryFunction)

        newPivotQueryFunction = New PivotQueryFunction(newPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        newPivotQueryFunction.Name = "RAND"
        newPivotQueryFunction.DisplayName = "RAND"
        ' Here the two description parts are joined by a trailing space instead of "<br>", so they
        ' display as one paragraph rather than two lines.
        newPivotQueryFunction.Description = "Returns a random number greater than or equal to 0 and less than 1, evenly distributed. " & _
                                        "The number that is returned changes each time the cell containing this function is recalculated."
        newPivotQueryFunction.Syntax = "RAND()"
        newPivotQueryFunction.Comment = ""
        newPivotQueryFunction.Example = "=RAND()*(int1-int2)+int1"
        newPivotQueryFunctionGroup.PivotQueryFunctions.Add(newPivotQueryFunction)

        newPivotQueryFunction = New PivotQueryFunction(newPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        newPivotQueryFunction.Name = "RANDBETWEEN"
        newPivotQueryFunction.DisplayName = "RANDBETWEEN"
        newPivotQueryFunction.Description = "Returns a random number in the range between two numbers you specify."
        newPivotQueryFunction.Syntax = "RANDBETWEEN(«bottom»,«top»)"
        newPivotQueryFunction.Comment = ""
        newPivotQueryFunction.Example = "=RANDBETWEEN(1,10)"
        newPivotQueryFunctionGroup.PivotQueryFunctions.Add(newPivotQueryFunction)

        newPivotQueryFunction = New PivotQueryFunction(newPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        newPivotQueryFunction.Name = "ROUND"
        newPivotQueryFunction.DisplayName = "ROUND"
        newPivotQueryFunction.Description = "Rounds a number to the specified number of digits."
        newPivotQueryFunction.Syntax = "ROUND(«number»,«num_digits»)"
        newPivotQueryFunction.Comment = ""
        newPivotQueryFunction.Example = "=ROUND(2.15,1)<br>"
        ' The ROUND examples pair a positive digit count with a negative one, showing rounding to
        ' the right and to the left of the decimal point.
        newPivotQueryFunction.Example &= "=ROUND(21.5,-1)"
        newPivotQueryFunctionGroup.PivotQueryFunctions.Add(newPivotQueryFunction)

        newPivotQueryFunction = New PivotQueryFunction(newPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        newPivotQueryFunction.Name = "ROUNDDOWN"
        newPivotQueryFunction.DisplayName = "ROUNDDOWN"
        newPivotQueryFunction.Description = "Rounds a number down, toward zero."
        newPivotQueryFunction.Syntax = "ROUNDDOWN(«number»,«num_digits»)"
        newPivotQueryFunction.Comment = ""
        newPivotQueryFunction.Example = "=ROUNDDOWN(3.14159,3)<br>"
        ' Like ROUND, the second ROUNDDOWN example passes a negative num_digits, here -2, which
        ' moves the rounding position two places left of the decimal point.
        newPivotQueryFunction.Example &= "=ROUNDDOWN(31415.92654, -2)"
        newPivotQueryFunctionGroup.PivotQueryFunctions.Add(newPivotQueryFunction)

        newPivotQueryFunction = New PivotQueryFunction(newPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        newPivotQueryFunction.Name = "ROUNDUP"
        newPivotQueryFunction.DisplayName = "ROUNDUP"
        newPivotQueryFunction.Description = "Rounds a number up, away from 0 (zero)."
        newPivotQueryFunction.Syntax = "ROUNDUP(«number»,«num_digits»)"
        newPivotQueryFunction.Comment = ""
        newPivotQueryFunction.Example = "=ROUNDUP(PI(),4)<br>"
        newPivotQueryFunction.Example &= "=ROUNDUP([Values],-1)<br>"
        newPivotQueryFunction.Example &= "=ROUNDUP(1.3,0.2)"
        newPivotQueryFunctionGroup.PivotQueryFunctions.Add(newPivotQueryFunction)

        newPivotQueryFunction = New PivotQueryFunction(newPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        newPivotQueryFunction.Name = "SIGN"
        newPivotQueryFunction.DisplayName = "SIGN"
        newPivotQueryFunction.Description = "Determines the sign of a number, the result of a calculation, or a value in a column.<br>" & _
                                        "The function returns 1 if the number is positive, 0 (zero) if the number is zero, or -1 if the number is negative."
        newPivotQueryFunction.Syntax = "SIGN(«number»)"
        newPivotQueryFunction.Comment = ""
        newPivotQueryFunction.Example = "=SIGN( ([Sale Price] - [Cost]) )"
        newPivotQueryFunctionGroup.PivotQueryFunctions.Add(newPivotQueryFunction)

        newPivotQueryFunction = New PivotQueryFunction(newPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        newPivotQueryFunction.Name = "SQRT"
        newPivotQueryFunction.DisplayName = "SQRT"
        newPivotQueryFunction.Description = "Returns the square root of a number."
        newPivotQueryFunction.Syntax = "SQRT(«number»)"
        newPivotQueryFunction.Comment = ""
        newPivotQueryFunction.Example = "=SQRT(25)"
        newPivotQueryFunctionGroup.PivotQueryFunctions.Add(newPivotQueryFunction)

        newPivotQueryFunction = New PivotQueryFunction(newPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        newPivotQueryFunction.Name = "SUM"
        newPivotQueryFunction.DisplayName = "SUM"
        newPivotQueryFunction.Description = "Adds all the numbers in a column."
        ' SUM takes a single column reference, written in the Table[Column] form its example uses,
        ' while SUMX below takes a table expression plus a per-row expression; the two syntax
        ' strings reflect that difference.
        newPivotQueryFunction.Syntax = "SUM(«column»)"
        newPivotQueryFunction.Comment = ""
        newPivotQueryFunction.Example = "=SUM(Sales[Amt])"
        newPivotQueryFunctionGroup.PivotQueryFunctions.Add(newPivotQueryFunction)

        newPivotQueryFunction = New PivotQueryFunction(newPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        newPivotQueryFunction.Name = "SUMX"
        newPivotQueryFunction.DisplayName = "SUMX"
        newPivotQueryFunction.Description = "Returns the sum of an expression evaluated for each row in a table."
        newPivotQueryFunction.Syntax = "SUMX(«table»,«expression»)"
        newPivotQueryFunction.Comment = ""
        ' The SUMX example passes a FILTER call as the table argument and a bare column as the
        ' expression, so the sum runs only over the rows the filter keeps.
        newPivotQueryFunction.Example = "=SUMX(FILTER(InternetSales, InternetSales[SalesTerritoryID]=5),[Freight])"
        newPivotQueryFunctionGroup.PivotQueryFunctions.Add(newPivotQueryFunction)

        newPivotQueryFunction = New PivotQueryFunction(newPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        newPivotQueryFunction.Name = "TRUNC"
        newPivotQueryFunction.DisplayName = "TRUNC"
        newPivotQueryFunction.Description = "Truncates a number to an integer by removing the decimal, or fractional, part of the number."
        newPivotQueryFunction.Syntax = "TRUNC(«number»,«num_digits»)"
        newPivotQueryFunction.Comment = ""
        newPivotQueryFunction.Example = "=TRUNC(PI())<br>"
        ' The TRUNC examples cover a positive value produced by another function and a negative
        ' literal, so both signs appear in the help text.
        newPivotQueryFunction.Example &= "=TRUNC(-8.9)"
        newPivotQueryFunctionGroup.PivotQueryFunctions.Add(newPivotQueryFunction)

        ' The group joins mvarPivotQueryFunctionGroups only after all 27 entries are in its list.
        ' New entries belong above this line so the group is already complete at the moment it
        ' enters the shared collection.
        mvarPivotQueryFunctionGroups.Add(newPivotQueryFunctionGroup)
    End Sub

End Class
End Namespace
