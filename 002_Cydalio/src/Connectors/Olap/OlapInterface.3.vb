' Declares the pivot function and template object kinds with fixed values 0 to 9, whether a
' function is Server or User, and a client contract exposing pivot query function groups.
Namespace Connectors.Olap

    Public Enum FunctionObjectEnum
        BaseObject = 0
        BaseCollection = 1
        PivotFunctionGroups = 2
        PivotFunctionGroup = 3
        PivotFunctions = 4
        PivotFunction = 5
        PivotTemplateGroups = 6
        PivotTemplateGroup = 7
        PivotTemplates = 8
        PivotTemplate = 9
    End Enum

	Public Enum FuntionTypeEnum
		Server
		User
	End Enum

    Public Interface IPivotQueryFunctionClient
        '---
        Sub Init()

        ReadOnly Property PivotQueryFunctionGroups() As PivotQueryFunctionGroups

    End Interface

End Namespace
