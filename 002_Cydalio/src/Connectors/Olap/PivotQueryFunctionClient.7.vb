' Builds catalog entries for server-side OLAP query functions and adds them to the client's shared
' mvarPivotQueryFunctionGroups list. One method builds a group of Key Performance Indicator
' functions and the other builds a group holding only the Call statement. Each method creates its
' group, fills a new PivotQueryFunction for each entry with a name, description, syntax template
' and notes, adds it to the group, and appends the group at the end. This code is compiled only
' when the PocketPC symbol is not defined.
#If Not PocketPC Then

Imports System.Drawing

Imports Cydalio.Common.Extensions

Namespace Connectors.Olap

Partial Public Class PivotQueryFunctionClient
    Implements IPivotQueryFunctionClient


#Region "Query Functions"

#Region "KPI Functions"
    ''' <summary>
    ''' Creates a Server-type group whose three label arguments are the same text, then adds six
    ''' entries in a fixed order: goal, status, trend, weight, current time member and value.
    ''' </summary>
    Private Sub ListKPIFunctions()
        Dim objFunction As PivotQueryFunction
        Dim objPivotQueryFunctionGroup As PivotQueryFunctionGroup

        objPivotQueryFunctionGroup = New PivotQueryFunctionGroup(Me, "KPI Functions", _
            "KPI Functions", "KPI Functions", FunctionGroupTypeEnum.Server)

        ' Each entry gets a new object that is bound to the group through its constructor. Every
        ' KPI entry uses the same Name as its DisplayName, and its Syntax takes a single KPI_Name
        ' argument.
        objFunction = New PivotQueryFunction(objPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        With objFunction
            .DisplayName = "KPIGoal"
            .Name = "KPIGoal"
            .Description = "Returns the member that calculates the value for the goal portion of the specified Key Performance Indicator (KPI)"
            .Syntax = "KPIGoal(KPI_Name)"
            .Comment = ""
            ' Empty Comment and Example values are assigned explicitly, so every entry sets the
            ' same six properties.
            .Example = ""
        End With
        objPivotQueryFunctionGroup.PivotQueryFunctions.Add(objFunction)

        objFunction = New PivotQueryFunction(objPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        With objFunction
            .DisplayName = "KPIStatus"
            .Name = "KPIStatus"
            .Description = "Returns a normalized value that represents the status portion of the specified Key Performance Indicator (KPI)"
            .Syntax = "KPIStatus(KPI_Name)"
            ' Only the status and trend entries note the usual -1 to 1 range. It is descriptive
            ' text, and nothing here checks any value against it.
            .Comment = "The status value is generally a normalized value between -1 and 1"
            .Example = ""
        End With
        objPivotQueryFunctionGroup.PivotQueryFunctions.Add(objFunction)

        objFunction = New PivotQueryFunction(objPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        With objFunction
            .DisplayName = "KPITrend"
            .Name = "KPITrend"
            .Description = "Returns the normalized value that represents the trend portion of the specified" & _
                     " Key Performance Indicator (KPI)."
            .Syntax = "KPITrend(KPI_Name)"
            .Comment = "The trend value is generally a normalized value between -1 and 1."
            .Example = ""
        End With
        objPivotQueryFunctionGroup.PivotQueryFunctions.Add(objFunction)

        objFunction = New PivotQueryFunction(objPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        With objFunction
            .DisplayName = "KPIWeight"
            .Name = "KPIWeight"
            .Description = ("Returns the weight of the specified Key Performance Indicator (KPI)")
            .Syntax = "KPIWeight(KPI_Name)"
            ' Weight is described as the KPI's contribution to its parent, unlike the other
            ' entries, which describe one portion of the KPI itself.
            .Comment = "The value returned is the contribution of the KPI to the parent"
            .Example = ""
        End With
        objPivotQueryFunctionGroup.PivotQueryFunctions.Add(objFunction)

        objFunction = New PivotQueryFunction(objPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        With objFunction
            .DisplayName = "KPICurrentTimeMember"
            .Name = "KPICurrentTimeMember"
            .Description = "Returns the current time member of the specified Key Performance Indicator (KPI)"
            .Syntax = "KPICurrentTimeMember(KPI_Name)"
            .Comment = ("A KPI can have a different time member from the default member of the time dimension.")
            .Example = ""
        End With
        objPivotQueryFunctionGroup.PivotQueryFunctions.Add(objFunction)

        objFunction = New PivotQueryFunction(objPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        With objFunction
            .DisplayName = "KPIValue"
            .Name = "KPIValue"
            .Description = "Returns the member that calculates the value of the specified Key Performance " & _
                        "Indicator (KPI)."
            .Syntax = "KPIValue(KPI_Name)"
            .Comment = ""
            .Example = ""
        End With
        objPivotQueryFunctionGroup.PivotQueryFunctions.Add(objFunction)

        ' The group is appended only after all six entries are in it, so it is already complete
        ' when it joins the shared list.
        mvarPivotQueryFunctionGroups.Add(objPivotQueryFunctionGroup)
    End Sub
#End Region

#Region "Others Functions"
    ''' <summary>
    ''' Follows the same build-then-append pattern as the KPI list, but the group holds a single
    ''' entry.
    ''' </summary>
    Private Sub ListOlapOtherFunctions()
        Dim objFunction As PivotQueryFunction
        Dim objPivotQueryFunctionGroup As PivotQueryFunctionGroup

        objPivotQueryFunctionGroup = New PivotQueryFunctionGroup(Me, "Other Functions", _
            "Other Functions", "Other Functions", FunctionGroupTypeEnum.Server)

        objFunction = New PivotQueryFunction(objPivotQueryFunctionGroup, FuntionTypeEnum.Server)
        With objFunction
            .DisplayName = "Call"
            .Name = "Call"
            .Description = "Executes a void-returning user-defined function."
            ' Unlike the KPI entries, this syntax is a statement keyword followed by a placeholder
            ' in guillemets rather than a parenthesized argument list.
            .Syntax = "Call «UDF Name»"
            .Comment = ("")
            .Example = ""
        End With
        objPivotQueryFunctionGroup.PivotQueryFunctions.Add(objFunction)

        ' Appended after any groups added earlier, so the list order follows the order in which
        ' these methods are called.
        mvarPivotQueryFunctionGroups.Add(objPivotQueryFunctionGroup)
    End Sub
#End Region

#End Region

End Class

End Namespace

#End If
