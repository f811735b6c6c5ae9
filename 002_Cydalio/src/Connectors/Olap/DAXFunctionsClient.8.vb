' Builds the catalogue of DAX text functions as a single server-side function group, ready for a
' pivot query editor to list. ListTextFunctions first creates the group and then builds each
' function in turn: a PivotQueryFunction tied to the group, with its name, display name,
' description, syntax, comment and example strings filled in, appended to the group's
' PivotQueryFunctions. The group is added to the class-level mvarPivotQueryFunctionGroups only
' after its last entry, so it arrives there fully populated. Embedded <br> tags separate lines
' inside descriptions and multi-line examples.
Imports Cydalio.Common
Imports Cydalio.Common.ADODBDatatypeEnum

Namespace Connectors.Olap
Partial Public Class DAXFunctionsClient
    Implements IPivotQueryFunctionClient
#Region "Text Functions"
    ''' <summary>
    ''' Each call creates and appends a new Text Functions group, because nothing here looks in
    ''' mvarPivotQueryFunctionGroups for one already present. Entries are added alphabetically,
    ''' BLANK through VALUE. Adding a text function means copying one whole block, keeping the same
    ''' property order, and ending it with the Add to the group.
    ''' </summary>
    Private Sub ListTextFunctions()
        ' A single variable serves every entry. Each New replaces the reference, so each block
        ' must finish its Add before the next block overwrites the variable. Otherwise the earlier
        ' function is lost without reaching the group.
        Dim mvarPivotQueryFunction As PivotQueryFunction = Nothing
        Dim mvarPivotQueryFunctionGroup As PivotQueryFunctionGroup
        ' The group constructor takes the owning client as IPivotQueryFunctionClient, so Me is
        ' passed through this interface-typed local.
        Dim otemp As IPivotQueryFunctionClient = Me
        ' The first two strings end with a space and the third does not, so any lookup by one of
        ' these names must use its exact text. The Server group type matches the
        ' FuntionTypeEnum.Server given to every function constructed below.
        mvarPivotQueryFunctionGroup = New PivotQueryFunctionGroup(otemp, "Text Functions ", "Text Functions ", "Text Functions",
                                        FunctionGroupTypeEnum.Server)
        'BLANK
        mvarPivotQueryFunction = New PivotQueryFunction(mvarPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        ' Name and DisplayName hold the same upper-case DAX keyword for every entry in this group.
        mvarPivotQueryFunction.Name = "BLANK"
        mvarPivotQueryFunction.DisplayName = "BLANK"
        mvarPivotQueryFunction.Description = "Returns a blank."
        mvarPivotQueryFunction.Syntax = "BLANK()"
        ' Comment is set to an empty string for every function here, and the usage text goes into
        ' Example instead.
        mvarPivotQueryFunction.Comment = ""
        ' Doubled quotes do not occur in this example, so the DAX text is stored exactly as
        ' written between the outer quotes.
        mvarPivotQueryFunction.Example = "=IF( SUM(InternetSales_USD[SalesAmount_USD])= 0   , BLANK()   , SUM(ResellerSales_USD[SalesAmount_USD])/SUM(InternetSales_USD[SalesAmount_USD])   )"
        ' Each block ends with this Add, which puts the finished entry into the group's
        ' PivotQueryFunctions collection.
        mvarPivotQueryFunctionGroup.PivotQueryFunctions.Add(mvarPivotQueryFunction)

        'CONCATENATE
        mvarPivotQueryFunction = New PivotQueryFunction(mvarPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        mvarPivotQueryFunction.Name = "CONCATENATE"
        mvarPivotQueryFunction.DisplayName = "CONCATENATE"
        mvarPivotQueryFunction.Description = "Joins two text strings into one text string."
        mvarPivotQueryFunction.Syntax = "CONCATENATE(«text1»,«text2»)"
        mvarPivotQueryFunction.Comment = ""
        ' Multi-line examples assign the first line with a trailing <br> and then append later
        ' lines with &=. The doubled quotes are Visual Basic escapes, so the stored text reads
        ' =CONCATENATE("Hello ", "World").
        mvarPivotQueryFunction.Example = "=CONCATENATE(""Hello "", ""World"")<br>"
        mvarPivotQueryFunction.Example &= "=CONCATENATE(Customer[LastName], CONCATENATE("", "", Customer[FirstName]))"
        mvarPivotQueryFunctionGroup.PivotQueryFunctions.Add(mvarPivotQueryFunction)

        'EXACT
        mvarPivotQueryFunction = New PivotQueryFunction(mvarPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        mvarPivotQueryFunction.Name = "EXACT"
        mvarPivotQueryFunction.DisplayName = "EXACT"
        ' <br> splits this description into two displayed lines, the second explaining case
        ' sensitivity.
        mvarPivotQueryFunction.Description = "Compares two text strings and returns TRUE if they are exactly the same, FALSE otherwise.<br>EXACT is case-sensitive but ignores formatting differences. You can use EXACT to test text being entered into a document."
        mvarPivotQueryFunction.Syntax = "EXACT(«text1»,«text2»)"
        mvarPivotQueryFunction.Comment = ""
        mvarPivotQueryFunction.Example = "=EXACT([Column1],[Column2])"
        mvarPivotQueryFunctionGroup.PivotQueryFunctions.Add(mvarPivotQueryFunction)

        'FIND
        mvarPivotQueryFunction = New PivotQueryFunction(mvarPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        mvarPivotQueryFunction.Name = "FIND"
        mvarPivotQueryFunction.DisplayName = "FIND"
        mvarPivotQueryFunction.Description = "Returns the starting position of one text string within another text string. FIND is case-sensitive."
        ' Square brackets in a syntax string mark optional arguments, here start_num and
        ' NotFoundValue. Guillemets wrap each argument placeholder.
        mvarPivotQueryFunction.Syntax = "FIND(«find_text»,«within_text»[, [«start_num»][, «NotFoundValue»]])"
        mvarPivotQueryFunction.Comment = ""
        ' After unescaping, this example searches for "BMX" inside "line of BMX racing goods".
        mvarPivotQueryFunction.Example = "=FIND(""BMX"",""line of BMX racing goods"")"
        mvarPivotQueryFunctionGroup.PivotQueryFunctions.Add(mvarPivotQueryFunction)

        'FIXED
        mvarPivotQueryFunction = New PivotQueryFunction(mvarPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        mvarPivotQueryFunction.Name = "FIXED"
        mvarPivotQueryFunction.DisplayName = "FIXED"
        mvarPivotQueryFunction.Description = "Rounds a number to the specified number of decimals and returns the result as text.<br>You can specify that the result be returned with or without commas."
        ' All three arguments appear without square brackets, so none is shown as optional.
        mvarPivotQueryFunction.Syntax = "FIXED(«number»,«decimals»,«no_commas»)"
        mvarPivotQueryFunction.Comment = ""
        mvarPivotQueryFunction.Example = "=FIXED([PctCost],3,1)"
        mvarPivotQueryFunctionGroup.PivotQueryFunctions.Add(mvarPivotQueryFunction)

        'FORMAT
        mvarPivotQueryFunction = New PivotQueryFunction(mvarPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        mvarPivotQueryFunction.Name = "FORMAT"
        mvarPivotQueryFunction.DisplayName = "FORMAT"
        mvarPivotQueryFunction.Description = "Converts a value to text according to the specified format."
        mvarPivotQueryFunction.Syntax = "FORMAT(«value»,«format_string»)"
        mvarPivotQueryFunction.Comment = ""
        ' The format name passes through the doubled-quote escape, so it is stored as "General
        ' Number" in quotes.
        mvarPivotQueryFunction.Example = "=FORMAT(12345.67,""General Number"")"
        mvarPivotQueryFunctionGroup.PivotQueryFunctions.Add(mvarPivotQueryFunction)

        'LEFT
        mvarPivotQueryFunction = New PivotQueryFunction(mvarPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        mvarPivotQueryFunction.Name = "LEFT"
        mvarPivotQueryFunction.DisplayName = "LEFT"
        mvarPivotQueryFunction.Description = "Returns the specified number of characters from the start of a text string."
        mvarPivotQueryFunction.Syntax = "LEFT(«text»,«num_chars»)"
        mvarPivotQueryFunction.Comment = ""
        ' Single quotes around a table name are part of the DAX text and need no Visual Basic
        ' escaping, unlike double quotes.
        mvarPivotQueryFunction.Example = "=CONCATENATE(LEFT('Reseller'[ResellerName],LEFT(GeographyKey,3))"
        mvarPivotQueryFunctionGroup.PivotQueryFunctions.Add(mvarPivotQueryFunction)

        'LEN
        mvarPivotQueryFunction = New PivotQueryFunction(mvarPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        mvarPivotQueryFunction.Name = "LEN"
        mvarPivotQueryFunction.DisplayName = "LEN"
        mvarPivotQueryFunction.Description = "Returns the number of characters in a text string."
        mvarPivotQueryFunction.Syntax = "LEN(«text»)"
        mvarPivotQueryFunction.Comment = ""
        mvarPivotQueryFunction.Example = "=LEN([AddressLine1])+LEN([AddressLine2)"
        mvarPivotQueryFunctionGroup.PivotQueryFunctions.Add(mvarPivotQueryFunction)

        'LOWER
        mvarPivotQueryFunction = New PivotQueryFunction(mvarPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        mvarPivotQueryFunction.Name = "LOWER"
        mvarPivotQueryFunction.DisplayName = "LOWER"
        mvarPivotQueryFunction.Description = "Converts all letters in a text string to lowercase."
        mvarPivotQueryFunction.Syntax = "LOWER(«text»)"
        mvarPivotQueryFunction.Comment = ""
        mvarPivotQueryFunction.Example = "=LOWER('New Products'[ProductCode])"
        mvarPivotQueryFunctionGroup.PivotQueryFunctions.Add(mvarPivotQueryFunction)

        'MID
        mvarPivotQueryFunction = New PivotQueryFunction(mvarPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        mvarPivotQueryFunction.Name = "MID"
        mvarPivotQueryFunction.DisplayName = "MID"
        mvarPivotQueryFunction.Description = "Returns a string of characters from the middle of a text string, given a starting position and length."
        mvarPivotQueryFunction.Syntax = "MID(«text»,«start_num»,«num_chars»)"
        mvarPivotQueryFunction.Comment = ""
        ' MID gets two examples joined by <br>, using the same assign-then-append pattern as
        ' CONCATENATE.
        mvarPivotQueryFunction.Example = "=MID('Reseller'[ResellerName],5,1))<br>"
        mvarPivotQueryFunction.Example &= "=MID([ResellerName,5])"
        mvarPivotQueryFunctionGroup.PivotQueryFunctions.Add(mvarPivotQueryFunction)

        'REPLACE
        mvarPivotQueryFunction = New PivotQueryFunction(mvarPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        mvarPivotQueryFunction.Name = "REPLACE"
        mvarPivotQueryFunction.DisplayName = "REPLACE"
        mvarPivotQueryFunction.Description = "REPLACE replaces part of a text string, based on the number of characters you specify, with a different text string."
        mvarPivotQueryFunction.Syntax = "REPLACE(«old_text»,«start_num»,«num_chars»,«new_text»)"
        mvarPivotQueryFunction.Comment = ""
        mvarPivotQueryFunction.Example = "=REPLACE('New Products'[Product Code],1,2,""OB"")"
        mvarPivotQueryFunctionGroup.PivotQueryFunctions.Add(mvarPivotQueryFunction)

        'REPT
        mvarPivotQueryFunction = New PivotQueryFunction(mvarPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        mvarPivotQueryFunction.Name = "REPT"
        mvarPivotQueryFunction.DisplayName = "REPT"
        mvarPivotQueryFunction.Description = "Repeats text a given number of times. Use REPT to fill a cell with a number of instances of a text string."
        mvarPivotQueryFunction.Syntax = "REPT(«text»,«num_times»)"
        mvarPivotQueryFunction.Comment = ""
        ' The first REPT example uses literal arguments and the second uses column references, so
        ' the reader sees both forms.
        mvarPivotQueryFunction.Example = "=REPT(""85"",3)<br>"
        mvarPivotQueryFunction.Example &= "=REPT([MyText],[MyNumber])"
        mvarPivotQueryFunctionGroup.PivotQueryFunctions.Add(mvarPivotQueryFunction)

        'RIGHT
        mvarPivotQueryFunction = New PivotQueryFunction(mvarPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        mvarPivotQueryFunction.Name = "RIGHT"
        mvarPivotQueryFunction.DisplayName = "RIGHT"
        mvarPivotQueryFunction.Description = "RIGHT returns the last character or characters in a text string, based on the number of characters you specify."
        mvarPivotQueryFunction.Syntax = "RIGHT(«text»,«num_chars»)"
        mvarPivotQueryFunction.Comment = ""
        mvarPivotQueryFunction.Example = "=RIGHT('New Products'[ProductCode],2)<br>"
        mvarPivotQueryFunction.Example &= "=RIGHT('New Products'[ProductCode],[MyCount])"
        mvarPivotQueryFunctionGroup.PivotQueryFunctions.Add(mvarPivotQueryFunction)

        'SEARCH
        mvarPivotQueryFunction = New PivotQueryFunction(mvarPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        mvarPivotQueryFunction.Name = "SEARCH"
        mvarPivotQueryFunction.DisplayName = "SEARCH"
        ' The <br> falls in the middle of a sentence, so this description wraps at that point
        ' wherever the tag is rendered as a line break.
        mvarPivotQueryFunction.Description = "Returns the number of the character at which a specific character or text string is first found,<br>reading left to right. Search is case-insensitive and accent sensitive."
        ' This syntax matches FIND's, including the optional start_num and NotFoundValue in square
        ' brackets.
        mvarPivotQueryFunction.Syntax = "SEARCH(«find_text»,«within_text»[, [«start_num»][, «NotFoundValue»]])"
        mvarPivotQueryFunction.Comment = ""
        ' Unescaped, the two lines are =SEARCH("n","printer") and =SEARCH(" - ",[PostalCode]).
        mvarPivotQueryFunction.Example = "=SEARCH(""n"",""printer"")<br>"
        mvarPivotQueryFunction.Example &= "=SEARCH("" - "",[PostalCode])"
        mvarPivotQueryFunctionGroup.PivotQueryFunctions.Add(mvarPivotQueryFunction)

        'SUBSTITUTE
        mvarPivotQueryFunction = New PivotQueryFunction(mvarPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        mvarPivotQueryFunction.Name = "SUBSTITUTE"
        mvarPivotQueryFunction.DisplayName = "SUBSTITUTE"
        mvarPivotQueryFunction.Description = "Replaces existing text with new text in a text string."
        ' instance_num appears without square brackets, unlike the optional arguments of FIND and
        ' SEARCH.
        mvarPivotQueryFunction.Syntax = "SUBSTITUTE(«text»,«old_text»,«new_text»,«instance_num»)"
        mvarPivotQueryFunction.Comment = ""
        mvarPivotQueryFunction.Example = "=SUBSTITUTE([Product Code], ""NW"", ""PA"")"
        mvarPivotQueryFunctionGroup.PivotQueryFunctions.Add(mvarPivotQueryFunction)

        'TRIM
        mvarPivotQueryFunction = New PivotQueryFunction(mvarPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        mvarPivotQueryFunction.Name = "TRIM"
        mvarPivotQueryFunction.DisplayName = "TRIM"
        mvarPivotQueryFunction.Description = "Removes all spaces from text except for single spaces between words."
        mvarPivotQueryFunction.Syntax = "TRIM(«text»)"
        mvarPivotQueryFunction.Comment = ""
        ' The trailing spaces inside the quoted literal are part of the example string.
        mvarPivotQueryFunction.Example = "=TRIM(""A column with trailing spaces.   "")"
        mvarPivotQueryFunctionGroup.PivotQueryFunctions.Add(mvarPivotQueryFunction)

        'UPPER
        mvarPivotQueryFunction = New PivotQueryFunction(mvarPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        mvarPivotQueryFunction.Name = "UPPER"
        mvarPivotQueryFunction.DisplayName = "UPPER"
        mvarPivotQueryFunction.Description = "Converts a text string to all uppercase letters."
        mvarPivotQueryFunction.Syntax = "UPPER(«text»)"
        mvarPivotQueryFunction.Comment = ""
        mvarPivotQueryFunction.Example = "=UPPER(['New Products'[Product Code])"
        mvarPivotQueryFunctionGroup.PivotQueryFunctions.Add(mvarPivotQueryFunction)

        'VALUE
        mvarPivotQueryFunction = New PivotQueryFunction(mvarPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        mvarPivotQueryFunction.Name = "VALUE"
        mvarPivotQueryFunction.DisplayName = "VALUE"
        mvarPivotQueryFunction.Description = "Converts a text string that represents a number to a number."
        mvarPivotQueryFunction.Syntax = "VALUE(«text»)"
        mvarPivotQueryFunction.Comment = ""
        ' The argument is a quoted text literal, so the stored example reads =VALUE("3").
        mvarPivotQueryFunction.Example = "=VALUE(""3"")"
        mvarPivotQueryFunctionGroup.PivotQueryFunctions.Add(mvarPivotQueryFunction)

        ' Registration happens only once, after every Add above, so mvarPivotQueryFunctionGroups
        ' never holds a partly filled Text Functions group from this method.
        mvarPivotQueryFunctionGroups.Add(mvarPivotQueryFunctionGroup)
    End Sub
#End Region
End Class
End Namespace
