' Builds two catalogues of server-side OLAP query functions for this client: one for string
' functions and one for tuple functions. Each method creates one PivotQueryFunctionGroup and
' passes it the client through its IPivotQueryFunctionClient interface. It then creates one
' PivotQueryFunction after another, each bound to that group, fills in its name, display name,
' description and syntax template, and appends it to the group's PivotQueryFunctions list. Only
' when the group is complete is it appended to the shared mvarPivotQueryFunctionGroups collection.
' Each call builds and adds a new group, so calling a method twice adds a second group with the
' same names.
Imports Cydalio.Connectors.Olap.Functions

Namespace Connectors.Olap
Partial Public Class PivotQueryFunctionClient
    Implements IPivotQueryFunctionClient

    ''' <summary>
    ''' Registers seventeen string-returning server functions in a single group named "String
    ''' Functions". They appear in the group's list in the order of the Add calls below.
    ''' </summary>
    Private Sub ListOlapStringFunctions()
        Dim lvarPivotQueryFunction As PivotQueryFunction
        Dim lvarPivotQueryFunctionGroup As PivotQueryFunctionGroup
        ' X holds the same object as Me, but typed as the interface, so the group constructor
        ' receives the client through IPivotQueryFunctionClient rather than the concrete class.
        Dim X As IPivotQueryFunctionClient

        X = Me
        ' The same label is passed for all three text arguments, and the group is marked as a
        ' server group. The group is filled first and only registered with the client at the end
        ' of the method.
        lvarPivotQueryFunctionGroup = New PivotQueryFunctionGroup(X, "String Functions", "String Functions", "String Functions", FunctionGroupTypeEnum.Server)

        'CalculationPassValue (String Expression, Pass Value [, Access Flag ])
        lvarPivotQueryFunction = New PivotQueryFunction(lvarPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        ' Name and DisplayName are given the same text here, and for every other entry in this
        ' file.
        lvarPivotQueryFunction.Name = "CalculationPassValue"
        lvarPivotQueryFunction.DisplayName = "CalculationPassValue"
        lvarPivotQueryFunction.Description = "Returns the value of a Multidimensional Expressions (MDX) expression evaluated over the specified calculation pass of a cube."
        ' In Syntax, «» marks an argument slot, square brackets mark optional arguments, and "..."
        ' marks that the preceding argument may repeat.
        lvarPivotQueryFunction.Syntax = "CalculationPassValue(«String Expression», «Pass Value»[, «Access Flag»])"
        lvarPivotQueryFunction.Comment = ""
        ' Comment is set to the empty string on every entry in this file, so only Description and
        ' Syntax carry help text.
        lvarPivotQueryFunction.Comment = ""
        ' The group's list gets the entry only after all its properties are set, so anything that
        ' reads the list sees a fully filled function.
        lvarPivotQueryFunctionGroup.PivotQueryFunctions.Add(lvarPivotQueryFunction)

        'CoalesceEmpty (String Expression [, String Expression ]...)
        lvarPivotQueryFunction = New PivotQueryFunction(lvarPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        lvarPivotQueryFunction.Name = "CoalesceEmpty"
        lvarPivotQueryFunction.DisplayName = "CoalesceEmpty"
        lvarPivotQueryFunction.Description = "Coalesces an empty cell value to a number or string and returns the coalesced value."
        ' Here the bracketed part plus "..." means one required string expression followed by any
        ' number of further ones.
        lvarPivotQueryFunction.Syntax = "CoalesceEmpty(«String Expression»[, «String Expression»]...)"
        lvarPivotQueryFunction.Comment = ""
        lvarPivotQueryFunction.Comment = ""
        lvarPivotQueryFunctionGroup.PivotQueryFunctions.Add(lvarPivotQueryFunction)

        'IIf (Logical Expression, String Expression1, String Expression2)
        lvarPivotQueryFunction = New PivotQueryFunction(lvarPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        lvarPivotQueryFunction.Name = "IIf"
        lvarPivotQueryFunction.DisplayName = "IIf"
        lvarPivotQueryFunction.Description = "Returns one of two numeric or string values determined by a logical test."
        lvarPivotQueryFunction.Syntax = "IIf(«Logical Expression», «String Expression1», «String Expression2»)"
        lvarPivotQueryFunction.Comment = ""
        lvarPivotQueryFunction.Comment = ""
        lvarPivotQueryFunctionGroup.PivotQueryFunctions.Add(lvarPivotQueryFunction)

        'LookupCube (cube String, String Expression)
        lvarPivotQueryFunction = New PivotQueryFunction(lvarPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        lvarPivotQueryFunction.Name = "LookupCube"
        lvarPivotQueryFunction.DisplayName = "LookupCube"
        lvarPivotQueryFunction.Description = "Returns the value of a Multidimensional Expressions (MDX) expression evaluated over another specified cube in the same database."
        lvarPivotQueryFunction.Syntax = "LookupCube(«Cube String», «String Expression»)"
        lvarPivotQueryFunction.Comment = ""
        lvarPivotQueryFunction.Comment = ""
        lvarPivotQueryFunctionGroup.PivotQueryFunctions.Add(lvarPivotQueryFunction)

        'MemberToStr
        lvarPivotQueryFunction = New PivotQueryFunction(lvarPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        lvarPivotQueryFunction.Name = "MemberToStr"
        lvarPivotQueryFunction.DisplayName = "MemberToStr"
        lvarPivotQueryFunction.Description = "Returns a string in Multidimensional Expressions (MDX) format from a member."
        lvarPivotQueryFunction.Syntax = "MemberToStr(«Member»)"
        lvarPivotQueryFunction.Comment = ""
        lvarPivotQueryFunction.Comment = ""
        lvarPivotQueryFunctionGroup.PivotQueryFunctions.Add(lvarPivotQueryFunction)

        'Name - Dimension
        lvarPivotQueryFunction = New PivotQueryFunction(lvarPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        ' Dimension, level, member and hierarchy all use the same MDX keyword. The text after " -
        ' " in Name keeps these four entries apart within the group.
        lvarPivotQueryFunction.Name = "Name - Dimension"
        lvarPivotQueryFunction.DisplayName = "Name - Dimension"
        lvarPivotQueryFunction.Description = "Returns the name of a dimension."
        ' Property-style entries use dot notation on the object placeholder, with no parentheses,
        ' unlike the function-call entries above.
        lvarPivotQueryFunction.Syntax = "«Dimension».Name"
        lvarPivotQueryFunction.Comment = ""
        lvarPivotQueryFunction.Comment = ""
        lvarPivotQueryFunctionGroup.PivotQueryFunctions.Add(lvarPivotQueryFunction)

        'Name - Level
        lvarPivotQueryFunction = New PivotQueryFunction(lvarPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        lvarPivotQueryFunction.Name = "Name - Level"
        lvarPivotQueryFunction.DisplayName = "Name - Level"
        lvarPivotQueryFunction.Description = "Returns the name of a level."
        lvarPivotQueryFunction.Syntax = "«Level».Name"
        lvarPivotQueryFunction.Comment = ""
        lvarPivotQueryFunction.Comment = ""
        lvarPivotQueryFunctionGroup.PivotQueryFunctions.Add(lvarPivotQueryFunction)

        'Name - Member
        lvarPivotQueryFunction = New PivotQueryFunction(lvarPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        lvarPivotQueryFunction.Name = "Name - Member"
        lvarPivotQueryFunction.DisplayName = "Name - Member"
        lvarPivotQueryFunction.Description = "Returns the name of a member."
        lvarPivotQueryFunction.Syntax = "«Member».Name"
        lvarPivotQueryFunction.Comment = ""
        lvarPivotQueryFunction.Comment = ""
        lvarPivotQueryFunctionGroup.PivotQueryFunctions.Add(lvarPivotQueryFunction)

        'Name - Hierarchy
        lvarPivotQueryFunction = New PivotQueryFunction(lvarPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        lvarPivotQueryFunction.Name = "Name - Hierarchy"
        lvarPivotQueryFunction.DisplayName = "Name - Hierarchy"
        lvarPivotQueryFunction.Description = "Returns the name of a hierarchy."
        lvarPivotQueryFunction.Syntax = "«Hierarchy».Name"
        lvarPivotQueryFunction.Comment = ""
        lvarPivotQueryFunction.Comment = ""
        lvarPivotQueryFunctionGroup.PivotQueryFunctions.Add(lvarPivotQueryFunction)

        'PropertyValue (property_name)
        lvarPivotQueryFunction = New PivotQueryFunction(lvarPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        ' The entry is registered under the Name "Properties", which is the keyword that appears
        ' in its Syntax.
        lvarPivotQueryFunction.Name = "Properties"
        lvarPivotQueryFunction.DisplayName = "Properties"
        lvarPivotQueryFunction.Description = "Returns a string containing a member property value."
        ' The property to read is given as a string expression inside the parentheses that follow
        ' the member.
        lvarPivotQueryFunction.Syntax = "«Member».Properties(«String Expression»)"
        lvarPivotQueryFunction.Comment = ""
        lvarPivotQueryFunction.Comment = ""
        lvarPivotQueryFunctionGroup.PivotQueryFunctions.Add(lvarPivotQueryFunction)

        'User Name
        lvarPivotQueryFunction = New PivotQueryFunction(lvarPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        lvarPivotQueryFunction.Name = "UserName"
        lvarPivotQueryFunction.DisplayName = "UserName"
        lvarPivotQueryFunction.Description = "Returns the domain name and user name of the current connection."
        ' This entry takes no argument, so its Syntax is the bare keyword with no placeholders or
        ' parentheses.
        lvarPivotQueryFunction.Syntax = "UserName"
        lvarPivotQueryFunction.Comment = ""
        lvarPivotQueryFunction.Comment = ""
        lvarPivotQueryFunctionGroup.PivotQueryFunctions.Add(lvarPivotQueryFunction)

        'SetToStr (Set)
        lvarPivotQueryFunction = New PivotQueryFunction(lvarPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        lvarPivotQueryFunction.Name = "SetToStr"
        lvarPivotQueryFunction.DisplayName = "SetToStr"
        lvarPivotQueryFunction.Description = "Constructs a string in Multidimensional Expressions (MDX) format from a set."
        lvarPivotQueryFunction.Syntax = "SetToStr(«Set»)"
        lvarPivotQueryFunction.Comment = ""
        lvarPivotQueryFunction.Comment = ""
        lvarPivotQueryFunctionGroup.PivotQueryFunctions.Add(lvarPivotQueryFunction)

        'TupleToStr (Tuple)
        lvarPivotQueryFunction = New PivotQueryFunction(lvarPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        lvarPivotQueryFunction.Name = "TupleToStr"
        lvarPivotQueryFunction.DisplayName = "TupleToStr"
        lvarPivotQueryFunction.Description = "Returns a string in Multidimensional Expressions (MDX) format from a specified tuple."
        lvarPivotQueryFunction.Syntax = "TupleToStr(«Tuple»)"
        lvarPivotQueryFunction.Comment = ""
        lvarPivotQueryFunction.Comment = ""
        lvarPivotQueryFunctionGroup.PivotQueryFunctions.Add(lvarPivotQueryFunction)

        'UniqueName - Dimension
        lvarPivotQueryFunction = New PivotQueryFunction(lvarPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        ' The dimension and level variants of UniqueName carry a " - " suffix in Name, like the
        ' Name entries above.
        lvarPivotQueryFunction.Name = "UniqueName - Dimension"
        lvarPivotQueryFunction.DisplayName = "UniqueName - Dimension"
        lvarPivotQueryFunction.Description = "Returns the unique name of a specified dimension."
        lvarPivotQueryFunction.Syntax = "«Dimension».UniqueName"
        lvarPivotQueryFunction.Comment = ""
        lvarPivotQueryFunction.Comment = ""
        lvarPivotQueryFunctionGroup.PivotQueryFunctions.Add(lvarPivotQueryFunction)

        'UniqueName - Level
        lvarPivotQueryFunction = New PivotQueryFunction(lvarPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        lvarPivotQueryFunction.Name = "UniqueName - Level"
        lvarPivotQueryFunction.DisplayName = "UniqueName - Level"
        lvarPivotQueryFunction.Description = "Returns the unique name of a specified level."
        lvarPivotQueryFunction.Syntax = "«Level».UniqueName"
        lvarPivotQueryFunction.Comment = ""
        lvarPivotQueryFunction.Comment = ""
        lvarPivotQueryFunctionGroup.PivotQueryFunctions.Add(lvarPivotQueryFunction)

        'UniqueName - Member
        lvarPivotQueryFunction = New PivotQueryFunction(lvarPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        ' The member and hierarchy variants are both registered with the plain Name "UniqueName".
        ' Within this group, Name alone does not tell them apart; only Description and Syntax
        ' differ.
        lvarPivotQueryFunction.Name = "UniqueName"
        lvarPivotQueryFunction.DisplayName = "UniqueName"
        lvarPivotQueryFunction.Description = "Returns the unique name of a specified member."
        lvarPivotQueryFunction.Syntax = "«Member».UniqueName"
        lvarPivotQueryFunction.Comment = ""
        lvarPivotQueryFunction.Comment = ""
        lvarPivotQueryFunctionGroup.PivotQueryFunctions.Add(lvarPivotQueryFunction)

        'UniqueName - Hierarchy
        lvarPivotQueryFunction = New PivotQueryFunction(lvarPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        ' This is the second entry with Name and DisplayName "UniqueName"; the list keeps both,
        ' one after the other.
        lvarPivotQueryFunction.Name = "UniqueName"
        lvarPivotQueryFunction.DisplayName = "UniqueName"
        lvarPivotQueryFunction.Description = "Returns the unique name of a specified hierarchy."
        lvarPivotQueryFunction.Syntax = "«Hierarchy».UniqueName"
        lvarPivotQueryFunction.Comment = ""
        lvarPivotQueryFunction.Comment = ""
        lvarPivotQueryFunctionGroup.PivotQueryFunctions.Add(lvarPivotQueryFunction)

        ' Adds the finished group, holding its seventeen entries, to the client's shared group
        ' collection. Groups then sit in that collection in the order the List methods are called.
        Call mvarPivotQueryFunctionGroups.Add(lvarPivotQueryFunctionGroup)

    End Sub

    ''' <summary>
    ''' Registers four server functions that work with tuples, in their own group named "Tuple
    ''' Functions". It follows the same build-then-register sequence as the string method.
    ''' </summary>
    Private Sub ListOlapTupleFunctions()
        Dim lvarPivotQueryFunction As PivotQueryFunction
        Dim lvarPivotQueryFunctionGroup As PivotQueryFunctionGroup
        Dim X As IPivotQueryFunctionClient

        X = Me
        ' The group is built the same way as the string group: the client through its interface,
        ' one label repeated three times, and the server group type.
        lvarPivotQueryFunctionGroup = New PivotQueryFunctionGroup(X, "Tuple Functions", "Tuple Functions", "Tuple Functions", FunctionGroupTypeEnum.Server)

        'Current member of a set
        lvarPivotQueryFunction = New PivotQueryFunction(lvarPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        lvarPivotQueryFunction.Name = "Current"
        lvarPivotQueryFunction.DisplayName = "Current"
        lvarPivotQueryFunction.Description = "Returns the current tuple from a set during an iteration."
        ' Current is written in dot notation on a set placeholder and takes no arguments.
        lvarPivotQueryFunction.Syntax = "«Set».Current"
        lvarPivotQueryFunction.Comment = ""
        lvarPivotQueryFunction.Comment = ""
        lvarPivotQueryFunctionGroup.PivotQueryFunctions.Add(lvarPivotQueryFunction)

        'Item - Member
        lvarPivotQueryFunction = New PivotQueryFunction(lvarPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        ' The Item entries use a " - " suffix in Name to tell the member variant from the tuple
        ' variant, which share the same MDX keyword.
        lvarPivotQueryFunction.Name = "Item - Member"
        lvarPivotQueryFunction.DisplayName = "Item - Member"
        lvarPivotQueryFunction.Description = "Returns a member from the tuple specified in Tuple."
        ' This variant indexes into a tuple, so its placeholder is «Tuple» and it takes one
        ' «Index» argument.
        lvarPivotQueryFunction.Syntax = "«Tuple».Item(«Index»)"
        lvarPivotQueryFunction.Comment = ""
        lvarPivotQueryFunction.Comment = ""
        lvarPivotQueryFunctionGroup.PivotQueryFunctions.Add(lvarPivotQueryFunction)

        'Item - Tuple
        lvarPivotQueryFunction = New PivotQueryFunction(lvarPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        lvarPivotQueryFunction.Name = "Item - Tuple"
        lvarPivotQueryFunction.DisplayName = "Item - Tuple"
        lvarPivotQueryFunction.Description = "Returns a tuple from the set specified in Set."
        ' The "|" separates two ways to call it: one or more string expressions, or a single
        ' index. Both alternatives sit inside the same parentheses after the set.
        lvarPivotQueryFunction.Syntax = "«Set».Item(«String Expression»[, «String Expression»...] | «Index»)"
        lvarPivotQueryFunction.Comment = ""
        lvarPivotQueryFunction.Comment = ""
        lvarPivotQueryFunctionGroup.PivotQueryFunctions.Add(lvarPivotQueryFunction)

        'StrToTuple (String Expression)
        lvarPivotQueryFunction = New PivotQueryFunction(lvarPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        lvarPivotQueryFunction.Name = "StrToTuple"
        lvarPivotQueryFunction.DisplayName = "StrToTuple"
        lvarPivotQueryFunction.Description = "Constructs a tuple from a specified string expression in Multidimensional Expressions (MDX) format."
        ' StrToTuple takes a single string expression and, unlike the ToStr entries in the string
        ' group, goes from text to a tuple.
        lvarPivotQueryFunction.Syntax = "StrToTuple(«String Expression»)"
        lvarPivotQueryFunction.Comment = ""
        lvarPivotQueryFunction.Comment = ""
        lvarPivotQueryFunctionGroup.PivotQueryFunctions.Add(lvarPivotQueryFunction)

        ' This has the same effect as the Call form used at the end of the string method: the
        ' completed four-entry group is appended to the shared collection.
        mvarPivotQueryFunctionGroups.Add(lvarPivotQueryFunctionGroup)

    End Sub

End Class
End Namespace
