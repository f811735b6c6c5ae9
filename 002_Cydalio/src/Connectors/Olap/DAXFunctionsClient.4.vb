' Registers the server-side DAX information functions, such as CONTAINS, ISBLANK, the PATH family
' and USERNAME, as one function group for this pivot query function client. A single private
' routine builds a PivotQueryFunctionGroup owned by the current client. It fills the group with
' PivotQueryFunction entries carrying a name, display name, description, syntax, empty comment and
' example text, then appends the finished group to the class's group collection. Strings embed
' <br> markers between lines and Chr(34) for double quotes inside DAX string literals.
Imports Cydalio.Common.LanguageUtilities
Imports Cydalio.Common
Imports Cydalio.Common.TextUtilities

Namespace Connectors.Olap
Partial Public Class DAXFunctionsClient
    Implements IPivotQueryFunctionClient

#Region " DAX Functions "

    ''' <summary>
    ''' Builds the whole Information group in one pass. Each function is created against the group,
    ''' filled in a With block and added to the group's list. Only after all of them are added does
    ''' the group join mvarPivotQueryFunctionGroups. Each call makes a new group and appends it, so
    ''' calling this twice leaves two Information groups in the collection.
    ''' </summary>
    Private Sub ListInformationFunctions()
        Dim iFunction As PivotQueryFunction
        ' iFunction is reused for every entry, but each New gives a fresh object, so entries
        ' already added to the list are not overwritten.
        Dim iGroup As PivotQueryFunctionGroup, iClient As iPivotQueryFunctionClient

        ' The group is handed this instance through the IPivotQueryFunctionClient interface the
        ' class implements.
        iClient = Me
        ' The group is typed FunctionGroupTypeEnum.Server, matching the FuntionTypeEnum.Server
        ' given to every function below.
        iGroup = New PivotQueryFunctionGroup(iClient, "Information Functions ", "Information Functions ", "Information Functions", FunctionGroupTypeEnum.Server)


        ' The constructor receives the group, but the entry only appears in the group's
        ' PivotQueryFunctions through the Add call after the With block.
        iFunction = New PivotQueryFunction(iGroup, FuntionTypeEnum.Server)
        With iFunction
            .Name = "CONTAINS"
            .DisplayName = "CONTAINS"
            .Description = "Returns true if values for all referred columns exist, or are contained, in those columns; otherwise, the function returns false."
            .Syntax = "CONTAINS(«table», «columnName», «value»[, «columnName», «value»]…)"
            .Comment = ""
            .Example = "=CONTAINS(InternetSales, [ProductKey], 214, [CustomerKey], 11185)"
        End With
        iGroup.PivotQueryFunctions.Add(iFunction)

        iFunction = New PivotQueryFunction(iGroup, FuntionTypeEnum.Server)
        With iFunction
            .Name = "CUSTOMDATA"
            .DisplayName = "CUSTOMDATA"
            .Description = "Returns the content of the CustomData property in the connection string."
            .Syntax = "CUSTOMDATA()"
            .Comment = ""
            ' Chr(34) inserts a double quote, so the stored text reads =IF(CUSTOMDATA()="OK",
            ' "Correct Custom data in connection string", ...) with each DAX string literal
            ' quoted.
            .Example = "=IF(CUSTOMDATA()=" & Chr(34) & "OK" & Chr(34) & ", " & Chr(34) & "Correct Custom data in connection string" & Chr(34) & ", " & Chr(34) & "No custom data in connection string property or unexpected value" & Chr(34) & ")"
        End With
        iGroup.PivotQueryFunctions.Add(iFunction)

        iFunction = New PivotQueryFunction(iGroup, FuntionTypeEnum.Server)
        With iFunction
            .Name = "ISBLANK"
            .DisplayName = "ISBLANK"
            .Description = "Checks whether a value is blank, and returns TRUE or FALSE."
            .Syntax = "ISBLANK(«value»)"
            .Comment = ""
            ' The line continuations only lay out the source. The stored example is one string of
            ' four segments separated by <br> markers.
            .Example = "=IF( ISBLANK('CalculatedMeasures'[PreviousYearTotalSales])" & "<br>" _
                    & " , BLANK()" & "<br>" _
                    & " , ( 'CalculatedMeasures'[Total Sales]-'CalculatedMeasures'[PreviousYearTotalSales] )" & "<br>" _
                    & "      /'CalculatedMeasures'[PreviousYearTotalSales])"
        End With
        iGroup.PivotQueryFunctions.Add(iFunction)

        iFunction = New PivotQueryFunction(iGroup, FuntionTypeEnum.Server)
        With iFunction
            .Name = "ISERROR"
            .DisplayName = "ISERROR"
            .Description = "Checks whether a value is an error, and returns TRUE or FALSE."
            .Syntax = "ISERROR(«value»)"
            .Comment = ""
            ' Same pattern with eight <br>-separated segments. The division is repeated in the
            ' IF's non-error branch.
            .Example = "IF( ISERROR(" & "<br>" _
            & "SUM('ResellerSales_USD'[SalesAmount_USD])" & "<br>" _
            & " /SUM('InternetSales_USD'[SalesAmount_USD])" & "<br>" _
            & " )" & "<br>" _
            & " , BLANK()" & "<br>" _
            & ", SUM('ResellerSales_USD'[SalesAmount_USD])" & "<br>" _
            & " /SUM('InternetSales_USD'[SalesAmount_USD])" & "<br>" _
            & " )"
        End With
        iGroup.PivotQueryFunctions.Add(iFunction)

        iFunction = New PivotQueryFunction(iGroup, FuntionTypeEnum.Server)
        With iFunction
            .Name = "ISLOGICAL"
            .DisplayName = "ISLOGICAL"
            .Description = "Checks whether a value is a logical value, (TRUE or FALSE), and returns TRUE or FALSE."
            .Syntax = "ISLOGICAL(«value»)"
            .Comment = ""
            ' Three formulas are concatenated with &=, testing true, false and the number 25. The
            ' first two end in <br> and the last does not, so they read as three lines with no
            ' trailing break.
            .Example = "=IF(ISLOGICAL(true), " & Chr(34) & "Is Boolean type or Logical" & Chr(34) & ", " & Chr(34) & "Is different type" & Chr(34) & ")<br>"
            .Example &= "=IF(ISLOGICAL(false), " & Chr(34) & "Is Boolean type or Logical" & Chr(34) & ", " & Chr(34) & "Is different type" & Chr(34) & ")<br>"
            .Example &= "=IF(ISLOGICAL(25), " & Chr(34) & "Is Boolean type or Logical" & Chr(34) & ", " & Chr(34) & "Is different type" & Chr(34) & ")"
        End With
        iGroup.PivotQueryFunctions.Add(iFunction)

        iFunction = New PivotQueryFunction(iGroup, FuntionTypeEnum.Server)
        With iFunction
            .Name = "ISNONTEXT"
            .DisplayName = "ISNONTEXT"
            .Description = "Checks if a value is not text (blank cells are not text), and returns TRUE or FALSE."
            .Syntax = "ISNONTEXT(«value»)"
            .Comment = ""
            .Example = "=IF(ISNONTEXT(1), " & Chr(34) & "Is Non-Text" & Chr(34) & ", " & Chr(34) & "Is Text" & Chr(34) & ")<br>"
            .Example &= "=IF(ISNONTEXT(BLANK()), " & Chr(34) & "Is Non-Text" & Chr(34) & ", " & Chr(34) & "Is Text" & Chr(34) & ")<br>"
            .Example &= "=IF(ISNONTEXT(" & Chr(34) & "), " & Chr(34) & "Is Non-Text" & Chr(34) & ", " & Chr(34) & "Is Text" & Chr(34) & ")"
        End With
        iGroup.PivotQueryFunctions.Add(iFunction)

        iFunction = New PivotQueryFunction(iGroup, FuntionTypeEnum.Server)
        With iFunction
            .Name = "ISNUMBER"
            .DisplayName = "ISNUMBER"
            .Description = "Checks if a value is not text (blank cells are not text), and returns TRUE or FALSE."
            .Syntax = "ISNUMBER(«value»)"
            .Comment = ""
            ' The examples cover zero, a number in scientific notation (3.1E-1, that is 0.31) and
            ' the text "123" wrapped in Chr(34) quotes.
            .Example = "=IF(ISNUMBER(0), " & Chr(34) & "Is Number" & Chr(34) & ", " & Chr(34) & "Is Not Number" & Chr(34) & ")<br>"
            .Example &= "=IF(ISNUMBER(3.1E-1), " & Chr(34) & "Is Number" & Chr(34) & ", " & Chr(34) & "Is Not Number" & Chr(34) & ")<br>"
            .Example &= "=IF(ISNUMBER(" & Chr(34) & "123" & Chr(34) & "), " & Chr(34) & "Is Number" & Chr(34) & ", " & Chr(34) & "Is Not Number" & Chr(34) & ")"
        End With
        iGroup.PivotQueryFunctions.Add(iFunction)

        iFunction = New PivotQueryFunction(iGroup, FuntionTypeEnum.Server)
        With iFunction
            .Name = "ISTEXT"
            .DisplayName = "ISTEXT"
            .Description = "Checks if a value is text, and returns TRUE or FALSE."
            .Syntax = "ISTEXT(«value»)"
            .Comment = ""
            .Example = "=IF(ISTEXT(1), " & Chr(34) & "Is Text" & Chr(34) & ", " & Chr(34) & "Is Non-Text" & Chr(34) & ")<br>"
            .Example &= "=IF(ISTEXT(BLANK()), " & Chr(34) & "Is Text" & Chr(34) & ", " & Chr(34) & "Is Non-Text" & Chr(34) & ")<br>"
            .Example &= "=IF(ISTEXT(" & Chr(34) & "), " & Chr(34) & "Is Text" & Chr(34) & ", " & Chr(34) & "Is Non-Text" & Chr(34) & ")"
        End With
        iGroup.PivotQueryFunctions.Add(iFunction)

        iFunction = New PivotQueryFunction(iGroup, FuntionTypeEnum.Server)
        With iFunction
            .Name = "LOOKUPVALUE"
            .DisplayName = "LOOKUPVALUE"
            .Description = "Returns the value in result_columnName for the row that meets all criteria specified by search_columnName and search_value."
            .Syntax = "LOOKUPVALUE(«value», «search_columnName», «search_value»[, «search_columnName», «search_value»]…)"
            .Comment = ""
            ' The search value contains a comma, so it is wrapped in Chr(34) quotes to stay a
            ' single DAX string argument.
            .Example = "=LOOKUPVALUE(Product[SafetyStockLevel], [ProductName], " & Chr(34) & "Mountain-400-W Silver, 46" & Chr(34) & ")"
        End With
        iGroup.PivotQueryFunctions.Add(iFunction)

        iFunction = New PivotQueryFunction(iGroup, FuntionTypeEnum.Server)
        With iFunction
            .Name = "PATH"
            .DisplayName = "PATH"
            .Description = "Returns a delimited text string with the identifiers of all the parents of the current identifier, starting with the oldest and continuing until current."
            .Syntax = "PATH(«ID_columnName», «parent_columnName»)"
            .Comment = ""
            ' This PATH call is reused verbatim as the path argument in the PATHCONTAINS,
            ' PATHITEM, PATHITEMREVERSE and PATHLENGTH examples that follow.
            .Example = "=PATH(Employee[EmployeeKey], Employee[ParentEmployeeKey])"
        End With
        iGroup.PivotQueryFunctions.Add(iFunction)

        iFunction = New PivotQueryFunction(iGroup, FuntionTypeEnum.Server)
        With iFunction
            .Name = "PATHCONTAINS"
            .DisplayName = "PATHCONTAINS"
            .Description = "Returns TRUE if the specified item exists within the specified path."
            .Syntax = "PATHCONTAINS(«path», «item»)"
            .Comment = ""
            ' The item is passed as the quoted text "23", built with Chr(34) on both sides.
            .Example = "=PATHCONTAINS(PATH(Employee[EmployeeKey], Employee[ParentEmployeeKey]), " & Chr(34) & "23" & Chr(34) & ")"
        End With
        iGroup.PivotQueryFunctions.Add(iFunction)

        iFunction = New PivotQueryFunction(iGroup, FuntionTypeEnum.Server)
        With iFunction
            .Name = "PATHITEM"
            .DisplayName = "PATHITEM"
            ' Descriptions may also carry <br>. Here it separates the counting-direction sentence,
            ' which PATHITEMREVERSE mirrors with the opposite direction.
            .Description = "Returns the item at the specified position from a string resulting from evaluation of a PATH function.<br>Positions are counted from left to right."
            .Syntax = "PATHITEM(«path», «position»[, «type»])"
            .Comment = ""
            ' The example asks for position 3 and supplies the optional «type» argument as 1. The
            ' square brackets in Syntax mark that argument as optional.
            .Example = "=PATHITEM(PATH(Employee[EmployeeKey], Employee[ParentEmployeeKey]), 3, 1)"
        End With
        iGroup.PivotQueryFunctions.Add(iFunction)

        iFunction = New PivotQueryFunction(iGroup, FuntionTypeEnum.Server)
        With iFunction
            .Name = "PATHITEMREVERSE"
            .DisplayName = "PATHITEMREVERSE"
            .Description = "Returns the item at the specified position from a string resulting from evaluation of a PATH function.<br>Positions are counted backwards from right to left."
            .Syntax = "PATHITEMREVERSE(«path», «position»[, «type»])"
            .Comment = ""
            .Example = "=PATHITEMREVERSE(PATH(Employee[EmployeeKey], Employee[ParentEmployeeKey]), 3, 1)"
        End With
        iGroup.PivotQueryFunctions.Add(iFunction)

        iFunction = New PivotQueryFunction(iGroup, FuntionTypeEnum.Server)
        With iFunction
            .Name = "PATHLENGTH"
            .DisplayName = "PATHLENGTH"
            ' The example nests the same PATH call, so the length is taken over each employee's
            ' chain of parent keys.
            .Description = "Returns the number of parents to the specified item in a given PATH result, including self."
            .Syntax = "PATHLENGTH(«path»)"
            .Comment = ""
            .Example = "=PATHLENGTH(PATH(Employee[EmployeeKey], Employee[ParentEmployeeKey]))"
        End With
        iGroup.PivotQueryFunctions.Add(iFunction)

        iFunction = New PivotQueryFunction(iGroup, FuntionTypeEnum.Server)
        With iFunction
            .Name = "USERNAME"
            .DisplayName = "USERNAME"
            .Description = "Returns the domain name and username from the credentials given to the system at connection time."
            .Syntax = "USERNAME()"
            .Comment = ""
            ' The example combines two entries of this group, CONTAINS and USERNAME, returning
            ' "Allowed" or BLANK().
            .Example = "=IF(CONTAINS(UsersTable,UsersTable[login], USERNAME()), " & Chr(34) & "Allowed" & Chr(34) & ", BLANK())"
        End With
        iGroup.PivotQueryFunctions.Add(iFunction)

        ' The group is appended last, after all fifteen functions are in its list, so the
        ' collection never holds a partly filled Information group.
        mvarPivotQueryFunctionGroups.Add(iGroup)

    End Sub
#End Region

End Class
End Namespace
