''' <summary>
''' Kind of item a parameter's value names: a string expression, a unique name of an OLAP object
''' from server down to server set, a member set or children, or a function name.
''' </summary>
Public Enum PivotParameterItemEnum
    ParamItemStringExpression
    ParamItemServerName
    ParamItemDatabaseName
    ParamItemCubeName
    ParamItemDimensionUniqueName
    ParamItemHierarchyUniqueName
    ParamItemHierarchyMembers
    ParamItemLevelUniqueName
    ParamItemLevelMembers
    ParamItemMemberUniqueName
    ParamItemMemberChildren
    ParamItemMeasureUniqueName
    ParamItemMemberPropertyUniqueName
    ParamItemMemberPropertyValue
    ParamItemServerSetUniqueName
    ParamItemFunctionName
End Enum
