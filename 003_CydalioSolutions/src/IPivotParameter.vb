' Describes one parameter of an IQuery: its name, prompt, default and current values, value type,
' the kind of item it names, where it starts and its substitution mode. Both its default values
' and its available values come as a list and a query, each paired with a mode enum whose members
' are None, List and Query. CommandText and LinkedParameters are read-only.
Imports Cydalio.Common.Strings

Public Interface IPivotParameter

    ReadOnly Property Query() As IQuery
    Property Name() As String
    Property Prompt() As String
    Property DefaultValue() As String
    Property CurrentValue() As String
    Property StartPosition() As Integer
    Property Type() As PivotParameterTypeEnum
    Property Item() As PivotParameterItemEnum
    Property SubstituteMode() As PivotParameterSubstituteEnum
    Property DefaultMode() As PivotParameterDefaultEnum
    Property DefaultList As PivotParameterSubstitutionList
    Property DefaultQuery As PivotParameterSubstitutionQuery
    Property AvailableMode As PivotParameterAvailableEnum
    Property AvailableList As PivotParameterSubstitutionList
    Property AvailableQuery As PivotParameterSubstitutionQuery
    ReadOnly Property CommandText() As String
    ReadOnly Property LinkedParameters() As CVStrings

End Interface
